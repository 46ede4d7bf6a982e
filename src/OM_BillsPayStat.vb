Namespace BRS_OM
    ''' <summary>Object manager of Bills Payable Status Updation (UL_BRS_BillsPayStatUpd_Add and _View).</summary>
    Public Class OM_BillsPayStat
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsPayStat"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRSPrdID", "BRSAcctId", "FromDate", "ToDate"}
            End Get
        End Property
    End Class
End Namespace
