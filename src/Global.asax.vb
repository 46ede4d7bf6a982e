Imports System.Web.SessionState

Public Class Global_asax
    Inherits System.Web.HttpApplication

    ''' <summary>
    ''' The date format of every date the pages write (Format(Now.Date, DateFormat)); CDate reads
    ''' it back in any culture, and dates in it sort as text in the database.
    ''' </summary>
    Public Shared DateFormat As String = "yyyy-MM-dd"
End Class
