''' <summary>The error page the screens send the user to: it shows Session("TTErrMsg").</summary>
Partial Public Class TTErrPage
    Inherits System.Web.UI.Page

    Protected WithEvents LBLErrMsg As System.Web.UI.WebControls.Label

    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        LBLErrMsg.Text = HttpUtility.HtmlEncode(Convert.ToString(Session("TTErrMsg")))
    End Sub
End Class
