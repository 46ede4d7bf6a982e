''' <summary>Common look-ups of the SAM (menu and security) tables.</summary>
Public Class DAL_SAMCommon
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO

    ''' <summary>The description of a menu entry (the page title when no caption resource is set).</summary>
    Public Function FnGetPrdName(ByVal StrMnuId As String) As String
        Try
            Return Convert.ToString(ObjWELNONO.FnExecuteScalar("SELECT Descr FROM SAM_tMenu WHERE MId = @MId", "@MId", StrMnuId))
        Catch
            Throw
        End Try
    End Function
End Class
