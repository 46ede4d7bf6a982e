''' <summary>The status update for a branch range (UL_BRSBilRecStatUpd_Add_CCC, M208) and for a company (UL_BRSBilRecStatUpd_Add_EMP, M209).</summary>
Public Class BillsRecStatVariantTests
    Private Shared Function Keys(ByVal StrMId As String, ByVal StrUpto As String) As Dictionary(Of String, String)
        ' M208 adds a branch range and a from and to period. Both run to the same branch, and the
        ' period must cover the deposits.
        If StrMId = "M208" Then
            Return Fields("TXTBrID", "BR03", "TXTFrmBrID", "BR03", "TXTToBrID", "BR03", "TXTBRSPrdId", "BRS", "TXTBRSAcctID", "BRS301",
                          "TTDUptoDate", StrUpto, "TTDFromDate", "2026-10-01", "TTDToDate", "2026-11-30", "TTDValueDate", "2026-12-14")
        End If
        ' M209 names its value-date field TTDValuedt, unlike TTDValueDate on M206 and M208.
        Return Fields("TXTBrID", "BR03", "TXTBRSPrdId", "BRS", "TXTBRSAcctID", "BRS301", "TTDUptoDate", StrUpto, "TTDValuedt", "2026-12-14")
    End Function

    <Theory>
    <InlineData("M208")>
    <InlineData("M209")>
    Public Sub List_SetStatusesAndSplit_Confirm_Authorise_AndViewsShowThem(ByVal StrMId As String)
        ' Both theory cases deposit through M205, so each screen id gets its own deposit date.
        Dim ArrBills() As String = BillsRecStatTests.Update(StrMId, Keys(StrMId, "2026-11-16"), If(StrMId = "M208", "2026-12-07", "2026-12-27"))
        Assert.Contains("Record authorised", BillsRecStatTests.Authorise(StrMId, Keys(StrMId, "2026-11-16")))
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        Assert.Equal("", Action(objWeb, "V", Keys(StrMId, "2026-11-16")))
        Assert.Contains(">Realised<", objWeb.Html)
        Assert.Contains(">Returned<", objWeb.Html)
        ' Only M208 is expected to show the CUSTREQ reason that Update sets when a reason box
        ' exists.
        If StrMId = "M208" Then Assert.Contains(">CUSTREQ<", objWeb.Html)
        Dim objBill As WebSession = OpenScreen("OPR1", "M201")
        Action(objBill, "V", Fields("TXTBrID", "BR03", "TXTBRDID", ArrBills(0)))
        Assert.Contains("CA301", objBill.Html)
    End Sub

    <Theory>
    <InlineData("M208")>
    <InlineData("M209")>
    Public Sub SelectRow_Page_DraftResume_Reject(ByVal StrMId As String)
        BillsRecStatTests.Update(StrMId, Keys(StrMId, "2026-11-15"), If(StrMId = "M208", "2026-12-08", "2026-12-28"))
        ' The rejected update leaves the same keys free for the new listing below.
        Assert.Contains("Record rejected", Authorisation(StrMId, Keys(StrMId, "2026-11-15"), "R"))
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)
        Action(objWeb, "N", Keys(StrMId, "2026-11-15"))
        ' Selecting the first row loads its bill id into the hidden field before the draft is
        ' saved.
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1").First)
        Assert.Equal(BillsRecStatTests.Rows(objWeb).Keys.First, objWeb.Field("HDNBRDID_BRS_tInstrAcctLink"))
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        objWeb = OpenScreen("OPR1", StrMId)
        Assert.Equal("", Action(objWeb, "G", Keys(StrMId, "2026-11-15")))
        BillsRecStatTests.Update(StrMId, Keys(StrMId, "2026-11-14"), If(StrMId = "M208", "2026-12-09", "2026-12-29"))
        BillsRecStatTests.Authorise(StrMId, Keys(StrMId, "2026-11-14"))
        objWeb = OpenScreen("OPR1", StrMId)
        Action(objWeb, "M", Keys(StrMId, "2026-11-14"))
        ' Textbox2 with Button1 sets one row per page in modify, leaving a single bill row.
        objWeb.Post("", Fields("Textbox2", "1"), "Button1")
        Assert.Single(BillsRecStatTests.Rows(objWeb))
    End Sub

    <Theory>
    <InlineData("M208")>
    <InlineData("M209")>
    Public Sub ClearCancel_GetIt_UpAndClose(ByVal StrMId As String)
        ' Bills are deposited first, so the N listing and the GetIt path below both have rows to
        ' show.
        BillsDepDetailsTests.Deposit("M205", "2026-11-24", If(StrMId = "M208", "2026-12-10", "2026-12-30"))
        Dim objWeb As WebSession = OpenScreen("OPR1", StrMId)

        Action(objWeb, "N", Keys(StrMId, "2026-11-24"))
        Action(objWeb, "L")
        Action(objWeb, "Z")
        Assert.Empty(BillsRecStatTests.Rows(objWeb))
        ' The M208 path repeats the branch range and period after the common keys, in the same
        ' order Keys gives them.
        objWeb.Post("btnGetIt", Fields("txtGetIt", If(StrMId = "M208", "RSC/N/BR03/BRS/BRS301/2026-11-24/2026-12-14/BR03/BR03/2026-10-01/2026-11-30", "RSE/N/BR03/BRS/BRS301/2026-11-24/2026-12-14")))
        Assert.NotEmpty(BillsRecStatTests.Rows(objWeb))
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", StrMId)
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub

    <Fact>
    Public Sub BranchRange_AfterAMessage_StaysOnItsOwnPage()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M208")
        ' N with no keys posted is refused until the key fields are entered.
        Assert.Contains("Enter all the key fields", Action(objWeb, "N"))
        Answer(objWeb, "Y")
        ' Answering Y to the message keeps the session on the branch-range page.
        Assert.Contains("/UL_BRSBilRecStatUpd_Add_CCC.aspx?", objWeb.Url)
    End Sub
End Class
