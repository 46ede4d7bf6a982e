Namespace OM_BRS
    ''' <summary>
    ''' Object manager of Inward Clearing (UL_InwardClearingEntry_Add): N loads the instruments of an
    ''' authorised inward batch (BRS_tIWClrEntry) by branch, business (lodgement) date and batch; the
    ''' corrected account details are the record (BRS_tIWClrBatch, rows in BRS_tIWClrBatchDtl) and go
    ''' back to the instruments when it is authorised.
    ''' </summary>
    Public Class OM_InwardClearingEntry
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tIWClrBatch"
            End Get
        End Property

        ''' <summary>
        ''' BusnsDt is this record's name for the inward entry's LodgementDate; FnOnNew and
        ''' FnBeforeStatus map between the two.
        ''' </summary>
        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BusnsDt", "BatchID"}
            End Get
        End Property

        ''' <summary>
        ''' The grid XML lives in the SAM_tBrMst dsFlds table; the XML table is named ITEMDET and
        ''' the rows are saved to BRS_tIWClrBatchDtl.
        ''' </summary>
        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"SAM_tBrMst", "DataGrid1", "BRS_tIWClrBatchDtl", "ITEMDET"}}
            End Get
        End Property

#Region "Rules"
        Protected Overrides Function FnOnNew() As String
            Try
                ' The aliases give the grid, and so the saved detail rows, RowID and BusnsDt,
                ' which FnBeforeStatus uses to find each instrument again; CAST orders Rownum
                ' numerically, so 10 follows 9, not 1.
                Dim dtRows As DataTable = ObjWELNONO.FnGetDataTable("SELECT Rownum AS RowID, BatchID, AcctBrID, AcctPrID, AcctID, IFNULL(ApplntLName, '') AS ApplntLName, " & _
                    "TxnAmount, InstrNo, InstrDate, DrawBankCode, Favouring, DrawBankBranchCode, IFNULL(InstrStat, '') AS InstrStat, BrID, LodgementDate AS BusnsDt " & _
                    "FROM BRS_tIWClrEntry WHERE RecStatus = 'A' AND BrID = @BrID AND LodgementDate = @Date AND BatchID = @BatchID ORDER BY CAST(Rownum AS INTEGER)", _
                    "@BrID", FnFldVal("BrID"), "@Date", FnFldVal("BusnsDt"), "@BatchID", FnFldVal("BatchID"))
                ' Only authorised entry rows qualify, so an unauthorised batch also gets this
                ' message and N is refused.
                If dtRows.Rows.Count = 0 Then Return "No authorised inward batch with these keys."
                FnDsRow("SAM_tBrMst")("DataGrid1") = FnGridXml(dtRows, ArrGrids(0))
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>An authorised correction writes the accounts and names back to the batch's instruments.</summary>
        Protected Overrides Sub FnBeforeStatus(ByVal StrTag As String)
            Try
                ' A rejection, and the R passes of a delete, leave the instruments as they are.
                If StrTag <> "A" Then Exit Sub
                ' Runs before the base turns the pending rows into A, so FnPendingRows still finds
                ' them with status U.
                For Each rowDtl As DataRow In FnPendingRows("BRS_tIWClrBatchDtl", "").Rows
                    ' Each detail row overwrites the instrument with the same branch, date, batch
                    ' and Rownum and marks it Cleared; a row with no match updates nothing.
                    ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tIWClrEntry SET AcctBrID = @AcctBrID, AcctPrID = @AcctPrID, AcctID = @AcctID, ApplntLName = @Name, " & _
                        "Favouring = @Favouring, InstrNo = @InstrNo, InstrDate = @InstrDate, InstrStat = 'Cleared' " & _
                        "WHERE RecStatus = 'A' AND BrID = @BrID AND LodgementDate = @Date AND BatchID = @BatchID AND Rownum = @Rownum", _
                        "@AcctBrID", rowDtl("AcctBrID"), "@AcctPrID", rowDtl("AcctPrID"), "@AcctID", rowDtl("AcctID"), "@Name", rowDtl("ApplntLName"), _
                        "@Favouring", rowDtl("Favouring"), "@InstrNo", rowDtl("InstrNo"), "@InstrDate", rowDtl("InstrDate"), _
                        "@BrID", rowDtl("BrID"), "@Date", rowDtl("BusnsDt"), "@BatchID", rowDtl("BatchID"), "@Rownum", rowDtl("RowID"))
                Next
            Catch
                Throw
            End Try
        End Sub
#End Region
    End Class
End Namespace
