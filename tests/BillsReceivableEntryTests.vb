''' <summary>Bills Receivable Entry view (UL_BillsReceivableEntry_View) on the seeded receivable bills.</summary>
Public Class BillsReceivableEntryTests
    ''' <summary>
    ''' Builds the two key fields of a bill under branch BR01. Every test here addresses a seeded
    ''' bill by its second key, so R001 to R007 must exist in the seed data and R999 must not.
    ''' </summary>
    Private Shared Function Bill(ByVal StrBill As String) As Dictionary(Of String, String)
        Return Fields("TXTBrID", "BR01", "TXTBRDID", StrBill)
    End Function

    <Fact>
    Public Sub View_ShowsTheBillWithItsSplit_AndRefusesAnUnknownKey()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M201")
        ' An empty answer from Action is what these tests count as success. The instrument 500001
        ' and the account CA001 are checked to show that the split rows came back with the bill.
        Assert.Equal("", Action(objWeb, "V", Bill("R001")))
        Assert.Contains("500001", objWeb.Html)
        Assert.Contains("CA001", objWeb.Html)
        ' A fresh screen is opened for the unknown key, so the bill just viewed cannot satisfy the
        ' check.
        Assert.Contains("No authorised record", Action(OpenScreen("OPR1", "M201"), "V", Bill("R999")))
    End Sub

    <Fact>
    Public Sub Requery_AnotherBill_ByGetIt()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M201")
        Action(objWeb, "V", Bill("R001"))
        ' The GetIt code carries the screen code, the action letter and the key values in
        ' key-field order. The check for 500001 shows that the earlier bill was replaced, not
        ' appended to.
        objWeb.Post("btnGetIt", Fields("txtGetIt", "BRE/V/BR01/R002"))
        Assert.Contains("500002", objWeb.Html)
        Assert.DoesNotContain("500001", objWeb.Html)
    End Sub

    <Fact>
    Public Sub Print_AndHistory()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M201")
        Action(objWeb, "P", Bill("R001"))
        ' P answers with a window.open script. Its URL is HTML-decoded before fetching because the
        ' page encodes it inside the markup, and the report must echo the key pair.
        Dim m = System.Text.RegularExpressions.Regex.Match(objWeb.Html, "window.open\('([^']*)'")
        Assert.Contains("BR01/R001", objWeb.GetPage(System.Web.HttpUtility.HtmlDecode(m.Groups(1).Value)))
        objWeb = OpenScreen("OPR1", "M201")
        Assert.Equal("", Action(objWeb, "H", Bill("R001")))
        Assert.Contains("900", objWeb.Html)
    End Sub

    <Fact>
    Public Sub Authorise_AndReject_APendingBill()
        Dim objMgr As WebSession = OpenScreen("MGR1", "M201")
        ' R006 is authorised through an open U session and R007 is rejected through the
        ' Authorisation helper. Once rejected, R007 is no longer pending, so U on it answers with
        ' the waiting-for-authorisation message.
        Assert.Equal("", Action(objMgr, "U", Bill("R006")))
        Assert.Contains("Record authorised", Action(objMgr, "A"))
        Assert.Contains("Record rejected", Authorisation("M201", Bill("R007"), "R"))
        Assert.Contains("waiting for authorisation", Action(OpenScreen("MGR1", "M201"), "U", Bill("R007")))
    End Sub

    <Fact>
    Public Sub ClearCancel_GetIt_UpAndClose()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M201")
        Action(objWeb, "V", Bill("R003"))
        ' After Z the session must be on the Add page. L then leaves nothing of R003's instrument
        ' on screen.
        Action(objWeb, "Z")
        Assert.Contains("UL_BillsReceivableEntry_Add.aspx", objWeb.Url)
        Action(objWeb, "L")
        Assert.DoesNotContain("500003", objWeb.Html)
        ' Close and the parent button must each emit a FnLinkUp to the sign-in page. The parent
        ' check uses a fresh screen so the result of Close cannot carry over.
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M201")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
