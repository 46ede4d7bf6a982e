Namespace OM_BRS
    ''' <summary>Object manager of BRS Posting (UL_BRSPosting_Add).</summary>
    Public Class OM_BRSPosting
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBRSPosting"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRSPrdId", "BRSAcctID", "InstrDepDt"}
            End Get
        End Property
    End Class
End Namespace
