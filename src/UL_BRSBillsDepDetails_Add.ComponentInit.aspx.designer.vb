Partial Public Class UL_BRSBillsDepDetails_Add
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


End Class
