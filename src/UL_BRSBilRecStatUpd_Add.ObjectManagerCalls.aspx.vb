' Partial page class for adding a billing-record status update, holding the routines that move
' data between the page's controls and the BRS object manager. FnInitScrSessions packs the menu,
' screen, path and access-rights values from the query string into a pipe-separated hidden field,
' which later calls read back through FnRetPageHdnVal. The fetch, save and delete methods all run
' in the same order: FnAssignToDataset, then an evDateTime stamp, then an objOMan call on the XML
' built from ColnEntVar and dsFlds. The reply's second element is then parsed back into that same
' state. Task-group rows from the object manager become client script calls, and session keys
' named by evOMSessionValue are copied into Session.
Imports System.Data
Imports System.Data.Sql
Imports System.Web.UI.Page
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.Web.HttpApplication
Imports System.Xml
Imports System.Xml.XPath
Imports System.Web
Imports System.Web.HttpApplicationState
Imports System.Web.HttpApplication.HttpModuleCollection
Imports System.Web.HtmlControls
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System
Imports System.Xml.Serialization
Imports System.Type
Imports System.EventArgs
Imports System.Globalization.DateTimeFormatInfo
Imports TTDateWeb.TTControl
Imports System.Web.UI.UserControl
Imports System.Web.UI.Control
Imports TTDateWeb.TTControl.TTSecr
Imports TTDateWeb.TTControl.TTFromTo
Imports TTDateWeb.TTControl.TTChckCol
Imports System.Web.UI.Page.Validator
Imports System.Web.Mail
Imports System.Reflection.MethodBase
Imports System.Web.UI.ValidatorCompatibilityHelper
Imports System.Web.UI.WebControls.Calendar
Imports WELNONOFRW.FRW
Imports TTtext.FRW
Imports System.Math
Imports TTDateWeb.TTControl.TTDateWeb
Imports WELNONO.BRS_OM

