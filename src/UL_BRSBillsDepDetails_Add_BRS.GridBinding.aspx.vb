Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW

Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

#Region "Grid"

    ''' <summary>
    ''' Each cheque row's bank list (Dropdownlist2, cell 5) takes the items of CBODeposited
    ''' (list BRSCODE) and selects the row's Deposited value.
    ''' </summary>
    Private Sub datagrid1_ItemDataBound(ByVal sender As Object, ByVal e As DataGridItemEventArgs) Handles datagrid1.ItemDataBound
        Try
            ' Header, footer and pager rows carry no bound data row, so only data items get a bank
            ' list.
            If e.Item.ItemType = ListItemType.Item OrElse e.Item.ItemType = ListItemType.AlternatingItem Then
                Dim ddlDeposited As DropDownList = CType(e.Item.FindControl("Dropdownlist2"), DropDownList)
                Dim drvCheque As DataRowView = CType(e.Item.DataItem, DataRowView)
                Dim strDeposited As String = ""
                ' Cleared first, so a rebind of the same row does not append a second copy of the
                ' bank items.
                ddlDeposited.Items.Clear()
                For Each itmBank As ListItem In CBODeposited.Items
                    ' A new ListItem is made for each entry, so selecting one here does not mark
                    ' the item in CBODeposited.
                    ddlDeposited.Items.Add(New ListItem(itmBank.Text, itmBank.Value))
                Next
                ' A source with no Deposited column leaves the value as the empty string.
                If drvCheque.Row.Table.Columns.Contains("Deposited") Then
                    strDeposited = FnChkDBNull(drvCheque("Deposited"), "String")
                End If
                ' FindByValue gives Nothing when no item matches, so an unmatched value leaves the
                ' list's default selection.
                If Not IsNothing(ddlDeposited.Items.FindByValue(strDeposited)) Then
                    ddlDeposited.Items.FindByValue(strDeposited).Selected = True
                End If
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' The message goes into Session so it is still there after the redirect below.
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
