Namespace BRS_OM
    ''' <summary>
    ''' Object manager of Bills Receivable Entry (UL_BillsReceivableEntry_View and the Add page over
    ''' it): a receivable bill in BRS_tBillsReceivDet and its account split in BRS_tInstrAcctLink,
    ''' carried by the GRDGrdActDet grid. The bills are entered by the larger program; the deposit,
    ''' status and posting screens work on the same rows.
    ''' </summary>
    Public Class OM_BillsReceivableEntry
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsReceivDet"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRDID"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "GrdActDet_GrdXml", "BRS_tInstrAcctLink", "ITEMDET"}}
            End Get
        End Property
    End Class
End Namespace
