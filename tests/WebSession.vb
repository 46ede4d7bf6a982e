Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web

' The tests share one database: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A browser for the tests: keeps the cookie, reads the form fields of the last page (inputs,
''' selected options, text areas) and posts them back with the changed fields and the
''' __EVENTTARGET of a server button, as the page's script does.
''' </summary>
Public Class WebSession
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("WELNONO_URL"), "http://127.0.0.1:8180")
    Private ReadOnly objClient As HttpClient
    Public Property Html As String = ""
    Public Property Url As String = ""
    Public ReadOnly Fields As New Dictionary(Of String, String)
    Public ReadOnly Values As New Dictionary(Of String, String)

    Public Sub New()
        objClient = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = True})
        objClient.Timeout = TimeSpan.FromSeconds(60)
    End Sub

    Private Sub New(ByVal objShared As HttpClient)
        objClient = objShared
    End Sub

    ''' <summary>A second window of the same browser session (a popup).</summary>
    Public Function NewWindow() As WebSession
        Return New WebSession(objClient)
    End Function

    Public Function GetPage(ByVal StrPath As String) As String
        Return FnRead(objClient.GetAsync(FnAbs(StrPath)).Result)
    End Function

    ''' <summary>Posts the form back: its fields, the given changes, and the event target (a server button's name).</summary>
    Public Function Post(ByVal StrTarget As String, Optional ByVal DicChanges As Dictionary(Of String, String) = Nothing, Optional ByVal StrSubmit As String = Nothing) As String
        ' A browser cannot press a control that the page renders disabled (Mono marks a disabled list or link with aspNetDisabled only).
        For Each StrName As String In {StrTarget, StrSubmit}
            If String.IsNullOrEmpty(StrName) Then Continue For
            For Each m As Match In Regex.Matches(Html, "<(?:input|select|textarea|button|a)\b(?:[^>""]|""[^""]*"")*>", RegexOptions.IgnoreCase)
                If (FnAttr(m.Value, "name") = StrName OrElse FnAttr(m.Value, "id") = StrName.Replace("$", "_")) AndAlso Regex.IsMatch(m.Value, "\bdisabled\b|aspNetDisabled", RegexOptions.IgnoreCase) Then
                    Throw New InvalidOperationException(StrName & " is disabled on the page: a browser cannot press it.")
                End If
            Next
        Next
        Dim DicPost As New Dictionary(Of String, String)(Fields)
        If DicChanges IsNot Nothing Then
            For Each kv In DicChanges
                DicPost(kv.Key) = kv.Value
            Next
        End If
        DicPost("__EVENTTARGET") = If(StrTarget, "")
        DicPost("__EVENTARGUMENT") = ""
        If StrSubmit IsNot Nothing Then DicPost(StrSubmit) = "x"
        Dim StrAction As String = Regex.Match(Html, "<form[^>]*action=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value
        Dim StrTo As String = New Uri(New Uri(Url), HttpUtility.HtmlDecode(StrAction)).ToString
        ' Encoded here: FormUrlEncodedContent refuses values as long as a grid's XML.
        Dim StrBody As String = String.Join("&", DicPost.Select(Function(kv) HttpUtility.UrlEncode(kv.Key) & "=" & HttpUtility.UrlEncode(If(kv.Value, ""))).ToArray)
        Return FnRead(objClient.PostAsync(StrTo, New StringContent(StrBody, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result)

    End Function

    ''' <summary>Signs in through the sign-in page.</summary>
    Public Function SignIn(ByVal StrUser As String) As String
        GetPage("/UI_login.aspx")
        Return Post("", New Dictionary(Of String, String) From {{"TXTUsrId", StrUser}}, "BTNLogin")
    End Function

    ''' <summary>The message the page registered with FnDispMsg, "" when none.</summary>
    Public Function Message() As String
        Dim m = Regex.Match(Html, "FnDispMsg\('(.*?)','")
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), "")
    End Function

    Public Function Field(ByVal StrName As String) As String
        Dim StrValue As String = Nothing
        Return If(Values.TryGetValue(StrName, StrValue), StrValue, Nothing)
    End Function

    Private Function FnAbs(ByVal StrPath As String) As String
        Return If(StrPath.StartsWith("http"), StrPath, BaseUrl & If(StrPath.StartsWith("/"), "", "/") & StrPath)
    End Function

    Private Function FnRead(ByVal objResp As HttpResponseMessage) As String
        Html = objResp.Content.ReadAsStringAsync().Result
        Url = objResp.RequestMessage.RequestUri.ToString
        FnParseFields()
        Return Html
    End Function

    Private Sub FnParseFields()
        Fields.Clear()
        Values.Clear()
        For Each m As Match In Regex.Matches(Html, "<input\b(?:[^>""]|""[^""]*"")*>", RegexOptions.IgnoreCase)
            Dim StrTag As String = m.Value
            Dim StrName As String = FnAttr(StrTag, "name")
            Dim StrType As String = LCase(FnAttr(StrTag, "type"))
            If StrName = "" OrElse StrType = "submit" OrElse StrType = "button" OrElse StrType = "image" Then Continue For
            If (StrType = "checkbox" OrElse StrType = "radio") AndAlso Not Regex.IsMatch(StrTag, "\bchecked\b", RegexOptions.IgnoreCase) Then Continue For
            FnSetField(StrName, If(StrType = "checkbox" AndAlso FnAttr(StrTag, "value") = "", "on", FnAttr(StrTag, "value")), StrTag)
        Next
        For Each m As Match In Regex.Matches(Html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim StrName As String = FnAttr(m.Groups(1).Value, "name")
            Dim sel = Regex.Match(m.Groups(2).Value, "<option[^>]*selected[^>]*>", RegexOptions.IgnoreCase)
            If Not sel.Success Then sel = Regex.Match(m.Groups(2).Value, "<option[^>]*>", RegexOptions.IgnoreCase)
            If StrName <> "" AndAlso sel.Success Then FnSetField(StrName, FnAttr(sel.Value, "value"), m.Groups(1).Value)
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim StrName As String = FnAttr(m.Groups(1).Value, "name")
            If StrName <> "" Then FnSetField(StrName, HttpUtility.HtmlDecode(m.Groups(2).Value), m.Groups(1).Value)
        Next
    End Sub

    ''' <summary>Every value goes to Values; a browser posts only the fields that are not disabled (the client script disables the lists marked aspNetDisabled).</summary>
    Private Sub FnSetField(ByVal StrName As String, ByVal StrValue As String, ByVal StrTag As String)
        Values(StrName) = StrValue
        If Not Regex.IsMatch(StrTag, "\bdisabled\b|aspNetDisabled", RegexOptions.IgnoreCase) Then Fields(StrName) = StrValue
    End Sub

    Private Shared Function FnAttr(ByVal StrTag As String, ByVal StrAttr As String) As String
        Dim m = Regex.Match(StrTag, "\b" & StrAttr & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), "")
    End Function
End Class
