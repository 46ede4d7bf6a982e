' Helper routines for a bills-payable entry page that move values between page controls, Session,
' ViewState and the DataSet dsFlds. FnInitDataset builds dsFlds with one empty row per table. The
' save, fetch and delete functions each copy page values into it, stamp evDateTime and turn it
' into an XML request for objOMan. They then pass element 1 of the reply back through objXmlMsg
' before running FnExecuteTask. Rows of TBLOMTASK become client script calls and a focus target,
' registered under the key OMTask. Toolbar actions travel through Session: FnAsgnSessionVar stores
' a one-letter action, FnRetSessionVar restores it, and FnGetItAction with ProcRetKeyFldValFrmSes
' loads a key string left by a calling screen into the key text boxes.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Xml
Imports Lannovex.FrameWork
Imports TA = TTDataAccess
Imports DAL_BRS
Imports OM_BRS
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.Web.UI.WebControls.WebControl
Imports System.IO

#End Region


Partial Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page


#Region "DECLARATIONS"


#End Region


    'DEVELOPER_CODE_START##DO NOT DELETE OR MODIFY THIS LINE
    'DEVELOPER_CODE_END##DO NOT DELETE OR MODIFY THIS LINE


#Region " FUNCTION TO READ AND SET CONTROL PROPERTIES AT RUNTIME "

    ''' <summary>
    ''' Checked is read late-bound, so Ctrl may be any object that exposes a Checked property. The
    ''' result is "Y" when it is True and "N" otherwise, which are the same flags FnSetBlnValue
    ''' accepts.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            If Ctrl.Checked = True Then
                FnRtnBlnValue = "Y"
            Else
                FnRtnBlnValue = "N"
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Inverse of FnRtnBlnValue: only the exact string "Y" checks the control. "y", "N", "" or any
    ''' other value unchecks it. Ctrl is an Object, so Checked is resolved at run time.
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

    ''' ---------------------------------------------------------------------------------
    ''' Function: FnChkDBNull
    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''  FnChkDBNull: Function  to check if value retrieved is DBNull 
    ''' </summary>
    ''' <param name="strValue">Value to be determined</param>
    ''' <param name="StrType">The data object string type of the value</param>
    ''' ---------------------------------------------------------------------------------
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Dim Str As String
        Try
            ' The type name is trimmed and upper-cased before matching, so " int32 " and "Int32"
            ' take the same branch. Any type name not listed leaves a DBNull value untouched.
            Str = UCase(Trim(StrType))
            Select Case Str
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                ' For the numeric types a DBNull becomes 0, and the Replace calls below turn it
                ' into the string "0", so callers still receive text.
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select

            ' Every CR and LF is removed and the result trimmed. For example, "ab" & vbCrLf & " cd
            ' " comes back as "ab cd".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            FnChkDBNull = Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    '''-------------------------------------------------------------------------
    ''' Function: FnVerifyChildPage
    '''-------------------------------------------------------------------------
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD parameter means a top-level page. "YES" and "NO" are matched
            ' case-sensitively, and any other value leaves IsChildPage as it already was.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If
            ' Kept in ViewState so the flag outlives the query string on later postbacks.
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Sub:	FnGetItAction
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''  Called by :  Page_Load
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function FnGetItAction()
        Try
            Dim QryStrVal As String
            ' Session keys are prefixed with the screen ID taken from the hidden query-string
            ' value, so each screen reads its own PrntTlBarAXN and CALLED entries.
            QryStrVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' Nothing happens unless both entries exist. The PrntTlBarAXN value is written into
            ' evOprtnTag before ProcRetKeyFldValFrmSes runs, because that routine may call
            ' FnToolbarActions with the same session-driven action.
            If Not Session(QryStrVal & "PrntTlBarAXN") Is Nothing Then
                If Not Session(QryStrVal & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(QryStrVal & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(QryStrVal & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function: Set the Properties of OM Tasks 
    ''' -----------------------------------------------------------------------------
    ''' <remarks> 
    ''' Created Date : 16th Nov,2005
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        ' Builds one client script line per TBLOMTASK row that has a non-empty CTLID. For example,
        ' CTLID "TXTBrID" with ENABLE "N" and VISIBLE "Y" yields
        ' FnTaskGroupsProp('TXTBrID','n','y',...) followed by CRLF.
        Dim OMTaskRows As DataRow
        Dim CtrlID As String
        Dim CtrlEnable As String
        Dim CtrlVisible As String
        Dim CtrlReadonly As String
        Dim CtrlRowHide As String
        Dim CtrlClearCtrl As String
        Dim CtrlFocusToCtrl As String
        Try
            For Each OMTaskRows In dsFlds.Tables("TBLOMTASK").Rows
                CtrlID = ""
                ' The blank row FnInitDataset adds to TBLOMTASK has a DBNull CTLID. FnChkDBNull
                ' turns that into "", so the row is skipped. The flag columns are lower-cased,
                ' while CTLID and FOCUSTOCTRL keep their case because they name controls.
                CtrlID = Trim(FnChkDBNull(OMTaskRows("CTLID"), "String"))
                CtrlEnable = LCase(Trim(FnChkDBNull(OMTaskRows("ENABLE"), "String")))
                CtrlVisible = LCase(Trim(FnChkDBNull(OMTaskRows("VISIBLE"), "String")))
                CtrlReadonly = LCase(Trim(FnChkDBNull(OMTaskRows("READONLY"), "String")))
                CtrlRowHide = LCase(Trim(FnChkDBNull(OMTaskRows("ROWHIDE"), "String")))
                CtrlClearCtrl = LCase(Trim(FnChkDBNull(OMTaskRows("CLEARCTL"), "String")))
                CtrlFocusToCtrl = Trim(FnChkDBNull(OMTaskRows("FOCUSTOCTRL"), "String"))

                If CtrlID <> "" Then
                    FnOMTaskGroupsProp = FnOMTaskGroupsProp & "FnTaskGroupsProp('" & CtrlID & "','" & CtrlEnable & "','" & CtrlVisible & "','" & CtrlReadonly & "','" & CtrlRowHide & "','" & CtrlClearCtrl & "')" & vbCrLf
                    ' FOCUSTOCTRL is not part of the script line; it goes to ViewState and
                    ' SetFocus instead. When several rows name a focus control, the last one wins.
                    If CtrlFocusToCtrl <> "" Then
                        ViewState("FocusToCtrl") = CtrlFocusToCtrl
                        SetFocus(CtrlFocusToCtrl)
                    End If

                End If
            Next
            ' With no qualifying rows the result is still Nothing. VB string comparison treats
            ' Nothing as equal to "", so FnGetOMTaskGroup then registers nothing.
            Return FnOMTaskGroupsProp

        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function: To register the Start up script for OMtask
    ''' -----------------------------------------------------------------------------
    ''' <remarks> 
    ''' Created Date : 16th Nov,2005
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Dim OMTaskGroup As String
        Try
            OMTaskGroup = FnOMTaskGroupsProp(dsFlds)
            ' Both branches keep the script in ViewState. The second argument tells
            ' ProcRegStartOMTask whether a startup script with key OMTask is already registered on
            ' this request.
            If OMTaskGroup <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = OMTaskGroup
                    ProcRegStartOMTask(OMTaskGroup, False)
                Else
                    ViewState("OMTaskGroup") = OMTaskGroup
                    ProcRegStartOMTask(OMTaskGroup, True)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the DETAIL/Table entry whose PageCtlName equals StrName and overwrites its first
    ''' PageCtlCaption with ResValue. Returns ResValue only when that write happened; otherwise it
    ''' returns the passed strCaptn.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim blnMatchFound As Boolean
        Dim AddNewNode As XmlNodeList
        Dim objSingleNode As XmlNode
        Try
            blnMatchFound = False

            ' VB compares "" as equal to Nothing, so an empty ResValue skips the lookup and leaves
            ' strCaptn as the result.
            If ResValue <> Nothing Then
                objSingleNode = xmlDoc.SelectSingleNode("DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName")
                If Not IsNothing(objSingleNode) Then
                    AddNewNode = objSingleNode.ParentNode.SelectNodes("PageCtlCaption")
                    ' A matching Table entry without a PageCtlCaption child counts as no match.
                    If AddNewNode.Count > 0 Then
                        AddNewNode.Item(0).InnerText = ResValue
                        blnMatchFound = True
                    End If
                End If
            End If
            If blnMatchFound = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ''' -----------------------------------------------------------------------------
    ''' Sub:		FnAssgnSessValFrmOM
    ''' -----------------------------------------------------------------------------
    Private Function FnAssgnSessValFrmOM()
        Try
            'Check where we need to pass the values
            Dim lsvSessVal() As String
            Dim lsvRow() As String
            Dim lsvCount As Integer
            Dim lsvVar As Integer
            ' evOMSessionValue holds comma-separated name|value pairs. For example,
            ' "BrID|01,Mode|Z" sets Session("BrID") to "01" and Session("Mode") to "Z". Empty
            ' entries, such as one after a trailing comma, and pairs with an empty name are
            ' skipped.
            If FnRtnColValue("evOMSessionValue") <> "" Then
                lsvSessVal = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                lsvCount = lsvSessVal.Length - 1
                For lsvVar = 0 To lsvCount
                    If lsvSessVal(lsvVar) <> "" Then
                        ReDim lsvRow(2)
                        lsvRow = FnSplit(lsvSessVal(lsvVar), "|")
                        If lsvRow(0) <> "" Then
                            Session(lsvRow(0)) = lsvRow(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper over the VB Split function; an empty Value gives a one-element array holding
    ''' "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

#Region " Control Specific Task Handlers "

    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Select Case CtlID


        End Select
    End Function

#End Region


    ''' -----------------------------------------------------------------------------
    ''' Sub: Set or get the Record modification LOG message and status value
    ''' -----------------------------------------------------------------------------
    ''' <param name="IsFrmErrMsg"></param>
    ''' <remarks> 
    ''' Called From :  Page_load 
    ''' Created Date 31 Aug 2005
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            ' Sub used to set a new record modification status value
            ' and store it in ViewState
            If IsFrmErrMsg = False Then
                ' Message stored in the Hidden field will be processed
                If HdnDynTlBrChange.Value <> "" Then
                    Dim StrTemp() As String
                    ' The first '#'-separated field of the hidden message is compared with
                    ' ToolTxt.Value. When they differ, the whole message moves into
                    ' ViewState("DynTlBar") and the hidden field is emptied, so it is not posted
                    ' again.
                    StrTemp = Split(HdnDynTlBrChange.Value, "#")
                    ' Check if the current record belongs to the one 
                    ' already in the hidden field
                    If StrTemp(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        ' The hidden field is cleared
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            ElseIf IsFrmErrMsg = True Then
                ' This is the path taken after an error message. If the stored message's first
                ' field matches ToolTxt.Value, for example "M#..." with ToolTxt "M", it goes back
                ' into the hidden field and the ViewState copy is cleared. That way it is restored
                ' only once.
                If ViewState("DynTlBar") <> "" Then
                    Dim StrTemp() As String
                    StrTemp = Split(CType(ViewState("DynTlBar"), String), "#")
                    If StrTemp(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = CType(ViewState("DynTlBar"), String)
                        'Once the record modification status is passed
                        'the view state is set to nothing
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ' This sub would pass the parameters other than the those contained in Var(0)
    ' In the current case, when this procedure is called, Var(0) has already been
    ' passed to the Screen's text box by the Calling Screen. 
    'Sub: ProcRetKeyFldValFrmSes(KeyWords) -------------------------------------------
    '''  Called by :  FnGetItAction 
    '''  Created Date : 20 Oct,2005
    ''' -----------------------------------------------------------------------------

    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim strVar() As String
            ' KeyWords is split on StrSeperator. Positions 0 and 1 are not read here, position 2
            ' holds the action, and positions 3 to 7 fill TXTBrID, TXTBRSPrdID, TXTBRSAcctId,
            ' BPAFrmDt and BPAToDt in that order.
            strVar = Split(KeyWords, StrSeperator)
            Dim i, C As Integer
            C = strVar.Length - 1

            ' The loop runs from 3 to the last index, so a key string of five parts fills only
            ' TXTBrID and TXTBRSPrdID. Parts beyond index 7 match no Case and are ignored.
            For i = 3 To C
                Select Case i

                    Case 3
                        CType(TXTBrID, TTtext.FRW.TTtext).text = strVar(3).ToString

                    Case 4
                        CType(TXTBRSPrdID, TTtext.FRW.TTtext).text = strVar(4).ToString

                    Case 5
                        CType(TXTBRSAcctId, TTtext.FRW.TTtext).text = strVar(5).ToString

                    Case 6
                        CType(BPAFrmDt, TTtext.FRW.TTtext).text = strVar(6).ToString

                    Case 7
                        CType(BPAToDt, TTtext.FRW.TTtext).text = strVar(7).ToString

                End Select
            Next

            'Check the third value of the array 
            'If it is "C" then, it represents a block record.
            Dim StrActionValue As String
            Dim str2 As String
            ' Action "C" keeps "C" in ToolTxt but runs toolbar action "M". An empty action becomes
            ' zoom "Z", and any other value is passed to FnToolbarActions as is. With fewer than
            ' three parts ToolTxt is set to "Z" and FnToolbarActions is not called.
            If strVar.Length > 2 Then

                StrActionValue = strVar(2)
                str2 = StrActionValue

                Select Case str2
                    Case "C"
                        ToolTxt.Value = strVar(2)
                        FnToolbarActions("M", True)
                    Case "" 'If there is no action value then it represents a zoom
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strVar(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' ZOOM when transferring control when no action was passed
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Sub: FnAsgnSessionVar :This function asgns session varible according to
    ''' ControlToolbar selection for UUM File Maintenance Modules.
    ''' -----------------------------------------------------------------------------
    Public Function FnAsgnSessionVar()
        'Resolve Action /Session confusion
        Try
            ' Takes the first character of ViewState("OprtnTagTemp") when it holds a value,
            ' otherwise of evOprtnTag. "G" is stored as "N" and any other letter unchanged, so
            ' "GX" gives "N" and "M1" gives "M". An empty OprtnTagTemp compares equal to Nothing
            ' and falls back to evOprtnTag.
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
    ''' -----------------------------------------------------------------------------
    ''' Sub: FnRetSessionVar
    ''' -----------------------------------------------------------------------------
    Public Function FnRetSessionVar()
        Try
            ' Counterpart of FnAsgnSessionVar: the stored one-letter action becomes both ToolTxt
            ' and evOprtnTag, and FnAssignToDataset runs only after both are set.
            ToolTxt.Value = Session("ParentPgAction")
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function: FnSaveValues()
    ''' -----------------------------------------------------------------------------
    ''' <remarks>  This function is used to set value to DB. 
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function FnSaveValues()
        Try
            ' FnAssignToDataset and the evDateTime stamp must run before FuncSetXMLString, because
            ' the request is built from ColnEntVar and dsFlds at that moment. The stamp is today's
            ' date in Global_asax.DateFormat, two spaces, then the time of day, for example
            ' "<date>  14:05:09.1234567".
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)

            Dim strResponse() As String
            strResponse = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 of the response is handed to FuncGetXMLString with ColnEntVar, dsFlds,
            ' StrRtnErrMsg and StrDetXmlSchema, and element 0 becomes the return value.
            ' FnExecuteTask runs only after that hand-off.
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = strResponse(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function: FnRetValues()
    ''' -----------------------------------------------------------------------------
    ''' <remarks> Function used to retrieve values from the database
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Public Function FnRetValues() As String
        Dim strResponse() As String

        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)
            ' Same sequence as FnSaveValues, but the request goes through FnFetchFrmDB.
            strResponse = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = strResponse(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function: FnGetUnauthorised
    ''' -----------------------------------------------------------------------------
    ''' <remarks>Function used to retrieve unauthorised values from the database
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function FnGetUnauthorised() As String
        Dim strResponse() As String

        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)
            ' FnGetUnauthorised, FnGetHistoryValues and FnGetDraftValues send the identical
            ' FnFetchFrmDB request. Which records come back is decided by the values already in
            ' ColnEntVar and dsFlds, not by anything inside these functions.
            strResponse = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = strResponse(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function


    ''' -----------------------------------------------------------------------------
    '''Function: FnGetHistoryValues()
    ''' -----------------------------------------------------------------------------
    ''' <remarks>Function used to retrieve history values from db
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function FnGetHistoryValues() As String
        Dim strResponse() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)
            ' The request and reply handling match FnRetValues step for step, including the
            ' timestamp written just before the request is built.
            strResponse = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = strResponse(0)
            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    '''Function: FnGetDraftValues()
    ''' -----------------------------------------------------------------------------
    ''' <remarks>Function used to retrieve draft values from db
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function FnGetDraftValues() As String
        Dim strResponse() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)
            ' The reply is again applied before FnExecuteTask, so the task step sees the
            ' post-fetch state of dsFlds.
            strResponse = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = strResponse(0)
            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function: FnDeleteValues()
    ''' -----------------------------------------------------------------------------
    ''' <remarks> Function used to delete values from DB
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function FnDeleteValues() As String
        Dim strResponse() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString)
            ' Delete uses FnDeleteFrmDB with the same request and reply handling. blnAllowOverride
            ' is passed on every call, as in the save and fetch paths.
            strResponse = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strResponse(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strResponse(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Sub: Initialize the Dataset and create table for this method and add the required columns 
    '''      
    ''' -----------------------------------------------------------------------------
    Public Function FnInitDataset()
        'Create New Dataset
        Dim DtRow As DataRow
        Dim DtColumn As DataColumnCollection
        Try
            ' Each call replaces any previous dsFlds. DataSetName DETAIL is the name the DataSet
            ' reports as its XML root when written as XML.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            '''' Begin : BRS Custom

            dsFlds.Tables.Add(New DataTable("BRS_tBillsPayableDet"))
            ' Each table receives exactly one row before its columns are added. Columns added
            ' later still apply to that row with DBNull values, so every table starts with a
            ' single all-null row.
            DtRow = dsFlds.Tables("BRS_tBillsPayableDet").NewRow
            dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("BRS_tBillsPayableDet").Columns
            With DtColumn
                .Add("BrID", System.Type.GetType("System.String"))
                .Add("BRSPrdID", System.Type.GetType("System.String"))
                .Add("BRSAcctId", System.Type.GetType("System.String"))
                .Add("BRDID", System.Type.GetType("System.String"))
                .Add("InstrTypCd", System.Type.GetType("System.String"))
                .Add("InstrNo", System.Type.GetType("System.String"))
                .Add("InstrDt", System.Type.GetType("System.String"))
                .Add("InstrAmt", System.Type.GetType("System.String"))
                .Add("ToWhomIssued", System.Type.GetType("System.String"))
                .Add("IssuedBnk", System.Type.GetType("System.String"))
                .Add("IssuedBr", System.Type.GetType("System.String"))
            End With

            '''' End : BRS Custom

            dsFlds.Tables.Add(New DataTable("TBLCONTROL"))
            DtRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("TBLCONTROL").Columns
            With DtColumn
                .Add("FrmDt", System.Type.GetType("System.String"))
                .Add("ToDt", System.Type.GetType("System.String"))
                .Add("PayDet_GrdXml", System.Type.GetType("System.String"))
                .Add("PayDet_TotXml", System.Type.GetType("System.String"))
                .Add("PayDet_DelRows", System.Type.GetType("System.String"))
                ' The two grid record counts are the only Int32 columns; every other column,
                ' including dates and amounts such as InstrDt and InstrAmt, is held as String.
                .Add("PayDet_GridRecCnt", System.Type.GetType("System.Int32"))
                .Add("OprBrID", System.Type.GetType("System.String"))
                .Add("AccDetail", System.Type.GetType("System.String"))
                .Add("AcctDet_GrdXml", System.Type.GetType("System.String"))
                .Add("AcctDet_TotXml", System.Type.GetType("System.String"))
                .Add("AcctDet_DelRows", System.Type.GetType("System.String"))
                .Add("AcctDet_GridRecCnt", System.Type.GetType("System.Int32"))
            End With

            dsFlds.Tables.Add(New DataTable("BRS_tInstrAcctLink"))
            DtRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
            dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("BRS_tInstrAcctLink").Columns
            With DtColumn
                ' The suffixes keep these names distinct from BrID and BRDID in
                ' BRS_tBillsPayableDet, since all tables sit in one DataSet.
                .Add("BRDID_BRS_tInstrAcctLink", System.Type.GetType("System.String"))
                .Add("BRID_BRS_tInstrAcctLink", System.Type.GetType("System.String"))
                .Add("OprtnID", System.Type.GetType("System.String"))
                .Add("PRDID", System.Type.GetType("System.String"))
                .Add("AcctID", System.Type.GetType("System.String"))
                .Add("AMT", System.Type.GetType("System.String"))
                .Add("Remarks", System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add(New DataTable("TBLCONTROLDEF"))
            DtRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("TBLCONTROLDEF").Columns
            With DtColumn
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
            End With

            ' These columns are exactly the ones FnOMTaskGroupsProp reads. The initial blank row
            ' produces no script line because its CTLID is DBNull.
            dsFlds.Tables.Add(New DataTable("TBLOMTASK"))
            DtRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(DtRow)
            DtColumn = dsFlds.Tables("TBLOMTASK").Columns
            With DtColumn
                .Add("CTLID", System.Type.GetType("System.String"))
                .Add("ENABLE", System.Type.GetType("System.String"))
                .Add("VISIBLE", System.Type.GetType("System.String"))
                .Add("READONLY", System.Type.GetType("System.String"))
                .Add("ROWHIDE", System.Type.GetType("System.String"))
                .Add("CLEARCTL", System.Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", System.Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function


#End Region


End Class
