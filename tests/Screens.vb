Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>Steps every screen test takes: sign in, open a screen from the menu, run toolbar actions.</summary>
Public Module Screens
    ''' <summary>Signs in and opens the menu entry MId by its link on the menu.</summary>
    Public Function OpenScreen(ByVal StrUser As String, ByVal StrMId As String) As WebSession
        Dim objWeb As New WebSession
        Dim StrMenu As String = objWeb.SignIn(StrUser)
        Dim m = Regex.Match(StrMenu, "<a id=""" & StrMId & """ href=""([^""]*)""")
        Assert.True(m.Success, "menu entry " & StrMId & " not listed")
        objWeb.GetPage(HttpUtility.HtmlDecode(m.Groups(1).Value))
        Return objWeb
    End Function

    ''' <summary>Runs a toolbar action (ToolTxt + btnToolHidden, or btnGHUHidden for G/H/U) with the given fields.</summary>
    Public Function Action(ByVal objWeb As WebSession, ByVal StrCode As String, Optional ByVal DicFields As Dictionary(Of String, String) = Nothing) As String
        Dim DicPost As New Dictionary(Of String, String)
        If DicFields IsNot Nothing Then DicPost = New Dictionary(Of String, String)(DicFields)
        DicPost("PrevToolTxt") = objWeb.Field("ToolTxt")
        DicPost("ToolTxt") = StrCode
        objWeb.Post(If("GHU".Contains(StrCode), "btnGHUHidden", "btnToolHidden"), DicPost)
        Return objWeb.Message()
    End Function

    ''' <summary>Answers the message box (Y or N) as the client script does.</summary>
    Public Function Answer(ByVal objWeb As WebSession, ByVal StrAnswer As String) As String
        Return objWeb.Post("btnHdnErrMsg", New Dictionary(Of String, String) From {{"HdnErrMsgvalue", StrAnswer}})
    End Function

    ''' <summary>The postback targets of the grid's Select links, in row order.</summary>
    Public Function GridSelectTargets(ByVal objWeb As WebSession, ByVal StrGrid As String) As List(Of String)
        Return Regex.Matches(objWeb.Html, "__doPostBack\(&#39;(" & StrGrid & "\$[^&]*)&#39;|__doPostBack\('(" & StrGrid & "\$[^']*)'").Cast(Of Match) _
            .Select(Function(m) If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value)).Distinct.ToList
    End Function

    Public Function Fields(ParamArray ArrPairs() As String) As Dictionary(Of String, String)
        Dim DicRtn As New Dictionary(Of String, String)
        For IntIdx As Integer = 0 To ArrPairs.Length - 2 Step 2
            DicRtn(ArrPairs(IntIdx)) = ArrPairs(IntIdx + 1)
        Next
        Return DicRtn
    End Function
End Module
