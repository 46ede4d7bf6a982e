' Moves one record of bills-deposit detail between the page's controls and a DataSet, dsFlds,
' which has a single working row in each of its five tables and is what gets exchanged with the
' data layer. FnInitDataset must run first, because the other methods look tables up by name and
' index row 0. FnAssignToDataset copies control values into the rows, and FnRetriveFromDs copies
' them back out, rebuilding datagrid1 from XML kept in a hidden field. FnDeleteValues gathers the
' screen, stamps a processing time, serialises the record and sends it to objOMan, then reads the
' reply back into the same state. The clear and enable helpers reset or toggle the detail
' controls, and several of the ParentFrm variants have empty bodies.
Imports System.Web.UI

Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports System.Resources
Imports System.Web
Imports System.Data.SqlClient
Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

#Region "Detail Screen"
#Region "Function for Deleting the dataset and closing the screens"
    '*** Function for Deleting the dataset and closing the screens ***
    Function FnDeleteValues() As String
        ' The result is the first element of the array returned by objOMan.FnDeleteFrmDB. The
        ' second element is passed to FuncGetXMLString together with ColnEntVar, dsFlds and the
        ' error and schema strings, so that method relies on the array holding at least two
        ' entries.
        Try
            'assign to dataset
            FnAssignToDataset()
            Dim ProcessDate As String
            ' The date part is formatted with Global_asax.DateFormat and followed by two spaces
            ' and then TimeSpan text, which comes out as hh:mm:ss plus seven fractional digits
            ' whenever the fractional second is nonzero.
            ProcessDate = Format(Now.Date(), Global_asax.DateFormat) + "  " + Now().TimeOfDay().ToString()
            ' The stamp is written into the evDateTime column before serialisation, so the
            ' outgoing XML includes this processing time.
            FnChangeColValues("evDateTime", ProcessDate, False)
            Dim arr() As String = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = arr(0)
            ' This runs only after the reply has been read back, so whatever it uses already
            ' reflects the server's response.
            FnExecuteTask(False)
        Catch
            ' A bare Throw rethrows the original exception with its stack intact, so failures
            ' reach the caller unchanged; every Catch in this class does the same.
            Throw
        End Try
    End Function
#End Region

