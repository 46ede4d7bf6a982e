Namespace OM_BRS
    ''' <summary>Object manager of Inward Clearing (UL_InwardClearingEntry_Add).</summary>
    Public Class OM_InwardClearingEntry
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tIWClrEntry"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BusnsDt", "BatchID"}
            End Get
        End Property
    End Class
End Namespace
