Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.Web.HttpApplication
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Math
Imports TTDateWeb

Imports OM_BRS
Imports DAL_BRS

Partial Class UL_clrRetnMark_Add
	Inherits System.Web.UI.Page


#Region " Control Functions  "
    ''' <summary>
    ''' Sends a delete for the record now on screen. The controls are copied into dsFlds first, so
    ''' the request carries what the user sees. The record is then stamped with the current time,
    ''' serialized through objXmlMsg and passed to objOMan.FnDeleteFrmDB along with
    ''' blnAllowOverride. The returned array's first element becomes this function's result. Its
    ''' second element is read back into ColnEntVar and dsFlds before FnExecuteTask(False) runs.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            ' The value is the date in Global_Asax.DateFormat, then two spaces, then
            ' TimeSpan.ToString of the time of day, such as "09:05:03.5000000" for 9:05:03.5 in
            ' the morning.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_Asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim strDelArray() As String
            ' The rest of this method reads index 0 and index 1, so the delete call must return an
            ' array of at least two elements.
            strDelArray = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            ' Reading the second element back into dsFlds replaces the page's dataset with what
            ' the delete produced. Controls filled later from dsFlds therefore show the
            ' post-delete state.
            objXmlMsg.FuncGetXMLString(strDelArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            ' The result is assigned before FnExecuteTask runs. If that call throws, the Catch
            ' rethrows and the caller never receives this value.
            FnDeleteValues = strDelArray(0)

            ' Execute the Task
            FnExecuteTask(False)

        Catch
            ' A bare Throw rethrows the same exception with its original stack trace, so the
            ' caller sees where the failure happened.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds dsFlds from nothing: seven tables, each holding exactly one row, with every column
    ''' typed String. Each row is added before its columns. Columns added to a table that already
    ''' has a row give that row DBNull in the new fields, so a fresh dataset reads as all-DBNull
    ''' until FnAssignToDataset or FnClearDataset writes to it.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim drNewRow As DataRow
            Dim tblColumns As DataColumnCollection
            dsFlds = New DataSet()
            ' GetXml and WriteXml use the dataset name as the root element. Each table name
            ' becomes a repeated child element, so these names shape the XML the serializer sends.
            dsFlds.DataSetName = "DETAIL"
            
            dsFlds.Tables.Add("BRS_tOWClrEntrydtl")
            drNewRow = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
            dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(drNewRow)
            tblColumns = dsFlds.Tables("BRS_tOWClrEntrydtl").Columns
            With tblColumns
                .Add("BRID", Type.GetType("System.String"))
                .Add("InstrNo", Type.GetType("System.String"))
                .Add("TxnAmount", Type.GetType("System.String"))
                .Add("ReturnDate", Type.GetType("System.String"))
                .Add("ReturnReason", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("BRS_tOWClrEntryHdr")
            drNewRow = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
            dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(drNewRow)
            tblColumns = dsFlds.Tables("BRS_tOWClrEntryHdr").Columns
            With tblColumns
                .Add("Lodgementdate", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("SAM_tGeneral")
            drNewRow = dsFlds.Tables("SAM_tGeneral").NewRow()
            dsFlds.Tables("SAM_tGeneral").Rows.Add(drNewRow)
            tblColumns = dsFlds.Tables("SAM_tGeneral").Columns
            With tblColumns
                .Add("Descr", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("BRS_tOBanks")
            drNewRow = dsFlds.Tables("BRS_tOBanks").NewRow()
            dsFlds.Tables("BRS_tOBanks").Rows.Add(drNewRow)
            tblColumns = dsFlds.Tables("BRS_tOBanks").Columns
            With tblColumns
                .Add("BnkID", Type.GetType("System.String"))
            End With
            ' TBLCONTROL holds values of screen controls that are not record columns, such as
            ' hidden fields and the grid's XML. They travel in the same dataset as the record
            ' tables.
            dsFlds.Tables.Add("TBLCONTROL")
            drNewRow = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drNewRow)
            tblColumns = dsFlds.Tables("TBLCONTROL").Columns
            With tblColumns
                .Add("filter", Type.GetType("System.String"))
                .Add("returncharge", Type.GetType("System.String"))
                .Add("remarks", Type.GetType("System.String"))
                .Add("update", Type.GetType("System.String"))
                .Add("hidden", Type.GetType("System.String"))
                .Add("hdn1", Type.GetType("System.String"))
                .Add("hdn2", Type.GetType("System.String"))
                .Add("hdn3", Type.GetType("System.String"))
                ' This column holds the grid's data as XML text copied from btnHidden, not a grid
                ' binding.
                .Add("DataGrid1", Type.GetType("System.String"))
                .Add("GenNum", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROLDEF")
            drNewRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNewRow)
            tblColumns = dsFlds.Tables("TBLCONTROLDEF").Columns
            With tblColumns
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            ' TBLOMTASK holds one set of per-control flags. None of the code here reads or writes
            ' its columns directly; ProcClearOMTaskDS and FnGetOMTaskGroup receive the whole
            ' dataset instead.
            dsFlds.Tables.Add("TBLOMTASK")
            drNewRow = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drNewRow)
            tblColumns = dsFlds.Tables("TBLOMTASK").Columns
            With tblColumns
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies control values into row 0 of each table, the reverse of FnRetriveFromDs. Before each
    ''' table is used, a row is added if the table is empty, so Rows(0) cannot fail after a dataset
    ''' has been replaced. Columns filter, update, hdn1, hdn2 and hdn3 are not written here and keep
    ''' their previous values.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim drNewRow As DataRow
            If dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Count <= 0 Then
                drNewRow = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
                dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(drNewRow)
            End If
            Dim dr1 As DataRow = dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
            dr1("BRID") = TXTBRID.Text.ToString()
            dr1("InstrNo") = TXTInstrNo.Text.ToString()
            dr1("TxnAmount") = TXTTxnAmount.Text.ToString()
            dr1("ReturnDate") = TTDReturnDate.Text.ToString()
            ' An item must be selected in CBOReturnReason at this point, because
            ' SelectedItem.Value is read without a check.
            dr1("ReturnReason") = CBOReturnReason.SelectedItem.Value.ToString()
            If dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Count <= 0 Then
                drNewRow = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
                dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(drNewRow)
            End If
            Dim dr2 As DataRow = dsFlds.Tables("BRS_tOWClrEntryHdr").Rows(0)
            dr2("Lodgementdate") = TTDLodgementdate.Text.ToString()
            If dsFlds.Tables("SAM_tGeneral").Rows.Count <= 0 Then
                drNewRow = dsFlds.Tables("SAM_tGeneral").NewRow()
                dsFlds.Tables("SAM_tGeneral").Rows.Add(drNewRow)
            End If
            Dim dr7 As DataRow = dsFlds.Tables("SAM_tGeneral").Rows(0)
            ' CBODescr must also have a selection, for the same reason as CBOReturnReason.
            dr7("Descr") = CBODescr.SelectedItem.Value.ToString()
            If dsFlds.Tables("BRS_tOBanks").Rows.Count <= 0 Then
                drNewRow = dsFlds.Tables("BRS_tOBanks").NewRow()
                dsFlds.Tables("BRS_tOBanks").Rows.Add(drNewRow)
            End If
            Dim dr8 As DataRow = dsFlds.Tables("BRS_tOBanks").Rows(0)
            dr8("BnkID") = TXTBnkID.Text.ToString()
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNewRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNewRow)
            End If
            Dim dr3 As DataRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            dr3("returncharge") = TXTreturncharge.Text.ToString()
            dr3("remarks") = TXTremarks.Text.ToString()
            dr3("hidden") = HDNhidden.Value.ToString()
            ' Storing btnHidden's XML here lets the grid's rows, including their Returned flags,
            ' be rebuilt later by FnRetriveFromDs.
            dr3("DataGrid1") = btnHidden.Value.ToString()
            dr3("GenNum") = HDNGenNum.Value.ToString()
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drNewRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNewRow)
            End If
            Dim dr5 As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            dr5("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
            dr5("URL") = HDN_URL.Value.ToString()
            dr5("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
            dr5("DisableAll") = HDNDisableAll.Value.ToString()
            ' Only the TBLOMTASK row is ensured here. Its contents are left to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drNewRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNewRow)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the controls from row 0 of each table, mirroring FnAssignToDataset field for field.
    ''' The status labels come from FnRtnColValue. Every value passes through FnChkDBNull, because a
    ''' freshly built row holds DBNull.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            If dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
                dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(drNewRow)
            End If
            Dim dr1 As DataRow = dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
            TXTBRID.Text = FnChkDBNull(dr1("BRID"), "String")
            TXTInstrNo.Text = FnChkDBNull(dr1("InstrNo"), "String")
            TXTTxnAmount.Text = FnChkDBNull(dr1("TxnAmount"), "String")
            TTDReturnDate.Text = FnChkDBNull(dr1("ReturnDate"), "String")
            CBOReturnReason.ClearSelection()
            ' Clearing first leaves only one item selected. FindByValue must find the stored value
            ' among the list's items, or setting Selected fails.
            CBOReturnReason.Items.FindByValue(FnChkDBNull(dr1("ReturnReason"), "String")).Selected = True
            If dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
                dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(drNewRow)
            End If
            Dim dr2 As DataRow = dsFlds.Tables("BRS_tOWClrEntryHdr").Rows(0)
            TTDLodgementdate.Text = FnChkDBNull(dr2("Lodgementdate"), "String")
            If dsFlds.Tables("SAM_tGeneral").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("SAM_tGeneral").NewRow()
                dsFlds.Tables("SAM_tGeneral").Rows.Add(drNewRow)
            End If
            Dim dr7 As DataRow = dsFlds.Tables("SAM_tGeneral").Rows(0)
            CBODescr.ClearSelection()
            ' The same rule applies here: the stored Descr must match an item in CBODescr.
            CBODescr.Items.FindByValue(FnChkDBNull(dr7("Descr"), "String")).Selected = True
            If dsFlds.Tables("BRS_tOBanks").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("BRS_tOBanks").NewRow()
                dsFlds.Tables("BRS_tOBanks").Rows.Add(drNewRow)
            End If
            Dim dr8 As DataRow = dsFlds.Tables("BRS_tOBanks").Rows(0)
            TXTBnkID.Text = FnChkDBNull(dr8("BnkID"), "String")
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNewRow)
            End If
            Dim dr3 As DataRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            TXTreturncharge.Text = FnChkDBNull(dr3("returncharge"), "String")
            TXTremarks.Text = FnChkDBNull(dr3("remarks"), "String")
            HDNhidden.Value = FnChkDBNull(dr3("hidden"), "String")
            btnHidden.Value = FnChkDBNull(dr3("DataGrid1"), "String")
            ' The grid is rebuilt only when there is stored grid XML. A DataGrid bound to a
            ' DataSet with no DataMember shows the set's first table. When the XML is empty,
            ' Visible is left as it was.
            If (FnChkDBNull(dr3("DataGrid1"), "String")) <> ("") Then
                datagrid1.Visible = True
                Dim dsthetabledata As DataSet = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = dsthetabledata
                datagrid1.DataBind()

            End If
            HDNGenNum.Value = FnChkDBNull(dr3("GenNum"), "String")

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNewRow)
            End If
            Dim dr5 As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(dr5("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(dr5("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(dr5("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(dr5("DisableAll"), "String")
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNewRow)
            End If
            ' FnGetOMTaskGroup receives the dataset after every control has been filled, so it
            ' works on the values just loaded.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This has no statements. FnShowNonKeyFlds still calls the parent-form methods like this one
    ''' on every mode change.
    ''' </summary>
    Public Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Resets the detail controls and the grid. Binding the grid to Nothing empties its rows.
    ''' TXTBRID, TTDReturnDate, TXTreturncharge and HDNGenNum are not cleared here.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            datagrid1.DataSource = Nothing
            datagrid1.DataMember = Nothing
            datagrid1.DataBind()
            CBOReturnReason.ClearSelection()
            TXTremarks.Text = ""
            HDNhidden.Value = ""
            btnHidden.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""

        Catch
            Throw
        End Try
    End Function
    Public Function FnClearParentFrmKeyCtls()
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Clears the key fields: lodgement date, description, instrument number, bank and amount.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            TTDLodgementdate.Text = ""
            CBODescr.ClearSelection()
            TXTInstrNo.Text = ""
            TXTBnkID.Text = ""
            TXTTxnAmount.Text = ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Focus moves to TXTBRID only when it is enabled. Both branches of IsChildPage take the same
    ''' path.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If CType(TXTBRID, TextBox).Enabled Then
                    SetFocus("TXTBRID")
                End If
            Else
                If CType(TXTBRID, TextBox).Enabled Then
                    SetFocus("TXTBRID")
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Enables or disables the detail controls and the update button together. BTNupdate uses
    ''' Disabled rather than Enabled, so the flag is negated for it.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            CType(TXTBRID, TextBox).Enabled = Enabled
            TTDReturnDate.Enabled = Enabled
            CBOReturnReason.Enabled = Enabled
            CType(TXTreturncharge, TextBox).Enabled = Enabled
            CType(TXTremarks, TextBox).Enabled = Enabled
            BTNupdate.Disabled = Not Enabled

        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets both buttons to one state. FnEnableCtls and FnEnableKeyCtls also set these buttons, so
    ''' whichever method runs last decides their final state.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            BTNfilter.Disabled = Not Enabled
            BTNupdate.Disabled = Not Enabled
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Toggles the key inputs and the filter button. TXTInstrNo and TXTBnkID are cleared by
    ''' FnClearKeyCtls but are not toggled here.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TTDLodgementdate.Enabled = Enabled
            CBODescr.Enabled = Enabled
            CType(TXTTxnAmount, TextBox).Enabled = Enabled
            BTNfilter.Disabled = Not Enabled
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only when SetXml is True, copies one cell, column CtlName from row 0 of table TableName,
    ''' into Hdnxml. When SetXml is False, nothing happens. For example, ("DataGrid1", "TBLCONTROL",
    ''' True) puts the grid XML into Hdnxml. The table, the column and row 0 must all exist.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, _
        ByVal SetXml As Boolean)
        Try
            If SetXml Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0)(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets every column of row 0 in every table to an empty string rather than DBNull, adding rows
    ''' where tables are empty. Unlike FnAssignToDataset, it also blanks filter, update, hdn1, hdn2
    ''' and hdn3. ProcClearOMTaskDS then handles the TBLOMTASK row.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            If dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
                dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(drNewRow)
            End If
            Dim dr1 As DataRow = dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
            dr1("BRID") = ""
            dr1("InstrNo") = ""
            dr1("TxnAmount") = ""
            dr1("ReturnDate") = ""
            dr1("ReturnReason") = ""
            If dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
                dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(drNewRow)
            End If
            Dim dr2 As DataRow = dsFlds.Tables("BRS_tOWClrEntryHdr").Rows(0)
            dr2("Lodgementdate") = ""
            If dsFlds.Tables("SAM_tGeneral").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("SAM_tGeneral").NewRow()
                dsFlds.Tables("SAM_tGeneral").Rows.Add(drNewRow)
            End If
            Dim dr7 As DataRow = dsFlds.Tables("SAM_tGeneral").Rows(0)
            dr7("Descr") = ""
            If dsFlds.Tables("BRS_tOBanks").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("BRS_tOBanks").NewRow()
                dsFlds.Tables("BRS_tOBanks").Rows.Add(drNewRow)
            End If
            Dim dr8 As DataRow = dsFlds.Tables("BRS_tOBanks").Rows(0)
            dr8("BnkID") = ""
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNewRow)
            End If
            Dim dr3 As DataRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            dr3("filter") = ""
            dr3("returncharge") = ""
            dr3("remarks") = ""
            dr3("update") = ""
            dr3("hidden") = ""
            dr3("hdn1") = ""
            dr3("hdn2") = ""
            dr3("hdn3") = ""
            dr3("DataGrid1") = ""
            dr3("GenNum") = ""
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNewRow)
            End If
            Dim dr5 As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            dr5("HDU_PK_ID") = ""
            dr5("URL") = ""
            dr5("DynTlBrChange") = ""
            dr5("DisableAll") = ""
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drNewRow As DataRow
                drNewRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNewRow)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Records which grid rows are checked and returns how many. It rebuilds the grid's data from
    ''' btnHidden's XML and sets Returned to "Y" or "N" per row, from the check1 checkbox in cell 1.
    ''' For example, three rows with the first and third checked give Y, N, Y and a result of 2.
    ''' When btnHidden is empty, nothing runs and the function yields 0, the Integer default.
    ''' </summary>
    Function FnGridUpdate() As Integer
        Try
            Dim dsthetableheader As DataSet
            Dim countrows As Integer

            dsthetableheader = New DataSet
            countrows = 0
            Dim i As Integer
            If btnHidden.Value <> "" Then

                dsthetableheader = objthedll.FnXMLToDS(btnHidden.Value, "")

                ' Grid item i must correspond to ITEMDET row i. This holds when the grid was bound
                ' from this same XML.
                For i = 0 To datagrid1.Items.Count - 1
                    If CType(datagrid1.Items(i).Cells(1).FindControl("check1"), CheckBox).Checked = True Then
                        dsthetableheader.Tables("ITEMDET").Rows(i)("Returned") = "Y"
                        countrows = countrows + 1
                    Else
                        dsthetableheader.Tables("ITEMDET").Rows(i)("Returned") = "N"
                    End If
                Next

                ' Writing the XML back makes the flags survive the postback. FnAssignToDataset
                ' later copies them into TBLCONTROL.DataGrid1.
                btnHidden.Value = dsthetableheader.GetXml
                datagrid1.DataSource = dsthetableheader
                ' Rebinding shows the updated data, and the checkboxes reflect whatever the grid
                ' template binds from Returned.
                datagrid1.DataBind()
                Return countrows

            End If


        Catch Ex As Exception

            Throw
        End Try
    End Function



    ''' <summary>
    ''' Switches the page between key entry and detail editing. Detail groups get ShwNonKeyflds and
    ''' key groups get its negation. On a child page, all parent-form groups are disabled instead.
    ''' For example, ShwNonKeyflds True enables the detail controls and BTNupdate, disables the key
    ''' inputs and BTNfilter, and focuses TXTBRID. False does the reverse and calls
    ''' FnFocusToFirstKCtl.
    ''' </summary>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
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

            ' FnEnableKeyCtls runs after FnEnableCtls. Because each sets a different button, the
            ' update and filter buttons always end in opposite states.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)

            ' Passing IsSetFocus False changes enablement without moving the cursor.
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
