' Code-behind for a web page that edits billing-record status: it builds the page's menu, screen,
' path and access-rights header, loads and restores key fields, fills dropdowns, and drives the
' toolbar's save, fetch and delete requests. Each request copies the page into the shared fields
' dataset dsFlds, stamps evDateTime, sends it as XML to objOMan, parses the XML reply back into
' dsFlds and runs FnExecuteTask(False). Toolbar state travels through ToolTxt, the evOprtnTag
' column, ViewState entries and Session keys. Some of those Session keys are prefixed with the
' screen ID, so pages that call one another can hand state back and forth.
Imports System.Xml
Imports System.Web.UI.WebControls

Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

    'DO NOT DELETE THIS LIST
    'Operation Tags:-
    '================
    'G - Get Page
    'N - New Request
    'S - Save Values
    'D - Delete Values
    'H - History
    'R or Q - Query Data (Not Used)
    'A - Authorize data (Not Used)
    'U - UnAuthorize data
    'C - Copy data
    'F - Draft
    'I - Insert After
    'M - Modify Request
    'U - Save to 
    'ctlid :CONTROL Collection ID (ex:CONTAINER_1)
    '----------------------------------------------------------------'
    '___________________ F U N C T I O N S ________________________'
    '----------------------------------------------------------------'

    'START : TT CODE '
    '----------------------------------------------------------------'
    'Function Name          :   FnInitScrSessions '
    'Arguments           :  None'
    'Function Purpose    : Initialising the Screen Values'
    '----------------------------------------------------------------'
    Private Function FnInitScrSessions()
        ' Builds the pipe-delimited header "MENUID|SCRID|MENUPATH|ACCESSRIGHTS" in
        ' HdnPageQryStrVal. Each part comes from its query string when that is non-empty, and
        ' otherwise from the same position of the previous hidden value, so a postback without
        ' query strings keeps the values it had.
        Try
            Dim StrValuetoHdnCtrl As String
            ' The old value is kept here because the first assignment below overwrites the hidden
            ' field before the later parts read from it.
            StrValuetoHdnCtrl = HdnPageQryStrVal.Value
            ''CHECK FOR MENU ID  QUERY STRING'
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = CStr(Request.QueryString("MID")) & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrValuetoHdnCtrl, EnumHdrEntities.MENUID) & "|"
            End If

            ''CHECK FOR SCR ID  QUERY STRING'
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value += CStr(Request.QueryString("SCR")) & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrValuetoHdnCtrl, EnumHdrEntities.SCRID) & "|"
            End If
            ''CHECK FOR MENU PATH  QUERY STRING'
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value += CStr(Request.QueryString("MPT")) & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrValuetoHdnCtrl, EnumHdrEntities.MENUPATH) & "|"
            End If
            ''CHECK FOR ACTION  QUERY STRING'
            If Request.QueryString("ACR") <> "" Then
                ' The access-rights part is the last one, so no trailing "|" is added.
                HdnPageQryStrVal.Value += CStr(Request.QueryString("ACR"))
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrValuetoHdnCtrl, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag takes the access rights only when that part is non-empty; otherwise it
            ' keeps its earlier value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    'Function for CheckBox and Radio Button Values
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        ' Uses late binding on Checked, so this works for any control that has that property, such
        ' as a CheckBox or a RadioButton; returns "Y" or "N".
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

    'Function for Setting CheckBox and Radio Button Values
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only the exact value "Y" checks the control; "y", "", or any other text clears it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function

    ''''''''''''This function checks for dbnull value and changes to relavent formating'''''''''''''''
    Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' A DBNull becomes "" for String and 0 for the numeric type names. Other type names
            ' leave the value as it is, and the line-break removal below then turns it into text.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If

                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select

            ' CR/LF pairs are removed first, then lone CR and LF, so a line break never leaves a
            ' stray character. For example, "AB" & vbCrLf & "C " comes back as "ABC".
            strValue = Replace(strValue, Chr(13) & Chr(10), "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A missing CHILD query string or "NO" marks a normal page, and "YES" marks a child page. Any
    ''' other value leaves IsChildPage unchanged, and the result is saved in ViewState for later
    ''' postbacks.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If (Request.QueryString("CHILD") Is Nothing) = True Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            Me.ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        Finally

        End Try
    End Function

    ' After saving child it uses parent/child Action permissions to Toolbar of parent page
    Private Function FnGetItAction()
        Try
            ' The session keys are prefixed with this screen's ID, so each screen reads only the
            ' values left for it.
            Dim tempQstr = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If (Not Session(tempQstr & "PrntTlBarAXN") Is Nothing) Then
                If (Not Session(tempQstr & "CALLED") Is Nothing) Then
                    ' Only when both entries exist is the operation tag replaced by the parent
                    ' toolbar action and the key fields restored from the stored string.
                    FnChangeColValues("evOprtnTag", Session(tempQstr & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(tempQstr & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns each TBLOMTASK row with a non-empty CTLID into one client-script call line,
    ''' FnTaskGroupsProp('id','enable','visible','readonly','rowhide','clearctl'), ending with CrLf.
    ''' Returns Nothing when no row qualifies.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim StrRtn As String
            Dim StrVisible, StrReadOnly, StrRowHide, StrEnable, StrClearCtl, StrCtlID, StrFocusToCtrl As String
            Dim intTlbRwCnt As Integer = 0

            For intTlbRwCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim tlbDrow As DataRow
                tlbDrow = dsFlds.Tables("TBLOMTASK").Rows(intTlbRwCnt)
                StrCtlID = ""
                StrCtlID = Trim(FnChkDBNull(tlbDrow("CTLID"), "String"))
                ' The flag values are lower-cased while the control ID keeps its case. For
                ' example, CTLID "TXTBrID" with ENABLE "N" gives
                ' FnTaskGroupsProp('TXTBrID','n',...).
                StrEnable = LCase(Trim(FnChkDBNull(tlbDrow("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(tlbDrow("VISIBLE"), "String")))
                StrReadOnly = LCase(Trim(FnChkDBNull(tlbDrow("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(tlbDrow("ROWHIDE"), "String")))
                StrClearCtl = LCase(Trim(FnChkDBNull(tlbDrow("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(tlbDrow("FOCUSTOCTRL"), "String"))
                If StrCtlID <> "" Then
                    StrRtn += "FnTaskGroupsProp('" & StrCtlID & "','" & StrEnable & "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClearCtl & "')" & vbCrLf
                    ' When several qualifying rows name a focus control, the last one read is the
                    ' one kept.
                    If StrFocusToCtrl <> "" Then Me.ViewState("FocusToCtrl") = StrFocusToCtrl
                End If
                tlbDrow = Nothing
            Next
            Return StrRtn
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            ' An empty result (Nothing compares equal to "") skips both registration and focus.
            Dim StrData As String = FnOMTaskGroupsProp(dsFlds)
            If StrData <> "" Then
                ' The script is saved in ViewState either way. The second argument tells
                ' ProcRegStartOMTask whether an "OMTask" startup script is already registered.
                If Not IsStartupScriptRegistered("OMTask") = True Then
                    Me.ViewState("OMTaskGroup") = StrData
                    ProcRegStartOMTask(StrData, False)
                Else
                    Me.ViewState("OMTaskGroup") = StrData
                    ProcRegStartOMTask(StrData, True)
                End If
                ' ViewState survives postbacks, so a focus target stored on an earlier request can
                ' still apply here.
                If Me.ViewState("FocusToCtrl") <> Nothing Then SetFocus(CStr(Me.ViewState("FocusToCtrl")))
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName and writes ResValue into that
    ''' row's first PageCtlCaption, changing xmlDoc in place. Returns ResValue when the update
    ''' happened and strCaptn otherwise.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim blnFound As Boolean = False
            Dim strValue As String
            ' An empty ResValue compares equal to Nothing, so an empty resource value never
            ' overwrites a caption.
            If ResValue <> Nothing Then
                'Selecting Caption Value
                strValue = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim XnSelect As XmlNode = xmlDoc.SelectSingleNode(strValue)
                If Not IsNothing(XnSelect) Then
                    Dim xnlValue As XmlNodeList = XnSelect.ParentNode.SelectNodes("PageCtlCaption")
                    If xnlValue.Count > 0 Then
                        xnlValue.Item(0).InnerText = ResValue
                        blnFound = True
                    End If
                End If
            End If
            'If value is not found Return the Arg Value given
            If blnFound = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads evOMSessionValue as comma-separated "key|value" pairs and copies each one into
    ''' Session. For example, "A|1,B|2" sets Session("A")="1" and Session("B")="2".
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim NoOfRows As Integer
            Dim intRwCnt As Integer
            Dim arStrRows() As String
            If FnRtnColValue("evOMSessionValue") <> "" Then
                arStrRows = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                NoOfRows = arStrRows.Length - 1

                For intRwCnt = 0 To NoOfRows
                    ' Empty entries, such as the one left by a trailing comma, are skipped, and so
                    ' is a pair with an empty key.
                    If arStrRows(intRwCnt) <> "" Then
                        Dim arStrCols(2) As String
                        ' Split returns a new array, so the size given on the Dim line does not
                        ' limit how many parts are returned.
                        arStrCols = FnSplit(arStrRows(intRwCnt), "|")
                        If arStrCols(0) <> "" Then Session(arStrCols(0)) = arStrCols(1)
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim ArtValue() As String
            ArtValue = Split(Value, Splitter)
            Return ArtValue
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the work tied to one control ID; only CBOInstrStat has a task, which refills it with
    ''' the "Stat" list. Other IDs do nothing.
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
    ''' Moves the dynamic-toolbar value HDNDynTlBrChange ("action#...") between the hidden field and
    ''' ViewState.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            ' On a normal call, a value made for an action other than the current ToolTxt is moved
            ' into ViewState and the field is cleared. For example, "M#..." while ToolTxt is "S"
            ' is moved.
            If IsFrmErrMsg = False Then
                If HDNDynTlBrChange.Value <> "" Then
                    Dim StrArDynBarPlc() As String
                    StrArDynBarPlc = Split(HDNDynTlBrChange.Value, "#")
                    If StrArDynBarPlc(0) <> ToolTxt.Value Then
                        Me.ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' On the error-message path, a stored value is put back into the hidden field only
                ' when its action again matches ToolTxt, and the stored copy is then cleared.
                If Me.ViewState("DynTlBar") <> "" Then
                    Dim StrArDynBarPlc() As String
                    StrArDynBarPlc = Split(CStr(Me.ViewState("DynTlBar")), "#")
                    If StrArDynBarPlc(0) = ToolTxt.Value Then
                        HDNDynTlBrChange.Value = CStr(Me.ViewState("DynTlBar"))
                        Me.ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#Region "Dropdown BindingS"
    ''' <summary>
    ''' Reloads a dropdown from the list that objOMan returns for strPurpose and keeps the user's
    ''' earlier selection when that value is still offered.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim dsTmp As DataSet
            Dim StrCtrlText As String = "<Select>"
            Dim StrCtrlValue As String = ""
            Dim intRowCnt As Integer
            Dim tblCtrlHd As DataTable
            Dim XMLStrVal As String

            ' The timestamp is set before the XML request is built, so the request carries the
            ' current date and time, formatted as the date, two spaces, then the time of day.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            XMLStrVal = objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            dsTmp = objTdll.FnXMLToDS(XMLStrVal, "")

            ' The current selection is read before Items.Clear, because clearing loses it.
            If Not IsNothing(ctrlName.SelectedItem) Then
                StrCtrlText = ctrlName.SelectedItem.Text
                StrCtrlValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' The "<Select>" entry with an empty value always comes first, so nothing is picked
            ' when no earlier value matches.
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If dsTmp.Tables.Count > 0 Then
                tblCtrlHd = dsTmp.Tables(0)
                If tblCtrlHd.Rows.Count > 0 Then
                    For intRowCnt = 0 To tblCtrlHd.Rows.Count - 1
                        ' With two or more columns, column 0 is the text and column 1 is the
                        ' value. With one column, it serves as both.
                        If tblCtrlHd.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(tblCtrlHd.Rows(intRowCnt).Item(0), tblCtrlHd.Rows(intRowCnt).Item(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(tblCtrlHd.Rows(intRowCnt).Item(0), tblCtrlHd.Rows(intRowCnt).Item(0)))
                        End If
                    Next
                End If
                tblCtrlHd = Nothing
            End If
            ' The saved value goes through FnChkDBNull, so line breaks and outer spaces are
            ' stripped before it is matched.
            If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(StrCtrlValue, "String"))) Then ctrlName.Items.FindByValue(FnChkDBNull(StrCtrlValue, "String")).Selected = True
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Splits the key string on StrSeperator. Fields 3 to 7 fill branch, product, account, up-to
    ''' date and value date, and field 2 chooses the toolbar action. Fields 0 and 1 are not used
    ''' here.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrValue() As String
            Dim intI As Integer
            Dim intLength As Integer
            StrValue = Split(KeyWords, StrSeperator)
            intLength = StrValue.Length - 1
            ' Starting at 3 and stopping at the last index fills only the fields that are present;
            ' fields past index 7 are ignored.
            For intI = 3 To intLength Step 1
                Select Case intI
                    Case 3
                        TXTBrID.Text = StrValue(3).ToString
                    Case 4
                        TXTBRSPrdId.Text = StrValue(4).ToString
                    Case 5
                        TXTBRSAcctID.Text = StrValue(5).ToString
                    Case 6
                        TTDUptoDate.Text = StrValue(6).ToString()
                    Case 7
                        TTDValuedt.Text = StrValue(7).ToString()
                End Select
            Next
            If StrValue.Length > 2 Then
                ' "C" is kept in ToolTxt, but the toolbar is set up as for "M". An empty action
                ' becomes "Z". For example, a five-field string with "C" third fills TXTBrID and
                ' TXTBRSPrdId, and FnToolbarActions gets "M".
                Select Case StrValue(2)
                    Case "C"
                        ToolTxt.Value = StrValue(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrValue(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three fields there is no action position, so "Z" is set but
                ' FnToolbarActions is not called.
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function

    '*****************   T O O L   B A R   F U N C T I O N S   B E G I N ********************************************
    '*************************************************************************************************
    'Procedure Name       :   FnAsgnSessionVar 
    'Description          :   Assigning Querystring Operation Tag to Session
    'Function Inputs      :   None
    'Function Returns     :   Nothing
    '*************************************************************************************************
    Public Function FnAsgnSessionVar()
        ' Takes the first letter of the pending operation tag and stores it as the parent's action
        ' for FnRetSessionVar to restore. The ViewState OprtnTagTemp value comes before evOprtnTag
        ' when it is set.
        Try
            ''General Take the Toolbar Operation Tag''
            ''Assign the stripped Querystring to Session Variable''
            If Me.ViewState("OprtnTagTemp") <> Nothing Then
                ' "G" (Get Page) is stored as "N" (New Request), so returning to the parent
                ' reopens it as a new request.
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
        Catch
            Throw
        End Try
    End Function

    '*************************************************************************************************
    'Procedure Name       :   FnRetSessionVar 
    'Description          :   Retrieving Session Variable
    'Function Inputs      :   None
    'Function Returns     :   Nothing
    '*************************************************************************************************
    Public Function FnRetSessionVar()
        Try
            '''' Concat the Necesary Operation Tag from Session Variable with Stripped Querystring and assiging it back to the opertation tag
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            ' The tag is written into evOprtnTag before FnAssignToDataset, so the dataset carries
            ' the restored action.
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    '*************************************************************************************************
    'Function Name :  FnSave
    'Purpose       :  Save the Records into DB
    'Function Inputs    : 
    'Function Returns   : 
    '*************************************************************************************************
    Public Function FnSaveValues()
        ' The order matters: page values go into dsFlds first, then the timestamp, then the XML
        ' request.
        Try
            Dim ReturnVal() As String
            FnAssignToDataset()
            '''' Assign the Date Time Stamp 
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' FnSetToDB returns an array. Element 1 is the XML reply, parsed back into dsFlds, and
            ' element 0 is returned to the caller.
            ReturnVal = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ''''' Retrieve the Returned XML Message Parse to Dataset
            objXmlMsg.FuncGetXMLString(ReturnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' FnExecuteTask runs after the reply has been merged into dsFlds, so it works on the
            ' server's values.
            FnExecuteTask(False)
            Return ReturnVal(0)
        Catch
            Throw
        End Try
    End Function

    '*************************************************************************************************
    'Function Name :  FnRet
    'Purpose       :  Select the Values from the DB
    'Function Inputs    : 
    'Function Returns   : 
    '*************************************************************************************************
    Public Function FnRetValues() As String
        ' Follows the same sequence as FnSaveValues but uses FnFetchFrmDB, so the reply fills
        ' dsFlds with the fetched record.
        Try
            Dim ReturnVal() As String
            FnAssignToDataset()
            '''' Assign the Date Time Stamp 
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ReturnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ''''' Retrieve the Returned XML Message Parse to Dataset
            objXmlMsg.FuncGetXMLString(ReturnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteTask(False)
            Return ReturnVal(0)
        Catch
            Throw
        End Try
    End Function

    '*************************************************************************************************
    'Function Name :  FnGetUnauthorised
    'Purpose       :  Get values for Unauthorise Request
    'Function Inputs    : 
    'Function Returns   : 
    '*************************************************************************************************
    Public Function FnGetUnauthorised() As String
        Try
            Dim ReturnVal() As String
            FnAssignToDataset()
            '''' Assign the Date Time Stamp 
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ''''' Retrieve the Returned XML Message Parse to Dataset
            ReturnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' When the reply part is Nothing or empty, nothing is parsed, FnExecuteTask is not
            ' run, and the function ends without returning a value.
            If ReturnVal(1) <> Nothing Then
                objXmlMsg.FuncGetXMLString(ReturnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
                FnExecuteTask(False)
                Return ReturnVal(0)
            End If
        Catch
            Throw
        End Try
    End Function

    '*************************************************************************************************
    'Function Name :  FnGetHistoryValues
    'Purpose       :  Get HISTORY(List) Request
    'Function Inputs    : 
    'Function Returns   : 
    '*************************************************************************************************
    Public Function FnGetHistoryValues() As String
        ' Uses the same fetch call and reply handling as FnRetValues; the request is told apart
        ' only by what dsFlds already holds.
        Try
            Dim ReturnVal() As String
            FnAssignToDataset()
            '''' Assign the Date Time Stamp 
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ''''' Retrieve the Returned XML Message Parse to Dataset
            ReturnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ReturnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteTask(False)
            Return ReturnVal(0)
        Catch
            Throw
        End Try
    End Function

    '*************************************************************************************************
    'Function Name :  FnGetDraftValues
    'Purpose       :  Get values for Draft Request
    'Function Inputs    : 
    'Function Returns   : 
    '*************************************************************************************************
    Public Function FnGetDraftValues() As String
        ' Same fetch sequence as FnRetValues, with the reply merged into dsFlds before
        ' FnExecuteTask runs.
        Try
            Dim ReturnVal() As String
            FnAssignToDataset()
            '''' Assign the Date Time Stamp 
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ''''' Retrieve the Returned XML Message Parse to Dataset
            ReturnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ReturnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteTask(False)
            Return ReturnVal(0)
        Catch
            Throw
        End Try
    End Function

    '*************************************************************************************************
    'Function Name :  FnDel
    'Purpose       :  Delete the Values from the DB
    'Function Inputs    : 
    'Function Returns   : 
    '*************************************************************************************************
    Public Function FnDeleteValues() As String
        ' Same sequence as FnSaveValues, but the request goes to FnDeleteFrmDB. The reply is still
        ' merged into dsFlds so the page reflects what the server returned.
        Try
            Dim ReturnVal() As String
            FnAssignToDataset()
            '''' Assign the Date Time Stamp 
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ReturnVal = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ''''' Retrieve the Returned XML Message Parse to Dataset
            objXmlMsg.FuncGetXMLString(ReturnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteTask(False)
            Return ReturnVal(0)
        Catch
            Throw
        End Try
    End Function

End Class
