Imports System.Web.UI.WebControls

Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page

#Region " Dataset Functions "

    ''' <summary>
    ''' DETAIL: BRS_tIWClrEntry (the batch keys and the instrument being entered, Rownum of the
    ''' selected grid row), TBLCONTROL (DataGrid1 = grid XML), TBLCONTROLDEF, TBLOMTASK; one row each.
    ''' </summary>
    Public Function FnInitDataset()
        ' Each call builds a new dataset and assigns it to dsFlds, so any rows held by an earlier
        ' dataset are dropped. Catch with a bare Throw passes the same exception on with its stack
        ' trace, so these Try blocks handle nothing themselves.
        Try
            Dim drwNew As DataRow
            Dim StrCol As String

            dsFlds = New DataSet
            ' DETAIL becomes the root element name when this dataset is written as XML, and each
            ' table name becomes the element for its rows.
            dsFlds.DataSetName = "DETAIL"

            dsFlds.Tables.Add("BRS_tIWClrEntry")
            ' The row is added while the table still has no columns. Each column added afterwards
            ' starts as DBNull in that row until a value is assigned, so a fresh dataset reads
            ' back as nulls rather than empty strings.
            drwNew = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
            dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(drwNew)
            ' Every field is stored as a string, dates and amounts included, so nothing at this
            ' layer checks their format. Each name with a leading D is the display twin of the
            ' field after it (DTXT controls), and Rownum comes from HDNRownum.
            For Each StrCol In New String() {"DBRID", "BRID", "BatchID", "InstrNo", "InstrDate", "TxnAmount", _
                    "DDrawBankCode", "DrawBankCode", "DDrawBankBranchCode", "DrawBankBranchCode", "DAcctBrID", "AcctBrID", _
                    "DAcctPrID", "AcctPrID", "DAcctID", "AcctID", "FileSNo", "FileBatchNo", "FileSortCode", "FileTC", _
                    "Favouring", "LodgementDate", "Rownum"}
                dsFlds.Tables("BRS_tIWClrEntry").Columns.Add(StrCol, Type.GetType("System.String"))
            Next

            dsFlds.Tables.Add("TBLCONTROL")
            drwNew = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwNew)
            ' The whole grid is held as one string in a single column, not as a row per grid line.
            dsFlds.Tables("TBLCONTROL").Columns.Add("DataGrid1", Type.GetType("System.String"))

            dsFlds.Tables.Add("TBLCONTROLDEF")
            drwNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwNew)
            For Each StrCol In New String() {"HDU_PK_ID", "URL", "DynTlBrChange", "DisableAll"}
                dsFlds.Tables("TBLCONTROLDEF").Columns.Add(StrCol, Type.GetType("System.String"))
            Next

            ' These seven columns are the ones ProcClearOMTaskDS blanks before saving.
            dsFlds.Tables.Add("TBLOMTASK")
            drwNew = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drwNew)
            For Each StrCol In New String() {"CTLID", "ENABLE", "VISIBLE", "READONLY", "ROWHIDE", "CLEARCTL", "FOCUSTOCTRL"}
                dsFlds.Tables("TBLOMTASK").Columns.Add(StrCol, Type.GetType("System.String"))
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the screen into row 0 of each table. It is the mirror of FnRetriveFromDs, so a field
    ''' added here needs the same column in FnInitDataset and the reverse line there. dsFlds must
    ''' already hold all four tables: a missing table name gives Nothing, and the next .Rows throws.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim drNew As DataRow

            ' If the row was removed, a blank one is added so Rows(0) exists. Only row 0 is ever
            ' written; any further rows are left as they are.
            If dsFlds.Tables("BRS_tIWClrEntry").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
                dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tIWClrEntry").Rows(0)
                .Item("LodgementDate") = TTDLodgementDate.Text.ToString
                .Item("DBRID") = DTXTBrID.Text.ToString
                .Item("BRID") = TXTBrId.Text.ToString
                .Item("BatchID") = TXTBatchID.Text.ToString
                .Item("Rownum") = HDNRownum.Value.ToString
                .Item("InstrNo") = TXTInstrNo.Text.ToString
                .Item("InstrDate") = TTDInstrDate.Text.ToString
                .Item("TxnAmount") = TXTTxnAmount.Text.ToString
                .Item("DDrawBankCode") = DTXTDrawBankCode.Text.ToString
                .Item("DrawBankCode") = TXTDrawBankCode.Text.ToString
                .Item("DDrawBankBranchCode") = DTXTDrawBankBranchCode.Text.ToString
                .Item("DrawBankBranchCode") = TXTDrawBankBranchCode.Text.ToString
                .Item("DAcctBrID") = DTXTAcctBrID.Text.ToString
                .Item("AcctBrID") = TXTAcctBrID.Text.ToString
                .Item("DAcctPrID") = DTXTAcctPrID.Text.ToString
                .Item("AcctPrID") = TXTAcctPrID.Text.ToString
                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("Favouring") = TXTFavouring.Text.ToString
                .Item("FileSNo") = TXTFileSNo.Text.ToString
                .Item("FileBatchNo") = TXTFileBatchNo.Text.ToString
                .Item("FileSortCode") = TXTFileSortCode.Text.ToString
                .Item("FileTC") = TXTFileTC.Text.ToString
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            ' The grid rows travel as XML in btnHidden.
            dsFlds.Tables("TBLCONTROL").Rows(0).Item("DataGrid1") = btnHidden.Value.ToString

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                ' Saving the toolbar chain here lets the "action#previous" prefix that Edit and
                ' Add build survive the round trip through the dataset.
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNew)
            End If
            ' The task row is kept but all its columns are blanked, so no control-task settings
            ' are saved together with the entered data.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reverse of FnAssignToDataset. It fills the status bar, then the fields from row 0, rebinds
    ''' the grid, restores the hidden fields, and last hands the dataset to FnGetOMTaskGroup. Edit,
    ''' Add and View call it before they prepend the action to HdnDynTlBrChange, because this method
    ''' overwrites that field from the stored row.
    ''' </summary>
    Public Function FnRetriveFromDs()
        Try
            Dim drNew As DataRow

            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            ' On a freshly built dataset every column here is DBNull, so each control gets
            ' whatever FnChkDBNull returns for a null.
            If dsFlds.Tables("BRS_tIWClrEntry").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
                dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tIWClrEntry").Rows(0)
                TTDLodgementDate.Text = FnChkDBNull(.Item("LodgementDate"), "String")
                DTXTBrID.Text = FnChkDBNull(.Item("DBRID"), "String")
                TXTBrId.Text = FnChkDBNull(.Item("BRID"), "String")
                TXTBatchID.Text = FnChkDBNull(.Item("BatchID"), "String")
                HDNRownum.Value = FnChkDBNull(.Item("Rownum"), "String")
                TXTInstrNo.Text = FnChkDBNull(.Item("InstrNo"), "String")
                TTDInstrDate.Text = FnChkDBNull(.Item("InstrDate"), "String")
                TXTTxnAmount.Text = FnChkDBNull(.Item("TxnAmount"), "String")
                DTXTDrawBankCode.Text = FnChkDBNull(.Item("DDrawBankCode"), "String")
                TXTDrawBankCode.Text = FnChkDBNull(.Item("DrawBankCode"), "String")
                DTXTDrawBankBranchCode.Text = FnChkDBNull(.Item("DDrawBankBranchCode"), "String")
                TXTDrawBankBranchCode.Text = FnChkDBNull(.Item("DrawBankBranchCode"), "String")
                DTXTAcctBrID.Text = FnChkDBNull(.Item("DAcctBrID"), "String")
                TXTAcctBrID.Text = FnChkDBNull(.Item("AcctBrID"), "String")
                DTXTAcctPrID.Text = FnChkDBNull(.Item("DAcctPrID"), "String")
                TXTAcctPrID.Text = FnChkDBNull(.Item("AcctPrID"), "String")
                DTXTAcctID.Text = FnChkDBNull(.Item("DAcctID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                TXTFavouring.Text = FnChkDBNull(.Item("Favouring"), "String")
                TXTFileSNo.Text = FnChkDBNull(.Item("FileSNo"), "String")
                TXTFileBatchNo.Text = FnChkDBNull(.Item("FileBatchNo"), "String")
                TXTFileSortCode.Text = FnChkDBNull(.Item("FileSortCode"), "String")
                TXTFileTC.Text = FnChkDBNull(.Item("FileTC"), "String")
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                btnHidden.Value = FnChkDBNull(.Item("DataGrid1"), "String")
                ' The grid is bound from its XML; with no XML it keeps what it shows.
                If btnHidden.Value <> "" Then
                    Dim dsGrid As DataSet = objTdll.FnXMLToDS(btnHidden.Value, "")
                    ' XML that yields no tables leaves the grid, its visibility and its page index
                    ' untouched.
                    If dsGrid.Tables.Count > 0 Then
                        DataGrid1.Visible = True
                        ' A shorter grid than the page shown goes back to its first page.
                        If DataGrid1.CurrentPageIndex * DataGrid1.PageSize >= dsGrid.Tables(0).Rows.Count Then
                            ' For example, page index 2 with page size 10 starts at row 20. A grid
                            ' of 15 rows gives 20 >= 15 and resets to page 0, while 25 rows keeps
                            ' page 2.
                            DataGrid1.CurrentPageIndex = 0
                        End If
                        DataGrid1.DataSource = dsGrid
                        ' The footer total (DataGrid1_ComputeSum) counts this binding only.
                        viewCountSum = 0
                        DataGrid1.DataBind()
                        ' The focus key is taken here when the grid has rows. In
                        ' ProcViewPgOpenAction this runs before SetFocus("txtGetIt"), so that
                        ' later call is ignored. FnEnableCtls(False) then disables TXTInstrNo, and
                        ' the script's disabled check leaves focus nowhere.
                        SetFocus("TXTInstrNo")
                    End If
                End If
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                ' The restored chain is the one last saved. The caller then adds one more
                ' "action#" prefix, so each Edit, Add or View makes the value longer.
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNew)
            End If
            ' When this runs, all four tables have a row 0, including TBLOMTASK, whose columns
            ' were blanked on save.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Form Control Functions "

    Public Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>Clears the grid, the instrument fields and the hidden definition fields.</summary>
    Public Function FnClearCtls()
        Try
            ' An empty string as data source enumerates no items, so the bind leaves the grid with
            ' zero rows. viewCountSum is reset first so the footer total starts from zero.
            DataGrid1.AllowCustomPaging = True
            DataGrid1.CurrentPageIndex = 0
            DataGrid1.DataSource = ""
            viewCountSum = 0
            DataGrid1.DataBind()
            ' With btnHidden empty, the next FnAssignToDataset stores no grid XML, and
            ' FnRetriveFromDs then skips rebinding the grid.
            btnHidden.Value = ""
            HDNRownum.Value = ""
            TXTInstrNo.Text = ""
            TTDInstrDate.Text = ""
            TXTTxnAmount.Text = ""
            DTXTDrawBankCode.Text = ""
            TXTDrawBankCode.Text = ""
            DTXTDrawBankBranchCode.Text = ""
            TXTDrawBankBranchCode.Text = ""
            DTXTAcctBrID.Text = ""
            TXTAcctBrID.Text = ""
            DTXTAcctPrID.Text = ""
            TXTAcctPrID.Text = ""
            DTXTAcctID.Text = ""
            TXTAcctID.Text = ""
            TXTFavouring.Text = ""
            TXTFileSNo.Text = ""
            TXTFileBatchNo.Text = ""
            TXTFileSortCode.Text = ""
            TXTFileTC.Text = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            ' Clearing the chain here means Cancel starts the toolbar history from nothing. Add
            ' refills it from the dataset right after this call.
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
    ''' Clears the key fields and their display boxes. Cancel always calls it, and Clear calls it
    ''' only while ViewState("ClrKeyFlds") is True.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            TTDLodgementDate.Text = ""
            DTXTBrID.Text = ""
            TXTBrId.Text = ""
            DTXTBatchID.Text = ""
            TXTBatchID.Text = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstCtl()
        Try
            ' The server-side Enabled test is checked first. The emitted script checks the
            ' browser's disabled flag again before focusing.
            If TXTInstrNo.Enabled Then SetFocus("TXTInstrNo")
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

    ''' <summary>The grid, the instrument fields and the add/update buttons.</summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            ' Server controls follow Enabled directly, while the two HTML buttons use the inverse
            ' through Disabled. The DTXT display boxes are not touched, so they keep their current
            ' state.
            DataGrid1.Enabled = Enabled
            TXTInstrNo.Enabled = Enabled
            TTDInstrDate.Enabled = Enabled
            TXTTxnAmount.Enabled = Enabled
            TXTDrawBankCode.Enabled = Enabled
            TXTDrawBankBranchCode.Enabled = Enabled
            TXTAcctBrID.Enabled = Enabled
            TXTAcctPrID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
            TXTFavouring.Enabled = Enabled
            TXTFileSNo.Enabled = Enabled
            TXTFileBatchNo.Enabled = Enabled
            TXTFileSortCode.Enabled = Enabled
            TXTFileTC.Enabled = Enabled
            BTNAddToGrid.Disabled = Not Enabled
            BTNUpdGrd.Disabled = Not Enabled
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
            ' Only the editable key boxes are switched here; their lookup buttons are switched
            ' separately by FnEnableSubKeyCtls.
            TTDLodgementDate.Enabled = Enabled
            TXTBrId.Enabled = Enabled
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

    ''' <summary>The key lookup buttons: Disabled with class find / finddisabled.</summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            Dim BtnFind As System.Web.UI.HtmlControls.HtmlInputButton
            For Each BtnFind In New System.Web.UI.HtmlControls.HtmlInputButton() {TTFTXTBrId, TTFTXTBatchID}
                BtnFind.Disabled = Not Enabled
                ' Removing the attribute before adding it leaves the button with exactly one class
                ' value, either find or finddisabled.
                BtnFind.Attributes.Remove("Class")
                BtnFind.Attributes.Add("Class", IIf(Enabled, "find", "finddisabled"))
            Next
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

    ''' <summary>The instrument lookup buttons: Disabled with class find / finddisabled.</summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            Dim BtnFind As System.Web.UI.HtmlControls.HtmlInputButton
            For Each BtnFind In New System.Web.UI.HtmlControls.HtmlInputButton() {TTFTXTDrawBankCode, TTFTXTDrawBankBranchCode, TTFTXTAcctBrID, TTFTXTAcctPrID, TTFTXTAcctID}
                BtnFind.Disabled = Not Enabled
                BtnFind.Attributes.Remove("Class")
                BtnFind.Attributes.Add("Class", IIf(Enabled, "find", "finddisabled"))
            Next
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Get It Keys "

    ''' <summary>GetIt parts 3-5: TTDLodgementDate, TXTBrId, TXTBatchID; part 2 is the mode.</summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim ArrKeyWrds() As String
            Dim intCount As Integer
            ' An empty KeyWords yields at most one part. The loop below then does nothing, and the
            ' Else branch sets ToolTxt to "Z".
            ArrKeyWrds = Split(KeyWords, StrSeperator)
            ' Index 3 maps to the lodgement date, 4 to the branch and 5 to the batch, and any part
            ' past 5 is ignored. For example, parts a, b, E, d1, B1, 42 set the three keys to d1,
            ' B1 and 42, then run action E. With only four parts, just the date is set and the
            ' other key fields keep their text.
            For intCount = 3 To ArrKeyWrds.Length - 1
                Select Case intCount - 3
                    Case 0
                        TTDLodgementDate.Text = ArrKeyWrds(3).ToString
                    Case 1
                        TXTBrId.Text = ArrKeyWrds(4).ToString
                    Case 2
                        TXTBatchID.Text = ArrKeyWrds(5).ToString
                End Select
            Next
            ' "C" runs Modify, "" Cancel, anything else that action.
            If ArrKeyWrds.Length > 2 Then
                ' The keys are filled before the action runs, so the toolbar action sees them. For
                ' "C", ToolTxt keeps "C" while FnToolbarActions receives "M".
                Select Case ArrKeyWrds(2)
                    Case "C"
                        ToolTxt.Value = ArrKeyWrds(2)
                        Call FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        Call FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = ArrKeyWrds(2)
                        Call FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With two parts or fewer, ToolTxt becomes "Z" but, unlike the empty-mode case, no
                ' toolbar action runs.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
