Namespace OM_BRS
    ''' <summary>Object manager of the Inward Entry Screen (UL_IW_EntryScreen_Add).</summary>
    Public Class OM_IW_EntryScreen
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tIWBatch"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"LodgementDate", "BrID", "BatchID"}
            End Get
        End Property
    End Class
End Namespace
