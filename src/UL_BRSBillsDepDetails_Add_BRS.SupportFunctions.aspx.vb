' Support routines for a web page that keep its context and its field data in step with a
' server-side manager. A pipe-delimited hidden field holding module, screen, path and access
' values is rebuilt from the query string on each request. Values move between controls, Session,
' ViewState and the shared field dataset dsFlds. Save and fetch calls all run in one order: copy
' the controls into the dataset, stamp evDateTime, send the XML built from ColnEntVar and dsFlds,
' parse the reply back into them, then run FnExecuteTask. Session keys prefixed with the screen id
' carry a toolbar action and key values between a parent page and this page.
Imports TTDataConNWise
Imports WELNONOFRW.FRW.WebUtilities
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Data
Imports System.Web
Imports WELNONOFRW.FRW

Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page
    '--- Error management objects
    '--- Delimtors
    '--- Error string
    '--- Parameter Specifies 
    '--- Return Error String
    '--- XML Schema string
    '--- Dataset 
    '--- XML message object
    '--- Collection Object
    '--- Page Mode
    '--- Applic Manager
    '--- Determine if page is child page

#Region "WebFormDesigner"
#End Region

#Region "Functions Init Scr Values"

    ''' <summary>
    ''' Reads the user's UNQID from Session and returns whatever array the UI helper gives for this
    ''' screen and key fields. The array allocated first is simply replaced by that result.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrUnAtzDet(2) As String
            Dim StrUnqId As String = CStr(Session("UNQID"))
            StrUnAtzDet = objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
            FnGetUnAuthorizedId = StrUnAtzDet
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as "MID|SCR|MPT|ACR". Each part comes from the query string when
    ''' it is given. Otherwise it is taken from the previous hidden value, so the context survives
    ''' postbacks whose URL lacks the parameters.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            '--- Get Previous values
            Dim StrTempHdnVal As String = HdnPageQryStrVal.Value
            '--- Set Module Id
            If Request.QueryString("MID") <> "" Then
                ' A missing parameter compares equal to "" in VB, so absent and empty parameters
                ' both fall back. The fallbacks read StrTempHdnVal because the hidden field itself
                ' is being overwritten here.
                HdnPageQryStrVal.Value = Request.QueryString("MID") + "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.MENUID) + "|"
            End If

            '--- SET SCR Id 
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.SCRID) + "|"
            End If
            '--- Set Parent Transaction Id 
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.MENUPATH) + "|"
            End If

            '--- Set Account Code 
            If Request.QueryString("ACR") <> "" Then
                ' The access-rights part is the last segment, so no trailing pipe is added after
                ' it.
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag is changed only when the rebuilt value has non-empty access rights;
            ' otherwise it keeps its earlier value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps a control's Checked state to "Y" or "N". Ctrl is late-bound, so a control without a
    ''' Checked member fails at run time and the error is rethrown.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only the exact text "Y" ticks the control. "y", "N", an empty string or any other text
    ''' clears it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Supportive Functions"

    ''' <summary>
    ''' Turns a value into trimmed text with no line breaks. DBNull becomes "" for String or 0 for
    ''' Int16, Int32, Int64 and Double, and the type name is matched regardless of case. For
    ''' example, DBNull with "int32" gives 0, which Replace turns into "0".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64")
                    If IsDBNull(strValue) Then strValue = 0
                Case UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select

            ' CR-LF pairs are removed first, then any lone CR or LF. For example, " A" & vbCrLf &
            ' "B " becomes "AB".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            FnChkDBNull = Trim(strValue)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only CHILD=YES marks the page as a child, and a missing CHILD or CHILD=NO clears the flag.
    ''' Any other value, such as "yes", leaves IsChildPage as it was. The result is kept in
    ''' ViewState for later postbacks.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Runs only when Session holds both the parent toolbar action and the "CALLED" key string
    ''' under this screen's id. It applies the action to evOprtnTag and then loads the key controls
    ''' from the stored string.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrId & "PrntTlBarAXN") IsNot Nothing Then
                If Session(strScrId & "CALLED") IsNot Nothing Then
                    FnChangeColValues("evOprtnTag", Session(strScrId & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strScrId & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds one client call per TBLOMTASK row, with the flags lower-cased. For example,
    ''' CTLID=TXTBrID and ENABLE=N give "FnTaskGroupsProp('TXTBrID','n',…)". If no row has a control
    ''' id, the string is never assigned and Nothing is returned.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim strTskGrpsProp As String
            Dim intRow As Integer
            Dim strDr As DataRow
            Dim StrCtlName As String
            Dim strFocusTo As String
            Dim strEnable As String
            Dim strReadOnly As String
            Dim StrVisible As String
            Dim StrRowHide As String
            Dim strClearCtl As String
            For intRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                strDr = dsFlds.Tables("TBLOMTASK").Rows(intRow)
                StrCtlName = ""
                StrCtlName = Trim(FnChkDBNull(strDr("CTLID"), "String"))
                strEnable = LCase(Trim(FnChkDBNull(strDr("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(strDr("VISIBLE"), "String")))
                strReadOnly = LCase(Trim(FnChkDBNull(strDr("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(strDr("ROWHIDE"), "String")))
                strClearCtl = LCase(Trim(FnChkDBNull(strDr("CLEARCTL"), "String")))
                strFocusTo = Trim(FnChkDBNull(strDr("FOCUSTOCTRL"), "String"))
                ' A row with a blank CTLID is skipped whole, including its focus target. When
                ' several rows name a focus control, the last one wins.
                If StrCtlName <> "" Then
                    strTskGrpsProp += "FnTaskGroupsProp('" & StrCtlName & "','" & strEnable & "','" & StrVisible & "','" & strReadOnly & "','" & StrRowHide & "','" & strClearCtl & "')" & vbCrLf
                    If strFocusTo <> "" Then
                        ViewState("FocusToCtrl") = strFocusTo
                    End If
                End If
                strDr = Nothing
            Next
            Return strTskGrpsProp
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Keeps the script in ViewState and passes it to ProcRegStartOMTask. The second argument is
    ''' True when an "OMTask" startup script is already registered on this request.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strTskGrpsProp As String = FnOMTaskGroupsProp(dsFlds)
            '- Register Script for Task
            If strTskGrpsProp <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = strTskGrpsProp
                    ProcRegStartOMTask(strTskGrpsProp, False)
                Else
                    ViewState("OMTaskGroup") = strTskGrpsProp
                    ProcRegStartOMTask(strTskGrpsProp, True)
                End If

                ' FocusToCtrl lives in ViewState, so a target stored on an earlier postback still
                ' takes focus when no current row names one.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Finds the DETAIL/Table entry whose PageCtlName equals StrName and overwrites its first
    ''' PageCtlCaption in the caller's document with ResValue. It returns ResValue only when that
    ''' write happened, and otherwise returns strCaptn. An empty ResValue counts as Nothing and
    ''' skips the lookup.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim StrNodeList As XmlNodeList
        Dim StrSearchNode As XmlNode
        Dim StrCaptToChk As String
        Dim bJointRes As Boolean = False
        Try
            If ResValue <> Nothing Then
                StrCaptToChk = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                StrSearchNode = xmlDoc.SelectSingleNode(StrCaptToChk)
                If Not IsNothing(StrSearchNode) Then
                    StrNodeList = StrSearchNode.ParentNode.SelectNodes("PageCtlCaption")
                    If StrNodeList.Count > 0 Then
                        StrNodeList.Item(0).InnerText = ResValue
                        bJointRes = True
                    End If
                End If
            End If

            If bJointRes Then
                FnAsgnCaptn = ResValue
            Else
                FnAsgnCaptn = strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' evOMSessionValue holds comma-separated "key|value" pairs. For example, "A|1,B|2" sets
    ''' Session("A")="1" and Session("B")="2". Empty entries and entries with an empty key are
    ''' skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim StrArrOMSessValue() As String
                Dim intCnt As Integer
                Dim intCntr As Integer
                Dim strArrVal() As String
                StrArrOMSessValue = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For intCntr = 0 To StrArrOMSessValue.Length - 1
                    If StrArrOMSessValue(intCntr) <> "" Then
                        ReDim strArrVal(2)
                        strArrVal = FnSplit(StrArrOMSessValue(intCntr), "|")
                        If strArrVal(0) <> "" Then
                            'Reset as new value supplied by OM overrides old value.
                            Session(strArrVal(0)) = strArrVal(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim StrArray() As String = Split(Value, Splitter)
            Return StrArray
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Control Specific Functions For Task"

    ''' <summary>
    ''' Fills a drop-down when its id is one of the two listed ids. Any other id does nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOInstrStat"
                    FnFillcombo(CBOInstrStat, "Stat")
                Case "CBODeposited"
                    FnFillcombo(CBODeposited, "BRSCODE")
            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The first "#" segment of the toolbar-change string is a mode letter. On a normal pass, a
    ''' pending change for a mode other than the current ToolTxt is parked in ViewState and the
    ''' hidden field is cleared. On the error-message pass it is restored only if its mode matches
    ''' ToolTxt again. For example, "E#…" parked while ToolTxt is "A" returns when ToolTxt becomes
    ''' "E".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If Not IsFrmErrMsg Then
                If HDNDynTlBrChange.Value <> "" Then
                    Dim StrChkTlBr() As String = Split(HDNDynTlBrChange.Value, "#")
                    If StrChkTlBr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim StrChkTlBr() As String = Split(ViewState("DynTlBar"), "#")
                    If StrChkTlBr(0) = ToolTxt.Value Then
                        HDNDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Asks the manager for the list items of strPurpose, sending the current dataset as XML, and
    ''' rebuilds the list behind a blank "&lt;Select&gt;" entry. The first column gives the text,
    ''' and the second column gives the value when it exists; otherwise the text is used as the
    ''' value too.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim StrDef As String = "<Select>"
            Dim StrDefVal As String = ""
            Dim dsTemp As DataSet
            Dim intCount As Integer
            Dim IntCntr As Integer

            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            dsTemp = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The current selection is read before Items.Clear so it can be chosen again in the
            ' new list.
            If Not IsNothing(ctrlName.SelectedItem) Then
                StrDef = ctrlName.SelectedItem.Text
                StrDefVal = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If dsTemp.Tables.Count > 0 Then
                Dim dtTemp As DataTable = dsTemp.Tables(0)
                If dtTemp.Rows.Count > 0 Then
                    intCount = dtTemp.Rows.Count - 1
                    For IntCntr = 0 To intCount
                        If dtTemp.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(dtTemp.Rows(IntCntr)(0), dtTemp.Rows(IntCntr)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(dtTemp.Rows(IntCntr)(0), dtTemp.Rows(IntCntr)(0)))
                        End If
                    Next IntCntr
                End If
                dtTemp = Nothing
            End If

            ' If the old value is missing from the new items, nothing is marked selected and the
            ' list shows its first entry, "<Select>".
            Dim ItmDef As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(StrDefVal, "String"))
            If ItmDef IsNot Nothing Then ItmDef.Selected = True
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits the key string on StrSeperator. Position 2 is the mode and positions 3 to 7 fill the
    ''' key controls. For example, with "~" as separator, "x~y~C~101" sets TXTBrID to "101" and
    ''' ToolTxt to "C", and then runs toolbar action "M".
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrArrKeyVal() As String = Split(KeyWords, StrSeperator)
            Dim intCnt As Integer
            Dim intCntr As Integer
            Dim Struserval As String
            ' Positions that are absent leave their controls unchanged, and positions beyond 7 are
            ' ignored.
            For intCntr = 3 To StrArrKeyVal.Length - 1
                'Add Textbox ID Dynamically
                Select Case intCntr
                    Case 3 : TXTBrID.Text = StrArrKeyVal(3).ToString
                    Case 4 : TTDUptoDate.Text = StrArrKeyVal(4).ToString
                    Case 5 : TTDDtOfDep.Text = StrArrKeyVal(5).ToString
                    Case 6 : TXTFrmBrID.Text = StrArrKeyVal(6).ToString
                    Case 7 : TXTToBrID.Text = StrArrKeyVal(7).ToString
                End Select
            Next
            If StrArrKeyVal.Length > 2 Then
                Struserval = StrArrKeyVal(2)
                Select Case Struserval
                    Case "C"
                        ToolTxt.Value = StrArrKeyVal(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrArrKeyVal(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than two separators in the key string, the mode becomes "Z" and no toolbar action
                ' is run.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "User Defined Functions"

    ''' <summary>
    ''' Stores the first letter of the pending operation tag in Session("ParentPgAction"), mapping
    ''' "G" to "N". The temporary tag in ViewState takes priority over evOprtnTag. For example,
    ''' "GET" stores "N" and "EDIT" stores "E".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Screen type "V" forces view mode. Otherwise the page takes the action stored by
    ''' FnAsgnSessionVar, writes it to evOprtnTag, and copies the controls into the dataset.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Saves in a fixed order: the controls go into dsFlds first so the XML carries current input.
    ''' The reply's slot 1 is parsed back into ColnEntVar and dsFlds, and slot 0 is returned.
    ''' FnExecuteTask runs last so it sees the reloaded data.
    ''' </summary>
    Public Function FnSaveValues() As Object
        Try
            Dim Cnt As Integer
            FnAssignToDataset()
            Dim StrRETPARAM() As String
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            StrRETPARAM = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRETPARAM(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = StrRETPARAM(0)

            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as FnSaveValues but calls FnFetchFrmDB, so the reply replaces the dataset
    ''' contents with the fetched record.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Dim Cnt As Integer
            FnAssignToDataset()
            Dim StrRETPARAM() As String
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            StrRETPARAM = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRETPARAM(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrRETPARAM(0)

            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other fetches, an empty or missing reply XML leaves the dataset untouched, skips
    ''' FnExecuteTask and returns Nothing.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Dim Cnt As Integer
            FnAssignToDataset()
            Dim StrRETPARAM() As String
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            StrRETPARAM = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            If StrRETPARAM(1) <> Nothing Then
                objXmlMsg.FuncGetXMLString(StrRETPARAM(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
                FnGetUnauthorised = StrRETPARAM(0)

                FnExecuteTask(False)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The request is built exactly as in FnRetValues. Whatever the dataset already holds decides
    ''' which records come back.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Dim Cnt As Integer
            FnAssignToDataset()
            Dim StrRETPARAM() As String
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            StrRETPARAM = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRETPARAM(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrRETPARAM(0)

            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Also identical to FnRetValues. Only the dataset contents sent with the request can make the
    ''' result differ.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Dim Cnt As Integer
            FnAssignToDataset()
            Dim StrRETPARAM() As String
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            StrRETPARAM = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRETPARAM(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = StrRETPARAM(0)

            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function
 
#End Region

End Class
