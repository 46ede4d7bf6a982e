Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Xml
Imports WELNONOFRW.FRW

Partial Public Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

#Region " Dataset "

    ''' <summary>
    ''' The DETAIL dataset: one row per table. CommAmt and InstrRealzAmt are Double, the grid
    ''' row counts Int32, every other column String (FnClearDataset blanks them with "").
    ''' </summary>
    Public Function FnInitDataset()
        Try
            ' Replaces dsFlds with a new dataset of five tables, each holding exactly one blank
            ' row. FnAssignToDataset and FnRetriveFromDs read and write only row 0 of each table,
            ' so this method must run before either of them touches dsFlds.
            dsFlds = New DataSet
            Dim drwNew As DataRow
            Dim colColl As DataColumnCollection
            ' DataSetName becomes the root element name whenever the dataset is written out as
            ' XML.
            dsFlds.DataSetName = "DETAIL"

            'Details Table
            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            ' Columns are looked up by name string in FnAssignToDataset and FnRetriveFromDs.
            ' Renaming or dropping a column here without changing both of them makes the DataRow
            ' indexer throw for the unknown name.
            colColl = dsFlds.Tables("BRS_tBillsReceivDet").Columns
            With colColl
                .Add("DBrID", GetType(System.String))
                .Add("BrID", GetType(System.String))
                .Add("DBRSPrdId", GetType(System.String))
                .Add("BRSPrdId", GetType(System.String))
                .Add("DBRSAcctID", GetType(System.String))
                .Add("BRSAcctID", GetType(System.String))
                .Add("InstrDepDt", GetType(System.String))
                .Add("JVNo", GetType(System.String))
                .Add("InstrTypCd", GetType(System.String))
                .Add("InstrNo", GetType(System.String))
                .Add("InstrAmt", GetType(System.String))
                ' Typed Double, so FnAssignToDataset can store TTNCommAmt.NumericValue directly.
                ' FnRetriveFromDs passes "Double" to FnChkDBNull, so a null amount reads back as
                ' "0" rather than "".
                .Add("CommAmt", GetType(System.Double))
                .Add("InstrStat", GetType(System.String))
                .Add("WaiveOthBnkChrg", GetType(System.String))
                .Add("NetTransAmt", GetType(System.String))
                .Add("InstrStatDt", GetType(System.String))
                .Add("InstrRealzAmt", GetType(System.Double))
                .Add("OthBnkChrg", GetType(System.String))
                .Add("DrawnBnk", GetType(System.String))
                .Add("DrawnBr", GetType(System.String))
                .Add("BRDID_BRS_tBillsReceivDet", GetType(System.String))
                .Add("InstrDt", GetType(System.String))
            End With
            ' Every column of the new row starts as DBNull. FnChkDBNull turns that into "" for
            ' String columns and into 0 for the numeric ones when the row is read before anything
            ' is assigned.
            drwNew = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwNew)

            'Control Table
            dsFlds.Tables.Add("TBLCONTROL")
            colColl = dsFlds.Tables("TBLCONTROL").Columns
            With colColl
                .Add("hdnaccdet", GetType(System.String))
                .Add("Select", GetType(System.String))
                .Add("MultiSelect", GetType(System.String))
                .Add("OprBrID", GetType(System.String))
                .Add("GrdStatUpd_GrdXml", GetType(System.String))
                .Add("GrdStatUpd_TotXml", GetType(System.String))
                .Add("GrdStatUpd_DelRows", GetType(System.String))
                ' The two grid record counts are the only Int32 columns. FnChkDBNull reads them
                ' with "Int32", so a null count reads back as "0".
                .Add("GrdStatUpd_GridRecCnt", GetType(System.Int32))
                .Add("OprType", GetType(System.String))
                .Add("OptnID", GetType(System.String))
                .Add("OptnName", GetType(System.String))
                .Add("GrdActDet_GrdXml", GetType(System.String))
                .Add("GrdActDet_TotXml", GetType(System.String))
                .Add("GrdActDet_DelRows", GetType(System.String))
                .Add("GrdActDet_GridRecCnt", GetType(System.Int32))
                .Add("OptnType", GetType(System.String))
                .Add("PrdType", GetType(System.String))
                .Add("OprtngBrID", GetType(System.String))
            End With
            drwNew = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwNew)

            'Ref Table
            dsFlds.Tables.Add("BRS_tInstrAcctLink")
            colColl = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With colColl
                .Add("BRID_BRS_tInstrAcctLink", GetType(System.String))
                .Add("PRDID", GetType(System.String))
                .Add("AcctID", GetType(System.String))
                .Add("AMT", GetType(System.String))
                .Add("OprtnID", GetType(System.String))
                .Add("AcctRealzAmt", GetType(System.String))
                .Add("Remarks", GetType(System.String))
                .Add("BRDID", GetType(System.String))
            End With
            drwNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwNew)

            'ControlDef Table
            dsFlds.Tables.Add("TBLCONTROLDEF")
            colColl = dsFlds.Tables("TBLCONTROLDEF").Columns
            With colColl
                .Add("HDU_PK_ID", GetType(System.String))
                .Add("URL", GetType(System.String))
                .Add("DynTlBrChange", GetType(System.String))
                .Add("DisableAll", GetType(System.String))
            End With
            drwNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwNew)

            'Control Tran Table
            dsFlds.Tables.Add("TBLOMTASK")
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
            ' This blank row has an empty CTLID, and FnOMTaskGroupsProp skips such rows, so on its
            ' own it produces no task-group script.
            drwNew = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drwNew)
        Catch
            ' The bare Throw rethrows the original exception with its stack intact. Nothing is
            ' handled here; each Try/Catch in this class only passes errors to the caller.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the controls into row 0 of each table; the two Grid controls go whole (grid XML,
    ''' totals XML, deleted rows, row count).
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim drwDetail, drwControl, drwRef, drwCtlDef, drwOMTask As DataRow

            ' A reply merged into dsFlds can leave a table with no rows. This guard recreates row
            ' 0 so the indexing just below cannot fail. The same guard appears for every table in
            ' this method and in FnRetriveFromDs.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwDetail)
            End If
            ' Only row 0 is ever written. Any further rows in the table are left as they are.
            drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            drwDetail("DBrID") = DTXTBrID.Text.ToString()
            drwDetail("BrID") = TXTBrID.Text.ToString()
            drwDetail("DBRSPrdId") = DTXTBRSPrdId.Text.ToString()
            drwDetail("BRSPrdId") = TXTBRSPrdId.Text.ToString()
            drwDetail("DBRSAcctID") = DTXTBRSAcctID.Text.ToString()
            drwDetail("BRSAcctID") = TXTBRSAcctID.Text.ToString()
            drwDetail("InstrDepDt") = TTDInstrDepDt.Text.ToString()
            drwDetail("JVNo") = HDNJVNo.Value.ToString()
            drwDetail("InstrTypCd") = LBLInstrTypCd.Text.ToString()
            drwDetail("InstrNo") = LBLInstrNo.Text.ToString()
            drwDetail("InstrAmt") = LBLInstrAmt.Text.ToString()
            ' NumericValue is a number, not text, which matches the Double type of this column.
            drwDetail("CommAmt") = TTNCommAmt.NumericValue
            ' The list is empty before FnFillcombo has run.
            If CBOInstrStat.SelectedItem Is Nothing Then
                drwDetail("InstrStat") = ""
            Else
                drwDetail("InstrStat") = CBOInstrStat.SelectedItem.Value.ToString()
            End If
            ' The checkbox is stored as "Y" or "N". FnSetBlnValue checks it on the way back only
            ' for an exact "Y".
            drwDetail("WaiveOthBnkChrg") = FnRtnBlnValue(CHKWaiveOthBnkChrg)
            drwDetail("NetTransAmt") = LBLNetTransAmt.Text.ToString()
            drwDetail("InstrStatDt") = TTDInstrStatDt.Text.ToString()
            drwDetail("InstrRealzAmt") = TTNInstrRealzAmt.NumericValue
            drwDetail("OthBnkChrg") = LBLOthBnkChrg.Text.ToString()
            drwDetail("DrawnBnk") = LBLDrawnBnk.Text.ToString()
            drwDetail("DrawnBr") = LBLDrawnBr.Text.ToString()
            drwDetail("BRDID_BRS_tBillsReceivDet") = LBLBRDID_BRS_tBillsReceivDet.Text.ToString()
            drwDetail("InstrDt") = LBLInstrDt.Text.ToString()

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwControl = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwControl)
            End If
            drwControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            drwControl("hdnaccdet") = HDNhdnaccdet.Value.ToString()
            drwControl("Select") = TXTSelect.Text.ToString()
            drwControl("MultiSelect") = HDNMultiSelect.Value.ToString()
            drwControl("OprBrID") = HDNOprBrID.Value.ToString()
            ' Each grid is saved as four values: its grid XML, its totals XML, its deleted rows
            ' and its record count. FnRetriveFromDs writes all four back, so a grid comes back
            ' whole.
            drwControl("GrdStatUpd_GrdXml") = GRDGrdStatUpd.GetGridXml
            drwControl("GrdStatUpd_TotXml") = GRDGrdStatUpd.GetTotXml
            drwControl("GrdStatUpd_DelRows") = GRDGrdStatUpd.GetDelRows
            drwControl("GrdStatUpd_GridRecCnt") = GRDGrdStatUpd.GetRecCnt
            drwControl("OprType") = HDNOprType.Value.ToString()
            drwControl("OptnID") = HDNOptnID.Value.ToString()
            drwControl("OptnName") = HDNOptnName.Value.ToString()
            drwControl("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
            drwControl("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
            drwControl("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
            drwControl("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt
            drwControl("OptnType") = HDNOptnType.Value.ToString()
            drwControl("PrdType") = HDNPrdType.Value.ToString()
            drwControl("OprtngBrID") = HDNOprtngBrID.Value.ToString()

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drwRef = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwRef)
            End If
            drwRef = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            drwRef("BRID_BRS_tInstrAcctLink") = LBLBRID_BRS_tInstrAcctLink.Text.ToString()
            drwRef("PRDID") = LBLPRDID.Text.ToString()
            drwRef("AcctID") = LBLAcctID.Text.ToString()
            drwRef("AMT") = LBLAMT.Text.ToString()
            drwRef("OprtnID") = TXTOprtnID.Text.ToString()
            drwRef("AcctRealzAmt") = TXTAcctRealzAmt.Text.ToString()
            ' Remarks travel encoded; FnRetriveFromDs decodes them.
            drwRef("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
            drwRef("BRDID") = HDNBRDID.Value.ToString()

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwCtlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwCtlDef)
            End If
            drwCtlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drwCtlDef("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
            drwCtlDef("URL") = HDN_URL.Value.ToString()
            drwCtlDef("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
            drwCtlDef("DisableAll") = HDNDisableAll.Value.ToString()

            ' TBLOMTASK gets no control values. The method only makes sure a row exists before
            ' handing the whole dataset to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwOMTask)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverse of FnAssignToDataset: row 0 of each table back into the controls, then the
    ''' status bar and the OM's task groups.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            Dim drwDetail, drwControl, drwRef, drwCtlDef, drwOMTask As DataRow
            Dim StrStat As String

            ' The status bar is filled from FnRtnColValue, not from dsFlds, so it is set even when
            ' every table is empty.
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
            TTDInstrDepDt.Text = FnChkDBNull(drwDetail("InstrDepDt"), "String")
            HDNJVNo.Value = FnChkDBNull(drwDetail("JVNo"), "String")
            LBLInstrTypCd.Text = FnChkDBNull(drwDetail("InstrTypCd"), "String")
            LBLInstrNo.Text = FnChkDBNull(drwDetail("InstrNo"), "String")
            LBLInstrAmt.Text = FnChkDBNull(drwDetail("InstrAmt"), "String")
            ' For a null amount, FnChkDBNull gives 0, and its Replace calls turn that into the
            ' string "0". The box therefore shows "0", not a blank.
            TTNCommAmt.Text = FnChkDBNull(drwDetail("CommAmt"), "Double")
            ' A status missing from the Stat list leaves <Select> selected.
            StrStat = FnChkDBNull(drwDetail("InstrStat"), "String")
            ' ClearSelection runs first so that a status absent from the list leaves no stale item
            ' selected.
            CBOInstrStat.ClearSelection()
            If Not CBOInstrStat.Items.FindByValue(StrStat) Is Nothing Then
                CBOInstrStat.Items.FindByValue(StrStat).Selected = True
            End If
            FnSetBlnValue(CHKWaiveOthBnkChrg, FnChkDBNull(drwDetail("WaiveOthBnkChrg"), "String"))
            LBLNetTransAmt.Text = FnChkDBNull(drwDetail("NetTransAmt"), "String")
            TTDInstrStatDt.Text = FnChkDBNull(drwDetail("InstrStatDt"), "String")
            TTNInstrRealzAmt.Text = FnChkDBNull(drwDetail("InstrRealzAmt"), "Double")
            LBLOthBnkChrg.Text = FnChkDBNull(drwDetail("OthBnkChrg"), "String")
            LBLDrawnBnk.Text = FnChkDBNull(drwDetail("DrawnBnk"), "String")
            LBLDrawnBr.Text = FnChkDBNull(drwDetail("DrawnBr"), "String")
            LBLBRDID_BRS_tBillsReceivDet.Text = FnChkDBNull(drwDetail("BRDID_BRS_tBillsReceivDet"), "String")
            LBLInstrDt.Text = FnChkDBNull(drwDetail("InstrDt"), "String")

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwControl = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwControl)
            End If
            drwControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            HDNhdnaccdet.Value = FnChkDBNull(drwControl("hdnaccdet"), "String")
            TXTSelect.Text = FnChkDBNull(drwControl("Select"), "String")
            HDNMultiSelect.Value = FnChkDBNull(drwControl("MultiSelect"), "String")
            HDNOprBrID.Value = FnChkDBNull(drwControl("OprBrID"), "String")
            ' Grid XML is read raw: FnChkDBNull would strip its line breaks.
            GRDGrdStatUpd.GetGridXml = FnGridVal(drwControl("GrdStatUpd_GrdXml"))
            GRDGrdStatUpd.GetTotXml = FnGridVal(drwControl("GrdStatUpd_TotXml"))
            GRDGrdStatUpd.GetDelRows = FnChkDBNull(drwControl("GrdStatUpd_DelRows"), "String")
            ' The record count goes through FnChkDBNull, so a null count becomes "0" before it is
            ' given to the grid.
            GRDGrdStatUpd.GetRecCnt = FnChkDBNull(drwControl("GrdStatUpd_GridRecCnt"), "Int32")
            HDNOprType.Value = FnChkDBNull(drwControl("OprType"), "String")
            HDNOptnID.Value = FnChkDBNull(drwControl("OptnID"), "String")
            HDNOptnName.Value = FnChkDBNull(drwControl("OptnName"), "String")
            GRDGrdActDet.GetGridXml = FnGridVal(drwControl("GrdActDet_GrdXml"))
            GRDGrdActDet.GetTotXml = FnGridVal(drwControl("GrdActDet_TotXml"))
            GRDGrdActDet.GetDelRows = FnChkDBNull(drwControl("GrdActDet_DelRows"), "String")
            GRDGrdActDet.GetRecCnt = FnChkDBNull(drwControl("GrdActDet_GridRecCnt"), "Int32")
            HDNOptnType.Value = FnChkDBNull(drwControl("OptnType"), "String")
            HDNPrdType.Value = FnChkDBNull(drwControl("PrdType"), "String")
            HDNOprtngBrID.Value = FnChkDBNull(drwControl("OprtngBrID"), "String")

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drwRef = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwRef)
            End If
            drwRef = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            LBLBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(drwRef("BRID_BRS_tInstrAcctLink"), "String")
            LBLPRDID.Text = FnChkDBNull(drwRef("PRDID"), "String")
            LBLAcctID.Text = FnChkDBNull(drwRef("AcctID"), "String")
            LBLAMT.Text = FnChkDBNull(drwRef("AMT"), "String")
            TXTOprtnID.Text = FnChkDBNull(drwRef("OprtnID"), "String")
            TXTAcctRealzAmt.Text = FnChkDBNull(drwRef("AcctRealzAmt"), "String")
            ' FnChkDBNull returns Object, so CStr makes the value a String before Decode is
            ' called. A null Remarks value decodes from "".
            MULRemarks.Text = objEncoder.Decode(CStr(FnChkDBNull(drwRef("Remarks"), "String")))
            HDNBRDID.Value = FnChkDBNull(drwRef("BRDID"), "String")

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwCtlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwCtlDef)
            End If
            drwCtlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(drwCtlDef("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(drwCtlDef("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(drwCtlDef("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(drwCtlDef("DisableAll"), "String")

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwOMTask)
            End If
            ' Runs last so that the task-group script reflects the TBLOMTASK rows of the dataset
            ' just read.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>A grid XML value of the dataset, "" when null.</summary>
    Private Function FnGridVal(ByVal ObjValue As Object) As String
        Try
            ' Unlike FnChkDBNull, a non-null value is returned as it is: it is neither trimmed nor
            ' stripped of line breaks.
            If IsDBNull(ObjValue) Then Return ""
            Return CStr(ObjValue)
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmCtls()
        Try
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
    ''' Clears the non-key controls, the account grid and the hidden values; the keys, TXTSelect
    ''' and the status grid are cleared by FnClearKeyCtls.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            ' Both the bound values and the hidden state are cleared here. After this,
            ' FnAssignToDataset would send blank operation and option identifiers unless they are
            ' set again.
            HDNJVNo.Value = ""
            LBLInstrTypCd.Text = ""
            LBLInstrNo.Text = ""
            LBLInstrAmt.Text = ""
            TTNCommAmt.Text = ""
            CBOInstrStat.ClearSelection()
            ' Passing "N" unchecks the box through the same path that FnRetriveFromDs uses.
            FnSetBlnValue(CHKWaiveOthBnkChrg, "N")
            LBLNetTransAmt.Text = ""
            TTDInstrStatDt.Text = ""
            TTNInstrRealzAmt.Text = ""
            LBLOthBnkChrg.Text = ""
            LBLDrawnBnk.Text = ""
            LBLDrawnBr.Text = ""
            LBLBRDID_BRS_tBillsReceivDet.Text = ""
            LBLInstrDt.Text = ""
            HDNhdnaccdet.Value = ""
            HDNMultiSelect.Value = ""
            HDNOprBrID.Value = ""
            HDNOprType.Value = ""
            HDNOptnID.Value = ""
            HDNOptnName.Value = ""
            HDNOptnType.Value = ""
            HDNPrdType.Value = ""
            HDNOprtngBrID.Value = ""
            ' Only the account grid is cleared. GRDGrdStatUpd keeps its rows.
            GRDGrdActDet.ClearGrid()
            LBLBRID_BRS_tInstrAcctLink.Text = ""
            LBLPRDID.Text = ""
            LBLAcctID.Text = ""
            LBLAMT.Text = ""
            TXTOprtnID.Text = ""
            TXTAcctRealzAmt.Text = ""
            MULRemarks.Text = ""
            HDNBRDID.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Object Manager Calls "

    Public Function FnSaveValues()
        Try
            ' The current control values are copied into dsFlds first, so the request carries what
            ' is on screen.
            FnAssignToDataset()
            ' evDateTime is set to the date in Global_asax.DateFormat, then two spaces, then
            ' TimeSpan text for the time of day. For example, with a format of "dd/MM/yyyy" the
            ' value could be "05/03/2024  14:07:09.1234567".
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            ' FuncSetXMLString serialises ColnEntVar and dsFlds into the request. FnSetToDB
            ' returns a string array: element 0 is returned to the caller and element 1 is the
            ' reply XML.
            Dim StrResString As String() = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply is merged back into dsFlds, but the controls are not changed here. The
            ' caller must call FnRetriveFromDs to show the result on screen.
            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    Public Function FnRetValues() As String
        Try
            ' Same sequence as FnSaveValues, except that the request goes to FnFetchFrmDB.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            ' The same steps and the same FnFetchFrmDB call as FnRetValues.
            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            ' The same steps and the same FnFetchFrmDB call as FnRetValues.
            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            ' The same steps and the same FnFetchFrmDB call as FnRetValues.
            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            ' Same sequence as FnSaveValues, except that the request goes to FnDeleteFrmDB. The
            ' reply is still merged into dsFlds.
            Dim StrResString As String() = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            ' The selection is kept across the refill.
            Dim strCtrlText As String = "<Select>"
            Dim strCtrlValue As String = ""
            Dim IntCount, intRecCount As Integer
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            ' The list request carries strPurpose together with the whole serialised dataset. The
            ' reply XML is converted to a DataSet, and only its first table is used.
            Dim ds As DataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If Not IsNothing(ctrlName.SelectedItem) Then
                strCtrlText = ctrlName.SelectedItem.Text
                strCtrlValue = ctrlName.SelectedItem.Value
            End If
            ' The list is rebuilt from scratch with "<Select>" as item 0, whose value is "".
            ' Because the old value was captured above, clearing the items does not lose the
            ' selection.
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If ds.Tables.Count > 0 Then
                Dim Dt As DataTable = ds.Tables(0)
                If Dt.Rows.Count > 0 Then
                    intRecCount = Dt.Rows.Count - 1
                    ' Column 0 is the text, column 1 the value (the text when there is one column).
                    For IntCount = 0 To intRecCount
                        If Dt.Columns.Count > 1 Then
                            ' Example with two columns: rows ("A","1") and ("B","2") give the
                            ' items "<Select>", "A" (value 1) and "B" (value 2).
                            ctrlName.Items.Add(New ListItem(Dt.Rows(IntCount).Item(0), Dt.Rows(IntCount).Item(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(Dt.Rows(IntCount).Item(0), Dt.Rows(IntCount).Item(0)))
                        End If
                    Next
                End If
                Dt = Nothing
            End If
            ' The old value is trimmed and looked up again. If it was "2", item "B" is reselected.
            ' If it was "" (the "<Select>" item), "<Select>" is found and selected. A value no
            ' longer in the list leaves nothing explicitly selected.
            If Not ctrlName.Items.FindByValue(FnChkDBNull(strCtrlValue, "String")) Is Nothing Then
                If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(strCtrlValue, "String"))) Then ctrlName.Items.FindByValue(FnChkDBNull(strCtrlValue, "String")).Selected = True
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Common Functions "

    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' DBNull gives "" or 0; line breaks are removed and the value trimmed.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            ' All three line-break forms are removed before the final trim. For example, "  12"
            ' followed by a CR/LF and a space comes back as "12". Grid XML is read through
            ' FnGridVal for this reason.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            ' Ctrl is late-bound, so any object with a Checked property works here, and a control
            ' without one fails at run time.
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' The comparison is exact and case-sensitive. "y", "" or "N" all leave the box
            ' unchecked.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim StrQuery As String
            Dim StrSelectList As System.Xml.XmlNodeList
            Dim StrNode As System.Xml.XmlNode
            Dim TypeFound As Boolean = False
            ' A resource text replaces the caption in the caption XML and on the label.
            If ResValue <> Nothing Then
                ' The XPath finds the first Table under DETAIL whose PageCtlName equals StrName.
                ' The next line moves from that PageCtlName node up to its Table.
                StrQuery = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                StrNode = xmlDoc.SelectSingleNode(StrQuery)
                If Not IsNothing(StrNode) Then
                    StrSelectList = StrNode.ParentNode.SelectNodes("PageCtlCaption")
                    If (StrSelectList.Count > 0) Then
                        ' Only the first PageCtlCaption child is overwritten, and only when one
                        ' exists. Without one, TypeFound stays False.
                        StrSelectList.Item(0).InnerText = ResValue
                        TypeFound = True
                    End If
                End If
            End If
            ' The result is ResValue only when the XML was actually changed. Otherwise strCaptn
            ' comes back unchanged, so the caption on the label always matches the caption in the
            ' XML.
            If TypeFound Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnOMTaskGroupsProp(ByVal dsFlds As System.Data.DataSet) As String
        Try
            Dim intCols As Integer
            Dim StrOMTask As String = ""
            Dim strCtlID, StrEnabled, StrVisible, StrReadOnly, StrRowHide, StrClearCtl, StrFocusCtl As String
            ' One FnTaskGroupsProp call per TBLOMTASK row that names a control.
            For intCols = 0 To (dsFlds.Tables("TBLOMTASK").Rows.Count - 1)
                With dsFlds.Tables("TBLOMTASK").Rows(intCols)
                    strCtlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    ' The four flags are lowercased, but CTLID and FOCUSTOCTRL keep their case,
                    ' since they name controls.
                    StrEnabled = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    StrVisible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    StrReadOnly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    StrRowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    StrClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    StrFocusCtl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    If strCtlID <> "" Then
                        ' Example: a row with CTLID "TXTBrID", ENABLE "False" and the other flags
                        ' empty gives FnTaskGroupsProp('TXTBrID','false','','','','') followed by
                        ' CR/LF. ROWHIDE and CLEARCTL fill the fifth and sixth arguments.
                        StrOMTask = StrOMTask & "FnTaskGroupsProp('" & strCtlID & "','" & StrEnabled & _
                                "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & _
                                "','" & StrClearCtl & "')" & vbCrLf
                        If StrFocusCtl <> "" Then
                            ' Only rows that name a control can set focus. When several rows do,
                            ' the last non-empty FOCUSTOCTRL wins.
                            ViewState("FocusToCtrl") = StrFocusCtl
                        End If
                    End If
                End With
            Next
            Return StrOMTask
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As System.Data.DataSet)
        Try
            Dim StrOmTask As String
            StrOmTask = FnOMTaskGroupsProp(dsFlds)
            ' When no row names a control, nothing is registered, and ViewState("OMTaskGroup")
            ' keeps whatever it held before.
            If StrOmTask <> "" Then
                ' The script is saved in ViewState, so it travels with the page to later
                ' postbacks.
                ViewState("OMTaskGroup") = StrOmTask
                ' The second argument to ProcRegStartOMTask is True only when a startup script
                ' under the key "OMTask" is already registered for this request.
                If IsStartupScriptRegistered("OMTask") = False Then
                    ProcRegStartOMTask(StrOmTask, False)
                Else
                    ProcRegStartOMTask(StrOmTask, True)
                End If
                ' FocusToCtrl is only ever set in this class, never cleared. A value saved on an
                ' earlier request still moves the focus here even if the current rows name no
                ' focus control.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
