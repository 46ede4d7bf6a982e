Namespace OM_BRS
    ''' <summary>Object manager of Outward Bill Collection (UL_BillColnEntry_Add).</summary>
    Public Class OM_BillColnEntry
        Inherits OM_Record

        ''' <summary>
        ''' BRS_tBillColnDet is the header table of a collection.
        ''' </summary>
        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillColnDet"
            End Get
        End Property

        ''' <summary>
        ''' A collection is named by branch and BCID; grids and rules are not overridden.
        ''' </summary>
        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BCID"}
            End Get
        End Property
    End Class
End Namespace
