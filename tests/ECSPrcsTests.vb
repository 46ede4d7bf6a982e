Imports System.Text.RegularExpressions

''' <summary>ECS / PDC processing (UL_ECSPrcs_Add, M212) of the receivable records falling due.</summary>
Public Class ECSPrcsTests
    Private Shared Function Keys(ByVal StrDate As String, ByVal StrPurpose As String) As Dictionary(Of String, String)
        ' Keys of a processing run are branch, value date and purpose (PDC or ECS). Each test uses
        ' its own date and purpose pair, since processing a pair leaves nothing due for it.
        Return Fields("TXTBrID", "BR01", "TTDValueDate", StrDate, "CBOPurpose", StrPurpose)
    End Function

    Private Shared Function Listed(ByVal objWeb As WebSession) As Integer
        ' Counts grid cells holding a record id: E and two digits, or R00 and one digit. Pager
        ' links and total fields do not match, so only listed records on the visible page are
        ' counted.
        Return Regex.Matches(objWeb.Html, "<td>(E\d\d|R00\d)</td>").Count
    End Function

    ''' <summary>Processes the records due (N, C) and authorises the processing.</summary>
    Private Shared Sub ProcessAuthorised(ByVal StrDate As String, ByVal StrPurpose As String)
        Dim objWeb As WebSession = OpenScreen("OPR1", "M212")
        ' N must answer empty, meaning records are due for the pair. C then processes them, and
        ' the authorisation must succeed.
        Assert.Equal("", Action(objWeb, "N", Keys(StrDate, StrPurpose)))
        Action(objWeb, "C")
        Assert.Contains("Record authorised", Authorisation("M212", Keys(StrDate, StrPurpose), "A"))
    End Sub

    <Fact>
    Public Sub Load_TheTotalsMatchTheRows_Process_AndNothingIsLeft()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M212")
        Assert.Equal("", Action(objWeb, "N", Keys("2026-12-14", "PDC")))
        ' The three due PDC records of 2026-12-14 add up to 5000 in the total field, and the
        ' record count field must agree with the rows listed.
        Assert.Equal(3, Listed(objWeb))
        Assert.Equal("5000", objWeb.Field("TTNTotAmt"))
        Assert.Equal("3", objWeb.Field("TTNTotRecords"))
        Assert.Contains("3 records processed", Action(objWeb, "C"))
        ' After C, N on the same keys finds nothing left. That message differs from the one for a
        ' date where no record of the purpose was ever due.
        Assert.Contains("Nothing is left due", Action(OpenScreen("OPR1", "M212"), "N", Keys("2026-12-14", "PDC")))
        Assert.Contains("No records of this purpose are due", Action(OpenScreen("OPR1", "M212"), "N", Keys("2026-12-20", "PDC")))
    End Sub

    <Fact>
    Public Sub SelectRow_AndPageTheGrid()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M212")
        Action(objWeb, "N", Keys("2026-12-17", "PDC"))
        ' Five rows fill the first page for 2026-12-17. The first select target picks a row, and
        ' the last is taken as the pager link, whose page lists one more record.
        Assert.Equal(5, Listed(objWeb))
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1").First)
        ' Searching from LBLInstrNo onward checks the number shown in the detail label, not the
        ' same number in the grid.
        Assert.Contains("520013", objWeb.Html.Substring(objWeb.Html.IndexOf("LBLInstrNo")))
        objWeb.Post(GridSelectTargets(objWeb, "datagrid1").Last)
        Assert.Equal(1, Listed(objWeb))
    End Sub

    <Fact>
    Public Sub Authorise_Reject_Print_AndView()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M212")
        Action(objWeb, "N", Keys("2026-12-15", "ECS"))
        Action(objWeb, "C")
        Assert.Contains("Record authorised", Authorisation("M212", Keys("2026-12-15", "ECS"), "A"))
        objWeb = OpenScreen("OPR1", "M212")
        Action(objWeb, "P", Keys("2026-12-15", "ECS"))
        ' The print URL is HTML-decoded before fetching, and the report must echo branch, date and
        ' purpose joined by slashes.
        Assert.Contains("BR01/2026-12-15/ECS", objWeb.GetPage(System.Web.HttpUtility.HtmlDecode(Regex.Match(objWeb.Html, "window.open\('([^']*)'").Groups(1).Value)))
        objWeb = OpenScreen("OPR1", "M212")
        ' V of the authorised ECS run lists the two records it processed.
        Assert.Equal("", Action(objWeb, "V", Keys("2026-12-15", "ECS")))
        Assert.Equal(2, Listed(objWeb))
        objWeb = OpenScreen("OPR1", "M212")
        Action(objWeb, "N", Keys("2026-12-16", "PDC"))
        Action(objWeb, "C")
        ' Rejecting the 2026-12-16 PDC run returns its two records to due, so a new N answers
        ' empty and lists both again.
        Assert.Contains("Record rejected", Authorisation("M212", Keys("2026-12-16", "PDC"), "R"))
        objWeb = OpenScreen("OPR1", "M212")
        Assert.Equal("", Action(objWeb, "N", Keys("2026-12-16", "PDC")))
        Assert.Equal(2, Listed(objWeb))
    End Sub

    <Fact>
    Public Sub Modify_AnAuthorisedProcessing_IsConfirmed()
        ProcessAuthorised("2026-12-15", "PDC")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M212")
        Assert.Equal("", Action(objWeb, "M", Keys("2026-12-15", "PDC")))
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
    End Sub

    <Fact>
    Public Sub Delete_LeavesItsRecordsDueAgain()
        ProcessAuthorised("2026-12-16", "ECS")
        ' D of an authorised run frees its records: N on the same keys answers empty and lists the
        ' two again.
        Assert.Contains("Record deleted", Action(OpenScreen("OPR1", "M212"), "D", Keys("2026-12-16", "ECS")))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M212")
        Assert.Equal("", Action(objWeb, "N", Keys("2026-12-16", "ECS")))
        Assert.Equal(2, Listed(objWeb))
    End Sub

    <Fact>
    Public Sub ClearCancel_GetIt_UpAndClose()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M212")
        Action(objWeb, "N", Keys("2026-12-14", "ECS"))
        Action(objWeb, "L")
        ' L then Z must empty the grid. GetIt with N and the three keys reloads the three ECS
        ' records of 2026-12-14.
        Action(objWeb, "Z")
        Assert.Equal(0, Listed(objWeb))
        objWeb.Post("btnGetIt", Fields("txtGetIt", "ECS/N/BR01/2026-12-14/ECS"))
        Assert.Equal(3, Listed(objWeb))
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M212")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
