Imports System.Xml
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW

Partial Public Class UL_BRSBillsDepDetails_Add
    Inherits System.Web.UI.Page

#Region "Functions Init Scr Values"

    ''' <summary>Rebuilds "MID|SCR|MPT|ACR": a query-string value wins, else the previous part is kept.</summary>
    Private Function FnInitScrSessions()
        Try
            ' The old hidden value is copied first because the first assignment below overwrites
            ' HdnPageQryStrVal.Value, and each fallback must read its part from the value as it
            ' was before this method ran.
            Dim StrTempHdnVal As String = HdnPageQryStrVal.Value
            ' A missing query key gives Nothing, and VB string comparison treats Nothing as "", so
            ' an absent key and an empty one both fall back to the kept part.
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") + "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.MENUID) + "|"
            End If
            ' Later parts are appended with +=, so they must be built in this order (menu, screen,
            ' path, rights) to sit where FnRetPageHdnVal reads them. Example: a previous value
            ' "M1|S1|P1|R1" with only SCR=S2 in the query gives "M1|S2|P1|R1".
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.SCRID) + "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.MENUPATH) + "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                ' The last part gets no trailing pipe, so the finished value has three separators
                ' when no part itself contains a pipe.
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTempHdnVal, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag is overwritten only when the rebuilt rights part is non-empty. With no
            ' rights in either the query or the previous value, the tag keeps whatever it held.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            ' Catch followed by Throw rethrows the original exception unchanged, as every method
            ' here does except the grid's ItemDataBound handler. Failures therefore reach the
            ' caller with their stack intact.
            Throw
        End Try
    End Function

#End Region

#Region "Supportive Functions"

    ''' <summary>DBNull → "" (String) or 0 (Int16/32/64, Double); line breaks removed, trimmed.</summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        ' Both parameters are untyped, so they are Object. Trim at the end makes the result a
        ' String, so a DBNull numeric comes back as "0", not the number 0. Example: DBNull with
        ' "int32 " gives "0", and "  12" & vbCrLf with "String" gives "12".
        Try
            ' The type name is trimmed and upper-cased before matching, so "string", " STRING" and
            ' "String" pick the same case. Any other name skips the DBNull substitution.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64")
                    If IsDBNull(strValue) Then strValue = 0
                Case UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select
            ' All three line-break forms are removed with nothing put in their place, so "A" &
            ' vbCrLf & "B" becomes "AB". Inner spaces are kept; only outer ones are trimmed.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            FnChkDBNull = Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets IsChildPage from the CHILD query key: absent gives False, "YES" gives True and "NO"
    ''' gives False. Any other value leaves IsChildPage as it was before the call. Storing it in
    ''' ViewState keeps the answer with the page across postbacks.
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
    ''' Acts only when the session holds both the parent's toolbar action and the called key string.
    ''' Both keys are prefixed with this screen's ID, so screens sharing one session do not read
    ''' each other's entries.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrId & "PrntTlBarAXN") IsNot Nothing Then
                If Session(strScrId & "CALLED") IsNot Nothing Then
                    ' The operation tag takes the parent's action. ProcRetKeyFldValFrmSes then
                    ' fills the key fields and sets ToolTxt from part 2 of the called string,
                    ' which need not equal that action.
                    FnChangeColValues("evOprtnTag", Session(strScrId & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strScrId & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the TBLOMTASK rows into client script: one FnTaskGroupsProp call, ending in a line
    ''' break, for each row with a non-empty CTLID. Flag values are lower-cased; control names are
    ''' not. Example: CTLID "TXTSelect", ENABLE "False", VISIBLE "True" and the rest empty give
    ''' FnTaskGroupsProp('TXTSelect','false','true','','','').
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            ' The script starts as Nothing and is only appended to. With no qualifying rows,
            ' Nothing is returned, which the caller's <> "" test treats as no script.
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
                StrCtlName = Trim(FnChkDBNull(strDr("CTLID"), "String"))
                strEnable = LCase(Trim(FnChkDBNull(strDr("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(strDr("VISIBLE"), "String")))
                strReadOnly = LCase(Trim(FnChkDBNull(strDr("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(strDr("ROWHIDE"), "String")))
                strClearCtl = LCase(Trim(FnChkDBNull(strDr("CLEARCTL"), "String")))
                strFocusTo = Trim(FnChkDBNull(strDr("FOCUSTOCTRL"), "String"))
                ' Rows without a control ID are skipped entirely, including any focus target they
                ' name.
                If StrCtlName <> "" Then
                    strTskGrpsProp += "FnTaskGroupsProp('" & StrCtlName & "','" & strEnable & "','" & StrVisible & "','" & strReadOnly & "','" & StrRowHide & "','" & strClearCtl & "')" & vbCrLf
                    If strFocusTo <> "" Then
                        ' When several rows name a focus target, the last one read wins, since
                        ' each overwrites the same ViewState entry.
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
    ''' Both branches store the script in ViewState and register it. They differ only in the second
    ''' argument to ProcRegStartOMTask, which is True when a startup script under the key "OMTask"
    ''' is already registered on this page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strTskGrpsProp As String = FnOMTaskGroupsProp(dsFlds)
            If strTskGrpsProp <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = strTskGrpsProp
                    ProcRegStartOMTask(strTskGrpsProp, False)
                Else
                    ViewState("OMTaskGroup") = strTskGrpsProp
                    ProcRegStartOMTask(strTskGrpsProp, True)
                End If
                ' This reads whatever ViewState holds for the focus target. FnOMTaskGroupsProp
                ' writes it only for rows that name one, so a target kept from an earlier request
                ' can also be used. Focus moves only when the script is non-empty.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks for the DETAIL/Table entry whose PageCtlName equals StrName. If that entry has a
    ''' PageCtlCaption, the first one is overwritten in place with ResValue and ResValue is
    ''' returned; otherwise the document is untouched and strCaptn is returned. Example: StrName
    ''' "TXTBrID" and ResValue "Branch" with a matching entry return "Branch"; with no matching
    ''' entry, strCaptn comes back.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim StrNodeList As XmlNodeList
        Dim StrSearchNode As XmlNode
        Dim StrCaptToChk As String
        Dim bJointRes As Boolean = False
        Try
            ' A String compared with Nothing in VB also matches "", so an empty ResValue is
            ' treated like a missing one and keeps the default caption.
            If ResValue <> Nothing Then
                StrCaptToChk = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                StrSearchNode = xmlDoc.SelectSingleNode(StrCaptToChk)
                If Not IsNothing(StrSearchNode) Then
                    ' The caption is searched from the parent Table node, because the selected
                    ' node is the PageCtlName child itself.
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

    ''' <summary>evOMSessionValue "key|value,key|value" → Session(key) = value.</summary>
    Private Function FnAssgnSessValFrmOM()
        ' Example: "A|1,,B|2" sets Session("A") to "1" and Session("B") to "2"; the empty entry
        ' between the commas is skipped.
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim StrArrOMSessValue() As String
                Dim intCntr As Integer
                Dim strArrVal() As String
                StrArrOMSessValue = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For intCntr = 0 To StrArrOMSessValue.Length - 1
                    If StrArrOMSessValue(intCntr) <> "" Then
                        strArrVal = FnSplit(StrArrOMSessValue(intCntr), "|")
                        ' Entries with an empty key, such as "|5", are skipped. Only the text
                        ' between the first and second pipe is stored, so "K|a|b" stores "a".
                        If strArrVal(0) <> "" Then
                            Session(strArrVal(0)) = strArrVal(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A thin wrapper over the VB Split function. An empty Value gives a one-element array holding
    ''' "", which is why FnAssgnSessValFrmOM checks for an empty value before calling it.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim StrArray() As String = Split(Value, Splitter)
            Return StrArray
        Catch
            Throw
        End Try
    End Function

    ''' <summary>Parks HDNDynTlBrChange of another mode; puts it back after a message (IsFrmErrMsg).</summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        ' HDNDynTlBrChange holds text whose first "#"-separated part is a toolbar mode, compared
        ' with ToolTxt.Value. Example: a change "M#x" while ToolTxt is "A" is moved to ViewState
        ' and the field is cleared. A later call with IsFrmErrMsg while ToolTxt is "M" puts it
        ' back and empties the ViewState entry. A change matching the current mode is left in the
        ' field.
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
                ' On the restore path nothing happens when the parked mode differs from the
                ' current one. The parked value waits in ViewState for a call made under its own
                ' mode.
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

    ''' <summary>Fills a list from FnRtnListItem(purpose): "&lt;Select&gt;" first, previous value reselected.</summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim StrDefVal As String = ""
            Dim dsTemp As DataSet
            Dim intCount As Integer
            Dim IntCntr As Integer

            ' The request timestamp is refreshed before the list request is serialised, in the
            ' same date, two spaces, time-of-day form that the OM calls use.
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            ' The list request carries the whole screen state, ColnEntVar plus dsFlds, with
            ' strPurpose naming the list. The reply XML becomes a DataSet whose first table
            ' supplies the items.
            dsTemp = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The current selection is read before Items.Clear discards it. After refilling, the
            ' same value is selected again if the new list still has it; otherwise the list shows
            ' its first item, "<Select>".
            If Not IsNothing(ctrlName.SelectedItem) Then
                StrDefVal = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            ' With no table in the reply, only the placeholder item remains.
            If dsTemp.Tables.Count > 0 Then
                Dim dtTemp As DataTable = dsTemp.Tables(0)
                If dtTemp.Rows.Count > 0 Then
                    intCount = dtTemp.Rows.Count - 1
                    For IntCntr = 0 To intCount
                        ' With two or more columns, column 0 is the text and column 1 the value;
                        ' with one column, it serves as both. Example: a row ("Main", "001")
                        ' becomes text "Main" with value "001".
                        If dtTemp.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(dtTemp.Rows(IntCntr)(0), dtTemp.Rows(IntCntr)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(dtTemp.Rows(IntCntr)(0), dtTemp.Rows(IntCntr)(0)))
                        End If
                    Next IntCntr
                End If
                dtTemp = Nothing
            End If
            If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(StrDefVal, "String"))) Then ctrlName.Items.FindByValue(FnChkDBNull(StrDefVal, "String")).Selected = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>GetIt keys: part 3 BrID, 4 UptoDate, 5 DtOfDep; part 2 is the mode.</summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        ' The key string is split on StrSeperator, and parts 0 and 1 are not read here. Example
        ' with parts x, y, "V", "01", "d1", "d2": branch "01", up-to date "d1", deposit date "d2",
        ' ToolTxt "V", then FnToolbarActions("V", True).
        Try
            Dim StrArrKeyVal() As String = Split(KeyWords, StrSeperator)
            Dim intCntr As Integer
            Dim Struserval As String
            ' The loop starts at 3 and only cases 3 to 5 act, so extra parts are ignored. A
            ' shorter string fills fewer fields and leaves the rest as they were.
            For intCntr = 3 To StrArrKeyVal.Length - 1
                Select Case intCntr
                    Case 3 : TXTBrID.Text = StrArrKeyVal(3).ToString
                    Case 4 : TTDUptoDate.Text = StrArrKeyVal(4).ToString
                    Case 5 : TTDDtOfDep.Text = StrArrKeyVal(5).ToString
                End Select
            Next
            If StrArrKeyVal.Length > 2 Then
                Struserval = StrArrKeyVal(2)
                Select Case Struserval
                    ' Mode "C" keeps "C" in ToolTxt but drives the toolbar with "M". An empty mode
                    ' becomes "Z" for both.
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
                ' With fewer than three parts the mode becomes "Z", but FnToolbarActions is not
                ' called, unlike the empty-mode case above.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Screen type "V" forces view mode regardless of Session("ParentPgAction"). ToolTxt is set
    ''' before the operation tag is copied from it, and the controls are then written into dsFlds.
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

#End Region

#Region "OM Calls"

    ''' <summary>
    ''' Order matters. Controls are copied into dsFlds first so the request holds current values;
    ''' then the timestamp is set and ColnEntVar with dsFlds is serialised and sent. Element 1 of
    ''' the reply is XML parsed back into ColnEntVar and dsFlds, with error text going to
    ''' StrRtnErrMsg, and element 0 is returned. FnExecuteTask runs last, after the reply is loaded.
    ''' </summary>
    Public Function FnSaveValues() As Object
        Try
            FnAssignToDataset()
            Dim StrRETPARAM() As String
            ' The timestamp is the date in Global_asax.DateFormat, two spaces, then the time of
            ' day, for example "14:05:09.5000000" for half a second past 14:05:09.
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
    ''' Same steps as FnSaveValues, but the request goes to FnFetchFrmDB; the reply is parsed back
    ''' into ColnEntVar and dsFlds the same way.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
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

    ''' <summary>Nothing when the OM returns no reply XML.</summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            Dim StrRETPARAM() As String
            FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString(), False)
            StrRETPARAM = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' A String compared with Nothing also matches "", so an empty reply counts as none.
            ' Nothing is parsed, FnExecuteTask does not run, and dsFlds keeps the values copied
            ' from the controls.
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
    ''' Step for step the same code as FnRetValues, so any difference in the request comes from
    ''' state set in ColnEntVar or dsFlds before the call.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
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
    ''' Also identical to FnRetValues; only state set before the call can make this request differ.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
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

    ''' <summary>
    ''' Same pattern through FnDeleteFrmDB: controls copied in, timestamp set, reply parsed back,
    ''' element 0 returned, then FnExecuteTask(False).
    ''' </summary>
    Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date(), Global_asax.DateFormat) + "  " + Now().TimeOfDay().ToString(), False)
            Dim arr() As String = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = arr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Datasets function"

    ''' <summary>
    ''' The fields of the screen: as on the _BRS page, without the branch range (FrmBrID, ToBrID).
    ''' </summary>
    Function FnInitDataset()
        Try
            Dim DtRow As DataRow
            Dim DtColms As DataColumnCollection
            ' Builds dsFlds afresh as a DataSet named DETAIL with five tables, each holding one
            ' row. The row is added before the columns, so every field starts as DBNull, which
            ' FnRetriveFromDs turns into "" or "0" through FnChkDBNull.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            '---------------------BRS_tBillsReceivDet---------------------------------------
            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            DtRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(DtRow)
            DtColms = dsFlds.Tables("BRS_tBillsReceivDet").Columns
            With DtColms
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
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
                ' TotalChequeAmount and AcctRealzAmt are Double, and GrdActDet_GridRecCnt is
                ' Int32; all other columns are String. A new column needs the matching FnChkDBNull
                ' type name in FnRetriveFromDs.
                .Add("TotalChequeAmount", Type.GetType("System.Double"))
                .Add("ToChequeNo", Type.GetType("System.String"))
            End With

            '---------------------TBLCONTROL---------------------------------------
            dsFlds.Tables.Add("TBLCONTROL")
            DtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(DtRow)
            DtColms = dsFlds.Tables("TBLCONTROL").Columns
            With DtColms
                .Add("UptoDate", Type.GetType("System.String"))
                .Add("DtOfDep", Type.GetType("System.String"))
                .Add("OpBrId", Type.GetType("System.String"))
                ' The column name "Select " ends in a space. Both copy methods use the same
                ' spelling, and a lookup without the space would not find the column.
                .Add("Select ", Type.GetType("System.String"))
                .Add("MultiSelect", Type.GetType("System.String"))
                .Add("TransDate", Type.GetType("System.String"))
                .Add("RealAmt", Type.GetType("System.String"))
                .Add("GrdValid", Type.GetType("System.String"))
                .Add("hdnaccdet", Type.GetType("System.String"))
                .Add("GrdActDet_GrdXml", Type.GetType("System.String"))
                .Add("GrdActDet_TotXml", Type.GetType("System.String"))
                .Add("GrdActDet_DelRows", Type.GetType("System.String"))
                .Add("GrdActDet_GridRecCnt", Type.GetType("System.Int32"))
                .Add("DataGrid1", Type.GetType("System.String"))
            End With

            '---------------------BRS_tInstrAcctLink---------------------------------------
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
                .Add("AcctRealzAmt", Type.GetType("System.Double"))
                .Add("Remarks", Type.GetType("System.String"))
            End With

            '---------------------TBLCONTROLDEF---------------------------------------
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

            '---------------------TBLOMTASK---------------------------------------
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

    Function FnAssignToDataset()
        Try
            Dim dtRow As DataRow
            ' Each table's row 0 is created first if the table has none, so the copy below never
            ' indexes a missing row.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dtRow)
            End If
            With dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString()
                .Item("BrID") = TXTBrID.Text.ToString()
                .Item("DBRSPrdId") = DTXTBRSPrdId.Text.ToString()
                .Item("BRSPrdId") = TXTBRSPrdId.Text.ToString()
                .Item("DBRSAcctID") = DTXTBRSAcctID.Text.ToString()
                .Item("BRSAcctID") = TXTBRSAcctID.Text.ToString()
                .Item("BRDID") = LBLBRDID.Text.ToString()
                .Item("InstrNo") = LBLInstrNo.Text.ToString()
                .Item("InstrDt") = LBLInstrDt.Text.ToString()
                .Item("InstrAmt") = LBLInstrAmt.Text.ToString()
                .Item("InstrDepDt") = LBLInstrDepDt.Text.ToString()
                .Item("Deposited") = CBODeposited.SelectedItem.Value.ToString()
                ' Numeric boxes go in through NumericValue into the Double column, while
                ' FnRetriveFromDs writes them back through Text.
                .Item("TotalChequeAmount") = TTNTotalChequeAmount.NumericValue
                .Item("ToChequeNo") = TTNToChequeNo.Text.ToString()
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtRow)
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
                ' The account grid is stored as four properties (row XML, totals XML, deleted rows
                ' and row count), and FnRetriveFromDs sets the same four back.
                .Item("GrdActDet_GrdXml") = GRDGrdActDet.GetGridXml
                .Item("GrdActDet_TotXml") = GRDGrdActDet.GetTotXml
                .Item("GrdActDet_DelRows") = GRDGrdActDet.GetDelRows
                .Item("GrdActDet_GridRecCnt") = GRDGrdActDet.GetRecCnt
                ' The DataGrid1 column carries btnHidden, the XML that datagrid1 is bound from.
                .Item("DataGrid1") = btnHidden.Value.ToString()
            End With

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtRow)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = HDNBRDID_BRS_tInstrAcctLink.Value.ToString()
                .Item("BRID_BRS_tInstrAcctLink") = LBLBRID_BRS_tInstrAcctLink.Text.ToString()
                .Item("PRDID") = LBLPRDID.Text.ToString()
                .Item("AcctID") = LBLAcctID.Text.ToString()
                .Item("AMT") = LBLAMT.Text.ToString()
                .Item("OprtnID") = LBLOprtnID.Text.ToString()
                .Item("AcctRealzAmt") = TTNAcctRealzAmt.NumericValue
                ' Remarks are stored encoded with objEncoder and decoded in FnRetriveFromDs, so
                ' the two calls must stay paired.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HDNDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtRow)
            End If
            ' The task table is not filled from controls; its row is handed to ProcClearOMTaskDS
            ' instead.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    Function FnRetriveFromDs()
        Try
            ' The reverse of FnAssignToDataset. The status bar is filled from ColnEntVar values,
            ' then row 0 of each table goes back into its controls, with DBNull mapped to "" or
            ' "0".
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dtRow As DataRow

            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dtRow)
            End If
            dtRow = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            DTXTBrID.Text = FnChkDBNull(dtRow.Item("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(dtRow.Item("BrID"), "String")
            DTXTBRSPrdId.Text = FnChkDBNull(dtRow.Item("DBRSPrdId"), "String")
            TXTBRSPrdId.Text = FnChkDBNull(dtRow.Item("BRSPrdId"), "String")
            DTXTBRSAcctID.Text = FnChkDBNull(dtRow.Item("DBRSAcctID"), "String")
            TXTBRSAcctID.Text = FnChkDBNull(dtRow.Item("BRSAcctID"), "String")
            LBLInstrNo.Text = FnChkDBNull(dtRow.Item("InstrNo"), "String")
            LBLBRDID.Text = FnChkDBNull(dtRow.Item("BRDID"), "String")
            LBLInstrAmt.Text = FnChkDBNull(dtRow.Item("InstrAmt"), "String")
            LBLInstrDepDt.Text = FnChkDBNull(dtRow.Item("InstrDepDt"), "String")
            LBLInstrDt.Text = FnChkDBNull(dtRow.Item("InstrDt"), "String")
            ' ClearSelection comes first because a DropDownList allows only one selected item.
            ' Setting Selected on a second item without clearing would leave two selected and fail
            ' at render.
            CBODeposited.ClearSelection()
            CBODeposited.Items.FindByValue(FnChkDBNull(dtRow.Item("Deposited"), "String")).Selected = True
            ' A DBNull Double comes back as "0", so an empty amount shows 0 rather than a blank
            ' box.
            TTNTotalChequeAmount.Text = FnChkDBNull(dtRow.Item("TotalChequeAmount"), "Double")
            TTNToChequeNo.Text = FnChkDBNull(dtRow.Item("ToChequeNo"), "String")

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtRow)
            End If
            dtRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            TTDUptoDate.Text = FnChkDBNull(dtRow.Item("UptoDate"), "String")
            TTDDtOfDep.Text = FnChkDBNull(dtRow.Item("DtOfDep"), "String")
            HDNOpBrId.Value = FnChkDBNull(dtRow.Item("OpBrId"), "String")
            TXTSelect.Text = FnChkDBNull(dtRow.Item("Select "), "String")
            HDNMultiSelect.Value = FnChkDBNull(dtRow.Item("MultiSelect"), "String")
            HDNTransDate.Value = FnChkDBNull(dtRow.Item("TransDate"), "String")
            HDNRealAmt.Value = FnChkDBNull(dtRow.Item("RealAmt"), "String")
            HDNGrdValid.Value = FnChkDBNull(dtRow.Item("GrdValid"), "String")
            HDNhdnaccdet.Value = FnChkDBNull(dtRow.Item("hdnaccdet"), "String")
            GRDGrdActDet.GetGridXml = FnChkDBNull(dtRow.Item("GrdActDet_GrdXml"), "String")
            GRDGrdActDet.GetTotXml = FnChkDBNull(dtRow.Item("GrdActDet_TotXml"), "String")
            GRDGrdActDet.GetDelRows = FnChkDBNull(dtRow.Item("GrdActDet_DelRows"), "String")
            GRDGrdActDet.GetRecCnt = FnChkDBNull(dtRow.Item("GrdActDet_GridRecCnt"), "Int32")
            btnHidden.Value = FnChkDBNull(dtRow.Item("DataGrid1"), "String")
            ' The cheque grid is bound from the grid XML when there is one.
            If FnChkDBNull(dtRow.Item("DataGrid1"), "String") <> "" Then
                datagrid1.Visible = True
                Dim grid_ds As DataSet
                grid_ds = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataSource = grid_ds
                datagrid1.DataBind()
            End If

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dtRow)
            End If
            dtRow = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            HDNBRDID_BRS_tInstrAcctLink.Value = FnChkDBNull(dtRow.Item("BRDID_BRS_tInstrAcctLink"), "String")
            LBLBRID_BRS_tInstrAcctLink.Text = FnChkDBNull(dtRow.Item("BRID_BRS_tInstrAcctLink"), "String")
            LBLPRDID.Text = FnChkDBNull(dtRow.Item("PRDID"), "String")
            LBLAcctID.Text = FnChkDBNull(dtRow.Item("AcctID"), "String")
            LBLAMT.Text = FnChkDBNull(dtRow.Item("AMT"), "String")
            LBLOprtnID.Text = FnChkDBNull(dtRow.Item("OprtnID"), "String")
            TTNAcctRealzAmt.Text = FnChkDBNull(dtRow.Item("AcctRealzAmt"), "Double")
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(dtRow.Item("Remarks"), "String"))

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtRow)
            End If
            dtRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(dtRow.Item("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(dtRow.Item("URL"), "String")
            HDNDynTlBrChange.Value = FnChkDBNull(dtRow.Item("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(dtRow.Item("DisableAll"), "String")

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtRow)
            End If
            ' Runs last. FnGetOMTaskGroup reads the TBLOMTASK rows now in dsFlds, so the reply's
            ' task rows decide what the client script changes on which controls.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Clear Ctls"

    ''' <summary>
    ''' This method has an empty body, so a call changes nothing. The same holds for FnEnableBtnCtls
    ''' and every other method here with ParentFrm in its name.
    ''' </summary>
    Public Function FnClearParentFrmCtls()
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears the detail and grid controls but not the key fields or the two control totals, which
    ''' FnClearKeyCtls handles. A caller can therefore empty the detail while keeping branch and
    ''' dates.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            ' The page index goes back to 0 before rebinding, so the next bind starts on the first
            ' page.
            datagrid1.AllowCustomPaging = True
            datagrid1.CurrentPageIndex = 0
            TXTSelect.Text = ""
            HDNMultiSelect.Value = ""
            HDNRealAmt.Value = ""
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
            GRDGrdActDet.ClearGrid()
            HDNBRDID_BRS_tInstrAcctLink.Value = ""
            LBLBRID_BRS_tInstrAcctLink.Text = ""
            LBLPRDID.Text = ""
            LBLAcctID.Text = ""
            LBLAMT.Text = ""
            LBLOprtnID.Text = ""
            TTNAcctRealzAmt.Text = ""
            MULRemarks.Text = objEncoder.Decode("")
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
            ' btnHidden is emptied too, so FnAssignToDataset stores an empty grid XML, and
            ' FnRetriveFromDs and FnGridView then skip the cheque grid.
            btnHidden.Value = ""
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

    ''' <summary>Clears the key fields (branch, dates) and the control totals.</summary>
    Function FnClearKeyCtls()
        Try
            TXTBrID.Text = ""
            DTXTBrID.Text = ""
            DTXTBRSPrdId.Text = ""
            TXTBRSPrdId.Text = ""
            DTXTBRSAcctID.Text = ""
            TXTBRSAcctID.Text = ""
            TTDUptoDate.Text = ""
            TTDDtOfDep.Text = ""
            ' The two control totals are cleared here with the keys, but no enable method here
            ' switches them.
            TTNTotalChequeAmount.Text = ""
            TTNToChequeNo.Text = ""
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Focus and Enable Ctls"

    ''' <summary>
    ''' Focus moves only when TXTSelect is enabled, since a disabled control cannot take focus;
    ''' otherwise no focus is set here.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If TXTSelect.Enabled Then
                SetFocus("TXTSelect")
            End If
        Catch
            Throw
        End Try
    End Function

    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Labels are toggled as well. btnAddToGRDGrdActDet is an HTML control with a Disabled
    ''' property, hence the inverted value. Key fields are left to FnEnableKeyCtls.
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

    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The key fields: branch and both dates.</summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrID.Enabled = Enabled
            TTDUptoDate.Enabled = Enabled
            TTDDtOfDep.Enabled = Enabled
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
    ''' The branch find button follows Enabled through both Disabled and its CSS class, "find" or
    ''' "finddisabled". The old class attribute is removed first so exactly one remains.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBrID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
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
    ''' Same scheme for the TXTSelect find button.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTSelect.Disabled = Not Enabled
            TTFTXTSelect.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTSelect.Attributes.Add("Class", "find")
            Else
                TTFTXTSelect.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Grid"

    ''' <summary>View: the grid rows' bank lists are read-only.</summary>
    Public Function FnGridView()
        ' dsGrid gets the same DataSet reference as dsGridGet, so the BRDID test compares each row
        ' with itself. The loop walks datagrid1.Items and indexes table rows by the same position,
        ' so the grid must have been bound from this same XML, as FnRetriveFromDs does.
        Try
            Dim dsGrid As New DataSet
            Dim dsGridGet As New DataSet
            Dim i As Integer
            If btnHidden.Value <> "" Then
                dsGridGet = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsGrid = dsGridGet
                For i = 0 To datagrid1.Items.Count - 1
                    If dsGridGet.Tables(0).Rows(i).Item("BRDID") = dsGrid.Tables(0).Rows(i).Item("BRDID") Then
                        ' Control.FindControl searches the item's naming container, so
                        ' Dropdownlist2 is found whichever cell of the row holds it.
                        CType(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Each cheque row's bank list (Dropdownlist2, cell 5) takes the items of CBODeposited
    ''' (list BRSCODE) and selects the row's Deposited value.
    ''' </summary>
    Private Sub datagrid1_ItemDataBound(ByVal sender As Object, ByVal e As DataGridItemEventArgs) Handles datagrid1.ItemDataBound
        Try
            ' Header, footer and separator rows are skipped; only data rows carry a bank list and
            ' a DataRowView.
            If e.Item.ItemType = ListItemType.Item OrElse e.Item.ItemType = ListItemType.AlternatingItem Then
                Dim ddlDeposited As DropDownList = CType(e.Item.FindControl("Dropdownlist2"), DropDownList)
                Dim drvCheque As DataRowView = CType(e.Item.DataItem, DataRowView)
                Dim strDeposited As String = ""
                ddlDeposited.Items.Clear()
                ' Each bank is copied into a new ListItem instead of reusing CBODeposited's items.
                ' Selected is a property of the item object, so shared items would make a
                ' selection in one list appear in the other.
                For Each itmBank As ListItem In CBODeposited.Items
                    ddlDeposited.Items.Add(New ListItem(itmBank.Text, itmBank.Value))
                Next
                ' Bound XML without a Deposited column leaves strDeposited empty. The FindByValue
                ' check means a value missing from the list selects nothing instead of failing.
                If drvCheque.Row.Table.Columns.Contains("Deposited") Then
                    strDeposited = FnChkDBNull(drvCheque("Deposited"), "String")
                End If
                If Not IsNothing(ddlDeposited.Items.FindByValue(strDeposited)) Then
                    ddlDeposited.Items.FindByValue(strDeposited).Selected = True
                End If
            End If
        Catch ex As Exception
            ' Unlike the other methods, errors here are not rethrown. The exception is published,
            ' a message is put in Session("TTErrMsg") and the browser is sent to the error page.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
