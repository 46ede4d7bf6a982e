Namespace BRS_OM
    ''' <summary>Object manager of Bills Deposit Details for one branch (UL_BRSBillsDepDetails_Add): the deposit of UL_BRSBillsDepDetails_Add_BRS without the branch range.</summary>
    Public Class OM_BillsDepDetls
        Inherits OM_BillsDepDetls_BRS

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "UptoDate", "DtOfDep"}
            End Get
        End Property

        Protected Overrides Function FnBranches() As String()
            Return New String() {FnFldVal("BrID"), FnFldVal("BrID")}
        End Function
    End Class
End Namespace
