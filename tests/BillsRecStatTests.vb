Imports System.Text.RegularExpressions

''' <summary>Bills Receivable Status Updation (UL_BRSBilRecStatUpd_Add, M206) and its view (UL_BRSBilRecStatUpd_View, M207).</summary>
Public Class BillsRecStatTests
    Friend Shared Function Keys(ByVal StrUpto As String) As Dictionary(Of String, String)
        ' Every test in this file uses the same value date. Tests vary only the up-to date, which
        ' gives each its own record.
        Return Fields("TXTBrID", "BR03", "TXTBRSPrdId", "BRS", "TXTBRSAcctID", "BRS301", "TTDUptoDate", StrUpto, "TTDValueDate", "2026-12-14")
    End Function

    ''' <summary>The grid rows: bill id → the name prefix of the row's controls.</summary>
    Friend Shared Function Rows(ByVal objWeb As WebSession) As Dictionary(Of String, String)
        Dim DicRows As New Dictionary(Of String, String)
        ' Each table row is matched lazily up to its own closing tag. Singleline lets . cross line
        ' breaks inside a row.
        For Each m As Match In Regex.Matches(objWeb.Html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline)
            Dim mCtl = Regex.Match(m.Groups(1).Value, "name=""(datagrid1\$ctl\d+)\$Dropdownlist2""")
            Dim mBill = Regex.Match(m.Groups(1).Value, ">(M\d\d)<")
            ' A row counts only if it has both a status box and a bill id. The value is the
            ' control prefix, such as datagrid1$ctl02, and a repeated bill id keeps its last row.
            If mCtl.Success AndAlso mBill.Success Then DicRows(mBill.Groups(1).Value) = mCtl.Groups(1).Value
        Next
        Return DicRows
    End Function

    ''' <summary>The amount of a seeded Market-branch cheque (M07 is 700).</summary>
    Friend Shared Function Amount(ByVal StrBill As String) As Integer
        ' The number after the first character, times 100. For example, M12 gives 12 × 100 = 1200.
        ' A non-numeric suffix makes CInt throw.
        Return CInt(StrBill.Substring(1)) * 100
    End Function

    ''' <summary>
    ''' Deposits two cheques, lists the deposited bills here (N), selects the first and splits its net
    ''' amount to two accounts through the account fields and Add, marks it Realised with commission
    ''' and charges and the second Returned, and confirms; the two bill ids.
    ''' </summary>
    Friend Shared Function Update(ByVal StrMId As String, ByVal DicKeys As Dictionary(Of String, String), ByVal StrDepDt As String) As String()
        ' Deposits through M205 for the same branch provide deposited bills for this screen to
        ' list. Each call needs its own deposit date.
        BillsDepDetailsTests.Deposit("M205", "2026-11-24", StrDepDt)
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        Assert.Equal("", Action(objWeb, "N", DicKeys))
        ' Callers take Keys in the order rows were added, which is the grid's row order.
        Dim LstBills As List(Of String) = Rows(objWeb).Keys.Take(2).ToList
        ' The first select link of datagrid1 selects the first row. The hidden field then holds
        ' that row's bill id.
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1").First)
        Assert.Equal(LstBills(0), objWeb.Field("HDNBRDID_BRS_tInstrAcctLink"))
        ' The rows are read again from the page returned by the selection, because the control
        ' names posted below come from that page.
        Dim DicRows = Rows(objWeb)
        ' M209 takes no commission. Every other screen takes 50.
        Dim IntComm As Integer = If(StrMId = "M209", 0, 50)
        ' For bill M12 the net is 1200 − 50 = 1150, or 1200 on M209.
        Dim StrNet As String = CStr(Amount(LstBills(0)) - IntComm)
        GridAdd(objWeb, "GRDGrdActDet", Fields("LBLPRDID", "SB", "LBLAcctID", "SB301", "LBLAMT", "50"))
        ' The split is 50 to SB301 and the rest to CA301. For a 1150 net that is 50 + 1100, so the
        ' split adds up to the net.
        GridAdd(objWeb, "GRDGrdActDet", Fields("LBLPRDID", "CA", "LBLAcctID", "CA301", "LBLAMT", CStr(CInt(StrNet) - 50)))
        ' Textbox1 carries the commission and Textbox12 the charges of 10. The second bill gets
        ' only the Returned status.
        Dim DicPost = Fields(DicRows(LstBills(0)) & "$Dropdownlist2", "Realised", DicRows(LstBills(0)) & "$Textbox1", CStr(IntComm),
            DicRows(LstBills(0)) & "$Textbox12", "10", DicRows(LstBills(1)) & "$Dropdownlist2", "Returned")
        ' A reason box is set only when the second row's page has one, which M208's view shows as
        ' CUSTREQ.
        If DicRows.ContainsKey(LstBills(1)) AndAlso objWeb.Html.Contains(DicRows(LstBills(1)) & "$Dropdownlist3") Then DicPost(DicRows(LstBills(1)) & "$Dropdownlist3") = "CUSTREQ"
        Assert.Contains("waits for authorisation", Action(objWeb, "C", DicPost))
        Return LstBills.ToArray
    End Function

    ''' <summary>U shows the update with each row's status list disabled and its commission read-only; then A.</summary>
    Friend Shared Function Authorise(ByVal StrMId As String, ByVal DicKeys As Dictionary(Of String, String)) As String
        Dim objMgr As WebSession = OpenScreen("MGR1", StrMId)
        Action(objMgr, "U", DicKeys)
        Assert.NotEmpty(Rows(objMgr))
        ' Every status list on the manager's page must be disabled, and every commission box
        ' read-only.
        Assert.All(Regex.Matches(objMgr.Html, "<select[^>]*\$Dropdownlist2""[^>]*>").Cast(Of Match), Sub(m) Assert.Contains("aspNetDisabled", m.Value))
        Assert.All(Regex.Matches(objMgr.Html, "<input[^>]*\$Textbox1""[^>]*>").Cast(Of Match), Sub(m) Assert.Contains("readonly", m.Value))
        Return Action(objMgr, "A")
    End Function

    <Fact>
    Public Sub List_Mark_Split_Confirm_Authorise_AndTheBillsCarryIt()
        ' An up-to date before the deposits finds no deposited bills.
        Assert.Contains("No deposited bills", Action(OpenScreen("OPR1", "M206"), "N", Keys("2026-10-01")))
        Dim ArrBills() As String = Update("M206", Keys("2026-11-24"), "2026-12-01")
        Assert.Contains("Record authorised", Authorise("M206", Keys("2026-11-24")))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M206")
        Assert.Equal("", Action(objWeb, "V", Keys("2026-11-24")))
        Assert.Contains(">Realised<", objWeb.Html)
        Assert.Contains(">Returned<", objWeb.Html)
        ' The view shows the realised bill's amount net of the 50 commission.
        Assert.Contains(">" & (Amount(ArrBills(0)) - 50) & "<", objWeb.Html)
        Dim objBill As WebSession = OpenScreen("OPR1", "M201")
        Action(objBill, "V", Fields("TXTBrID", "BR03", "TXTBRDID", ArrBills(0)))
        ' The bill's own record through M201 shows the CA301 account that received part of the
        ' split.
        Assert.Contains("CA301", objBill.Html)
    End Sub

    <Fact>
    Public Sub ASplitThatDoesNotMatchTheNetAmount_IsRefused()
        BillsDepDetailsTests.Deposit("M205", "2026-11-24", "2026-12-02")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M206")
        Action(objWeb, "N", Keys("2026-11-23"))
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1").First)
        ' One account row of 30 cannot match the first bill's net amount, so Realised is refused
        ' with the split total.
        GridAdd(objWeb, "GRDGrdActDet", Fields("LBLPRDID", "SB", "LBLAcctID", "SB301", "LBLAMT", "30"))
        Dim StrRow As String = Rows(objWeb).Values.First
        Assert.Contains("add up to 30.00", Action(objWeb, "C", Fields(StrRow & "$Dropdownlist2", "Realised")))
        ' Resetting the status to the empty choice leaves no bill with a status, which is refused
        ' separately.
        Assert.Contains("Set the status of at least one bill", Action(objWeb, "C", Fields(StrRow & "$Dropdownlist2", "<Select>")))
    End Sub

    <Fact>
    Public Sub SelectRow_PageAndResizeInModify_DraftAndResume_Reject()
        Dim ArrBills() As String = Update("M206", Keys("2026-11-22"), "2026-12-03")
        Authorise("M206", Keys("2026-11-22"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M206")
        Action(objWeb, "M", Keys("2026-11-22"))
        ' Textbox2 with Button2 sets one row per page, and the Textbox3 and Button2 post moves to
        ' another page, which still holds one row.
        objWeb.Post("", Fields("Textbox2", "1"), "Button1")
        Assert.Single(Rows(objWeb))
        objWeb.Post("", Fields("Textbox3", "1"), "Button2")
        Assert.Single(Rows(objWeb))
        Dim StrSecond As String = Rows(objWeb).Keys.Single
        ' Back to the first page through the pager, with the row's commission box emptied.
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1").Last, Fields(Rows(objWeb)(StrSecond) & "$Textbox1", ""))
        Assert.NotEqual(StrSecond, Rows(objWeb).Keys.Single)
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1").First)
        ' The first select link on the first page loads that row's bill id into the hidden field.
        Assert.Equal(Rows(objWeb).Keys.First, objWeb.Field("HDNBRDID_BRS_tInstrAcctLink"))
        objWeb = OpenScreen("OPR1", "M206")
        Action(objWeb, "N", Keys("2026-11-21"))
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        objWeb = OpenScreen("OPR1", "M206")
        Assert.Equal("", Action(objWeb, "G", Keys("2026-11-21")))
        ' The resumed draft brings back the listed bill rows.
        Assert.NotEmpty(Rows(objWeb))
        Update("M206", Keys("2026-11-20"), "2026-12-04")
        ' Each Update call uses a new up-to date and deposit date, so the rejected record is
        ' separate from the one modified above.
        Assert.Contains("Record rejected", Authorisation("M206", Keys("2026-11-20"), "R"))
    End Sub

    <Fact>
    Public Sub View_OnTheViewPage_Requery_Print_AndBackToAdd()
        Update("M206", Keys("2026-11-19"), "2026-12-05")
        Authorise("M206", Keys("2026-11-19"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M206")
        Action(objWeb, "V", Keys("2026-11-19"))
        ' A second window shares the session, which it needs to reach the M207 view screen.
        Dim objView As WebSession = objWeb.NewWindow()
        ' The M207 link is taken from the menu HTML that signing in returns. It is HTML-decoded
        ' before being fetched.
        Dim m = Regex.Match(objWeb.SignIn("OPR1"), "<a id=""M207"" href=""([^""]*)""")
        objView.GetPage(System.Web.HttpUtility.HtmlDecode(m.Groups(1).Value))
        Assert.Contains("UL_BRSBilRecStatUpd_View.aspx", objView.Url)
        Assert.Contains("Realised", GridRows(objView, "GRDGrdStatUpd").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Instrstat"))))
        Action(objView, "V")
        ' V on the view page requeries, and Realised must still be among the InstrStat values.
        Assert.Contains("Realised", GridRows(objView, "GRDGrdStatUpd").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Instrstat"))))
        Action(objView, "P")
        Assert.Contains("BR03/BRS/BRS301/2026-11-19", objView.GetPage(System.Web.HttpUtility.HtmlDecode(Regex.Match(objView.Html, "window.open\('([^']*)'").Groups(1).Value)))
        ' The view screen is reopened before M, because printing left the window on the printed
        ' page.
        objView.GetPage(System.Web.HttpUtility.HtmlDecode(m.Groups(1).Value))
        Action(objView, "M")
        Assert.Contains("UL_BRSBilRecStatUpd_Add.aspx", objView.Url)
    End Sub

    <Fact>
    Public Sub ClearCancel_GetIt_UpAndClose()
        Update("M206", Keys("2026-11-18"), "2026-12-06")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M206")
        ' A different up-to date from the one the Update above confirmed gives a fresh listing.
        Action(objWeb, "N", Keys("2026-11-17"))
        Action(objWeb, "L")
        Action(objWeb, "Z")
        Assert.Empty(Rows(objWeb))
        ' Z clears the key fields as well as the grid rows.
        Assert.Equal("", objWeb.Field("TXTBrID"))
        ' The GetIt path carries a screen code, a mode letter and this file's key values, and
        ' brings the deposited bills back into the grid.
        objWeb.Post("btnGetIt", Fields("txtGetIt", "RST/U/BR03/BRS/BRS301/2026-11-18/2026-12-14"))
        Assert.NotEmpty(Rows(objWeb))
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M206")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
