' Code-behind for a page that keeps its screen context in hidden fields, ViewState and Session,
' and that exchanges its field data with an object manager as XML. Most data calls follow one
' path: FnAssignToDataset runs first, evDateTime is stamped, ColnEntVar and dsFlds are serialized
' by objXmlMsg and passed to objOMan, and the XML in element 1 of the reply is parsed back into
' the same ColnEntVar and dsFlds before FnExecuteTask runs. Task-group rows from the object
' manager become client script calls that ProcRegStartOMTask registers. ProcRetKeyFldValFrmSes
' fills key fields from a delimited session string and then replays a toolbar action.
' FnAsgnSessionVar and FnRetSessionVar pass the operation letter between page loads through
' Session("ParentPgAction").
Imports System
Imports System.Data
Imports System.Math
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.Xml.XmlDataDocument
Imports System.Xml.Schema
Imports TTDataAccess
Imports OM_BRS
Imports TTDateWeb
Imports DAL_BRS
Imports WELNONOFRW
Imports System.Web.Mail
Imports System.Net.Mail
Imports System.Net.Mime


Partial Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four pipe-separated parts in menu, screen, path, rights order,
    ''' with no pipe after the last part. Each part comes from the query string when that key is
    ''' non-empty. Otherwise it is the result of FnRetPageHdnVal on the old hidden value. A missing
    ''' key returns Nothing, which VB compares equal to "", so it counts as empty. Example: MID=5
    ''' with the other keys absent gives "5|" followed by the three parts taken from the old value.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim strOldPageQryStr As String
            Dim objHTML As HtmlInputHidden
            strOldPageQryStr = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strOldPageQryStr, EnumHdrEntities.MENUID) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                objHTML = HdnPageQryStrVal
                objHTML.Value = objHTML.Value & Request.QueryString("SCR") & "|"
            Else
                objHTML = HdnPageQryStrVal
                objHTML.Value = objHTML.Value & FnRetPageHdnVal(strOldPageQryStr, EnumHdrEntities.SCRID) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                objHTML = HdnPageQryStrVal
                objHTML.Value = objHTML.Value & Request.QueryString("MPT") & "|"
            Else
                objHTML = HdnPageQryStrVal
                objHTML.Value = objHTML.Value & FnRetPageHdnVal(strOldPageQryStr, EnumHdrEntities.MENUPATH) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                objHTML = HdnPageQryStrVal
                objHTML.Value = objHTML.Value & Request.QueryString("ACR")
            Else
                objHTML = HdnPageQryStrVal
                objHTML.Value = objHTML.Value & FnRetPageHdnVal(strOldPageQryStr, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag changes only when the rebuilt rights part is non-empty; otherwise it keeps
            ' its earlier value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Ctrl is late bound, so any control with a Checked property works. A control without one
    ''' raises a runtime error, which is rethrown. Checked maps to "Y" and anything else to "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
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
    ''' Only the exact string "Y" checks the control, so "y", "" or any other value unchecks it.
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

    ''' <summary>
    ''' Type names match case-insensitively. DBNull becomes "" for String and 0 for the numeric
    ''' names. The value is then returned as a string with every CR and LF removed and the ends
    ''' trimmed. Example: " A" &amp; vbCrLf &amp; "B " gives "AB", and DBNull with "Int32" gives
    ''' "0".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A missing CHILD key clears the flag. Only "YES" and "NO" are matched exactly, so any other
    ''' value leaves IsChildPage unchanged. That value is still copied into ViewState.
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
    ''' The session keys are prefixed with the screen part of HdnPageQryStrVal, and both keys must
    ''' exist. evOprtnTag is set first, so it already holds the parent toolbar action when
    ''' ProcRetKeyFldValFrmSes triggers a toolbar action.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrCalleType As String
            StrCalleType = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(StrCalleType & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrCalleType & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrCalleType & "PrntTlBarAXN"), False)
                    Call ProcRetKeyFldValFrmSes(Session(StrCalleType & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#Region "Code Added On 09 Nov 2005..."

    ''' <summary>
    ''' Each TBLOMTASK row with a non-empty CTLID adds one line of the form
    ''' FnTaskGroupsProp('id','enable','visible','readonly','rowhide','clearctl'). The flag values
    ''' are lowercased. Example: CTLID "TXTBrID" with ENABLE "True" gives
    ''' FnTaskGroupsProp('TXTBrID','true',...). Rows with an empty CTLID are skipped, including
    ''' their FOCUSTOCTRL. The last non-empty FOCUSTOCTRL wins. With no rows the result is Nothing,
    ''' which callers comparing with "" treat as empty.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim StrFldProp, strCtrlFreeze, StrCtrlID, strEnable, strVisible, strReadOnly, strRowHide, strFocusToCtrl As String
            Dim intCnt As Integer
            For intCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK")
                    Dim rwFldProp As DataRow = .Rows(intCnt)
                    StrCtrlID = ""
                    StrCtrlID = Trim(FnChkDBNull(rwFldProp("CTLID"), "String"))
                    strEnable = LCase(Trim(FnChkDBNull(rwFldProp("ENABLE"), "String")))
                    strVisible = LCase(Trim(FnChkDBNull(rwFldProp("VISIBLE"), "String")))
                    strReadOnly = LCase(Trim(FnChkDBNull(rwFldProp("READONLY"), "String")))
                    strRowHide = LCase(Trim(FnChkDBNull(rwFldProp("ROWHIDE"), "String")))
                    strCtrlFreeze = LCase(Trim(FnChkDBNull(rwFldProp("CLEARCTL"), "String")))
                    strFocusToCtrl = Trim(FnChkDBNull(rwFldProp("FOCUSTOCTRL"), "String"))
                    If StrCtrlID <> "" Then
                        StrFldProp = StrFldProp & "FnTaskGroupsProp('" & StrCtrlID & "','" & strEnable & "','" & strVisible & "','" & strReadOnly & "','" & strRowHide & "','" & strCtrlFreeze & "')" & vbCrLf
                        If strFocusToCtrl <> "" Then
                            ViewState("FocusToCtrl") = strFocusToCtrl
                        End If
                    End If
                End With
            Next
            Return StrFldProp
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The script is saved to ViewState in both branches. The boolean only tells ProcRegStartOMTask
    ''' whether an "OMTask" startup script is already registered. FocusToCtrl is never cleared, so
    ''' focus may go to a control stored on an earlier postback.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrScript As String
            StrScript = FnOMTaskGroupsProp(dsFlds)
            If StrScript <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrScript
                    Call ProcRegStartOMTask(StrScript, False)
                Else
                    ViewState("OMTaskGroup") = StrScript
                    Call ProcRegStartOMTask(StrScript, True)
                End If
                If ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(ViewState("FocusToCtrl"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the first DETAIL/Table whose PageCtlName equals StrName and sets its first
    ''' PageCtlCaption to ResValue in the caller's document. In that case it returns ResValue. If
    ''' ResValue is Nothing or "", no node matches, or there is no caption child, it returns
    ''' strCaptn unchanged. A StrName containing an apostrophe makes the XPath invalid, and the
    ''' exception propagates.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim blnChkFlg As Boolean
        Dim StrsearchPath As String
        Dim NodList As XmlNodeList
        Dim Nod As XmlNode
        Try
            blnChkFlg = False
            If Not ResValue = Nothing Then

                StrsearchPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Nod = xmlDoc.SelectSingleNode(StrsearchPath)
                If Not IsNothing(Nod) Then

                    NodList = Nod.ParentNode.SelectNodes("PageCtlCaption")
                    If NodList.Count > 0 Then
                        NodList.Item(0).InnerText = ResValue
                        blnChkFlg = True
                    End If
                End If
            End If
            If blnChkFlg Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' evOMSessionValue holds comma-separated "key|value" pairs. Example: "A|1,B|2" sets
    ''' Session("A")="1" and Session("B")="2". Empty entries such as a trailing comma are skipped,
    ''' and parts after a second pipe are ignored. An entry without a pipe has no element 1 and
    ''' raises an index error.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim StrArr() As String
                Dim intCount, intcntr As Integer
                StrArr = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                intCount = StrArr.Length - 1
                For intcntr = 0 To (intCount)
                    If StrArr(intcntr) <> "" Then
                        ' The size given here does not matter, because the Split result replaces
                        ' this array.
                        Dim StrMainArr(2) As String
                        StrMainArr = FnSplit(StrArr(intcntr), "|")
                        If StrMainArr(0) <> "" Then
                            Session(StrMainArr(0)) = StrMainArr(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is a thin wrapper over the VB Split function, so an empty Value yields a one-element
    ''' array holding "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim arrReturn() As String
            arrReturn = Split(Value, Splitter)
            Return arrReturn
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Matching is case-sensitive, and only CBOInstrStat has a task. Any other ID does nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOInstrStat"
                    Call FnFillcombo(CBOInstrStat, "Stat")
            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The first "#" segment of a dynamic toolbar change names its action. On a normal call, a
    ''' pending change for an action other than the current ToolTxt is parked in ViewState and the
    ''' hidden field is cleared. After an error message, a parked change is restored only if its
    ''' action equals ToolTxt. Example: "M#..." is parked while ToolTxt is "A", then restored on an
    ''' error when ToolTxt is "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim ScreenArray(), MsgArray() As String
            If IsFrmErrMsg = False Then
                If HDNDynTlBrChange.Value <> "" Then
                    ScreenArray = Split(HDNDynTlBrChange.Value, "#")
                    If ScreenArray(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    MsgArray = Split(ViewState("DynTlBar"), "#")
                    If MsgArray(0) = ToolTxt.Value Then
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
    ''' Asks objOMan for the list for strPurpose, using the current dsFlds sent as XML. The existing
    ''' selection is read before the items are cleared. The list is rebuilt with "&lt;Select&gt;"
    ''' first. The first column is the text, and the second column is the value when present;
    ''' otherwise the first column is both.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim strtext As String = "<Select>"
            Dim StrVal As String = ""
            Dim dsList As DataSet
            Dim dtList As DataTable
            Dim intCount, intRowCount As Integer
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then TimeOfDay text
            ' such as "14:05:09.1234567". It is set before serialization so the request carries
            ' it.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsList = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If Not IsNothing(ctrlName.SelectedItem) Then
                strtext = ctrlName.SelectedItem.Text
                StrVal = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If dsList.Tables.Count > 0 Then
                dtList = dsList.Tables(0)
                If dtList.Rows.Count > 0 Then
                    intRowCount = dtList.Rows.Count - 1
                    For intCount = 0 To intRowCount
                        If dtList.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(dtList.Rows(intCount).Item(0), dtList.Rows(intCount).Item(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(dtList.Rows(intCount).Item(0), dtList.Rows(intCount).Item(0)))
                        End If
                    Next
                End If
                dtList = Nothing
            End If
            ' Reselects the value that was selected before the reload. With no earlier selection,
            ' "" matches the "<Select>" entry. A previous value no longer in the list selects
            ' nothing.
            If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(StrVal, "String"))) Then ctrlName.Items.FindByValue(FnChkDBNull(StrVal, "String")).Selected = True
        Catch
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' KeyWords is split on StrSeperator, and parts 3 to 11 fill the key fields in a fixed order.
    ''' The loop stops at the last part, so a short string fills fewer fields and leaves the rest as
    ''' they were. Parts after 11 are ignored. Example: parts x, y, A, BR1, P2 set TXTBrID to "BR1"
    ''' and TXTBRSPrdId to "P2" and replay action "A".
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim arrKeyWords() As String
            Dim intIndex, upperBound As Integer
            Dim strKeyAction As String
            arrKeyWords = Split(KeyWords, StrSeperator)
            upperBound = arrKeyWords.Length - 1
            For intIndex = 3 To upperBound
                Select Case intIndex
                    Case 3
                        TXTBrID.Text = arrKeyWords(3).ToString()
                    Case 4
                        TXTBRSPrdId.Text = arrKeyWords(4).ToString()
                    Case 5
                        TXTBRSAcctID.Text = arrKeyWords(5).ToString()
                    Case 6
                        TTDUptoDate.Text = arrKeyWords(6).ToString()
                    Case 7
                        TTDValueDate.Text = arrKeyWords(7).ToString()
                    Case 8
                        TXTFrmBrID.Text = arrKeyWords(8).ToString()
                    Case 9
                        TXTToBrID.Text = arrKeyWords(9).ToString()
                    Case 10
                        TTDFromDate.Text = arrKeyWords(10).ToString()
                    Case 11
                        TTDToDate.Text = arrKeyWords(11).ToString()
                End Select
            Next
            ' Index 2 holds the action. With fewer than three parts the action becomes "Z" but no
            ' toolbar action runs.
            If arrKeyWords.Length > 2 Then
                strKeyAction = arrKeyWords(2)
                ' "C" runs the toolbar's "M" action while ToolTxt keeps "C".
                If strKeyAction = "C" Then
                    ToolTxt.Value = arrKeyWords(2)
                    Call FnToolbarActions("M", True)
                ElseIf strKeyAction = "" Then
                    ToolTxt.Value = "Z"
                    Call FnToolbarActions("Z", True)
                Else
                    ToolTxt.Value = arrKeyWords(2)
                    Call FnToolbarActions(ToolTxt.Value, True)
                End If
            Else
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Stores the first letter of the operation tag for the next page load. ViewState OprtnTagTemp
    ''' is preferred over evOprtnTag, and "G" is stored as "N". Example: "GX" stores "N" and "M1"
    ''' stores "M".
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
    ''' This is the reverse of FnAsgnSessionVar, except that screen type "V" always forces "V". The
    ''' chosen letter goes to evOprtnTag before FnAssignToDataset runs.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try

            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = CType(Session("ParentPgAction"), String)
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

#Region "Functions to Set  Aggregation"

    ''' <summary>
    ''' FnAssignToDataset runs first so the serialized fields include the page values. Element 1 of
    ''' the reply is parsed back into ColnEntVar and dsFlds before FnExecuteTask, and element 0 is
    ''' returned. A reply array with fewer than two elements raises an index error.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Dim arrTask As String()
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrTask = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrTask(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Call FnExecuteTask(False)
            Return arrTask(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same sequence as FnSaveValues but calls FnFetchFrmDB.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Dim arrFetTask As String()
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrFetTask = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrFetTask(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Call FnExecuteTask(False)
            Return arrFetTask(0)
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other fetches, a reply with Nothing or "" in element 1 skips parsing and
    ''' FnExecuteTask. In that case the function returns Nothing.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Dim arrFetTask As String()
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrFetTask = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            If arrFetTask(1) <> Nothing Then
                objXmlMsg.FuncGetXMLString(arrFetTask(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
                Call FnExecuteTask(False)
                Return arrFetTask(0)
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The code matches FnRetValues, so whatever separates a history fetch must already be in the
    ''' serialized fields.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Dim arrFetTask As String()
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrFetTask = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrFetTask(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Call FnExecuteTask(False)
            Return arrFetTask(0)
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The code matches FnRetValues, so the serialized fields alone decide which records the fetch
    ''' returns.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Dim arrFetTask As String()
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrFetTask = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrFetTask(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Call FnExecuteTask(False)
            Return arrFetTask(0)
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Calls FnDeleteFrmDB. Its reply is parsed back into the fields and tasks run, just as after a
    ''' fetch.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            Dim arrFetTask As String()
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrFetTask = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrFetTask(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Call FnExecuteTask(False)
            Return arrFetTask(0)
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
