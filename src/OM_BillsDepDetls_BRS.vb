Namespace BRS_OM
    ''' <summary>Object manager of Bills Deposit Details (UL_BRSBillsDepDetails_Add_BRS).</summary>
    Public Class OM_BillsDepDetls_BRS
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsReceivDet"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "FrmBrID", "ToBrID"}
            End Get
        End Property
    End Class
End Namespace
