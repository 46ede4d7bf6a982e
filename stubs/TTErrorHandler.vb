' Stand-in for the maker's error handling (WELNONOFRW.FRW.TTErrorHandler): Publish logs an
' exception to the site's trace and standard error; GetErrMsg gives the text the error page shows.
Namespace WELNONOFRW.FRW.TTErrorHandler
    Public Class ExceptionManager
        Public Shared Sub Publish(ByVal ex As Exception)
            If ex Is Nothing Then Exit Sub
            Console.Error.WriteLine(Now.ToString("s") & " " & ex.ToString)
            System.Diagnostics.Trace.TraceError(ex.ToString)
        End Sub
    End Class

    Public Class TTException
        Public Shared Function GetErrMsg(ByVal IntErrNo As Object, ByVal StrErrDesc As Object, ByVal StrLang As Object, ByVal ex As Exception) As String
            Dim strDesc As String = Convert.ToString(StrErrDesc)
            If strDesc = "" AndAlso ex IsNot Nothing Then strDesc = ex.Message
            Return "Error " & Convert.ToString(IntErrNo) & ": " & strDesc
        End Function
    End Class

    Public Class ErrorHandler
    End Class
End Namespace

Namespace WELNONOFRW.FRW.CBS_Config
    ''' <summary>Stand-in: the pages only construct it.</summary>
    Public Class CBS_Config
    End Class
End Namespace

Namespace TTDataAccess.FRW.TTDataAccess
    ''' <summary>Stand-in: the pages only construct it.</summary>
    Public Class DAComCon
    End Class
End Namespace
