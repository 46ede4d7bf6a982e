''' <summary>Outward Clearing Entry (UL_OWClrEntry_Add) from the start, through its object manager.</summary>
Public Class OWClrEntryTests
    Private Shared Function Keys(ByVal StrBatch As String, Optional ByVal StrDate As String = "2026-12-14") As Dictionary(Of String, String)
        ' Keys default to lodgement date 2026-12-14 and type LOCAL. Return Marking passes its own
        ' dates so its batches fall under the dates it filters.
        Return Fields("TTDLodgementdate", StrDate, "CBOType", "LOCAL", "TXTBrID", "BR01", "TXTBatchID", StrBatch)
    End Function

    Private Shared Function Cheque(ByVal StrNo As String, ByVal StrAmount As String) As Dictionary(Of String, String)
        ' A CHQ cheque dated 2026-12-10, drawn on SBK branch S01, with the drawer name derived
        ' from its number, for example Drawer 000001.
        Return Fields("CBOInstrType", "CHQ", "TXTInstrNo", StrNo, "TTDIssueDate", "2026-12-10", "TXTTxnAmount", StrAmount,
                      "TXTDrawBankCode", "SBK", "TXTDrawBankBranchCode", "S01", "TXTDrawername", "Drawer " & StrNo)
    End Function

    ''' <summary>Keys, N, credit account and batch total, two cheques added to the grid, C.</summary>
    Friend Shared Function AddBatch(ByVal StrBatch As String, Optional ByVal StrDate As String = "2026-12-14") As WebSession
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        Assert.Equal("", Action(objWeb, "N", Keys(StrBatch, StrDate)))
        Dim DicFirst = Cheque("000001", "100")
        ' Only the first row carries the credit account SB SB001 and the batch total 300. The two
        ' cheques, 100 + 200, add up to that total, so C is accepted.
        DicFirst("TXTPrdID") = "SB" : DicFirst("TXTAcctID") = "SB001" : DicFirst("TXTBatchTotalAmount") = "300"
        objWeb.Post("BTNAddToGrid", DicFirst)
        objWeb.Post("BTNAddToGrid", Cheque("000002", "200"))
        ' Two select targets mean two grid rows. ClrRetnMarkTests counts on two cheques for each
        ' batch.
        Assert.Equal(2, GridSelectTargets(objWeb, "datagrid1").Count)
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
        Return objWeb
    End Function

    Friend Shared Function Authorise(ByVal StrBatch As String, Optional ByVal StrDate As String = "2026-12-14") As String
        ' Returns the authorisation message so that callers can assert on it or ignore it.
        Return Authorisation("M101", Keys(StrBatch, StrDate), "A")
    End Function

    ''' <summary>Keys, N, and a first cheque of 100 added to the grid with the batch total.</summary>
    Private Shared Function FirstCheque(ByVal StrBatch As String, ByVal StrNo As String, ByVal StrTotal As String) As WebSession
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        Action(objWeb, "N", Keys(StrBatch))
        Dim DicFirst = Cheque(StrNo, "100")
        ' The caller sets the total, so it can match the single 100 cheque or not; T1, for
        ' example, passes 150.
        DicFirst("TXTBatchTotalAmount") = StrTotal
        objWeb.Post("BTNAddToGrid", DicFirst)
        Return objWeb
    End Function

    <Fact>
    Public Sub AddBatch_WithTwoCheques_AndTheSameKeysAgainIsRefused()
        AddBatch("A1")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        ' N with keys of the batch just added must be refused.
        Assert.Contains("already exists", Action(objWeb, "N", Keys("A1")))
    End Sub

    <Fact>
    Public Sub Modify_SelectACheque_CorrectIt_UpdateTheRow_AndConfirm()
        AddBatch("M1")
        Assert.Contains("authorised", Authorise("M1"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        Assert.Equal("", Action(objWeb, "M", Keys("M1")))
        ' Target 0 loads cheque 000001 into the entry fields. BTNUpdGrd rewrites that row with
        ' 000009, and U then shows 000009, so the pending change is what goes to authorisation.
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1")(0))
        Assert.Equal("000001", objWeb.Field("TXTInstrNo"))
        objWeb.Post("BTNUpdGrd", Fields("TXTInstrNo", "000009", "TXTDrawername", "Corrected"))
        Assert.Contains("000009", objWeb.Html)
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
        Dim objMgr As WebSession = OpenScreen("MGR1", "M101")
        Action(objMgr, "U", Keys("M1"))
        Assert.Contains("000009", objMgr.Html)
    End Sub

    <Fact>
    Public Sub UpdateRow_BeyondTheBatchTotal_IsRefused()
        Dim objWeb As WebSession = FirstCheque("T1", "000001", "150")
        ' A second 100 on top of the first 100 would make 200, above the total of 150, so the row
        ' is refused. C then reports the grid sum of 100.00 against 150.00.
        objWeb.Post("BTNAddToGrid", Cheque("000002", "100"))
        Assert.Contains("exceed the batch total", objWeb.Message())
        Assert.Contains("add up to 100.00, not to the batch total 150.00", Action(objWeb, "C"))
    End Sub

    <Fact>
    Public Sub Draft_IsSaved_AndResumed()
        Dim objWeb As WebSession = FirstCheque("F1", "000007", "100")
        ' F saves the partial batch. G on a new screen must bring back both the row and the batch
        ' total.
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        Dim objNext As WebSession = OpenScreen("OPR1", "M101")
        Assert.Equal("", Action(objNext, "G", Keys("F1")))
        Assert.Contains("000007", objNext.Html)
        Assert.Equal("100", objNext.Field("TXTBatchTotalAmount"))
    End Sub

    <Fact>
    Public Sub Authorise_AndReject_OnlyWhatIsPending()
        AddBatch("R1")
        ' A second authorisation finds nothing pending. R2 is rejected through an open U session,
        ' and after that it is not pending either.
        Assert.Contains("Record authorised", Authorise("R1"))
        Assert.Contains("waiting for authorisation", Authorise("R1"))
        AddBatch("R2")
        Dim objMgr As WebSession = OpenScreen("MGR1", "M101")
        Assert.Equal("", Action(objMgr, "U", Keys("R2")))
        Assert.Contains("Record rejected", Action(objMgr, "R"))
        Assert.Contains("waiting for authorisation", Authorise("R2"))
    End Sub

    <Fact>
    Public Sub View_OpensTheViewPage_WithTheBatch()
        AddBatch("V1")
        Authorise("V1")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        ' V switches to the view page with the batch keys still filled.
        Action(objWeb, "V", Keys("V1"))
        Assert.Contains("UL_OWClrEntry_View.aspx", objWeb.Url)
        Assert.Equal("V1", objWeb.Field("TXTBatchID"))
        Assert.Contains("000002", objWeb.Html)
    End Sub

    <Fact>
    Public Sub History_ShowsThePreviousVersion()
        AddBatch("H1")
        Authorise("H1")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        Action(objWeb, "M", Keys("H1"))
        ' The second row, 000002, is renumbered 000088 and authorised. H must show the version
        ' before that change.
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1")(1))
        objWeb.Post("BTNUpdGrd", Fields("TXTInstrNo", "000088"))
        Action(objWeb, "C")
        Authorise("H1")
        Dim objHist As WebSession = OpenScreen("OPR1", "M101")
        Assert.Equal("", Action(objHist, "H", Keys("H1")))
        Assert.Contains("000002", objHist.Html)
        Assert.DoesNotContain("000088", objHist.Html)
    End Sub

    <Fact>
    Public Sub Print_AnswersAReportUrl_ThatOpens()
        AddBatch("P1")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        ' P on a pending batch still answers with a report URL. The URL is HTML-decoded before
        ' fetching, and the report echoes date, type, branch and batch joined by slashes.
        Action(objWeb, "P", Keys("P1"))
        Dim m = System.Text.RegularExpressions.Regex.Match(objWeb.Html, "window.open\('([^']*)'")
        Assert.True(m.Success)
        Assert.Contains("2026-12-14/LOCAL/BR01/P1", objWeb.GetPage(System.Web.HttpUtility.HtmlDecode(m.Groups(1).Value)))
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheAuthorisedBatch()
        AddBatch("D1")
        Authorise("D1")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        Assert.Contains("Record deleted", Action(objWeb, "D", Keys("D1")))
        ' After D, M on the same keys finds no authorised record.
        Assert.Contains("No authorised record", Action(OpenScreen("OPR1", "M101"), "M", Keys("D1")))
    End Sub

    <Fact>
    Public Sub Clear_AndCancel_EmptyTheFields()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        Action(objWeb, "N", Keys("L1"))
        ' L empties the entry field it was posted with. Z then empties the keys too and leaves no
        ' message.
        Action(objWeb, "L", Fields("TXTPrdID", "SB"))
        Assert.Equal("", objWeb.Field("TXTPrdID"))
        Action(objWeb, "Z")
        Assert.Equal("", objWeb.Field("TXTBatchID"))
        Assert.Equal("", objWeb.Message())
    End Sub

    <Fact>
    Public Sub GetIt_JumpsToABatchByCode()
        AddBatch("G1")
        Authorise("G1")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        ' The code is given in lower case, and the batch still loads with its first cheque.
        objWeb.Post("btnGetIt", Fields("txtGetIt", "owc/M/2026-12-14/LOCAL/BR01/G1"))
        Assert.Equal("G1", objWeb.Field("TXTBatchID"))
        Assert.Contains("000001", objWeb.Html)
    End Sub

    <Fact>
    Public Sub UpAndClose_LeadBackToTheMenu()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M101")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub

    <Fact>
    Public Sub MessageBoxAnswer_ComesBack()
        Dim objWeb As WebSession = AddBatch("Y1")
        Assert.Equal("Y1", objWeb.Field("TXTBatchID"))
        ' Answers N to the message box left by AddBatch's C. The page must not be the error page,
        ' and the batch id must be cleared.
        Dim StrHtml As String = Answer(objWeb, "N")
        Assert.DoesNotContain("WELNONO - Error", StrHtml)
        Assert.Equal("", objWeb.Field("TXTBatchID"))
    End Sub

    <Fact>
    Public Sub SaveWithoutAddOrModify_AndAddWithAKeyMissing_AreRefused()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        ' C with keys but without N, M or G is refused. N with the batch id left blank is refused
        ' too.
        Assert.Contains("Add, modify or resume a draft", Action(objWeb, "C", Keys("K1")))
        Dim DicKeys = Keys("K1")
        DicKeys("TXTBatchID") = ""
        Assert.Contains("Enter all the key fields", Action(OpenScreen("OPR1", "M101"), "N", DicKeys))
    End Sub

    <Fact>
    Public Sub Screen_WithoutSignIn_SendsTheUserToSignIn()
        Dim objWeb As New WebSession
        ' A WebSession that never signed in gets the script that leads to the sign-in page.
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.GetPage("/UL_OWClrEntry_Add.aspx?ACR=N&MID=M101&SCR=OWC&MPT=Main"))
    End Sub

    <Fact>
    Public Sub SelectARow_TurnsAddIntoUpdate_UntilTheRowIsUpdated()
        Dim objWeb As WebSession = FirstCheque("S1", "000001", "100")
        ' Before a row is selected, posting the update button must throw. After selection the add
        ' button throws instead. After the update, the update button throws again.
        Assert.Throws(Of InvalidOperationException)(Function() objWeb.Post("BTNUpdGrd"))
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1")(0))
        Assert.Throws(Of InvalidOperationException)(Function() objWeb.Post("BTNAddToGrid"))
        objWeb.Post("BTNUpdGrd", Fields("TXTInstrNo", "000005"))
        Assert.Contains("000005", objWeb.Html)
        Assert.Throws(Of InvalidOperationException)(Function() objWeb.Post("BTNUpdGrd"))
    End Sub

    <Fact>
    Public Sub Logout_EndsTheSession()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        ' The logout button's tag is HTML-decoded so its FnLinkUp argument can be matched with
        ' plain quotes. Fetching that URL ends the session: the sign-in banner goes, and the
        ' screen sends the user to sign in again.
        Dim StrTag As String = System.Web.HttpUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Match(objWeb.Html, "<input[^>]*id=""BtnLogout""[^>]*>").Value)
        objWeb.GetPage(System.Text.RegularExpressions.Regex.Match(StrTag, "FnLinkUp\('([^']*)'\)").Groups(1).Value)
        Assert.DoesNotContain("Signed in as", objWeb.Html)
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.GetPage("/UL_OWClrEntry_Add.aspx?ACR=N&MID=M101&SCR=OWC&MPT=Main"))
    End Sub

    <Fact>
    Public Sub ListsTheCodeDisables_TheClientScriptDisables()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M101")
        ' The server renders the instrument-type list with the aspNetDisabled class, and the
        ' client script disables every select carrying that class.
        Assert.Matches("<select[^>]*id=""CBOInstrType""[^>]*class=""aspNetDisabled""", objWeb.Html)
        Assert.Matches("querySelectorAll\('select\.aspNetDisabled'\)[^}]*\.disabled = true", objWeb.GetPage("/Includes/TTClient.js"))
    End Sub
End Class
