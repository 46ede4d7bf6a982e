Imports System.Text.RegularExpressions

''' <summary>BRS Posting (UL_BRSPosting_Add, M210) of the bills that the status update realised.</summary>
Public Class BRSPostingTests
    ''' <summary>
    ''' The branch, product and account stay fixed, and only the business date and the selected
    ''' bills change. Each test passes its own business date (2026-12-14 to 2026-12-23), so the
    ''' tests do not share a posting key.
    ''' </summary>
    Private Shared Function Keys(ByVal StrBusnsDt As String, ByVal StrSelect As String) As Dictionary(Of String, String)
        Return Fields("TXTBrID", "BR03", "TXTBRSPrdId", "BRS", "TXTBRSAcctID", "BRS301", "TTDInstrDepDt", StrBusnsDt, "TXTSelect", StrSelect)
    End Function

    ''' <summary>Two bills realised through the status update (authorised); their ids.</summary>
    Private Shared Function RealiseTwo(ByVal StrDepDt1 As String, ByVal StrDepDt2 As String) As String
        Dim LstBills As New List(Of String)
        For Each StrDepDt As String In {StrDepDt1, StrDepDt2}
            ' The status-update key date is December 2026 with the deposit date's day:
            ' "2027-01-01".Substring(8) is "01", which gives "2026-12-01". Two deposit dates with
            ' different days therefore use different update keys.
            Dim StrUpto As String = "2026-12-" & StrDepDt.Substring(8)
            ' Element 0 of Update's result is kept as the bill id. Authorising straight after the
            ' update is what makes the bill count as realised for the posting screen.
            LstBills.Add(BillsRecStatTests.Update("M206", BillsRecStatTests.Keys(StrUpto), StrDepDt)(0))
            BillsRecStatTests.Authorise("M206", BillsRecStatTests.Keys(StrUpto))
        Next
        ' The ids are joined with commas because that is the form TXTSelect takes. The tests split
        ' them back with ","c to pick single bills.
        Return String.Join(",", LstBills)
    End Function

    ''' <summary>N with the chosen bills, then C; the message.</summary>
    Private Shared Function Post(ByVal StrBusnsDt As String, ByVal StrSelect As String) As String
        Dim objWeb As WebSession = OpenScreen("OPR1", "M210")
        Dim StrMsg As String = Action(objWeb, "N", Keys(StrBusnsDt, StrSelect))
        ' When N already returns a message, it is returned and C is never posted. A caller
        ' therefore gets N's refusal or C's outcome, and "" from N means N went through.
        If StrMsg <> "" Then Return StrMsg
        Return Action(objWeb, "C")
    End Function

    <Fact>
    Public Sub Post_TwoRealisedBills_GivesAJournalNumber_AndASecondPostingIsRefused()
        Dim StrBills As String = RealiseTwo("2027-01-01", "2027-01-02")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M210")
        Assert.Equal("", Action(objWeb, "N", Keys("2026-12-14", StrBills)))
        ' After N, every chosen bill id must appear on the page before the posting is confirmed.
        For Each StrBill As String In StrBills.Split(","c)
            Assert.Contains(StrBill, objWeb.Html)
        Next
        Assert.Matches("Journal number JV\d{12}", Action(objWeb, "C"))
        ' The same bills under a new business date must be refused. The pattern accepts either
        ' message because Post returns N's refusal when there is one and C's otherwise.
        Assert.Matches("No realised bills|Choose at least one bill", Post("2026-12-15", StrBills))
    End Sub

    <Fact>
    Public Sub Authorise_AndReject_APosting_AndViewAndPrintIt()
        Dim StrBills As String = RealiseTwo("2027-01-03", "2027-01-04")
        Post("2026-12-16", StrBills.Split(","c)(0))
        ' The posting is made by OPR1 and opened with U and authorised by MGR1, a different user.
        Dim objMgr As WebSession = OpenScreen("MGR1", "M210")
        Assert.Equal("", Action(objMgr, "U", Keys("2026-12-16", "")))
        Assert.Contains("Record authorised", Action(objMgr, "A"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M210")
        Action(objWeb, "V", Keys("2026-12-16", ""))
        Assert.Contains("UL_BRSPosting_View.aspx", objWeb.Url)
        Assert.Contains(StrBills.Split(","c)(0), objWeb.Html)
        objWeb = OpenScreen("OPR1", "M210")
        Action(objWeb, "P", Keys("2026-12-16", ""))
        ' P writes a window.open('url') call into the page. The URL is cut out, HTML-decoded to
        ' undo entities such as &amp;, and fetched; the printed posting must show a JV number.
        Assert.Matches("JV\d{12}", objWeb.GetPage(System.Web.HttpUtility.HtmlDecode(Regex.Match(objWeb.Html, "window.open\('([^']*)'").Groups(1).Value)))
        Post("2026-12-17", StrBills.Split(","c)(1))
        Assert.Contains("Record rejected", Authorisation("M210", Keys("2026-12-17", ""), "R"))
        ' The second bill's posting was rejected, so posting that bill again must now succeed with
        ' a journal number.
        Assert.Contains("Journal number", Post("2026-12-18", StrBills.Split(","c)(1)))
    End Sub

    <Fact>
    Public Sub ARejectedPostingsNumber_IsNotGivenAgain()
        Dim StrBill As String = BillsRecStatTests.Update("M206", BillsRecStatTests.Keys("2026-12-05"), "2027-01-05")(0)
        BillsRecStatTests.Authorise("M206", BillsRecStatTests.Keys("2026-12-05"))
        ' Regex.Match gives "" when no JV number is found. The last assert then fails, because
        ' every string contains "".
        Dim StrFirst As String = Regex.Match(Post("2026-12-19", StrBill), "JV\d{12}").Value
        Assert.Contains("Record rejected", Authorisation("M210", Keys("2026-12-19", ""), "R"))
        Dim StrAgain As String = Post("2026-12-20", StrBill)
        Assert.Matches("Journal number JV\d{12}", StrAgain)
        ' After the rejection, the new posting's JV number must differ from the first one.
        Assert.DoesNotContain(StrFirst, StrAgain)
    End Sub

    <Fact>
    Public Sub APosting_HoldsTheAccountsOfItsBillsOnly()
        Dim ArrBills() As String = RealiseTwo("2027-01-06", "2027-01-07").Split(","c)
        Post("2026-12-21", ArrBills(0))
        Dim objMgr As WebSession = OpenScreen("MGR1", "M210")
        Assert.Equal("", Action(objMgr, "U", Keys("2026-12-21", "")))
        ' The distinct link ids in the account grid must be exactly the first bill, although the
        ' second bill is realised too. Distinct lets several account rows of one bill pass, and
        ' the array comparison checks both count and order.
        Assert.Equal({ArrBills(0)}, GridRows(objMgr, "GRDGrdActDet").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("BRDID_BRS_tInstrAcctLink"))).Distinct.ToArray)
    End Sub

    <Fact>
    Public Sub Modify_Confirms_AndItsBillsStayPostedWhenTheModificationIsRejectedOrAuthorised()
        Dim StrBills As String = RealiseTwo("2027-01-08", "2027-01-09")
        Post("2026-12-22", StrBills)
        Assert.Contains("Record authorised", Authorisation("M210", Keys("2026-12-22", ""), "A"))
        ' R runs before A. After a rejected modification, the next round must still be able to
        ' open the authorised posting with M.
        For Each StrAnswer As String In {"R", "A"}
            Dim objWeb As WebSession = OpenScreen("OPR1", "M210")
            Assert.Equal("", Action(objWeb, "M", Keys("2026-12-22", "")))
            Assert.Matches("Journal number JV\d{12}", Action(objWeb, "C"))
            Assert.Contains("Record " & If(StrAnswer = "R", "rejected", "authorised"), Authorisation("M210", Keys("2026-12-22", ""), StrAnswer))
            ' Whether the modification was rejected or authorised, the bills stay posted, so a
            ' fresh posting of them under another date is refused.
            Assert.Matches("No realised bills|Choose at least one bill", Post("2026-12-23", StrBills))
        Next
    End Sub

    <Fact>
    Public Sub ClearCancel_GetIt_UpAndClose()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M210")
        Action(objWeb, "L", Keys("2026-12-14", ""))
        ' Z after L must empty the key fields, as the blank account shows.
        Action(objWeb, "Z")
        Assert.Equal("", objWeb.Field("TXTBRSAcctID"))
        ' The slash-separated txtGetIt value carries the same branch, product, account and date as
        ' Keys("2026-12-14"), so btnGetIt brings the account back into the form.
        objWeb.Post("btnGetIt", Fields("txtGetIt", "BPS/N/BR03/BRS/BRS301/2026-12-14"))
        Assert.Equal("BRS301", objWeb.Field("TXTBRSAcctID"))
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        ' A fresh screen is opened because BtnClose has already sent the page up to the login
        ' link.
        objWeb = OpenScreen("OPR1", "M210")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
