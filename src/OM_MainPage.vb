''' <summary>Menu navigation from a screen: up one level, to the top menu, and the child menu.</summary>
Public Class OM_MainPage
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Private Const StrMenuCols As String = "MId, ScrId, MenuPath, AccessRights, link, MnuType"

#Region "Menu Details"
    ''' <summary>The menu entry above the screen's menu entry.</summary>
    Public Function FnGetUpMenuDetl(ByVal StrUnqId As Object, ByVal StrMnuId As Object, ByVal StrUsrId As Object, ByVal StrJobRole As Object) As DataSet
        Try
            Return FnMenuDs(ObjWELNONO.FnGetDataTable("SELECT " & StrMenuCols & " FROM SAM_tMenu WHERE MId = (SELECT ParentMId FROM SAM_tMenu WHERE MId = @MId)", "@MId", Convert.ToString(StrMnuId)))
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The top menu entry (the one with no parent).</summary>
    Public Function FnGetTopMenuDetl(ByVal StrUnqId As Object, ByVal StrMnuId As Object, ByVal StrUsrId As Object, ByVal StrJobRole As Object) As DataSet
        Try
            Return FnMenuDs(ObjWELNONO.FnGetDataTable("SELECT " & StrMenuCols & " FROM SAM_tMenu WHERE IFNULL(ParentMId, '') = '' ORDER BY SortOrder LIMIT 1"))
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The entries below a menu entry that the job role may open; a single "Exit" column when there are none.</summary>
    Public Function FnGetChildMnuDetl(ByVal StrUnqId As Object, ByVal StrToolTxt As Object, ByVal StrUsrId As Object, ByVal StrMnuId As Object, ByVal StrJobRole As Object) As DataSet
        Try
            Dim dtChild As DataTable = ObjWELNONO.FnGetDataTable("SELECT Descr, " & StrMenuCols & " FROM SAM_tMenu WHERE ParentMId = @MId AND (',' || JobRoles || ',') LIKE @Role ORDER BY SortOrder", _
                "@MId", Convert.ToString(StrMnuId), "@Role", "%," & Convert.ToString(StrJobRole) & ",%")
            If dtChild.Rows.Count = 0 Then
                dtChild = New DataTable("Table")
                dtChild.Columns.Add("Exit")
            End If
            Return FnMenuDs(dtChild)
        Catch
            Throw
        End Try
    End Function
#End Region

    Private Function FnMenuDs(ByVal dtMenu As DataTable) As DataSet
        Dim dsMenu As New DataSet
        If dtMenu.Rows.Count > 0 OrElse dtMenu.Columns.Contains("Exit") Then dsMenu.Tables.Add(dtMenu)
        Return dsMenu
    End Function
End Class
