' Rebuilds a four-part pipe-delimited screen header in a hidden field, converts checkbox states to
' and from Y/N flags, cleans database values, and moves values between Session, ViewState and the
' screen's column dataset. FnGetItAction reads the screen id from that header and, when a parent
' action and a called key are both in Session, sets the operation tag and loads the key fields
' through ProcRetKeyFldValFrmSes, which also sets ToolTxt and runs toolbar actions.
' FnAsgnSessionVar and FnRetSessionVar pass the first character of the operation tag through
' Session("ParentPgAction"). The save, fetch and delete methods share one sequence: push controls
' into dsFlds, stamp evDateTime, serialize to XML, call objOMan, parse element 1 of the reply back
' into dsFlds, return element 0, then run FnExecuteTask(False). FnInitScrSessions has to run
' before anything reads SCRID or ACCESSRIGHTS from HdnPageQryStrVal.
Imports System.Collections.ObjectModel
Imports System.Web.UI

Partial Public Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Each segment comes from the query string when it is non-empty, otherwise from the previous
    ''' header through FnRetPageHdnVal, so values survive postbacks that carry no query string. For
    ''' example, MID=7, SCR=A, MPT=X and ACR=RW give "7|A|X|RW".
    ''' </summary>
    Private Function FnInitScrSessions() As Object
        Try
            Dim ses_PageQry As String
            ' The old header is captured first because the fallbacks below must read the prior
            ' value while HdnPageQryStrVal.Value is being overwritten piece by piece.
            ses_PageQry = HdnPageQryStrVal.Value

            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(ses_PageQry, EnumHdrEntities.MENUID) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(ses_PageQry, EnumHdrEntities.SCRID) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(ses_PageQry, EnumHdrEntities.MENUPATH) & "|"
            End If

            ' The last segment gets no trailing pipe, so the header always holds exactly three
            ' separators.
            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(ses_PageQry, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' HdnStrTag is only overwritten when access rights are non-empty; otherwise it keeps
            ' its previous value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Ctrl is late bound, so any object with a Checked property works; an object without one fails
    ''' at run time and the error is rethrown. Only Checked = True yields "Y".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Inverse of FnRtnBlnValue: only the exact string "Y" checks the control, and anything else,
    ''' including "y", "" or Nothing, unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The type name is trimmed and compared case-insensitively. DBNull becomes "" for String and 0
    ''' for the four numeric names.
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
            ' CR/LF pairs, lone CRs and lone LFs are all removed before trimming, so " ab" &
            ' vbCrLf & "cd " returns "abcd", and a numeric 0 comes back as the string "0".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            FnChkDBNull = Trim(strValue)

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' A missing CHILD parameter means False, and only the exact values "YES" and "NO" change the
    ''' flag. Any other value leaves IsChildPage as it was, but it is still saved to ViewState.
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
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Function FnGetItAction() As Object
        Try
            ' Session keys are prefixed with the screen id, so several screens can keep their own
            ' parent action and called key side by side.
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(StrScrId & "PrntTlBarAXN") Is Nothing Then
                ' Both keys must be present; if either is missing, the operation tag and key
                ' fields are left untouched.
                If Not Session(StrScrId & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrScrId & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrScrId & "CALLED"))
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds one FnTaskGroupsProp call per TBLOMTASK row that has a non-empty CTLID, with the
    ''' calls separated by CRLF and the flag values lowercased. For example, CTLID=txtA, ENABLE=N,
    ''' VISIBLE=Y with the other flags empty gives "FnTaskGroupsProp('txtA','n','y','','','')".
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim jLoopCtr As Int32
            Dim StrCtlId, StrFocusToCtrl, StrDisable, StrVisible, StrROnly, StrRowHide, StrClearCtl As String
            Dim dRows As DataRow
            Dim StrNewJs As String
            For jLoopCtr = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1 Step 1
                dRows = dsFlds.Tables("TBLOMTASK").Rows(jLoopCtr)
                StrCtlId = ""
                StrCtlId = Trim(FnChkDBNull(dRows("CTLID"), "String"))
                StrDisable = LCase(Trim(FnChkDBNull(dRows("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(dRows("VISIBLE"), "String")))
                StrROnly = LCase(Trim(FnChkDBNull(dRows("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(dRows("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(dRows("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(dRows("FOCUSTOCTRL"), "String"))
                If StrCtlId <> "" Then
                    StrNewJs = StrNewJs & "FnTaskGroupsProp('" & StrCtlId & "','" & StrDisable & "','" & StrVisible & "','" & StrROnly & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf
                    ' When several rows name a focus control, the last one wins, both in ViewState
                    ' and for SetFocus.
                    If StrFocusToCtrl <> "" Then
                        Me.ViewState("FocusToCtrl") = StrFocusToCtrl
                        SetFocus(StrFocusToCtrl)
                    End If
                End If
                dRows = Nothing
            Next
            Return StrNewJs
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' An empty script registers nothing. Otherwise the script is kept in ViewState for later
    ''' postbacks, and ProcRegStartOMTask is told whether the "OMTask" startup script is already
    ''' registered.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrNewFns As String
            StrNewFns = FnOMTaskGroupsProp(dsFlds)
            If StrNewFns <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    Me.ViewState("OMTaskGroup") = StrNewFns
                    ProcRegStartOMTask(StrNewFns, False)
                Else
                    Me.ViewState("OMTaskGroup") = StrNewFns
                    ProcRegStartOMTask(StrNewFns, True)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Finds the DETAIL/Table entry whose PageCtlName equals StrName and overwrites its first
    ''' PageCtlCaption with ResValue. ResValue is returned only when that write happened; otherwise
    ''' strCaptn comes back unchanged.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim blnRes As Boolean = False
            Dim strPath As String
            Dim nodelist As System.Xml.XmlNodeList
            Dim oDataElmt As System.Xml.XmlNode

            ' Comparing a string with Nothing in VB is also true for "", so an empty resource
            ' value leaves the XML and the caption alone.
            If Not ResValue = Nothing Then
                strPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                oDataElmt = xmlDoc.SelectSingleNode(strPath)
                If Not IsNothing(oDataElmt) Then
                    nodelist = oDataElmt.ParentNode.SelectNodes("PageCtlCaption")
                    If nodelist.Count > 0 Then
                        nodelist.Item(0).InnerText = ResValue
                        blnRes = True
                    End If
                End If

            End If
            If blnRes Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' evOMSessionValue holds comma-separated key|value pairs. For example, "A|1,B|2" sets
    ''' Session("A")="1" and Session("B")="2". Empty items and items with an empty key are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM() As Object
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim StrElmntAry() As String
                Dim StrSetSess() As String
                StrElmntAry = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For i As Int32 = 0 To StrElmntAry.Length - 1 Step 1
                    If StrElmntAry(i) <> "" Then
                        ReDim StrSetSess(2)
                        ' The result of the split replaces the array sized by ReDim, so the
                        ' entry's own pipe count decides the length.
                        StrSetSess = FnSplit(StrElmntAry(i), "|")
                        If StrSetSess(0) <> "" Then
                            Session(StrSetSess(0)) = StrSetSess(1)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim StrMyElementArr() As String
            StrMyElementArr = Split(Value, Splitter)
            Return StrMyElementArr
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' HDNDynTlBrChange holds a value whose first #-segment is a toolbar mode. On a normal pass, a
    ''' pending value whose mode differs from ToolTxt is moved into ViewState and the hidden field
    ''' is cleared. On the error-message pass, it is restored once the mode matches again. For
    ''' example, "E#x" with ToolTxt "V" is parked, then on an error with ToolTxt "E" it is put back.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If HDNDynTlBrChange.Value <> "" Then
                    Dim StrElmntAry() As String
                    StrElmntAry = Split(HDNDynTlBrChange.Value, "#")
                    If StrElmntAry(0) <> ToolTxt.Value Then
                        Me.ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If

            Else
                If Me.ViewState("DynTlBar") <> "" Then
                    Dim StrElmntAry() As String
                    StrElmntAry = Split(Me.ViewState("DynTlBar"), "#")
                    If StrElmntAry(0) = ToolTxt.Value Then
                        HDNDynTlBrChange.Value = Me.ViewState("DynTlBar")
                        Me.ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The key string is split on StrSeperator: element 2 is the action, and elements 3 and 4, when
    ''' present, fill TXTBrID and TXTBRDID.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrMyElementArr() As String
            Dim ColCntr As Int32
            StrMyElementArr = Split(KeyWords, StrSeperator)

            For ColCntr = 3 To StrMyElementArr.Length - 1
                Select Case ColCntr
                    Case 3
                        TXTBrID.Text = StrMyElementArr(3).ToString
                    Case 4
                        TXTBRDID.Text = StrMyElementArr(4).ToString
                End Select
            Next
            If StrMyElementArr.Length > 1 Then
                Select Case StrMyElementArr(2)
                    ' Action "C" keeps "C" in ToolTxt but drives the toolbar in mode "M".
                    Case "C"
                        ToolTxt.Value = StrMyElementArr(2)
                        FnToolbarActions("M", True)
                    ' An empty action falls back to mode "Z" for both ToolTxt and the toolbar.
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrMyElementArr(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select

            Else
                ' A key string with no separator only sets ToolTxt to "Z" and runs no toolbar
                ' action.
                ToolTxt.Value = "Z"
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The temporary tag in ViewState takes precedence over evOprtnTag. Only its first character is
    ''' stored, and "G" is mapped to "N", so "GX" stores "N" and "E1" stores "E".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            If Me.ViewState("OprtnTagTemp") <> Nothing Then
                If Left(Me.ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(Me.ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' View-type screens always force "V"; other screens take the action the parent stored. The
    ''' result is written to evOprtnTag and pushed into the dataset.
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
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnSaveValues()
        Try
            ' Controls are copied into dsFlds before serialization, and evDateTime is stamped with
            ' the date in Global_asax.DateFormat, two spaces, then the time of day.
            FnAssignToDataset() : FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim OutArr() As String
            OutArr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 of the reply is XML that is parsed back into dsFlds so the page shows
            ' server-side results. Element 0 is the method's return value.
            objXmlMsg.FuncGetXMLString(OutArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = OutArr(0)
            ' Tasks run only after dsFlds has been refreshed from the reply.
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as FnSaveValues, but the request goes through FnFetchFrmDB.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset() : FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim OutArr() As String
            OutArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(OutArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = OutArr(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same fetch sequence as FnRetValues. Only the state dsFlds carries when the method is called
    ''' sets it apart.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset() : FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim OutArr() As String
            OutArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(OutArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = OutArr(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same fetch sequence as FnRetValues, sending the current dsFlds contents.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset() : FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim OutArr() As String
            OutArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(OutArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = OutArr(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same fetch sequence as FnRetValues, sending the current dsFlds contents.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset() : FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim OutArr() As String
            OutArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(OutArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = OutArr(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as FnSaveValues, but the request goes through FnDeleteFrmDB, and the parsed
    ''' reply still replaces dsFlds.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset() : FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim OutArr() As String
            OutArr = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(OutArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = OutArr(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
