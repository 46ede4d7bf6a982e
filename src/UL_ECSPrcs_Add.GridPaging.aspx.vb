' Pages the datagrid1 grid on a partial page class, and adds a fixed caption table and a helper
' that writes one value into a dataset column. The two button handlers act only when ToolTxt holds
' "M" and btnHidden is non-empty. Each one rebuilds the grid's data from the XML in btnHidden
' through objTdll.FnXMLToDS. It first settles the page size or page index, then calls
' FnGridProperty to set the paging controls, and binds last so the new setting applies to that
' bind.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System
Imports System.Web.Configuration
Imports System.Web
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.TTDeveloper


Partial Public Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns a fixed XML text where each Table element pairs a control name with its display
    ''' caption, including the page title under PGCaption; changing a caption means editing this
    ''' literal.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return ("<DETAIL>  <Table>    <PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctRealzAmt</PageCtlName>    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMT</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>     </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSAcctID</PageCtlName>    <PageCtlCaption>BRS Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSPrdId</PageCtlName>    <PageCtlCaption>BRS ProductID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CommAmt</PageCtlName>    <PageCtlCaption>Commission Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawnBnk</PageCtlName>    <PageCtlCaption>Drawn Bank </PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawnBr</PageCtlName>    <PageCtlCaption>Drawn Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdActDet</PageCtlName>    <PageCtlCaption>GrdActDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdStatUpd</PageCtlName>    <PageCtlCaption>GrdStatUpd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdValid</PageCtlName>    <PageCtlCaption>GridValid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdnaccdet</PageCtlName>    <PageCtlCaption>hdnaccdet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrAmt</PageCtlName>    <PageCtlCaption>Instrument Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrDepDt</PageCtlName>    <PageCtlCaption>Deposit Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Instrument No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrRealzAmt</PageCtlName>    <PageCtlCaption>InstrRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStat</PageCtlName>    <PageCtlCaption>Instrument Status</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStatDt</PageCtlName>    <PageCtlCaption>Instrument status Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrTypCd</PageCtlName>    <PageCtlCaption>Instrument Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrumentDetails</PageCtlName>    <PageCtlCaption>InstrumentDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MultiSelect</PageCtlName>    <PageCtlCaption>MultiSelect</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NetTransAmt</PageCtlName>    <PageCtlCaption>NetTransAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpBrId</PageCtlName>    <PageCtlCaption>OpBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnID</PageCtlName>    <PageCtlCaption>Operation ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OthBnkChrg</PageCtlName>    <PageCtlCaption>Other Bank Charges</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Bills Receivable Status Updation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PRDID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RealAmt</PageCtlName>    <PageCtlCaption>RealAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Select </PageCtlName>    <PageCtlCaption>Select Records</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransDate</PageCtlName>    <PageCtlCaption>Transaction Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>UptoDate</PageCtlName>    <PageCtlCaption>UptoDate</PageCtlCaption>  </Table> <Table>    <PageCtlName>ValueDate</PageCtlName>    <PageCtlCaption>ValueDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>WaiveOthBnkChrg</PageCtlName>    <PageCtlCaption>WaiveOthBnkChrg</PageCtlCaption>  </Table></DETAIL>")
        Catch
            Throw
        End Try
    End Function
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function
    ''' <summary>
    ''' Writes ItmVal into column ItmName of row RowID in the first table. If no column has exactly
    ''' that name, it first adds one as a String column. For example, on a table with AcctID and
    ''' AMT, ItmName "Remarks" adds Remarks, leaves it DBNull in the other existing rows, and sets
    ''' it in row RowID. The first table and row RowID must exist, and ItmVal must not be Nothing,
    ''' or the exception is rethrown.
    ''' </summary>
    Private Function FnAssignToDS1(ByRef DSet As DataSet, ByVal ItmName As String, ByVal ItmVal As String, ByVal RowID As Integer)

        Dim ColFound As Boolean = False
        Dim colval As New DataColumn
        Try
            For i As Integer = 0 To DSet.Tables(0).Columns.Count - 1
                If DSet.Tables(0).Columns(i).ColumnName = ItmName Then '>--- Check each items are equal to item name passing
                    ColFound = True ':--- IF Found, Exit from the loop
                    Exit For
                End If
            Next
            ' Adding the column only when the scan missed it avoids the duplicate-name exception
            ' that Columns.Add raises for a name already present.
            If ColFound = False Then DSet.Tables(0).Columns.Add(ItmName, Type.GetType("System.String"))
            DSet.Tables(0).Rows(RowID).Item(ItmName) = ItmVal.ToString
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Applies a page size typed into Textbox2, then rebinds the grid from btnHidden starting at
    ''' the first page.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
