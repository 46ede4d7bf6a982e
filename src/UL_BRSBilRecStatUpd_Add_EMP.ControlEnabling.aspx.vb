' Drives an ASP.NET data-entry page by switching its control groups on and off, resetting its
' backing DataSet and passing that DataSet through the server-side objects. FnShowNonKeyFlds sets
' the key lookup controls and the detail controls to opposite states, then moves focus to the
' first control of whichever group is active. FnExecuteValues, FnPrintValues, FnUIEventRtnFuncs
' and FnPageInitFuncs share one cycle. Each stamps evDateTime, serialises dsFlds, sends it to
' objOMan, reloads dsFlds from the reply, and then runs FnExecuteTask. FnExecuteTask reads
' evTaskName from the refreshed DataSet, so it must run after the reply has been loaded.
Imports System.Data
Imports System.Web
Imports System.Web.UI

Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
Inherits System.Web.UI.Page

    ''' <summary>
    ''' This clears the key boxes so a new lookup starts blank.
    ''' </summary>
    Public Function FnClearKeyCtls()
        ' Each key field is cleared as a pair, the D-prefixed box and the plain box, together with
        ' the two dates and the cheque total and cheque number boxes. This keeps no half-filled
        ' key from an earlier lookup.
        Try
            DTXTBrID.Text = ""
            TXTBrID.Text = ""
            DTXTBRSPrdId.Text = ""
            TXTBRSPrdId.Text = ""
            DTXTBRSAcctID.Text = ""
            TXTBRSAcctID.Text = ""
            TTDUptoDate.Text = ""
            TTDValuedt.Text = ""
            TTNTotalChequeAmount.Text = ""
            TTNToChequeNo.Text = ""

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Focus goes to TXTSelect only when it is enabled, on a child page and on a standalone page
    ''' alike. If the detail group is disabled, no focus is set.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage = True Then
                If TXTSelect.Enabled = True Then
                    SetFocus("TXTSelect")
                End If
            Else
                If TXTSelect.Enabled = True Then
                    SetFocus("TXTSelect")
                End If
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
    ''' Sets every detail (non-key) control to the same state. btnAddToGRDGrdActDet exposes Disabled
    ''' rather than Enabled, so it receives the negated flag. For example, Enabled=True gives
    ''' Disabled=False.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTSelect.Enabled = Enabled
            CBOInstrStat.Enabled = Enabled
            TTDInstrStatDt.Enabled = Enabled
            TTNInstrRealzAmt.Enabled = Enabled
            TTNCommAmt.Enabled = Enabled
            CHKWaiveOthBnkChrg.Enabled = Enabled
            LBLOthBnkChrg.Enabled = Enabled
            LBLInstrNo.Enabled = Enabled
            LBLInstrTypCd.Enabled = Enabled
            LBLBRDID.Enabled = Enabled
            LBLDrawnBnk.Enabled = Enabled
            LBLDrawnBr.Enabled = Enabled
            LBLInstrAmt.Enabled = Enabled
            LBLInstrDepDt.Enabled = Enabled
            LBLNetTransAmt.Enabled = Enabled
            GRDGrdActDet.Enabled = Enabled
            btnAddToGRDGrdActDet.Disabled = Not (Enabled)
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
    ''' Only the plain key boxes and the two dates are toggled here. The D-prefixed boxes that
    ''' FnClearKeyCtls also clears keep their own state.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrID.Enabled = Enabled
            TXTBRSPrdId.Enabled = Enabled
            TXTBRSAcctID.Enabled = Enabled
            TTDUptoDate.Enabled = Enabled
            TTDValuedt.Enabled = Enabled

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
    ''' Toggles the three key find buttons. Each button's Disabled value is the negation of the
    ''' flag, and its CSS class is chosen to match.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not (Enabled)
            TTFTXTBRSPrdId.Disabled = Not (Enabled)
            TTFTXTBRSAcctID.Disabled = Not (Enabled)

            ' Any earlier class is removed before the new one is added, so the class always
            ' reflects the latest call ("find" when enabled, "finddisabled" when not).
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdId.Attributes.Remove("Class")
            TTFTXTBRSAcctID.Attributes.Remove("Class")

            If Enabled = True Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBRSPrdId.Attributes.Add("Class", "find")
                TTFTXTBRSAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSPrdId.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSAcctID.Attributes.Add("Class", "finddisabled")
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
    ''' Applies the same pattern as FnEnableSubKeyCtls to the single find button beside TXTSelect.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTSelect.Disabled = Not (Enabled)
            TTFTXTSelect.Attributes.Remove("Class")

            If Enabled = True Then
                TTFTXTSelect.Attributes.Add("Class", "find")
            Else
                TTFTXTSelect.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Only the set path exists. When SetXml is True, the value in column CtlName of row 0 of
    ''' TableName is copied into Hdnxml. When SetXml is False, nothing changes. Precondition: the
    ''' table must exist and hold at least one row, or the indexing throws and the exception is
    ''' rethrown.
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
    ''' <summary>
    ''' Resets dsFlds to one blank row per table. Every later Rows(0) access on this page relies on
    ''' that first row existing. Text columns get "" and the numeric columns (InstrRealzAmt,
    ''' CommAmt, GridRecCnt, AcctRealzAmt) get 0.
    ''' </summary>
    Public Function FnClearDataset()
        Try

            Dim drnew As DataRow
            Dim drnewTBLCONTROL As DataRow
            Dim drnewBRS_tInstrAcctLink As DataRow
            Dim drnewTBLCONTROLDEF As DataRow
            Dim drnewTBLOMTASK As DataRow

            ' An empty table gets a new row first, so the Rows(0) access that follows cannot fail
            ' on a fresh DataSet. A table that already has rows keeps them all, and only row 0 is
            ' blanked.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drnew = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drnew)
            End If

            With dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)

                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DBRSPrdId") = ""
                .Item("BRSPrdId") = ""
                .Item("DBRSAcctID") = ""
                .Item("BRSAcctID") = ""
                .Item("InstrStat") = ""
                .Item("InstrStatDt") = ""
                .Item("InstrRealzAmt") = 0
                .Item("CommAmt") = 0
                .Item("WaiveOthBnkChrg") = ""
                .Item("OthBnkChrg") = ""
                .Item("InstrNo") = ""
                .Item("InstrTypCd") = ""
                .Item("BRDID") = ""
                .Item("DrawnBnk") = ""
                .Item("DrawnBr") = ""
                .Item("InstrAmt") = ""
                .Item("InstrDepDt") = ""
                .Item("NetTransAmt") = ""
                .Item("Valuedate") = ""
            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drnewTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drnewTBLCONTROL)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)

                .Item("UptoDate") = ""
                .Item("OpBrId") = ""
                ' The column name carries a trailing space, and it must match that spelling
                ' exactly. The caption map returned by FnXMLforCaption uses the same spelling.
                .Item("Select ") = ""
                .Item("MultiSelect") = ""
                .Item("TransDate") = ""
                .Item("RealAmt") = ""
                .Item("GrdValid") = ""
                .Item("hdnaccdet") = ""
                .Item("GrdActDet_GrdXml") = ""
                .Item("GrdActDet_TotXml") = ""
                .Item("GrdActDet_DelRows") = ""
                ' The grid record count is reset to 0, not "". The grid XML, total XML and
                ' deleted-rows columns above are emptied in the same step, so the grid state stays
                ' consistent.
                .Item("GrdActDet_GridRecCnt") = 0
                .Item("DataGrid1") = ""
            End With


            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drnewBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drnewBRS_tInstrAcctLink)
            End If

            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)

                .Item("BRDID_BRS_tInstrAcctLink") = ""
                .Item("BRID_BRS_tInstrAcctLink") = ""
                .Item("PRDID") = ""
                .Item("AcctID") = ""
                .Item("AMT") = ""
                .Item("OprtnID") = ""
                .Item("AcctRealzAmt") = 0
                .Item("Remarks") = ""
            End With


            ' TBLCONTROLDEF holds page-level settings (URL, DisableAll and the like), and they are
            ' cleared along with the data.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drnewTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drnewTBLCONTROLDEF)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)

                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With


            ' This block only makes sure TBLOMTASK has a row. Its columns are cleared by
            ' ProcClearOMTaskDS, which receives the whole DataSet.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drnewTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drnewTBLOMTASK)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Switches between key-entry mode and detail mode. The detail controls get ShwNonKeyflds, and
    ''' the key controls get its negation. For example, True on a standalone page enables TXTSelect
    ''' and the detail controls, disables TXTBrID and the key find buttons, and focuses TXTSelect.
    ''' False does the reverse and focuses TXTBrID.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try

            ' On a child page, the parent form's control groups are always passed False, whichever
            ' mode this page is in.
            If IsChildPage = True Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)

                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)

                FnEnableParentFrmKeyCtls(Not (ShwNonKeyflds))
                FnEnableParentFrmSubKeyCtls(Not (ShwNonKeyflds))
            End If
            ' This page's own four groups are switched the same way, whether or not it is a child
            ' page.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))


            ' Focus is moved only when IsSetFocus is True (the default). Callers pass False to
            ' switch modes without taking focus.
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Focus goes to TXTBrID only when it is enabled, in both branches, so key-entry mode opens on
    ''' the branch ID.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            End If
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Saves the page. Screen values are copied into dsFlds first, so the XML sent to
    ''' objOMan.FnSetToDB includes the user's edits. The reply array carries the result in RetArr(0)
    ''' and the updated XML in RetArr(1), which is loaded back into dsFlds. Only then does
    ''' FnExecuteTask run, because it reads evTaskName from the reloaded data.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim StrResValues As String
            Dim StrTemp As String
            Dim RetArr(1) As String

            FnAssignToDataset()

            ' evDateTime is built as the current date in Global_asax.DateFormat, two spaces, then
            ' TimeOfDay. For example, "<date>  14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & Space(2) & Now.TimeOfDay.ToString, False)
            RetArr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            StrTemp = RetArr(0)
            FnExecuteTask()
            FnExecuteValues = StrTemp
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as FnExecuteValues: assign, stamp, FnSetToDB, reload dsFlds, run
    ''' tasks. It returns RetArr(0) as the result.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim StrResValues As String
            Dim StrTemp As String
            Dim RetArr(1) As String

            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & Space(2) & Now.TimeOfDay.ToString, False)
            RetArr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            StrTemp = RetArr(0)
            FnExecuteTask()
            FnPrintValues = StrTemp
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Forwards a UI event. CtlName and EventName travel with the serialised DataSet to
    ''' FnCallFrmUIEvent, and the reply handling matches the save path.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim StrResValues As String
            Dim StrTemp As String
            Dim RetArr(1) As String

            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & Space(2) & Now.TimeOfDay.ToString, False)
            RetArr = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            StrTemp = RetArr(0)
            FnExecuteTask()
            FnUIEventRtnFuncs = StrTemp
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other three calls, this one does not run FnAssignToDataset. dsFlds is sent as it
    ''' stands, so whatever the DataSet holds at page start is what FnInitPage receives.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim StrResValues As String
            Dim StrTemp As String
            Dim RetArr(1) As String

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & Space(2) & Now.TimeOfDay.ToString, False)
            RetArr = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(RetArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            StrTemp = RetArr(0)
            FnExecuteTask()
            FnPageInitFuncs = StrTemp
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Splits a pipe-separated task list. With a function name, it returns one JavaScript call per
    ''' task. For example, "A|B" with "FnExecuteTasks" gives
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty name, each task is passed to
    ''' FnExeCuteServerTasks instead, and nothing is appended, so the result stays Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim StTemp As String
            Dim arrTmp() As String
            Dim intTopIndex As Int32
            Dim i As Integer
            arrTmp = Split(Value, "|")
            intTopIndex = arrTmp.Length - 1
            For i = 0 To intTopIndex
                If FnName <> "" Then
                    ' Each task name is placed inside single quotes in the script text, so a name
                    ' that contains a quote would change the emitted script.
                    StTemp = StTemp & FnName & "('" & arrTmp(i) & "');"
                Else
                    FnExeCuteServerTasks(arrTmp(i))
                End If
            Next
            FnSplitTaskGrp = StTemp
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Runs the tasks named in evTaskName on both the client and the server. The name is kept in
    ''' ViewState, so it is still available after postback. Nothing happens when the name is empty.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim StTemp As String

            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")

            'To execute any generic tasks
            If ViewState("ScrTaskName") <> "" Then
                ' The client side calls FnExecuteTasks once per task, and the calls are wrapped in
                ' one startup script block.
                StTemp = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"

                ' RegisterStartupScript keeps only the first script registered under a key. Using
                ' a separate key for the IsFromPB case lets both scripts register in the same
                ' request.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", StTemp)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StTemp)
                End If

                ' The same list is split again, this time with an empty function name, so each
                ' task also goes to the server-side handler. Entity storage is refreshed
                ' afterwards.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")

                AsgnEntColintoStorage()

            End If

        Catch
            Throw

        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML map from each page control name to its display caption, with one Table
    ''' element per control. The names follow the DataSet column names, including the trailing-space
    ''' "Select ". PGCaption gives the page title.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctRealzAmt</PageCtlName>    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMT</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSAcctID</PageCtlName>    <PageCtlCaption>BRS Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSPrdId</PageCtlName>    <PageCtlCaption>BRS ProductID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CommAmt</PageCtlName>    <PageCtlCaption>Commission Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawnBnk</PageCtlName>    <PageCtlCaption>Drawn Bank </PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawnBr</PageCtlName>    <PageCtlCaption>Drawn Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdActDet</PageCtlName>    <PageCtlCaption>GrdActDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdStatUpd</PageCtlName>    <PageCtlCaption>GrdStatUpd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdValid</PageCtlName>    <PageCtlCaption>GridValid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdnaccdet</PageCtlName>    <PageCtlCaption>hdnaccdet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrAmt</PageCtlName>    <PageCtlCaption>Instrument Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrDepDt</PageCtlName>    <PageCtlCaption>Deposit Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Instrument No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrRealzAmt</PageCtlName>    <PageCtlCaption>InstrRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStat</PageCtlName>    <PageCtlCaption>Instrument Status</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStatDt</PageCtlName>    <PageCtlCaption>Instrument status Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrTypCd</PageCtlName>    <PageCtlCaption>Instrument Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrumentDetails</PageCtlName>    <PageCtlCaption>InstrumentDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MultiSelect</PageCtlName>    <PageCtlCaption>MultiSelect</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NetTransAmt</PageCtlName>    <PageCtlCaption>NetTransAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpBrId</PageCtlName>    <PageCtlCaption>OpBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnID</PageCtlName>    <PageCtlCaption>Operation ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OthBnkChrg</PageCtlName>    <PageCtlCaption>Other Bank Charges</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Bills Receivable Status Updation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PRDID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RealAmt</PageCtlName>    <PageCtlCaption>RealAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Select </PageCtlName>    <PageCtlCaption>Select Records</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransDate</PageCtlName>    <PageCtlCaption>Transaction Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>UptoDate</PageCtlName>    <PageCtlCaption>UptoDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Valuedate</PageCtlName>    <PageCtlCaption>Valuedate</PageCtlCaption>  </Table> <Table>    <PageCtlName>WaiveOthBnkChrg</PageCtlName>    <PageCtlCaption>WaiveOthBnkChrg</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function

End Class
