' Helpers that keep this page's state across requests and carry its data to and from objOMan. They
' rebuild the pipe-delimited header in HdnPageQryStrVal, convert checkbox and DBNull values,
' reload dropdowns from list data, and send task-group property scripts to the client. Key field
' values stacked in Session are split back into the form controls, and the last step runs a
' toolbar action. Session("ParentPgAction") carries the current operation letter between screens.
' Every save and fetch function follows one order: FnAssignToDataset, then the evDateTime stamp,
' then the XML round trip through objXmlMsg and objOMan, then FnExecuteTask(False).
Imports System
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpContext
Imports System.Math
Imports System.Xml.XPath
Imports System.Data
Partial Public Class UL_clrRetnMark_Add
    Inherits System.Web.UI.Page

#Region "Global Declaration"

    '' Declaration of controls
#End Region
#Region "Session initialisation"

    ''' <summary>
    ''' Builds HdnPageQryStrVal from four pipe-separated parts in this order: menu id, screen id,
    ''' menu path and access rights. Each part comes from its query-string key (MID, SCR, MPT, ACR)
    ''' when that key is non-empty. Otherwise it comes from FnRetPageHdnVal applied to the previous
    ''' hidden value, so postbacks without a query string keep the earlier header. Example: with
    ''' only MID=7 in the query string, the first part becomes 7 and the other three are taken from
    ''' the old value.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' The old value is captured before the first assignment overwrites HdnPageQryStrVal,
            ' because every fallback below reads from this copy and not from the partly rebuilt
            ' field.
            Dim strLCQryStrVal As String
            strLCQryStrVal = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = Me.FnRetPageHdnVal(strLCQryStrVal, EnumHdrEntities.MENUID) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Me.FnRetPageHdnVal(strLCQryStrVal, EnumHdrEntities.SCRID) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Me.FnRetPageHdnVal(strLCQryStrVal, EnumHdrEntities.MENUPATH) & "|"
            End If
            ' Access rights are the last part, so no trailing pipe is appended after them.
            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Me.FnRetPageHdnVal(strLCQryStrVal, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag is overwritten only when the rebuilt header yields non-empty access
            ' rights; an empty result leaves its earlier value in place.
            If Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region
#Region "Function to return value of a Checkbox"
    ''' <summary>
    ''' Returns "Y" for a checked control and "N" otherwise. Ctrl is late-bound, so an object
    ''' without a Checked member raises at run time, and that error is rethrown.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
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
#End Region
#Region "Function to set value of a Checkbox"
    ''' <summary>
    ''' Only the exact string "Y" checks the control; "y", "" and Nothing all uncheck it. This
    ''' mirrors the "Y"/"N" values produced by FnRtnBlnValue.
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
#End Region
#Region "Check for DBNull condition"
    '**********************************************************************************
    '   Event Name      : FNChkDBNUll
    '   createded date  :  02/011/2005
    '   Parameters      : string value and string type
    '   Return          : String Value
    '   fucntion        : check for dbnull Value, if condition satisfys assign nothing.
    '   Calling object  :   all common function
    '**********************************************************************************
    '* Chk for DBull :
    Function FnChkDBNull(ByVal strValue, ByVal StrType)
        ' StrType is trimmed and compared case-insensitively. DBNull becomes "" for String and 0
        ' for Int16, Int32, Int64 and Double; any other type name leaves a DBNull value untouched.
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If (IsDBNull(strValue)) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If (IsDBNull(strValue)) Then
                        strValue = 0
                    End If
            End Select

            ' CRLF pairs are removed first and lone CR and LF afterwards, so no line break
            ' survives. Example: " a" & vbCrLf & "b " comes back as "ab". Replace returns a
            ' string, so a numeric 0 comes back as "0".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")

            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Verifying and assigning Child Page Variables"
    ''' <summary>
    ''' A missing CHILD key means the page is not a child page. "YES" and "NO" are matched exactly,
    ''' and any other value leaves IsChildPage as it already was.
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
            ' The flag is stored in ViewState under IsChildPage whichever branch ran, including
            ' when no branch changed it.
            ViewState("IsChildPage") = IsChildPage
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
#Region "get All Task Info and call Task properties & Actions function"
    ''' <summary>
    ''' Session keys are prefixed with the screen id from the rebuilt header, so each screen reads
    ''' only its own stacked entries. Both the PrntTlBarAXN and CALLED entries must exist before
    ''' anything is applied; FnInitScrSessions has to run first so that the screen id is available.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strCalled As String
            strCalled = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strCalled & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strCalled & "CALLED") Is Nothing Then
                    ' The operation tag is set before the key values are unpacked, because
                    ' ProcRetKeyFldValFrmSes goes on to run a toolbar action.
                    FnChangeColValues("evOprtnTag", Session(strCalled & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strCalled & "CALLED"))
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''Set propertis of fields based on caller function 
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        ' Walks the TBLOMTASK rows and appends one FnTaskGroupsProp(...) client call, ended by
        ' CRLF, for each row with a non-empty CTLID. The enable, visible, readonly, rowhide and
        ' clearctl values are lowercased. Example: a row with CTLID=TXTBnkID, ENABLE=N and
        ' VISIBLE=Y produces FnTaskGroupsProp('TXTBnkID','n','y',...).
        Try
            Dim strOMTask As String
            Dim intRowCnt, intRowTaskCount As Integer
            ' The upper bound is Count - 1, so an empty table skips the loop entirely.
            intRowTaskCount = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For intRowCnt = 0 To intRowTaskCount
                Dim drOMTask As DataRow = dsFlds.Tables("TBLOMTASK").Rows(intRowCnt)
                Dim strCtlID As String = ""

                strCtlID = Trim(FnChkDBNull(drOMTask("CTLID"), "String"))
                Dim strEnable As String = LCase(Trim(FnChkDBNull(drOMTask("ENABLE"), "String")))
                Dim strVisible As String = LCase(Trim(FnChkDBNull(drOMTask("VISIBLE"), "String")))
                Dim strReadOnly As String = LCase(Trim(FnChkDBNull(drOMTask("READONLY"), "String")))
                Dim strRowHide As String = LCase(Trim(FnChkDBNull(drOMTask("ROWHIDE"), "String")))
                Dim strClearCtl As String = LCase(Trim(FnChkDBNull(drOMTask("CLEARCTL"), "String")))
                Dim strFocusToCtrl As String = Trim(FnChkDBNull(drOMTask("FOCUSTOCTRL"), "String"))
                If strCtlID <> "" Then
                    strOMTask = strOMTask & "FnTaskGroupsProp('" & strCtlID & "','" & strEnable & "','" & strVisible & "','" & strReadOnly & "','" & strRowHide & "','" & strClearCtl & "')" & vbCrLf
                    ' ViewState("FocusToCtrl") is overwritten by each qualifying row, so the last
                    ' row that names a focus target wins.
                    If strFocusToCtrl <> "" Then
                        ViewState("FocusToCtrl") = strFocusToCtrl
                    End If
                End If
                drOMTask = Nothing
            Next
            ' When no row has a CTLID, strOMTask is never assigned and Nothing is returned. The
            ' caller's comparison with "" treats Nothing as empty in VB.
            Return strOMTask
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stores the generated script in ViewState("OMTaskGroup") and passes it to ProcRegStartOMTask.
    ''' The second argument is True only when a startup script keyed "OMTask" is already registered
    ''' on the page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strOMTask As String
            strOMTask = FnOMTaskGroupsProp(dsFlds)
            If strOMTask <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = strOMTask
                    Call ProcRegStartOMTask(strOMTask, False)
                Else
                    ViewState("OMTaskGroup") = strOMTask
                    Call ProcRegStartOMTask(strOMTask, True)
                End If
                ' ViewState keeps FocusToCtrl across requests, so a value from an earlier call can
                ' still set the focus when the current rows name no target.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#End Region
