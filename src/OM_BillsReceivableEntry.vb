Namespace BRS_OM
    ''' <summary>Object manager of Bills Receivable Entry (UL_BillsReceivableEntry_View).</summary>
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
    End Class
End Namespace
