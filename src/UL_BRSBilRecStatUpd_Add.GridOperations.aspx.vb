Imports System
Imports System.Data
Imports System.Collections
Imports System.Xml
Imports System.Xml.XPath
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls.WebControl
Imports Microsoft.VisualBasic
Imports TTDeveloper
Imports TTDataAccess
Imports TTdateWeb
Imports System.Runtime.Serialization.Formatters.Binary
Imports WELNONOFRW
Imports OM_BRS
Imports DAL_BRS
Partial Public Class UL_BRSBilRecStatUpd_Add

    Inherits System.Web.UI.Page
    '** Declaration of messaging class

    Sub datagrid1_PageIndexChanged1(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)
        ' Before the grid moves to another page, this handler copies the edits on the current page
        ' into the grid XML kept in btnHidden. It then rebuilds the account-line XML for bills
        ' whose status is Realised and hands it to GRDGrdActDet. Only after that does it switch
        ' the page and bind again from the stored XML. The order matters: datagrid1.Items must
        ' still hold the old page's rows while the edits are read, because the bind at the end
        ' replaces those controls with the new page's rows.
        Try

            '' The following code example demonstrates how to implement custom paging 
            '' in the DataGrid and extends on the DataGrid_Page method 


            Dim aa As String
            Dim CommAmt As String
            Dim GetDs As DataSet
            Dim foundRow As DataRow
            Dim dsUpd As DataSet
            Dim strGrdXml As DataSet
            Dim dsXml As DataSet
            Dim ds4 As DataSet
            Dim dtTemp As DataTable
            Dim dtTmp1 As DataTable
            Dim dtTemp2 As DataTable
            Dim dtfndTemp2 As DataTable
            Dim GetDs1 As DataSet
            Dim GetDsTemp As DataSet
            Dim GetDs2 As DataSet
            Dim GetDs3 As DataSet
            Dim GetXsdDS As DataSet
            Dim tmpStrArr() As String
            Dim strReturnType As String
            Dim GetXsdaDS As DataSet
            Dim dsBankCode As DataSet
            Dim drNewRowAddr As DataRow
            Dim dsGrd As DataSet
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer
            Dim strXSD As String
            Dim strDataAmt As String
            Dim strBnkCharge As String
            Dim strCommAmt As String
            Dim s As String
            Dim strsXml As String
            Dim strNettAmt As String
            Dim strAcctNo As String
            Dim NewRowId As Integer
            Dim drAddr As DataRow
            Dim dvGetTxnSpd As DataView
            Dim dsTxnSpd As DataSet
            Dim drTxnSpd As DataRow
            Dim dsItmDet As DataSet
            Dim ddlObj As DropDownList
            Dim strtxntype As String
            Dim strCate As String
            Dim strRcvryType As String

            dtTmp1 = New DataTable
            dtTemp = New DataTable
            GetDs = New DataSet
            dsUpd = New DataSet
            GetDs2 = New DataSet
            GetDs1 = New DataSet
            GetDsTemp = New DataSet
            GetDs3 = New DataSet
            GetXsdDS = New DataSet
            tmpStrArr = New String(2) {}
            GetXsdaDS = New DataSet
            dtTemp2 = New DataTable
            dtfndTemp2 = New DataTable
            strGrdXml = New DataSet
            dsXml = New DataSet
            GetDs3 = New DataSet
            dsTxnSpd = New DataSet
            ds4 = New DataSet


            ' btnHidden carries the whole grid as DataSet XML between postbacks. When it is empty,
            ' nothing is saved and the page index is not changed either.
            If btnHidden.Value <> "" Then
                ds4 = objTdll.FnXMLToDS(btnHidden.Value, "")
                GetDs = ds4

                '' Code to pick modified xml of a page and make it a dataset
                '' Non modified grid would is handled in XSD
                dtTmp1 = ds4.Tables(0)


                ' Only the rows of the page on screen are in datagrid1.Items, so each item is
                ' matched to its stored row by the BRDID shown in cell 8. Rows on other pages keep
                ' the values already saved in the XML.
                For j = 0 To datagrid1.Items.Count - 1

                    For i = 0 To ds4.Tables("Table").Rows.Count - 1
                        If ds4.Tables("Table").Rows(i)("BRDID") = CType(datagrid1.Items(j).Cells(8).Text(), String) Then
                            ' The <Select> placeholder of the status list is stored as an empty
                            ' status.
                            If CType(datagrid1.Items(j).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue() = "<Select>" Then
                                ds4.Tables("Table").Rows(i)("Instrstat") = ""
                            Else
                                ds4.Tables("Table").Rows(i)("Instrstat") = CType(datagrid1.Items(j).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue()
                            End If
                            ' The commission is stored as the raw textbox text and is not checked
                            ' here. A non-numeric entry fails in the subtraction below, and the
                            ' exception is rethrown.
                            ds4.Tables("Table").Rows(i)("CommAmt") = CType(datagrid1.Items(j).Cells(4).FindControl("Textbox1"), TextBox).Text

                            ' The waive checkbox in cell 5 is stored as the flag Y or N.
                            If CType(datagrid1.Items(j).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = True Then
                                ds4.Tables("Table").Rows(i)("WaiveOthBnkChrg") = "Y"
                            Else
                                ds4.Tables("Table").Rows(i)("WaiveOthBnkChrg") = "N"
                            End If
                            ' The net amount is the realised amount less the commission:
                            ' InstrRealzAmt 1000 and CommAmt "25" give NetTransAmt 975. An empty
                            ' commission leaves the full realised amount.
                            If ds4.Tables("Table").Rows(i)("CommAmt") = "" Then
                                ds4.Tables("Table").Rows(i)("NetTransAmt") = ds4.Tables("Table").Rows(i)("InstrRealzAmt")
                            Else
                                ds4.Tables("Table").Rows(i)("NetTransAmt") = ds4.Tables("Table").Rows(i)("InstrRealzAmt") - ds4.Tables("Table").Rows(i)("CommAmt")
                            End If



                        End If
                    Next
                Next
                ' The edited rows are written back to btnHidden first, so the parse below and the
                ' final bind both see these edits.
                btnHidden.Value = ds4.GetXml

                'Code to pick modified xml of a page and make it a dataset

                dsXml = objthedll.FnXMLToDS(btnHidden.Value, "")

                ' The code expects at least three tables: table 1 holds account lines linked to a
                ' bill through BRDID_BRS_tInstrAcctLink, and table 2 holds bill rows keyed by
                ' BRDID. The copies are detached from dsXml, which lets them be added to GetDs2
                ' and GetDs1, since a DataTable can belong to only one DataSet.
                dtTemp = dsXml.Tables(0).Copy()
                dtTemp2 = dsXml.Tables(1).Copy()
                dtfndTemp2 = dsXml.Tables(2).Copy()

                ' Removal goes by name, so tables 1 and 2 must carry the names Table1 and Table2.
                dsXml.Tables.Remove("Table1")
                dsXml.Tables.Remove("Table2")
                dsXml.Tables(0).Columns.Add("btnHidden.Value")

                dsXml.Tables(0).TableName = "ITEMDET"

                GetDs2.Tables.Add(dtTemp2)
                GetDs2.Tables(0).TableName = "ITEMDET"

                strsXml = objthedll.FnXMLInAttrFrmt(GetDs2)
                GetDs1.Tables.Add(dtfndTemp2)

                ' A grid row is handled when a bill of table 2 has the same BRDID and the grid
                ' row's status is Realised. In that case, that bill's account lines are copied
                ' into a new ITEMDET table, and its XML is added to aa.
                For j = 0 To dsXml.Tables(0).Rows.Count - 1
                    For i = 0 To GetDs1.Tables(0).Rows.Count - 1

                        Dim dv As DataView = New DataView(GetDs2.Tables(0))
                        ' The filter is set on the table's DefaultView, which is what the copy
                        ' loop below reads. Only lines whose BRDID_BRS_tInstrAcctLink equals the
                        ' bill's BRDID are visited.
                        dv.Table.DefaultView.RowFilter = "BRDID_BRS_tInstrAcctLink='" & GetDs1.Tables(0).Rows(i)("BRDID") & "'"

                        If dsXml.Tables(0).Rows(j)("BRDID") = GetDs1.Tables(0).Rows(i)("BRDID") Then
                            ' The comparison is exact, so any other status, including an empty
                            ' one, adds no account lines.
                            If dsXml.Tables(0).Rows(j)("Instrstat") = "Realised" Then
                                dsItmDet = New DataSet
                                dsItmDet.Tables.Add("ITEMDET")
                                ' Filtered line k becomes row k of the new table. FnAssignToDS1
                                ' adds each column by name as a string column the first time it is
                                ' seen, and copies the value as text.
                                For k = 0 To dv.Table.DefaultView.Count - 1
                                    drNewRowAddr = dsItmDet.Tables("ITEMDET").NewRow()
                                    dsItmDet.Tables("ITEMDET").Rows.Add(drNewRowAddr)
                                    For l = 0 To dv.Table.Columns.Count - 1
                                        Call FnAssignToDS1(dsItmDet, dv.Table.Columns(l).ColumnName, dv.Table.DefaultView(k)(l).ToString(), k)
                                    Next

                                Next
                                ' aa starts as Nothing and grows by one NewDataSet document per
                                ' realised bill.
                                aa = aa + objthedll.FnXMLInAttrFrmt(dsItmDet)
                            End If
                        End If

                    Next

                Next

                s = objthedll.FnXMLInAttrFrmt(dsXml)
                ' Stripping the closing and opening tags between the documents joins them under
                ' one root. For two bills, <NewDataSet>A</NewDataSet><NewDataSet>B</NewDataSet>
                ' becomes <NewDataSet>AB</NewDataSet>, so the parse below reads a single document.
                aa = Replace(aa, "</NewDataSet><NewDataSet>", "")


                GetDsTemp = objthedll.FnXMLToDS(aa, "")

                ''assigning the values of normally captured transaction into xsd amt attribute
                If Not GetDsTemp.Tables.Contains("ITEMDET") Then GetDsTemp.Tables.Add("ITEMDET") ' no realised bill: no account lines
                ' Each account line of a realised bill takes its AMT value as AcctRealzAmt. When
                ' ITEMDET was only just added above, it has no rows, so this loop does nothing.
                For j = 0 To GetDsTemp.Tables("ITEMDET").Rows.Count - 1
                    For i = 0 To ds4.Tables("Table").Rows.Count - 1
                        If ds4.Tables("Table").Rows(i)("BRDID") = GetDsTemp.Tables("ITEMDET").Rows(j)("BRDID_BRS_tInstrAcctLink") Then
                            If ds4.Tables("Table").Rows(i)("Instrstat") = "Realised" Then
                                GetDsTemp.Tables("ITEMDET").Rows(j)("AcctRealzAmt") = GetDsTemp.Tables("ITEMDET").Rows(j)("AMT")
                            End If
                        End If
                    Next
                Next
                ' The updated lines are turned back into XML and handed to the account grid
                ' control.
                aa = objthedll.FnXMLInAttrFrmt(GetDsTemp)

                GRDGrdActDet.GetGridXml = aa

                ' The new page is set only after the edits of the old page have been saved above.
                datagrid1.CurrentPageIndex = e.NewPageIndex

                '''''''''Code Added to fix paging.
                If datagrid1.CurrentPageIndex >= 0 Then
                    datagrid1.CurrentPageIndex = e.NewPageIndex
                ElseIf datagrid1.CurrentPageIndex = 0 Then
                Else
                    datagrid1.CurrentPageIndex = datagrid1.CurrentPageIndex - 1
                    datagrid1.Visible = True
                End If
                ' Restores the pager toolbar for modify mode before binding.
                Call FnGridProperty(GridOperation.Modify)
                datagrid1.Visible = True

                ' Binding from the stored XML shows the saved values on the new page, including
                ' edits made earlier on that page.
                ds4 = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = ds4
                datagrid1.DataBind()

            End If

        Catch ex As Exception
            ' Errors are rethrown unchanged to the caller.
            Throw
        End Try
    End Sub

    '************************* Generic Function to add a Column and set Row values in the DS  ****************
    Private Function FnAssignToDS1(ByRef DSet As DataSet, ByVal ItmName As String, ByVal ItmVal As String, ByVal RowID As Integer)
        ' Sets one value in row RowID of the first table, adding the column as String when no
        ' column of that name exists yet. The row must already be present, as the paging handler
        ' ensures by adding it before the call; a missing row throws IndexOutOfRangeException.
        Try
            Dim ColExist As Boolean = False
            Dim cln As New DataColumn
            Dim i As Integer

            For i = 0 To DSet.Tables(0).Columns.Count - 1
                If (DSet.Tables(0).Columns(i).ColumnName = ItmName) Then
                    ColExist = True
                    Exit For
                End If
            Next

            If Not ColExist Then DSet.Tables(0).Columns.Add(ItmName, Type.GetType("System.String"))

            DSet.Tables(0).Rows(RowID)(ItmName) = ItmVal.ToString()

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnGridFetch()
        ' For every stored row, sets the status date to the session's business date and resets the
        ' net amount to the instrument amount. It then saves the XML and binds the grid again.
        Try
            Dim dtTemp As New DataTable
            Dim dtTemp2 As New DataTable
            Dim GetDs As New DataSet
            Dim dsUpd As New DataSet
            Dim dsXml As DataSet
            Dim strGrdXml As DataSet
            Dim dCommAmt As Double
            Dim dBankCharges As Double
            Dim aa As String
            Dim CommAmt As String
            Dim GetDs1 As New DataSet
            Dim drN As DataRow
            Dim GetDst As DataSet
            Dim i As Integer
            Dim foundRow As DataRow

            If btnHidden.Value <> "" Then
                GetDst = objTdll.FnXMLToDS(btnHidden.Value(), "")
                GetDs1 = GetDst
                dtTemp = GetDst.Tables(0)


                ''For PBSU 
                For i = 0 To GetDst.Tables(0).Rows.Count - 1

                    ' GetDs1 refers to the same DataSet as GetDst, so this check compares each
                    ' row's BRDID with itself.
                    If GetDst.Tables(0).Rows(i)("BRDID") = GetDs1.Tables(0).Rows(i)("BRDID") Then

                        '' code to update Grd DS
                        GetDst.Tables(0).Rows(i)("InstrStatDt") = Session("evBusnsDt")
                        GetDst.Tables(0).Rows(i)("NetTransAmt") = GetDst.Tables(0).Rows(i)("InstrAmt")


                    End If


                Next

                btnHidden.Value = GetDst.GetXml
                datagrid1.DataSource = GetDst
                datagrid1.DataBind()

            End If


        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnGridUpdate()
        ' Reads the edits on the page shown into the stored grid XML and binds again; Button3
        ' calls it. Unlike the paging handler, it finds BRDID in cell 1, reads the commission from
        ' cell 9 and the bank charges from cell 10, and nets the commission off InstrAmt rather
        ' than InstrRealzAmt.
        Try
            Dim dtTemp As New DataTable
            Dim dtTemp2 As New DataTable
            Dim GetDs As New DataSet
            Dim dsUpd As New DataSet
            Dim GetXsdDS As New DataSet
            Dim strGrdXml As New DataSet
            Dim aa As String
            Dim CommAmt As String
            Dim GetDs1 As New DataSet
            Dim drNewRowAddr As DataRow
            Dim GetDs2 As New DataSet
            Dim GetDs3 As New DataSet
            Dim GetDst As DataSet
            Dim dsXml As DataSet
            Dim ds4 As DataSet
            Dim tmpStrArr() As String
            Dim strReturnType As String
            Dim GetXsdaDS As DataSet
            Dim dtfndTemp2 As DataTable
            Dim GetDs12 As DataSet
            Dim dsBankCode As DataSet
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer
            Dim c As Integer
            Dim strXSD As String
            Dim strDataAmt As String
            Dim strBnkCharge As String
            Dim strCommAmt As String
            Dim s As String
            Dim strNettAmt As String
            Dim strAcctNo As String
            Dim NewRowId As Integer
            Dim drAddr As DataRow
            Dim dvGetTxnSpd As DataView
            Dim dsTxnSpd As DataSet
            Dim drTxnSpd As DataRow
            Dim dsItmDet As DataSet
            Dim ddlObj As DropDownList
            Dim strtxntype As String
            Dim strCate As String
            Dim strAllDtls As String
            Dim strRcvryType As String
            Dim dsGrd As DataSet
            dsGrd = New DataSet


            dsItmDet = New DataSet
            ds4 = New DataSet
            dsTxnSpd = New DataSet
            dtTemp = New DataTable
            dtTemp2 = New DataTable
            dsXml = New DataSet
            GetDs3 = New DataSet
            dtfndTemp2 = New DataTable
            GetDs12 = New DataSet
            dsBankCode = New DataSet
            tmpStrArr = New String(2) {}


            ''For PBSU 
            If btnHidden.Value <> "" Then
                ds4 = objthedll.FnXMLToDS(btnHidden.Value, "")
                GetDs2 = ds4
                dtTemp2 = ds4.Tables(0)


                For j = 0 To datagrid1.Items.Count - 1
                    For i = 0 To ds4.Tables(0).Rows.Count - 1
                        If ds4.Tables("Table").Rows(i)("BRDID") = CType(datagrid1.Items(j).Cells(1).Text(), String) Then
                            If CType(datagrid1.Items(j).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue() = "<Select>" Then
                                ds4.Tables("Table").Rows(i)("Instrstat") = ""
                            Else
                                ds4.Tables("Table").Rows(i)("Instrstat") = CType(datagrid1.Items(j).Cells(1).FindControl("Dropdownlist2"), DropDownList).SelectedValue()
                            End If
                            ds4.Tables("Table").Rows(i)("CommAmt") = CType(datagrid1.Items(j).Cells(9).FindControl("Textbox1"), TextBox).Text
                            ' Bank charges are stored as text but do not enter the net amount.
                            ds4.Tables("Table").Rows(i)("BankCharges") = CType(datagrid1.Items(j).Cells(10).FindControl("Textbox12"), TextBox).Text
                            ' InstrAmt 5000 and CommAmt "50" give NetTransAmt 4950; an empty
                            ' commission keeps 5000.
                            If ds4.Tables("Table").Rows(i)("CommAmt") = "" Then
                                ds4.Tables("Table").Rows(i)("NetTransAmt") = ds4.Tables("Table").Rows(i)("InstrAmt")
                            Else
                                ds4.Tables("Table").Rows(i)("NetTransAmt") = ds4.Tables("Table").Rows(i)("InstrAmt") - ds4.Tables("Table").Rows(i)("CommAmt")
                            End If

                        End If
                    Next
                Next

                ' The XML is saved before binding, so the next postback starts from these values.
                btnHidden.Value = ds4.GetXml
                datagrid1.DataSource = ds4
                datagrid1.DataBind()

            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnGridApprove()
        ' Locks the status list, commission box and cell 4 on every row of the page shown, and
        ' sets the waive checkbox in cell 5 from the stored flag.
        Try
            Dim dtTemp As New DataTable
            Dim dtTemp2 As New DataTable
            Dim GetDs As New DataSet
            Dim dsUpd As New DataSet
            Dim dsXml As DataSet
            Dim strGrdXml As DataSet
            Dim aa As String
            Dim CommAmt As String
            Dim GetDs1 As New DataSet
            Dim drN As DataRow
            Dim dsBnkChg As DataSet
            Dim i As Integer
            Dim foundRow As DataRow

            If btnHidden.Value <> "" Then
                dsBnkChg = objTdll.FnXMLToDS(btnHidden.Value(), "")
                GetDs1 = dsBnkChg
                For i = 0 To datagrid1.Items.Count - 1
                    ' Grid item i on page p maps to stored row i + p × PageSize: item 3 on page 2
                    ' with PageSize 10 is row 23. This holds only while the stored rows keep the
                    ' order they were bound in. GetDs1 is the same DataSet, so the BRDID check
                    ' compares a row with itself.
                    If dsBnkChg.Tables(0).Rows(i + datagrid1.CurrentPageIndex * datagrid1.PageSize)("BRDID") = GetDs1.Tables(0).Rows(i + datagrid1.CurrentPageIndex * datagrid1.PageSize)("BRDID") Then

                        CType(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        CType(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        CType(datagrid1.Items(i).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        datagrid1.Items(i).Cells(4).Enabled = False
                        If dsBnkChg.Tables(0).Rows(i + datagrid1.CurrentPageIndex * datagrid1.PageSize)("WaiveOthBnkChrg") = "Y" Then
                            CType(datagrid1.Items(i).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            CType(datagrid1.Items(i).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If


                    End If
                Next
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function
    Public Function FnGridView()
        ' Applies the same locking as FnGridApprove, but reads the waive checkbox from cell 10.
        Try
            Dim dtTemp As New DataTable
            Dim dtTemp2 As New DataTable
            Dim GetDs As New DataSet
            Dim dsUpd As New DataSet
            Dim dsXml As DataSet
            Dim strGrdXml As DataSet
            Dim dCommAmt As Double
            Dim dBankCharges As Double
            Dim aa As String
            Dim CommAmt As String
            Dim GetDs2 As DataSet
            Dim drNewRowAddr As DataRow
            Dim GetDs1 As New DataSet
            Dim GetDst As DataSet
            Dim i As Integer
            Dim foundRow As DataRow


            If btnHidden.Value <> "" Then
                GetDst = objTdll.FnXMLToDS(btnHidden.Value(), "")
                GetDs1 = GetDst


                For i = 0 To datagrid1.Items.Count - 1
                    ' Uses the same item-to-row mapping as FnGridApprove: i + CurrentPageIndex ×
                    ' PageSize.
                    If GetDst.Tables(0).Rows(i + datagrid1.CurrentPageIndex * datagrid1.PageSize)("BRDID") = GetDs1.Tables(0).Rows(i + datagrid1.CurrentPageIndex * datagrid1.PageSize)("BRDID") Then
                        CType(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        CType(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        CType(datagrid1.Items(i).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        datagrid1.Items(i).Cells(4).Enabled = False

                        If GetDst.Tables(0).Rows(i + datagrid1.CurrentPageIndex * datagrid1.PageSize)("WaiveOthBnkChrg") = "Y" Then
                            CType(datagrid1.Items(i).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            CType(datagrid1.Items(i).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If

                    End If

                Next
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Applies a new page size typed in Textbox2, but only when the toolbar mode is M.
        Try
            Dim ds5 As DataSet
            If ToolTxt.Value = "M" Then
                If btnHidden.Value <> "" Then
                    ds5 = objTdll.FnXMLToDS(btnHidden.Value(), "")
                    ' Going back to the first page keeps the index inside the new page count,
                    ' since DataGrid rejects an index at or past PageCount when binding.
                    datagrid1.CurrentPageIndex = 0
                    ' Only a positive numeric entry changes the size; anything else keeps the old
                    ' size, and the box is cleared either way.
                    If IsNumeric(Textbox2.Text) Then
                        If Textbox2.Text > 0 Then
                            datagrid1.PageSize = Textbox2.Text
                        End If
                    End If
                    Textbox2.Text = ""
                    Call FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = ds5
                    datagrid1.DataBind()
                    ' PageCount comes from the bound rows: 45 rows at size 10 show "Of 5".
                    Label3.Text = "Of " & datagrid1.PageCount
                End If
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
    Public Function FnGridProperty(ByVal strint As Integer)
        ' strint is compared with the texts "1", "2" and "3", which VB converts to numbers, so any
        ' other value changes nothing. Values 1 and 3 disable the pager buttons and lock both
        ' boxes, and 3 also clears them. Value 2 enables them and refreshes the page-count label.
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
                ' Assigning the number 0 puts the text "0" in the box.
                Textbox3.Text = 0
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Jumps to the page number in Textbox3, but only when the toolbar mode is M. The number is
        ' used directly as the zero-based CurrentPageIndex.
        Try
            Dim ds5 As DataSet
            If ToolTxt.Value = "M" Then


                If btnHidden.Value <> "" Then
                    ds5 = objTdll.FnXMLToDS(btnHidden.Value(), "")
                    If IsNumeric(Textbox3.Text) Then
                        ' A value is accepted only when 0 ≤ value < PageCount. With 5 pages, an
                        ' entry of 4 shows the last page and 5 is ignored.
                        If datagrid1.PageCount > Textbox3.Text Then
                            If Textbox3.Text >= 0 Then
                                datagrid1.CurrentPageIndex = Textbox3.Text

                            End If
                        End If
                    End If
                    ' The box goes back to 0 whether or not the jump was taken.
                    Textbox3.Text = 0

                    Call FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = ds5
                    datagrid1.DataBind()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Saves the current page's edits into the stored grid XML.
        Call FnGridUpdate()
    End Sub

    Private Sub datagrid1_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles datagrid1.PageIndexChanged
    End Sub

    ''' <summary>
    ''' The Select link of a row shows its bill (the grid XML row of table Table whose BRDID is in
    ''' cell 1) in the instrument details. The grid is not bound again, so the row controls keep
    ''' what the user entered.
    ''' </summary>
    Private Sub datagrid1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid1.SelectedIndexChanged
        Try
            Dim dsGrd As DataSet
            Dim drGrd As DataRow
            If btnHidden.Value <> "" Then
                dsGrd = objthedll.FnXMLToDS(btnHidden.Value, "")
                ' Every row is checked. If two rows share the BRDID, the later row's values end up
                ' in the details.
                For Each drGrd In dsGrd.Tables("Table").Rows
                    If FnChkDBNull(drGrd("BRDID"), "String") = datagrid1.SelectedItem.Cells(1).Text Then
                        LBLBRDID.Text = FnChkDBNull(drGrd("BRDID"), "String")
                        LBLInstrNo.Text = FnChkDBNull(drGrd("InstrNo"), "String")
                        LBLInstrTypCd.Text = FnChkDBNull(drGrd("InstrTypCd"), "String")
                        LBLDrawnBnk.Text = FnChkDBNull(drGrd("DrawnBnk"), "String")
                        LBLDrawnBr.Text = FnChkDBNull(drGrd("DrawnBr"), "String")
                        LBLInstrAmt.Text = FnChkDBNull(drGrd("InstrAmt"), "String")
                        LBLInstrDepDt.Text = FnChkDBNull(drGrd("InstrDepDt"), "String")
                        LBLNetTransAmt.Text = FnChkDBNull(drGrd("NetTransAmt"), "String")
                        LBLOthBnkChrg.Text = FnChkDBNull(drGrd("BankCharges"), "String")
                        ' A status missing from the Stat list leaves <Select> selected.
                        CBOInstrStat.ClearSelection()
                        If Not CBOInstrStat.Items.FindByValue(FnChkDBNull(drGrd("Instrstat"), "String")) Is Nothing Then
                            CBOInstrStat.Items.FindByValue(FnChkDBNull(drGrd("Instrstat"), "String")).Selected = True
                        End If
                        TTDInstrStatDt.Text = FnChkDBNull(drGrd("InstrStatDt"), "String")
                        TTNInstrRealzAmt.Text = FnChkDBNull(drGrd("InstrRealzAmt"), "String")
                        TTNCommAmt.Text = FnChkDBNull(drGrd("CommAmt"), "String")
                        FnSetBlnValue(CHKWaiveOthBnkChrg, FnChkDBNull(drGrd("WaiveOthBnkChrg"), "String"))
                        HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(drGrd("BRDID"), "String")
                    End If
                Next
            End If
        Catch ex As Exception
            ' Unlike the other grid methods, which rethrow, this handler publishes the error,
            ' stores a message for the error page in Session and redirects there.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
