' Builds and keeps the state of an inward clearing entry page. It rebuilds a pipe-delimited hidden
' field from query string values, turns checkbox and DBNull values into strings, and converts
' TBLOMTASK rows into client script calls. It also restores key fields and the toolbar action from
' session values. The save, fetch and delete functions all follow one sequence: refresh dsFlds,
' stamp evDateTime, serialize through objXmlMsg, call objOMan, hand the second result back to
' objXmlMsg with dsFlds, then call FnExecuteTask. FnInitDataset creates dsFlds and its four
' one-row tables, which those functions read.
Imports System.Xml
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Mail
Imports System.Web.HttpServerUtility
Imports System.Data.SqlClient
Imports System.Web.HttpApplication
Imports Microsoft.VisualBasic
Imports System.Collections

Partial Public Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page

#Region "Initialize Page Variables"

#Region "Initialize ASPX & Other Page Variables"

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four parts, MID|SCR|MPT|ACR, with no trailing separator. Each
    ''' part comes from the query string when it is present and otherwise from the same part of the
    ''' previous hidden value. For example, a request carrying only MID=10, with a previous value
    ''' "7|S1|P|R", gives "10|S1|P|R".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' The old value is copied first because the hidden field is overwritten part by part.
            ' Later fallbacks must read the untouched string, not the partly rebuilt one.
            Dim StrHdnPageQryStrVal As String
            StrHdnPageQryStrVal = HdnPageQryStrVal.Value
            If Not Request.QueryString("MID") = "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrHdnPageQryStrVal, EnumHdrEntities.MENUID) & "|"
            End If
            If Not Request.QueryString("SCR") = "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrHdnPageQryStrVal, EnumHdrEntities.SCRID) & "|"
            End If
            If Not Request.QueryString("MPT") = "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrHdnPageQryStrVal, EnumHdrEntities.MENUPATH) & "|"
            End If
            If Not Request.QueryString("ACR") = "" Then
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrHdnPageQryStrVal, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag is only overwritten by a non-empty access rights part, so an empty part
            ' keeps whatever tag the page already held.
            If Not FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) = "" Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Initialize Checkbox"

    ''' <summary>
    ''' Reads Checked through late binding and maps it to "Y" or "N". A control without a Checked
    ''' member raises an error, which is rethrown.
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
    ''' Only the exact string "Y" checks the control. "y", an empty string or any other value clears
    ''' it.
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
    ''' DBNull becomes "" for "String" and 0 for the listed numeric type names, and the type name is
    ''' matched without regard to case or padding. All line breaks are then removed and the value is
    ''' trimmed, so the result is always a string. For example, "ab" &amp; vbCrLf &amp; " c "
    ''' becomes "ab c", and a DBNull with type "Int32" becomes "0".
    ''' </summary>
    Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' A missing CHILD parameter means not a child page, and "YES" or "NO" set the flag explicitly.
    ''' Any other value leaves IsChildPage as it was. The flag is kept in ViewState so later
    ''' postbacks can read it.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                Me.IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                Me.IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                Me.IsChildPage = False
            End If
            Me.ViewState("IsChildPage") = Me.IsChildPage
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The session keys are prefixed with the screen id, so values stored for one screen do not
    ''' affect another. Both the toolbar action and the CALLED string must exist before anything
    ''' runs. The action is written to evOprtnTag first, then the CALLED string fills the key fields
    ''' and triggers the toolbar action.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrPgMode As String
            StrPgMode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(StrPgMode & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrPgMode & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", CStr(Session(StrPgMode & "PrntTlBarAXN")), False)
                    ProcRetKeyFldValFrmSes(CStr(Session(StrPgMode & "CALLED")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Emits one FnTaskGroupsProp script line for each TBLOMTASK row with a non-empty CTLID, with
    ''' the flag values lower-cased and the control id kept as written. A row with CTLID
    ''' "TXTBatchID" and ENABLE "N" gives "FnTaskGroupsProp('TXTBatchID','n','','','','')". When
    ''' several rows name a focus control, the last one wins. If no row qualifies, i stays Nothing,
    ''' which callers treat as equal to "".
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim i, CtlID As String
            Dim Enable, Visible, [ReadOnly], RowHide, ClearCtl As String
            Dim FocusToCtrl As String
            Dim DTCtrlDefRow As DataRow
            For g As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                DTCtrlDefRow = dsFlds.Tables("TBLOMTASK").Rows(g)
                CtlID = ""
                CtlID = Trim(FnChkDBNull(DTCtrlDefRow.Item("CTLID"), "String"))
                Enable = LCase(Trim(FnChkDBNull(DTCtrlDefRow.Item("ENABLE"), "String")))
                Visible = LCase(Trim(FnChkDBNull(DTCtrlDefRow.Item("VISIBLE"), "String")))
                [ReadOnly] = LCase(Trim(FnChkDBNull(DTCtrlDefRow.Item("READONLY"), "String")))
                RowHide = LCase(Trim(FnChkDBNull(DTCtrlDefRow.Item("ROWHIDE"), "String")))
                ClearCtl = LCase(Trim(FnChkDBNull(DTCtrlDefRow.Item("CLEARCTL"), "String")))
                FocusToCtrl = Trim(FnChkDBNull(DTCtrlDefRow.Item("FOCUSTOCTRL"), "String"))
                If Not CtlID = "" Then
                    i += "FnTaskGroupsProp('" & CtlID & "','" & Enable & "','" & Visible & "','" & [ReadOnly] & "','" & RowHide & "','" & ClearCtl & "')" & vbCrLf
                    If Not FocusToCtrl = "" Then Me.ViewState("FocusToCtrl") = FocusToCtrl
                End If
                DTCtrlDefRow = Nothing
            Next
            Return i
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The script is saved in ViewState and registered either way; the second argument tells
    ''' ProcRegStartOMTask whether an "OMTask" startup script is already registered. FocusToCtrl is
    ''' only overwritten by non-empty values, so the focus may come from an earlier request.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strOMTaskGrp As String
            strOMTaskGrp = FnOMTaskGroupsProp(dsFlds)
            If Not strOMTaskGrp = "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    Me.ViewState("OMTaskGroup") = strOMTaskGrp
                    ProcRegStartOMTask(strOMTaskGrp, False)
                Else
                    Me.ViewState("OMTaskGroup") = strOMTaskGrp
                    ProcRegStartOMTask(strOMTaskGrp, True)
                End If
                If Me.ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(Me.ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Looks for the DETAIL/Table node whose PageCtlName equals StrName and puts ResValue into its
    ''' first PageCtlCaption, changing xmlDoc in place. ResValue is returned only when that write
    ''' happened; otherwise strCaptn comes back unchanged. An empty ResValue counts as Nothing here,
    ''' so it never replaces a caption.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim StrXPath As String
            Dim XmlNodL As System.Xml.XmlNodeList
            Dim XmlNod As System.Xml.XmlNode
            Dim blnValSetFrmResDoc As Boolean
            blnValSetFrmResDoc = False
            If Not ResValue = Nothing Then
                StrXPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                XmlNod = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(XmlNod) Then
                    XmlNodL = XmlNod.ParentNode.SelectNodes("PageCtlCaption")
                    If XmlNodL.Count > 0 Then
                        XmlNodL.Item(0).InnerText = ResValue
                        blnValSetFrmResDoc = True
                    End If
                End If
            End If
            If blnValSetFrmResDoc = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads evOMSessionValue as comma-separated key|value pairs and writes each pair into Session.
    ''' For example, "BrId|001,Mode|A" sets Session("BrId") to "001" and Session("Mode") to "A".
    ''' Empty entries and entries with an empty key are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim StrSessVal() As String
            If Not FnRtnColValue("evOMSessionValue") = "" Then
                StrSessVal = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For j As Integer = 0 To StrSessVal.Length - 1
                    If Not StrSessVal(j) = "" Then
                        Dim StrBrId(2) As String
                        StrBrId = FnSplit(StrSessVal(j), "|")
                        If Not StrBrId(0) = "" Then
                            Session(StrBrId(0)) = StrBrId(1)
                        End If
                    End If
                Next j
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Procedures For Custom Properites"
    ''' <summary>
    ''' Wraps the Visual Basic Split function. An empty Value yields a single-element array holding
    ''' an empty string, not an empty array.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Procedures For Custom Methods"
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
            End Select
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Custom Functions"

    ''' <summary>
    ''' HdnDynTlBrChange holds an "action#..." string. Normally, a value whose action differs from
    ''' ToolTxt is parked in ViewState and the hidden field is cleared, while a matching one stays.
    ''' When called from an error message, a parked value whose action equals ToolTxt is moved back
    ''' into the hidden field. For example, with ToolTxt "M", a hidden value "A#x" is parked, and it
    ''' is restored later only if ToolTxt is "A" by then.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim StrChkDTbar() As String
            If IsFrmErrMsg = False Then
                If Not HdnDynTlBrChange.Value = "" Then
                    StrChkDTbar = Split(HdnDynTlBrChange.Value, "#")
                    If Not StrChkDTbar(0) = ToolTxt.Value Then
                        Me.ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    Else
                        'Do nothing ,pass empty variables.
                    End If
                End If
            Else
                If Me.ViewState("DynTlBar") <> "" Then
                    StrChkDTbar = Split(Me.ViewState("DynTlBar"), "#")
                    If StrChkDTbar(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = Me.ViewState("DynTlBar")
                        Me.ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Splits KeyWords on StrSeperator. Parts 3 to 5 fill branch id, business date and batch id,
    ''' and the loop stops at the last part present. Part 2 chooses the toolbar action: "C" is
    ''' stored but runs as "M", and an empty value becomes "Z". For example, parts
    ''' ("x","y","C","001","D1","B7") set TXTBrId to "001", ToolTxt to "C" and call
    ''' FnToolbarActions("M", True).
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim intcount As Integer
        Dim StrSession() As String
        Try
            StrSession = Split(KeyWords, StrSeperator)
            For intcount = 3 To StrSession.Length - 1
                Select Case intcount
                    Case 3
                        Me.TXTBrId.Text = StrSession(3).ToString
                    Case 4
                        Me.TTDBusnsDt.Text = StrSession(4).ToString
                    Case 5
                        Me.TXTBatchID.Text = StrSession(5).ToString
                End Select
            Next
            If StrSession.Length > 2 Then
                Select Case StrSession(2)
                    Case "C"
                        Me.ToolTxt.Value = StrSession(2)
                        FnToolbarActions("M", True)
                    Case ""
                        Me.ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        Me.ToolTxt.Value = StrSession(2)
                        FnToolbarActions(Me.ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts the action is set to "Z" and no toolbar action runs.
                Me.ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Sets ParentPgAction from the first character of the operation tag, preferring ViewState
    ''' OprtnTagTemp over evOprtnTag. "G" maps to "N", so "GX" stores "N" and "M1" stores "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()

        Try
            Session("Details") = Me.datagrid1.ToString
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

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' A screen type of "V" forces view mode; otherwise the action saved by FnAsgnSessionVar is
    ''' restored. The action is written to evOprtnTag before FnAssignToDataset runs.
    ''' </summary>
    Public Function FnRetSessionVar()

        Try
            If StrScrType = "V" Then
                Me.ToolTxt.Value = "V"
            Else
                Me.ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", Me.ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The order matters: the dataset is refreshed and time-stamped before serialization, so the
    ''' request carries the current values. evDateTime is the date in Global_asax.DateFormat, two
    ''' spaces, then the time of day with fractional seconds. The function returns strResult(0), and
    ''' strResult(1) goes back through FuncGetXMLString with dsFlds before FnExecuteTask(False)
    ''' runs.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Dim strResult(), strErr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strResult = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            strErr = objXmlMsg.FuncGetXMLString(strResult(1), ColnEntVar, dsFlds, StrRtnErrMsg, Me.StrDetXmlSchema)
            FnSaveValues = strResult(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same steps as FnSaveValues but calls FnFetchFrmDB; the function returns strResult(0).
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Dim strResult(), strErr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strResult = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            strErr = objXmlMsg.FuncGetXMLString(strResult(1), ColnEntVar, dsFlds, StrRtnErrMsg, Me.StrDetXmlSchema)
            FnRetValues = strResult(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Runs exactly the FnRetValues steps, including the same FnFetchFrmDB call. Nothing inside
    ''' this function sets it apart from that one.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Dim strResult(), strErr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strResult = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            strErr = objXmlMsg.FuncGetXMLString(strResult(1), ColnEntVar, dsFlds, StrRtnErrMsg, Me.StrDetXmlSchema)
            FnGetUnauthorised = strResult(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Identical to FnRetValues step for step; only the name of the returned value differs.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Dim strResult(), strErr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strResult = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            strErr = objXmlMsg.FuncGetXMLString(strResult(1), ColnEntVar, dsFlds, StrRtnErrMsg, Me.StrDetXmlSchema)
            FnGetHistoryValues = strResult(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Identical to FnRetValues step for step, using FnFetchFrmDB with the same arguments.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Dim strResult(), strErr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strResult = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            strErr = objXmlMsg.FuncGetXMLString(strResult(1), ColnEntVar, dsFlds, StrRtnErrMsg, Me.StrDetXmlSchema)
            FnGetDraftValues = strResult(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as FnSaveValues but sends the request through FnDeleteFrmDB.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            Dim strResult(), strErr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strResult = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            strErr = objXmlMsg.FuncGetXMLString(strResult(1), ColnEntVar, dsFlds, StrRtnErrMsg, Me.StrDetXmlSchema)
            FnDeleteValues = strResult(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named DETAIL, discarding any earlier values. Each table
    ''' gets exactly one row, and that row is added before its columns, so every column starts as
    ''' DBNull. This is why readers pass values through FnChkDBNull.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Session("Details") = Me.datagrid1.ToString
            Dim objColumnCollection As DataColumnCollection
            Dim newRow As DataRow
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            'Comment : fill values for extra SETUP tags.
            dsFlds.Tables.Add("SAM_tBrMst")
            newRow = dsFlds.Tables("SAM_tBrMst").NewRow()
            dsFlds.Tables("SAM_tBrMst").Rows.Add(newRow)
            objColumnCollection = dsFlds.Tables("SAM_tBrMst").Columns
            With objColumnCollection
                .Add("BrId", Type.GetType("System.String"))
                .Add("DataGrid1", Type.GetType("System.String"))
            End With
            'dsFlds declared at top of page
            dsFlds.Tables.Add("BRS_tIWClrEntry")
            newRow = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
            dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(newRow)
            objColumnCollection = dsFlds.Tables("BRS_tIWClrEntry").Columns
            With objColumnCollection

                .Add("BusnsDt", Type.GetType("System.String"))

                .Add("BatchID", Type.GetType("System.String"))

                .Add("AcctBrID", Type.GetType("System.String"))

                .Add("AcctPrID", Type.GetType("System.String"))

                .Add("AcctID", Type.GetType("System.String"))

            End With

            'End : fill values for extra SETUP tags

            dsFlds.Tables.Add("TBLCONTROLDEF")
            newRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(newRow)
            objColumnCollection = dsFlds.Tables("TBLCONTROLDEF").Columns
            With objColumnCollection

                .Add("HDU_PK_ID", Type.GetType("System.String"))

                'queue mgmt
                .Add("URL", Type.GetType("System.String"))
                'end queue mgmt

                .Add("DynTlBrChange", Type.GetType("System.String"))

                .Add("DisableAll", Type.GetType("System.String"))

            End With

            ' These column names are the ones FnOMTaskGroupsProp reads. Its single empty row
            ' yields a blank CTLID, so it produces no script until values are filled in.
            dsFlds.Tables.Add("TBLOMTASK")
            newRow = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(newRow)
            objColumnCollection = dsFlds.Tables("TBLOMTASK").Columns
            With objColumnCollection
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
#End Region

#Region "Autogenerated Global variables For Redirect"
    'Declarations
#End Region
End Class
