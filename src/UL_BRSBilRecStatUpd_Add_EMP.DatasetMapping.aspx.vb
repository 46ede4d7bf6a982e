' Moves a page's form state between its web controls and the DataSet held in dsFlds, which has
' five tables with one row each. FnInitDataset builds the schema. FnAssignToDataset copies control
' values into row 0 of each table, and FnRetriveFromDs copies them back, rebuilding datagrid1 from
' XML kept in btnHidden. FnClearCtls blanks most of the controls. Column names written and read
' here must match those added in FnInitDataset exactly, since DataRow lookups by an unknown name
' throw. dsFlds must be initialised before either copy method runs, because both index its tables
' by name.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports TTUtils
Imports TTDate
Imports TTExpr
Imports TTCheck
Imports TTRound
Imports TTSql
Imports TTSession
Imports TTGlobal
Imports OMFW
Imports ACFW
Imports WELNONOFRW
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI.HtmlControls
Imports System.Math
Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Replaces dsFlds with a new DataSet and builds its tables: bill detail, control state,
    ''' instrument-account link, TBLCONTROLDEF and TBLOMTASK. Each table gets exactly one row, which
    ''' the copy methods always address as Rows(0).
    ''' </summary>
    Public Function FnInitDataset()
        Try
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            Dim drBRSBilRecStatUpd_Add As DataRow
            Dim dcBRSBilRecStatUpd_Add As DataColumnCollection
            Dim dctblBRSBilRecStatUpd_Add As DataColumn
            ' The row is added before any columns exist. Each column added afterwards starts as
            ' DBNull in this row, which is why the retrieve side passes every value through
            ' FnChkDBNull.
            drBRSBilRecStatUpd_Add = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drBRSBilRecStatUpd_Add)
            dcBRSBilRecStatUpd_Add = dsFlds.Tables("BRS_tBillsReceivDet").Columns
            With dcBRSBilRecStatUpd_Add
                dctblBRSBilRecStatUpd_Add = .Add("DBrID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("BrID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("DBRSPrdId", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("BRSPrdId", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("DBRSAcctID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("BRSAcctID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("InstrStat", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("InstrStatDt", Type.GetType("System.String"))
                ' InstrRealzAmt, CommAmt and TotalChequeAmount are typed Double and filled from
                ' NumericValue. Amount columns such as InstrAmt and NetTransAmt stay strings
                ' because they come from label text.
                dctblBRSBilRecStatUpd_Add = .Add("InstrRealzAmt", Type.GetType("System.Double"))
                dctblBRSBilRecStatUpd_Add = .Add("CommAmt", Type.GetType("System.Double"))
                dctblBRSBilRecStatUpd_Add = .Add("WaiveOthBnkChrg", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("OthBnkChrg", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("InstrNo", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("InstrTypCd", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("BRDID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("DrawnBnk", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("DrawnBr", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("InstrAmt", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("InstrDepDt", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("NetTransAmt", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("TotalChequeAmount", Type.GetType("System.Double"))
                dctblBRSBilRecStatUpd_Add = .Add("ToChequeNo", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("CMPID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("DCMPID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add = .Add("Valuedate", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROL")
            Dim drBRSBilRecStatUpd_Add1 As DataRow
            Dim dcBRSBilRecStatUpd_Add1 As DataColumnCollection
            Dim dctblBRSBilRecStatUpd_Add1 As DataColumn
            drBRSBilRecStatUpd_Add1 = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drBRSBilRecStatUpd_Add1)
            dcBRSBilRecStatUpd_Add1 = dsFlds.Tables("TBLCONTROL").Columns
            With dcBRSBilRecStatUpd_Add1
                dctblBRSBilRecStatUpd_Add1 = .Add("UptoDate", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("OpBrId", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("Select ", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("MultiSelect", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("TransDate", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("RealAmt", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("GrdValid", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("hdnaccdet", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("GrdActDet_GrdXml", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("GrdActDet_TotXml", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add1 = .Add("GrdActDet_DelRows", Type.GetType("System.String"))
                ' The only Int32 column in the dataset. It receives the grid record count and is
                ' read back with the "Int32" type hint in FnRetriveFromDs.
                dctblBRSBilRecStatUpd_Add1 = .Add("GrdActDet_GridRecCnt", Type.GetType("System.Int32"))
                dctblBRSBilRecStatUpd_Add1 = .Add("DataGrid1", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("BRS_tInstrAcctLink")
            Dim drBRSBilRecStatUpd_Add2 As DataRow
            Dim dcBRSBilRecStatUpd_Add2 As DataColumnCollection
            Dim dctblBRSBilRecStatUpd_Add2 As DataColumn
            drBRSBilRecStatUpd_Add2 = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drBRSBilRecStatUpd_Add2)
            dcBRSBilRecStatUpd_Add2 = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With dcBRSBilRecStatUpd_Add2
                dctblBRSBilRecStatUpd_Add2 = .Add("BRDID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add2 = .Add("BRID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add2 = .Add("PRDID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add2 = .Add("AcctID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add2 = .Add("AMT", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add2 = .Add("OprtnID", Type.GetType("System.String"))
                dctblBRSBilRecStatUpd_Add2 = .Add("AcctRealzAmt", Type.GetType("System.Double"))
                dctblBRSBilRecStatUpd_Add2 = .Add("Remarks", Type.GetType("System.String"))
            End With
            'HDU
            dsFlds.Tables.Add("TBLCONTROLDEF")
            ' TBLCONTROLDEF holds four hidden-field values that are saved and restored the same
            ' way as the other tables.
            Dim drTBLCONTROLDEF1 As DataRow
            Dim dcTBLCONTROLDEF1 As DataColumnCollection
            Dim dctblControl As DataColumn
            drTBLCONTROLDEF1 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF1)
            dcTBLCONTROLDEF1 = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dcTBLCONTROLDEF1
                dctblControl = .Add("HDU_PK_ID", Type.GetType("System.String"))
                dctblControl = .Add("URL", Type.GetType("System.String"))
                dctblControl = .Add("DynTlBrChange", Type.GetType("System.String"))
                dctblControl = .Add("DisableAll", Type.GetType("System.String"))

            End With
            ' TBLOMTASK is not filled from controls here. After its row is ensured,
            ' FnAssignToDataset passes dsFlds to ProcClearOMTaskDS and FnRetriveFromDs passes it
            ' to FnGetOMTaskGroup.
            dsFlds.Tables.Add("TBLOMTASK")
            Dim drTBLOMTASK As DataRow
            Dim dcTBLOMTASK1 As DataColumnCollection
            Dim dctblOMTASK As DataColumn
            drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
            dcTBLOMTASK1 = dsFlds.Tables("TBLOMTASK").Columns
            With dcTBLOMTASK1
                dctblOMTASK = .Add("CTLID", Type.GetType("System.String"))
                dctblOMTASK = .Add("ENABLE", Type.GetType("System.String"))
                dctblOMTASK = .Add("VISIBLE", Type.GetType("System.String"))
                dctblOMTASK = .Add("READONLY", Type.GetType("System.String"))
                dctblOMTASK = .Add("ROWHIDE", Type.GetType("System.String"))
                dctblOMTASK = .Add("CLEARCTL", Type.GetType("System.String"))
                dctblOMTASK = .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            ' Rethrows with the original stack; nothing is handled or logged at this level.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies current control values into row 0 of each table. Callers see any conversion or lookup
    ''' failure as an exception. Only row 0 is written; any extra rows a table might hold are left
    ''' unchanged.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim dr As DataRow
            Dim dr1 As DataRow
            Dim dr2 As DataRow
            Dim dr3 As DataRow
            Dim dr4 As DataRow
            Dim drow As DataRow
            Dim drow1 As DataRow
            Dim drow2 As DataRow
            Dim drow3 As DataRow

            ' Recreates row 0 if the table was emptied since FnInitDataset, so the Rows(0) access
            ' below cannot go out of range.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                dr = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dr)
            End If
            drow = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            ' D-prefixed controls and their plain counterparts are stored as separate columns and
            ' restored one-to-one in FnRetriveFromDs.
            drow("DBrID") = DTXTBrID.Text.ToString()
            drow("BrID") = TXTBrID.Text.ToString()
            drow("DBRSPrdId") = DTXTBRSPrdId.Text.ToString()
            drow("BRSPrdId") = TXTBRSPrdId.Text.ToString()
            drow("DBRSAcctID") = DTXTBRSAcctID.Text.ToString()
            drow("BRSAcctID") = TXTBRSAcctID.Text.ToString()
            ' SelectedItem is Nothing when no item is selected, so this line requires CBOInstrStat
            ' to have a selection.
            drow("InstrStat") = CBOInstrStat.SelectedItem.Value.ToString()
            drow("InstrStatDt") = TTDInstrStatDt.Text.ToString()
            ' NumericValue goes into a Double column, so it must be convertible to Double; text
            ' that will not convert makes the assignment throw.
            drow("InstrRealzAmt") = TTNInstrRealzAmt.NumericValue
            drow("CommAmt") = TTNCommAmt.NumericValue
            ' FnRtnBlnValue turns the checkbox into the stored string, and FnSetBlnValue on the
            ' retrieve side turns it back. The two helpers must agree on the format.
            drow("WaiveOthBnkChrg") = FnRtnBlnValue(CHKWaiveOthBnkChrg)
            drow("OthBnkChrg") = LBLOthBnkChrg.Text.ToString()
            drow("InstrNo") = LBLInstrNo.Text.ToString()
            drow("InstrTypCd") = LBLInstrTypCd.Text.ToString()
            drow("BRDID") = LBLBRDID.Text.ToString()
            drow("DrawnBnk") = LBLDrawnBnk.Text.ToString()
            drow("DrawnBr") = LBLDrawnBr.Text.ToString()
            drow("InstrAmt") = LBLInstrAmt.Text.ToString()
            drow("InstrDepDt") = LBLInstrDepDt.Text.ToString()
            drow("NetTransAmt") = LBLNetTransAmt.Text.ToString()
            drow("TotalChequeAmount") = TTNTotalChequeAmount.NumericValue
            drow("ToChequeNo") = TTNToChequeNo.Text.ToString()
            drow("CMPID") = TXTCMPID.Text.ToString()
            drow("DCMPID") = DTXTCMPID.Text.ToString()
            drow("Valuedate") = TTDValuedt.Text.ToString()

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr1 = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr1)
            End If
            drow1 = dsFlds.Tables("TBLCONTROL").Rows(0)
            drow1("UptoDate") = TTDUptoDate.Text.ToString()
            ' Hidden fields are copied by Value and label or textbox controls by Text. Both are
            ' restored through the same property.
            drow1("OpBrId") = HDNOpBrId.Value.ToString()
            drow1("Select ") = TXTSelect.Text.ToString()
            drow1("MultiSelect") = HDNMultiSelect.Value.ToString()
            drow1("TransDate") = HDNTransDate.Value.ToString()
            drow1("RealAmt") = HDNRealAmt.Value.ToString()
            drow1("GrdValid") = HDNGrdValid.Value.ToString()
            drow1("hdnaccdet") = HDNhdnaccdet.Value.ToString()
            ' Grid state is captured as four pieces: row XML, totals XML, deleted rows and record
            ' count. Setting these same four properties in FnRetriveFromDs restores the grid.
            drow1("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
            drow1("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
            drow1("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
            drow1("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt
            ' btnHidden carries the XML behind datagrid1. FnRetriveFromDs parses it with FnXMLToDS
            ' to rebind the grid, so it is stored under the DataGrid1 column.
            drow1("DataGrid1") = btnHidden.Value.ToString()


            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                dr2 = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dr2)
            End If
            drow2 = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            drow2("BRDID_BRS_tInstrAcctLink") = HDNBRDID_BRS_tInstrAcctLink.Value.ToString()
            drow2("BRID_BRS_tInstrAcctLink") = LBLBRID_BRS_tInstrAcctLink.Text.ToString()
            drow2("PRDID") = LBLPRDID.Text.ToString()
            drow2("AcctID") = LBLAcctID.Text.ToString()
            drow2("AMT") = LBLAMT.Text.ToString()
            drow2("OprtnID") = LBLOprtnID.Text.ToString()
            drow2("AcctRealzAmt") = TTNAcctRealzAmt.NumericValue
            drow2("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())

            'HDU
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dr3 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr3)
            End If
            drow3 = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drow3("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
            drow3("URL") = HDN_URL.Value.ToString()
            drow3("DynTlBrChange") = HDNDynTlBrChange.Value.ToString()
            drow3("DisableAll") = HDNDisableAll.Value.ToString()

            'OMTaskGroup 
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dr4 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr4)
            End If
            ' Only the TBLOMTASK row is ensured here; its contents are left entirely to
            ' ProcClearOMTaskDS.
            ProcClearOMTaskDS(dsFlds)
        Catch
            ' Rethrows unchanged so the caller decides how to report the failure.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverse of FnAssignToDataset: it fills controls from row 0 of each table, adding an empty
    ''' row first where a table has none. On an empty row, every field therefore gets whatever
    ''' FnChkDBNull returns for DBNull.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try

            ' The four status-bar texts come from FnRtnColValue rather than from dsFlds, so they
            ' are refreshed on every retrieve.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dr As DataRow
            Dim drow As DataRow
            Dim dr1 As DataRow
            Dim drow1 As DataRow
            Dim dr2 As DataRow
            Dim drow2 As DataRow
            Dim dr3 As DataRow
            Dim drow3 As DataRow
            Dim dr4 As DataRow

            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                dr = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dr)
            End If
            drow = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            ' Each value passes through FnChkDBNull with a type name matching its column type in
            ' FnInitDataset. This covers the DBNull that every column holds until it is first
            ' assigned.
            DTXTBrID.Text = FnChkDBNull(drow("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(drow("BrID"), "String")
            DTXTBRSPrdId.Text = FnChkDBNull(drow("DBRSPrdId"), "String")
            TXTBRSPrdId.Text = FnChkDBNull(drow("BRSPrdId"), "String")
            DTXTBRSAcctID.Text = FnChkDBNull(drow("DBRSAcctID"), "String")
            TXTBRSAcctID.Text = FnChkDBNull(drow("BRSAcctID"), "String")
            ' The previous selection is cleared first so the dropdown never ends up with two
            ' selected items.
            CBOInstrStat.ClearSelection()
            ' FindByValue returns Nothing when no item has this value, making .Selected throw. The
            ' stored InstrStat must therefore match an item value, including the value stored for
            ' a blank row.
            CBOInstrStat.Items.FindByValue(FnChkDBNull(drow("InstrStat"), "String")).Selected = True
            TTDInstrStatDt.Text = FnChkDBNull(drow("InstrStatDt"), "String")
            TTNInstrRealzAmt.Text = FnChkDBNull(drow("InstrRealzAmt"), "Double")
            TTNCommAmt.Text = FnChkDBNull(drow("CommAmt"), "Double")
            ' Restores the checkbox through FnSetBlnValue, the counterpart of FnRtnBlnValue used
            ' when saving.
            FnSetBlnValue(CHKWaiveOthBnkChrg, FnChkDBNull(drow("WaiveOthBnkChrg"), "String"))
            LBLOthBnkChrg.Text = FnChkDBNull(drow("OthBnkChrg"), "String")
            LBLInstrNo.Text = FnChkDBNull(drow("InstrNo"), "String")
            LBLInstrTypCd.Text = FnChkDBNull(drow("InstrTypCd"), "String")
            LBLBRDID.Text = FnChkDBNull(drow("BRDID"), "String")
            LBLDrawnBnk.Text = FnChkDBNull(drow("DrawnBnk"), "String")
            LBLDrawnBr.Text = FnChkDBNull(drow("DrawnBr"), "String")
            LBLInstrAmt.Text = FnChkDBNull(drow("InstrAmt"), "String")
            LBLInstrDepDt.Text = FnChkDBNull(drow("InstrDepDt"), "String")
            LBLNetTransAmt.Text = FnChkDBNull(drow("NetTransAmt"), "String")
            TTNTotalChequeAmount.Text = FnChkDBNull(drow("TotalChequeAmount"), "Double")
            TTNToChequeNo.Text = FnChkDBNull(drow("ToChequeNo"), "String")
            TXTCMPID.Text = FnChkDBNull(drow("CMPID"), "String")
            DTXTCMPID.Text = FnChkDBNull(drow("DCMPID"), "String")
            TTDValuedt.Text = FnChkDBNull(drow("Valuedate"), "String")


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr1 = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr1)
            End If
            drow1 = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' Restored from the control table: the upto date, the select text and hidden fields,
            ' and the full grid state.
            TTDUptoDate.Text = FnChkDBNull(drow1("UptoDate"), "String")
            HDNOpBrId.Value = FnChkDBNull(drow1("OpBrId"), "String")
            TXTSelect.Text = FnChkDBNull(drow1("Select "), "String")
            HDNMultiSelect.Value = FnChkDBNull(drow1("MultiSelect"), "String")
            HDNTransDate.Value = FnChkDBNull(drow1("TransDate"), "String")
            HDNRealAmt.Value = FnChkDBNull(drow1("RealAmt"), "String")
            HDNGrdValid.Value = FnChkDBNull(drow1("GrdValid"), "String")
            HDNhdnaccdet.Value = FnChkDBNull(drow1("hdnaccdet"), "String")
            GRDGrdActDet.GetGridXml = FnChkDBNull(drow1("GrdActDet_GrdXml"), "String")
            GRDGrdActDet.GetTotXml = FnChkDBNull(drow1("GrdActDet_TotXml"), "String")
            GRDGrdActDet.GetDelRows = FnChkDBNull(drow1("GrdActDet_DelRows"), "String")
            ' Assigning the stored count back through GetRecCnt, together with the three XML
            ' properties above, restores GRDGrdActDet to its saved state.
            GRDGrdActDet.GetRecCnt = FnChkDBNull(drow1("GrdActDet_GridRecCnt"), "Int32")
            ' btnHidden is restored before the check below, so the same saved XML drives both the
            ' hidden field and the grid rebuild.
            btnHidden.Value = FnChkDBNull(drow1("DataGrid1"), "String")
            'DATAGRID

            If FnChkDBNull(drow1("DataGrid1"), "String") <> "" Then
                ' The grid is only rebuilt when saved XML exists. With an empty string this block
                ' is skipped, and datagrid1 keeps its current visibility and items.
                datagrid1.Visible = True
                ' The XML is parsed into a new DataSet and bound directly. Its first table's
                ' columns become the grid's rows through the DataSet's default view.
                Dim ds As DataSet = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = ds
                datagrid1.DataBind()
            End If


            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                dr2 = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dr2)
            End If
            drow2 = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(drow2("BRDID_BRS_tInstrAcctLink"), "String")
            LBLBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(drow2("BRID_BRS_tInstrAcctLink"), "String")
            LBLPRDID.Text = FnChkDBNull(drow2("PRDID"), "String")
            LBLAcctID.Text = FnChkDBNull(drow2("AcctID"), "String")
            LBLAMT.Text = FnChkDBNull(drow2("AMT"), "String")
            LBLOprtnID.Text = FnChkDBNull(drow2("OprtnID"), "String")
            TTNAcctRealzAmt.Text = FnChkDBNull(drow2("AcctRealzAmt"), "Double")
            ' Decoded with the same encoder used in FnAssignToDataset, so the textbox shows the
            ' original remark text.
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(drow2("Remarks"), "String"))


            'HDU 


            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dr3 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr3)
            End If
            drow3 = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(drow3("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(drow3("URL"), "String")
            HDNDynTlBrChange.Value = FnChkDBNull(drow3("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(drow3("DisableAll"), "String")

            ' Row 0 is ensured before FnGetOMTaskGroup reads the table.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dr4 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr4)
            End If

            ' After the task group is applied, FnGridFetch runs only when ToolTxt is "M" and
            ' datagrid1 has items. A grid emptied by FnClearCtls or never rebuilt above skips it.
            FnGetOMTaskGroup(dsFlds)

            'Grid Fetch
            If ToolTxt.Value = "M" And datagrid1.Items.Count > 0 Then FnGridFetch()

        Catch
            ' Rethrows with the original stack trace.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The Try block is empty, so a call returns without changing any control.
    ''' </summary>
    Public Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resets the per-instrument fields, the link fields, the grid and the hidden state. The
    ''' branch, product, account and company id boxes are not touched, nor are TTDUptoDate,
    ''' HDNOpBrId, HDNTransDate, TTNTotalChequeAmount, TTNToChequeNo and TTDValuedt. A following
    ''' FnAssignToDataset therefore still saves those values.
    ''' </summary>
    Public Function FnClearCtls()
        Try


            ' The grid is returned to its first page before it is bound to an empty source, so the
            ' page index does not point past the cleared data.
            datagrid1.AllowCustomPaging = True
            datagrid1.CurrentPageIndex = 0
            TXTSelect.Text = ""
            HDNMultiSelect.Value = ""
            HDNRealAmt.Value = ""
            ' An empty string enumerates no items, so DataBind leaves datagrid1 with zero rows.
            ' That also keeps the FnGridFetch condition in FnRetriveFromDs false until the grid is
            ' rebound.
            datagrid1.DataSource = ""
            datagrid1.DataBind()
            HDNGrdValid.Value = ""
            CBOInstrStat.ClearSelection()
            TTDInstrStatDt.Text = ""
            TTNInstrRealzAmt.Text = ""
            TTNCommAmt.Text = ""
            ' Unticks the checkbox through the same helper used on retrieve, here with a Boolean
            ' instead of the stored string.
            FnSetBlnValue(CHKWaiveOthBnkChrg, False)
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
            ' GRDGrdActDet is reset through its own ClearGrid method. The next save then reads its
            ' XML, totals, deleted rows and count from that reset state.
            GRDGrdActDet.ClearGrid()
            HDNBRDID_BRS_tInstrAcctLink.Value = ""
            LBLBRID_BRS_tInstrAcctLink.Text = ""
            LBLPRDID.Text = ""
            LBLAcctID.Text = ""
            LBLAMT.Text = ""
            LBLOprtnID.Text = ""
            TTNAcctRealzAmt.Text = ""
            ' The remark box is set through objEncoder.Decode, the same path FnRetriveFromDs uses,
            ' rather than to a literal.
            MULRemarks.Text = objEncoder.Decode("")

            'HDU
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
            ' Clearing btnHidden makes the next FnAssignToDataset store an empty DataGrid1, so a
            ' later FnRetriveFromDs skips the grid rebuild.
            btnHidden.Value = ""
        Catch
            ' Rethrows to the caller.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The Try block is empty, so a call returns without changing any control.
    ''' </summary>
    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch
            Throw
        End Try
    End Function


End Class
