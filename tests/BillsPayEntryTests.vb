Imports System.Text.RegularExpressions

''' <summary>Bills Payable Entry (UL_BillsPayEntry_Add) and its view (UL_BillsPayEntry_View).</summary>
Public Class BillsPayEntryTests
    Friend Shared Function Keys(ByVal StrFrom As String) As Dictionary(Of String, String)
        ' Every test in this file uses the same branch, product, account and end date. Only the
        ' from date varies, which gives each test its own record.
        Return Fields("TXTBrID", "BR01", "TXTBRSPrdID", "BRS", "TXTBRSAcctId", "BRS001", "TTDFrmDt", StrFrom, "TTDToDt", "2026-12-31")
    End Function

    ''' <summary>Keys, N, the instrument and two debit accounts entered through the fields and the two Add buttons.</summary>
    Private Shared Function Entered(ByVal StrFrom As String, ByVal StrInstrNo As String) As WebSession
        Dim objWeb As WebSession = OpenScreen("OPR1", "M203")
        Assert.Equal("", Action(objWeb, "N", Keys(StrFrom)))
        ' The instrument amount of 1000 is split by the two account rows below as 700 plus 300.
        ' The TXTBRDID is P followed by the instrument number.
        GridAdd(objWeb, "GRDPayDet", Fields("TXTBRDID", "P" & StrInstrNo, "CBOInstrTypCd", "DD", "TTNInstrNo", StrInstrNo, "TTDInstrDt", StrFrom,
            "TTNInstrAmt", "1000", "TXTToWhomIssued", "Asha Rao", "TXTIssuedBnk", "SBK", "TXTIssuedBr", "S01"))
        GridAdd(objWeb, "GRDAcctDet", Fields("TXTPRDID", "SB", "TXTAcctID", "SB001", "TTNAMT", "700", "TXTOprtnID", "DR"))
        ' The second Add posts no operation id, unlike the first.
        GridAdd(objWeb, "GRDAcctDet", Fields("TXTPRDID", "CA", "TXTAcctID", "CA001", "TTNAMT", "300"))
        Return objWeb
    End Function

    ''' <summary>The instrument with two debit accounts, confirmed (C).</summary>
    Friend Shared Function Record(ByVal StrFrom As String, ByVal StrInstrNo As String) As String
        ' Confirming goes through a fresh Entered session, so each call starts a new entry under
        ' its own from date.
        Return Action(Entered(StrFrom, StrInstrNo), "C")
    End Function

    Friend Shared Function Authorise(ByVal StrFrom As String) As String
        ' Authorisation runs under the same keys, so it acts on the entry Record confirmed for
        ' that from date.
        Return Authorisation("M203", Keys(StrFrom), "A")
    End Function

    <Fact>
    Public Sub Record_WithTwoDebitAccounts_CorrectOne_Authorise_AndADuplicateIsRefused()
        Dim objWeb As WebSession = Entered("2026-12-01", "700001")
        ' Selecting row 0 loads that account row back into the entry fields, which the next line
        ' checks.
        GridSelect(objWeb, "GRDAcctDet", 0)
        Assert.Equal("SB001", objWeb.Field("TXTAcctID"))
        ' Passing row index 0 makes Add rewrite the selected row instead of appending. The view
        ' below therefore shows SB001 at 650 and CA001 unchanged at 300, in the original row
        ' order.
        GridAdd(objWeb, "GRDAcctDet", Fields("TTNAMT", "650"), 0)
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
        Assert.Contains("Record authorised", Authorise("2026-12-01"))
        objWeb = OpenScreen("OPR1", "M203")
        Action(objWeb, "V", Keys("2026-12-01"))
        Dim dtAccts As DataTable = GridRows(objWeb, "GRDAcctDet")
        Assert.Equal({"SB001:650", "CA001:300"}, dtAccts.Rows.Cast(Of DataRow).Select(Function(r) r("AcctID") & ":" & r("AMT")).ToArray)
        ' A second new entry under keys that already have an authorised record is refused.
        Assert.Contains("already exists", Action(OpenScreen("OPR1", "M203"), "N", Keys("2026-12-01")))
    End Sub

    <Fact>
    Public Sub WithoutDebitAccounts_ConfirmIsRefused_DraftIsSavedAndResumed()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M203")
        Action(objWeb, "N", Keys("2026-12-02"))
        Dim DicFields = Fields("TXTBRDID", "PX", "CBOInstrTypCd", "PO", "TTNInstrNo", "700002", "TTNInstrAmt", "500")
        ' Confirm is refused because the instrument has no account rows to debit.
        Assert.Contains("accounts to debit", Action(objWeb, "C", DicFields))
        objWeb = OpenScreen("OPR1", "M203")
        Action(objWeb, "N", Keys("2026-12-02"))
        ' The same fields that confirm refused can still be saved as a draft from a fresh session.
        Assert.Contains("Draft saved", Action(objWeb, "F", DicFields))
        objWeb = OpenScreen("OPR1", "M203")
        Assert.Equal("", Action(objWeb, "G", Keys("2026-12-02")))
        ' Resuming the draft restores the instrument number that was entered.
        Assert.Equal("700002", objWeb.Field("TTNInstrNo"))
    End Sub

    <Fact>
    Public Sub Modify_Delete_AndReject()
        Record("2026-12-03", "700003")
        Assert.Contains("Record authorised", Authorise("2026-12-03"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M203")
        Assert.Equal("", Action(objWeb, "M", Keys("2026-12-03")))
        Assert.Contains("waits for authorisation", Action(objWeb, "C", Fields("TXTToWhomIssued", "Metro Traders")))
        ' The manager rejects the pending modification. The authorised record stays in place,
        ' which lets the delete below find it.
        Assert.Contains("Record rejected", Authorisation("M203", Keys("2026-12-03"), "R"))
        Assert.Contains("Record deleted", Action(OpenScreen("OPR1", "M203"), "D", Keys("2026-12-03")))
    End Sub

    <Fact>
    Public Sub View_OnTheViewPage_Requery_Print_AndBackToAdd()
        Record("2026-12-04", "700004")
        Authorise("2026-12-04")
        Record("2026-12-05", "700005")
        Authorise("2026-12-05")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M203")
        Action(objWeb, "V", Keys("2026-12-04"))
        ' V on this screen moves the session to the separate view page.
        Assert.Contains("UL_BillsPayEntry_View.aspx", objWeb.Url)
        Assert.Contains("700004", objWeb.Html)
        ' Posting a GetIt path on the view page switches the view to the other authorised record.
        objWeb.Post("btnGetIt", Fields("txtGetIt", "BPE/V/BR01/BRS/BRS001/2026-12-05/2026-12-31"))
        Assert.Contains("700005", objWeb.Html)
        Action(objWeb, "P")
        ' The print action answers with a window.open script. Its URL is attribute-encoded, so it
        ' is HTML-decoded before being fetched, and the printed page must carry the record's key
        ' values.
        Assert.Contains("BR01/BRS/BRS001/2026-12-05", objWeb.GetPage(System.Web.HttpUtility.HtmlDecode(Regex.Match(objWeb.Html, "window.open\('([^']*)'").Groups(1).Value)))
        objWeb = OpenScreen("OPR1", "M203")
        Action(objWeb, "V", Keys("2026-12-04"))
        Action(objWeb, "M")
        ' M on the view page returns the session to the add page.
        Assert.Contains("UL_BillsPayEntry_Add.aspx", objWeb.Url)
    End Sub

    <Fact>
    Public Sub History_ClearCancel_GetIt_UpAndClose()
        Record("2026-12-06", "700006")
        Authorise("2026-12-06")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M203")
        Action(objWeb, "M", Keys("2026-12-06"))
        Action(objWeb, "C", Fields("TTNInstrAmt", "1200"))
        Authorise("2026-12-06")
        objWeb = OpenScreen("OPR1", "M203")
        ' H shows the history, which holds the instrument as it was before the modification: 1000,
        ' not the authorised 1200.
        Assert.Equal("", Action(objWeb, "H", Keys("2026-12-06")))
        Assert.Equal("1000", objWeb.Field("TTNInstrAmt"))
        Action(objWeb, "Z")
        ' Z clears the key fields as well as the data.
        Assert.Equal("", objWeb.Field("TTDFrmDt"))
        objWeb.Post("btnGetIt", Fields("txtGetIt", "BPE/M/BR01/BRS/BRS001/2026-12-06/2026-12-31"))
        ' The GetIt path with the M mode letter reopens the current record, which now carries the
        ' modified amount.
        Assert.Equal("1200", objWeb.Field("TTNInstrAmt"))
        Action(objWeb, "L")
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M203")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
