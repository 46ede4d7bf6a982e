Namespace BRS_OM
    ''' <summary>Object manager of Bills Receivable Status Updation by company (UL_BRSBilRecStatUpd_Add_EMP).</summary>
    Public Class OM_BillsRecStat_EMP
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsReceivDet"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRSPrdId", "BRSAcctID", "CMPID"}
            End Get
        End Property
    End Class
End Namespace
