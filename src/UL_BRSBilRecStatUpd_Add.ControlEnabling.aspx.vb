' Manages the bills receivable status page's input state and its round trips to the business
' object. FnShowNonKeyFlds switches between key-field entry and detail entry by enabling one group
' and disabling the other, then sets focus. FnClearDataset blanks row 0 of each table in the
' shared dataset dsFlds. The execute, print, UI-event and page-init methods share one path: stamp
' evDateTime, serialise dsFlds with ColnEntVar into XML, send it through objOMan, and parse the
' reply back into dsFlds. FnExecuteTask then reads evTaskName, keeps it in ViewState and emits
' client script for each task.
Imports WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Math
Imports System.Data
Imports System.DateTime
Imports WELNONO.DREBSFRWWEB
Imports WELNONO.BRS_OM

Partial Public Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page
#Region "General Variable Section Begin"
#End Region

    ''' <summary>
    ''' Both branches of the IsChildPage test do the same thing: focus goes to TXTSelect only when
    ''' it is enabled, and otherwise no focus is set. With no declared return type, the function
    ''' returns Nothing as Object.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage = True Then
                'Focus Control
                If TXTSelect.Enabled Then
                    SetFocus("TXTSelect")
                    Exit Function
                End If
            Else
                'Focus Control
                If TXTSelect.Enabled Then
                    SetFocus("TXTSelect")
                    Exit Function
                End If
            End If
        Catch
            ' The bare Throw rethrows the original exception with its stack trace, so this Try
            ' adds no handling; every method in this class follows the same pattern.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The body holds only the rethrowing Try, so the calls from FnShowNonKeyFlds leave the parent
    ''' frame's controls unchanged.
    ''' </summary>
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enabled toggles the detail (non-key) entry controls, the read-only labels and the account
    ''' grid together. FnShowNonKeyFlds passes its flag here directly and passes the inverse to
    ''' FnEnableKeyCtls, so the two groups end up in opposite states.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTSelect.Enabled = Enabled
            'Fld Ctrl Section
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
            ' The add-row button exposes Disabled instead of Enabled, so the flag is negated:
            ' Enabled=True gives Disabled=False and the button can be clicked.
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
    ''' <summary>
    ''' The body holds only the rethrowing Try, so calling it has no effect on any button.
    ''' </summary>
    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body holds only the rethrowing Try, so the Enabled flag is ignored.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body holds only the rethrowing Try, so FnShowNonKeyFlds' call here changes nothing.
    ''' </summary>
    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The key fields are branch, product, account and the two dates. FnShowNonKeyFlds calls this
    ''' with Not ShwNonKeyflds, so these fields are editable only while the detail controls are
    ''' locked.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrID.Enabled = Enabled
            TXTBRSPrdId.Enabled = Enabled
            TXTBRSAcctID.Enabled = Enabled
            TTDUptoDate.Enabled = Enabled
            TTDValueDate.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body holds only the rethrowing Try, so the Enabled flag has no effect.
    ''' </summary>
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' These lookup fields are HTML controls, so they are switched through Disabled, and their CSS
    ''' class is swapped to match. Enabled=False gives Disabled=True and class finddisabled.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not (Enabled)
            TTFTXTBRSPrdId.Disabled = Not (Enabled)
            TTFTXTBRSAcctID.Disabled = Not (Enabled)

            'AutoComplete ID
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdId.Attributes.Remove("Class")
            TTFTXTBRSAcctID.Attributes.Remove("Class")

            ' Each Class attribute was removed just above, so only one of the two style names,
            ' find or finddisabled, is present after this branch.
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

    ''' <summary>
    ''' The body holds only the rethrowing Try, so FnShowNonKeyFlds' call here leaves the parent
    ''' frame's sub-controls as they were.
    ''' </summary>
    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is the single-lookup counterpart of FnEnableSubKeyCtls for TTFTXTSelect. It is driven
    ''' by the same flag as the detail controls, so the select lookup opens together with TXTSelect.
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
    ''' Only the set direction exists. With SetXml True, row 0's CtlName column of TableName is
    ''' copied into the hidden field Hdnxml. With SetXml False nothing happens. The table needs at
    ''' least one row, and CStr throws InvalidCastException on a DBNull cell.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml Then
                Me.Hdnxml.Value = CStr(dsFlds.Tables(TableName).Rows(0).Item(CtlName))
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Guarantees that BRS_tBillsReceivDet, TBLCONTROL, BRS_tInstrAcctLink, TBLCONTROLDEF and
    ''' TBLOMTASK each have a row 0, then resets that row's listed columns. Rows after the first and
    ''' columns not named here keep their values.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim NewRow As DataRow
            Dim DrBRSDet As DataRow
            Dim DrCtrl As DataRow
            Dim DrInstrAcctLnk As DataRow
            Dim DrCtrlDef As DataRow

            ' An empty table gets one new row first, because Rows(0) on an empty DataRowCollection
            ' throws IndexOutOfRangeException.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                NewRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(NewRow)
            End If
            DrBRSDet = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            With DrBRSDet
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DBRSPrdId") = ""
                .Item("BRSPrdId") = ""
                .Item("DBRSAcctID") = ""
                .Item("BRSAcctID") = ""
                .Item("InstrStat") = ""
                .Item("InstrStatDt") = ""
                ' InstrRealzAmt and CommAmt are reset to numeric 0, while InstrAmt and NetTransAmt
                ' further down are reset to an empty string.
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
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DrCtrl = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(DrCtrl)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("UptoDate") = ""
                .Item("ValueDate") = ""
                .Item("OpBrId") = ""
                ' The column key "Select " includes a trailing space. It must match the dataset
                ' column name exactly, and the caption XML uses the same spelling.
                .Item("Select ") = ""
                .Item("MultiSelect") = ""
                .Item("TransDate") = ""
                .Item("RealAmt") = ""
                .Item("GrdValid") = ""
                .Item("hdnaccdet") = ""
                .Item("GrdActDet_GrdXml") = ""
                .Item("GrdActDet_TotXml") = ""
                .Item("GrdActDet_DelRows") = ""
                ' The grid record count is reset to 0 rather than blanked, so a cleared grid reads
                ' as zero rows.
                .Item("GrdActDet_GridRecCnt") = 0
                .Item("DataGrid1") = ""
            End With

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                DrInstrAcctLnk = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(DrInstrAcctLnk)
            End If

            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = ""
                .Item("BRID_BRS_tInstrAcctLink") = ""
                .Item("PRDID") = ""
                .Item("AcctID") = ""
                .Item("AMT") = ""
                .Item("OprtnID") = ""
                ' AcctRealzAmt is the only numeric reset in the account-link row; AMT stays a
                ' string.
                .Item("AcctRealzAmt") = 0
                .Item("Remarks") = ""
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DrCtrlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DrCtrlDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' TBLOMTASK only has a row ensured here. Its contents are left to ProcClearOMTaskDS,
            ' which receives the whole dataset, and that call comes last so that row 0 already
            ' exists.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim DrTask As DataRow
                DrTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(DrTask)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the screen between key mode and detail mode. ShwNonKeyflds True enables the detail
    ''' controls and the select lookup, disables the key fields and their lookups, and focuses
    ''' TXTSelect. False does the reverse and focuses TXTBrID. IsSetFocus False leaves focus
    ''' untouched.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page every parent-frame group receives False whatever the mode. Otherwise
            ' the parent groups follow the same opposite pairing as this page's own controls.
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
            ' This page's groups are always set in opposite pairs, so one call never leaves both
            ' key and detail fields editable.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))

            ' Focus goes to the first control of whichever group was just enabled. Each focus
            ' helper checks Enabled, so nothing is focused if that control stays disabled.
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
    ''' Mirrors FnFocusToFirstCtl for key mode. Both branches focus TXTBrID only when it is enabled.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                'Focus Control
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                    Exit Function
                End If
            Else
                'Focus Control
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                    Exit Function
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Calls FnAssignToDataset, stamps evDateTime, serialises dsFlds to XML and sends it to
    ''' objOMan.FnSetToDB. It then parses the reply, element 1, back into dsFlds and returns element
    ''' 0 as the message. FnExecuteTask is called last, after the reply has been parsed.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim StrMsg() As String
            Dim StrXML As String
            Dim StrXMLR As String

            FnAssignToDataset()

            ' The value is the date in Global_asax.DateFormat, two spaces, then TimeSpan.ToString
            ' of the time of day. At 14:05:09.5 the time part reads 14:05:09.5000000.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            StrXML = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)

            StrMsg = objOMan.FnSetToDB(StrXML, blnAllowOverride)

            ' The reply array must hold at least two elements; a shorter array throws
            ' IndexOutOfRangeException here, before dsFlds is touched.
            StrXMLR = StrMsg(1)

            objXmlMsg.FuncGetXMLString(StrXMLR, ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            ' Assigning to the function name sets the return value but does not exit, so
            ' FnExecuteTask still runs before the function returns.
            FnExecuteValues = StrMsg(0)

            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Takes exactly the same steps as FnExecuteValues, including the FnSetToDB call, so printing
    ''' also submits the current dataset and processes the returned tasks.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim StrMsg() As String
            Dim StrXML As String
            Dim StrXMLR As String

            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            StrXML = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)

            StrMsg = objOMan.FnSetToDB(StrXML, blnAllowOverride)

            StrXMLR = StrMsg(1)

            objXmlMsg.FuncGetXMLString(StrXMLR, ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPrintValues = StrMsg(0)

            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Follows the same round trip as FnExecuteValues but uses FnCallFrmUIEvent. That call passes
    ''' CtlName and EventName through, so the business side knows which control and event fired.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim StrMsg() As String
            Dim StrXML As String
            Dim StrXMLR As String

            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            StrXML = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)

            StrMsg = objOMan.FnCallFrmUIEvent(StrXML, CtlName, EventName, blnAllowOverride)

            StrXMLR = StrMsg(1)

            objXmlMsg.FuncGetXMLString(StrXMLR, ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnUIEventRtnFuncs = StrMsg(0)
            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Unlike the other round trips, this one does not call FnAssignToDataset. The XML is built
    ''' from dsFlds as it stands, for example right after FnClearDataset, and is sent through
    ''' FnInitPage.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim StrMsg() As String
            Dim StrXML As String
            Dim StrXMLR As String

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            StrXML = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)

            StrMsg = objOMan.FnInitPage(StrXML, blnAllowOverride)

            StrXMLR = StrMsg(1)

            objXmlMsg.FuncGetXMLString(StrXMLR, ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPageInitFuncs = StrMsg(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Splits Value on "|". With FnName set, it builds one client call per part: "A|B" with
    ''' "FnExecuteTasks" gives FnExecuteTasks('A');FnExecuteTasks('B');. With FnName empty, it
    ''' passes each part to FnExeCuteServerTasks and returns Nothing, because StrJavaScript is never
    ''' assigned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim ArrOut() As String
            Dim Cnt, Cnt1 As Integer
            Dim StrJavaScript As String
            ArrOut = Split(Value, "|")
            Cnt1 = ArrOut.Length - 1
            For Cnt = 0 To Cnt1
                If FnName <> "" Then
                    ' StrJavaScript starts as Nothing, which VB string concatenation treats as "",
                    ' so the first call needs no initialisation.
                    StrJavaScript = StrJavaScript & FnName & "('" & ArrOut(Cnt) & "');"
                Else
                    FnExeCuteServerTasks(ArrOut(Cnt))
                End If
            Next
            Return StrJavaScript
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Copies evTaskName into ViewState("ScrTaskName"). When it is non-empty, the method registers
    ''' a startup script that runs each task on the client, runs each task on the server, and then
    ''' calls AsgnEntColintoStorage. IsFromPB chooses the script key, so a default-path script and
    ''' an event script can both be registered in one request.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim StrJavaScript As String
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' Under late binding, a missing value compares equal to "", so an empty or absent task
            ' name skips the script, the server pass and AsgnEntColintoStorage.
            If ViewState("ScrTaskName") <> "" Then
                StrJavaScript = "<SCRIPT language='javascript'>" & _
                FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "FnExecuteTasks") & _
                "</SCRIPT>"
                If IsFromPB = False Then
                    ' RegisterStartupScript ignores a second registration under a key already used
                    ' in the same request. If two round trips run in one request, only the first
                    ' one's ExecuteTask script is emitted.
                    RegisterStartupScript("ExecuteTask", StrJavaScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrJavaScript)
                End If
                ' This second pass over the same task list uses an empty FnName, so each task goes
                ' to FnExeCuteServerTasks now. The registered script only runs later, in the
                ' browser.
                FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ' For Caption Change
    Public Function FnXMLforCaption() As String
        ' Returns a fixed DETAIL document with one Table element per control, pairing PageCtlName
        ' with its display caption; the PGCaption entry holds the heading string. Names must match
        ' the control and column names exactly, including "Select " with its trailing space. The
        ' entries are listed in alphabetical order of name.
        Try
            Return "<DETAIL>" & _
                        "  <Table>" & _
                        "    <PageCtlName>AccountDetails</PageCtlName>" & _
                        "    <PageCtlCaption>AccountDetails</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>AcctID</PageCtlName>" & _
                        "    <PageCtlCaption>Account ID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>AcctRealzAmt</PageCtlName>" & _
                        "    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>AMT</PageCtlName>" & _
                        "    <PageCtlCaption>Amount</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>BRDID</PageCtlName>" & _
                        "    <PageCtlCaption>BRDID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>" & _
                        "    <PageCtlCaption>BRDID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>BrID</PageCtlName>" & _
                        "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>" & _
                        "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>BRSAcctID</PageCtlName>" & _
                        "    <PageCtlCaption>BRS Account ID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>BRSPrdId</PageCtlName>" & _
                        "    <PageCtlCaption>BRS ProductID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>CommAmt</PageCtlName>" & _
                        "    <PageCtlCaption>Commission Amount</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>DrawnBnk</PageCtlName>" & _
                        "    <PageCtlCaption>Drawn Bank </PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>DrawnBr</PageCtlName>" & _
                        "    <PageCtlCaption>Drawn Branch</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>GrdActDet</PageCtlName>" & _
                        "    <PageCtlCaption>GrdActDet</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>GrdStatUpd</PageCtlName>" & _
                        "    <PageCtlCaption>GrdStatUpd</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>GrdValid</PageCtlName>" & _
                        "    <PageCtlCaption>GridValid</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>hdnaccdet</PageCtlName>" & _
                        "    <PageCtlCaption>hdnaccdet</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrAmt</PageCtlName>" & _
                        "    <PageCtlCaption>Instrument Amount</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrDepDt</PageCtlName>" & _
                        "    <PageCtlCaption>Deposit Date</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrNo</PageCtlName>" & _
                        "    <PageCtlCaption>Instrument No</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrRealzAmt</PageCtlName>" & _
                        "    <PageCtlCaption>InstrRealzAmt</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrStat</PageCtlName>" & _
                        "    <PageCtlCaption>Instrument Status</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrStatDt</PageCtlName>" & _
                        "    <PageCtlCaption>Instrument status Date</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrTypCd</PageCtlName>" & _
                        "    <PageCtlCaption>Instrument Type</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>InstrumentDetails</PageCtlName>" & _
                        "    <PageCtlCaption>InstrumentDetails</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>MultiSelect</PageCtlName>" & _
                        "    <PageCtlCaption>MultiSelect</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>NetTransAmt</PageCtlName>" & _
                        "    <PageCtlCaption>NetTransAmt</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>OpBrId</PageCtlName>" & _
                        "    <PageCtlCaption>OpBrId</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>OprtnID</PageCtlName>" & _
                        "    <PageCtlCaption>Operation ID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>OthBnkChrg</PageCtlName>" & _
                        "    <PageCtlCaption>Other Bank Charges</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>PGCaption</PageCtlName>" & _
                        "    <PageCtlCaption>Bills Receivable Status Updation</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>PRDID</PageCtlName>" & _
                        "    <PageCtlCaption>Product ID</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>RealAmt</PageCtlName>" & _
                        "    <PageCtlCaption>RealAmt</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>Remarks</PageCtlName>" & _
                        "    <PageCtlCaption>Remarks</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>Select </PageCtlName>" & _
                        "    <PageCtlCaption>Select Records</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>TransDate</PageCtlName>" & _
                        "    <PageCtlCaption>Transaction Date</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>UptoDate</PageCtlName>" & _
                        "    <PageCtlCaption>UptoDate</PageCtlCaption>" & _
                        "  </Table> <Table>" & _
                        "    <PageCtlName>ValueDate</PageCtlName>" & _
                        "    <PageCtlCaption>ValueDate</PageCtlCaption>" & _
                        "  </Table>" & _
                        "  <Table>" & _
                        "    <PageCtlName>WaiveOthBnkChrg</PageCtlName>" & _
                        "    <PageCtlCaption>WaiveOthBnkChrg</PageCtlCaption>" & _
                        "  </Table>" & _
                        "</DETAIL>"

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Has no statements, so the server-side pass in FnExecuteTask runs once per task name without
    ''' effect, and the function returns Nothing.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

End Class
