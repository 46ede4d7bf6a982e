Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page

#Region "Dataset Functions"

    ''' <summary>
    ''' Builds dsFlds "DETAIL" as UL_BRS_BillsPayStatUpd_Add does (same tables and columns), for a
    ''' page opened without a handed-over dataset. All columns are String except the two grid
    ''' record counts.
    ''' </summary>
    Public Function FnInitDataset()
        ' A bare Throw in the Catch rethrows the same exception with its stack trace, so any
        ' failure reaches the caller unchanged; every method in this file has this shape. No
        ' return value is assigned, so the function returns Nothing and its only effect is on
        ' dsFlds.
        Try
            Dim drwNew As DataRow
            Dim cols As DataColumnCollection

            ' A new DataSet replaces whatever dsFlds held, so values from an earlier state are
            ' dropped. FnAssignToDataset and FnRetriveFromDs look every table up by name, so this
            ' schema, or an equal one, must exist before either runs.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            'BRS_tBillsPayableDet: key and the instrument being updated
            dsFlds.Tables.Add("BRS_tBillsPayableDet")
            ' The row is added before any column exists. DataTable extends rows already present
            ' when columns are added, so once the With block ends, row 0 holds every column as
            ' DBNull. The other dataset methods read and write only this row 0.
            drwNew = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
            dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(drwNew)
            ' cols is reused for each table and is reassigned before every With block, so the Add
            ' calls land on the table just created.
            cols = dsFlds.Tables("BRS_tBillsPayableDet").Columns
            With cols
                ' Type.GetType with a core type name resolves to that type. These columns are all
                ' String, so amounts and dates such as InstrAmt and InstrDt are stored as the text
                ' of their controls, not as numbers or dates.
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("DBRSPrdID", Type.GetType("System.String"))
                .Add("BRSPrdID", Type.GetType("System.String"))
                .Add("BRSAcctId", Type.GetType("System.String"))
                .Add("InstrStat", Type.GetType("System.String"))
                .Add("InstrStatDt", Type.GetType("System.String"))
                .Add("BRDID", Type.GetType("System.String"))
                .Add("InstrTypCd", Type.GetType("System.String"))
                .Add("InstrNo", Type.GetType("System.String"))
                .Add("ToWhomIssued", Type.GetType("System.String"))
                .Add("IssuedBnk", Type.GetType("System.String"))
                .Add("IssuedBr", Type.GetType("System.String"))
                .Add("InstrDt", Type.GetType("System.String"))
                .Add("InstrAmt", Type.GetType("System.String"))
                .Add("JVNo", Type.GetType("System.String"))
                .Add("ValueDt", Type.GetType("System.String"))
            End With

            'TBLCONTROL: key dates, hidden values and both grids
            dsFlds.Tables.Add("TBLCONTROL")
            ' This table uses the same one-row layout. It holds the key date range, the hidden
            ' values and each grid's XML state, so FnRetriveFromDs can restore the grids from it.
            drwNew = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(drwNew)
            cols = dsFlds.Tables("TBLCONTROL").Columns
            With cols
                .Add("FromDate", Type.GetType("System.String"))
                .Add("ToDate", Type.GetType("System.String"))
                .Add("Select", Type.GetType("System.String"))
                .Add("OprBrId", Type.GetType("System.String"))
                .Add("hdnaccdet", Type.GetType("System.String"))
                .Add("MultiSelect", Type.GetType("System.String"))
                .Add("GrdPayDet_GrdXml", Type.GetType("System.String"))
                .Add("GrdPayDet_TotXml", Type.GetType("System.String"))
                .Add("GrdPayDet_DelRows", Type.GetType("System.String"))
                ' The two record counts are the only Int32 columns in the dataset.
                ' FnAssignToDataset stores GetRecCnt into them and FnRetriveFromDs reads them back
                ' with the Int32 type name, while every other column is read as String.
                .Add("GrdPayDet_GridRecCnt", Type.GetType("System.Int32"))
                .Add("GrdAccDet_GrdXml", Type.GetType("System.String"))
                .Add("GrdAccDet_TotXml", Type.GetType("System.String"))
                .Add("GrdAccDet_DelRows", Type.GetType("System.String"))
                .Add("GrdAccDet_GridRecCnt", Type.GetType("System.Int32"))
            End With

            'BRS_tInstrAcctLink: the account row being entered
            dsFlds.Tables.Add("BRS_tInstrAcctLink")
            ' The first two columns carry the table name as a suffix. This matches the controls
            ' HDNBRDID_BRS_tInstrAcctLink and VLBBRID_BRS_tInstrAcctLink and keeps them apart from
            ' BRDID and BrID in BRS_tBillsPayableDet.
            drwNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drwNew)
            cols = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With cols
                .Add("BRDID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("BRID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("PRDID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("AMT", Type.GetType("System.String"))
                .Add("AcctRealzAmt", Type.GetType("System.String"))
            End With

            'TBLCONTROLDEF
            dsFlds.Tables.Add("TBLCONTROLDEF")
            ' This table is filled only from the four hidden fields HDN_HDU_PK_ID, HDN_URL,
            ' HdnDynTlBrChange and HDNDisableAll, and is written back to the same fields.
            drwNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwNew)
            cols = dsFlds.Tables("TBLCONTROLDEF").Columns
            With cols
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With

            'TBLOMTASK
            dsFlds.Tables.Add("TBLOMTASK")
            ' No control in this file reads or writes these seven columns. The table only needs
            ' its row before the dataset is passed on to ProcClearOMTaskDS or FnGetOMTaskGroup.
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

    ''' <summary>
    ''' Copies the page into row 0 of each table (the row is added when a reply left a table
    ''' empty). DBrID and DBRSPrdID have no control here and keep their values.
    ''' </summary>
    Public Function FnAssignToDataset()
        ' This copies the page to the dataset, the reverse of FnRetriveFromDs, and both must name
        ' the same columns or a value is lost on the round trip. Tables(name) gives Nothing for a
        ' missing table, so if dsFlds lacks one of the five tables the .Rows access throws
        ' NullReferenceException, which the Catch rethrows.
        Try
            Dim drNew As DataRow

            'BRS_tBillsPayableDet
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
                dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
                ' Calling ToString on a String returns the same text, so a control whose Text is
                ' empty stores an empty string rather than DBNull.
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("BRSPrdID") = TXTBRSPrdID.Text.ToString
                .Item("BRSAcctId") = TXTBRSAcctId.Text.ToString
                .Item("InstrStat") = VLBInstrStat.Text.ToString
                .Item("InstrStatDt") = VLBInstrStatDt.Text.ToString
                .Item("BRDID") = VLBBRDID.Text.ToString
                .Item("InstrTypCd") = VLBInstrTypCd.Text.ToString
                .Item("InstrNo") = VLBInstrNo.Text.ToString
                .Item("ToWhomIssued") = VLBToWhomIssued.Text.ToString
                .Item("IssuedBnk") = VLBIssuedBnk.Text.ToString
                .Item("IssuedBr") = VLBIssuedBr.Text.ToString
                .Item("InstrDt") = VLBInstrDt.Text.ToString
                .Item("InstrAmt") = VLBInstrAmt.Text.ToString
                .Item("JVNo") = VLBJVNo.Text.ToString
                .Item("ValueDt") = VLBValueDt.Text.ToString
            End With

            'TBLCONTROL
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("FromDate") = TTDFromDate.Text.ToString
                .Item("ToDate") = TTDToDate.Text.ToString
                .Item("Select") = BPASelect.Text.ToString
                ' Hidden fields supply Value rather than Text; like the visible fields, they are
                ' stored as plain strings.
                .Item("OprBrId") = HDNOprBrId.Value.ToString
                .Item("hdnaccdet") = HDNhdnaccdet.Value.ToString
                .Item("MultiSelect") = HDNMultiSelect.Value.ToString
                ' Each grid gives four items: its data XML, totals XML, deleted rows and record
                ' count. FnRetriveFromDs assigns the same four members back, so a grid's state
                ' survives a round trip through TBLCONTROL row 0.
                .Item("GrdPayDet_GrdXml") = GRDGrdPayDet.GetGridXml
                .Item("GrdPayDet_TotXml") = GRDGrdPayDet.GetTotXml
                .Item("GrdPayDet_DelRows") = GRDGrdPayDet.GetDelRows
                ' The record count lands in an Int32 column. The DataRow converts the value on
                ' assignment, and a value it cannot convert raises an exception that the Catch
                ' rethrows.
                .Item("GrdPayDet_GridRecCnt") = GRDGrdPayDet.GetRecCnt
                .Item("GrdAccDet_GrdXml") = GRDGrdAccDet.GetGridXml
                .Item("GrdAccDet_TotXml") = GRDGrdAccDet.GetTotXml
                .Item("GrdAccDet_DelRows") = GRDGrdAccDet.GetDelRows
                .Item("GrdAccDet_GridRecCnt") = GRDGrdAccDet.GetRecCnt
            End With

            'BRS_tInstrAcctLink
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = HDNBRDID_BRS_tInstrAcctLink.Value.ToString
                .Item("BRID_BRS_tInstrAcctLink") = VLBBRID_BRS_tInstrAcctLink.Text.ToString
                .Item("PRDID") = VLBPRDID.Text.ToString
                .Item("AcctID") = VLBAcctID.Text.ToString
                .Item("AMT") = VLBAMT.Text.ToString
                .Item("AcctRealzAmt") = VLBAcctRealzAmt.Text.ToString
            End With

            'TBLCONTROLDEF
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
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
            ' TBLOMTASK takes no control values. Its row is ensured first, and the whole dataset
            ' goes to ProcClearOMTaskDS as the last step, after every other table has been
            ' written.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the page from row 0 of each table.
    ''' </summary>
    Public Function FnRetriveFromDs()
        ' This copies the dataset to the page and needs the same five tables as FnAssignToDataset.
        ' It also changes dsFlds: any empty table gets a blank row, so afterwards every table has
        ' a row 0.
        Try
            Dim drNew As DataRow

            ' The four status-bar texts come from FnRtnColValue by key, not from the tables. They
            ' are set before any table is touched, so they are filled even if a later table lookup
            ' fails.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            'BRS_tBillsPayableDet
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then
                ' A row added here is all DBNull, which is why every value below goes through
                ' FnChkDBNull with its column's type name instead of being assigned straight from
                ' Item.
                drNew = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
                dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
                TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
                TXTBRSPrdID.Text = FnChkDBNull(.Item("BRSPrdID"), "String")
                TXTBRSAcctId.Text = FnChkDBNull(.Item("BRSAcctId"), "String")
                VLBInstrStat.Text = FnChkDBNull(.Item("InstrStat"), "String")
                VLBInstrStatDt.Text = FnChkDBNull(.Item("InstrStatDt"), "String")
                VLBBRDID.Text = FnChkDBNull(.Item("BRDID"), "String")
                VLBInstrTypCd.Text = FnChkDBNull(.Item("InstrTypCd"), "String")
                VLBInstrNo.Text = FnChkDBNull(.Item("InstrNo"), "String")
                VLBToWhomIssued.Text = FnChkDBNull(.Item("ToWhomIssued"), "String")
                VLBIssuedBnk.Text = FnChkDBNull(.Item("IssuedBnk"), "String")
                VLBIssuedBr.Text = FnChkDBNull(.Item("IssuedBr"), "String")
                VLBInstrDt.Text = FnChkDBNull(.Item("InstrDt"), "String")
                VLBInstrAmt.Text = FnChkDBNull(.Item("InstrAmt"), "String")
                VLBJVNo.Text = FnChkDBNull(.Item("JVNo"), "String")
                VLBValueDt.Text = FnChkDBNull(.Item("ValueDt"), "String")
            End With

            'TBLCONTROL
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                TTDFromDate.Text = FnChkDBNull(.Item("FromDate"), "String")
                TTDToDate.Text = FnChkDBNull(.Item("ToDate"), "String")
                BPASelect.Text = FnChkDBNull(.Item("Select"), "String")
                HDNOprBrId.Value = FnChkDBNull(.Item("OprBrId"), "String")
                HDNhdnaccdet.Value = FnChkDBNull(.Item("hdnaccdet"), "String")
                HDNMultiSelect.Value = FnChkDBNull(.Item("MultiSelect"), "String")
                ' The Get-named grid members are settable as well. Writing back the stored XML,
                ' totals, deleted rows and count restores each grid as FnAssignToDataset captured
                ' it.
                GRDGrdPayDet.GetGridXml = FnChkDBNull(.Item("GrdPayDet_GrdXml"), "String")
                GRDGrdPayDet.GetTotXml = FnChkDBNull(.Item("GrdPayDet_TotXml"), "String")
                GRDGrdPayDet.GetDelRows = FnChkDBNull(.Item("GrdPayDet_DelRows"), "String")
                ' The count is requested as Int32 to match its column. For example, when the
                ' branch above had to add the TBLCONTROL row, GrdPayDet_GridRecCnt is DBNull and
                ' FnChkDBNull receives DBNull with "Int32".
                GRDGrdPayDet.GetRecCnt = FnChkDBNull(.Item("GrdPayDet_GridRecCnt"), "Int32")
                GRDGrdAccDet.GetGridXml = FnChkDBNull(.Item("GrdAccDet_GrdXml"), "String")
                GRDGrdAccDet.GetTotXml = FnChkDBNull(.Item("GrdAccDet_TotXml"), "String")
                GRDGrdAccDet.GetDelRows = FnChkDBNull(.Item("GrdAccDet_DelRows"), "String")
                GRDGrdAccDet.GetRecCnt = FnChkDBNull(.Item("GrdAccDet_GridRecCnt"), "Int32")
            End With

            'BRS_tInstrAcctLink
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drNew = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drNew)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                ' HDNBRDID_BRS_tInstrAcctLink is a hidden field, so it is set through Value while
                ' the other account fields take Text.
                HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(.Item("BRDID_BRS_tInstrAcctLink"), "String")
                VLBBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(.Item("BRID_BRS_tInstrAcctLink"), "String")
                VLBPRDID.Text = FnChkDBNull(.Item("PRDID"), "String")
                VLBAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                VLBAMT.Text = FnChkDBNull(.Item("AMT"), "String")
                VLBAcctRealzAmt.Text = FnChkDBNull(.Item("AcctRealzAmt"), "String")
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
            ' FnGetOMTaskGroup runs last, once every control has been filled from the other four
            ' tables and TBLOMTASK has a row.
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
    ''' Clears the instrument and account fields, both grids and the hidden values.
    ''' </summary>
    Public Function FnClearCtls()
        ' Only the non-key part of the page is cleared; the key text boxes and date range are left
        ' to FnClearKeyCtls. Neither the status-bar labels nor dsFlds change, so the dataset keeps
        ' its old values until FnAssignToDataset runs again.
        Try
            GRDGrdPayDet.ClearGrid()
            VLBBRDID.Text = ""
            VLBInstrTypCd.Text = ""
            VLBInstrNo.Text = ""
            VLBToWhomIssued.Text = ""
            VLBIssuedBnk.Text = ""
            VLBIssuedBr.Text = ""
            VLBInstrDt.Text = ""
            VLBInstrAmt.Text = ""
            VLBInstrStat.Text = ""
            VLBInstrStatDt.Text = ""
            VLBJVNo.Text = ""
            VLBValueDt.Text = ""
            ' BPASelect and the three hidden fields belong to TBLCONTROL. That table's two dates
            ' are key fields and are cleared in FnClearKeyCtls instead.
            BPASelect.Text = ""
            HDNOprBrId.Value = ""
            HDNhdnaccdet.Value = ""
            HDNMultiSelect.Value = ""
            GRDGrdAccDet.ClearGrid()
            HDNBRDID_BRS_tInstrAcctLink.Value = ""
            VLBBRID_BRS_tInstrAcctLink.Text = ""
            VLBPRDID.Text = ""
            VLBAcctID.Text = ""
            VLBAMT.Text = ""
            VLBAcctRealzAmt.Text = ""
            ' The four TBLCONTROLDEF hidden fields are cleared too, so a following
            ' FnAssignToDataset writes an empty string into every TBLCONTROLDEF column.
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
    ''' TXTBrID keeps its value, as on the sibling pages.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            ' Only the key fields and the TBLCONTROL date range are cleared here. The instrument,
            ' account and grid fields belong to FnClearCtls, so clearing the whole page takes both
            ' calls.
            TXTBRSPrdID.Text = ""
            TXTBRSAcctId.Text = ""
            TTDFromDate.Text = ""
            TTDToDate.Text = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstCtl()
        Try
            ' Focus goes to VLBBRDID only while it is enabled, so after FnEnableCtls(False) no
            ' SetFocus call is made. SetFocus takes the control ID as a string.
            If VLBBRDID.Enabled = True Then SetFocus("VLBBRDID")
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
            ' Server controls take Enabled directly, while the two add-to-grid buttons expose
            ' Disabled, so their value is inverted: Enabled = True leaves both buttons usable.
            ' Hidden fields and key fields are not touched here; the keys follow FnEnableKeyCtls.
            GRDGrdPayDet.Enabled = Enabled
            btnAddToGRDGrdPayDet.Disabled = Not Enabled
            VLBBRDID.Enabled = Enabled
            VLBInstrTypCd.Enabled = Enabled
            VLBInstrNo.Enabled = Enabled
            VLBToWhomIssued.Enabled = Enabled
            VLBIssuedBnk.Enabled = Enabled
            VLBIssuedBr.Enabled = Enabled
            VLBInstrDt.Enabled = Enabled
            VLBInstrAmt.Enabled = Enabled
            VLBInstrStat.Enabled = Enabled
            VLBInstrStatDt.Enabled = Enabled
            VLBJVNo.Enabled = Enabled
            VLBValueDt.Enabled = Enabled
            BPASelect.Enabled = Enabled
            GRDGrdAccDet.Enabled = Enabled
            btnAddToGRDGrdAccDet.Disabled = Not Enabled
            VLBBRID_BRS_tInstrAcctLink.Enabled = Enabled
            VLBPRDID.Enabled = Enabled
            VLBAcctID.Enabled = Enabled
            VLBAMT.Enabled = Enabled
            VLBAcctRealzAmt.Enabled = Enabled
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
            ' TXTBrID is switched with the other key fields even though FnClearKeyCtls leaves its
            ' value in place.
            TXTBrID.Enabled = Enabled
            TXTBRSPrdID.Enabled = Enabled
            TXTBRSAcctId.Enabled = Enabled
            TTDFromDate.Enabled = Enabled
            TTDToDate.Enabled = Enabled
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
            ' Removing the class before either branch adds it leaves only the value chosen below,
            ' whatever class the previous call had set.
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdID.Attributes.Remove("Class")
            TTFTXTBRSAcctId.Attributes.Remove("Class")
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
