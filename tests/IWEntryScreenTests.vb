Imports System.Text.RegularExpressions

''' <summary>Inward Entry Screen (UL_IW_EntryScreen_Add): a lodgement batch of inward instruments.</summary>
Public Class IWEntryScreenTests
    Friend Shared Function Keys(ByVal StrBatch As String) As Dictionary(Of String, String)
        ' Date and branch are fixed, so the batch id alone keeps tests apart.
        ' InwardClearingEntryTests loads batches entered through EnterBatch and Authorise under
        ' the same date and branch, so the two classes must stay in step.
        Return Fields("TTDLodgementDate", "2026-12-14", "TXTBrId", "BR01", "TXTBatchID", StrBatch)
    End Function

    Friend Shared Function Instrument(ByVal StrNo As String, ByVal StrAmount As String, ByVal StrAcct As String) As Dictionary(Of String, String)
        ' Every instrument is dated 2026-12-12, two days before the lodgement date, and drawn on
        ' SBK branch S01. The payee is derived from the number, for example Payee 900001.
        Return Fields("TXTInstrNo", StrNo, "TTDInstrDate", "2026-12-12", "TXTTxnAmount", StrAmount, "TXTDrawBankCode", "SBK",
                      "TXTDrawBankBranchCode", "S01", "TXTAcctBrID", "BR01", "TXTAcctPrID", "SB", "TXTAcctID", StrAcct, "TXTFavouring", "Payee " & StrNo)
    End Function

    ''' <summary>Keys, N, two instruments added to the grid, C.</summary>
    Friend Shared Function EnterBatch(ByVal StrBatch As String) As WebSession
        Dim objWeb As WebSession = OpenScreen("OPR1", "M103")
        Assert.Equal("", Action(objWeb, "N", Keys(StrBatch)))
        objWeb.Post("BTNAddToGrid", Instrument("900001", "400", "SB001"))
        objWeb.Post("BTNAddToGrid", Instrument("900002", "250", "SB001"))
        ' The footer total sums the grid rows: 400 + 250 = 650.
        Assert.Contains("Total: 650", objWeb.Html)
        ' EnterBatch ends with C, so the batch is left pending. Callers that modify, load or
        ' delete it authorise it first.
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
        Return objWeb
    End Function

    Friend Shared Function Authorise(ByVal StrBatch As String) As String
        Return Authorisation("M103", Keys(StrBatch), "A")
    End Function

    <Fact>
    Public Sub EnterBatch_WithTotal_AndTheSameBatchAgainIsRefused()
        EnterBatch("W1")
        ' N with the keys of a batch that already exists must be refused.
        Assert.Contains("already exists", Action(OpenScreen("OPR1", "M103"), "N", Keys("W1")))
    End Sub

    <Fact>
    Public Sub SelectRow_ChangeIt_Update_ThenModify()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M103")
        Action(objWeb, "N", Keys("W2"))
        objWeb.Post("BTNAddToGrid", Instrument("900011", "100", "SB001"))
        objWeb.Post("BTNAddToGrid", Instrument("900012", "200", "SB001"))
        ' Select target 1 is the second row, 900012. Updating only its amount to 300 makes the
        ' total 100 + 300 = 400.
        objWeb.Post(GridSelectTargets(objWeb, "DataGrid1")(1))
        Assert.Equal("900012", objWeb.Field("TXTInstrNo"))
        objWeb.Post("BTNUpdGrd", Fields("TXTTxnAmount", "300"))
        Assert.Contains("Total: 400", objWeb.Html)
        Action(objWeb, "C")
        Assert.Contains("Record authorised", Authorise("W2"))
        objWeb = OpenScreen("OPR1", "M103")
        ' M on the authorised batch answers empty, and C puts the change back to pending.
        Assert.Equal("", Action(objWeb, "M", Keys("W2")))
        Assert.Contains("waits for authorisation", Action(objWeb, "C"))
    End Sub

    <Fact>
    Public Sub Draft_Resume_Delete_Reject()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M103")
        Action(objWeb, "N", Keys("W3"))
        objWeb.Post("BTNAddToGrid", Instrument("900021", "100", "SB001"))
        ' F saves the one-row batch as a draft, and G on a fresh screen resumes it with its row.
        Assert.Contains("Draft saved", Action(objWeb, "F"))
        objWeb = OpenScreen("OPR1", "M103")
        Assert.Equal("", Action(objWeb, "G", Keys("W3")))
        Assert.Contains("900021", objWeb.Html)
        ' W4 and W5 are separate batches, so one can be rejected while the other is authorised and
        ' then deleted.
        EnterBatch("W4")
        Assert.Contains("Record rejected", Authorisation("M103", Keys("W4"), "R"))
        EnterBatch("W5")
        Authorise("W5")
        Assert.Contains("Record deleted", Action(OpenScreen("OPR1", "M103"), "D", Keys("W5")))
    End Sub

    <Fact>
    Public Sub View_AndHistory()
        EnterBatch("W6")
        Authorise("W6")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M103")
        Action(objWeb, "M", Keys("W6"))
        ' The first row's number becomes 900066 and the change is authorised. H must then show the
        ' previous version, with 900001 and without 900066.
        objWeb.Post(GridSelectTargets(objWeb, "DataGrid1")(0))
        objWeb.Post("BTNUpdGrd", Fields("TXTInstrNo", "900066"))
        Action(objWeb, "C")
        Authorise("W6")
        objWeb = OpenScreen("OPR1", "M103")
        Action(objWeb, "V", Keys("W6"))
        Assert.Contains("UL_IW_EntryScreen_View.aspx", objWeb.Url)
        Assert.Contains("900066", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M103")
        Assert.Equal("", Action(objWeb, "H", Keys("W6")))
        Assert.Contains("900001", objWeb.Html)
        Assert.DoesNotContain("900066", objWeb.Html)
    End Sub

    <Fact>
    Public Sub Grid_PagesBeyondFiveRows()
        Dim objWeb As WebSession = OpenScreen("OPR1", "M103")
        Action(objWeb, "N", Keys("W7"))
        For IntRow As Integer = 1 To 7
            ' Adds rows 970001 to 970007 of 10 each. The total shown covers the visible page: five
            ' rows give 5 × 10 = 50, and the second page's two rows give 20.
            objWeb.Post("BTNAddToGrid", Instrument("97000" & IntRow, "10", "SB001"))
        Next
        Assert.Contains("Total: 50", objWeb.Html)
        Dim StrPage2 As String = GridSelectTargets(objWeb, "DataGrid1").Last
        ' The last postback target is the pager link to page 2, whose id ends in $ctl01.
        Assert.EndsWith("$ctl01", StrPage2)
        objWeb.Post(StrPage2)
        Assert.Contains("Total: 20", objWeb.Html)
    End Sub

    <Fact>
    Public Sub ClearCancel_GetIt_UpAndClose()
        EnterBatch("W8")
        Dim objWeb As WebSession = OpenScreen("OPR1", "M103")
        Action(objWeb, "N", Keys("W9"))
        Action(objWeb, "L")
        Action(objWeb, "Z")
        ' Z empties the batch id. W8 is still pending from EnterBatch, and the GetIt code carries
        ' U with its date, branch and batch id.
        Assert.Equal("", objWeb.Field("TXTBatchID"))
        objWeb.Post("btnGetIt", Fields("txtGetIt", "IWE/U/2026-12-14/BR01/W8"))
        Assert.Contains("900002", objWeb.Html)
        objWeb.Post("BtnClose")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
        objWeb = OpenScreen("OPR1", "M103")
        objWeb.Post("BtnParent")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub
End Class
