Namespace OM_BRS
    ''' <summary>
    ''' Object manager of Outward Clearing Entry (UL_OWClrEntry_Add): a batch in
    ''' BRS_tOWClrEntryHdr and its cheques in BRS_tOWClrEntrydtl.
    ''' </summary>
    Public Class OM_OWClrEntry
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tOWClrEntryHdr"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"Lodgementdate", "Type", "BrID", "BatchID"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "DataGrid1", "BRS_tOWClrEntrydtl"}}
            End Get
        End Property
    End Class
End Namespace
