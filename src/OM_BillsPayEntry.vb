Namespace BRS_OM
    ''' <summary>Object manager of Bills Payable Entry (UL_BillsPayEntry_Add and _View).</summary>
    Public Class OM_BillsPayEntry
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsPayableDet"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRSPrdID", "BRSAcctId"}
            End Get
        End Property
    End Class
End Namespace
