Imports System.Web.UI.WebControls

Partial Public Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page

#Region "Dataset"

    ''' <summary>
    ''' The same tables, columns and types as the Add page's dataset, which this page also receives
    ''' through Session; GrdStatUpd_* keep this page's grid. Columns without a control here
    ''' (ValueDate, GrdValid, DataGrid1, TotalChequeAmount, ToChequeNo) pass through unchanged.
    ''' </summary>
    Public Function FnInitDataset()
        ' Each call builds a new DataSet and replaces whatever dsFlds held, so values from the
        ' previous instance are lost. After it runs, every table named here exists with exactly
        ' one row. That is the state FnAssignToDataset, FnRetriveFromDs and FnClearDataset rely on
        ' when they index Rows(0).
        Try
            dsFlds = New DataSet
            Dim drwNew As DataRow
            Dim colColl As DataColumnCollection

            ' When the DataSet is written as XML, DataSetName becomes the root element, which is
            ' the same DETAIL root that FnXMLforCaption returns.
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            ' The row is added before the columns. Every column added afterwards gives this
            ' existing row its default value, DBNull, so each field reads as DBNull until
            ' FnClearDataset, FnAssignToDataset or a server reply writes it.
            drwNew = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwNew)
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
                ' Only InstrRealzAmt and CommAmt are Double in this table; InstrAmt and
                ' NetTransAmt stay String. That is why FnClearDataset writes 0 to these two and ""
                ' elsewhere: storing "" in a Double column fails the column's type conversion and
                ' throws.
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

            dsFlds.Tables.Add("TBLCONTROL")
            drwNew = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwNew)
            colColl = dsFlds.Tables("TBLCONTROL").Columns
            With colColl
                .Add("UptoDate", GetType(System.String))
                .Add("ValueDate", GetType(System.String))
                .Add("OpBrId", GetType(System.String))
                ' "Select " keeps its trailing space, as in FnClearDataset and the caption XML.
                .Add("Select ", GetType(System.String))
                .Add("MultiSelect", GetType(System.String))
                .Add("TransDate", GetType(System.String))
                .Add("RealAmt", GetType(System.String))
                .Add("GrdValid", GetType(System.String))
                .Add("hdnaccdet", GetType(System.String))
                .Add("GrdActDet_GrdXml", GetType(System.String))
                .Add("GrdActDet_TotXml", GetType(System.String))
                .Add("GrdActDet_DelRows", GetType(System.String))
                ' The record count is Int32, so FnRetriveFromDs reads it back with "Int32" rather
                ' than "String".
                .Add("GrdActDet_GridRecCnt", GetType(System.Int32))
                .Add("DataGrid1", GetType(System.String))
                .Add("GrdStatUpd_GrdXml", GetType(System.String))
                .Add("GrdStatUpd_TotXml", GetType(System.String))
                .Add("GrdStatUpd_DelRows", GetType(System.String))
                .Add("GrdStatUpd_GridRecCnt", GetType(System.Int32))
            End With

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

            ' Each column here is String. This table is not filled from any control:
            ' FnAssignToDataset passes it to ProcClearOMTaskDS, and FnRetriveFromDs passes it to
            ' FnGetOMTaskGroup.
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
        Catch
            ' A bare Throw rethrows the same exception with its original stack trace, so callers
            ' see the failing line inside this method.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the controls into row 0 of each table. The amounts go through Val because the
    ''' columns are Double.
    ''' </summary>
    Public Function FnAssignToDataset()
        ' This needs dsFlds built by FnInitDataset first. Looking up a table name that is not in
        ' Tables returns Nothing, and the following .Rows throws NullReferenceException. An empty
        ' table is repaired below, but a missing one is not.
        Try
            Dim drwDetail As DataRow
            Dim drwControl As DataRow
            Dim drwRef As DataRow
            Dim drwOMTask As DataRow

            ' A new row is added only when the table is empty; later rows are never written, so
            ' only row 0 reaches the server.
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
            drwDetail("InstrStat") = VLBInstrStat.Text.ToString()
            drwDetail("InstrStatDt") = VLBInstrStatDt.Text.ToString()
            ' Val reads leading digits and stops at the first character it cannot use. For
            ' example, "1,250.50" becomes 1 because the comma ends the number, "12.5abc" becomes
            ' 12.5, and "" becomes 0. These columns therefore never receive a conversion error
            ' from text.
            drwDetail("InstrRealzAmt") = Val(VLBInstrRealzAmt.Text)
            drwDetail("CommAmt") = Val(VLBCommAmt.Text)
            drwDetail("WaiveOthBnkChrg") = VLBWaiveOthBnkChrg.Text.ToString()
            drwDetail("OthBnkChrg") = VLBOthBnkChrg.Text.ToString()
            drwDetail("InstrNo") = VLBInstrNo.Text.ToString()
            drwDetail("InstrTypCd") = VLBInstrTypCd.Text.ToString()
            ' BRDID and NetTransAmt are taken from hidden fields, not visible controls, so they
            ' carry whatever the browser or the last FnRetriveFromDs put there.
            drwDetail("BRDID") = HDNBRDID.Value.ToString()
            drwDetail("DrawnBnk") = VLBDrawnBnk.Text.ToString()
            drwDetail("DrawnBr") = VLBDrawnBr.Text.ToString()
            drwDetail("InstrAmt") = VLBInstrAmt.Text.ToString()
            drwDetail("InstrDepDt") = VLBInstrDepDt.Text.ToString()
            drwDetail("NetTransAmt") = HDNNetTransAmt.Value.ToString()

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwControl = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwControl)
            End If
            drwControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            ' UptoDate is the only key value stored in TBLCONTROL; the other key fields go into
            ' BRS_tBillsReceivDet above.
            drwControl("UptoDate") = TTDUptoDate.Text.ToString()
            drwControl("OpBrId") = HDNOpBrId.Value.ToString()
            drwControl("Select ") = VLBSelect.Text.ToString()
            drwControl("MultiSelect") = HDNMultiSelect.Value.ToString()
            drwControl("TransDate") = HDNTransDate.Value.ToString()
            drwControl("RealAmt") = HDNRealAmt.Value.ToString()
            ' Each grid's state is stored as four columns whose prefix is the grid name.
            ' FnRetriveFromDs assigns the same four properties back from these columns, so a grid
            ' survives a server round trip only through them.
            drwControl("GrdStatUpd_GrdXml") = GRDGrdStatUpd.GetGridXml
            drwControl("GrdStatUpd_TotXml") = GRDGrdStatUpd.GetTotXml
            drwControl("GrdStatUpd_DelRows") = GRDGrdStatUpd.GetDelRows
            drwControl("GrdStatUpd_GridRecCnt") = GRDGrdStatUpd.GetRecCnt
            drwControl("hdnaccdet") = HDNhdnaccdet.Value.ToString()
            drwControl("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
            drwControl("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
            drwControl("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
            drwControl("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drwRef = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwRef)
            End If
            drwRef = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            drwRef("BRDID_BRS_tInstrAcctLink") = HDNBRDID_BRS_tInstrAcctLink.Value.ToString()
            drwRef("BRID_BRS_tInstrAcctLink") = VLBBRID_BRS_tInstrAcctLink.Text.ToString()
            drwRef("PRDID") = VLBPRDID.Text.ToString()
            drwRef("AcctID") = VLBAcctID.Text.ToString()
            drwRef("AMT") = VLBAMT.Text.ToString()
            drwRef("OprtnID") = VLBOprtnID.Text.ToString()
            drwRef("AcctRealzAmt") = Val(VLBAcctRealzAmt.Text)
            ' Encoded here, decoded in FnRetriveFromDs.
            drwRef("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())

            ' drwControl is reused here. From this point on it refers to the TBLCONTROLDEF row,
            ' not the TBLCONTROL row.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwControl = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwControl)
            End If
            drwControl = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drwControl("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
            drwControl("URL") = HDN_URL.Value.ToString()
            drwControl("DynTlBrChange") = HDNDynTlBrChange.Value.ToString()
            drwControl("DisableAll") = HDNDisableAll.Value.ToString()

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwOMTask)
            End If
            ' TBLOMTASK gets a row but no control values. It goes through ProcClearOMTaskDS, the
            ' same call FnClearDataset makes, before the dataset is serialised.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies row 0 of each table into the controls; the bills of the update show in GRDGrdStatUpd
    ''' from TBLCONTROL.GrdStatUpd_GrdXml, their account split in GRDGrdActDet.
    ''' </summary>
    Public Function FnRetriveFromDs()
        ' The rows are declared outside Try, unlike in FnAssignToDataset, but they are only used
        ' inside it.
        Dim drwDetail As DataRow
        Dim drwControl As DataRow
        Dim drwRef As DataRow
        Dim drwOMTask As DataRow
        Try
            ' The status texts are read through FnRtnColValue, the same accessor FnExecuteTask
            ' uses for evTaskName, and not from any of the five tables built in FnInitDataset.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            ' If a server reply left a table empty, a blank row is added. Its fields are all
            ' DBNull, so they pass through FnChkDBNull like any other value instead of making
            ' Rows(0) throw.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drwDetail)
            End If
            drwDetail = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            ' The second argument to FnChkDBNull follows the column type declared in
            ' FnInitDataset: "Double" for the three amount columns, "Int32" for the two grid
            ' counts, and "String" for the rest.
            DTXTBrID.Text = FnChkDBNull(drwDetail("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(drwDetail("BrID"), "String")
            DTXTBRSPrdId.Text = FnChkDBNull(drwDetail("DBRSPrdId"), "String")
            TXTBRSPrdId.Text = FnChkDBNull(drwDetail("BRSPrdId"), "String")
            DTXTBRSAcctID.Text = FnChkDBNull(drwDetail("DBRSAcctID"), "String")
            TXTBRSAcctID.Text = FnChkDBNull(drwDetail("BRSAcctID"), "String")
            VLBInstrStat.Text = FnChkDBNull(drwDetail("InstrStat"), "String")
            VLBInstrStatDt.Text = FnChkDBNull(drwDetail("InstrStatDt"), "String")
            ' The value is stored as a Double but shown as text. A round trip through
            ' FnAssignToDataset and back can therefore change what was typed; for example,
            ' "1,250.50" returns as the value of Val, 1.
            VLBInstrRealzAmt.Text = FnChkDBNull(drwDetail("InstrRealzAmt"), "Double")
            VLBCommAmt.Text = FnChkDBNull(drwDetail("CommAmt"), "Double")
            VLBWaiveOthBnkChrg.Text = FnChkDBNull(drwDetail("WaiveOthBnkChrg"), "String")
            VLBOthBnkChrg.Text = FnChkDBNull(drwDetail("OthBnkChrg"), "String")
            VLBInstrNo.Text = FnChkDBNull(drwDetail("InstrNo"), "String")
            VLBInstrTypCd.Text = FnChkDBNull(drwDetail("InstrTypCd"), "String")
            HDNBRDID.Value = FnChkDBNull(drwDetail("BRDID"), "String")
            VLBDrawnBnk.Text = FnChkDBNull(drwDetail("DrawnBnk"), "String")
            VLBDrawnBr.Text = FnChkDBNull(drwDetail("DrawnBr"), "String")
            VLBInstrAmt.Text = FnChkDBNull(drwDetail("InstrAmt"), "String")
            VLBInstrDepDt.Text = FnChkDBNull(drwDetail("InstrDepDt"), "String")
            HDNNetTransAmt.Value = FnChkDBNull(drwDetail("NetTransAmt"), "String")

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwControl = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwControl)
            End If
            drwControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            TTDUptoDate.Text = FnChkDBNull(drwControl("UptoDate"), "String")
            HDNOpBrId.Value = FnChkDBNull(drwControl("OpBrId"), "String")
            VLBSelect.Text = FnChkDBNull(drwControl("Select "), "String")
            HDNMultiSelect.Value = FnChkDBNull(drwControl("MultiSelect"), "String")
            HDNTransDate.Value = FnChkDBNull(drwControl("TransDate"), "String")
            HDNRealAmt.Value = FnChkDBNull(drwControl("RealAmt"), "String")
            ' Grid state is restored from the TBLCONTROL columns written by FnAssignToDataset, so
            ' what the grids show after a reply depends on the server returning these columns.
            GRDGrdStatUpd.GetGridXml = FnChkDBNull(drwControl("GrdStatUpd_GrdXml"), "String")
            GRDGrdStatUpd.GetTotXml = FnChkDBNull(drwControl("GrdStatUpd_TotXml"), "String")
            GRDGrdStatUpd.GetDelRows = FnChkDBNull(drwControl("GrdStatUpd_DelRows"), "String")
            GRDGrdStatUpd.GetRecCnt = FnChkDBNull(drwControl("GrdStatUpd_GridRecCnt"), "Int32")
            HDNhdnaccdet.Value = FnChkDBNull(drwControl("hdnaccdet"), "String")
            GRDGrdActDet.GetGridXml = FnChkDBNull(drwControl("GrdActDet_GrdXml"), "String")
            GRDGrdActDet.GetTotXml = FnChkDBNull(drwControl("GrdActDet_TotXml"), "String")
            GRDGrdActDet.GetDelRows = FnChkDBNull(drwControl("GrdActDet_DelRows"), "String")
            GRDGrdActDet.GetRecCnt = FnChkDBNull(drwControl("GrdActDet_GridRecCnt"), "Int32")

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drwRef = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwRef)
            End If
            drwRef = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(drwRef("BRDID_BRS_tInstrAcctLink"), "String")
            VLBBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(drwRef("BRID_BRS_tInstrAcctLink"), "String")
            VLBPRDID.Text = FnChkDBNull(drwRef("PRDID"), "String")
            VLBAcctID.Text = FnChkDBNull(drwRef("AcctID"), "String")
            VLBAMT.Text = FnChkDBNull(drwRef("AMT"), "String")
            VLBOprtnID.Text = FnChkDBNull(drwRef("OprtnID"), "String")
            VLBAcctRealzAmt.Text = FnChkDBNull(drwRef("AcctRealzAmt"), "Double")
            ' Remarks is the only field that passes through objEncoder in both directions. dsFlds
            ' holds the encoded text, and MULRemarks holds the decoded text.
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
            ' This runs after every control has been filled, so anything it applies to the
            ' controls is not overwritten by the assignments above.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Clear Controls"

    Public Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears the non-key controls; FnClearKeyCtls clears the key ones.
    ''' </summary>
    Public Function FnClearCtls()
        ' Only controls are cleared here; dsFlds is untouched, and FnClearDataset clears it
        ' separately. If FnAssignToDataset runs next, the blank amount labels reach the Double
        ' columns through Val as 0.
        Try
            VLBSelect.Text = ""
            HDNMultiSelect.Value = ""
            HDNRealAmt.Value = ""
            ' The grids are reset with ClearGrid rather than by setting their four state
            ' properties, the properties FnAssignToDataset later reads back into TBLCONTROL.
            GRDGrdStatUpd.ClearGrid()
            VLBInstrStat.Text = ""
            VLBInstrStatDt.Text = ""
            VLBInstrRealzAmt.Text = ""
            VLBCommAmt.Text = ""
            VLBWaiveOthBnkChrg.Text = ""
            VLBOthBnkChrg.Text = ""
            VLBInstrNo.Text = ""
            VLBInstrTypCd.Text = ""
            HDNBRDID.Value = ""
            VLBDrawnBnk.Text = ""
            VLBDrawnBr.Text = ""
            VLBInstrAmt.Text = ""
            VLBInstrDepDt.Text = ""
            HDNNetTransAmt.Value = ""
            HDNhdnaccdet.Value = ""
            GRDGrdActDet.ClearGrid()
            HDNBRDID_BRS_tInstrAcctLink.Value = ""
            VLBBRID_BRS_tInstrAcctLink.Text = ""
            VLBPRDID.Text = ""
            VLBAcctID.Text = ""
            VLBAMT.Text = ""
            VLBOprtnID.Text = ""
            VLBAcctRealzAmt.Text = ""
            MULRemarks.Text = objEncoder.Decode("")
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

    ''' <summary>
    ''' As on the Add page, the branch id itself is kept; its description is cleared.
    ''' </summary>
    Public Function FnClearKeyCtls()
        ' TTDUptoDate is cleared along with the product and account fields. A later
        ' FnAssignToDataset therefore sends an empty UptoDate while BrID still holds its old
        ' value.
        Try
            DTXTBrID.Text = ""
            DTXTBRSPrdId.Text = ""
            TXTBRSPrdId.Text = ""
            DTXTBRSAcctID.Text = ""
            TXTBRSAcctID.Text = ""
            TTDUptoDate.Text = ""
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Focus and Enable Controls"

    Public Function FnFocusToFirstCtl()
        Try
            ' SetFocus is skipped while VLBSelect is disabled, which is its state whenever
            ' FnEnableCtls(False) was the last call to touch it.
            If VLBSelect.Enabled Then
                SetFocus("VLBSelect")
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
    ''' These controls do not overlap with the four handled by FnEnableKeyCtls, so when
    ''' FnShowNonKeyFlds passes opposite flags to the two methods, each control ends up with exactly
    ''' one state. Hidden fields are not touched here.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            VLBSelect.Enabled = Enabled
            VLBInstrStat.Enabled = Enabled
            VLBInstrStatDt.Enabled = Enabled
            VLBInstrRealzAmt.Enabled = Enabled
            VLBCommAmt.Enabled = Enabled
            VLBWaiveOthBnkChrg.Enabled = Enabled
            VLBOthBnkChrg.Enabled = Enabled
            VLBInstrNo.Enabled = Enabled
            VLBInstrTypCd.Enabled = Enabled
            VLBDrawnBnk.Enabled = Enabled
            VLBDrawnBr.Enabled = Enabled
            VLBInstrAmt.Enabled = Enabled
            VLBInstrDepDt.Enabled = Enabled
            ' The two grids and their add buttons are switched together, so rows cannot be added
            ' to a grid that is disabled.
            GRDGrdStatUpd.Enabled = Enabled
            GRDGrdActDet.Enabled = Enabled
            ' HTML buttons expose Disabled, so the flag is inverted.
            btnAddToGRDGrdStatUpd.Disabled = Not (Enabled)
            btnAddToGRDGrdActDet.Disabled = Not (Enabled)
            VLBBRID_BRS_tInstrAcctLink.Enabled = Enabled
            VLBPRDID.Enabled = Enabled
            VLBAcctID.Enabled = Enabled
            VLBAMT.Enabled = Enabled
            VLBOprtnID.Enabled = Enabled
            VLBAcctRealzAmt.Enabled = Enabled
            MULRemarks.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
