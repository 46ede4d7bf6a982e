Namespace OM_BRS
    ''' <summary>
    ''' Object manager of Outward Clearing Entry (UL_OWClrEntry_Add): a batch in
    ''' BRS_tOWClrEntryHdr and its cheques in BRS_tOWClrEntrydtl, carried by the grid XML
    ''' (TBLCONTROL.DataGrid1).
    ''' </summary>
    Public Class OM_OWClrEntry
        Inherits OM_Record

        Private Shared ReadOnly ArrGridCols() As String = {"Rownum", "Lodgementdate", "BatchID", "PrdID", "AcctID", "DAcctID", "TxnAmount", _
            "InstrType", "InstrNo", "IssueDate", "SubBatchID", "BatchTotalAmount", "DDrawBankCode", "DrawBankCode", _
            "DDrawBankBranchCode", "DrawBankBranchCode", "Drawername"}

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
                Dim dtCheques As DataTable = FnCheques()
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
                Dim rowEntry As DataRow = FnDsRow("BRS_tOWClrEntrydtl")
                If FnDsVal("BRS_tOWClrEntrydtl", "InstrNo") = "" OrElse FnAmount(FnDsVal("BRS_tOWClrEntrydtl", "TxnAmount")) <= 0 Then
                    Return "Enter the instrument number and an amount above zero."
                End If
                Dim dtCheques As DataTable = FnCheques()
                Dim rowCheque As DataRow = Nothing
                If StrCtlName = "BTNUpdGrd" Then
                    rowCheque = dtCheques.Select("Rownum = '" & FnDsVal("BRS_tOWClrEntrydtl", "Rownum").Replace("'", "") & "'").FirstOrDefault
                    If rowCheque Is Nothing Then Return "Select the cheque to update in the grid."
                Else
                    rowCheque = dtCheques.NewRow
                    rowCheque("Rownum") = CStr(dtCheques.Rows.Count + 1)
                    dtCheques.Rows.Add(rowCheque)
                End If
                For Each StrCol As String In ArrGridCols
                    If StrCol <> "Rownum" Then rowCheque(StrCol) = FnDsVal(IIf(Array.IndexOf(ArrKeyCols, StrCol) >= 0, "BRS_tOWClrEntryHdr", "BRS_tOWClrEntrydtl"), StrCol)
                Next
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
        ''' <summary>The cheques of the grid XML, every grid column present.</summary>
        Private Function FnCheques() As DataTable
            Dim dsGrid As DataSet = objTdll.FnXMLToDS(FnDsVal("TBLCONTROL", "DataGrid1"), "")
            Dim dtCheques As DataTable = IIf(dsGrid.Tables.Count > 0, dsGrid.Tables(0), New DataTable("Table"))
            For Each StrCol As String In ArrGridCols
                If Not dtCheques.Columns.Contains(StrCol) Then dtCheques.Columns.Add(StrCol)
            Next
            Return dtCheques
        End Function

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
