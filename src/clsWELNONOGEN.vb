Namespace WELNONOGEN
    ''' <summary>General helpers on the entity variables (ColnEntVar) of a page.</summary>
    Public Class clsWELNONOGEN
        ''' <summary>The INNERTEXT of the first entry whose NAME matches; "" when none does.</summary>
        Public Function FnRtnEntColValue(ByVal ColnEntVar() As Collection, ByVal StrName As String) As String
            Try
                If ColnEntVar Is Nothing Then Return ""
                For Each ColEnt As Collection In ColnEntVar
                    If ColEnt IsNot Nothing AndAlso Convert.ToString(ColEnt("NAME")) = StrName Then Return Convert.ToString(ColEnt("INNERTEXT"))
                Next
                Return ""
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace
