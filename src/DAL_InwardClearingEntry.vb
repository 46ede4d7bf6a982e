Namespace DAL_BRS
    ''' <summary>Data manager of the inward clearing page; the page only creates it.</summary>
    Public Class DAL_InwardClearingEntry
    End Class
End Namespace
