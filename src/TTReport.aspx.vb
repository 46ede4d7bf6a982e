''' <summary>
''' The report a screen's Print (P) opens: the record of a screen's table with the given key
''' fields, its current versions (authorised, unauthorised, draft) one per row.
''' </summary>
Partial Public Class TTReport
    Inherits System.Web.UI.Page

    Protected WithEvents LBLTitle As System.Web.UI.WebControls.Label
    Protected WithEvents GRDReport As System.Web.UI.WebControls.GridView
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO

    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            If Convert.ToString(Session("evUsrId")) = "" Then Response.Redirect("/UI_login.aspx", True)
            ' Only a table that a screen of the menu keeps its records in may be named.
            Dim dtMenu As DataTable = ObjWELNONO.FnGetDataTable("SELECT TableName, Descr FROM SAM_tMenu WHERE TableName = @Tbl AND TableName <> ''", "@Tbl", Convert.ToString(Request.QueryString("TBL")))
            If dtMenu.Rows.Count = 0 Then
                LBLTitle.Text = "No such report."
                Exit Sub
            End If
            LBLTitle.Text = HttpUtility.HtmlEncode(CStr(dtMenu.Rows(0)("Descr")) & " " & Request.QueryString("KEY"))
            GRDReport.DataSource = ObjWELNONO.FnGetDataTable("SELECT * FROM " & CStr(dtMenu.Rows(0)("TableName")) & " WHERE KeyFields = @Key AND RecStatus <> 'H' ORDER BY Version", "@Key", Convert.ToString(Request.QueryString("KEY")))
            GRDReport.DataBind()
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, "", ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
