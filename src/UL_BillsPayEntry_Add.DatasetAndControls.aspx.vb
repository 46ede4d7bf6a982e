Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

#Region "Dataset Functions"

    ''' <summary>
    ''' Builds dsFlds "DETAIL", one row per table. It also holds every column the View page reads,
    ''' because V hands this dataset to UL_BillsPayEntry_View. All columns are String (the View
    ''' writes text into InstrNo, InstrAmt and AMT) except the two grid record counts.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim drwNew As DataRow
            Dim cols As DataColumnCollection

            ' A new DataSet replaces whatever dsFlds held. If this runs after GetDsfldsFrmSession,
            ' the dataset that call restored is dropped from the page field, although the session
            ' entry still holds it.
            dsFlds = New DataSet
            ' DataSetName becomes the root element name when the set is written out as XML, so
            ' "DETAIL" is the outer tag of any XML made from it.
            dsFlds.DataSetName = "DETAIL"

            'BRS_tBillsPayableDet
            dsFlds.Tables.Add("BRS_tBillsPayableDet")
            ' The blank row is added before any column exists. When a column is added later, the
            ' row gets DBNull in that column, because no default value is set. That is why every
            ' read in FnRetriveFromDs goes through FnChkDBNull.
            drwNew = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
            dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(drwNew)
            cols = dsFlds.Tables("BRS_tBillsPayableDet").Columns
            ' The column names here are the only keys that FnAssignToDataset, FnRetriveFromDs and
            ' the View page may use with Item. A name spelled differently in one place makes
            ' DataRow.Item throw ArgumentException at run time, not at compile time.
            With cols
                .Add("BrID", Type.GetType("System.String"))
                .Add("DBRSPrdID", Type.GetType("System.String"))
                .Add("BRSPrdID", Type.GetType("System.String"))
                .Add("BRSAcctId", Type.GetType("System.String"))
                .Add("BRDID", Type.GetType("System.String"))
                .Add("InstrTypCd", Type.GetType("System.String"))
                .Add("InstrNo", Type.GetType("System.String"))
                .Add("InstrDt", Type.GetType("System.String"))
                .Add("InstrAmt", Type.GetType("System.String"))
                .Add("ToWhomIssued", Type.GetType("System.String"))
                .Add("IssuedBnk", Type.GetType("System.String"))
                .Add("IssuedBr", Type.GetType("System.String"))
            End With

            'TBLCONTROL
            dsFlds.Tables.Add("TBLCONTROL")
            drwNew = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwNew)
            cols = dsFlds.Tables("TBLCONTROL").Columns
            With cols
                .Add("FrmDt", Type.GetType("System.String"))
                .Add("ToDt", Type.GetType("System.String"))
                ' Each grid keeps its state in four columns of this single row: grid XML, totals
                ' XML, deleted rows and record count. The grids therefore travel inside TBLCONTROL
                ' rather than as tables of their own.
                .Add("PayDet_GrdXml", Type.GetType("System.String"))
                .Add("PayDet_TotXml", Type.GetType("System.String"))
                .Add("PayDet_DelRows", Type.GetType("System.String"))
                ' The record counts are the only non-string columns. FnAssignToDataset stores
                ' GetRecCnt here as a number, and FnRetriveFromDs reads it back with FnChkDBNull
                ' in "Int32" mode.
                .Add("PayDet_GridRecCnt", Type.GetType("System.Int32"))
                .Add("OprBrID", Type.GetType("System.String"))
                .Add("AccDetail", Type.GetType("System.String"))
                .Add("AcctDet_GrdXml", Type.GetType("System.String"))
                .Add("AcctDet_TotXml", Type.GetType("System.String"))
                .Add("AcctDet_DelRows", Type.GetType("System.String"))
                .Add("AcctDet_GridRecCnt", Type.GetType("System.Int32"))
            End With

            'BRS_tInstrAcctLink
            dsFlds.Tables.Add("BRS_tInstrAcctLink")
            drwNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwNew)
            cols = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With cols
                ' The table-name suffix keeps these two columns apart from BRDID and BrID in
                ' BRS_tBillsPayableDet. A DataRow cannot have two columns with the same name, and
                ' the caption resource keys use the same suffixed names.
                .Add("BRDID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("BRID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("OprtnID", Type.GetType("System.String"))
                .Add("PRDID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("AMT", Type.GetType("System.String"))
                .Add("Remarks", Type.GetType("System.String"))
            End With

            'TBLCONTROLDEF
            dsFlds.Tables.Add("TBLCONTROLDEF")
            drwNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwNew)
            cols = dsFlds.Tables("TBLCONTROLDEF").Columns
            With cols
                ' These four columns match the hidden fields HDN_HDU_PK_ID, HDN_URL,
                ' HdnDynTlBrChange and HDNDisableAll one to one. FnAssignToDataset and
                ' FnRetriveFromDs copy them in that order.
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With

            'TBLOMTASK
            dsFlds.Tables.Add("TBLOMTASK")
            drwNew = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drwNew)
            cols = dsFlds.Tables("TBLOMTASK").Columns
            With cols
                ' No control writes these columns directly. FnAssignToDataset passes the whole
                ' dataset to ProcClearOMTaskDS, and FnRetriveFromDs passes it to FnGetOMTaskGroup.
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
    ''' Copies the page into row 0 of each table (the row is added when a reply left a table
    ''' empty).
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim drNew As DataRow

            'BRS_tBillsPayableDet
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then
                ' A table can arrive with no rows when dsFlds was replaced from session or from a
                ' reply. Without this row, Rows(0) below would throw IndexOutOfRangeException.
                drNew = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
                dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
                ' Every value is stored as the raw text of its control, dates and amounts
                ' included. Nothing is parsed or checked here, so a value such as InstrAmt "12,50"
                ' is stored exactly as typed.
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("DBRSPrdID") = DTXTBRSPrdID.Text.ToString
                .Item("BRSPrdID") = TXTBRSPrdID.Text.ToString
                .Item("BRSAcctId") = TXTBRSAcctId.Text.ToString
                .Item("BRDID") = TXTBRDID.Text.ToString
                ' The list's value is stored, not its visible text. FnRetriveFromDs selects the
                ' item again by this value with FindByValue, so the stored code must stay one of
                ' the list's values.
                .Item("InstrTypCd") = CBOInstrTypCd.SelectedValue.ToString
                .Item("InstrNo") = TTNInstrNo.Text.ToString
                .Item("InstrDt") = TTDInstrDt.Text.ToString
                .Item("InstrAmt") = TTNInstrAmt.Text.ToString
                .Item("ToWhomIssued") = TXTToWhomIssued.Text.ToString
                .Item("IssuedBnk") = TXTIssuedBnk.Text.ToString
                .Item("IssuedBr") = TXTIssuedBr.Text.ToString
            End With

            'TBLCONTROL: key dates, hidden values and both grids
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("FrmDt") = TTDFrmDt.Text.ToString
                .Item("ToDt") = TTDToDt.Text.ToString
                ' The grid state is read from the Get* properties. FnRetriveFromDs assigns the
                ' same four properties back from the same columns, so adding a grid value means
                ' changing both methods and FnInitDataset.
                .Item("PayDet_GrdXml") = GRDPayDet.GetGridXml
                .Item("PayDet_TotXml") = GRDPayDet.GetTotXml
                .Item("PayDet_DelRows") = GRDPayDet.GetDelRows
                .Item("PayDet_GridRecCnt") = GRDPayDet.GetRecCnt
                ' Hidden-field values posted back by the browser are stored too. They come back in
                ' FnRetriveFromDs even when the page is rebuilt from the dataset instead of from
                ' the postback.
                .Item("OprBrID") = HDNOprBrID.Value.ToString
                .Item("AccDetail") = HDNAccDetail.Value.ToString
                .Item("AcctDet_GrdXml") = GRDAcctDet.GetGridXml
                .Item("AcctDet_TotXml") = GRDAcctDet.GetTotXml
                .Item("AcctDet_DelRows") = GRDAcctDet.GetDelRows
                .Item("AcctDet_GridRecCnt") = GRDAcctDet.GetRecCnt
            End With

            'BRS_tInstrAcctLink
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = TXTBRDID_BRS_tInstrAcctLink.Text.ToString
                .Item("BRID_BRS_tInstrAcctLink") = TXTBRID_BRS_tInstrAcctLink.Text.ToString
                .Item("OprtnID") = TXTOprtnID.Text.ToString
                .Item("PRDID") = TXTPRDID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("AMT") = TTNAMT.Text.ToString
                ' Decoded again in FnRetriveFromDs.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
            End With

            'TBLCONTROLDEF
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' FnClearCtls blanks these hidden fields first. After a clear, this step writes
                ' empty strings rather than earlier values.
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With

            'TBLOMTASK
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNew)
            End If
            ' No control values are written to TBLOMTASK here. The row check above runs before the
            ' whole dataset goes to ProcClearOMTaskDS.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the page from row 0 of each table. The stored instrument type must be a value of the
    ''' CBOInstrTypCd list (FindByValue throws otherwise).
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            Dim drNew As DataRow

            ' The four status spans are filled by name through FnRtnColValue, not from dsFlds. The
            ' names match entries that procInitEntVar creates with empty text.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            'BRS_tBillsPayableDet
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then
                ' This is the same empty-table guard as in FnAssignToDataset. A row added here has
                ' DBNull in every column, and FnChkDBNull turns each one into the value shown.
                drNew = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
                dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
                TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
                DTXTBRSPrdID.Text = FnChkDBNull(.Item("DBRSPrdID"), "String")
                TXTBRSPrdID.Text = FnChkDBNull(.Item("BRSPrdID"), "String")
                TXTBRSAcctId.Text = FnChkDBNull(.Item("BRSAcctId"), "String")
                TXTBRDID.Text = FnChkDBNull(.Item("BRDID"), "String")
                ' Clearing first means only the item matched on the next line ends up selected.
                ' Otherwise the item picked by an earlier load would stay selected as well.
                CBOInstrTypCd.ClearSelection()
                CBOInstrTypCd.Items.FindByValue(FnChkDBNull(.Item("InstrTypCd"), "String")).Selected = True
                TTNInstrNo.Text = FnChkDBNull(.Item("InstrNo"), "String")
                TTDInstrDt.Text = FnChkDBNull(.Item("InstrDt"), "String")
                TTNInstrAmt.Text = FnChkDBNull(.Item("InstrAmt"), "String")
                TXTToWhomIssued.Text = FnChkDBNull(.Item("ToWhomIssued"), "String")
                TXTIssuedBnk.Text = FnChkDBNull(.Item("IssuedBnk"), "String")
                TXTIssuedBr.Text = FnChkDBNull(.Item("IssuedBr"), "String")
            End With

            'TBLCONTROL
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                TTDFrmDt.Text = FnChkDBNull(.Item("FrmDt"), "String")
                TTDToDt.Text = FnChkDBNull(.Item("ToDt"), "String")
                ' These are the same four grid properties FnAssignToDataset read, now set in the
                ' same order. Each grid gets back the XML, totals, deleted rows and count it had
                ' when the dataset was filled.
                GRDPayDet.GetGridXml = FnChkDBNull(.Item("PayDet_GrdXml"), "String")
                GRDPayDet.GetTotXml = FnChkDBNull(.Item("PayDet_TotXml"), "String")
                GRDPayDet.GetDelRows = FnChkDBNull(.Item("PayDet_DelRows"), "String")
                ' The count columns use "Int32" mode, which matches their column type in
                ' FnInitDataset. Every other column here is read in "String" mode.
                GRDPayDet.GetRecCnt = FnChkDBNull(.Item("PayDet_GridRecCnt"), "Int32")
                HDNOprBrID.Value = FnChkDBNull(.Item("OprBrID"), "String")
                HDNAccDetail.Value = FnChkDBNull(.Item("AccDetail"), "String")
                GRDAcctDet.GetGridXml = FnChkDBNull(.Item("AcctDet_GrdXml"), "String")
                GRDAcctDet.GetTotXml = FnChkDBNull(.Item("AcctDet_TotXml"), "String")
                GRDAcctDet.GetDelRows = FnChkDBNull(.Item("AcctDet_DelRows"), "String")
                GRDAcctDet.GetRecCnt = FnChkDBNull(.Item("AcctDet_GridRecCnt"), "Int32")
            End With

            'BRS_tInstrAcctLink
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                TXTBRDID_BRS_tInstrAcctLink.Text = FnChkDBNull(.Item("BRDID_BRS_tInstrAcctLink"), "String")
                TXTBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(.Item("BRID_BRS_tInstrAcctLink"), "String")
                TXTOprtnID.Text = FnChkDBNull(.Item("OprtnID"), "String")
                TXTPRDID.Text = FnChkDBNull(.Item("PRDID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                TTNAMT.Text = FnChkDBNull(.Item("AMT"), "String")
                MULRemarks.Text = objEncoder.Decode(FnChkDBNull(.Item("Remarks"), "String"))
            End With

            'TBLCONTROLDEF
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With

            'TBLOMTASK
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNew)
            End If
            ' FnGetOMTaskGroup gets the whole dataset after the TBLOMTASK row check. This mirrors
            ' the ProcClearOMTaskDS call in FnAssignToDataset.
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

    ''' <summary>
    ''' Clears the instrument fields, both grids, the debit-account fields and the hidden values.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            ' Key fields (TXTBrID, TXTBRSPrdID, DTXTBRSPrdID, TXTBRSAcctId and both dates) are
            ' left alone here. FnClearKeyCtls clears all of them but TXTBrID, so a full reset
            ' calls both.
            GRDPayDet.ClearGrid()
            TXTBRDID.Text = ""
            ' The list is only unselected, not reset to a chosen item. Whatever the list reports
            ' as selected afterwards is what FnAssignToDataset stores as InstrTypCd.
            CBOInstrTypCd.ClearSelection()
            TTNInstrNo.Text = ""
            TTDInstrDt.Text = ""
            TTNInstrAmt.Text = ""
            TXTToWhomIssued.Text = ""
            TXTIssuedBnk.Text = ""
            TXTIssuedBr.Text = ""
            HDNOprBrID.Value = ""
            HDNAccDetail.Value = ""
            GRDAcctDet.ClearGrid()
            TXTBRDID_BRS_tInstrAcctLink.Text = ""
            TXTBRID_BRS_tInstrAcctLink.Text = ""
            TXTOprtnID.Text = ""
            TXTPRDID.Text = ""
            TXTAcctID.Text = ""
            TTNAMT.Text = ""
            MULRemarks.Text = ""
            ' The hidden values are blanked with the visible fields. The next FnAssignToDataset
            ' then writes empty strings to TBLCONTROL and TBLCONTROLDEF.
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
    ''' TXTBrID keeps its value, as on the View page.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            ' FnEnableKeyCtls toggles the same key fields plus TXTBrID. DTXTBRSPrdID is cleared
            ' here but is not enabled or disabled there.
            TXTBRSPrdID.Text = ""
            DTXTBRSPrdID.Text = ""
            TXTBRSAcctId.Text = ""
            TTDFrmDt.Text = ""
            TTDToDt.Text = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstCtl()
        Try
            ' Focus is set only when TXTBRDID is enabled. After FnEnableCtls(False), no focus call
            ' is made at all.
            If TXTBRDID.Enabled Then SetFocus("TXTBRDID")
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
            ' This covers the same visible controls that FnClearCtls empties. The hidden values
            ' are not included, because they have no enabled state.
            GRDPayDet.Enabled = Enabled
            ' The add-to-grid buttons expose Disabled rather than Enabled, so the flag is
            ' inverted. FnEnableCtls(True) gives Disabled = False.
            btnAddToGRDPayDet.Disabled = Not Enabled
            TXTBRDID.Enabled = Enabled
            CBOInstrTypCd.Enabled = Enabled
            TTNInstrNo.Enabled = Enabled
            TTDInstrDt.Enabled = Enabled
            TTNInstrAmt.Enabled = Enabled
            TXTToWhomIssued.Enabled = Enabled
            TXTIssuedBnk.Enabled = Enabled
            TXTIssuedBr.Enabled = Enabled
            GRDAcctDet.Enabled = Enabled
            btnAddToGRDAcctDet.Disabled = Not Enabled
            TXTBRDID_BRS_tInstrAcctLink.Enabled = Enabled
            TXTBRID_BRS_tInstrAcctLink.Enabled = Enabled
            TXTOprtnID.Enabled = Enabled
            TXTPRDID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
            TTNAMT.Enabled = Enabled
            MULRemarks.Enabled = Enabled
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
            ' TXTBrID is toggled with the other key fields, although FnClearKeyCtls keeps its
            ' value. Disabling the keys leaves the branch visible but locked.
            TXTBrID.Enabled = Enabled
            TXTBRSPrdID.Enabled = Enabled
            TXTBRSAcctId.Enabled = Enabled
            TTDFrmDt.Enabled = Enabled
            TTDToDt.Enabled = Enabled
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
            ' Disabled flag and "find"/"finddisabled" class go together.
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBRSPrdID.Disabled = Not Enabled
            TTFTXTBRSAcctId.Disabled = Not Enabled
            ' The old class is removed and one is added per branch. Each look-up control therefore
            ' ends with exactly one class, "find" or "finddisabled".
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdID.Attributes.Remove("Class")
            TTFTXTBRSAcctId.Attributes.Remove("Class")
            ' For example, FnEnableSubKeyCtls(False) leaves all three look-up controls with
            ' Disabled = True and class "finddisabled".
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBRSPrdID.Attributes.Add("Class", "find")
                TTFTXTBRSAcctId.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSAcctId.Attributes.Add("Class", "finddisabled")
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

    ''' <summary>
    ''' No look-up of the non-key fields; the add-to-grid buttons follow FnEnableCtls.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

#End Region

End Class
