Namespace BRS_OM
    ''' <summary>Object manager of ECS / PDC processing (UL_ECSPrcs_Add).</summary>
    Public Class OM_ECSPrcs
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tECSPrcs"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "ValueDate", "CBOPurpose"}
            End Get
        End Property
    End Class
End Namespace
