' Moves a data-entry page's field values between its server controls and the in-memory DataSet
' dsFlds, which holds five tables of one row each. FnInitDataset builds that schema and must run
' first, because the other two methods look tables up by name and index Rows(0). FnAssignToDataset
' copies the current control values into the rows. FnRetriveFromDs copies them back into the
' controls, rebuilds datagrid1 from its stored XML and then hands dsFlds to FnGetOMTaskGroup.
' Column names are the contract between the two directions, so renaming a column means changing
' both its write and its read.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports TTExceptionMgmt.clsExceptionMgmt
#End Region 'Imports

Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page


#Region " Dataset Handling "



    ''' <summary>
    ''' Builds a fresh schema every time it is called; since the function has no As clause and no
    ''' Return, it returns Nothing as an Object.
    ''' </summary>
    Function FnInitDataset()
        Try

            ' Replaces any existing dsFlds, so calling this after FnAssignToDataset discards every
            ' value already copied in.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            ' The row is added before any column exists; ADO.NET gives each column added
            ' afterwards a DBNull cell in that row, so every field starts as DBNull until
            ' FnAssignToDataset fills it.
            Dim drwBRS_tBillsReceivDet As DataRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwBRS_tBillsReceivDet)
            Dim dclBRS_tBillsReceivDet As DataColumnCollection = dsFlds.Tables("BRS_tBillsReceivDet").Columns
            With dclBRS_tBillsReceivDet
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("FrmBrID", Type.GetType("System.String"))
                .Add("ToBrID", Type.GetType("System.String"))
                .Add("DBRSPrdId", Type.GetType("System.String"))
                .Add("BRSPrdId", Type.GetType("System.String"))
                .Add("DBRSAcctID", Type.GetType("System.String"))
                .Add("BRSAcctID", Type.GetType("System.String"))
                .Add("InstrStat", Type.GetType("System.String"))
                .Add("InstrStatDt", Type.GetType("System.String"))
                ' Amount columns typed Double receive the NumericValue of the numeric boxes, while
                ' the label-sourced amounts such as InstrAmt stay String.
                .Add("InstrRealzAmt", Type.GetType("System.Double"))
                .Add("CommAmt", Type.GetType("System.Double"))
                .Add("Reason", Type.GetType("System.String"))
                .Add("WaiveOthBnkChrg", Type.GetType("System.String"))
                .Add("OthBnkChrg", Type.GetType("System.String"))
                .Add("InstrNo", Type.GetType("System.String"))
                .Add("InstrTypCd", Type.GetType("System.String"))
                .Add("BRDID", Type.GetType("System.String"))
                .Add("DrawnBnk", Type.GetType("System.String"))
                .Add("DrawnBr", Type.GetType("System.String"))
                .Add("InstrAmt", Type.GetType("System.String"))
                .Add("InstrDepDt", Type.GetType("System.String"))
                .Add("NetTransAmt", Type.GetType("System.String"))
                .Add("TotalChequeAmount", Type.GetType("System.Double"))
                .Add("ToChequeNo", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROL")
            Dim drwTBLCONTROL As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwTBLCONTROL)
            Dim dclTBLCONTROL As DataColumnCollection = dsFlds.Tables("TBLCONTROL").Columns
            With dclTBLCONTROL
                .Add("UptoDate", Type.GetType("System.String"))
                .Add("FromDate", Type.GetType("System.String"))
                .Add("ToDate", Type.GetType("System.String"))
                .Add("ValueDate", Type.GetType("System.String"))
                .Add("OpBrId", Type.GetType("System.String"))
                ' The column name ends in a space, and the reads and writes of "Select " elsewhere
                ' must keep that exact spelling to reach the same column.
                .Add("Select ", Type.GetType("System.String"))
                .Add("MultiSelect", Type.GetType("System.String"))
                .Add("TransDate", Type.GetType("System.String"))
                .Add("RealAmt", Type.GetType("System.String"))
                .Add("GrdValid", Type.GetType("System.String"))
                .Add("hdnaccdet", Type.GetType("System.String"))
                .Add("GrdActDet_GrdXml", Type.GetType("System.String"))
                .Add("GrdActDet_TotXml", Type.GetType("System.String"))
                .Add("GrdActDet_DelRows", Type.GetType("System.String"))
                ' This is the only Int32 column in TBLCONTROL; it carries the grid's record count,
                ' while the other grid columns carry its state as strings.
                .Add("GrdActDet_GridRecCnt", Type.GetType("System.Int32"))
                .Add("DataGrid1", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("BRS_tInstrAcctLink")
            Dim drwBRS_tInstrAcctLink As DataRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwBRS_tInstrAcctLink)
            Dim dclBRS_tInstrAcctLink As DataColumnCollection = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With dclBRS_tInstrAcctLink
                .Add("BRDID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("BRID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("PRDID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("AMT", Type.GetType("System.String"))
                .Add("OprtnID", Type.GetType("System.String"))
                .Add("AcctRealzAmt", Type.GetType("System.Double"))
                .Add("Remarks", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROLDEF")
            Dim drwTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwTBLCONTROLDEF)
            Dim dclTBLCONTROLDEF As DataColumnCollection = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dclTBLCONTROLDEF
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            ' FnAssignToDataset writes none of these columns; it only makes sure this row exists
            ' before passing dsFlds to ProcClearOMTaskDS.
            dsFlds.Tables.Add("TBLOMTASK")
            Dim drwTBLOMTASK As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drwTBLOMTASK)
            Dim dclTBLOMTASK As DataColumnCollection = dsFlds.Tables("TBLOMTASK").Columns
            With dclTBLOMTASK
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With


        Catch
            ' Rethrowing with a bare Throw keeps the original stack trace, so the Try block passes
            ' errors to the caller without handling them.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes each control's current value into row 0 of its table, overwriting what the row held;
    ''' FnInitDataset must already have created the tables, or the name lookups return Nothing.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            Dim drwBRS_tBillsReceivDet As DataRow
            Dim drwTBLCONTROL As DataRow
            Dim drwBRS_tInstrAcctLink As DataRow
            Dim drwTBLCONTROLDEF As DataRow
            Dim drwTBLOMTASK As DataRow
            ' If the table has lost its row, a blank one is added so that Rows(0) below always
            ' exists.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drwBRS_tBillsReceivDet = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwBRS_tBillsReceivDet)
            End If
            With dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString()
                .Item("BrID") = TXTBrID.Text.ToString()
                .Item("FrmBrID") = TXTFrmBrID.Text.ToString()
                .Item("ToBrID") = TXTToBrID.Text.ToString()
                .Item("DBRSPrdId") = DTXTBRSPrdId.Text.ToString()
                .Item("BRSPrdId") = TXTBRSPrdId.Text.ToString()
                .Item("DBRSAcctID") = DTXTBRSAcctID.Text.ToString()
                .Item("BRSAcctID") = TXTBRSAcctID.Text.ToString()
                ' A selected item is required here, because with no selection SelectedItem is
                ' Nothing and reading its Value throws.
                .Item("InstrStat") = CBOInstrStat.SelectedItem.Value.ToString()
                .Item("InstrStatDt") = TTDInstrStatDt.Text.ToString()
                .Item("InstrRealzAmt") = TTNInstrRealzAmt.NumericValue
                .Item("CommAmt") = TTNCommAmt.NumericValue
                .Item("Reason") = CBOReason.SelectedItem.Value.ToString()
                ' The checkbox goes through FnRtnBlnValue into a String column, and
                ' FnRetriveFromDs reverses it with FnSetBlnValue, so those two must agree on the
                ' stored form.
                .Item("WaiveOthBnkChrg") = FnRtnBlnValue(CHKWaiveOthBnkChrg)
                .Item("OthBnkChrg") = LBLOthBnkChrg.Text.ToString()
                .Item("InstrNo") = LBLInstrNo.Text.ToString()
                .Item("InstrTypCd") = LBLInstrTypCd.Text.ToString()
                .Item("BRDID") = LBLBRDID.Text.ToString()
                .Item("DrawnBnk") = LBLDrawnBnk.Text.ToString()
                .Item("DrawnBr") = LBLDrawnBr.Text.ToString()
                .Item("InstrAmt") = LBLInstrAmt.Text.ToString()
                .Item("InstrDepDt") = LBLInstrDepDt.Text.ToString()
                .Item("NetTransAmt") = LBLNetTransAmt.Text.ToString()
                .Item("TotalChequeAmount") = TTNTotalChequeAmount.NumericValue
                .Item("ToChequeNo") = TTNToChequeNo.Text.ToString()
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("UptoDate") = TTDUptoDate.Text.ToString()
                .Item("FromDate") = TTDFromDate.Text.ToString()
                .Item("ToDate") = TTDToDate.Text.ToString()
                .Item("ValueDate") = TTDValueDate.Text.ToString()
                .Item("OpBrId") = HDNOpBrId.Value.ToString()
                ' This key matches the column "Select " exactly, including its trailing space.
                .Item("Select ") = TXTSelect.Text.ToString()
                .Item("MultiSelect") = HDNMultiSelect.Value.ToString()
                .Item("TransDate") = HDNTransDate.Value.ToString()
                .Item("RealAmt") = HDNRealAmt.Value.ToString()
                .Item("GrdValid") = HDNGrdValid.Value.ToString()
                .Item("hdnaccdet") = HDNhdnaccdet.Value.ToString()
                ' The four grid properties save GRDGrdActDet's XML, totals, deleted rows and
                ' record count, and FnRetriveFromDs assigns the same four properties back from
                ' these columns.
                .Item("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
                .Item("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
                .Item("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
                .Item("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt
                ' The hidden field's value is stored under DataGrid1, and FnRetriveFromDs later
                ' uses that stored value to rebind datagrid1.
                .Item("DataGrid1") = btnHidden.Value.ToString()
            End With
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drwBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwBRS_tInstrAcctLink)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = HDNBRDID_BRS_tInstrAcctLink.Value.ToString()
                .Item("BRID_BRS_tInstrAcctLink") = LBLBRID_BRS_tInstrAcctLink.Text.ToString()
                .Item("PRDID") = LBLPRDID.Text.ToString()
                .Item("AcctID") = LBLAcctID.Text.ToString()
                .Item("AMT") = LBLAMT.Text.ToString()
                .Item("OprtnID") = LBLOprtnID.Text.ToString()
                .Item("AcctRealzAmt") = TTNAcctRealzAmt.NumericValue
                ' Remarks are stored encoded by objEncoder, and FnRetriveFromDs decodes them
                ' before they return to MULRemarks, so both sides must use the same encoder.
                .Item("Remarks") = objEncoder.Encode( MULRemarks.Text.ToString() )
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HDNDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With
            ' TBLOMTASK gets a row but no values from the controls; ProcClearOMTaskDS then
            ' receives the whole dataset after all five rows exist.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwTBLOMTASK)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverses FnAssignToDataset: fills the status labels, then every control from row 0 of each
    ''' table, rebinds datagrid1 from stored XML, and finally runs the task-group step and, in one
    ''' case, FnGridFetch.
    ''' </summary>
    Function FnRetriveFromDs()
        Try

            ' The four status labels are filled from FnRtnColValue before any table is read, so
            ' they do not depend on dsFlds.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            ' A missing row is replaced with a blank one whose cells are all DBNull, which is why
            ' every read below goes through FnChkDBNull.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                Dim drwBRS_tBillsReceivDet As DataRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwBRS_tBillsReceivDet)
            End If
            With dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
                DTXTBrID.Text = CType(FnChkDBNull(.Item("DBrID"), "String"), String)
                TXTBrID.Text = CType(FnChkDBNull(.Item("BrID"), "String"), String)
                TXTFrmBrID.Text = CType(FnChkDBNull(.Item("FrmBrID"), "String"), String)
                TXTToBrID.Text = CType(FnChkDBNull(.Item("ToBrID"), "String"), String)
                DTXTBRSPrdId.Text = CType(FnChkDBNull(.Item("DBRSPrdId"), "String"), String)
                TXTBRSPrdId.Text = CType(FnChkDBNull(.Item("BRSPrdId"), "String"), String)
                DTXTBRSAcctID.Text = CType(FnChkDBNull(.Item("DBRSAcctID"), "String"), String)
                TXTBRSAcctID.Text = CType(FnChkDBNull(.Item("BRSAcctID"), "String"), String)
                ' Clearing first ensures that only the item matched below ends up selected;
                ' FindByValue returns Nothing when no item has the stored value, and setting
                ' Selected on Nothing throws.
                CBOInstrStat.ClearSelection()
                CBOInstrStat.Items.FindByValue(CType(FnChkDBNull(.Item("InstrStat"), "String"), String)).Selected = True
                TTDInstrStatDt.Text = CType(FnChkDBNull(.Item("InstrStatDt"), "String"), String)
                ' The Double value is turned back into text for the box, while FnAssignToDataset
                ' reads NumericValue on the way in.
                TTNInstrRealzAmt.Text = CType(FnChkDBNull(.Item("InstrRealzAmt"), "Double"), String)
                TTNCommAmt.Text = CType(FnChkDBNull(.Item("CommAmt"), "Double"), String)
                ' On a list control, setting Text selects the item whose value matches, which
                ' mirrors the SelectedItem.Value read in FnAssignToDataset.
                CBOReason.Text = CType(FnChkDBNull(.Item("Reason"), "String"), String)
                FnSetBlnValue(CHKWaiveOthBnkChrg, CType(FnChkDBNull(.Item("WaiveOthBnkChrg"), "String"), String))
                LBLOthBnkChrg.Text = CType(FnChkDBNull(.Item("OthBnkChrg"), "String"), String)
                LBLInstrNo.Text = CType(FnChkDBNull(.Item("InstrNo"), "String"), String)
                LBLInstrTypCd.Text = CType(FnChkDBNull(.Item("InstrTypCd"), "String"), String)
                LBLBRDID.Text = CType(FnChkDBNull(.Item("BRDID"), "String"), String)
                LBLDrawnBnk.Text = CType(FnChkDBNull(.Item("DrawnBnk"), "String"), String)
                LBLDrawnBr.Text = CType(FnChkDBNull(.Item("DrawnBr"), "String"), String)
                LBLInstrAmt.Text = CType(FnChkDBNull(.Item("InstrAmt"), "String"), String)
                LBLInstrDepDt.Text = CType(FnChkDBNull(.Item("InstrDepDt"), "String"), String)
                LBLNetTransAmt.Text = CType(FnChkDBNull(.Item("NetTransAmt"), "String"), String)
                TTNTotalChequeAmount.Text = CType(FnChkDBNull(.Item("TotalChequeAmount"), "Double"), String)
                TTNToChequeNo.Text = CType(FnChkDBNull(.Item("ToChequeNo"), "String"), String)
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drwTBLCONTROL As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                TTDUptoDate.Text = CType(FnChkDBNull(.Item("UptoDate"), "String"), String)
                TTDFromDate.Text = CType(FnChkDBNull(.Item("FromDate"), "String"), String)
                TTDToDate.Text = CType(FnChkDBNull(.Item("ToDate"), "String"), String)
                TTDValueDate.Text = CType(FnChkDBNull(.Item("ValueDate"), "String"), String)
                HDNOpBrId.Value = CType(FnChkDBNull(.Item("OpBrId"), "String"), String)
                TXTSelect.Text = CType(FnChkDBNull(.Item("Select "), "String"), String)
                HDNMultiSelect.Value = CType(FnChkDBNull(.Item("MultiSelect"), "String"), String)
                HDNTransDate.Value = CType(FnChkDBNull(.Item("TransDate"), "String"), String)
                HDNRealAmt.Value = CType(FnChkDBNull(.Item("RealAmt"), "String"), String)
                HDNGrdValid.Value = CType(FnChkDBNull(.Item("GrdValid"), "String"), String)
                HDNhdnaccdet.Value = CType(FnChkDBNull(.Item("hdnaccdet"), "String"), String)
                ' Restores the four GRDGrdActDet properties saved from the same properties in
                ' FnAssignToDataset, with the record count read back as an Integer.
                GRDGrdActDet.GetGridXml = CType(FnChkDBNull(.Item("GrdActDet_GrdXml"), "String"), String)
                GRDGrdActDet.GetTotXml = CType(FnChkDBNull(.Item("GrdActDet_TotXml"), "String"), String)
                GRDGrdActDet.GetDelRows = CType(FnChkDBNull(.Item("GrdActDet_DelRows"), "String"), String)
                GRDGrdActDet.GetRecCnt = CType(FnChkDBNull(.Item("GrdActDet_GridRecCnt"), "Int32"), Integer)
                ' This assignment must come before the check below, because the grid is rebuilt
                ' from btnHidden.Value and not from the column directly.
                btnHidden.Value = CType(FnChkDBNull(.Item("DataGrid1"), "String"), String)
                
                ' If the stored value is empty, for example a blank row just added above,
                ' datagrid1 is neither bound nor hidden here and keeps whatever state it already
                ' had.
                If FnChkDBNull(.Item("DataGrid1"), "String") <> "" Then
                    datagrid1.Visible = True
                    Dim strTempDatagrid1Ds As DataSet
                    ' The XML saved from btnHidden is turned into a DataSet by FnXMLToDS and
                    ' bound, so datagrid1 shows the rows that were saved when the page was last
                    ' written out.
                    strTempDatagrid1Ds = objthedll.FnXMLToDS(Me.btnHidden.Value, "")
                    datagrid1.DataSource = strTempDatagrid1Ds
                    datagrid1.DataBind()
                End If
            End With
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                Dim drwBRS_tInstrAcctLink As DataRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwBRS_tInstrAcctLink)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                HDNBRDID_BRS_tInstrAcctLink.Value = CType(FnChkDBNull(.Item("BRDID_BRS_tInstrAcctLink"), "String"), String)
                LBLBRID_BRS_tInstrAcctLink.Text = CType(FnChkDBNull(.Item("BRID_BRS_tInstrAcctLink"), "String"), String)
                LBLPRDID.Text = CType(FnChkDBNull(.Item("PRDID"), "String"), String)
                LBLAcctID.Text = CType(FnChkDBNull(.Item("AcctID"), "String"), String)
                LBLAMT.Text = CType(FnChkDBNull(.Item("AMT"), "String"), String)
                LBLOprtnID.Text = CType(FnChkDBNull(.Item("OprtnID"), "String"), String)
                TTNAcctRealzAmt.Text = CType(FnChkDBNull(.Item("AcctRealzAmt"), "Double"), String)
                ' Decodes the Remarks stored encoded by FnAssignToDataset before showing them.
                MULRemarks.Text  = objEncoder.Decode( CType(FnChkDBNull(.Item("Remarks"), "String"), String) )
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drwTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = CType(FnChkDBNull(.Item("HDU_PK_ID"), "String"), String)
                HDN_URL.Value = CType(FnChkDBNull(.Item("URL"), "String"), String)
                HDNDynTlBrChange.Value = CType(FnChkDBNull(.Item("DynTlBrChange"), "String"), String)
                HDNDisableAll.Value = CType(FnChkDBNull(.Item("DisableAll"), "String"), String)
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drwTBLOMTASK As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwTBLOMTASK)
            End If
            ' Runs only after every row exists, so FnGetOMTaskGroup is given a dataset with all
            ' five tables populated.
            FnGetOMTaskGroup(dsFlds)
            ' VB's And evaluates both sides. FnGridFetch runs only when ToolTxt holds "M" and
            ' datagrid1 has items, such as after the bind above found non-empty stored XML.
            If ToolTxt.Value = "M" And datagrid1.Items.Count > 0 Then
                FnGridFetch()
            End If
        Catch
            Throw
        End Try
    End Function


#End Region 'Dataset Handling

#Region " Methods "

    ''' <summary>
    ''' The Try block holds no statements, so a call changes no control and returns Nothing.
    ''' </summary>
    Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function

#End Region 'Methods

End Class
