' The page keeps the whole form in one DataSet, dsFlds, and moves values between it and the
' controls. FnInitDataset builds five tables, each with a single row of string columns.
' FnAssignToDataset copies the controls into row 0 of every table, and FnRetriveFromDs copies row
' 0 back into the controls. FnDeleteValues captures the form, sends it as an XML string to
' objOMan.FnDeleteFrmDB and reloads dsFlds from the XML it returns. The remaining methods clear,
' enable or focus groups of controls; the key fields (lodgement date, type, branch, batch) are
' handled separately from the entry fields and the lookup buttons.
Imports System.Data.SqlClient
Imports TT.BusinessRules
Imports TTsnk.Log
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTsnk

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

    '---------------------------------------------------------------------
    'Class/Table Name       : UL_tOWClrEntry
    'Table(s) Used         	: BRS_tOWClrEntry 
    'Created Date           : 03 July 2013 
    '--------------------------------------------------------------------
    'Purpose                :  Add/Edit/Delete/View for UL_tOWClrEntry
    '--------------------------------------------------------------------

#Region "Special methods"
    ''' <summary>
    ''' Returns the first element of the array that FnDeleteFrmDB returns. The second element is XML
    ''' that is parsed back into dsFlds, so the dataset reflects the result of the delete call.
    ''' </summary>
    Public Function FnDeleteValues() As String

        ' Each method in this file wraps its body in Try with a bare Throw in the Catch. The
        ' original exception, with its stack trace, always reaches the caller unchanged.
        Try
            ' The controls are copied in first so the dataset sent for deletion holds what is on
            ' screen, including the key fields.
            FnAssignToDataset()

            ' The stamp is the current date formatted with Global_asax.DateFormat, then two
            ' spaces, then TimeOfDay.ToString. For example, the date text followed by "
            ' 14:05:09.1234567"; the fraction part appears only when it is nonzero.
            FnChangeColValues("evDateTime", Format(Now.Date(), Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strOutPut() As String
            ' dsFlds is serialised together with ColnEntVar into one XML string. StrErrMsg and
            ' blnAllowOverride travel with the call.
            strOutPut = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 of the returned array must exist. If the array has fewer than two
            ' elements, the index raises an exception, which the Catch rethrows. The parse writes
            ' into ColnEntVar and dsFlds.
            objXmlMsg.FuncGetXMLString(strOutPut(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strOutPut(0)

            ' Runs last, after dsFlds has been reloaded from the returned XML, so it works on the
            ' values as they are after the delete.
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Dataset Functions"
    '----------------------------------------------------------------------------------------------
    'Purpose                :  Initializes dataset with column names
    '----------------------------------------------------------------------------------------------
    Public Function FnInitDataset()
        Try
            Dim drwNew As DataRow
            Dim cols As DataColumnCollection

            ' A new DataSet replaces any earlier one, so values held in dsFlds before this call
            ' are lost. The DataSetName DETAIL becomes the root element name when the dataset is
            ' written as XML.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            ''##########################################################################################################################################################
            ''brs_tOWClrEntryHdr
            ''########################################################################################################################################################
            dsFlds.Tables.Add("BRS_tOWClrEntryHdr")
            ' Each table gets its one row before its columns are defined. Columns added later give
            ' that row DBNull in every cell until FnAssignToDataset writes it.
            drwNew = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
            dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(drwNew)

            cols = dsFlds.Tables("BRS_tOWClrEntryHdr").Columns
            With cols
                ' Every column in every table is typed as String. Dates and amounts are kept as
                ' the entered text, with no type conversion at this stage.
                .Add("Lodgementdate", Type.GetType("System.String"))
                .Add("Type", Type.GetType("System.String"))
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("BatchID", Type.GetType("System.String"))
                .Add("SubBatchID", Type.GetType("System.String"))
                .Add("DPrdID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("DAcctID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("BatchTotalAmount", Type.GetType("System.String"))
                ' HdnSubBatchID holds the hidden field's value, kept apart from the SubBatchID
                ' textbox value.
                .Add("HdnSubBatchID", Type.GetType("System.String"))

            End With
            '##########################################################################################################################################################
            ''BRS_tOWClrEntrydtl
            ''########################################################################################################################################################
            dsFlds.Tables.Add("BRS_tOWClrEntrydtl")
            ' The detail table holds one row: the instrument currently being entered. The grid's
            ' list of rows travels separately as one string in TBLCONTROL.
            drwNew = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
            dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(drwNew)

            cols = dsFlds.Tables("BRS_tOWClrEntrydtl").Columns
            With cols
                .Add("Rownum", Type.GetType("System.String")) '0
                .Add("InstrType", Type.GetType("System.String"))
                .Add("InstrNo", Type.GetType("System.String"))
                .Add("IssueDate", Type.GetType("System.String"))
                .Add("TxnAmount", Type.GetType("System.String"))
                .Add("DDrawBankCode", Type.GetType("System.String"))
                .Add("DrawBankCode", Type.GetType("System.String"))
                .Add("DDrawBankBranchCode", Type.GetType("System.String"))
                .Add("DrawBankBranchCode", Type.GetType("System.String"))
                .Add("Drawername", Type.GetType("System.String"))
                ' These five columns repeat header values. FnAssignToDataset fills them from the
                ' same textboxes as the header columns.
                .Add("SubBatchID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("DAcctID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("BatchTotalAmount", Type.GetType("System.String"))
            End With
            ' TBLCONTROL has a single column that carries the grid's contents as one string taken
            ' from btnHidden.
            dsFlds.Tables.Add("TBLCONTROL")
            drwNew = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwNew)

            cols = dsFlds.Tables("TBLCONTROL").Columns
            With cols
                .Add("DataGrid1", Type.GetType("System.String"))
            End With
            ' TBLCONTROLDEF holds the values of four hidden fields so they survive the trip
            ' through the dataset.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            drwNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwNew)

            cols = dsFlds.Tables("TBLCONTROLDEF").Columns
            With cols
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                'Disable All fields
                .Add("DisableAll", Type.GetType("System.String"))

            End With
            ' No code in this method writes the TBLOMTASK columns. The row is filled by
            ' ProcClearOMTaskDS and read by FnGetOMTaskGroup.
            dsFlds.Tables.Add("TBLOMTASK")
            drwNew = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drwNew)

            cols = dsFlds.Tables("TBLOMTASK").Columns
            With cols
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
    '----------------------------------------------------------------------------------------------
    'Purpose                :  Assigns the values from the aspx page to the dataset
    '----------------------------------------------------------------------------------------------
    Public Function FnAssignToDataset()
        Try
            ''###################################################################################################################################################################
            'BRS_tOWClrEntryHdr
            ''###################################################################################################################################################################
            Dim drKey As DataRow
            ' Guard so that Rows(0) exists even if the table was emptied, for example by reloading
            ' from XML. When a table has more than one row, only the first is written.
            If dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Count <= 0 Then
                drKey = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
                dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(drKey)
            End If
            ' Text is copied as entered. An empty textbox stores "" rather than DBNull.
            With dsFlds.Tables("BRS_tOWClrEntryHdr").Rows(0)
                .Item("Lodgementdate") = TTDLodgementdate.Text.ToString
                ' CBOType needs a selected item. With none, SelectedItem is Nothing and reading
                ' Value throws, which is rethrown. The same rule holds for CBOInstrType below.
                .Item("Type") = CBOType.SelectedItem.Value().ToString
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("BatchID") = TXTBatchID.Text.ToString
                ' SubBatchID is written into both the header table and the detail table from the
                ' same textbox.
                .Item("SubBatchID") = TXTSubBatchID.Text.ToString
                .Item("DPrdID") = DTXTPrdID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("BatchTotalAmount") = TXTBatchTotalAmount.Text.ToString
                .Item("HdnSubBatchID") = HdnSubBatchID.Value.ToString
            End With
            ''###################################################################################################################################################################
            'BRS_tOWClrEntrydtl
            ''###################################################################################################################################################################
            Dim drDtl As DataRow
            If dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Count <= 0 Then
                drDtl = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
                dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(drDtl)
            End If
            With dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
                ' The row number comes from a hidden field, not from a visible control.
                .Item("Rownum") = HDNRownum.Value.ToString
                .Item("InstrType") = CBOInstrType.SelectedItem.Value().ToString
                .Item("InstrNo") = TXTInstrNo.Text.ToString
                .Item("IssueDate") = TTDIssueDate.Text.ToString
                .Item("TxnAmount") = TXTTxnAmount.Text.ToString
                .Item("DDrawBankCode") = DTXTDrawBankCode.Text.ToString
                .Item("DrawBankCode") = TXTDrawBankCode.Text.ToString
                .Item("DDrawBankBranchCode") = DTXTDrawBankBranchCode.Text.ToString
                .Item("DrawBankBranchCode") = TXTDrawBankBranchCode.Text.ToString
                .Item("Drawername") = TXTDrawername.Text.ToString
                .Item("SubBatchID") = TXTSubBatchID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                .Item("BatchTotalAmount") = TXTBatchTotalAmount.Text.ToString
            End With
            ''###################################################################################################################################################################
            'TBLCONTROL
            ''###################################################################################################################################################################
            Dim drControl As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drControl = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drControl)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The name "datagrid1" still finds the DataGrid1 column. Column lookup by name
                ' ignores case when only one column matches.
                .Item("datagrid1") = btnHidden.Value.ToString
            End With
            ''###################################################################################################################################################################
            'TBLCONTROLDEF
            ''###################################################################################################################################################################
            Dim drControlDef As DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drControlDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' The hidden-field values are stored as strings so FnRetriveFromDs can put them
                ' back after a round trip.
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HDNDynTlBrChange.Value.ToString
                'Disable All fields
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With
            ''###################################################################################################################################################################
            'TBLOMTASK
            ''###################################################################################################################################################################
            Dim drOmTask As DataRow
            ' For TBLOMTASK only a row is guaranteed here. Its values are set by
            ' ProcClearOMTaskDS, which receives the whole dataset after the other tables are
            ' filled.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOmTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOmTask)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function


    '----------------------------------------------------------------------------------------------
    'Purpose                  :  Get the command arguments from the aspx page and assign
    'Arguments              	: dsMain - previously created dataset validate and assign it 
    '----------------------------------------------------------------------------------------------
    Public Function FnRetriveFromDs()
        Try
            Dim dsDetails As DataSet
            Dim strKeyVal As String

            Dim strKeys() As String
            '#####################################################################################################
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")


            '#####################################################################################################
            Dim dr_BRS_tOWClrEntryHdr As DataRow

            ' If a row has to be created here, every cell is DBNull. Each control then receives
            ' whatever FnChkDBNull returns for DBNull.
            If dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Count <= 0 Then
                dr_BRS_tOWClrEntryHdr = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
                dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(dr_BRS_tOWClrEntryHdr)
            End If
            With dsFlds.Tables("BRS_tOWClrEntryHdr").Rows(0)
                TTDLodgementdate.Text = FnChkDBNull(.Item("Lodgementdate"), "String")
                ' The old selection is cleared first. Otherwise marking another item as selected
                ' would leave two selected items in the list.
                CBOType.ClearSelection()
                ' FindByValue returns Nothing when no item has the stored value. Setting Selected
                ' then throws, so the stored Type must match one of the list's item values.
                CBOType.Items.FindByValue(FnChkDBNull(.Item("Type"), "String")).Selected = True
                DTXTBrID.Text = FnChkDBNull(.Item("DBrID"), "String")
                TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
                TXTBatchID.Text = FnChkDBNull(.Item("BatchID"), "String")
                DTXTPrdID.Text = FnChkDBNull(.Item("DPrdID"), "String")
                TXTPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                DTXTAcctID.Text = FnChkDBNull(.Item("DAcctID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                TXTBatchTotalAmount.Text = FnChkDBNull(.Item("BatchTotalAmount"), "String")
                ' SubBatchID, AcctID, DAcctID, PrdID and BatchTotalAmount are set here from the
                ' header row. The detail block below sets them again, so the detail row's values
                ' are what finally appear.
                TXTSubBatchID.Text = FnChkDBNull(.Item("SubBatchID"), "String")
                HdnSubBatchID.Value = FnChkDBNull(.Item("HdnSubBatchID"), "String")
            End With
            '#####################################################################################################

            '#####################################################################################################
            '#####################################################################################################
            Dim dr_BRS_tOWClrEntrydtl As DataRow

            If dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Count <= 0 Then
                dr_BRS_tOWClrEntrydtl = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
                dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(dr_BRS_tOWClrEntrydtl)
            End If
            With dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
                ' The row number goes back into the hidden field so the next FnAssignToDataset
                ' carries it through unchanged.
                HDNRownum.Value = FnChkDBNull(.Item("Rownum"), "String")
                CBOInstrType.ClearSelection()
                ' Same rule as for CBOType: a stored InstrType that matches no item value makes
                ' this line throw.
                CBOInstrType.Items.FindByValue(FnChkDBNull(.Item("InstrType"), "String")).Selected = True

                TXTInstrNo.Text = FnChkDBNull(.Item("InstrNo"), "String")
                TTDIssueDate.Text = FnChkDBNull(.Item("IssueDate"), "String")
                TXTTxnAmount.Text = FnChkDBNull(.Item("TxnAmount"), "String")


                DTXTDrawBankCode.Text = FnChkDBNull(.Item("DDrawBankCode"), "String")

                TXTDrawBankCode.Text = FnChkDBNull(.Item("DrawBankCode"), "String")
                DTXTDrawBankBranchCode.Text = FnChkDBNull(.Item("DDrawBankBranchCode"), "String")
                TXTDrawBankBranchCode.Text = FnChkDBNull(.Item("DrawBankBranchCode"), "String")

                TXTDrawername.Text = FnChkDBNull(.Item("Drawername"), "String")

                ' This overwrites the header's SubBatchID. If the two rows differ, the detail
                ' value is the one shown.
                TXTSubBatchID.Text = FnChkDBNull(.Item("SubBatchID"), "String")




                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                DTXTAcctID.Text = FnChkDBNull(.Item("DAcctID"), "String")

                TXTPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                TXTBatchTotalAmount.Text = FnChkDBNull(.Item("BatchTotalAmount"), "String")

            End With
            '#####################################################################################################
            '#####################################################################################################
            Dim dr_TBLCONTROL As DataRow

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr_TBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr_TBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The hidden field always gets the stored string, even when it is empty. The grid
                ' is rebound only when the string is not empty.
                btnHidden.Value = FnChkDBNull(.Item("DataGrid1"), "String")
                ' When the string is empty, the grid's Visible setting and binding are left as
                ' they were.
                If FnChkDBNull(.Item("DataGrid1"), "String") <> "" Then
                    datagrid1.Visible = True
                    ' objTdll.FnXMLToDS turns the stored string into a DataSet. With no DataMember
                    ' set, the DataGrid binds to the first table of that DataSet.
                    Dim dt As DataSet = objTdll.FnXMLToDS(btnHidden.Value, "")
                    datagrid1.DataSource = dt
                    datagrid1.DataBind()
                    ' Once the grid has rows, focus moves to the instrument type to start the next
                    ' entry.
                    SetFocus("CBOInstrType")
                End If

            End With
            '#####################################################################################################
            '#####################################################################################################
            Dim dr_TBLCONTROLDEF As DataRow

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dr_TBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr_TBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' These hidden fields are restored from the dataset so their values stay the same
                ' across the round trip.
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HDNDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")

            End With
            '#####################################################################################################
            '#####################################################################################################
            Dim dr_TBLOMTASK As DataRow

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dr_TBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr_TBLOMTASK)
            End If
            ' Called only after TBLOMTASK is sure to have a row, and with the whole dataset rather
            ' than one table.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Form Control Functions"

    Public Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function
    Public Function FnClearCtls()
        Try
            ' The page index is reset to 0 and an empty string is bound. A string enumerates its
            ' characters, and "" has none, so the grid renders no rows.
            datagrid1.AllowCustomPaging = True
            datagrid1.CurrentPageIndex = 0
            datagrid1.DataSource = ""
            datagrid1.DataBind()
            ' Clearing btnHidden means the next FnAssignToDataset stores "" in DataGrid1.
            ' FnRetriveFromDs then skips rebinding the grid.
            btnHidden.Value = ""
            DTXTPrdID.Text = ""
            TXTPrdID.Text = ""
            DTXTAcctID.Text = ""
            TXTAcctID.Text = ""
            TXTSubBatchID.Text = ""
            TXTBatchTotalAmount.Text = ""
            ' The lodgement date, type and branch controls are not touched here. The batch ID is
            ' cleared separately by FnClearKeyCtls.
            CBOInstrType.ClearSelection()


            TXTInstrNo.Text = ""
            TXTTxnAmount.Text = ""
            DTXTDrawBankCode.Text = ""
            TXTDrawBankCode.Text = ""
            DTXTDrawBankBranchCode.Text = ""

            TXTDrawBankBranchCode.Text = ""
            TXTDrawername.Text = ""
            ' The four hidden definition fields are emptied along with the entry fields.
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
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
    Public Function FnClearKeyCtls()
        Try
            ' Of the key controls, only the batch ID textbox is cleared.
            TXTBatchID.Text = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage = True Then
                ' Focus is set only when TXTPrdID is enabled. Otherwise this method focuses no
                ' control.
                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")
            Else
                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")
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
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try


            ' One flag drives the grid and the editable entry fields, including TXTTotamt. The
            ' D-prefixed textboxes and the key fields are not changed here.
            datagrid1.Enabled = Enabled
            TXTPrdID.Enabled = Enabled

            TXTAcctID.Enabled = Enabled

            TXTBatchTotalAmount.Enabled = Enabled
            CBOInstrType.Enabled = Enabled
            TXTInstrNo.Enabled = Enabled
            TTDIssueDate.Enabled = Enabled
            TXTTxnAmount.Enabled = Enabled
            TXTDrawBankCode.Enabled = Enabled
            TXTDrawBankBranchCode.Enabled = Enabled
            TXTDrawername.Enabled = Enabled
            TXTTotamt.Enabled = Enabled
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
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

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
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            ' The key fields are enabled or disabled together, separately from the entry fields in
            ' FnEnableCtls.
            TTDLodgementdate.Enabled = Enabled
            CBOType.Enabled = Enabled
            TXTBrID.Enabled = Enabled
            TXTBatchID.Enabled = Enabled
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


            ' Disabled is the inverse of Enabled, and the class follows it. For example,
            ' Enabled=False gives Disabled=True and class finddisabled; Enabled=True gives find.
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBrID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
            End If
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


            ' The same pattern is applied to the four lookup buttons for product, account, drawee
            ' bank and drawee bank branch, so their look matches their state.
            TTFTXTPrdID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled
            TTFTXTDrawBankCode.Disabled = Not Enabled

            TTFTXTDrawBankBranchCode.Disabled = Not Enabled


            ' The Class attribute is removed from all four buttons before a new one is added, so
            ' each ends with exactly one class value.
            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTXTAcctID.Attributes.Remove("Class")
            TTFTXTDrawBankCode.Attributes.Remove("Class")
            TTFTXTDrawBankBranchCode.Attributes.Remove("Class")

            If Enabled Then
                TTFTXTPrdID.Attributes.Add("Class", "find")
                TTFTXTAcctID.Attributes.Add("Class", "find")
                TTFTXTDrawBankCode.Attributes.Add("Class", "find")
                TTFTXTDrawBankBranchCode.Attributes.Add("Class", "find")

            Else
                TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
                TTFTXTDrawBankCode.Attributes.Add("Class", "finddisabled")
                TTFTXTDrawBankBranchCode.Attributes.Add("Class", "finddisabled")

            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            ' Only a True SetXml does anything. It copies row 0's CtlName cell from TableName into
            ' Hdnxml; False leaves Hdnxml unchanged.
            If SetXml Then
                ' The table must exist and have a row. A DBNull cell cannot be converted to
                ' String, so the assignment throws and the error is rethrown.
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0)(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function


#End Region

End Class
