Option Strict Off
Option Explicit On

Partial Public Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page

#Region " Dataset "

    ''' <summary>
    ''' Builds dsFlds ("DETAIL"): the bill (BRS_tBillsReceivDet), its account split
    ''' (BRS_tInstrAcctLink), the UI-only values (TBLCONTROL), TBLCONTROLDEF and TBLOMTASK, one row each.
    ''' BRS_tBillsReceivDet comes first: the OM takes the key columns BrID and BRDID from it.
    ''' </summary>
    Public Function FnInitDataset()
        ' Each table gets its single row before its columns exist. ADO.NET extends that row as
        ' columns are added, so every field of a fresh row holds DBNull rather than an empty
        ' string until FnAssignToDataset or FnClearDataset writes to it.
        Dim DtRow As DataRow
        Dim DtColumn As DataColumnCollection
        Try
            ' A new DataSet replaces the dsFlds field, so a second call drops every table and
            ' value built before. The methods below look tables up by name in dsFlds and throw a
            ' NullReferenceException if this has not run.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            dsFlds.Tables.Add(New DataTable("BRS_tBillsReceivDet"))
            DtRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("BRS_tBillsReceivDet").Columns
            With DtColumn
                ' Every column here is String, including the date and amount fields, so InstrDt
                ' and InstrAmt hold the control text exactly as typed and are not parsed on the
                ' way in or out.
                .Add("BrID", System.Type.GetType("System.String"))
                .Add("BRDID", System.Type.GetType("System.String"))
                ' A D-prefixed column is paired with the D-prefixed control of the same base name
                ' (DBrID with DTXTBrID, DBRSPrdId with DVLBBRSPrdId), both when writing and when
                ' reading back.
                .Add("DBrID", System.Type.GetType("System.String"))
                .Add("BRSPrdId", System.Type.GetType("System.String"))
                .Add("DBRSPrdId", System.Type.GetType("System.String"))
                .Add("BRSAcctID", System.Type.GetType("System.String"))
                .Add("DBRSAcctID", System.Type.GetType("System.String"))
                .Add("InstrTypCd", System.Type.GetType("System.String"))
                .Add("InstrNo", System.Type.GetType("System.String"))
                .Add("InstrDt", System.Type.GetType("System.String"))
                .Add("InstrAmt", System.Type.GetType("System.String"))
                .Add("DrawnBnk", System.Type.GetType("System.String"))
                .Add("DDrawnBnk", System.Type.GetType("System.String"))
                .Add("DrawnBr", System.Type.GetType("System.String"))
                .Add("InstrDepDt", System.Type.GetType("System.String"))
            End With

            ' This table holds one row, the single account line bound to the VLB controls. The
            ' grid's lines travel separately as the XML strings in TBLCONTROL.
            dsFlds.Tables.Add(New DataTable("BRS_tInstrAcctLink"))
            DtRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With DtColumn
                ' This column is filled from VLBBRID_BRS_tInstrAcctLink, a control separate from
                ' TXTBrID, so it can hold a different value than BrID in the first table.
                .Add("BRID_BRS_tInstrAcctLink", System.Type.GetType("System.String"))
                .Add("DBRID_BRS_tInstrAcctLink", System.Type.GetType("System.String"))
                .Add("AcctID", System.Type.GetType("System.String"))
                .Add("DAcctID", System.Type.GetType("System.String"))
                .Add("AMT", System.Type.GetType("System.String"))
                .Add("OprtnID", System.Type.GetType("System.String"))
                .Add("DOprtnID", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add(New DataTable("TBLCONTROL"))
            DtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("TBLCONTROL").Columns
            With DtColumn
                .Add("GrdActDet_GrdXml", System.Type.GetType("System.String"))
                .Add("GrdActDet_TotXml", System.Type.GetType("System.String"))
                .Add("GrdActDet_DelRows", System.Type.GetType("System.String"))
                ' This is the only non-String column in dsFlds. FnClearDataset therefore writes 0
                ' instead of "", and FnRetriveFromDs reads it with the "Int32" type name.
                .Add("GrdActDet_GridRecCnt", System.Type.GetType("System.Int32"))
                .Add("BusDt", System.Type.GetType("System.String"))
                .Add("OprBrID", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add(New DataTable("TBLCONTROLDEF"))
            DtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("TBLCONTROLDEF").Columns
            With DtColumn
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With

            ' No field of TBLOMTASK is set directly in this file. The table reaches
            ' ProcClearOMTaskDS and FnGetOMTaskGroup as part of dsFlds.
            dsFlds.Tables.Add(New DataTable("TBLOMTASK"))
            DtRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("TBLOMTASK").Columns
            With DtColumn
                .Add("CTLID", System.Type.GetType("System.String"))
                .Add("ENABLE", System.Type.GetType("System.String"))
                .Add("VISIBLE", System.Type.GetType("System.String"))
                .Add("READONLY", System.Type.GetType("System.String"))
                .Add("ROWHIDE", System.Type.GetType("System.String"))
                .Add("CLEARCTL", System.Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", System.Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    ''' <summary>Copies the page into row 0 of each dsFlds table (adding the row when a table is empty).</summary>
    Public Function FnAssignToDataset()
        ' Tables are written in the order FnInitDataset created them, and only row 0 of each is
        ' touched. Any further rows in a table are left as they are.
        Try
            Dim dtrFrmRow As DataRow
            Dim dtrBillsReceivDet As DataRow
            Dim dtrInstrAcctLink As DataRow
            Dim dtrControl As DataRow
            Dim dtrControlDef As DataRow
            Dim dtrTblOMTask As DataRow

            ' In a single-line If, all the colon-separated statements after Then depend on the
            ' condition. The new row is therefore both made and added only when the table is
            ' empty; without it, Rows(0) on the next line would throw on an empty table.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then dtrFrmRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow() : dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dtrFrmRow)
            dtrBillsReceivDet = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            ' An empty text box stores "" here, not DBNull, so after a save the row no longer
            ' holds the DBNull values left by FnInitDataset.
            dtrBillsReceivDet.Item("BrID") = TXTBrID.Text.ToString
            dtrBillsReceivDet.Item("BRDID") = TXTBRDID.Text.ToString
            dtrBillsReceivDet.Item("DBrID") = DTXTBrID.Text.ToString
            dtrBillsReceivDet.Item("BRSPrdId") = VLBBRSPrdId.Text.ToString
            dtrBillsReceivDet.Item("DBRSPrdId") = DVLBBRSPrdId.Text.ToString
            dtrBillsReceivDet.Item("BRSAcctID") = VLBBRSAcctID.Text.ToString
            dtrBillsReceivDet.Item("DBRSAcctID") = DVLBBRSAcctID.Text.ToString
            dtrBillsReceivDet.Item("InstrTypCd") = VLBInstrTypCd.Text.ToString
            dtrBillsReceivDet.Item("InstrNo") = VLBInstrNo.Text.ToString
            dtrBillsReceivDet.Item("InstrDt") = VLBInstrDt.Text.ToString
            dtrBillsReceivDet.Item("InstrAmt") = VLBInstrAmt.Text.ToString
            dtrBillsReceivDet.Item("DrawnBnk") = VLBDrawnBnk.Text.ToString
            dtrBillsReceivDet.Item("DDrawnBnk") = DVLBDrawnBnk.Text.ToString
            dtrBillsReceivDet.Item("DrawnBr") = VLBDrawnBr.Text.ToString
            dtrBillsReceivDet.Item("InstrDepDt") = VLBInstrDepDt.Text.ToString
            ' Only the local reference is cleared; the row and the values written to it stay in
            ' dsFlds.
            dtrBillsReceivDet = Nothing

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then dtrInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow() : dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtrInstrAcctLink)
            dtrInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            dtrInstrAcctLink.Item("BRID_BRS_tInstrAcctLink") = VLBBRID_BRS_tInstrAcctLink.Text.ToString
            dtrInstrAcctLink.Item("DBRID_BRS_tInstrAcctLink") = DVLBBRID_BRS_tInstrAcctLink.Text.ToString
            dtrInstrAcctLink.Item("AcctID") = VLBAcctID.Text.ToString
            dtrInstrAcctLink.Item("DAcctID") = DVLBAcctID.Text.ToString
            dtrInstrAcctLink.Item("AMT") = VLBAMT.Text.ToString
            dtrInstrAcctLink.Item("OprtnID") = VLBOprtnID.Text.ToString
            dtrInstrAcctLink.Item("DOprtnID") = DVLBOprtnID.Text.ToString
            ' Encoded here, decoded in FnRetriveFromDs.
            dtrInstrAcctLink.Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
            dtrInstrAcctLink = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then dtrControl = dsFlds.Tables("TBLCONTROL").NewRow() : dsFlds.Tables("TBLCONTROL").Rows.Add(dtrControl)
            dtrControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' The grid's state goes into the row as its XML, totals XML, deleted-rows value and
            ' record count. These are the same four members that FnRetriveFromDs assigns back to
            ' restore the grid.
            dtrControl.Item("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
            dtrControl.Item("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
            dtrControl.Item("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
            dtrControl.Item("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt
            ' Hidden fields are read through .Value, not .Text. BusDt and OprBrID travel in
            ' TBLCONTROL alongside the grid.
            dtrControl.Item("BusDt") = HDNBusDt.Value.ToString
            dtrControl.Item("OprBrID") = HDNOprBrID.Value.ToString
            dtrControl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow() : dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrControlDef)
            dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ' The four hidden settings are copied as plain strings, with no checks on their
            ' content.
            dtrControlDef.Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            dtrControlDef.Item("URL") = HDN_URL.Value.ToString
            dtrControlDef.Item("DynTlBrChange") = HDNDynTlBrChange.Value.ToString
            dtrControlDef.Item("DisableAll") = HDNDisableAll.Value.ToString
            dtrControlDef = Nothing

            ' TBLOMTASK only has its row guaranteed; no page value is copied into it. The whole
            ' dsFlds, not just this table, is passed to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then dtrTblOMTask = dsFlds.Tables("TBLOMTASK").NewRow() : dsFlds.Tables("TBLOMTASK").Rows.Add(dtrTblOMTask)
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>Fills the page from row 0 of each dsFlds table, then applies TBLOMTASK.</summary>
    Public Function FnRetriveFromDs()
        Try
            ' The four status-bar texts come from FnRtnColValue before any dsFlds table is read,
            ' so they are already set if a later step throws.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim dtrFrmRow As DataRow
            Dim dtrBillsReceivDet As DataRow
            Dim dtrInstrAcctLink As DataRow
            Dim dtrControl As DataRow
            Dim dtrControlDef As DataRow
            Dim dtrTblOMTask As DataRow

            ' Reading also adds a row to an empty table. Calling this on a dsFlds with empty
            ' tables leaves one row per table and fills the controls from those blank rows.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then dtrFrmRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow() : dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dtrFrmRow)
            dtrBillsReceivDet = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            ' The key fields TXTBrID and TXTBRDID and the description DTXTBrID are overwritten
            ' too, so loading row 0 replaces whatever keys were on screen.
            TXTBrID.Text = FnChkDBNull(dtrBillsReceivDet.Item("BrID"), "String")
            TXTBRDID.Text = FnChkDBNull(dtrBillsReceivDet.Item("BRDID"), "String")
            DTXTBrID.Text = FnChkDBNull(dtrBillsReceivDet.Item("DBrID"), "String")
            VLBBRSPrdId.Text = FnChkDBNull(dtrBillsReceivDet.Item("BRSPrdId"), "String")
            DVLBBRSPrdId.Text = FnChkDBNull(dtrBillsReceivDet.Item("DBRSPrdId"), "String")
            VLBBRSAcctID.Text = FnChkDBNull(dtrBillsReceivDet.Item("BRSAcctID"), "String")
            DVLBBRSAcctID.Text = FnChkDBNull(dtrBillsReceivDet.Item("DBRSAcctID"), "String")
            VLBInstrTypCd.Text = FnChkDBNull(dtrBillsReceivDet.Item("InstrTypCd"), "String")
            VLBInstrNo.Text = FnChkDBNull(dtrBillsReceivDet.Item("InstrNo"), "String")
            VLBInstrDt.Text = FnChkDBNull(dtrBillsReceivDet.Item("InstrDt"), "String")
            VLBInstrAmt.Text = FnChkDBNull(dtrBillsReceivDet.Item("InstrAmt"), "String")
            VLBDrawnBnk.Text = FnChkDBNull(dtrBillsReceivDet.Item("DrawnBnk"), "String")
            DVLBDrawnBnk.Text = FnChkDBNull(dtrBillsReceivDet.Item("DDrawnBnk"), "String")
            VLBDrawnBr.Text = FnChkDBNull(dtrBillsReceivDet.Item("DrawnBr"), "String")
            VLBInstrDepDt.Text = FnChkDBNull(dtrBillsReceivDet.Item("InstrDepDt"), "String")
            dtrBillsReceivDet = Nothing

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then dtrInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow() : dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtrInstrAcctLink)
            dtrInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            VLBBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(dtrInstrAcctLink.Item("BRID_BRS_tInstrAcctLink"), "String")
            DVLBBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(dtrInstrAcctLink.Item("DBRID_BRS_tInstrAcctLink"), "String")
            VLBAcctID.Text = FnChkDBNull(dtrInstrAcctLink.Item("AcctID"), "String")
            DVLBAcctID.Text = FnChkDBNull(dtrInstrAcctLink.Item("DAcctID"), "String")
            VLBAMT.Text = FnChkDBNull(dtrInstrAcctLink.Item("AMT"), "String")
            VLBOprtnID.Text = FnChkDBNull(dtrInstrAcctLink.Item("OprtnID"), "String")
            DVLBOprtnID.Text = FnChkDBNull(dtrInstrAcctLink.Item("DOprtnID"), "String")
            ' Decode runs on the result of FnChkDBNull, reversing the Encode applied in
            ' FnAssignToDataset before the text reaches MULRemarks.
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(dtrInstrAcctLink.Item("Remarks"), "String"))
            dtrInstrAcctLink = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then dtrControl = dsFlds.Tables("TBLCONTROL").NewRow() : dsFlds.Tables("TBLCONTROL").Rows.Add(dtrControl)
            dtrControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' These are property assignments on the grid, the reverse of the reads in
            ' FnAssignToDataset. GetRecCnt is handed the value from the Int32 column.
            GRDGrdActDet.GetGridXml = FnChkDBNull(dtrControl.Item("GrdActDet_GrdXml"), "String")
            GRDGrdActDet.GetTotXml = FnChkDBNull(dtrControl.Item("GrdActDet_TotXml"), "String")
            GRDGrdActDet.GetDelRows = FnChkDBNull(dtrControl.Item("GrdActDet_DelRows"), "String")
            GRDGrdActDet.GetRecCnt = FnChkDBNull(dtrControl.Item("GrdActDet_GridRecCnt"), "Int32")
            ' Hidden fields are set through .Value, and a row value reaches them only after
            ' passing through FnChkDBNull.
            HDNBusDt.Value = FnChkDBNull(dtrControl.Item("BusDt"), "String")
            HDNOprBrID.Value = FnChkDBNull(dtrControl.Item("OprBrID"), "String")
            dtrControl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow() : dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrControlDef)
            dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(dtrControlDef.Item("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(dtrControlDef.Item("URL"), "String")
            HDNDynTlBrChange.Value = FnChkDBNull(dtrControlDef.Item("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(dtrControlDef.Item("DisableAll"), "String")
            dtrControlDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then dtrTblOMTask = dsFlds.Tables("TBLOMTASK").NewRow() : dsFlds.Tables("TBLOMTASK").Rows.Add(dtrTblOMTask)
            ' FnGetOMTaskGroup runs after every control has been filled from dsFlds. Whatever it
            ' does to the controls therefore acts on the loaded values and is not overwritten by
            ' the fills above.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>Blanks row 0 of each dsFlds table (the rows stay).</summary>
    Public Function FnClearDataset()
        ' The tables and their single rows stay in place, and each field is set to "" rather than
        ' DBNull. After this call, FnAssignToDataset and FnRetriveFromDs find row 0 present and
        ' holding empty strings.
        Try
            Dim dtrFrmRow As DataRow
            Dim dtrBillsReceivDet As DataRow
            Dim dtrInstrAcctLink As DataRow
            Dim dtrControl As DataRow
            Dim dtrControlDef As DataRow
            Dim dtrTblOMTask As DataRow

            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then dtrFrmRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow() : dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dtrFrmRow)
            dtrBillsReceivDet = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            ' The key columns BrID and BRDID are blanked here too, whereas FnClearCtls on the page
            ' leaves the key controls alone.
            dtrBillsReceivDet.Item("BrID") = ""
            dtrBillsReceivDet.Item("BRDID") = ""
            dtrBillsReceivDet.Item("DBrID") = ""
            dtrBillsReceivDet.Item("BRSPrdId") = ""
            dtrBillsReceivDet.Item("DBRSPrdId") = ""
            dtrBillsReceivDet.Item("BRSAcctID") = ""
            dtrBillsReceivDet.Item("DBRSAcctID") = ""
            dtrBillsReceivDet.Item("InstrTypCd") = ""
            dtrBillsReceivDet.Item("InstrNo") = ""
            dtrBillsReceivDet.Item("InstrDt") = ""
            dtrBillsReceivDet.Item("InstrAmt") = ""
            dtrBillsReceivDet.Item("DrawnBnk") = ""
            dtrBillsReceivDet.Item("DDrawnBnk") = ""
            dtrBillsReceivDet.Item("DrawnBr") = ""
            dtrBillsReceivDet.Item("InstrDepDt") = ""
            dtrBillsReceivDet = Nothing

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then dtrInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow() : dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtrInstrAcctLink)
            dtrInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            dtrInstrAcctLink.Item("BRID_BRS_tInstrAcctLink") = ""
            dtrInstrAcctLink.Item("DBRID_BRS_tInstrAcctLink") = ""
            dtrInstrAcctLink.Item("AcctID") = ""
            dtrInstrAcctLink.Item("DAcctID") = ""
            dtrInstrAcctLink.Item("AMT") = ""
            dtrInstrAcctLink.Item("OprtnID") = ""
            dtrInstrAcctLink.Item("DOprtnID") = ""
            dtrInstrAcctLink.Item("Remarks") = ""
            dtrInstrAcctLink = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then dtrControl = dsFlds.Tables("TBLCONTROL").NewRow() : dsFlds.Tables("TBLCONTROL").Rows.Add(dtrControl)
            dtrControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            dtrControl.Item("GrdActDet_GrdXml") = ""
            dtrControl.Item("GrdActDet_TotXml") = ""
            dtrControl.Item("GrdActDet_DelRows") = ""
            ' An Int32 column cannot take "": the conversion fails and the assignment throws. The
            ' record count is therefore reset to 0.
            dtrControl.Item("GrdActDet_GridRecCnt") = 0
            dtrControl.Item("BusDt") = ""
            dtrControl.Item("OprBrID") = ""
            dtrControl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow() : dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrControlDef)
            dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            dtrControlDef.Item("HDU_PK_ID") = ""
            dtrControlDef.Item("URL") = ""
            dtrControlDef.Item("DynTlBrChange") = ""
            dtrControlDef.Item("DisableAll") = ""
            dtrControlDef = Nothing

            ' As in FnAssignToDataset, TBLOMTASK is not blanked field by field. Only its row is
            ' guaranteed before ProcClearOMTaskDS receives dsFlds.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then dtrTblOMTask = dsFlds.Tables("TBLOMTASK").NewRow() : dsFlds.Tables("TBLOMTASK").Rows.Add(dtrTblOMTask)
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Clear Controls "

    ''' <summary>
    ''' A Function with no As clause and no Return gives Object Nothing to its caller. With an empty
    ''' Try, this one changes nothing on the page.
    ''' </summary>
    Public Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>Clears the non-key fields, the account grid and the hidden values.</summary>
    Public Function FnClearCtls()
        ' Only the non-key controls are cleared. TXTBrID, TXTBRDID and DTXTBrID keep their text,
        ' and no control's Enabled state changes here.
        Try
            VLBBRSPrdId.Text = ""
            DVLBBRSPrdId.Text = ""
            VLBBRSAcctID.Text = ""
            DVLBBRSAcctID.Text = ""
            VLBInstrTypCd.Text = ""
            VLBInstrNo.Text = ""
            VLBInstrDt.Text = ""
            VLBInstrAmt.Text = ""
            VLBDrawnBnk.Text = ""
            DVLBDrawnBnk.Text = ""
            VLBDrawnBr.Text = ""
            VLBInstrDepDt.Text = ""
            VLBBRID_BRS_tInstrAcctLink.Text = ""
            DVLBBRID_BRS_tInstrAcctLink.Text = ""
            VLBAcctID.Text = ""
            DVLBAcctID.Text = ""
            VLBAMT.Text = ""
            VLBOprtnID.Text = ""
            DVLBOprtnID.Text = ""
            ' ClearGrid resets the grid through the control itself. dsFlds keeps the previous grid
            ' XML until FnAssignToDataset or FnClearDataset writes the row again.
            GRDGrdActDet.ClearGrid()
            ' MULRemarks gets whatever objEncoder.Decode returns for an empty string, the same
            ' Decode path FnRetriveFromDs uses, instead of a literal "".
            MULRemarks.Text = objEncoder.Decode("")
            ' The hidden fields that FnAssignToDataset copies into TBLCONTROL and TBLCONTROLDEF
            ' are emptied too, so a later FnAssignToDataset stores "" for all six.
            HDNBusDt.Value = ""
            HDNOprBrID.Value = ""

            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is empty like FnClearParentFrmCtls; it returns Nothing and leaves the page as it was.
    ''' </summary>
    Public Function FnClearParentFrmKeyCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearKeyCtls()
        Try
            ' TXTBrID (and its description) keeps its value, as on the sibling pages.
            TXTBRDID.Text = ""
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Focus "

    Public Function FnFocusToFirstCtl()
        Try
            ' Both page modes target VLBBRSPrdId, and focus is requested only while that control
            ' is enabled. After FnEnableCtls(False), this method moves focus nowhere.
            If Me.IsChildPage = True Then
                If VLBBRSPrdId.Enabled = True Then Me.SetFocus("VLBBRSPrdId")
            Else
                If VLBBRSPrdId.Enabled = True Then Me.SetFocus("VLBBRSPrdId")
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Enable Controls "

    ''' <summary>
    ''' This method, along with FnEnableBtnCtls, FnEnableParentFrmKeyCtls,
    ''' FnEnableParentFrmSubKeyCtls, FnEnableParentFrmSubCtls and FnEnableSubCtls, has an empty Try.
    ''' Each returns Nothing whatever Enabled is.
    ''' </summary>
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The Enabled flag is applied to the input controls, the account grid and the remarks box. The
    ''' D-prefixed description controls are not touched, and the key boxes are handled by
    ''' FnEnableKeyCtls.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            VLBBRSPrdId.Enabled = Enabled
            VLBBRSAcctID.Enabled = Enabled
            VLBInstrTypCd.Enabled = Enabled
            VLBInstrNo.Enabled = Enabled
            VLBInstrDt.Enabled = Enabled
            VLBInstrAmt.Enabled = Enabled
            VLBDrawnBnk.Enabled = Enabled
            VLBDrawnBr.Enabled = Enabled
            VLBInstrDepDt.Enabled = Enabled
            VLBBRID_BRS_tInstrAcctLink.Enabled = Enabled
            VLBAcctID.Enabled = Enabled
            VLBAMT.Enabled = Enabled
            VLBOprtnID.Enabled = Enabled
            GRDGrdActDet.Enabled = Enabled
            ' The add button has Disabled, not Enabled.
            btnAddToGRDGrdActDet.Disabled = Not Enabled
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

    ''' <summary>
    ''' Only TXTBrID and TXTBRDID change here. Their lookup buttons are switched separately by
    ''' FnEnableSubKeyCtls, so both must be called to keep each box and its button in step.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrID.Enabled = Enabled
            TXTBRDID.Enabled = Enabled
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

    ''' <summary>The lookup buttons of the keys: Disabled flag and "find"/"finddisabled" class together.</summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        ' For example, Enabled = False sets Disabled = True on both buttons and leaves their class
        ' as "finddisabled". Enabled = True gives Disabled = False and class "find".
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBRDID.Disabled = Not Enabled
            ' Removing "Class" first means the attribute ends up as exactly one of the two values,
            ' whatever it held before.
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRDID.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBRDID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRDID.Attributes.Add("Class", "finddisabled")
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
    ''' This is empty; it returns Nothing and leaves every control as it was.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
