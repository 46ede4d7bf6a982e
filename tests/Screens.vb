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

    ''' <summary>The manager gets the record waiting for authorisation (U) and authorises (A) or rejects (R) it; the message.</summary>
    Public Function Authorisation(ByVal StrMId As String, ByVal DicKeys As Dictionary(Of String, String), ByVal StrAct As String) As String
        Dim objMgr As WebSession = OpenScreen("MGR1", StrMId)
        Action(objMgr, "U", DicKeys)
        Return Action(objMgr, StrAct)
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

    ''' <summary>The rows of a grid (Grid.ascx): the XML of its hidden field, with its schema.</summary>
    Public Function GridRows(ByVal objWeb As WebSession, ByVal StrGrid As String) As DataTable
        Dim dsGrid As New DataSet
        dsGrid.ReadXml(New IO.StringReader(objWeb.Values(StrGrid)))
        Return dsGrid.Tables(0)
    End Function

    ''' <summary>The entry field of a grid column, as the client script finds it: a prefix and the column name.</summary>
    Private Function FnGridField(ByVal objWeb As WebSession, ByVal StrCol As String) As String
        For Each StrPrefix As String In {"LBL", "TXT", "CBO", "TTD", "TTN", "CHK", "DTXT", "HDN"}
            Dim StrName As String = objWeb.Values.Keys.FirstOrDefault(Function(k) String.Equals(k, StrPrefix & StrCol, StringComparison.OrdinalIgnoreCase))
            If StrName IsNot Nothing Then Return StrName
        Next
        Return Nothing
    End Function

    ''' <summary>A grid row's Select link, as the client script does it: the row's values go into the entry fields.</summary>
    Public Sub GridSelect(ByVal objWeb As WebSession, ByVal StrGrid As String, ByVal IntRow As Integer)
        Assert.True(objWeb.Fields.ContainsKey(StrGrid), "the grid " & StrGrid & " is disabled")
        Dim rowGrid As DataRow = GridRows(objWeb, StrGrid).Rows(IntRow)
        For Each colGrid As DataColumn In rowGrid.Table.Columns
            Dim StrName As String = FnGridField(objWeb, colGrid.ColumnName)
            If StrName Is Nothing Then Continue For
            objWeb.Values(StrName) = Convert.ToString(rowGrid(colGrid))
            If objWeb.Fields.ContainsKey(StrName) Then objWeb.Fields(StrName) = objWeb.Values(StrName)
        Next
    End Sub

    ''' <summary>
    ''' Types the fields and presses the page's btnAddTo(grid), as the client script does it: the entry
    ''' fields go into the row selected before (IntRow) or into a new row; the grid XML goes with the next post.
    ''' </summary>
    Public Sub GridAdd(ByVal objWeb As WebSession, ByVal StrGrid As String, ByVal DicTyped As Dictionary(Of String, String), Optional ByVal IntRow As Integer = -1)
        Assert.Matches("<input[^>]*id=""btnAddTo" & StrGrid & """(?![^>]*disabled)", objWeb.Html)
        Assert.True(objWeb.Fields.ContainsKey(StrGrid), "the grid " & StrGrid & " is disabled")
        For Each kv In DicTyped
            Assert.True(objWeb.Fields.ContainsKey(kv.Key), kv.Key & " cannot be typed into")
            objWeb.Fields(kv.Key) = kv.Value
            objWeb.Values(kv.Key) = kv.Value
        Next
        Dim dtGrid As DataTable = GridRows(objWeb, StrGrid)
        Dim rowGrid As DataRow = If(IntRow < 0, dtGrid.Rows.Add(), dtGrid.Rows(IntRow))
        For Each colGrid As DataColumn In dtGrid.Columns
            Dim StrName As String = FnGridField(objWeb, colGrid.ColumnName)
            If StrName IsNot Nothing Then rowGrid(colGrid) = objWeb.Values(StrName)
        Next
        Dim swGrid As New IO.StringWriter
        dtGrid.DataSet.WriteXml(swGrid, XmlWriteMode.WriteSchema)
        objWeb.Fields(StrGrid) = swGrid.ToString
        objWeb.Values(StrGrid) = swGrid.ToString
    End Sub

    Public Function Fields(ParamArray ArrPairs() As String) As Dictionary(Of String, String)
        Dim DicRtn As New Dictionary(Of String, String)
        For IntIdx As Integer = 0 To ArrPairs.Length - 2 Step 2
            DicRtn(ArrPairs(IntIdx)) = ArrPairs(IntIdx + 1)
        Next
        Return DicRtn
    End Function
End Module