Partial Public Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds "MID|SCR|MPT|ACR" in HdnPageQryStrVal, so MID=7, SCR=S2, MPT=P, ACR=RW gives
    ''' "7|S2|P|RW". A missing parameter compares equal to "" in VB, so an absent or empty one falls
    ''' back to that entity's slot in the previous hidden value.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim StrHDnOldValue As String
            ' The old value is captured first because HdnPageQryStrVal is overwritten piece by
            ' piece below.
            StrHDnOldValue = HdnPageQryStrVal.Value

            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.MENUID) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.SCRID) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.MENUPATH) & "|"
            End If


            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' HdnStrTag keeps its earlier value when the rebuilt string has no access rights.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Ctrl is late-bound, so any object with a Checked property works. Anything else throws at run
    ''' time.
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
    ''' Only an exact, case-sensitive "Y" checks the control. "y", "N" or "" all uncheck it.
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
    ''' StrType is matched after trimming and upper-casing. DBNull becomes "" for String and 0 for
    ''' the numeric types. Line breaks are then removed and the ends trimmed, so "  ab" &amp; vbCrLf
    ''' &amp; "cd " returns "abcd".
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
    ''' Only "YES" and "NO" set the flag. An absent CHILD gives False, and any other value leaves
    ''' IsChildPage unchanged before it is saved to ViewState.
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
    ''' Session keys are prefixed with this screen's SCRID. Both the PrntTlBarAXN and CALLED entries
    ''' must exist before the parent toolbar action is applied and the key fields are restored.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strParentKey As String

            strParentKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Not Session(strParentKey & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strParentKey & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(strParentKey & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(CStr(Session(strParentKey & "CALLED")))
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Emits one FnTaskGroupsProp(...) script line for each TBLOMTASK row whose CTLID is not empty.
    ''' Rows with an empty CTLID are skipped. A row TXTBrID, ENABLE "Y", VISIBLE "N" with the other
    ''' flags empty gives FnTaskGroupsProp('TXTBrID','y','n','','',''). The flag values are
    ''' lower-cased, while the control id and focus target keep their case.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As System.Data.DataSet) As String
        Try
            Dim intCols As Integer
            Dim StrOMTask As String
            Dim strCtlID As String
            Dim StrEnabled As String
            Dim StrVisible As String
            Dim StrReadOnly As String
            Dim StrRowHide As String
            Dim StrClearCtl As String
            Dim StrFocusCtl As String
            For intCols = 0 To (dsFlds.Tables("TBLOMTASK").Rows.Count - 1)
                With dsFlds.Tables("TBLOMTASK").Rows(intCols)
                    strCtlID = ""
                    strCtlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    StrEnabled = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    StrVisible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    StrReadOnly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    StrRowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    StrClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    StrFocusCtl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    If strCtlID <> "" Then
                        StrOMTask = StrOMTask & "FnTaskGroupsProp('" & strCtlID & "','" & StrEnabled & _
                                "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & _
                                "','" & StrClearCtl & "')" & vbCrLf
                        ' When several rows name a focus control, the last non-empty one wins.
                        If StrFocusCtl <> "" Then
                            ViewState("FocusToCtrl") = StrFocusCtl
                        End If
                    End If
                End With
            Next
            ' With no qualifying rows StrOMTask was never assigned, so Nothing is returned, and
            ' callers compare it equal to "".
            Return StrOMTask
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both branches store the script in ViewState and register it. The second argument is True
    ''' only when a startup script keyed "OMTask" is already registered on the page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As System.Data.DataSet)
        Try
            Dim StrOmTask As String

            StrOmTask = FnOMTaskGroupsProp(dsFlds)

            If StrOmTask <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrOmTask
                    ProcRegStartOMTask(StrOmTask, False)
                Else
                    ViewState("OMTaskGroup") = StrOmTask
                    ProcRegStartOMTask(StrOmTask, True)
                End If

                ' FocusToCtrl lives in ViewState, so a focus target saved on an earlier request
                ' still applies here if this one set none.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' When ResValue is non-empty and a DETAIL/Table row has PageCtlName = StrName, that row's
    ''' first PageCtlCaption text is overwritten in xmlDoc and ResValue is returned. Otherwise the
    ''' document is left untouched and strCaptn comes back.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim StrQuery As String
            Dim StrSelectList As XmlNodeList
            Dim StrNode As XmlNode
            Dim TypeFound As Boolean
            TypeFound = False
            ' Nothing and "" compare equal in VB, so an empty ResValue also skips the lookup.
            If ResValue <> Nothing Then
                StrQuery = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                StrNode = xmlDoc.SelectSingleNode(StrQuery)
                If Not IsNothing(StrNode) Then
                    StrSelectList = StrNode.ParentNode.SelectNodes("PageCtlCaption")
                    If (StrSelectList.Count > 0) Then
                        StrSelectList.Item(0).InnerText = ResValue
                        TypeFound = True
                    End If
                End If
            End If
            If TypeFound Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' evOMSessionValue holds comma-separated key|value pairs, so "A|1,B|2" sets Session("A")="1"
    ''' and Session("B")="2". In "A|1|x", the text after the second pipe is ignored.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim StrKeyResults() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Dim IntCnt As Integer
                For IntCnt = 0 To (StrKeyResults.Length - 1)
                    If StrKeyResults(IntCnt) <> "" Then
                        Dim StrSesKeyField(2) As String
                        StrSesKeyField = FnSplit(StrKeyResults(IntCnt), "|")
                        If StrSesKeyField(0) <> "" Then
                            Session(StrSesKeyField(0)) = StrSesKeyField(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Split of Nothing or "" yields a single empty element rather than an empty array, which is
    ''' why callers test each element for "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only CBOInstrStat has a special task, refilling it with the "Stat" list. Any other id does
    ''' nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOInstrStat"
                    FnFillcombo(CBOInstrStat, "Stat")
            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' HDNDynTlBrChange holds "#"-separated parts whose first part names a toolbar action. Normally
    ''' a pending change such as "M#..." is moved to ViewState and cleared when it does not match
    ''' ToolTxt (say "N"). On the error-message path it is put back only when its action matches
    ''' ToolTxt again.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If HDNDynTlBrChange.Value <> "" Then
                    Dim arrTlbr() As String = Split(HDNDynTlBrChange.Value, "#")
                    If arrTlbr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim arrTlbr() As String = Split(ViewState("DynTlBar"), "#")
                    If arrTlbr(0) = ToolTxt.Value Then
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
    ''' The current selection is read before the list is cleared, so a value still present after the
    ''' reload is reselected. With nothing selected the value is "", which reselects the
    ''' "&lt;Select&gt;" placeholder.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim strCtrlText As String = "<Select>"
            Dim strCtrlValue As String = ""
            Dim IntCount, intRecCount As Integer
            ' The request XML is built after this stamp, so the list request carries the current
            ' date and time.
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            Dim ds As DataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If Not IsNothing(ctrlName.SelectedItem) Then
                strCtrlText = ctrlName.SelectedItem.Text
                strCtrlValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If ds.Tables.Count > 0 Then
                Dim Dt As DataTable = ds.Tables(0)
                If Dt.Rows.Count > 0 Then
                    intRecCount = Dt.Rows.Count - 1
                    For IntCount = 0 To intRecCount
                        ' A single-column result uses column 0 as both text and value. Otherwise
                        ' column 0 is the text and column 1 the value.
                        If Dt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(Dt.Rows(IntCount).Item(0), Dt.Rows(IntCount).Item(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(Dt.Rows(IntCount).Item(0), Dt.Rows(IntCount).Item(0)))
                        End If
                    Next
                End If
                Dt = Nothing
            End If
            If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(strCtrlValue, "String"))) Then
                ctrlName.Items.FindByValue(FnChkDBNull(strCtrlValue, "String")).Selected = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' KeyWords is split by StrSeperator. Slots 3 to 7 fill branch, product, account, up-to date
    ''' and value date, in that order. Missing slots leave their fields unchanged, and slots past 7
    ''' are ignored.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrKeyValue As String
            Dim StrKeyResults() As String = Split(KeyWords, StrSeperator)
            Dim IntCount As Integer
            For IntCount = 3 To (StrKeyResults.Length - 1)
                Select Case IntCount
                    Case 3
                        TXTBrID.Text = StrKeyResults(3).ToString()
                    Case 4
                        TXTBRSPrdId.Text = StrKeyResults(4).ToString()
                    Case 5
                        TXTBRSAcctID.Text = StrKeyResults(5).ToString()
                    Case 6
                        TTDUptoDate.Text = StrKeyResults(6).ToString()
                    Case 7
                        TTDValueDate.Text = StrKeyResults(7).ToString()
                End Select
            Next
            If StrKeyResults.Length > 2 Then
                StrKeyValue = StrKeyResults(2)
                ' Slot 2 carries the action. "C" is kept in ToolTxt but the toolbar runs as "M",
                ' and an empty slot means "Z".
                Select Case StrKeyValue
                    Case "C"
                        ToolTxt.Value = StrKeyResults(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrKeyResults(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' A string without slot 2 sets ToolTxt to "Z" without calling FnToolbarActions.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Takes the first character of OprtnTagTemp, or of evOprtnTag when that ViewState entry is
    ''' empty. "G" maps to "N", so "GET" stores "N" and "M1" stores "M".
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
    ''' A view-type screen always uses "V". Otherwise the action stored by FnAsgnSessionVar comes
    ''' back from Session, is written to evOprtnTag and is pushed into the dataset.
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

    Public Function FnSaveValues()
        Try

            ' The dataset is refreshed from the controls first, so the XML sent below reflects the
            ' page's current entries.
            FnAssignToDataset()

            ' The stamp is the date in Global_asax.DateFormat, two spaces, then the TimeSpan time
            ' of day, such as "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = _
            objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), _
                                    blnAllowOverride)

            ' The object manager's reply overwrites ColnEntVar and dsFlds, so later reads see the
            ' saved state. Element 0 of the reply is what the caller receives.
            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)

        Catch
            Throw
        End Try
    End Function

    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            ' Identical in shape to the save path, except that FnFetchFrmDB is called, so the
            ' fetched record replaces the page state.
            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)

        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            ' Here the reply is parsed only when element 1 is non-empty. Otherwise the page state
            ' is left as it was, and the function returns Nothing.
            If StrResString(1) <> Nothing Then


                objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

                Return StrResString(0)

            End If


        Catch
            Throw
        End Try
    End Function
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            ' Makes the same FnFetchFrmDB call as FnRetValues, so any difference in result depends
            ' on the state already in ColnEntVar and dsFlds.
            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)

        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            ' Also the same fetch call, parsed back into ColnEntVar and dsFlds and returning
            ' element 0.
            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)

        Catch
            Throw
        End Try
    End Function

    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            ' Delete follows the same order, with FnDeleteFrmDB as the call. Its reply is parsed
            ' back before element 0 is returned.
            Dim StrResString As String() = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            Return StrResString(0)

        Catch
            Throw
        End Try
    End Function
End Class
