Namespace BRS_OM
    ''' <summary>Object manager of Bills Receivable Status Updation by branch range (UL_BRSBilRecStatUpd_Add_CCC).</summary>
    Public Class OM_BillsRecStat_CCC
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsReceivDet"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "FrmBrID", "ToBrID", "BRSPrdId", "BRSAcctID"}
            End Get
        End Property
    End Class
End Namespace
