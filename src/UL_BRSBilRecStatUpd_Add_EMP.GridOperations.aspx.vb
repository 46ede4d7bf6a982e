Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.VisualBasic
Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Pages datagrid1, first writing the current page's edits back into the grid XML held in
    ''' btnHidden. Each grid row is matched by the BRDID in cell 8, and that table row takes the
    ''' row's status, commission, waiver flag and net amount. The handler then rebuilds the account
    ''' lines for realised bills, gives them to GRDGrdActDet, moves to the new page and binds the
    ''' grid again from the stored XML. Nothing at all happens when btnHidden is empty.
    ''' </summary>
    Sub datagrid1_PageIndexChanged1(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs)
        Dim strActSelect As String
        Try
            Dim dt, dtinstr, dtacct, dtcommchrg, dtactselect, dtActMapSelect, dtinstr1, dtacct1, dtcommchrg1 As New DataTable
            Dim ds, dsmapdetail, dsinstr, dsacct, dscommchrg, dsActMapSelect, dsinstr1, dsacct1, dscommchrg1 As New DataSet
            If Not btnHidden.Value = "" Then
                dsmapdetail = objTdll.FnXMLToDS(btnHidden.Value, "")
                ds = dsmapdetail
                dt = dsmapdetail.Tables(0)
                ' Only the rows on the current page exist as grid items, so only those bills pick
                ' up edits here; rows on other pages keep the values already stored in the XML.
                For intCount As Integer = 0 To datagrid1.Items.Count - 1
                    For introw As Integer = 0 To dsmapdetail.Tables("Table").Rows.Count - 1
                        If dsmapdetail.Tables("Table").Rows(introw).Item("BRDID") = datagrid1.Items(intCount).Cells(8).Text Then
                            ' "<Select>" is the placeholder entry, and it is stored as an empty
                            ' status rather than as text.
                            If ((CType(datagrid1.Items(intCount).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue) = "<Select>") Then
                                dsmapdetail.Tables("Table").Rows(introw).Item("Instrstat") = ""
                            Else
                                dsmapdetail.Tables("Table").Rows(introw).Item("Instrstat") = (CType(datagrid1.Items(intCount).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue)
                            End If
                            ' The commission is stored exactly as typed, so the column holds the
                            ' raw textbox string and may be blank.
                            dsmapdetail.Tables("Table").Rows(introw).Item("CommAmt") = (CType(datagrid1.Items(intCount).Cells(4).FindControl("Textbox1"), TextBox).Text)
                            ' The waiver box is kept as the flag "Y" or "N", which FnGridApprove
                            ' and FnGridView read back when they set the checkboxes.
                            If CType(datagrid1.Items(intCount).Cells(5).FindControl("CheckBox2"), CheckBox).Checked Then
                                dsmapdetail.Tables("Table").Rows(introw).Item("WaiveOthBnkChrg") = "Y"
                            Else
                                dsmapdetail.Tables("Table").Rows(introw).Item("WaiveOthBnkChrg") = "N"
                            End If
                            ' Net amount is the realised amount less the commission. For example,
                            ' realised 1000 with commission 25 gives 975, and a blank commission
                            ' leaves net equal to the realised amount. Both items are Object, so
                            ' the subtraction relies on VB converting the text to numbers, and
                            ' non-numeric commission text throws to the Catch.
                            If dsmapdetail.Tables("Table").Rows(introw).Item("CommAmt") = "" Then
                                dsmapdetail.Tables("Table").Rows(introw).Item("NetTransAmt") = dsmapdetail.Tables("Table").Rows(introw).Item("InstrRealzAmt")
                            Else
                                dsmapdetail.Tables("Table").Rows(introw).Item("NetTransAmt") = dsmapdetail.Tables("Table").Rows(introw).Item("InstrRealzAmt") - dsmapdetail.Tables("Table").Rows(introw).Item("CommAmt")
                            End If
                        End If
                    Next
                Next
                ' The edited set is saved before anything else reads it, so the account-line pass
                ' and the final rebind both see the new statuses and amounts.
                btnHidden.Value = dsmapdetail.GetXml
                ' Tables 0, 1 and 2 are copied out first, so they stay usable after Table1 and
                ' Table2 are removed. That leaves dsinstr1 holding only the bill table, renamed
                ' ITEMDET.
                dsinstr1 = objthedll.FnXMLToDS(btnHidden.Value, "")
                dtinstr1 = dsinstr1.Tables(0).Copy
                dtacct1 = dsinstr1.Tables(1).Copy
                dtcommchrg1 = dsinstr1.Tables(2).Copy
                dsinstr1.Tables.Remove("Table1")
                dsinstr1.Tables.Remove("Table2")
                dsinstr1.Tables(0).Columns.Add("btnHidden.Value")
                dsinstr1.Tables(0).TableName = "ITEMDET"
                ' dsacct1 starts empty, so the copied account table becomes its only table and is
                ' also named ITEMDET.
                dsacct1.Tables.Add(dtacct1)
                dsacct1.Tables(0).TableName = "ITEMDET"
                Dim stracct As String = objthedll.FnXMLInAttrFrmt(dsacct1)
                dscommchrg1.Tables.Add(dtcommchrg1)
                ' For each bill row and table-2 row that share a BRDID, and where the bill's
                ' status is Realised, every account row whose BRDID_BRS_tInstrAcctLink equals that
                ' BRDID is copied into a new one-table set. The values are copied column by column
                ' as strings, and each set is appended to strActSelect as an XML block.
                For rowcommchrg As Integer = 0 To dsinstr1.Tables(0).Rows.Count - 1
                    For rowid As Integer = 0 To dscommchrg1.Tables(0).Rows.Count - 1
                        Dim dvacct As DataView
                        dvacct = New DataView(dsacct1.Tables(0))
                        ' The filter is set on the table's DefaultView, not on dvacct itself, so
                        ' the copy loop below reads through dvacct.Table.DefaultView. The BRDID is
                        ' placed between quotes in the filter text as it stands.
                        dvacct.Table.DefaultView.RowFilter = "BRDID_BRS_tInstrAcctLink='" & dscommchrg1.Tables(0).Rows(rowid).Item("BRDID") & "'"
                        If (dsinstr1.Tables(0).Rows(rowcommchrg).Item("BRDID") = dscommchrg1.Tables(0).Rows(rowid).Item("BRDID")) Then
                            If (dsinstr1.Tables(0).Rows(rowcommchrg).Item("Instrstat") = "Realised") Then
                                Dim dsActSelect As New DataSet
                                dsActSelect.Tables.Add("ITEMDET")
                                ' ITEMDET starts with no columns; FnAssignToDS1 adds each account
                                ' column the first time its name is written.
                                For introwView As Integer = 0 To dvacct.Table.DefaultView.Count - 1
                                    Dim drActselect As DataRow
                                    drActselect = dsActSelect.Tables("ITEMDET").NewRow()
                                    dsActSelect.Tables("ITEMDET").Rows.Add(drActselect)
                                    For intcolProp As Integer = 0 To dvacct.Table.Columns.Count - 1
                                        FnAssignToDS1(dsActSelect, dvacct.Table.Columns(intcolProp).ColumnName, dvacct.Table.DefaultView(introwView).Item(intcolProp).ToString(), introwView)
                                    Next
                                Next
                                ' strActSelect starts as Nothing, which VB string concatenation
                                ' treats as empty, so the first block is taken as it is and later
                                ' blocks are appended after it.
                                strActSelect = strActSelect + objthedll.FnXMLInAttrFrmt(dsActSelect)
                            End If
                        End If
                    Next
                Next
                Dim strinstr As String = objthedll.FnXMLInAttrFrmt(dsinstr1)
                ' When each block is wrapped in its own NewDataSet element, removing the closing
                ' and opening tags between blocks merges them into one document. For example, two
                ' blocks of one row each become a single set with two ITEMDET rows.
                strActSelect = Replace(strActSelect, "</NewDataSet><NewDataSet>", "")
                Dim dsActSel As DataSet = objthedll.FnXMLToDS(strActSelect, "")
                If Not dsActSel.Tables.Contains("ITEMDET") Then dsActSel.Tables.Add("ITEMDET") ' no realised bill: no account lines
                ' Each account line that belongs to a realised bill gets AcctRealzAmt set to its
                ' AMT, so realised lines show the full line amount.
                For intSelRow As Integer = 0 To dsActSel.Tables("ITEMDET").Rows.Count - 1
                    For introw As Integer = 0 To dsmapdetail.Tables("Table").Rows.Count - 1
                        If dsmapdetail.Tables("Table").Rows(introw).Item("BRDID") = dsActSel.Tables("ITEMDET").Rows(intSelRow).Item("BRDID_BRS_tInstrAcctLink") Then
                            If dsmapdetail.Tables("Table").Rows(introw).Item("Instrstat") = "Realised" Then
                                dsActSel.Tables("ITEMDET").Rows(intSelRow).Item("AcctRealzAmt") = dsActSel.Tables("ITEMDET").Rows(intSelRow).Item("AMT")
                            End If
                        End If
                    Next
                Next
                strActSelect = objthedll.FnXMLInAttrFrmt(dsActSel)
                GRDGrdActDet.GetGridXml = strActSelect
                ' The new index comes from the pager's event arguments and is applied before the
                ' grid is bound.
                datagrid1.CurrentPageIndex = e.NewPageIndex
                If datagrid1.CurrentPageIndex >= 0 Then
                    datagrid1.CurrentPageIndex = e.NewPageIndex
                Else
                    If (Not datagrid1.CurrentPageIndex = 0) Then
                        datagrid1.CurrentPageIndex = datagrid1.CurrentPageIndex - 1
                        datagrid1.Visible = True
                    End If
                End If
                ' The grid controls are set for modify before binding, so the rebuilt rows come up
                ' in that state.
                FnGridProperty(GridOperation.Modify)
                datagrid1.Visible = True
                ' Binding reads the XML again instead of reusing dsmapdetail, so the grid shows
                ' exactly what is now stored in btnHidden.
                dsmapdetail = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = dsmapdetail
                datagrid1.DataBind()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes ItmVal into column ItmName of row RowID in the set's first table, and adds the column
    ''' as String when it is absent. The row must already exist; the paging handler adds it just
    ''' before the first write.
    ''' </summary>
    Private Function FnAssignToDS1(ByRef DSet As DataSet, ByVal ItmName As String, ByVal ItmVal As String, ByVal RowID As Integer)
        Dim ColFlag As Boolean = False
        Dim Column As DataColumn = New System.Data.DataColumn
        Dim ColCount As Integer
        Try
            For ColCount = 0 To DSet.Tables(0).Columns.Count - 1
                If DSet.Tables(0).Columns(ColCount).ColumnName = ItmName Then
                    ColFlag = True
                    Exit For
                End If
            Next
            If ColFlag = False Then
                DSet.Tables(0).Columns.Add(ItmName, System.Type.GetType("System.String"))
            End If
            DSet.Tables(0).Rows(RowID).Item(ItmName) = ItmVal.ToString
        Catch ex As Exception
            Throw
        End Try
    End Function
    
    ''' <summary>
    ''' Reloads the grid XML and stamps the bill rows with the session's business date as their
    ''' status date. Net amount is reset to the instrument amount, then the XML is stored again and
    ''' the grid is bound.
    ''' </summary>
    Function FnGridFetch()
        Try
            Dim dt, dtbrstd1 As New DataTable
            Dim ds, dsbrstd1, dsbrstd2 As New DataSet
            If Not btnHidden.Value = "" Then
                dsbrstd2 = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsbrstd1 = dsbrstd2
                dtbrstd1 = dsbrstd2.Tables(0)
                For introw As Integer = 0 To dsbrstd2.Tables(0).Rows.Count - 1
                    If (dsbrstd2.Tables(0).Rows(introw).Item("BRDID") = dsbrstd1.Tables(0).Rows(introw).Item("BRDID")) Then
                        dsbrstd2.Tables(0).Rows(introw).Item("InstrStatDt") = Session("evBusnsDt")
                        dsbrstd2.Tables(0).Rows(introw).Item("NetTransAmt") = dsbrstd2.Tables(0).Rows(introw).Item("InstrAmt")
                    End If
                Next
                ' Saving before binding keeps btnHidden and the grid in step for the next
                ' postback.
                btnHidden.Value = dsbrstd2.GetXml
                datagrid1.DataSource = dsbrstd2
                datagrid1.DataBind()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the status choices from the visible grid rows into the grid XML, matching BRDID
    ''' against the text in cell 1, then stores and rebinds. Unlike the paging handler, it takes
    ''' only the status; commission, waiver and net amount stay as stored.
    ''' </summary>
    Function FnGridUpdate()
        Try
            Dim dt, dtinstr, dtacct, dtcommchrg, dtactselect, dtActMapSelect, dtinstr1, dtacct1, dtcommchrg1 As New DataTable
            Dim ds, dsMapInstr, dsinstr, dsacct, dscommchrg, dsactselect, dsActMapSelect, dsinstr1, dsacct1, dscommchrg1 As New DataSet

            If Not btnHidden.Value = "" Then
                dsMapInstr = objthedll.FnXMLToDS(btnHidden.Value, "")
                dsinstr = dsMapInstr
                dt = dsMapInstr.Tables(0)
                For intCount As Integer = 0 To datagrid1.Items.Count - 1
                    For introw As Integer = 0 To dsMapInstr.Tables(0).Rows.Count - 1
                        If dsMapInstr.Tables("Table").Rows(introw).Item("BRDID") = datagrid1.Items(intCount).Cells(1).Text Then
                            If ((CType(datagrid1.Items(intCount).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue) = "<Select>") Then
                                dsMapInstr.Tables("Table").Rows(introw).Item("Instrstat") = ""
                            Else
                                dsMapInstr.Tables("Table").Rows(introw).Item("Instrstat") = (CType(datagrid1.Items(intCount).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue)
                            End If
                        End If
                    Next
                Next
                btnHidden.Value = dsMapInstr.GetXml
                datagrid1.DataSource = dsMapInstr
                datagrid1.DataBind()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Locks the visible rows for approval. The status list is disabled and styled as a label, the
    ''' commission box is made read-only, cell 4 is disabled, and the waiver box is set from the
    ''' stored flag.
    ''' </summary>
    Function FnGridApprove()
        Try
            Dim dtinstr As New DataTable
            Dim dsMapApp, dsgetgrid As New DataSet
            If Not btnHidden.Value = "" Then
                dsgetgrid = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsMapApp = dsgetgrid
                For introw As Integer = 0 To datagrid1.Items.Count - 1
                    ' Item n on page p is table row p * PageSize + n, so on page 2 with a page
                    ' size of 10, item 3 reads row 23.
                    If dsgetgrid.Tables(0).Rows(datagrid1.CurrentPageIndex * datagrid1.PageSize + introw).Item("BRDID") = dsMapApp.Tables(0).Rows(datagrid1.CurrentPageIndex * datagrid1.PageSize + introw).Item("BRDID") Then
                        CType(datagrid1.Items(introw).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        CType(datagrid1.Items(introw).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        CType(datagrid1.Items(introw).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        datagrid1.Items(introw).Cells(4).Enabled = False
                        If (dsgetgrid.Tables(0).Rows(datagrid1.CurrentPageIndex * datagrid1.PageSize + introw).Item("WaiveOthBnkChrg") = "Y") Then
                            CType(datagrid1.Items(introw).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            CType(datagrid1.Items(introw).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Applies the same locking as FnGridApprove, but indexes table rows by item position with no
    ''' page offset, and looks up the waiver box in cell 10.
    ''' </summary>
    Function FnGridView()
        Try
            Dim dt, dtinstr As New DataTable
            Dim ds, dsMapInstr, dsinstr As New DataSet
            If Not btnHidden.Value = "" Then
                dsinstr = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsMapInstr = dsinstr
                For introw As Integer = 0 To datagrid1.Items.Count - 1
                    If dsinstr.Tables(0).Rows(introw).Item("BRDID") = dsMapInstr.Tables(0).Rows(introw).Item("BRDID") Then
                        CType(datagrid1.Items(introw).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        CType(datagrid1.Items(introw).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        CType(datagrid1.Items(introw).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        datagrid1.Items(introw).Cells(4).Enabled = False
                        If (dsinstr.Tables(0).Rows(introw).Item("WaiveOthBnkChrg") = "Y") Then
                            CType(datagrid1.Items(introw).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            CType(datagrid1.Items(introw).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Page-size button, active only in mode "M" with stored XML. It returns to the first page and
    ''' takes a positive number from Textbox2 as the new page size. It then clears the box, rebinds,
    ''' and shows the page count in Label3. For example, "25" sets 25 rows a page, while "0", "-3"
    ''' or "abc" keep the current size.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If ToolTxt.Value = "M" Then
                If Not btnHidden.Value = "" Then
                    Dim ds As DataSet = objTdll.FnXMLToDS(btnHidden.Value, "")
                    ' Going back to page 0 keeps the index inside the page range when a larger
                    ' page size leaves fewer pages.
                    datagrid1.CurrentPageIndex = 0
                    If Not Textbox2.Text = "" AndAlso IsNumeric(Textbox2.Text) Then
                        If Textbox2.Text > 0 Then
                            datagrid1.PageSize = Textbox2.Text
                        End If
                    End If
                    Textbox2.Text = ""
                    FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = ds
                    datagrid1.DataBind()
                    Label3.Text = "Of " & datagrid1.PageCount
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Sets the grid toolbar state from a code. Codes 1 and 3 disable the three buttons and lock
    ''' both text boxes, and 3 also clears the size box and sets the page box to 0. Code 2 enables
    ''' them, unlocks the boxes and refreshes the page-count label. Any other value changes nothing.
    ''' </summary>
    Function FnGridProperty(ByVal strint As Integer)
        Try
            If strint = "1" Then
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Textbox2.ReadOnly = True
                Textbox3.ReadOnly = True
            End If
            If strint = "2" Then
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Label3.Text = "Of " & datagrid1.PageCount
                Textbox2.ReadOnly = False
                Textbox3.ReadOnly = False
            End If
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
    ''' Go-to-page button, active only in mode "M" with stored XML. A numeric Textbox3 value from 0
    ''' to PageCount - 1 becomes the zero-based page index; with 4 pages, 3 opens the fourth page
    ''' and 4 is ignored. The box is then reset to 0 and the grid rebound.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            If ToolTxt.Value = "M" Then
                If Not btnHidden.Value = "" Then
                    Dim ds As DataSet = objTdll.FnXMLToDS(btnHidden.Value, "")
                    If IsNumeric(Textbox3.Text) Then
                        If datagrid1.PageCount > Textbox3.Text Then
                            If Textbox3.Text >= 0 Then
                                datagrid1.CurrentPageIndex = Textbox3.Text
                            End If
                        End If
                    End If
                    Textbox3.Text = 0
                    FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = ds
                    datagrid1.DataBind()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the visible status choices into the stored XML without changing page.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        FnGridUpdate()
    End Sub
    Private Sub datagrid1_PageIndexChanged(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs) Handles datagrid1.PageIndexChanged
    End Sub
    ' Shows the bill picked in datagrid1 (grid XML row of table Table whose BRDID is in cell 1)
    ' in the instrument fields; the grid is not bound again, so the row controls keep their values.
    Private Sub datagrid1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid1.SelectedIndexChanged
        Try
            If Not btnHidden.Value = "" Then
                Dim dsSelect As DataSet = objthedll.FnXMLToDS(btnHidden.Value, "")
                ' The loop does not stop at the first match, so with duplicate BRDIDs the fields
                ' end up showing the last matching row.
                For Each drSelect As DataRow In dsSelect.Tables("Table").Rows
                    If FnChkDBNull(drSelect.Item("BRDID"), "String") = datagrid1.SelectedItem.Cells(1).Text Then
                        LBLBRDID.Text = FnChkDBNull(drSelect.Item("BRDID"), "String")
                        LBLInstrNo.Text = FnChkDBNull(drSelect.Item("InstrNo"), "String")
                        LBLInstrTypCd.Text = FnChkDBNull(drSelect.Item("InstrTypCd"), "String")
                        LBLDrawnBnk.Text = FnChkDBNull(drSelect.Item("DrawnBnk"), "String")
                        LBLDrawnBr.Text = FnChkDBNull(drSelect.Item("DrawnBr"), "String")
                        LBLInstrAmt.Text = FnChkDBNull(drSelect.Item("InstrAmt"), "String")
                        LBLInstrDepDt.Text = FnChkDBNull(drSelect.Item("InstrDepDt"), "String")
                        LBLNetTransAmt.Text = FnChkDBNull(drSelect.Item("NetTransAmt"), "String")
                        ' A status missing from the Stat list leaves <Select> selected.
                        CBOInstrStat.ClearSelection()
                        If Not CBOInstrStat.Items.FindByValue(FnChkDBNull(drSelect.Item("Instrstat"), "String")) Is Nothing Then
                            CBOInstrStat.Items.FindByValue(FnChkDBNull(drSelect.Item("Instrstat"), "String")).Selected = True
                        End If
                        TTDInstrStatDt.Text = FnChkDBNull(drSelect.Item("InstrStatDt"), "String")
                        TTNInstrRealzAmt.Text = FnChkDBNull(drSelect.Item("InstrRealzAmt"), "String")
                        TTNCommAmt.Text = FnChkDBNull(drSelect.Item("CommAmt"), "String")
                        FnSetBlnValue(CHKWaiveOthBnkChrg, FnChkDBNull(drSelect.Item("WaiveOthBnkChrg"), "String"))
                        ' The BRDID is also kept in a hidden field, so it is posted back with the
                        ' next request.
                        HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(drSelect.Item("BRDID"), "String")
                    End If
                Next
            End If
        Catch ex As Exception
            ' Unlike the grid helpers, which rethrow, this handler publishes the error, stores a
            ' message in session and sends the user to the error page.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
