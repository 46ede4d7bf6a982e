Namespace OM_BRS
    ''' <summary>
    ''' Object manager of the Inward Entry Screen (UL_IW_EntryScreen_Add): a lodgement batch in
    ''' BRS_tIWBatch and its inward instruments in BRS_tIWClrEntry, carried by the grid XML
    ''' (TBLCONTROL.DataGrid1), which Inward Clearing loads once the batch is authorised.
    ''' </summary>
    Public Class OM_IW_EntryScreen
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tIWBatch"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"LodgementDate", "BrID", "BatchID"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "DataGrid1", "BRS_tIWClrEntry"}}
            End Get
        End Property

#Region "Rules"
        Protected Overrides Function FnValidate() As String
            If FnGridRows(ArrGrids(0)).Rows.Count = 0 Then Return "Add the instruments of the batch to the grid."
            Return ""
        End Function

        ''' <summary>BTNAddToGrid adds the instrument of the entry fields to the grid, BTNUpdGrd replaces the row with its Rownum.</summary>
        Protected Overrides Function FnUIEvent(ByVal StrCtlName As String) As String
            Try
                If StrCtlName <> "BTNAddToGrid" AndAlso StrCtlName <> "BTNUpdGrd" Then Return ""
                Dim DecAmount As Decimal
                If FnDsVal("BRS_tIWClrEntry", "InstrNo") = "" OrElse Not Decimal.TryParse(FnDsVal("BRS_tIWClrEntry", "TxnAmount"), DecAmount) OrElse DecAmount <= 0 Then
                    Return "Enter the instrument number and an amount above zero."
                End If
                Dim dtRows As DataTable = FnPutGridRow(ArrGrids(0), "BRS_tIWClrEntry", StrCtlName = "BTNUpdGrd")
                If dtRows Is Nothing Then Return "Select the instrument to update in the grid."
                FnDsRow("TBLCONTROL")("DataGrid1") = FnGridXml(dtRows, ArrGrids(0))
                Return ""
            Catch
                Throw
            End Try
        End Function
#End Region
    End Class
End Namespace
