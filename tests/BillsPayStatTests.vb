Imports System.Text.RegularExpressions

''' <summary>Bills Payable Status Updation (UL_BRS_BillsPayStatUpd_Add, M211) and its view, on the instruments Bills Payable Entry records.</summary>
Public Class BillsPayStatTests
    Private Shared Function Keys(ByVal StrFrom As String, ByVal StrTo As String) As Dictionary(Of String, String)
        ' These are the same branch, product and account that BillsPayEntryTests uses, so the
        ' instruments it records appear in this screen's listings.
        Return Fields("TXTBrID", "BR01", "TXTBRSPrdID", "BRS", "TXTBRSAcctId", "BRS001", "TTDFromDate", StrFrom, "TTDToDate", StrTo)
    End Function

    ''' <summary>Two authorised payable instruments dated on the given days.</summary>
    Private Shared Sub Issue(ByVal StrDay1 As String, ByVal StrDay2 As String)
        For Each StrDay As String In {StrDay1, StrDay2}
            ' The issue date loses its dashes and its first three digits, leaving the year's last
            ' digit, month and day. The instrument number is 8 followed by those digits, so each
            ' issue day gets its own number.
            BillsPayEntryTests.Record(StrDay, "8" & StrDay.Replace("-", "").Substring(3))
            ' The instruments must be authorised before this screen lists them.
            BillsPayEntryTests.Authorise(StrDay)
        Next
    End Sub

    ''' <summary>Selects an instrument of the grid, sets its status and status date and puts it back with Add to grid.</summary>
    Private Shared Sub SetStatus(ByVal objWeb As WebSession, ByVal IntRow As Integer, ByVal StrStatus As String, ByVal StrStatDt As String)
        GridSelect(objWeb, "GRDGrdPayDet", IntRow)
        ' Passing the row index makes Add rewrite the selected instrument's row rather than append
        ' a new one.
        GridAdd(objWeb, "GRDGrdPayDet", Fields("CBOInstrStat", StrStatus, "TTDInstrStatDt", StrStatDt), IntRow)
    End Sub

    ''' <summary>Issues two instruments on the period's first and last days, lists them (N), sets the first Paid and the second Stopped, and confirms.</summary>
    Private Shared Function Update(ByVal StrFrom As String, ByVal StrTo As String) As String
        Issue(StrFrom, StrTo)
        Dim objWeb As WebSession = OpenScreen("OPR1", "M211")
        ' The listing period runs from the first issue day to the second, so exactly these two
        ' instruments are expected in rows 0 and 1.
        Assert.Equal("", Action(objWeb, "N", Keys(StrFrom, StrTo)))
        ' Both rows are given the same status date, and each needs one, as the refused-date test
        ' shows.
        SetStatus(objWeb, 0, "Paid", "2026-12-14")
        SetStatus(objWeb, 1, "Stopped", "2026-12-14")
        Return Action(objWeb, "C")
    End Function

    ''' <summary>The statuses that a new listing (N) of the period shows, in row order.</summary>
    Private Shared Function Statuses(ByVal StrFrom As String, ByVal StrTo As String) As String()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M211")
        Action(objWeb, "N", Keys(StrFrom, StrTo))
        ' Each row's InstrStat value is read from the grid's data, in row order.
        Return GridRows(objWeb, "GRDGrdPayDet").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("InstrStat"))).ToArray
    End Function

    <Fact>
    Public Sub List_SetTwoStatuses_Confirm_AndListingAgainShowsThem()
        ' A period with no issued instruments gives the no-instruments message instead of a grid.
        Assert.Contains("No payable instruments", Action(OpenScreen("OPR1", "M211"), "N", Keys("2025-01-01", "2025-01-31")))
        Assert.Contains("waits for authorisation", Update("2026-11-01", "2026-11-02"))
        ' The period is widened by one day for a new listing. The same two instruments come back
        ' with the statuses that were just confirmed.
        Assert.Equal({"Paid", "Stopped"}, Statuses("2026-11-01", "2026-11-03"))
    End Sub

    <Fact>
    Public Sub AStatusWithoutItsDate_IsRefused_DraftAndResume()
        Issue("2026-11-04", "2026-11-05")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M211")
        Action(objWeb, "N", Keys("2026-11-04", "2026-11-05"))
        ' Listing alone sets no status, so confirm is refused.
        Assert.Contains("Set the status of at least one instrument", Action(objWeb, "C"))
        SetStatus(objWeb, 0, "Stopped", "")
        ' A status with an empty status date is refused.
        Assert.Contains("Enter the status date", Action(objWeb, "C"))
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        objWeb = OpenScreen("OPR1", "M211")
        Assert.Equal("", Action(objWeb, "G", Keys("2026-11-04", "2026-11-05")))
        ' The resumed draft keeps the Stopped status in the grid field even though confirm refused
        ' it.
        Assert.Contains("Stopped", objWeb.Field("GRDGrdPayDet"))
    End Sub

    <Fact>
    Public Sub Authorise_Reject_View_Requery_Print_AndBackToAdd()
        Update("2026-11-06", "2026-11-07")
        Assert.Contains("Record authorised", Authorisation("M211", Keys("2026-11-06", "2026-11-07"), "A"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M211")
        Action(objWeb, "V", Keys("2026-11-06", "2026-11-07"))
        Assert.Contains("UL_BRS_BillsPayStatUpd_View.aspx", objWeb.Url)
        Assert.Contains("Paid", objWeb.Html)
        ' V on the view page requeries the same record, and Paid must still show.
        Action(objWeb, "V")
        Assert.Contains("Paid", objWeb.Html)
        Action(objWeb, "P")
        ' The print URL is attribute-encoded inside the window.open script, so it is HTML-decoded
        ' before being fetched.
        Assert.Contains("BR01/BRS/BRS001/2026-11-06/2026-11-07", objWeb.GetPage(System.Web.HttpUtility.HtmlDecode(Regex.Match(objWeb.Html, "window.open\('([^']*)'").Groups(1).Value)))
        objWeb = OpenScreen("OPR1", "M211")
        Action(objWeb, "V", Keys("2026-11-06", "2026-11-07"))
        Action(objWeb, "M")
        Assert.Contains("UL_BRS_BillsPayStatUpd_Add.aspx", objWeb.Url)
        ' A new period gives a separate record for the rejection path.
        Update("2026-11-08", "2026-11-09")
        Assert.Contains("Record rejected", Authorisation("M211", Keys("2026-11-08", "2026-11-09"), "R"))
    End Sub

    <Fact>
    Public Sub RejectingAChange_PutsBackTheAuthorisedStatuses()
        Update("2026-11-10", "2026-11-11")
        Assert.Contains("Record authorised", Authorisation("M211", Keys("2026-11-10", "2026-11-11"), "A"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M211")
        Assert.Equal("", Action(objWeb, "M", Keys("2026-11-10", "2026-11-11")))
        ' The modification marks the first instrument Cancelled but is never authorised.
        SetStatus(objWeb, 0, "Cancelled", "2026-12-15")
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
        Assert.Contains("Record rejected", Authorisation("M211", Keys("2026-11-10", "2026-11-11"), "R"))
        ' After the rejection, a new listing shows the statuses as authorised, not the rejected
        ' Cancelled.
        Assert.Equal({"Paid", "Stopped"}, Statuses("2026-11-10", "2026-11-12"))
    End Sub

    <Fact>
    Public Sub ClearCancel_GetIt_UpAndClose()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M211")
        Action(objWeb, "L", Keys("2026-11-01", "2026-11-30"))
        Action(objWeb, "Z")
        ' Z clears the key fields.
        Assert.Equal("", objWeb.Field("TTDFromDate"))
        ' A GetIt path with the N mode letter fills the key fields from its values, which the from
        ' date check confirms.
        objWeb.Post("btnGetIt", Fields("txtGetIt", "BPU/N/BR01/BRS/BRS001/2025-01-01/2025-01-31"))
        Assert.Equal("2025-01-01", objWeb.Field("TTDFromDate"))
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M211")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
