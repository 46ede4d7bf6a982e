' Moves form values between the web controls and row 0 of four tables in the shared dataset dsFlds
' (SAM_tBrMst, BRS_tIWClrEntry, TBLCONTROLDEF, TBLOMTASK). FnAssignToDataset copies screen values
' into those tables, and FnRetriveFromDs copies them back and rebinds the grid. The grid's rows
' are held between requests as DataSet XML in the hidden field btnHidden. The execute, print,
' UI-event and page-init methods serialise dsFlds through objXmlMsg, pass the XML to objOMan, and
' load the second element of the reply back into dsFlds. The enable, clear and focus helpers
' switch the page between entering key fields and entering detail fields, with FnShowNonKeyFlds
' coordinating them.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports Microsoft.VisualBasic
Imports System.Web.UI.WebControls
Imports System.Web.HttpServerUtility
Imports System.Security.Cryptography
Imports System.Web.Security.FormsAuthentication
Imports System.Web.Mail
Imports System.Data.OleDb
Imports bsobjBRS
Imports TTDataAccess.DatabaseHelper

Partial Public Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Copies the current control values into row 0 of SAM_tBrMst, BRS_tIWClrEntry and
    ''' TBLCONTROLDEF so that a later XML serialisation of dsFlds carries what is on screen. The
    ''' grid is stored as the XML string from btnHidden, not as rows. The function returns no
    ''' explicit value, and every exception is rethrown unchanged.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try

            Dim DR As DataRow
            Dim DR1 As DataRow
            Dim DR2 As DataRow
            Dim DR4 As DataRow
            Dim row1 As DataRow
            Dim row2 As DataRow


            ' Rows(0) would throw on an empty table, so a blank row is added first; every table
            ' access in this class follows the same guard.
            If dsFlds.Tables("SAM_tBrMst").Rows.Count <= 0 Then
                DR1 = dsFlds.Tables("SAM_tBrMst").NewRow()
                dsFlds.Tables("SAM_tBrMst").Rows.Add(DR1)
            End If
            With dsFlds.Tables("SAM_tBrMst").Rows(0)
                ' DataTable column lookup by name falls back to case-insensitive matching, so
                ' "datagrid1" here reaches the same column that FnRetriveFromDs reads as
                ' "DataGrid1", provided only one column matches when case is ignored.
                .Item("datagrid1") = btnHidden.Value.ToString
                .Item("BrId") = TXTBrId.Text.ToString
            End With
            If dsFlds.Tables("BRS_tIWClrEntry").Rows.Count <= 0 Then
                DR = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
                dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(DR)
            End If
            With dsFlds.Tables("BRS_tIWClrEntry").Rows(0)
                ' The business date is stored as the raw text of the control; it is not parsed or
                ' validated here.
                .Item("BusnsDt") = TTDBusnsDt.Text.ToString
                .Item("BatchID") = TXTBatchID.Text.ToString
                .Item("AcctBrID") = TXTAcctBrID.Text.ToString
                .Item("AcctPrID") = TXTAcctPrID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DR2 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DR2)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With
            ' Only the existence of a TBLOMTASK row is guaranteed; none of its columns are written
            ' before the whole dataset is passed on.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DR4 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(DR4)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Does the reverse of FnAssignToDataset: it fills the status labels through FnRtnColValue,
    ''' then loads each table's row 0 into the controls. FnChkDBNull with "String" converts each
    ''' column before assignment, and a missing row is created as a blank one, so the controls
    ''' receive those blank converted values.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dr As DataRow
            Dim ds As DataSet
            Dim dr1 As DataRow
            Dim dr2 As DataRow
            Dim dr3 As DataRow
            Dim dr4 As DataRow

            If dsFlds.Tables("SAM_tBrMst").Rows.Count <= 0 Then
                dr = dsFlds.Tables("SAM_tBrMst").NewRow()
                dsFlds.Tables("SAM_tBrMst").Rows.Add(dr)
            End If
            With dsFlds.Tables("SAM_tBrMst").Rows(0)
                TXTBrId.Text = FnChkDBNull(.Item("BrId"), "String")
                btnHidden.Value = FnChkDBNull(.Item("DataGrid1"), "String")
                ' The grid is made visible and rebound only when stored XML exists; with an empty
                ' value it keeps its current visibility and data.
                If FnChkDBNull(.Item("DataGrid1"), "String") <> "" Then
                    datagrid1.Visible = True
                    ' Rebuilds a DataSet from the stored XML; the DataGrid, which has no
                    ' DataMember set, binds to its first table.
                    ds = objTdll.FnXMLToDS(btnHidden.Value, "")
                    datagrid1.DataSource = ds
                    datagrid1.DataBind()
                End If
            End With
            If dsFlds.Tables("BRS_tIWClrEntry").Rows.Count <= 0 Then
                dr2 = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
                dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(dr2)
            End If
            With dsFlds.Tables("BRS_tIWClrEntry").Rows(0)
                TTDBusnsDt.Text = FnChkDBNull(.Item("BusnsDt"), "String")
                TXTBatchID.Text = FnChkDBNull(.Item("BatchID"), "String")
                TXTAcctBrID.Text = FnChkDBNull(.Item("AcctBrID"), "String")
                TXTAcctPrID.Text = FnChkDBNull(.Item("AcctPrID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dr3 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr3)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dr1 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr1)
            End If
            FnGetOMTaskGroup(dsFlds)

        Catch ex As Exception
            Throw
        End Try

    End Function
    Public Function FnClearParentFrmCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Resets only the non-key controls; TXTBrId, TTDBusnsDt and TXTBatchID keep their values, and
    ''' FnClearKeyCtls has no body.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            datagrid1.AllowCustomPaging = True
            datagrid1.CurrentPageIndex = 0
            ' An empty string is an enumerable with no elements, so binding it renders a grid with
            ' no rows.
            datagrid1.DataSource = ""
            datagrid1.DataBind()
            TXTAcctBrID.Text = ""
            TXTAcctPrID.Text = ""
            TXTAcctID.Text = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
            ' Clearing btnHidden makes FnGridFetch, FnGridApprove and FnGridView skip all work
            ' until new grid XML is stored.
            btnHidden.Value = ""
        Catch ex As Exception
            Throw
        End Try

    End Function
    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnClearKeyCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Focus moves to TXTAcctBrID only when it is enabled, on both child and non-child pages;
    ''' otherwise focus is left unchanged.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then

                If TXTAcctBrID.Enabled = True Then
                    SetFocus("TXTAcctBrID")
                End If
            Else

                If TXTAcctBrID.Enabled = True Then
                    SetFocus("TXTAcctBrID")
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Has no body, so the parent-form calls in FnShowNonKeyFlds change nothing here; the same
    ''' holds for the other empty FnEnableParentFrm and FnClear methods.
    ''' </summary>
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Enables or disables the grid and the three account fields together; FnShowNonKeyFlds passes
    ''' the opposite value to FnEnableKeyCtls.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            datagrid1.Enabled = Enabled
            TXTAcctBrID.Enabled = Enabled
            TXTAcctPrID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled

        Catch ex As Exception
            Throw
        End Try
    End Function
    Sub datagrid1_PageIndexChanged1(
    ByVal source As Object,
    ByVal e As DataGridPageChangedEventArgs)


    End Sub
    ''' <summary>
    ''' Reloads the grid data from the XML in btnHidden and updates every row: InstrStatDt is set to
    ''' the session business date and NetTransAmt is set to InstrAmt. The result is then written
    ''' back to btnHidden and rebound to the grid. For example, a row with InstrAmt 1500 ends with
    ''' NetTransAmt 1500.
    ''' </summary>
    Public Function FnGridFetch()
        Dim DR As DataRow
        Dim ds1 As DataSet
        Dim ds2 As DataSet
        Dim dt1 As DataTable
        Dim i As Integer
        Dim ds As DataSet
        Dim DR1 As DataRow
        Dim dt2 As DataTable
        Dim dst As DataSet
        Try
            dt1 = New DataTable
            dt2 = New DataTable
            ds = New DataSet
            ds1 = New DataSet
            ds2 = New DataSet

            If btnHidden.Value <> "" Then
                dst = objTdll.FnXMLToDS(btnHidden.Value, "")
                ds2 = dst
                dt1 = dst.Tables(0)


                For i = 0 To dst.Tables(0).Rows.Count - 1
                    If dst.Tables(0).Rows(i).Item("BRDID") = ds2.Tables(0).Rows(i).Item("BRDID") Then
                        dst.Tables(0).Rows(i).Item("InstrStatDt") = Session("evBusnsDt")
                        dst.Tables(0).Rows(i).Item("NetTransAmt") = dst.Tables(0).Rows(i).Item("InstrAmt")
                    End If
                Next
                ' Writing the updated XML back to btnHidden lets the new values survive the
                ' postback and reach the "datagrid1" column on the next FnAssignToDataset.
                btnHidden.Value = dst.GetXml
                datagrid1.DataSource = dst
                datagrid1.DataBind()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Locks each displayed grid item for approval: Dropdownlist2 is disabled and styled as a
    ''' label, Textbox1 becomes read-only, cell 4 is disabled, and CheckBox2 in cell 5 is ticked
    ''' only when WaiveOthBnkChrg is "Y". Any other value, such as "N", leaves it unticked.
    ''' </summary>
    Public Function FnGridApprove()
        Dim DR As DataRow
        Dim ds1 As DataSet
        Dim ds2 As DataSet
        Dim dt1 As DataTable
        Dim i As Integer
        Dim ds As DataSet
        Dim DR1 As DataRow
        Dim dt2 As DataTable
        Dim dst As DataSet
        Try
            dt1 = New DataTable
            dt2 = New DataTable
            ds = New DataSet
            ds1 = New DataSet
            ds2 = New DataSet

            If btnHidden.Value <> "" Then
                dst = objTdll.FnXMLToDS(btnHidden.Value, "")
                ds2 = dst


                ' The loop counts grid items but reads XML rows by the same index, so the grid
                ' must already be bound from this XML with items in row order; a grid item with no
                ' matching row makes Rows(i) throw.
                For i = 0 To datagrid1.Items.Count - 1
                    If dst.Tables(0).Rows(i).Item("BRDID") = ds2.Tables(0).Rows(i).Item("BRDID") Then
                        DirectCast(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        DirectCast(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        DirectCast(datagrid1.Items(i).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        datagrid1.Items(i).Cells(4).Enabled = False
                        If dst.Tables(0).Rows(i).Item("WaiveOthBnkChrg") = "Y" Then
                            DirectCast(datagrid1.Items(i).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            DirectCast(datagrid1.Items(i).Cells(5).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If
                    End If

                Next
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Applies the same read-only locking as FnGridApprove, except that CheckBox2 is looked up in
    ''' cell 10. The grid layout must therefore place that checkbox in cell 10, because a failed
    ''' FindControl returns Nothing and setting Checked on it throws.
    ''' </summary>
    Public Function FnGridView()
        Dim DR As DataRow
        Dim ds1 As DataSet
        Dim ds2 As DataSet
        Dim dt1 As DataTable
        Dim i As Integer
        Dim ds As DataSet
        Dim DR1 As DataRow
        Dim dt2 As DataTable
        Dim dst As DataSet
        Try
            dt1 = New DataTable
            dt2 = New DataTable
            ds = New DataSet
            ds1 = New DataSet
            ds2 = New DataSet

            If btnHidden.Value <> "" Then
                dst = objTdll.FnXMLToDS(btnHidden.Value, "")
                ds2 = dst


                For i = 0 To datagrid1.Items.Count - 1
                    If dst.Tables(0).Rows(i).Item("BRDID") = ds2.Tables(0).Rows(i).Item("BRDID") Then
                        DirectCast(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        DirectCast(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                        DirectCast(datagrid1.Items(i).Cells(3).FindControl("Textbox1"), TextBox).ReadOnly = True
                        datagrid1.Items(i).Cells(4).Enabled = False
                        If dst.Tables(0).Rows(i).Item("WaiveOthBnkChrg") = "Y" Then
                            DirectCast(datagrid1.Items(i).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = True
                        Else
                            DirectCast(datagrid1.Items(i).Cells(10).FindControl("CheckBox2"), CheckBox).Checked = False
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Writes ItmVal as a string into the first table of DSet at row RowID, adding a String column
    ''' named ItmName first when no column has exactly that name. The row must already exist. For
    ''' example, if "Remarks" is absent, the column is added and then Rows(RowID)("Remarks")
    ''' receives the value.
    ''' </summary>
    Private Function FnAssignToDS1(ByRef DSet As DataSet, ByVal ItmName As String, ByVal ItmVal As String, ByVal RowID As Integer)
        Dim blnColExists As Boolean = False
        Dim dcol As New DataColumn
        Try
            For i As Integer = 0 To DSet.Tables(0).Columns.Count - 1
                If DSet.Tables(0).Columns(i).ColumnName = ItmName Then
                    blnColExists = True
                    Exit For
                End If
            Next
            If blnColExists = False Then
                DSet.Tables(0).Columns.Add(ItmName, System.Type.GetType("System.String"))
            End If
            DSet.Tables(0).Rows(RowID).Item(ItmName) = ItmVal.ToString()

        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function


    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Toggles the three key fields (branch, business date, batch), which are the fields that
    ''' FnClearCtls leaves untouched.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrId.Enabled = Enabled
            TTDBusnsDt.Enabled = Enabled
            TXTBatchID.Enabled = Enabled

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The find controls for batch and branch use Disabled, so the flag is inverted. Removing the
    ''' existing class before adding "find" or "finddisabled" leaves exactly one class value on each
    ''' control.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBatchID.Disabled = Not Enabled
            TTFTXTBrId.Disabled = Not Enabled
            TTFTXTBatchID.Attributes.Remove("Class")
            TTFTXTBrId.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBatchID.Attributes.Add("Class", "find")
                TTFTXTBrId.Attributes.Add("Class", "find")
            Else
                TTFTXTBatchID.Attributes.Add("Class", "finddisabled")
                TTFTXTBrId.Attributes.Add("Class", "finddisabled")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function


    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' When SetXml is True, copies the CtlName column of row 0 of TableName into Hdnxml, and the
    ''' table must already have a row; when False, it does nothing.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then

                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)


            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Blanks the dataset columns that match the controls reset by FnClearCtls, including the
    ''' stored grid XML. The key columns BrId, BusnsDt and BatchID are left as they are, and missing
    ''' rows are created first.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim DR As DataRow
            Dim DR1 As DataRow
            Dim DR2 As DataRow
            Dim DR4 As DataRow
            Dim ROW1 As DataRow
            Dim ROW2 As DataRow

            If dsFlds.Tables("SAM_tBrMst").Rows.Count <= 0 Then
                DR1 = dsFlds.Tables("SAM_tBrMst").NewRow()
                dsFlds.Tables("SAM_tBrMst").Rows.Add(DR1)
            End If
            With dsFlds.Tables("SAM_tBrMst").Rows(0)

                .Item("DataGrid1") = ""

            End With
            If dsFlds.Tables("BRS_tIWClrEntry").Rows.Count <= 0 Then
                DR = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
                dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(DR)
            End If
            With dsFlds.Tables("BRS_tIWClrEntry").Rows(0)

                .Item("AcctBrID") = ""
                .Item("AcctPrID") = ""
                .Item("AcctID") = ""

            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DR2 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DR2)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""

            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DR4 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(DR4)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Switches between key mode and detail mode. True enables the detail controls and disables the
    ''' key fields and their find controls; False does the opposite. On a child page all parent-form
    ''' variants are disabled whatever the flag. For example, False on a normal page enables
    ''' TXTBrId, TTDBusnsDt and TXTBatchID, sets the find controls' class to "find", disables the
    ''' account fields, and focuses TXTBrId.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional IsSetFocus As Boolean = True)
        Try

            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If

            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)

            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)

            ' Focus is set only when IsSetFocus is True (the default); detail mode targets
            ' TXTAcctBrID and key mode targets TXTBrId.
            If IsSetFocus Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstKCtl()
        Try

            If IsChildPage Then

                If TXTBrId.Enabled = True Then
                    SetFocus("TXTBrId")
                End If
            Else

                If TXTBrId.Enabled = True Then
                    SetFocus("TXTBrId")
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Captures the screen into dsFlds first, so the outgoing XML reflects the current inputs. It
    ''' then stamps evDateTime, serialises ColnEntVar and dsFlds, and sends them through FnSetToDB.
    ''' Element 1 of the reply is parsed back into dsFlds, and element 0 is returned to the caller.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim strXmlIn As String
            Dim strXmlOut() As String
            FnAssignToDataset()
            ' The timestamp is the date formatted with Global_asax.DateFormat, two spaces, then
            ' the TimeSpan text of the time of day, e.g. a time of 14:05:09.5 gives
            ' "14:05:09.5000000" after the spaces.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            strXmlOut = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strXmlOut(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return strXmlOut(0)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows exactly the same sequence as FnExecuteValues, including the same FnSetToDB call.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim strXmlIn As String
            Dim strXmlOut() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            strXmlOut = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strXmlOut(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return strXmlOut(0)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same capture, stamp, send and reload sequence, but passes the triggering control
    ''' name and event name to FnCallFrmUIEvent.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim strXmlIn As String
        Dim strXmlOut() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            strXmlOut = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strXmlOut(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return strXmlOut(0)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other send methods, this one does not call FnAssignToDataset, so dsFlds is sent
    ''' as it currently stands, without the control values.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Dim strXmlIn As String
        Dim strXmlOut() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            strXmlOut = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strXmlOut(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return strXmlOut(0)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