#Region "Function to assign user defined captions"
    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName and writes ResValue into its
    ''' first PageCtlCaption child inside xmlDoc. It returns ResValue when the write happened and
    ''' the original strCaptn otherwise.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim blnIsFound As Boolean
        Dim xmlCapnNodeList As System.Xml.XmlNodeList
        Dim xmlCapnNode As System.Xml.XmlNode
        Dim strXPath As String
        Try
            blnIsFound = False
            ' In VB, comparing a string with Nothing treats Nothing as "", so an empty ResValue
            ' also skips the lookup and keeps the default caption.
            If ResValue <> Nothing Then
                strXPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                xmlCapnNode = xmlDoc.SelectSingleNode(strXPath)
                If Not IsNothing(xmlCapnNode) Then
                    xmlCapnNodeList = xmlCapnNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlCapnNodeList.Count > 0 Then
                        xmlCapnNodeList.Item(0).InnerText = ResValue
                        blnIsFound = True
                    End If
                End If
            End If
            If blnIsFound = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

#End Region
#Region "Assign Session value returned from OM"
    ''' <summary>
    ''' evOMSessionValue holds comma-separated "key|value" pairs, and each pair with a non-empty key
    ''' is written into Session. Example: "Br|01,Cur|AB" sets Session("Br")="01" and
    ''' Session("Cur")="AB". Empty pieces, such as one left by a trailing comma, are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim intCount As Integer
            Dim arrMessage() As String
            If FnRtnColValue("evOMSessionValue") <> "" Then
                arrMessage = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For intCount = 0 To arrMessage.Length - 1
                    Dim arrMessageField(2) As String
                    If arrMessage(intCount) <> "" Then
                        arrMessageField = FnSplit(arrMessage(intCount), "|")
                        If arrMessageField(0) <> "" Then
                            Session(arrMessageField(0)) = arrMessageField(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to Split Strings"
    ''' <summary>
    ''' Thin wrapper around the VB Split function. An empty Value gives a one-element array holding
    ''' "", not an empty array.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim arrSeg() As String
            arrSeg = Split(Value, Splitter)
            Return arrSeg
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Control Specific Functions"
    ''' <summary>
    ''' Maps a control id to the list purpose used to reload it: CBODescr uses CLRTYPE and
    ''' CBOReturnReason uses RETRES. Any other id does nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID

                Case "CBODescr"
                    Call FnFillcombo(CBODescr, "CLRTYPE")
                Case "CBOReturnReason"
                    Call FnFillcombo(CBOReturnReason, "RETRES")
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Record modify status check"
    ''' <summary>
    ''' Without IsFrmErrMsg, a pending toolbar change in HdnDynTlBrChange is moved into
    ''' ViewState("DynTlBar") and the hidden field is cleared. This happens only when the change's
    ''' first '#' part differs from ToolTxt. With IsFrmErrMsg, the stored value moves back only when
    ''' its first part equals ToolTxt, and ViewState is then cleared, so the value sits in one place
    ''' at a time.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim arrDynTlBrNw() As String
            Dim arrDynTlBrOld() As String
            If Not IsFrmErrMsg Then
                If HdnDynTlBrChange.Value <> "" Then
                    arrDynTlBrNw = Split(HdnDynTlBrChange.Value, "#")
                    If arrDynTlBrNw(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    arrDynTlBrOld = Split(ViewState("DynTlBar"), "#")
                    If arrDynTlBrOld(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to load combo"

    ''' <summary>
    ''' Asks objOMan for the list items of strPurpose, sending the current entity XML. It then
    ''' rebuilds the dropdown with a leading "&lt;Select&gt;" item and reselects the earlier value
    ''' if it is still present.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim StrSelName, StrSelValue As String
            StrSelName = "<Select>"
            StrSelValue = ""

            Dim dsListItems As DataSet
            Dim tblListItems As DataTable
            Dim nRowIndex As Integer

            ' evDateTime is stamped before serialisation so that the request carries the current
            ' time.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsListItems = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), False), "")

            'Get the current selected item name
            If Not IsNothing(ctrlName.SelectedItem) Then
                ' The current selection is read before Items.Clear, because clearing the items
                ' discards it.
                StrSelName = ctrlName.SelectedItem.Text
                StrSelValue = ctrlName.SelectedItem.Value
            End If

            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If dsListItems.Tables.Count > 0 Then
                tblListItems = dsListItems.Tables(0)
                If tblListItems.Rows.Count > 0 Then
                    For nRowIndex = 0 To tblListItems.Rows.Count - 1
                        ' With two or more columns, column 0 is the text and column 1 the value.
                        ' With a single column, that column supplies both.
                        If tblListItems.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(CStr(tblListItems.Rows(nRowIndex).Item(0)), CStr(tblListItems.Rows(nRowIndex).Item(1))))
                        Else
                            ctrlName.Items.Add(New ListItem(CStr(tblListItems.Rows(nRowIndex).Item(0)), CStr(tblListItems.Rows(nRowIndex).Item(0))))
                        End If
                    Next
                End If
                tblListItems = Nothing
            End If
            ' A blank value selects the "<Select>" item added above. Any other value no longer
            ' in the reloaded list selects nothing.
            If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(StrSelValue, "String"))) Then ctrlName.Items.FindByValue(FnChkDBNull(StrSelValue, "String")).Selected = True

        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to Change the attributes of the fields considering case condition"
    ''' <summary>
    ''' Parses the XML string into a DataSet and sets every column of the first table to Element
    ''' mapping. GetXml then writes each column as a child element rather than an attribute. Blank
    ''' or whitespace-only input returns "".
    ''' </summary>
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String

        Dim dsName As DataSet
        Dim dc As DataColumn

        Try
            If Not Trim(HdnCtlName) = "" Then
                dsName = New DataSet
                dsName = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each dc In dsName.Tables(0).Columns
                    dc.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = dsName.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If

            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Collecting stacked keyfield values"
    '**********************************************************************************
    '   Event Name      : ProcRetKeyFldValFrmSes()
    '   Created date    :   23-May_2005
    '   Parameters      : Value in Session stacked by Delimiter
    '   Return          :
    '   fucntion        : Collects stacked keyfield values from Session
    '                     and assigns it to Entity Variables for disp-
    '                     laying to the user
    '   Calling object  : Toolbar
    '**********************************************************************************
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            'Obtain the key values from the key words
            'Assign the key values to entity variables for display
            Dim arrStr() As String
            Dim intIntCount As Integer
            Dim intCount As Integer
            Dim strToolBtn As String

            ' Parts 0 and 1 are not read here; part 2 is the toolbar code. Parts 3 to 7 fill the
            ' lodgement date, description combo, instrument number, bank id and amount in that
            ' order. A shorter array fills only the parts it has, and parts past 7 are ignored.
            arrStr = Split(KeyWords, StrSeperator)
            intIntCount = arrStr.Length - 1

            For intCount = 3 To intIntCount
                Select Case intCount
                    Case 3
                        Me.TTDLodgementdate.Text = arrStr(3)
                    Case 4
                        Me.CBODescr.SelectedValue = arrStr(4)
                    Case 5
                        Me.TXTInstrNo.Text = arrStr(5)
                    Case 6
                        Me.TXTBnkID.Text = arrStr(6)
                    Case 7
                        Me.TXTTxnAmount.Text = arrStr(7)

                End Select
            Next
            ' to identify the tlbar btn key words are stacked into session by Toolbar
            ' by comparing the collected key words
            If arrStr.Length > 2 Then
                strToolBtn = arrStr(2)
                Select Case strToolBtn

                    ' "C" runs toolbar action "M" while ToolTxt keeps "C". An empty code becomes
                    ' "Z" for both. Example: with parts "x", "y", "C", FnToolbarActions("M", True)
                    ' runs and ToolTxt holds "C".
                    Case "C"
                        ToolTxt.Value = arrStr(2)
                        Call FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        Call FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = arrStr(2)
                        Call FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three pieces no toolbar action is run; only ToolTxt is set to "Z".
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Session Handling"

    ''' <summary>
    ''' Takes the first letter of ViewState("OprtnTagTemp") when it is set, otherwise of evOprtnTag,
    ''' and stores it in Session("ParentPgAction"). A leading "G" is stored as "N". Example: "GA"
    ''' stores "N" and "MX" stores "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            'Check if the Operation Tag is having Global Tag
            'if so assign 'N' it to session ,so that an entry can be added in the itemised table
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
        Catch ex As Exception
            Throw
        End Try
    End Function

    '**********************************************************************************
    '   Event Name      : FnRetSessionVar
    '   Created date    : 03-Feb-2010
    '   Parameters      : None
    '   Return          : Sting Value - string contains the return value
    '   fucntion        : This function assigns Stacked Session value
    '   Calling object  :
    '   Calling         : FnSaveValues
    '**********************************************************************************
    Public Function FnRetSessionVar()
        ' Screen type "V" forces ToolTxt to "V". Otherwise ToolTxt takes the letter
        ' FnAsgnSessionVar left in Session("ParentPgAction"). That letter becomes the operation
        ' tag before FnAssignToDataset runs.
        Try

            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                'get the current operation stacked in the various data entry screens
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Call FnAssignToDataset()

        Catch ex As Exception
            Throw
        End Try

    End Function
#End Region
#Region "Overridden Functions Execution"
    'Function to Save Values
    Public Function FnSaveValues()
        ' Order matters here. FnAssignToDataset runs first, then the timestamp, and then the
        ' serialised entity goes to FnSetToDB. arrList(1) is read back into ColnEntVar and dsFlds,
        ' arrList(0) is returned, and user actions run last. arrList is late-bound, so the call
        ' must return at least two elements.
        Try
            Dim arrList As Object
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrList = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrList(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = arrList(0)
            Call FnExecuteTask(False) '' For exceuting user actions
        Catch
            Throw
        End Try
    End Function
    'Function to Fetch Values
    Public Function FnRetValues() As String

        Dim arrList As Object '' For fetching return data from  function

        ' The values are loaded into the dataset and stamped before serialisation; the fetched XML
        ' then refills the entity variables before user actions run.
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrList = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FnGetEntityXML(arrList(1), ColnEntVar, dsFlds, StrRtnErrMsg)
            FnRetValues = arrList(0)
            Call FnExecuteTask(False) '' For exceuting user actions
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String

        Dim arrList As Object '' For fetching all the  unauthorised data 
        ' The body matches FnRetValues, calling FnFetchFrmDB and FnGetEntityXML. Any difference in
        ' what comes back depends only on the entity values set before the call.
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrList = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FnGetEntityXML(arrList(1), ColnEntVar, dsFlds, StrRtnErrMsg)
            FnGetUnauthorised = arrList(0)
            Call FnExecuteTask(False) '' For exceuting user actions
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetHistoryValues() As String
        Dim arrList As Object '' For fetching history of changes from database table 
        ' The body is the same as FnRetValues. The result is decided by the entity values already
        ' present when the call is made.
        Try
            Call FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrList = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FnGetEntityXML(arrList(1), ColnEntVar, dsFlds, StrRtnErrMsg)
            FnGetHistoryValues = arrList(0)
            Call FnExecuteTask(False) '' For exceuting user actions
        Catch
            Throw
        End Try
    End Function
    'Function to Fetch Draft Values
    Public Function FnGetDraftValues() As String

        Dim arrList As Object '' For fetching last drafted data from user data table
        ' The body is the same as FnRetValues. arrList(0) is returned and arrList(1) refills the
        ' entity variables.
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrList = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FnGetEntityXML(arrList(1), ColnEntVar, dsFlds, StrRtnErrMsg)
            FnGetDraftValues = arrList(0)
            Call FnExecuteTask(False) '' For exceuting user actions
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
