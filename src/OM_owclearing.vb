Namespace OM_BRS
    ''' <summary>Object manager of Return Marking (UL_clrRetnMark_Add).</summary>
    Public Class OM_owclearing
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tOWClrEntryHdr"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"Lodgementdate"}
            End Get
        End Property
    End Class
End Namespace
