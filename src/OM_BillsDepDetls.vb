Namespace BRS_OM
    ''' <summary>Object manager of Bills Deposit Details (UL_BRSBillsDepDetails_Add).</summary>
    Public Class OM_BillsDepDetls
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsDepDetls"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "UptoDate", "DtOfDep"}
            End Get
        End Property
    End Class
End Namespace