#Region "Datagrid - NEXT "

            Dim dsDet As DataSet

            ' Outside "M" mode, or when btnHidden holds no XML, the click changes nothing.
            If ToolTxt.Value = "M" Then
                If Not btnHidden.Value = "" Then
                    dsDet = objTdll.FnXMLToDS(btnHidden.Value, "")

                    ' Going back to page 0 keeps the index inside the new page count; after a
                    ' larger page size the old index could point past the last page, which makes
                    ' DataBind throw.
                    datagrid1.CurrentPageIndex = 0
                    If IsNumeric(Textbox2.Text) Then
                        ' Only positive numbers change the size, and CInt rounds fractions: "5"
                        ' gives five rows a page and "2.7" gives 3, while "0", "-3" or text leave
                        ' the size unchanged.
                        If Textbox2.Text > 0 Then datagrid1.PageSize = CInt(Textbox2.Text)
                    End If
                    ' The box is emptied after every attempt, so each new size must be typed
                    ' again.
                    Textbox2.Text = ""

                    FnGridProperty(GridOperation.Modify)


                    datagrid1.DataSource = dsDet
                    datagrid1.DataBind()


                    ' Reads PageCount only after DataBind, so it reflects the new page size; the
                    ' caption FnGridProperty(GridOperation.Modify) set earlier still used the previous PageCount.
                    Label3.Text = "Of " & datagrid1.PageCount()
                End If
            End If


#End Region
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Sets the paging buttons and text boxes from a mode number. strint is compared with the
    ''' strings "1", "2" and "3", which Visual Basic converts for the comparison, and any other
    ''' value changes nothing.
    ''' </summary>
    Public Function FnGridProperty(ByVal strint As Integer)


        Try

            ' Mode 1 locks the paging controls but keeps their text.
            If strint = "1" Then
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Textbox2.ReadOnly = True
                Textbox3.ReadOnly = True
            End If
            ' Mode 2 unlocks the controls and shows the page count from the grid's most recent
            ' bind.
            If strint = "2" Then
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Label3.Text = "Of " & datagrid1.PageCount()
                Textbox2.ReadOnly = False
                Textbox3.ReadOnly = False
            End If
            ' Mode 3 locks the controls like mode 1, and also empties the page-size box and sets
            ' the page-number box to 0.
            If strint = "3" Then
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Textbox2.ReadOnly = True
                Textbox3.ReadOnly = True
                Textbox2.Text = ""
                Textbox3.Text = 0

            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Jumps to the zero-based page number typed into Textbox3, then rebinds the grid from
    ''' btnHidden.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
#Region "Datagrid - GO "

            Dim dsDet As DataSet

            If ToolTxt.Value = "M" Then
                If Not btnHidden.Value = "" Then
                    dsDet = objTdll.FnXMLToDS(btnHidden.Value, "")

                    If IsNumeric(Textbox3.Text) Then
                        ' A number is accepted only when it is at least 0 and below PageCount:
                        ' with 4 pages, "3" shows the last page, while "4" or "-1" leaves the
                        ' current page as it was.
                        If datagrid1.PageCount > CDbl(Textbox3.Text) Then
                            If CDbl(Textbox3.Text) >= 0 Then datagrid1.CurrentPageIndex = CInt(Textbox3.Text)
                        End If
                    End If
                    ' The page-number box goes back to 0 after every attempt, valid or not.
                    Textbox3.Text = 0

                    FnGridProperty(GridOperation.Modify)

                    datagrid1.DataSource = dsDet
                    ' Binding after the index is set makes the grid show the chosen page, at the
                    ' unchanged page size.
                    datagrid1.DataBind()
                End If
            End If


#End Region
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub datagrid1_PageIndexChanged(source As Object, e As DataGridPageChangedEventArgs) Handles datagrid1.PageIndexChanged

    End Sub
End Class
