Namespace OM_BRS
    ''' <summary>
    ''' Object manager of Outward Clearing Entry (UL_OWClrEntry_Add): a batch in
    ''' BRS_tOWClrEntryHdr and its cheques in BRS_tOWClrEntrydtl, carried by the grid XML
    ''' (TBLCONTROL.DataGrid1).
    ''' </summary>
    Public Class OM_OWClrEntry
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tOWClrEntryHdr"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"Lodgementdate", "Type", "BrID", "BatchID"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "DataGrid1", "BRS_tOWClrEntrydtl"}}
            End Get
        End Property

#Region "Rules"
        ''' <summary>A batch is confirmed only with cheques whose amounts add up to the batch total.</summary>
        Protected Overrides Function FnValidate() As String
            Try
                Dim dtCheques As DataTable = FnGridRows(ArrGrids(0))
                If dtCheques.Rows.Count = 0 Then Return "Add the cheques of the batch to the grid."

                If FnSum(dtCheques) <> FnAmount(FnFldVal("BatchTotalAmount")) Then
                    Return "The cheques add up to " & FnSum(dtCheques).ToString("0.00") & ", not to the batch total " & FnAmount(FnFldVal("BatchTotalAmount")).ToString("0.00") & "."
                End If
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' BTNAddToGrid adds the cheque of the entry fields to the grid, BTNUpdGrd replaces the
        ''' grid row with its Rownum; the cheques may not exceed the batch total.
        ''' </summary>
        Protected Overrides Function FnUIEvent(ByVal StrCtlName As String) As String
            Try
                If StrCtlName <> "BTNAddToGrid" AndAlso StrCtlName <> "BTNUpdGrd" Then Return ""
                If FnDsVal("BRS_tOWClrEntrydtl", "InstrNo") = "" OrElse FnAmount(FnDsVal("BRS_tOWClrEntrydtl", "TxnAmount")) <= 0 Then
                    Return "Enter the instrument number and an amount above zero."
                End If
                Dim dtCheques As DataTable = FnPutGridRow(ArrGrids(0), "BRS_tOWClrEntrydtl", StrCtlName = "BTNUpdGrd")
                If dtCheques Is Nothing Then Return "Select the cheque to update in the grid."
                If FnSum(dtCheques) > FnAmount(FnFldVal("BatchTotalAmount")) Then
                    Return "The cheques would exceed the batch total " & FnAmount(FnFldVal("BatchTotalAmount")).ToString("0.00") & "."
                End If
                FnDsRow("TBLCONTROL")("DataGrid1") = FnGridXml(dtCheques, ArrGrids(0))
                Return ""
            Catch
                Throw
            End Try
        End Function
#End Region

#Region "Grid"
        Private Function FnSum(ByVal dtCheques As DataTable) As Decimal
            Return dtCheques.Rows.Cast(Of DataRow).Sum(Function(r) FnAmount(Convert.ToString(r("TxnAmount"))))
        End Function

        Private Function FnAmount(ByVal StrAmount As String) As Decimal
            Dim DecAmount As Decimal
            Decimal.TryParse(StrAmount, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, DecAmount)
            Return DecAmount
        End Function
#End Region
    End Class
End Namespace
