Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>Inward Clearing (UL_InwardClearingEntry_Add) and its account-details popup (UL_InwardAccountDetails).</summary>
Public Class InwardClearingEntryTests
    Private Shared Function Keys(ByVal StrBatch As String) As Dictionary(Of String, String)
        ' These are the same date and branch as the Inward Entry Screen keys, under this screen's
        ' field names. A batch keyed in there is what N loads here.
        Return Fields("TXTBrId", "BR01", "TTDBusnsDt", "2026-12-14", "TXTBatchID", StrBatch)
    End Function

    ''' <summary>A batch keyed and authorised in the Inward Entry Screen, loaded here with N.</summary>
    Private Shared Function Load(ByVal StrBatch As String) As WebSession
        IWEntryScreenTests.EnterBatch(StrBatch)
        IWEntryScreenTests.Authorise(StrBatch)
        Dim objWeb As WebSession = OpenScreen("OPR1", "M104")
        Assert.Equal("", Action(objWeb, "N", Keys(StrBatch)))
        Return objWeb
    End Function

    ''' <summary>A batch loaded, confirmed and authorised.</summary>
    Private Shared Sub Authorised(ByVal StrBatch As String)
        ' Chains Load, C and the authorisation, so the batch has been entered and authorised in
        ' both screens.
        Action(Load(StrBatch), "C")
        Authorisation("M104", Keys(StrBatch), "A")
    End Sub

    ''' <summary>The popup URL that the AcctDetl row button registers, "" when none.</summary>
    Private Shared Function PopupUrl(ByVal objWeb As WebSession) As String
        ' Posts with no button and the first grid row's BtnAcct as the event target. The URL is
        ' read from the RedirectToAccountDetails call and HTML-decoded. An absent call gives "",
        ' which the authorisation test relies on.
        objWeb.Post("", Nothing, "datagrid1$ctl01$BtnAcct")
        Dim m = Regex.Match(objWeb.Html, "RedirectToAccountDetails\('([^']*)'\)")
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), "")
    End Function

    <Fact>
    Public Sub Load_ABatchKeyedInTheInwardEntryScreen()
        Dim objWeb As WebSession = Load("C1")
        Assert.Contains("900001", objWeb.Html)
        Assert.Contains("900002", objWeb.Html)
        ' C9 was never entered in the Inward Entry Screen, so N is refused.
        Assert.Contains("No authorised inward batch", Action(OpenScreen("OPR1", "M104"), "N", Keys("C9")))
    End Sub

    <Fact>
    Public Sub AccountDetails_ChangeTheAccount_TheRowShowsIt()
        Dim objWeb As WebSession = Load("C2")
        Dim StrUrl As String = PopupUrl(objWeb)
        Assert.Contains("UL_InwardAccountDetails.aspx?PKID=1", StrUrl)
        ' The popup is fetched in the WebSession returned by NewWindow, while objWeb keeps the
        ' entry screen for the later F.
        Dim objPopup As WebSession = objWeb.NewWindow()
        objPopup.GetPage("/" & StrUrl)
        Assert.Equal("SB001", objPopup.Field("TXTAcctID"))
        ' Inserting CA001 with the name Metro Traders must close the popup. The main screen shows
        ' the name after its next post, here F, and the draft resumed by G keeps it.
        objPopup.Post("BTNinsert", Fields("TXTPrdID", "CA", "TXTAcctID", "CA001", "DTXTAcctID", "Metro Traders"))
        Assert.Contains("window.close", objPopup.Html)
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        Assert.Contains("Metro Traders", objWeb.Html)
        Dim objDraft As WebSession = OpenScreen("OPR1", "M104")
        Assert.Equal("", Action(objDraft, "G", Keys("C2")))
        Assert.Contains("Metro Traders", objDraft.Html)
    End Sub

    <Fact>
    Public Sub Popup_RefusesAFutureDate_AndOneOlderThanSixMonths()
        Dim objWeb As New WebSession
        objWeb.SignIn("OPR1")
        ' The popup is opened directly with its query fields, without an entry screen behind it.
        objWeb.GetPage("/UL_InwardAccountDetails.aspx?PKID=1&BrID=BR01&PrdID=SB&AcctID=SB001&InstrDt=2026-12-10&InstrNO=1")
        ' The business date here is 2026-12-14. 2027-01-05 lies after it and is refused, and
        ' 2026-12-01 is accepted and closes the popup.
        objWeb.Post("BTNinsert", Fields("TTDInstructionDate", "2027-01-05"))
        Assert.Contains("must not be after the business date", objWeb.Html)
        objWeb.Post("BTNinsert", Fields("TTDInstructionDate", "2026-05-01"))
        Assert.Contains("must not be after the business date", objWeb.Html)
        objWeb.Post("BTNinsert", Fields("TTDInstructionDate", "2026-12-01"))
        Assert.Contains("window.close", objWeb.Html)
    End Sub

    <Fact>
    Public Sub RowFetch_ShowsTheAccountLookup()
        Dim objWeb As WebSession = Load("C3")
        ' The first row's fetch button must emit a modalWin call whose argument names the branch,
        ' account and product.
        objWeb.Post("datagrid1$ctl01$ctl00")
        Assert.Matches("modalWin\('[^']*BR01[^']*SB001[^']*SB", objWeb.Html)
    End Sub

    <Fact>
    Public Sub Draft_Confirm_Authorise_AndReject()
        Dim objWeb As WebSession = Load("C4")
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        objWeb = OpenScreen("OPR1", "M104")
        Assert.Equal("", Action(objWeb, "G", Keys("C4")))
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
        Dim objMgr As WebSession = OpenScreen("MGR1", "M104")
        Assert.Equal("", Action(objMgr, "U", Keys("C4")))
        ' Under U the row button registers no popup, so the account cannot be changed while
        ' authorising.
        Assert.Equal("", PopupUrl(objMgr))
        Assert.Contains("Record authorised", Action(objMgr, "A"))
        ' C5 is a separate batch for the rejection, since C4 is already authorised.
        Action(Load("C5"), "C")
        Assert.Contains("Record rejected", Authorisation("M104", Keys("C5"), "R"))
    End Sub

    <Fact>
    Public Sub View_ClearCancel_GetIt_UpAndClose()
        Authorised("C6")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M104")
        Action(objWeb, "V", Keys("C6"))
        Assert.Contains("UL_InwardClearingEntry_View.aspx", objWeb.Url)
        Assert.Contains("900002", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M104")
        Action(objWeb, "L", Keys("C6"))
        Action(objWeb, "Z")
        ' Z must empty the grid, leaving no select targets.
        Assert.Empty(GridSelectTargets(objWeb, "datagrid1"))

        ' GetIt with M and the keys reloads the authorised C6 with its rows.
        objWeb.Post("btnGetIt", Fields("txtGetIt", "IWC/M/BR01/2026-12-14/C6"))
        Assert.Contains("900001", objWeb.Html)
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M104")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub

    <Fact>
    Public Sub GetIt_ShowsTheKeys_AndConfirmSaves()
        Authorised("C7")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M104")
        objWeb.Post("btnGetIt", Fields("txtGetIt", "IWC/M/BR01/2026-12-14/C7"))
        ' GetIt fills the key fields, and C straight after it is accepted without a separate M.
        Assert.Equal("C7", objWeb.Field("TXTBatchID"))
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
    End Sub

    <Fact>
    Public Sub RowFetch_ShowsTheAccountReadOnly_AndOpensNoForm()
        ' Takes the modalWin function from the shared client script, with the lazy match stopping
        ' at the first line that starts with a closing brace. The function must alert and must not
        ' open a window.
        Dim StrModal As String = Regex.Match(New WebSession().GetPage("/Includes/TTClient.js"), "function modalWin[\s\S]*?\n}").Value
        Assert.Contains("alert(", StrModal)
        Assert.DoesNotContain("window.open", StrModal)
    End Sub
End Class
