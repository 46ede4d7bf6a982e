' Moves the page's form state to and from the field dsFlds, a DataSet of five named tables, each
' used as a single row at index 0. FnInitDataset builds the schema and must run before the other
' methods, because they look tables and columns up by name. FnAssignToDataset copies control
' values into the rows, and FnRetriveFromDs copies them back onto the controls, rebuilding
' datagrid1 from XML held in a hidden field. FnClearCtls resets the detail controls, and
' FnClearKeyCtls resets the key and range inputs. The column names here must match the keys used
' in both copy methods exactly.
Imports System.Data
Imports System.Web
Imports System.Web.Mail
Imports System.Math
Imports System.Web.UI.WebControls
Imports BRS.BusinessLogic
Imports BRS.BusinessFacade

Partial Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds a fresh dsFlds with one blank row per table. Rows are added before their columns, so
    ''' every column on those rows starts as DBNull until FnAssignToDataset fills it.
    ''' </summary>
    Public Function FnInitDataset()

        Try

            ' Assigning a new DataSet drops whatever dsFlds held before, so calling this after
            ' FnAssignToDataset loses the captured values.
            dsFlds = New DataSet
            Dim drwNew As DataRow

            'Details Table
            dsFlds.DataSetName = "DETAIL"
            ' DataSet and table names are plain strings; FnAssignToDataset and FnRetriveFromDs
            ' repeat them literally, so a rename must be made in all three places.
            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            drwNew = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
            ' The row exists before any column does; columns added afterwards still appear on it,
            ' holding DBNull.
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwNew)
            Dim colColl As DataColumnCollection
            colColl = dsFlds.Tables("BRS_tBillsReceivDet").Columns
            With colColl
                .Add("DBrID", GetType(System.String))
                .Add("BrID", GetType(System.String))
                .Add("DBRSPrdId", GetType(System.String))
                .Add("BRSPrdId", GetType(System.String))
                .Add("DBRSAcctID", GetType(System.String))
                .Add("BRSAcctID", GetType(System.String))
                .Add("InstrStat", GetType(System.String))
                .Add("InstrStatDt", GetType(System.String))
                ' InstrRealzAmt, CommAmt and TotalChequeAmount are Double, filled from
                ' NumericValue, while InstrAmt and NetTransAmt stay String because they come from
                ' label text.
                .Add("InstrRealzAmt", GetType(System.Double))
                .Add("CommAmt", GetType(System.Double))
                .Add("WaiveOthBnkChrg", GetType(System.String))
                .Add("OthBnkChrg", GetType(System.String))
                .Add("InstrNo", GetType(System.String))
                .Add("InstrTypCd", GetType(System.String))
                .Add("BRDID", GetType(System.String))
                .Add("DrawnBnk", GetType(System.String))
                .Add("DrawnBr", GetType(System.String))
                .Add("InstrAmt", GetType(System.String))
                .Add("InstrDepDt", GetType(System.String))
                .Add("NetTransAmt", GetType(System.String))
                .Add("TotalChequeAmount", GetType(System.Double))
                .Add("ToChequeNo", GetType(System.String))
            End With

            'Control Table
            dsFlds.Tables.Add("TBLCONTROL")
            drwNew = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwNew)
            colColl = dsFlds.Tables("TBLCONTROL").Columns
            With colColl
                .Add("UptoDate", GetType(System.String))
                .Add("ValueDate", GetType(System.String))
                .Add("OpBrId", GetType(System.String))
                ' The column name ends with a space; the reads and writes of TXTSelect use "Select
                ' " with the same space, and a lookup without it would not find this column.
                .Add("Select ", GetType(System.String))
                .Add("MultiSelect", GetType(System.String))
                .Add("TransDate", GetType(System.String))
                .Add("RealAmt", GetType(System.String))
                .Add("GrdValid", GetType(System.String))
                .Add("hdnaccdet", GetType(System.String))
                ' Four columns per grid hold its XML, totals XML, deleted-row list and record
                ' count, so the grid can be rebuilt from the dataset.
                .Add("GrdActDet_GrdXml", GetType(System.String))
                .Add("GrdActDet_TotXml", GetType(System.String))
                .Add("GrdActDet_DelRows", GetType(System.String))
                ' Integer-typed so GetRecCnt is stored as a number; FnRetriveFromDs reads it back
                ' with the "Int32" type name.
                .Add("GrdActDet_GridRecCnt", GetType(System.Int32))
                .Add("DataGrid1", GetType(System.String))
                .Add("GrdStatUpd_GrdXml", GetType(System.String))
                .Add("GrdStatUpd_TotXml", GetType(System.String))
                .Add("GrdStatUpd_DelRows", GetType(System.String))
                .Add("GrdStatUpd_GridRecCnt", GetType(System.Int32))
            End With
            'Ref Table
            dsFlds.Tables.Add("BRS_tInstrAcctLink")
            drwNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwNew)
            colColl = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With colColl
                .Add("BRDID_BRS_tInstrAcctLink", GetType(System.String))
                .Add("BRID_BRS_tInstrAcctLink", GetType(System.String))
                .Add("PRDID", GetType(System.String))
                .Add("AcctID", GetType(System.String))
                .Add("AMT", GetType(System.String))
                .Add("OprtnID", GetType(System.String))
                .Add("AcctRealzAmt", GetType(System.Double))
                .Add("Remarks", GetType(System.String))
            End With

            'ControlDef Table
            dsFlds.Tables.Add("TBLCONTROLDEF")
            drwNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwNew)
            colColl = dsFlds.Tables("TBLCONTROLDEF").Columns
            With colColl
                .Add("HDU_PK_ID", GetType(System.String))
                .Add("URL", GetType(System.String))
                .Add("DynTlBrChange", GetType(System.String))
                .Add("DisableAll", GetType(System.String))
            End With
            'Control Tran Table
            dsFlds.Tables.Add("TBLOMTASK")
            drwNew = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drwNew)
            colColl = dsFlds.Tables("TBLOMTASK").Columns
            With colColl
                .Add("CTLID", GetType(System.String))
                .Add("ENABLE", GetType(System.String))
                .Add("VISIBLE", GetType(System.String))
                .Add("READONLY", GetType(System.String))
                .Add("ROWHIDE", GetType(System.String))
                .Add("CLEARCTL", GetType(System.String))
                .Add("FOCUSTOCTRL", GetType(System.String))
            End With
        Catch Exp As Exception

            ' Rethrows the same exception unchanged, so callers see the original failure and stack
            ' trace.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes every mapped control into row 0 of its table, adding a row first when a table is
    ''' empty so that Rows(0) never fails on a dataset that was cleared or filled from elsewhere.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim drwDetail As DataRow
            Dim drwComm As DataRow
            Dim drwAcctLink As DataRow
            Dim drwRef As DataRow
            Dim drwControl As DataRow
            Dim drwOMTask As DataRow
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwDetail)
            End If
            drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            drwDetail("DBrID") = DTXTBrID.Text.ToString()
            drwDetail("BrID") = TXTBrID.Text.ToString()
            drwDetail("DBRSPrdId") = DTXTBRSPrdId.Text.ToString()
            drwDetail("BRSPrdId") = TXTBRSPrdId.Text.ToString()
            drwDetail("DBRSAcctID") = DTXTBRSAcctID.Text.ToString()
            drwDetail("BRSAcctID") = TXTBRSAcctID.Text.ToString()
            ' SelectedItem is Nothing when no status is chosen, and reading .Value then throws;
            ' the Catch rethrows it, so a status must be selected before this runs.
            drwDetail("InstrStat") = CBOInstrStat.SelectedItem.Value.ToString()
            drwDetail("InstrStatDt") = TTDInstrStatDt.Text.ToString()
            ' NumericValue goes into a Double column, while the typed text of the same control is
            ' not stored.
            drwDetail("InstrRealzAmt") = TTNInstrRealzAmt.NumericValue
            drwDetail("CommAmt") = TTNCommAmt.NumericValue
            ' The checkbox is stored as the string FnRtnBlnValue returns; FnRetriveFromDs turns it
            ' back with FnSetBlnValue.
            drwDetail("WaiveOthBnkChrg") = FnRtnBlnValue(CHKWaiveOthBnkChrg)
            drwDetail("OthBnkChrg") = LBLOthBnkChrg.Text.ToString()
            drwDetail("InstrNo") = LBLInstrNo.Text.ToString()
            drwDetail("InstrTypCd") = LBLInstrTypCd.Text.ToString()
            drwDetail("BRDID") = LBLBRDID.Text.ToString()
            drwDetail("DrawnBnk") = LBLDrawnBnk.Text.ToString()
            drwDetail("DrawnBr") = LBLDrawnBr.Text.ToString()
            drwDetail("InstrAmt") = LBLInstrAmt.Text.ToString()
            drwDetail("InstrDepDt") = LBLInstrDepDt.Text.ToString()
            drwDetail("NetTransAmt") = LBLNetTransAmt.Text.ToString()
            drwDetail("TotalChequeAmount") = TTNTotalChequeAmount.NumericValue
            drwDetail("ToChequeNo") = TTNToChequeNo.Text.ToString()

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                ' The missing row is created through drwComm, but the fields below are written
                ' through drwControl, which points at the same row 0.
                drwComm = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwComm)
            End If
            drwControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            drwControl("UptoDate") = TTDUptoDate.Text.ToString()
            drwControl("ValueDate") = TTDValueDate.Text.ToString()
            drwControl("OpBrId") = HDNOpBrId.Value.ToString()
            drwControl("Select ") = TXTSelect.Text.ToString()
            drwControl("MultiSelect") = HDNMultiSelect.Value.ToString()
            drwControl("TransDate") = HDNTransDate.Value.ToString()
            drwControl("RealAmt") = HDNRealAmt.Value.ToString()
            drwControl("GrdValid") = HDNGrdValid.Value.ToString()
            drwControl("hdnaccdet") = HDNhdnaccdet.Value.ToString()
            ' Captures the account-detail grid as XML, totals XML, deleted rows and record count;
            ' FnRetriveFromDs assigns the same four values back to the grid in the same order.
            drwControl("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
            drwControl("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
            drwControl("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
            drwControl("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt
            ' The DataGrid1 column holds the hidden field's text, which FnRetriveFromDs parses as
            ' XML to rebuild datagrid1.
            drwControl("DataGrid1") = btnHidden.Value.ToString()


            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drwAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwAcctLink)
            End If

            drwRef = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            drwRef("BRDID_BRS_tInstrAcctLink") = HDNBRDID_BRS_tInstrAcctLink.Value.ToString()
            drwRef("BRID_BRS_tInstrAcctLink") = LBLBRID_BRS_tInstrAcctLink.Text.ToString()
            drwRef("PRDID") = LBLPRDID.Text.ToString()
            drwRef("AcctID") = LBLAcctID.Text.ToString()
            drwRef("AMT") = LBLAMT.Text.ToString()
            drwRef("OprtnID") = LBLOprtnID.Text.ToString()
            drwRef("AcctRealzAmt") = TTNAcctRealzAmt.NumericValue
            ' Remarks are stored encoded; FnRetriveFromDs decodes them with the same objEncoder,
            ' so both directions must use the same encoder.
            drwRef("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwControl = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwControl)
            End If

            ' drwControl is reused here for the TBLCONTROLDEF row; the TBLCONTROL reference it
            ' held is no longer needed.
            drwControl = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drwControl("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
            drwControl("URL") = HDN_URL.Value.ToString()
            drwControl("DynTlBrChange") = HDNDynTlBrChange.Value.ToString()
            drwControl("DisableAll") = HDNDisableAll.Value.ToString()

            ' Only makes sure TBLOMTASK has a row; no control values are written into it here.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwOMTask)
            End If
            ' Receives the whole dataset, after every table has been given a row 0.
            ProcClearOMTaskDS(dsFlds)
        Catch Exp As Exception

            Throw
        End Try
    End Function
    ''' <summary>
    ''' Mirror of FnAssignToDataset: reads row 0 of each table (adding a blank row if none) and
    ''' pushes each value onto its control, passing FnChkDBNull the column's expected type name so
    ''' values left as DBNull by FnInitDataset can be read.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Dim drwDetail As DataRow
        Dim drwComm As DataRow
        Dim drwAcctLink As DataRow
        Dim drwRef As DataRow
        Dim drwControl As DataRow
        Dim drwOMTask As DataRow
        Try
            ' Status-bar texts come from FnRtnColValue by key and do not go through dsFlds.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwDetail)
            End If
            drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            DTXTBrID.Text = FnChkDBNull(drwDetail("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(drwDetail("BrID"), "String")
            DTXTBRSPrdId.Text = FnChkDBNull(drwDetail("DBRSPrdId"), "String")
            TXTBRSPrdId.Text = FnChkDBNull(drwDetail("BRSPrdId"), "String")
            DTXTBRSAcctID.Text = FnChkDBNull(drwDetail("DBRSAcctID"), "String")
            TXTBRSAcctID.Text = FnChkDBNull(drwDetail("BRSAcctID"), "String")
            ' Clearing first ensures only the found item ends up selected.
            CBOInstrStat.ClearSelection()
            ' FindByValue returns Nothing when no item has the stored value, for example a blank
            ' status, and setting Selected on Nothing throws; the stored InstrStat must match an
            ' item in CBOInstrStat.
            CBOInstrStat.Items.FindByValue(FnChkDBNull(drwDetail("InstrStat"), "String")).Selected = True
            TTDInstrStatDt.Text = FnChkDBNull(drwDetail("InstrStatDt"), "String")
            ' Double columns are shown by assigning the FnChkDBNull result to the text box's Text.
            TTNInstrRealzAmt.Text = FnChkDBNull(drwDetail("InstrRealzAmt"), "Double")
            TTNCommAmt.Text = FnChkDBNull(drwDetail("CommAmt"), "Double")
            FnSetBlnValue(CHKWaiveOthBnkChrg, FnChkDBNull(drwDetail("WaiveOthBnkChrg"), "String"))
            LBLOthBnkChrg.Text = FnChkDBNull(drwDetail("OthBnkChrg"), "String")
            LBLInstrNo.Text = FnChkDBNull(drwDetail("InstrNo"), "String")
            LBLInstrTypCd.Text = FnChkDBNull(drwDetail("InstrTypCd"), "String")
            LBLBRDID.Text = FnChkDBNull(drwDetail("BRDID"), "String")
            LBLDrawnBnk.Text = FnChkDBNull(drwDetail("DrawnBnk"), "String")
            LBLDrawnBr.Text = FnChkDBNull(drwDetail("DrawnBr"), "String")
            LBLInstrAmt.Text = FnChkDBNull(drwDetail("InstrAmt"), "String")
            LBLInstrDepDt.Text = FnChkDBNull(drwDetail("InstrDepDt"), "String")
            LBLNetTransAmt.Text = FnChkDBNull(drwDetail("NetTransAmt"), "String")
            TTNTotalChequeAmount.Text = FnChkDBNull(drwDetail("TotalChequeAmount"), "Double")
            TTNToChequeNo.Text = FnChkDBNull(drwDetail("ToChequeNo"), "String")
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwComm = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwComm)
            End If
            drwControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            TTDUptoDate.Text = FnChkDBNull(drwControl("UptoDate"), "String")
            TTDValueDate.Text = FnChkDBNull(drwControl("ValueDate"), "String")
            HDNOpBrId.Value = FnChkDBNull(drwControl("OpBrId"), "String")
            TXTSelect.Text = FnChkDBNull(drwControl("Select "), "String")
            HDNMultiSelect.Value = FnChkDBNull(drwControl("MultiSelect"), "String")
            HDNTransDate.Value = FnChkDBNull(drwControl("TransDate"), "String")
            HDNRealAmt.Value = FnChkDBNull(drwControl("RealAmt"), "String")
            HDNGrdValid.Value = FnChkDBNull(drwControl("GrdValid"), "String")
            HDNhdnaccdet.Value = FnChkDBNull(drwControl("hdnaccdet"), "String")
            ' Restores the grid in the order the values were captured; the record count uses the
            ' "Int32" type name to match its integer column.
            GRDGrdActDet.GetGridXml = FnChkDBNull(drwControl("GrdActDet_GrdXml"), "String")
            GRDGrdActDet.GetTotXml = FnChkDBNull(drwControl("GrdActDet_TotXml"), "String")
            GRDGrdActDet.GetDelRows = FnChkDBNull(drwControl("GrdActDet_DelRows"), "String")
            GRDGrdActDet.GetRecCnt = FnChkDBNull(drwControl("GrdActDet_GridRecCnt"), "Int32")
            btnHidden.Value = FnChkDBNull(drwControl("DataGrid1"), "String")
            ' The grid is made visible and rebound only when the hidden XML is non-empty;
            ' otherwise datagrid1 keeps its current visibility and data.
            If FnChkDBNull(drwControl("DataGrid1"), "String") <> "" Then
                datagrid1.Visible = True
                ' FnXMLToDS turns the stored XML back into a DataSet, and that DataSet becomes the
                ' grid's data source.
                Dim dsXML As DataSet = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = dsXML
                datagrid1.DataBind()
            End If


            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drwAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwAcctLink)
            End If
            drwRef = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(drwRef("BRDID_BRS_tInstrAcctLink"), "String")
            LBLBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(drwRef("BRID_BRS_tInstrAcctLink"), "String")
            LBLPRDID.Text = FnChkDBNull(drwRef("PRDID"), "String")
            LBLAcctID.Text = FnChkDBNull(drwRef("AcctID"), "String")
            LBLAMT.Text = FnChkDBNull(drwRef("AMT"), "String")
            LBLOprtnID.Text = FnChkDBNull(drwRef("OprtnID"), "String")
            TTNAcctRealzAmt.Text = FnChkDBNull(drwRef("AcctRealzAmt"), "Double")
            ' CStr makes the FnChkDBNull result a String before decoding, reversing the Encode
            ' done on save.
            MULRemarks.Text = objEncoder.Decode(CStr(FnChkDBNull(drwRef("Remarks"), "String")))

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwControl = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwControl)
            End If

            drwControl = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(drwControl("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(drwControl("URL"), "String")
            HDNDynTlBrChange.Value = FnChkDBNull(drwControl("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(drwControl("DisableAll"), "String")

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwOMTask)
            End If
            ' Passes the whole dataset to FnGetOMTaskGroup once TBLOMTASK is sure to have a row.
            FnGetOMTaskGroup(dsFlds)

            ' VB's And evaluates both sides, so datagrid1.Items.Count is read even when ToolTxt is
            ' not "M". The check runs after the rebind above, so the count reflects the freshly
            ' bound rows. FnGridFetch runs only when ToolTxt is "M" and the grid has at least one
            ' row.
            If ToolTxt.Value = "M" And datagrid1.Items.Count > 0 Then 'Bug_13268 
                FnGridFetch()
            End If
        Catch Exp As Exception

            Throw
        End Try
    End Function
    Public Function FnClearParentFrmCtls()
        Try

        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Resets the detail, grid, link and control-definition inputs. Branch, product and account
    ''' IDs, the two dates and the cheque total and number are left alone; FnClearKeyCtls clears
    ''' those.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            datagrid1.AllowCustomPaging = True
            ' Returning to page 0 before rebinding keeps the grid from pointing at a page index
            ' that no longer exists.
            datagrid1.CurrentPageIndex = 0
            TXTSelect.Text = ""
            HDNMultiSelect.Value = ""
            HDNRealAmt.Value = ""
            ' An empty string enumerates no characters, so DataBind leaves datagrid1 with zero
            ' rows.
            datagrid1.DataSource = ""
            datagrid1.DataBind()
            HDNGrdValid.Value = ""
            CBOInstrStat.ClearSelection()
            TTDInstrStatDt.Text = ""
            TTNInstrRealzAmt.Text = ""
            TTNCommAmt.Text = ""
            ' CType(False, String) gives "False", so the checkbox is set from the same kind of
            ' string value FnRetriveFromDs passes in.
            FnSetBlnValue(CHKWaiveOthBnkChrg, CType(False, String))
            LBLOthBnkChrg.Text = ""
            LBLInstrNo.Text = ""
            LBLInstrTypCd.Text = ""
            LBLBRDID.Text = ""
            LBLDrawnBnk.Text = ""
            LBLDrawnBr.Text = ""
            LBLInstrAmt.Text = ""
            LBLInstrDepDt.Text = ""
            LBLNetTransAmt.Text = ""
            HDNhdnaccdet.Value = ""
            ' ClearGrid empties the account-detail grid whose XML, totals, deleted rows and count
            ' FnAssignToDataset captures.
            GRDGrdActDet.ClearGrid()
            HDNBRDID_BRS_tInstrAcctLink.Value = ""
            LBLBRID_BRS_tInstrAcctLink.Text = ""
            LBLPRDID.Text = ""
            LBLAcctID.Text = ""
            LBLAMT.Text = ""
            LBLOprtnID.Text = ""
            TTNAcctRealzAmt.Text = ""
            ' Remarks go through Decode even when empty, the same path used when loading them from
            ' the dataset.
            MULRemarks.Text = objEncoder.Decode("")
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
            ' With the hidden XML blank, the next FnAssignToDataset stores an empty DataGrid1, and
            ' FnRetriveFromDs then skips rebuilding datagrid1.
            btnHidden.Value = ""

        Catch Exp As Exception
            Throw
        End Try
    End Function
    Public Function FnClearParentFrmKeyCtls()

        Try

        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Clears the key and range inputs (IDs, up-to and value dates, cheque total and number) that
    ''' FnClearCtls leaves, so a full reset calls both.
    ''' </summary>
    Public Function FnClearKeyCtls()

        Try
            DTXTBrID.Text = ""
            TXTBrID.Text = ""
            DTXTBRSPrdId.Text = ""
            TXTBRSPrdId.Text = ""
            DTXTBRSAcctID.Text = ""
            TXTBRSAcctID.Text = ""
            TTDUptoDate.Text = ""
            TTDValueDate.Text = ""
            TTNTotalChequeAmount.Text = ""
            TTNToChequeNo.Text = ""
        Catch Exp As Exception
            Throw
        End Try
    End Function

End Class
