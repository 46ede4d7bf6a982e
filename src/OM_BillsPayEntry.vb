Namespace BRS_OM
    ''' <summary>
    ''' Object manager of Bills Payable Entry (UL_BillsPayEntry_Add and UL_BillsPayEntry_View): a
    ''' payable instrument (draft, pay order) on a BRS account and period in BRS_tBillsPayableDet,
    ''' the instruments of the GRDPayDet grid in BRS_tBillsPayInstr and the debited accounts of the
    ''' GRDAcctDet grid in BRS_tInstrAcctLink.
    ''' </summary>
    Public Class OM_BillsPayEntry
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsPayableDet"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRSPrdID", "BRSAcctId", "FrmDt", "ToDt"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "PayDet_GrdXml", "BRS_tBillsPayInstr", "PayDet"}, _
                    New String() {"TBLCONTROL", "AcctDet_GrdXml", "BRS_tInstrAcctLink", "AcctDet"}}
            End Get
        End Property

        ''' <summary>A payable instrument is confirmed with its number, amount and at least one debited account.</summary>
        Protected Overrides Function FnValidate() As String
            Dim DecAmount As Decimal
            If FnFldVal("InstrNo") = "" OrElse Not Decimal.TryParse(FnFldVal("InstrAmt"), DecAmount) OrElse DecAmount <= 0 Then Return "Enter the instrument number and an amount above zero."
            If FnGridRows(ArrGrids(1)).Rows.Count = 0 Then Return "Enter the accounts to debit in the account grid."
            Return ""
        End Function
    End Class
End Namespace
