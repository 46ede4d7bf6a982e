Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.SessionState
Imports System.Web.UI.Page
Imports System.Data.common
Imports TTClsCore
Imports TTClsTable
Imports TTclsSQL
Imports TTClsGen
Imports BRS.BRSCoreWebDataTransfer
Imports BRS.BRSCore

Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each visible row's edits are written back into the grid XML kept in btnHidden before the
    ''' page changes, so they are not lost when the grid is bound again. Rows are matched on the
    ''' BRDID in cell 8, and cells 1, 4 and 5 supply the status, reason, commission and waiver.
    ''' Account lines for realised bills are then rebuilt for GRDGrdActDet, and the new page is
    ''' bound.
    ''' </summary>
    Public Sub datagrid1_PageIndexChanged1(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs)
        Try
            Dim dsgrid2 As New DataSet
            Dim dtgrid As New DataTable
            Dim dtgrid1 As New DataTable
            Dim dsgrid3 As New DataSet
            Dim dsgrid As New DataSet
            Dim dsgrid1 As New DataSet
            Dim dsgrid0 As New DataSet
            Dim dsgrid11 As New DataSet
            Dim dsgrid17 As New DataSet
            Dim dtgrid11 As New DataTable
            Dim dtgrid14 As New DataTable

            Dim dtgrid15 As New DataTable
            Dim dtgrid16 As New DataTable
            Dim dsgrid10 As New DataSet
            Dim dsgrid32 As New DataSet
            Dim dsgrid31 As New DataSet
            Dim dsgrid30 As New DataSet
            Dim strarray(2) As String
            Dim dsgrid33 As New DataSet
            Dim dsgrid123 As New DataSet
            If (btnHidden.Value <> "") Then
                ' The grid XML is parsed again here, so each edit lands on a fresh DataSet that is
                ' written back at 82.
                dsgrid3 = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsgrid = dsgrid3
                dtgrid = dsgrid3.Tables(0)
                Dim objDataSet As DataSet
                Dim inti As Integer
                Dim intj As Integer
                ' Every visible item is checked against every XML row, so the cost grows with
                ' items times rows; an item whose BRDID has no row is left unsaved.
                For intk As Integer = 0 To datagrid1.Items.Count - 1
                    For intj = 0 To dsgrid3.Tables("Table").Rows.Count - 1
                        If dsgrid3.Tables("Table").Rows(intj).Item("BRDID") = datagrid1.Items(intk).Cells(8).Text Then
                            ' The <Select> placeholder is stored as an empty string, so an
                            ' unchosen status or reason never reaches the XML as text.
                            If CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue = "<Select>" Then
                                dsgrid3.Tables("Table").Rows(intj).Item("Instrstat") = ""
                            Else
                                dsgrid3.Tables("Table").Rows(intj).Item("Instrstat") = CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue
                            End If
                            If CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist3"), DropDownList).SelectedValue = "<Select>" Then
                                dsgrid3.Tables("Table").Rows(intj).Item("Reason") = ""
                            Else
                                dsgrid3.Tables("Table").Rows(intj).Item("Reason") = CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist3"), DropDownList).SelectedValue
                            End If
                            dsgrid3.Tables("Table").Rows(intj).Item("CommAmt") = CType(datagrid1.Items(intk).Cells(4).FindControl("Textbox1"), TextBox).Text.ToString
                            ' The checkbox is stored as the flag Y or N; FnGridApprove and
                            ' FnGridView read this flag back to set the box.
                            If CType(datagrid1.Items(intk).Cells(5).FindControl("CheckBox2"), CheckBox).Checked Then
                                dsgrid3.Tables("Table").Rows(intj).Item("WaiveOthBnkChrg") = "Y"
                            Else
                                dsgrid3.Tables("Table").Rows(intj).Item("WaiveOthBnkChrg") = "N"
                            End If
                            ' With no commission the net amount equals the realised amount.
                            ' Otherwise the two values are combined by late binding, so
                            ' InstrRealzAmt 1000 and CommAmt "25" give NetTransAmt 975.
                            If dsgrid3.Tables("Table").Rows(intj).Item("CommAmt") = "" Then
                                dsgrid3.Tables("Table").Rows(intj).Item("NetTransAmt") = dsgrid3.Tables("Table").Rows(intj).Item("InstrRealzAmt")
                            Else
                                dsgrid3.Tables("Table").Rows(intj).Item("NetTransAmt") = dsgrid3.Tables("Table").Rows(intj).Item("InstrRealzAmt") - dsgrid3.Tables("Table").Rows(intj).Item("CommAmt")
                            End If

                        End If
                    Next
                Next
                ' The edited set becomes the new grid XML, and everything below reads from this
                ' saved text.
                btnHidden.Value = dsgrid3.GetXml
                dsgrid31 = objthedll.FnXMLToDS(btnHidden.Value, "")
                ' Copy is needed because a DataTable that belongs to one DataSet cannot be added
                ' to another. The copies also survive the two removals that follow.
                dtgrid11 = dsgrid31.Tables(0).Copy
                dtgrid14 = dsgrid31.Tables(1).Copy
                dtgrid15 = dsgrid31.Tables(2).Copy
                dsgrid31.Tables.Remove("Table1")
                dsgrid31.Tables.Remove("Table2")
                dsgrid31.Tables(0).Columns.Add("btnHidden.Value")
                dsgrid31.Tables(0).TableName = "ITEMDET"
                ' dsgrid0 holds the account-line table under the name ITEMDET, and rows from it
                ' are filtered by bill below.
                dsgrid0.Tables.Add(dtgrid14)
                dsgrid0.Tables(0).TableName = "ITEMDET"
                Dim ItemStrXml1 As String = objthedll.FnXMLInAttrFrmt(dsgrid0)
                Dim ItemStrXml2 As String
                dsgrid1.Tables.Add(dtgrid15)
                Dim inti2, inti12 As Integer
                ' Each main row is paired with each Table2 row of the same BRDID, and account
                ' lines are collected only for pairs whose status is Realised.
                For inti2 = 0 To dsgrid31.Tables(0).Rows.Count - 1
                    For inti12 = 0 To dsgrid1.Tables(0).Rows.Count - 1
                        Dim dv1 As DataView = New DataView(dsgrid0.Tables(0))
                        ' The filter is set on the table's DefaultView, which is the view read at
                        ' 107 and 111, not on dv1 itself.
                        dv1.Table.DefaultView.RowFilter = "BRDID_BRS_tInstrAcctLink='" & dsgrid1.Tables(0).Rows(inti12).Item("BRDID") & "'"
                        If dsgrid31.Tables(0).Rows(inti2).Item("BRDID") = dsgrid1.Tables(0).Rows(inti12).Item("BRDID") Then
                            If dsgrid31.Tables(0).Rows(inti2).Item("Instrstat") = "Realised" Then
                                Dim dsgrid36 As New DataSet
                                dsgrid36.Tables.Add("ITEMDET")

                                Dim drRow1 As DataRow
                                ' Each filtered account line becomes a new row in dsgrid36. The
                                ' row is added before its cells are set, because FnAssignToDS1
                                ' addresses it by index.
                                For inti = 0 To dv1.Table.DefaultView.Count - 1
                                    drRow1 = dsgrid36.Tables("ITEMDET").NewRow()
                                    dsgrid36.Tables("ITEMDET").Rows.Add(drRow1)
                                    For intj = 0 To dv1.Table.Columns.Count - 1
                                        Me.FnAssignToDS1(dsgrid36, dv1.Table.Columns(intj).ColumnName, dv1.Table.DefaultView(inti)(intj).ToString(), inti)
                                    Next intj
                                Next inti
                                ' The fragments for each realised bill are appended one after
                                ' another. While ItemStrXml2 is still Nothing, string
                                ' concatenation treats it as empty.
                                ItemStrXml2 += objthedll.FnXMLInAttrFrmt(dsgrid36)
                            End If
                        End If
                    Next inti12

                Next inti2
                Dim ItemStrXml As String = objthedll.FnXMLInAttrFrmt(dsgrid31)

                ' Removing every boundary between appended fragments merges them under one root,
                ' so the text parses at 124. For example, two realised bills give one document
                ' with both sets of lines.
                ItemStrXml2 = Replace(ItemStrXml2, "</NewDataSet><NewDataSet>", "", 1)

                dsgrid123 = objthedll.FnXMLToDS(ItemStrXml2, "")
                If Not dsgrid123.Tables.Contains("ITEMDET") Then dsgrid123.Tables.Add("ITEMDET") ' no realised bill: no account lines
                Dim inti123, intj123 As Integer
                For inti123 = 0 To dsgrid123.Tables("ITEMDET").Rows.Count - 1
                    For intj123 = 0 To dsgrid3.Tables("Table").Rows.Count - 1
                        ' An account line takes its AMT as AcctRealzAmt only when its bill is
                        ' Realised; lines for other bills keep their existing value.
                        If dsgrid3.Tables("Table").Rows(intj123).Item("BRDID") = dsgrid123.Tables("ITEMDET").Rows(inti123).Item("BRDID_BRS_tInstrAcctLink") Then
                            If dsgrid3.Tables("Table").Rows(intj123).Item("Instrstat") = "Realised" Then
                                dsgrid123.Tables("ITEMDET").Rows(inti123).Item("AcctRealzAmt") = dsgrid123.Tables("ITEMDET").Rows(inti123).Item("AMT")
                            End If

                        End If

                    Next
                Next
                ItemStrXml2 = objthedll.FnXMLInAttrFrmt(dsgrid123)
                ' The rebuilt account lines are handed to the account detail grid as
                ' attribute-format XML.
                Me.GRDGrdActDet.GetGridXml = ItemStrXml2
                ' This sub handles the pagination click event
                datagrid1.CurrentPageIndex = e.NewPageIndex

                If datagrid1.CurrentPageIndex >= 0 Then
                    datagrid1.CurrentPageIndex = e.NewPageIndex
                ElseIf datagrid1.CurrentPageIndex <> 0 Then

                    ' decrease current page number by one.
                    datagrid1.CurrentPageIndex = datagrid1.CurrentPageIndex - 1

                    ' make the Datagrid Visible
                    datagrid1.Visible = True
                End If
                Me.FnGridProperty(GridOperation.Modify)
                datagrid1.Visible = True
                ' The grid is rebound from the XML saved at 82, so the new page shows the edits
                ' just captured.
                dsgrid3 = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = dsgrid3
                datagrid1.DataBind()

            End If
        Catch ex As Exception
            ' A bare Throw passes the exception on with its original stack trace.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes one value into row RowID of the first table as a string, and adds a String column the
    ''' first time a column name is seen. The first row copied at 111 therefore creates every
    ''' column, and later rows find them already present. The row must already exist.
    ''' </summary>
    Private Function FnAssignToDS1(ByRef DSet As DataSet, ByVal ItmName As String, ByVal ItmVal As String, ByVal RowID As Integer)
        Dim blnCol As Boolean = False
        Dim dtCol As New DataColumn
        Try
            ' Columns are looked up by exact name with a linear scan over the existing columns.
            For i As Integer = 0 To DSet.Tables(0).Columns.Count - 1
                If DSet.Tables(0).Columns(i).ColumnName = ItmName Then
                    blnCol = True
                    Exit For
                End If
            Next i
            If Not blnCol Then
                DSet.Tables(0).Columns.Add(ItmName, System.Type.GetType("System.String"))
            End If
            DSet.Tables(0).Rows(RowID).Item(ItmName) = ItmVal.ToString
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Prepares the grid XML for fresh entry by stamping each row with the business date from
    ''' session and setting the net amount to the full instrument amount. The result is saved back
    ''' to btnHidden and bound to datagrid1.
    ''' </summary>
    Public Function FnGridFetch()
        Try
            Dim dsgrid2 As New DataSet
            Dim dtgrid As New DataTable
            Dim dtgrid1 As New DataTable
            Dim dsgrid3 As New DataSet
            Dim dsgrid As New DataSet
            If (btnHidden.Value <> "") Then
                dsgrid3 = objTdll.FnXMLToDS(btnHidden.Value, "")
                ' dsgrid refers to the same DataSet as dsgrid3, so the test at 195 compares each
                ' row with itself and every row is stamped.
                dsgrid = dsgrid3
                dtgrid = dsgrid3.Tables(0)
                Dim intk As Integer
                For intk = 0 To dsgrid3.Tables(0).Rows.Count - 1
                    If dsgrid3.Tables(0).Rows(intk).Item("BRDID") = dsgrid.Tables(0).Rows(intk).Item("BRDID") Then
                        ' The status date comes from Session("evBusnsDt"), so it follows whatever
                        ' business date the session holds.
                        dsgrid3.Tables(0).Rows(intk).Item("InstrStatDt") = Session("evBusnsDt")
                        dsgrid3.Tables(0).Rows(intk).Item("NetTransAmt") = dsgrid3.Tables(0).Rows(intk).Item("InstrAmt")
                    End If
                Next

                btnHidden.Value = dsgrid3.GetXml
                datagrid1.DataSource = dsgrid3
                datagrid1.DataBind()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Button3 runs this method. Like the paging handler, it saves the visible edits into the grid
    ''' XML and rebinds. Here the BRDID comes from cell 1, commission and bank charges come from
    ''' cells 9 and 10, and the net amount is based on InstrAmt. The waiver flag is not written by
    ''' this method.
    ''' </summary>
    Public Function FnGridUpdate()
        Try
            Dim dsgrid2 As New DataSet
            Dim dtgrid As New DataTable
            Dim dtgrid1 As New DataTable
            Dim dsgrid3 As New DataSet
            Dim dsgrid As New DataSet
            Dim dsgrid1 As New DataSet
            Dim dsgrid0 As New DataSet
            Dim dsgrid11 As New DataSet
            Dim dsgrid17 As New DataSet
            Dim dtgrid11 As New DataTable
            Dim dtgrid14 As New DataTable
            Dim dtgrid15 As New DataTable
            Dim dtgrid16 As New DataTable
            Dim dsgrid10 As New DataSet
            Dim dsgrid32 As New DataSet
            Dim dsgrid31 As New DataSet
            Dim dsgrid30 As New DataSet
            Dim strarray(2) As String
            Dim dsgrid33 As New DataSet
            Dim dsgrid123 As New DataSet
            If (btnHidden.Value <> "") Then
                dsgrid10 = objthedll.FnXMLToDS(btnHidden.Value, "")
                dsgrid = dsgrid10
                dtgrid = dsgrid10.Tables(0)
                Dim objDataSet As DataSet
                Dim inti As Integer
                Dim intj As Integer
                For intk As Integer = 0 To datagrid1.Items.Count - 1
                    For intj = 0 To dsgrid10.Tables(0).Rows.Count - 1
                        If dsgrid10.Tables("Table").Rows(intj).Item("BRDID") = datagrid1.Items(intk).Cells(1).Text Then
                            If CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue = "<Select>" Then
                                dsgrid10.Tables("Table").Rows(intj).Item("Instrstat") = ""
                            Else
                                dsgrid10.Tables("Table").Rows(intj).Item("Instrstat") = CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue
                            End If
                            If CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist3"), DropDownList).SelectedValue = "<Select>" Then
                                dsgrid10.Tables("Table").Rows(intj).Item("Reason") = ""
                            Else
                                dsgrid10.Tables("Table").Rows(intj).Item("Reason") = CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist3"), DropDownList).SelectedValue
                            End If
                            dsgrid10.Tables("Table").Rows(intj).Item("CommAmt") = CType(datagrid1.Items(intk).Cells(9).FindControl("Textbox1"), TextBox).Text
                            dsgrid10.Tables("Table").Rows(intj).Item("BankCharges") = CType(datagrid1.Items(intk).Cells(10).FindControl("Textbox12"), TextBox).Text
                            ' An empty commission leaves the full amount: InstrAmt 5000 with
                            ' CommAmt "" gives NetTransAmt 5000, while CommAmt "200" gives 4800.
                            If dsgrid10.Tables("Table").Rows(intj).Item("CommAmt") = "" Then
                                dsgrid10.Tables("Table").Rows(intj).Item("NetTransAmt") = dsgrid10.Tables("Table").Rows(intj).Item("InstrAmt")
                            Else
                                dsgrid10.Tables("Table").Rows(intj).Item("NetTransAmt") = dsgrid10.Tables("Table").Rows(intj).Item("InstrAmt") - dsgrid10.Tables("Table").Rows(intj).Item("CommAmt")
                            End If
                        End If

                    Next
                Next
                ' The grid XML and the bound grid are both replaced, so later handlers read these
                ' edited values.
                btnHidden.Value = dsgrid10.GetXml
                datagrid1.DataSource = dsgrid10
                datagrid1.DataBind()

            End If
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Locks the status list, commission box and cell 4 on each visible item, and sets the waiver
    ''' checkbox in cell 5 from the stored Y/N flag. It only changes controls, so it must run after
    ''' the grid is bound.
    ''' </summary>
    Public Function FnGridApprove()
        Try
            Dim dsgrid As New DataSet
            Dim dsgrid2 As New DataSet
            Dim dtgrid As New DataTable
            Dim dtgrid1 As New DataTable
            Dim dsgrid3 As New DataSet
            If (btnHidden.Value <> "") Then
                dsgrid3 = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsgrid = dsgrid3
                Dim intk As Integer
                For intk = 0 To datagrid1.Items.Count - 1
                    ' dsgrid is the same DataSet as dsgrid3, so this test is true for every item
                    ' that has a row at index intk.
                    If dsgrid3.Tables(0).Rows(intk).Item("BRDID") = dsgrid.Tables(0).Rows(intk).Item("BRDID") Then
                        CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        CType(datagrid1.Items(intk).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        CType(datagrid1.Items(intk).Cells(4), TableCell).Enabled = False
                        ' Items are numbered from zero on each page, but rows are numbered across
                        ' the whole set, so the row index adds the skipped pages. For example,
                        ' with page index 1, PageSize 10 and item 3, this reads row 13.
                        If dsgrid3.Tables(0).Rows(datagrid1.CurrentPageIndex * datagrid1.PageSize + intk).Item("WaiveOthBnkChrg") = "Y" Then
                            CType(datagrid1.Items(intk).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            CType(datagrid1.Items(intk).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Does the same locking as FnGridApprove for read-only display, except that the waiver
    ''' checkbox is looked up in cell 10.
    ''' </summary>
    Public Function FnGridView()
        Try
            Dim dsgrid As New DataSet
            Dim dsgrid2 As New DataSet
            Dim dtgrid As New DataTable
            Dim dtgrid1 As New DataTable
            Dim dsgrid3 As New DataSet
            If (btnHidden.Value <> "") Then
                dsgrid3 = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsgrid = dsgrid3
                Dim intk As Integer
                For intk = 0 To datagrid1.Items.Count - 1
                    If dsgrid3.Tables(0).Rows(intk).Item("BRDID") = dsgrid.Tables(0).Rows(intk).Item("BRDID") Then
                        CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        CType(datagrid1.Items(intk).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        CType(datagrid1.Items(intk).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        CType(datagrid1.Items(intk).Cells(4), TableCell).Enabled = False
                        ' The same page offset is used as in FnGridApprove, so each item reads its
                        ' own row on any page.
                        If dsgrid3.Tables(0).Rows(datagrid1.CurrentPageIndex * datagrid1.PageSize + intk).Item("WaiveOthBnkChrg") = "Y" Then
                            CType(datagrid1.Items(intk).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            CType(datagrid1.Items(intk).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Applies the page size typed in Textbox2 and returns to the first page. This happens only in
    ''' mode M and only when grid XML exists.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim dsgrid2 As DataSet
            If (ToolTxt.Value = "M") Then
                If (btnHidden.Value <> "") Then
                    dsgrid2 = objTdll.FnXMLToDS(btnHidden.Value, "")
                    ' The grid goes back to page 0 because a new page size can leave the current
                    ' index past the last page.
                    datagrid1.CurrentPageIndex = 0
                    ' Only a positive number changes the size: "15" sets PageSize to 15, while "",
                    ' "abc" or "0" keep the old size.
                    If (Textbox2.Text <> "") AndAlso IsNumeric(Textbox2.Text) Then
                        If CType(Textbox2.Text, Double) > 0 Then
                            datagrid1.PageSize = Textbox2.Text
                        End If
                    End If
                    Textbox2.Text = ""
                    Me.FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = dsgrid2
                    datagrid1.DataBind()
                    ' The page count label is set after DataBind, when PageCount reflects the new
                    ' page size.
                    Label3.Text = "Of " & datagrid1.PageCount
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets the state of the pager controls by mode. Mode 1 locks them, mode 2 unlocks them and
    ''' shows the page count, and mode 3 locks them and clears both boxes. The Integer argument is
    ''' compared with the strings by numeric conversion, and any other value changes nothing.
    ''' </summary>
    Public Function FnGridProperty(ByVal strint As Integer)
        Try
            If (strint = "1") Then
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Textbox2.ReadOnly = True
                Textbox3.ReadOnly = True
            End If
            If (strint = "2") Then
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Label3.Text = "Of " & datagrid1.PageCount
                Textbox2.ReadOnly = False
                Textbox3.ReadOnly = False
            End If
            If (strint = "3") Then
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Textbox2.ReadOnly = True
                Textbox3.ReadOnly = True
                Textbox2.Text = ""
                ' Textbox3 is reset to 0, the same value that Button2_Click leaves after a jump.
                Textbox3.Text = 0
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Jumps to the page index typed in Textbox3, counted from zero. This happens only in mode M
    ''' and only when grid XML exists.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim dsgrid2 As DataSet
            If (ToolTxt.Value = "M") Then
                If (btnHidden.Value <> "") Then
                    dsgrid2 = objTdll.FnXMLToDS(btnHidden.Value, "")
                    If IsNumeric(Textbox3.Text) Then
                        ' The index is accepted only if it is numeric, at least 0 and below
                        ' PageCount. With 4 pages, "3" opens the last page and "4" is ignored.
                        If (datagrid1.PageCount > CType(Textbox3.Text, Double)) Then
                            If (CType(Textbox3.Text, Double) >= 0) Then
                                datagrid1.CurrentPageIndex = Textbox3.Text
                            End If
                        End If
                    End If
                    ' The box is reset to 0 after every attempt, whether or not the index was
                    ' accepted.
                    Textbox3.Text = 0
                    Me.FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = dsgrid2
                    datagrid1.DataBind()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.FnGridUpdate()
    End Sub
    ''' <summary>
    ''' This handler runs on datagrid1.PageIndexChanged and does nothing. The paging work is in
    ''' datagrid1_PageIndexChanged1, which carries no Handles clause.
    ''' </summary>
    Private Sub datagrid1_PageIndexChanged(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs) Handles datagrid1.PageIndexChanged
    End Sub
    ' Shows the bill picked in datagrid1 (grid XML row of table Table whose BRDID is in cell 1)
    ' in the instrument fields; the grid is not bound again, so the row controls keep their values.
    Private Sub datagrid1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid1.SelectedIndexChanged
        Try
            Dim dsgridSel As DataSet
            If (btnHidden.Value <> "") Then
                dsgridSel = objthedll.FnXMLToDS(btnHidden.Value, "")
                For Each drgridSel As DataRow In dsgridSel.Tables("Table").Rows
                    ' Every row is scanned without stopping, so if several rows share the selected
                    ' BRDID, the last one fills the fields.
                    If FnChkDBNull(drgridSel.Item("BRDID"), "String") = datagrid1.SelectedItem.Cells(1).Text Then
                        LBLBRDID.Text = FnChkDBNull(drgridSel.Item("BRDID"), "String")
                        LBLInstrNo.Text = FnChkDBNull(drgridSel.Item("InstrNo"), "String")
                        LBLInstrTypCd.Text = FnChkDBNull(drgridSel.Item("InstrTypCd"), "String")
                        LBLDrawnBnk.Text = FnChkDBNull(drgridSel.Item("DrawnBnk"), "String")
                        LBLDrawnBr.Text = FnChkDBNull(drgridSel.Item("DrawnBr"), "String")
                        LBLInstrAmt.Text = FnChkDBNull(drgridSel.Item("InstrAmt"), "String")
                        LBLInstrDepDt.Text = FnChkDBNull(drgridSel.Item("InstrDepDt"), "String")
                        LBLNetTransAmt.Text = FnChkDBNull(drgridSel.Item("NetTransAmt"), "String")
                        LBLOthBnkChrg.Text = FnChkDBNull(drgridSel.Item("BankCharges"), "String")
                        ' A status or reason missing from its list leaves <Select> selected.
                        CBOInstrStat.ClearSelection()
                        If Not CBOInstrStat.Items.FindByValue(FnChkDBNull(drgridSel.Item("Instrstat"), "String")) Is Nothing Then
                            CBOInstrStat.Items.FindByValue(FnChkDBNull(drgridSel.Item("Instrstat"), "String")).Selected = True
                        End If
                        CBOReason.ClearSelection()
                        If Not CBOReason.Items.FindByValue(FnChkDBNull(drgridSel.Item("Reason"), "String")) Is Nothing Then
                            CBOReason.Items.FindByValue(FnChkDBNull(drgridSel.Item("Reason"), "String")).Selected = True
                        End If
                        ' Dates and amounts are copied into the fields as text; FnChkDBNull is
                        ' asked for String conversion in each case.
                        TTDInstrStatDt.Text = FnChkDBNull(drgridSel.Item("InstrStatDt"), "String")
                        TTNInstrRealzAmt.Text = FnChkDBNull(drgridSel.Item("InstrRealzAmt"), "String")
                        TTNCommAmt.Text = FnChkDBNull(drgridSel.Item("CommAmt"), "String")
                        FnSetBlnValue(CHKWaiveOthBnkChrg, FnChkDBNull(drgridSel.Item("WaiveOthBnkChrg"), "String"))
                        ' The hidden field keeps the selected BRDID under the account-link key
                        ' name.
                        HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(drgridSel.Item("BRDID"), "String")
                    End If
                Next
            End If
        Catch ex As Exception
            ' Unlike the other methods, which rethrow, this handler publishes the error, stores a
            ' message in session and redirects to the shared error page.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
