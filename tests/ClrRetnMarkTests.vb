Imports System.Text.RegularExpressions

''' <summary>Return Marking (UL_clrRetnMark_Add) on the cheques that Outward Clearing Entry lodges.</summary>
Public Class ClrRetnMarkTests
    Private Shared Function Filter(ByVal StrDate As String) As Dictionary(Of String, String)
        ' Filter keys are a lodgement date and the LOCAL type. Each test lodges under its own
        ' date, so the cheques one test marks never appear in another test's filter.
        Return Fields("TTDLodgementdate", StrDate, "CBODescr", "LOCAL")
    End Function

    ''' <summary>Opens Return Marking, filters a date's cheques, ticks the first two and marks them returned.</summary>
    Private Shared Function MarkTwo(ByVal StrDate As String) As WebSession
        ' The cheques come from Outward Clearing Entry's AddBatch, which checks for two grid rows.
        ' That is why the tick count below must be 2. The batch is authorised first so that the
        ' filter finds it.
        OWClrEntryTests.AddBatch("RM", StrDate)
        OWClrEntryTests.Authorise("RM", StrDate)
        Dim objWeb As WebSession = OpenScreen("OPR1", "M102")
        Action(objWeb, "N", Filter(StrDate))
        ' BTNfilter is posted with no fields, relying on the keys that N left in the form.
        objWeb.Post("BTNfilter")
        Dim LstTicks = TickBoxes(objWeb)
        Assert.Equal(2, LstTicks.Count)
        ' The return date, reason, charge and remarks apply to every ticked cheque at once. A
        ' ticked box is sent as "on", as a browser sends a checked checkbox that has no value
        ' attribute.
        Dim DicMark = Fields("TTDReturnDate", "2026-12-15", "CBOReturnReason", "FUNDS", "TXTreturncharge", "50", "TXTremarks", "Returned unpaid")
        For Each StrBox As String In LstTicks
            DicMark(StrBox) = "on"
        Next
        objWeb.Post("BTNupdate", DicMark)
        Return objWeb
    End Function

    Private Shared Function TickBoxes(ByVal objWeb As WebSession) As List(Of String)
        ' Collects, in page order, the names of the row checkboxes whose name ends in check1. The
        ' names are read from the grid, so no row control id is hard-coded.
        Return Regex.Matches(objWeb.Html, "name=""([^""]*check1)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList
    End Function

    <Fact>
    Public Sub Filter_FindsTheLodgedCheques_OrSaysNoneMatch()
        OWClrEntryTests.AddBatch("RF", "2026-12-11")
        OWClrEntryTests.Authorise("RF", "2026-12-11")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M102")
        objWeb.Post("BTNfilter", Filter("2026-12-11"))
        Assert.Contains("000002", objWeb.Html)
        ' A date with no lodged cheques, 2026-01-01, must give the no-match message instead of an
        ' empty grid.
        objWeb.Post("BTNfilter", Fields("TTDLodgementdate", "2026-01-01", "CBODescr", "LOCAL"))
        Assert.Contains("No lodged cheques match the filter", objWeb.Message())
    End Sub

    <Fact>
    Public Sub MarkReturned_ShowsOnTheNextFilter_AndNoneTickedGivesV550()
        Dim objWeb As WebSession = MarkTwo("2026-12-10")
        objWeb.Post("BTNfilter", Filter("2026-12-10"))
        ' Each marked cheque shows Y in its own cell, so two marked cheques give two matches of
        ' >Y<. The remark shows that the return fields were stored.
        Assert.Equal(2, Regex.Matches(objWeb.Html, ">Y<").Count)
        Assert.Contains("Returned unpaid", objWeb.Html)
        ' An update with no box ticked must be refused with a message rather than marking nothing.
        objWeb.Post("BTNupdate", Fields("TTDReturnDate", "2026-12-15", "CBOReturnReason", "FUNDS"))
        Assert.Contains("Tick at least one cheque", objWeb.Message())
    End Sub

    <Fact>
    Public Sub Confirm_Draft_AndResume()
        Dim objWeb As WebSession = MarkTwo("2026-12-09")
        ' C leaves the LOCAL marking pending. The second session uses HIGHVAL for the same date, a
        ' key with no marks, so F saves it as a draft and G on a fresh screen resumes it with an
        ' empty answer.
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
        Dim objDraft As WebSession = OpenScreen("OPR1", "M102")
        Action(objDraft, "N", Fields("TTDLodgementdate", "2026-12-09", "CBODescr", "HIGHVAL"))
        Assert.Contains("Draft saved", Action(objDraft, "F"))
        Assert.Equal("", Action(OpenScreen("OPR1", "M102"), "G", Fields("TTDLodgementdate", "2026-12-09", "CBODescr", "HIGHVAL")))
    End Sub

    <Fact>
    Public Sub Authorise_AndReject_WhichTakesTheMarksBack()
        ' Authorising and rejecting each get their own date, so neither acts on the other's marks.
        ' Rejecting the 2026-12-07 marks takes every Y away, so the count drops from 2 to 0.
        Action(MarkTwo("2026-12-08"), "C")
        Assert.Contains("Record authorised", Authorisation("M102", Filter("2026-12-08"), "A"))
        Action(MarkTwo("2026-12-07"), "C")
        Assert.Contains("Record rejected", Authorisation("M102", Filter("2026-12-07"), "R"))
        Dim objWeb As WebSession = OpenScreen("OPR1", "M102")
        objWeb.Post("BTNfilter", Filter("2026-12-07"))
        Assert.Equal(0, Regex.Matches(objWeb.Html, ">Y<").Count)
    End Sub

    <Fact>
    Public Sub View_OpensTheViewPage()
        Action(MarkTwo("2026-12-06"), "C")
        Authorisation("M102", Filter("2026-12-06"), "A")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M102")
        ' V on an authorised marking must move to the separate view page, which still shows the
        ' remark.
        Action(objWeb, "V", Filter("2026-12-06"))
        Assert.Contains("UL_clrRetnMark_View.aspx", objWeb.Url)
        Assert.Contains("Returned unpaid", objWeb.Html)
    End Sub

    <Fact>
    Public Sub ClearCancel_GetIt_UpAndClose()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M102")
        ' L with keys and then Z must leave the lodgement date empty. GetIt then restores it from
        ' the date and type in its code, so the date field checks both steps.
        Action(objWeb, "L", Filter("2026-12-05"))
        Action(objWeb, "Z")
        Assert.Equal("", objWeb.Field("TTDLodgementdate"))
        objWeb.Post("btnGetIt", Fields("txtGetIt", "RTM/N/2026-12-05/LOCAL"))
        Assert.Equal("2026-12-05", objWeb.Field("TTDLodgementdate"))
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M102")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub

    <Fact>
    Public Sub NoneTicked_TheAnswerKeepsTheAdd_AndTheTickedOnesConfirm()
        OWClrEntryTests.AddBatch("RM", "2026-12-04")
        OWClrEntryTests.Authorise("RM", "2026-12-04")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M102")
        Action(objWeb, "N", Filter("2026-12-04"))
        objWeb.Post("BTNfilter")
        objWeb.Post("BTNupdate", Fields("TTDReturnDate", "2026-12-15", "CBOReturnReason", "FUNDS"))
        Assert.Contains("Tick at least one cheque", objWeb.Message())
        ' The refusal is answered with Y through Answer. The screen must stay in add mode, so
        ' filtering again and ticking the boxes can reach C without a new N.
        Answer(objWeb, "Y")
        objWeb.Post("BTNfilter")
        Dim DicMark = Fields("TTDReturnDate", "2026-12-15", "CBOReturnReason", "FUNDS")
        For Each StrBox As String In TickBoxes(objWeb)
            DicMark(StrBox) = "on"
        Next
        objWeb.Post("BTNupdate", DicMark)
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
    End Sub
End Class