#Region "Datasets function"
    '--------------------Datasets fn---------------------------------------
    '*** Function to declare the fields in the dataset for the screen ***
    Function FnInitDataset()
        Try
            Dim DtRow As DataRow
            Dim DtColms As DataColumnCollection
            ' Each call replaces dsFlds with a fresh DataSet, which discards any rows and values
            ' gathered earlier.
            dsFlds = New DataSet

            '---------------------DataSet for BRS_tBillsReceivDet---------------------------------------
            dsFlds.DataSetName = "DETAIL"
            ' A blank row is added before the columns exist. Columns added afterwards are filled
            ' with DBNull in that row, which is why the read-back path passes every value through
            ' FnChkDBNull.
            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            DtRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(DtRow)
            DtColms = dsFlds.Tables("BRS_tBillsReceivDet").Columns
            With DtColms
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("FrmBrID", Type.GetType("System.String"))
                .Add("ToBrID", Type.GetType("System.String"))
                .Add("DBRSPrdId", Type.GetType("System.String"))
                .Add("BRSPrdId", Type.GetType("System.String"))
                .Add("DBRSAcctID", Type.GetType("System.String"))
                .Add("BRSAcctID", Type.GetType("System.String"))
                .Add("BRDID", Type.GetType("System.String"))
                .Add("InstrNo", Type.GetType("System.String"))
                .Add("InstrDt", Type.GetType("System.String"))
                .Add("InstrAmt", Type.GetType("System.String"))
                .Add("InstrDepDt", Type.GetType("System.String"))
                .Add("Deposited", Type.GetType("System.String"))
                ' This is typed Double so TTNTotalChequeAmount.NumericValue can be stored without
                ' conversion, and the read-back passes the "Double" hint for it.
                .Add("TotalChequeAmount", Type.GetType("System.Double"))
                .Add("ToChequeNo", Type.GetType("System.String"))
            End With

            '---------------------DataSet for TBLCONTROL---------------------------------------
            dsFlds.Tables.Add("TBLCONTROL")
            DtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(DtRow)
            DtColms = dsFlds.Tables("TBLCONTROL").Columns
            With DtColms
                .Add("UptoDate", Type.GetType("System.String"))
                .Add("DtOfDep", Type.GetType("System.String"))
                .Add("OpBrId", Type.GetType("System.String"))
                ' The column name keeps its trailing space. DataTable lookups treat whitespace as
                ' significant, so the assign and retrieve code must use exactly the same "Select "
                ' key.
                .Add("Select ", Type.GetType("System.String"))
                .Add("MultiSelect", Type.GetType("System.String"))
                .Add("TransDate", Type.GetType("System.String"))
                .Add("RealAmt", Type.GetType("System.String"))
                .Add("GrdValid", Type.GetType("System.String"))
                .Add("hdnaccdet", Type.GetType("System.String"))
                .Add("GrdActDet_GrdXml", Type.GetType("System.String"))
                .Add("GrdActDet_TotXml", Type.GetType("System.String"))
                .Add("GrdActDet_DelRows", Type.GetType("System.String"))
                ' This holds the grid's record count as Int32, and FnRetriveFromDs reads it back
                ' with the "Int32" hint.
                .Add("GrdActDet_GridRecCnt", Type.GetType("System.Int32"))
                ' This column stores the XML held in btnHidden, from which FnRetriveFromDs
                ' rebuilds datagrid1.
                .Add("DataGrid1", Type.GetType("System.String"))
            End With

            '---------------------DataSet for BRS_tInstrAcctLink---------------------------------------
            dsFlds.Tables.Add("BRS_tInstrAcctLink")
            DtRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(DtRow)
            DtColms = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With DtColms
                .Add("BRDID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("BRID_BRS_tInstrAcctLink", Type.GetType("System.String"))
                .Add("PRDID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("AMT", Type.GetType("System.String"))
                .Add("OprtnID", Type.GetType("System.String"))
                ' Typed Double for the same reason as TotalChequeAmount: it receives
                ' TTNAcctRealzAmt.NumericValue directly.
                .Add("AcctRealzAmt", Type.GetType("System.Double"))
                .Add("Remarks", Type.GetType("System.String"))
            End With

            '---------------------DataSet for TBLCONTROLDEF---------------------------------------
            dsFlds.Tables.Add("TBLCONTROLDEF")
            DtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DtRow)
            DtColms = dsFlds.Tables("TBLCONTROLDEF").Columns
            With DtColms
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            '---------------------DataSet for TBLOMTASK---------------------------------------
            dsFlds.Tables.Add("TBLOMTASK")
            DtRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(DtRow)
            DtColms = dsFlds.Tables("TBLOMTASK").Columns
            With DtColms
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

    '*** Function for Assigning the values in the screen to the dataset ***
    Function FnAssignToDataset()
        Try
            Dim BRSBillsRDetDTRow As DataRow
            Dim BRSInstrAcctLinDTRow As DataRow
            Dim TBLCONTROLDTRow As DataRow
            Dim TBLCONTROLDEFDTRow As DataRow
            Dim TBLOMTASKDTRow As DataRow
            ' dsFlds.Tables returns Nothing for a missing name, so this method needs the tables
            ' created by FnInitDataset. The guard only restores row 0 when a table has been left
            ' empty.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                BRSBillsRDetDTRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(BRSBillsRDetDTRow)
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
                .Item("BRDID") = LBLBRDID.Text.ToString()
                .Item("InstrNo") = LBLInstrNo.Text.ToString()
                .Item("InstrDt") = LBLInstrDt.Text.ToString()
                .Item("InstrAmt") = LBLInstrAmt.Text.ToString()
                .Item("InstrDepDt") = LBLInstrDepDt.Text.ToString()
                ' This needs CBODeposited to have a selected item; with none, SelectedItem is
                ' Nothing and reading Value throws, which is then rethrown.
                .Item("Deposited") = CBODeposited.SelectedItem.Value.ToString()
                .Item("TotalChequeAmount") = TTNTotalChequeAmount.NumericValue
                .Item("ToChequeNo") = TTNToChequeNo.Text.ToString()
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                TBLCONTROLDTRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(TBLCONTROLDTRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("UptoDate") = TTDUptoDate.Text.ToString()
                .Item("DtOfDep") = TTDDtOfDep.Text.ToString()
                .Item("OpBrId") = HDNOpBrId.Value.ToString()
                .Item("Select ") = TXTSelect.Text.ToString()
                .Item("MultiSelect") = HDNMultiSelect.Value.ToString()
                .Item("TransDate") = HDNTransDate.Value.ToString()
                .Item("RealAmt") = HDNRealAmt.Value.ToString()
                .Item("GrdValid") = HDNGrdValid.Value.ToString()
                .Item("hdnaccdet") = HDNhdnaccdet.Value.ToString()
                ' The grid's rows, totals, deleted rows and count are captured as strings and a
                ' number so the grid state travels inside dsFlds with the rest of the record.
                .Item("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
                .Item("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
                .Item("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
                .Item("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt
                .Item("DataGrid1") = btnHidden.Value.ToString()
            End With
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                BRSInstrAcctLinDTRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(BRSInstrAcctLinDTRow)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = HDNBRDID_BRS_tInstrAcctLink.Value.ToString()
                .Item("BRID_BRS_tInstrAcctLink") = LBLBRID_BRS_tInstrAcctLink.Text.ToString()
                .Item("PRDID") = LBLPRDID.Text.ToString()
                .Item("AcctID") = LBLAcctID.Text.ToString()
                .Item("AMT") = LBLAMT.Text.ToString()
                .Item("OprtnID") = LBLOprtnID.Text.ToString()
                .Item("AcctRealzAmt") = TTNAcctRealzAmt.NumericValue
                ' Remarks are stored encoded. FnRetriveFromDs decodes them, so the two calls must
                ' stay paired or the text will round-trip wrongly.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                TBLCONTROLDEFDTRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(TBLCONTROLDEFDTRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HDNDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With
            ' Only row 0 is ensured here. No control values are copied into TBLOMTASK before
            ' ProcClearOMTaskDS receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                TBLOMTASKDTRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(TBLOMTASKDTRow)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    '*** Function for Retriving  the values from the db and assigning it to screen ***
    Function FnRetriveFromDs()
        Try
            '---------------------ScreenSection-------------------------------------------
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim RowBRSBillsRDet As DataRow
            Dim RowBRSInstrAcctLin As DataRow
            Dim RowTBLCONTROL As DataRow
            Dim RowTBLCONTROLDEF As DataRow
            Dim RowOMTASK As DataRow
            ' Recreating a missing row lets Rows(0) below succeed. Every column of such a row is
            ' DBNull, and FnChkDBNull converts each value using the type name passed with it.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                RowBRSBillsRDet = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(RowBRSBillsRDet)
            End If
            RowBRSBillsRDet = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            DTXTBrID.Text = FnChkDBNull(RowBRSBillsRDet.Item("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(RowBRSBillsRDet.Item("BrID"), "String")
            TXTFrmBrID.Text = FnChkDBNull(RowBRSBillsRDet.Item("FrmBrID"), "String")
            TXTToBrID.Text = FnChkDBNull(RowBRSBillsRDet.Item("ToBrID"), "String")
            DTXTBRSPrdId.Text = FnChkDBNull(RowBRSBillsRDet.Item("DBRSPrdId"), "String")
            TXTBRSPrdId.Text = FnChkDBNull(RowBRSBillsRDet.Item("BRSPrdId"), "String")
            DTXTBRSAcctID.Text = FnChkDBNull(RowBRSBillsRDet.Item("DBRSAcctID"), "String")
            TXTBRSAcctID.Text = FnChkDBNull(RowBRSBillsRDet.Item("BRSAcctID"), "String")
            LBLInstrNo.Text = FnChkDBNull(RowBRSBillsRDet.Item("InstrNo"), "String")
            LBLBRDID.Text = FnChkDBNull(RowBRSBillsRDet.Item("BRDID"), "String")
            LBLInstrAmt.Text = FnChkDBNull(RowBRSBillsRDet.Item("InstrAmt"), "String")
            LBLInstrDepDt.Text = FnChkDBNull(RowBRSBillsRDet.Item("InstrDepDt"), "String")
            LBLInstrDt.Text = FnChkDBNull(RowBRSBillsRDet.Item("InstrDt"), "String")
            CBODeposited.ClearSelection()
            ' ClearSelection runs first so only one item ends up selected, since a single-select
            ' list rejects two selected items. FindByValue returns Nothing when no item has the
            ' stored value, so the following .Selected would throw; the stored Deposited value
            ' must therefore match an item.
            CBODeposited.Items.FindByValue(FnChkDBNull(RowBRSBillsRDet.Item("Deposited"), "String")).Selected = True
            ' The "Double" hint matches the column type set in FnInitDataset, and likewise "Int32"
            ' for GrdActDet_GridRecCnt further down.
            TTNTotalChequeAmount.Text = FnChkDBNull(RowBRSBillsRDet.Item("TotalChequeAmount"), "Double")
            TTNToChequeNo.Text = FnChkDBNull(RowBRSBillsRDet.Item("ToChequeNo"), "String")

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                RowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(RowTBLCONTROL)
            End If
            RowTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
            TTDUptoDate.Text = FnChkDBNull(RowTBLCONTROL.Item("UptoDate"), "String")
            TTDDtOfDep.Text = FnChkDBNull(RowTBLCONTROL.Item("DtOfDep"), "String")
            HDNOpBrId.Value = FnChkDBNull(RowTBLCONTROL.Item("OpBrId"), "String")
            TXTSelect.Text = FnChkDBNull(RowTBLCONTROL.Item("Select "), "String")
            HDNMultiSelect.Value = FnChkDBNull(RowTBLCONTROL.Item("MultiSelect"), "String")
            HDNTransDate.Value = FnChkDBNull(RowTBLCONTROL.Item("TransDate"), "String")
            HDNRealAmt.Value = FnChkDBNull(RowTBLCONTROL.Item("RealAmt"), "String")
            HDNGrdValid.Value = FnChkDBNull(RowTBLCONTROL.Item("GrdValid"), "String")
            HDNhdnaccdet.Value = FnChkDBNull(RowTBLCONTROL.Item("hdnaccdet"), "String")
            ' These four assignments restore the grid state captured by FnAssignToDataset, so both
            ' methods must use the same columns.
            GRDGrdActDet.GetGridXml = FnChkDBNull(RowTBLCONTROL.Item("GrdActDet_GrdXml"), "String")
            GRDGrdActDet.GetTotXml = FnChkDBNull(RowTBLCONTROL.Item("GrdActDet_TotXml"), "String")
            GRDGrdActDet.GetDelRows = FnChkDBNull(RowTBLCONTROL.Item("GrdActDet_DelRows"), "String")
            GRDGrdActDet.GetRecCnt = FnChkDBNull(RowTBLCONTROL.Item("GrdActDet_GridRecCnt"), "Int32")
            btnHidden.Value = FnChkDBNull(RowTBLCONTROL.Item("DataGrid1"), "String")
            ' The grid is rebuilt only when the stored XML is non-empty. When it is empty,
            ' datagrid1 keeps its current visibility and binding.
            If FnChkDBNull(RowTBLCONTROL.Item("DataGrid1"), "String") <> "" Then
                datagrid1.Visible = True
                Dim grid_ds As DataSet
                ' The XML string from btnHidden is turned into a DataSet and bound directly, so
                ' its tables shape the grid's columns and rows.
                grid_ds = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = grid_ds
                datagrid1.DataBind()
            End If

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                RowBRSInstrAcctLin = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(RowBRSInstrAcctLin)
            End If
            RowBRSInstrAcctLin = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(RowBRSInstrAcctLin.Item("BRDID_BRS_tInstrAcctLink"), "String")
            LBLBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(RowBRSInstrAcctLin.Item("BRID_BRS_tInstrAcctLink"), "String")
            LBLPRDID.Text = FnChkDBNull(RowBRSInstrAcctLin.Item("PRDID"), "String")
            LBLAcctID.Text = FnChkDBNull(RowBRSInstrAcctLin.Item("AcctID"), "String")
            LBLAMT.Text = FnChkDBNull(RowBRSInstrAcctLin.Item("AMT"), "String")
            LBLOprtnID.Text = FnChkDBNull(RowBRSInstrAcctLin.Item("OprtnID"), "String")
            TTNAcctRealzAmt.Text = FnChkDBNull(RowBRSInstrAcctLin.Item("AcctRealzAmt"), "Double")
            ' Decode mirrors the Encode applied in FnAssignToDataset, so the user sees the
            ' original remarks text.
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(RowBRSInstrAcctLin.Item("Remarks"), "String"))

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                RowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(RowTBLCONTROLDEF)
            End If
            RowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(RowTBLCONTROLDEF.Item("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(RowTBLCONTROLDEF.Item("URL"), "String")
            HDNDynTlBrChange.Value = FnChkDBNull(RowTBLCONTROLDEF.Item("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(RowTBLCONTROLDEF.Item("DisableAll"), "String")

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                RowOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(RowOMTASK)
            End If
            ' This runs last, after every control has been filled and the TBLOMTASK row exists,
            ' and it works on the same dsFlds.
            FnGetOMTaskGroup(dsFlds)

        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Clear Ctls's"
    '******************Clear the controls**************************************
    Public Function FnClearParentFrmCtls()
        ' The Try body is empty, so calling this changes nothing.
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only the non-key detail controls are reset here; the key inputs are handled separately by
    ''' FnClearKeyCtls.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            '***Klear the Controls on the Screen***
            datagrid1.AllowCustomPaging = True
            datagrid1.CurrentPageIndex = 0
            TXTSelect.Text = ""
            HDNMultiSelect.Value = ""
            HDNRealAmt.Value = ""
            ' An empty string enumerates no elements, so DataBind renders the grid with no rows.
            datagrid1.DataSource = ""
            datagrid1.DataBind()
            HDNGrdValid.Value = ""
            CBODeposited.ClearSelection()
            LBLInstrNo.Text = ""
            LBLBRDID.Text = ""
            LBLInstrAmt.Text = ""
            LBLInstrDepDt.Text = ""
            LBLInstrDt.Text = ""
            HDNhdnaccdet.Value = ""
            ' ClearGrid empties GRDGrdActDet, whose XML, totals and count FnAssignToDataset would
            ' otherwise read back.
            GRDGrdActDet.ClearGrid()
            HDNBRDID_BRS_tInstrAcctLink.Value = ""
            LBLBRID_BRS_tInstrAcctLink.Text = ""
            LBLPRDID.Text = ""
            LBLAcctID.Text = ""
            LBLAMT.Text = ""
            LBLOprtnID.Text = ""
            TTNAcctRealzAmt.Text = ""
            ' The empty value goes through the same decoder used when loading remarks, rather than
            ' being set as a literal.
            MULRemarks.Text = objEncoder.Decode("")
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
            btnHidden.Value = ""
        Catch
            Throw
        End Try
    End Function

    '*** Function to Clear all the Key Controls on the Screen ***
    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This clears only the listed inputs. TXTBrID, TXTFrmBrID, TXTToBrID and TTDDtOfDep keep their
    ''' values.
    ''' </summary>
    Function FnClearKeyCtls()
        Try
            DTXTBrID.Text = ""
            DTXTBRSPrdId.Text = ""
            TXTBRSPrdId.Text = ""
            DTXTBRSAcctID.Text = ""
            TXTBRSAcctID.Text = ""
            TTDUptoDate.Text = ""
            TTNTotalChequeAmount.Text = ""
            TTNToChequeNo.Text = ""
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Focus Control"
    '**************** FocusToFirstCtl ***************************************
    Function FnFocusToFirstCtl()
        Try
            ' Both branches do the same thing: TXTSelect gets focus only when it is enabled,
            ' whatever IsChildPage holds.
            If IsChildPage = True Then
                If TXTSelect.Enabled Then

                    SetFocus("TXTSelect")
                End If
            Else
                If TXTSelect.Enabled Then

                    SetFocus("TXTSelect")
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Enable Ctls and BtnCtls"
    '*** Function for Enabling the Controls

    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        ' The Try body is empty, so the Enabled argument has no effect here.
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This toggles the detail inputs together. The key fields, TTNTotalChequeAmount and
    ''' TTNToChequeNo are not touched.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTSelect.Enabled = Enabled
            LBLInstrNo.Enabled = Enabled
            LBLBRDID.Enabled = Enabled
            CBODeposited.Enabled = Enabled
            LBLInstrAmt.Enabled = Enabled
            LBLInstrDepDt.Enabled = Enabled
            LBLInstrDt.Enabled = Enabled
            GRDGrdActDet.Enabled = Enabled
            ' The add button exposes Disabled rather than Enabled, so the flag is inverted:
            ' passing True enables it.
            btnAddToGRDGrdActDet.Disabled = Not Enabled
            LBLBRID_BRS_tInstrAcctLink.Enabled = Enabled
            LBLPRDID.Enabled = Enabled
            LBLAcctID.Enabled = Enabled
            LBLAMT.Enabled = Enabled
            LBLOprtnID.Enabled = Enabled
            TTNAcctRealzAmt.Enabled = Enabled
            MULRemarks.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The Try body is empty, so calling this with either value changes nothing.
    ''' </summary>
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Also empty: no buttons are toggled by this method.
    ''' </summary>
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    '*** Function to Enable the required Key variables based on the screen process ***
    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        ' The Try body is empty, so no key controls are enabled or disabled here.
        Try

        Catch
            Throw
        End Try
    End Function

#End Region
#End Region

End Class
