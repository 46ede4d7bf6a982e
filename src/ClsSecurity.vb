Namespace SAM
    ''' <summary>Menu security: whether a job role may open a menu entry.</summary>
    Public Class ClsSecurity
        Private ObjWELNONO As New DAL_WELNONO.clsWELNONO

        ''' <summary>
        ''' (0) "-1" when the menu entry exists and the user's job role is among its roles, else "0";
        ''' (1) the ERRMSG the page shows.
        ''' </summary>
        Public Function FuncisMnuValid(ByVal StrUnqId As Object, ByVal StrUsrId As Object, ByVal StrMnuId As Object, ByVal StrDateTime As Object, ByVal StrBrId As Object, ByVal StrJobRole As Object, ByRef StrErrMsg As Object) As String()
            Try
                Dim dtMenu As DataTable = ObjWELNONO.FnGetDataTable("SELECT JobRoles FROM SAM_tMenu WHERE MId = @MId", "@MId", Convert.ToString(StrMnuId))
                If dtMenu.Rows.Count = 1 AndAlso Convert.ToString(StrUsrId) <> "" _
                        AndAlso Array.IndexOf(Split(Convert.ToString(dtMenu.Rows(0)("JobRoles")), ","), Convert.ToString(StrJobRole)) >= 0 Then
                    Return New String() {"-1", "<ERRMSG></ERRMSG>"}
                End If
                Return New String() {"0", "<ERRMSG><MSGVALUE>You are not allowed to open this screen.</MSGVALUE><Validations>Menu</Validations></ERRMSG>"}
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace
