' Moves values between the page's controls and the dsFlds dataset in both directions, and sends
' that dataset to objOMan and reads the reply back. Each table it touches (BRS_tBillsPayableDet,
' TBLCONTROL, BRS_tInstrAcctLink, TBLCONTROLDEF, TBLOMTASK) is used as a single-row table: only
' Rows(0) is read or written, and an empty table first gets a blank row. The clear and enable
' methods split the controls into key fields (branch, product, account, date range and their find
' buttons) and non-key detail fields, and FnShowNonKeyFlds switches between the two groups.
' FnExecuteValues and FnPrintValues call FnAssignToDataset before serializing, so the XML sent
' always reflects the current control values.
Imports System.Math
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.SessionState
Imports TTDates
Imports TTStrings
Imports TTNumerics
Imports TTExceptions
Imports OMLib
Imports DBAccess
Imports TTDBCommon
Imports System.Web.Script.Serialization

Partial Public Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page
#Region " Private Function to Transfer Values from Page to DataSet "
    ''' <summary>
    ''' Copies every bound control into row 0 of its table. Key text boxes and instrument labels go
    ''' to BRS_tBillsPayableDet. The date range, both grids' state and two hidden fields go to
    ''' TBLCONTROL. Link fields go to BRS_tInstrAcctLink, and hidden page settings go to
    ''' TBLCONTROLDEF. Text and hidden values are stored as strings, and grid values are stored as
    ''' their accessors return them. No return value is set.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim dtrFrmRow As DataRow
            Dim dtrBRS_tBillsPayableDet As DataRow
            Dim dtrBRS_tInstrAcctLink As DataRow
            Dim dtrControl As DataRow
            Dim dtrControlDef As DataRow
            Dim dtrTblOMTask As DataRow

            'Form Details
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then dtrFrmRow = dsFlds.Tables("BRS_tBillsPayableDet").NewRow() : dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(dtrFrmRow)
            ' The line above adds a blank row when the table is empty, so Rows(0) cannot fail on a
            ' fresh dataset. The same guard precedes every table access in this file.
            dtrBRS_tBillsPayableDet = dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
            dtrBRS_tBillsPayableDet.Item("BrID") = TXTBrID.Text.ToString
            dtrBRS_tBillsPayableDet.Item("BRSPrdID") = TXTBRSPrdID.Text.ToString
            dtrBRS_tBillsPayableDet.Item("BRSAcctId") = TXTBRSAcctId.Text.ToString
            dtrBRS_tBillsPayableDet.Item("BRDID") = VLBBRDID.Text.ToString
            dtrBRS_tBillsPayableDet.Item("InstrTypCd") = VLBInstrTypCd.Text.ToString
            dtrBRS_tBillsPayableDet.Item("InstrNo") = VLBInstrNo.Text.ToString
            dtrBRS_tBillsPayableDet.Item("InstrDt") = VLBInstrDt.Text.ToString
            dtrBRS_tBillsPayableDet.Item("InstrAmt") = VLBInstrAmt.Text.ToString
            dtrBRS_tBillsPayableDet.Item("ToWhomIssued") = VLBToWhomIssued.Text.ToString
            dtrBRS_tBillsPayableDet.Item("IssuedBnk") = VLBIssuedBnk.Text.ToString
            dtrBRS_tBillsPayableDet.Item("IssuedBr") = VLBIssuedBr.Text.ToString
            dtrBRS_tBillsPayableDet = Nothing


            'Form Details
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then dtrControl = dsFlds.Tables("TBLCONTROL").NewRow() : dsFlds.Tables("TBLCONTROL").Rows.Add(dtrControl)
            ' dtrTblOMTask holds the TBLCONTROL row here, not a TBLOMTASK row. This row carries
            ' the date range and the saved state of both grids.
            dtrTblOMTask = dsFlds.Tables("TBLCONTROL").Rows(0)
            dtrTblOMTask.Item("FrmDt") = BPAFrmDt.Text.ToString
            dtrTblOMTask.Item("ToDt") = BPAToDt.Text.ToString
            ' Each grid stores four columns: grid XML, totals XML, deleted rows and record count,
            ' with a PayDet_ or AcctDet_ prefix. FnRetriveFromDs writes the same four columns back
            ' into the same grid, and FnClearDataset blanks them. A new grid column must therefore
            ' be added in all three methods.
            dtrTblOMTask.Item("PayDet_GrdXml") = GRDPayDet.GetGridXml
            dtrTblOMTask.Item("PayDet_TotXml") = GRDPayDet.GetTotXml
            dtrTblOMTask.Item("PayDet_DelRows") = GRDPayDet.GetDelRows
            dtrTblOMTask.Item("PayDet_GridRecCnt") = GRDPayDet.GetRecCnt
            dtrTblOMTask.Item("OprBrID") = HDNOprBrID.Value.ToString
            dtrTblOMTask.Item("AccDetail") = HDNAccDetail.Value.ToString
            dtrTblOMTask.Item("AcctDet_GrdXml") = GRDAcctDet.GetGridXml
            dtrTblOMTask.Item("AcctDet_TotXml") = GRDAcctDet.GetTotXml
            dtrTblOMTask.Item("AcctDet_DelRows") = GRDAcctDet.GetDelRows
            dtrTblOMTask.Item("AcctDet_GridRecCnt") = GRDAcctDet.GetRecCnt
            dtrTblOMTask = Nothing

            'Form Details
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then dtrBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow() : dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtrBRS_tInstrAcctLink)
            dtrBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            dtrBRS_tInstrAcctLink.Item("BRDID_BRS_tInstrAcctLink") = VLBBRDID_BRS_tInstrAcctLink.Text.ToString
            dtrBRS_tInstrAcctLink.Item("BRID_BRS_tInstrAcctLink") = VLBBRID_BRS_tInstrAcctLink.Text.ToString
            dtrBRS_tInstrAcctLink.Item("OprtnID") = VLBOprtnID.Text.ToString
            dtrBRS_tInstrAcctLink.Item("PRDID") = VLBPRDID.Text.ToString
            dtrBRS_tInstrAcctLink.Item("AcctID") = VLBAcctID.Text.ToString
            dtrBRS_tInstrAcctLink.Item("AMT") = VLBAMT.Text.ToString
            ' Remarks is the only column passed through objEncoder. FnRetriveFromDs decodes the
            ' same column, so the dataset holds the encoded form, and the Encode and Decode calls
            ' must stay paired.
            dtrBRS_tInstrAcctLink.Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
            dtrBRS_tInstrAcctLink = Nothing

            'Control Definition 
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow() : dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrControlDef)
            dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            dtrControlDef.Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            dtrControlDef.Item("URL") = HDN_URL.Value.ToString
            dtrControlDef.Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
            dtrControlDef = Nothing

            ' TBLOMTASK only gets a row guaranteed here, and no control values are written into
            ' it. The whole dataset is then handed to ProcClearOMTaskDS as the final step.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then dtrTblOMTask = dsFlds.Tables("TBLOMTASK").NewRow() : dsFlds.Tables("TBLOMTASK").Rows.Add(dtrTblOMTask)
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function to Retrieve Values from DataSet to Page "

    ''' <summary>
    ''' Reverse of FnAssignToDataset: fills controls from row 0 of the same tables and columns. The
    ''' status-bar texts come first, read through FnRtnColValue rather than from a table row.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim dtrFrmRow As DataRow
            Dim dtrBRS_tBillsPayableDet As DataRow
            Dim dtrBRS_tInstrAcctLink As DataRow
            Dim dtrControl As DataRow
            Dim dtrControlDef As DataRow
            Dim dtrTblOMTask As DataRow

            ' A blank row is added even when reading. With an empty table, the controls receive
            ' whatever a new row holds instead of the method throwing.
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then dtrFrmRow = dsFlds.Tables("BRS_tBillsPayableDet").NewRow() : dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(dtrFrmRow)
            dtrBRS_tBillsPayableDet = dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)

            ' Every column passes through FnChkDBNull with a type name before it reaches a
            ' control. Only the two grid record counts request "Int32"; all other columns request
            ' "String".
            TXTBrID.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("BrID"), "String")
            TXTBRSPrdID.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("BRSPrdID"), "String")
            TXTBRSAcctId.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("BRSAcctId"), "String")
            VLBBRDID.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("BRDID"), "String")
            VLBInstrTypCd.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("InstrTypCd"), "String")
            VLBInstrNo.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("InstrNo"), "String")
            VLBInstrDt.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("InstrDt"), "String")
            VLBInstrAmt.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("InstrAmt"), "String")
            VLBToWhomIssued.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("ToWhomIssued"), "String")
            VLBIssuedBnk.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("IssuedBnk"), "String")
            VLBIssuedBr.Text = FnChkDBNull(dtrBRS_tBillsPayableDet.Item("IssuedBr"), "String")
            dtrBRS_tBillsPayableDet = Nothing


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then dtrControl = dsFlds.Tables("TBLCONTROL").NewRow() : dsFlds.Tables("TBLCONTROL").Rows.Add(dtrControl)
            dtrTblOMTask = dsFlds.Tables("TBLCONTROL").Rows(0)
            BPAFrmDt.Text = FnChkDBNull(dtrTblOMTask.Item("FrmDt"), "String")
            BPAToDt.Text = FnChkDBNull(dtrTblOMTask.Item("ToDt"), "String")
            GRDPayDet.GetGridXml = FnChkDBNull(dtrTblOMTask.Item("PayDet_GrdXml"), "String")
            GRDPayDet.GetTotXml = FnChkDBNull(dtrTblOMTask.Item("PayDet_TotXml"), "String")
            GRDPayDet.GetDelRows = FnChkDBNull(dtrTblOMTask.Item("PayDet_DelRows"), "String")
            ' The record count is requested as Int32, which matches the numeric 0 that
            ' FnClearDataset stores in this column.
            GRDPayDet.GetRecCnt = FnChkDBNull(dtrTblOMTask.Item("PayDet_GridRecCnt"), "Int32")
            HDNOprBrID.Value = FnChkDBNull(dtrTblOMTask.Item("OprBrID"), "String")
            HDNAccDetail.Value = FnChkDBNull(dtrTblOMTask.Item("AccDetail"), "String")
            GRDAcctDet.GetGridXml = FnChkDBNull(dtrTblOMTask.Item("AcctDet_GrdXml"), "String")
            GRDAcctDet.GetTotXml = FnChkDBNull(dtrTblOMTask.Item("AcctDet_TotXml"), "String")
            GRDAcctDet.GetDelRows = FnChkDBNull(dtrTblOMTask.Item("AcctDet_DelRows"), "String")
            GRDAcctDet.GetRecCnt = FnChkDBNull(dtrTblOMTask.Item("AcctDet_GridRecCnt"), "Int32")
            dtrTblOMTask = Nothing

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then dtrBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow() : dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtrBRS_tInstrAcctLink)
            dtrBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            VLBBRDID_BRS_tInstrAcctLink.Text = FnChkDBNull(dtrBRS_tInstrAcctLink.Item("BRDID_BRS_tInstrAcctLink"), "String")
            VLBBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(dtrBRS_tInstrAcctLink.Item("BRID_BRS_tInstrAcctLink"), "String")
            VLBOprtnID.Text = FnChkDBNull(dtrBRS_tInstrAcctLink.Item("OprtnID"), "String")
            VLBPRDID.Text = FnChkDBNull(dtrBRS_tInstrAcctLink.Item("PRDID"), "String")
            VLBAcctID.Text = FnChkDBNull(dtrBRS_tInstrAcctLink.Item("AcctID"), "String")
            VLBAMT.Text = FnChkDBNull(dtrBRS_tInstrAcctLink.Item("AMT"), "String")
            ' Decoding here reverses the Encode applied when the page is saved into the dataset.
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(dtrBRS_tInstrAcctLink.Item("Remarks"), "String"))
            dtrBRS_tInstrAcctLink = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow() : dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrControlDef)
            dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(dtrControlDef.Item("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(dtrControlDef.Item("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(dtrControlDef.Item("DynTlBrChange"), "String")
            dtrControlDef = Nothing
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then dtrTblOMTask = dsFlds.Tables("TBLOMTASK").NewRow() : dsFlds.Tables("TBLOMTASK").Rows.Add(dtrTblOMTask)
            ' FnGetOMTaskGroup runs last, after the TBLOMTASK row is guaranteed, and receives the
            ' whole dataset.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function to Clear Controls on ASPX Page "
    Public Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Blanks only the non-key detail controls: both grids through ClearGrid, the instrument and
    ''' link labels, and the hidden fields. Key text boxes and the date range are reset separately
    ''' by FnClearKeyCtls.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            GRDPayDet.ClearGrid()
            VLBBRDID.Text = ""
            VLBInstrTypCd.Text = ""
            VLBInstrNo.Text = ""
            VLBInstrDt.Text = ""
            VLBInstrAmt.Text = ""
            VLBToWhomIssued.Text = ""
            VLBIssuedBnk.Text = ""
            VLBIssuedBr.Text = ""
            HDNOprBrID.Value = ""
            HDNAccDetail.Value = ""
            GRDAcctDet.ClearGrid()
            VLBBRDID_BRS_tInstrAcctLink.Text = ""
            VLBBRID_BRS_tInstrAcctLink.Text = ""
            VLBOprtnID.Text = ""
            VLBPRDID.Text = ""
            VLBAcctID.Text = ""
            VLBAMT.Text = ""
            MULRemarks.Text = objEncoder.Decode("")

            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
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
    ''' Resets the product, account and date-range key controls. TXTBrID is set by neither this
    ''' method nor FnClearCtls, so it keeps its value through both.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            TXTBRSPrdID.Text = ""
            TXTBRSAcctId.Text = ""
            BPAFrmDt.Text = ""
            BPAToDt.Text = ""
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function to Focus Controls on ASPX Page "

    ''' <summary>
    ''' Focus moves to VLBBRDID only when that control is enabled. The child-page and standalone
    ''' branches choose the same target.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If Me.IsChildPage = True Then
                If VLBBRDID.Enabled = True Then Me.SetFocus("VLBBRDID")
            Else
                If VLBBRDID.Enabled = True Then Me.SetFocus("VLBBRDID")
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function to Enable Controls on ASPX Page "
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' One flag drives every non-key input, including both grids. The two add buttons expose
    ''' Disabled rather than Enabled, so they receive the negated flag.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            GRDPayDet.Enabled = Enabled
            btnAddToGRDPayDet.Disabled = Not Enabled
            VLBBRDID.Enabled = Enabled
            VLBInstrTypCd.Enabled = Enabled
            VLBInstrNo.Enabled = Enabled
            VLBInstrDt.Enabled = Enabled
            VLBInstrAmt.Enabled = Enabled
            VLBToWhomIssued.Enabled = Enabled
            VLBIssuedBnk.Enabled = Enabled
            VLBIssuedBr.Enabled = Enabled
            GRDAcctDet.Enabled = Enabled
            btnAddToGRDAcctDet.Disabled = Not Enabled
            VLBBRDID_BRS_tInstrAcctLink.Enabled = Enabled
            VLBBRID_BRS_tInstrAcctLink.Enabled = Enabled
            VLBOprtnID.Enabled = Enabled
            VLBPRDID.Enabled = Enabled
            VLBAcctID.Enabled = Enabled
            VLBAMT.Enabled = Enabled
            MULRemarks.Enabled = Enabled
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
    ''' <summary>
    ''' Each key control is cast to WebControl to reach its Enabled property. FnShowNonKeyFlds
    ''' passes this method the opposite of the flag it gives FnEnableCtls, so key and detail fields
    ''' are never editable together through that path.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            CType(TXTBrID, WebControl).Enabled = Enabled
            CType(TXTBRSPrdID, WebControl).Enabled = Enabled
            CType(TXTBRSAcctId, WebControl).Enabled = Enabled
            CType(BPAFrmDt, WebControl).Enabled = Enabled
            CType(BPAToDt, WebControl).Enabled = Enabled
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
    ''' <summary>
    ''' Toggles the find buttons beside the three key text boxes. Like the add buttons, they take
    ''' the negated flag through Disabled.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBRSPrdID.Disabled = Not Enabled
            TTFTXTBRSAcctId.Disabled = Not Enabled
            ' The Class attribute is removed before it is added again. Each call therefore leaves
            ' one class value matching the current state: "find" when enabled, "finddisabled"
            ' otherwise.
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdID.Attributes.Remove("Class")
            TTFTXTBRSAcctId.Attributes.Remove("Class")
            If Enabled = True Then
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
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function Assigns and Retrieves Task Values from the Hidden Fields "

    ''' <summary>
    ''' With SetXml True, copies column CtlName of row 0 of table TableName into Hdnxml. With SetXml
    ''' False the call has no effect. The named table needs at least one row and the named column,
    ''' otherwise the lookup throws and the exception is rethrown.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0)(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function to clear the dataset "
    ''' <summary>
    ''' Writes blanks into every bound column but leaves the rows in place. Rows(0) therefore stays
    ''' valid for later assign and retrieve calls. The two grid record counts get 0 instead of a
    ''' blank so they still read back as Int32.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim dtrFrmRow As DataRow
            Dim dtrBRS_tBillsPayableDet As DataRow
            Dim dtrBRS_tInstrAcctLink As DataRow
            Dim dtrControl As DataRow
            Dim dtrControlDef As DataRow
            Dim dtrTblOMTask As DataRow

            'Form Details
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then dtrFrmRow = dsFlds.Tables("BRS_tBillsPayableDet").NewRow() : dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(dtrFrmRow)
            ' Same empty-table guard as in FnAssignToDataset, so clearing a dataset that has no
            ' rows yet still leaves one blank row per table.
            dtrBRS_tBillsPayableDet = dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
            dtrBRS_tBillsPayableDet.Item("BrID") = ""
            dtrBRS_tBillsPayableDet.Item("BRSPrdID") = ""
            dtrBRS_tBillsPayableDet.Item("BRSAcctId") = ""
            dtrBRS_tBillsPayableDet.Item("BRDID") = ""
            dtrBRS_tBillsPayableDet.Item("InstrTypCd") = ""
            dtrBRS_tBillsPayableDet.Item("InstrNo") = ""
            dtrBRS_tBillsPayableDet.Item("InstrDt") = ""
            dtrBRS_tBillsPayableDet.Item("InstrAmt") = ""
            dtrBRS_tBillsPayableDet.Item("ToWhomIssued") = ""
            dtrBRS_tBillsPayableDet.Item("IssuedBnk") = ""
            dtrBRS_tBillsPayableDet.Item("IssuedBr") = ""
            dtrBRS_tBillsPayableDet = Nothing

            'Form Details
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then dtrControl = dsFlds.Tables("TBLCONTROL").NewRow() : dsFlds.Tables("TBLCONTROL").Rows.Add(dtrControl)
            ' As in FnAssignToDataset, this variable holds the TBLCONTROL row.
            dtrTblOMTask = dsFlds.Tables("TBLCONTROL").Rows(0)
            dtrTblOMTask.Item("FrmDt") = ""
            dtrTblOMTask.Item("ToDt") = ""
            dtrTblOMTask.Item("PayDet_GrdXml") = ""
            dtrTblOMTask.Item("PayDet_TotXml") = ""
            dtrTblOMTask.Item("PayDet_DelRows") = ""
            dtrTblOMTask.Item("PayDet_GridRecCnt") = 0
            dtrTblOMTask.Item("OprBrID") = ""
            dtrTblOMTask.Item("AccDetail") = ""
            dtrTblOMTask.Item("AcctDet_GrdXml") = ""
            dtrTblOMTask.Item("AcctDet_TotXml") = ""
            dtrTblOMTask.Item("AcctDet_DelRows") = ""
            dtrTblOMTask.Item("AcctDet_GridRecCnt") = 0
            dtrTblOMTask = Nothing

            'Form Details
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then dtrBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow() : dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtrBRS_tInstrAcctLink)
            dtrBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            dtrBRS_tInstrAcctLink.Item("BRDID_BRS_tInstrAcctLink") = ""
            dtrBRS_tInstrAcctLink.Item("BRID_BRS_tInstrAcctLink") = ""
            dtrBRS_tInstrAcctLink.Item("OprtnID") = ""
            dtrBRS_tInstrAcctLink.Item("PRDID") = ""
            dtrBRS_tInstrAcctLink.Item("AcctID") = ""
            dtrBRS_tInstrAcctLink.Item("AMT") = ""
            ' Remarks is cleared without going through objEncoder, unlike the save path, which
            ' stores the encoded text.
            dtrBRS_tInstrAcctLink.Item("Remarks") = ""
            dtrBRS_tInstrAcctLink = Nothing

            'Control Definition
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow() : dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrControlDef)
            dtrControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            dtrControlDef.Item("HDU_PK_ID") = ""
            dtrControlDef.Item("URL") = ""
            dtrControlDef.Item("DynTlBrChange") = ""
            dtrControlDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then dtrTblOMTask = dsFlds.Tables("TBLOMTASK").NewRow() : dsFlds.Tables("TBLOMTASK").Rows.Add(dtrTblOMTask)
            ' Ends the same way as FnAssignToDataset: the TBLOMTASK row is guaranteed, then the
            ' whole dataset goes to ProcClearOMTaskDS.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function to call from child to show in disable model "
    ''' <summary>
    ''' Switches the page between key-entry mode and detail mode. For example, ShwNonKeyflds True on
    ''' a standalone page enables the detail controls, disables the key controls, sets the find
    ''' buttons to "finddisabled" and focuses VLBBRDID. False does the reverse and focuses TXTBrID.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page, every parent-form group is disabled whatever the flag is. Only a
            ' standalone page lets the parent groups follow ShwNonKeyflds.
            If Me.IsChildPage = True Then
                Call FnEnableParentFrmCtls(False)
                Call FnEnableParentFrmSubCtls(False)
                Call FnEnableParentFrmKeyCtls(False)
                Call FnEnableParentFrmSubKeyCtls(False)
            Else
                Call FnEnableParentFrmCtls(ShwNonKeyflds)
                Call FnEnableParentFrmSubCtls(ShwNonKeyflds)
                Call FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                Call FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            ' The page's own groups always follow the flag: detail controls get ShwNonKeyflds, and
            ' key controls get its negation.
            Call FnEnableCtls(ShwNonKeyflds)
            Call FnEnableSubCtls(ShwNonKeyflds)
            Call FnEnableKeyCtls(Not ShwNonKeyflds)
            Call FnEnableSubKeyCtls(Not ShwNonKeyflds)
            If IsSetFocus = True Then
                ' Focus is skipped entirely when IsSetFocus is False. Otherwise it goes to the
                ' first control of whichever group was just enabled.
                If ShwNonKeyflds = True Then Call FnFocusToFirstCtl() Else Call FnFocusToFirstKCtl()
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Private Function to Focus Controls on ASPX Page "

    ''' <summary>
    ''' Focus moves to TXTBrID only when it is enabled. It is reached through the WebControl cast,
    ''' and both branches pick the same target.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If Me.IsChildPage = True Then
                If CType(TXTBrID, WebControl).Enabled = True Then Me.SetFocus("TXTBrID")
            Else
                If CType(TXTBrID, WebControl).Enabled = True Then Me.SetFocus("TXTBrID")
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Task Functions "

    ''' <summary>
    ''' Save sequence. First the controls are copied into dsFlds and evDateTime is stamped. Then the
    ''' dataset is serialized and sent through objOMan.FnSetToDB, and the reply is parsed back into
    ''' the dataset. The first response element is returned, and FnExecuteTask(False) runs last.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim strResponse() As String
            FnAssignToDataset()
            ' The stamp is the date formatted with Global_asax.DateFormat, two spaces, then the
            ' TimeSpan text of the time of day. For example, 14:05:09 plus a fraction gives
            ' "<formatted date>  14:05:09.1234567". The False is passed on to FnChangeColValues
            ' unchanged.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' strResponse must have at least two elements. Element 0 becomes the method's result,
            ' and element 1 is the reply XML read on the next line.
            strResponse = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply XML is read back through objXmlMsg using ColnEntVar, dsFlds, StrRtnErrMsg
            ' and StrDetXmlSchema. The dataset is loaded from the reply before FnExecuteTask runs.
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strResponse(0)
            ' FnExecuteTask(False) runs only after the result has been taken from the response. An
            ' exception in any earlier step skips it and is rethrown.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs exactly the same steps as FnExecuteValues: assign, stamp, send, read the reply, return
    ''' element 0, then FnExecuteTask(False). A change to the save sequence in one method needs the
    ''' same change in the other.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim strResponse() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strResponse = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strResponse(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
