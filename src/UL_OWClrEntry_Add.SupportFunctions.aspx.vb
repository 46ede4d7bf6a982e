' Support routines for the clearing entry page: they keep screen context in a pipe-separated
' hidden field, turn checkbox state into "Y"/"N" and back, clean database values, and pass state
' between parent and child screens through Session and ViewState keys. Rows of a task table become
' client script calls, drop-downs are filled from lists returned by objOMan, and key fields and
' toolbar mode are restored from a separator-joined string. The save and fetch methods share one
' sequence: FnAssignToDataset, stamp evDateTime, serialize dsFlds with ColnEntVar, call objOMan,
' parse element 1 of the reply back into dsFlds, return element 0, then run FnExecuteTask(False).
' Each catch block rethrows, so errors reach the caller unchanged.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Xml
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Math
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Configuration
Imports TTDataAccess
Imports WELNONOFRW.FRW
Imports WELNONO.OM_BRS
Imports TTText.FRW.TTText
Imports TTDateWeb.TTControl

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns the 1-based Nth part of a pipe-separated value, or "" when there are fewer parts.
    ''' For example, "a|b|c" with 2 gives "b", and with 5 gives "" because only 3 parts exist.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim arr(4) As String
            Dim arrLength As Integer
            arr = Split(Value, "|")
            arrLength = arr.Length
            If arrLength >= ForMenuOrScreenOrPathOrRights Then
                Return arr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Asks objUIFunctions for unauthorized record ids for this screen and key fields, using the
    ''' unique id kept in Session("UNQID"). No return type is declared, so the array goes back as
    ''' Object.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim ArrAurthIds(2) As String
            Dim UnqID As String = Session("UNQID")
            ArrAurthIds = objUIFunctions.FnGetUnAuthorizedId(UnqID, ScrId, KeyFields)
            Return ArrAurthIds
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four parts in the order MID|SCR|MPT|ACR. Each part comes from
    ''' the query string when it is present, and otherwise from the previous hidden value, so the
    ''' context survives postbacks that carry no query string.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' The old value is copied first because the hidden field is overwritten part by part
            ' below, and every fallback must read the value from before this rebuild.
            Dim HdnPageQryStrValTmp As String
            'Only for first time when page loaded (ViewState -Empty & Query String-Not Empty) and 
            'Session Not Empty then Overwrite SESSION with Qury Str else Overwrite SESSION with ViewState
            HdnPageQryStrValTmp = HdnPageQryStrVal.Value

            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.MENUID) & "|"
            End If


            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.SCRID) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.MENUPATH) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                ' The last part gets no trailing pipe, so the four parts are separated by exactly
                ' three pipes.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' HdnStrTag is only updated when the rights part is non-empty, so an earlier tag
            ' remains when no rights are known.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Late-bound on Object: any control with a Checked property works. A control without one
    ''' throws, and the error is rethrown.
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
    ''' Only the exact string "Y" checks the control. "y", "", "N" and any other value uncheck it.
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
    ''' Maps DBNull to "" for "String" and to 0 for the listed numeric type names, then strips line
    ''' breaks and trims, so the result is always a string. CrLf pairs go first, then lone Cr and
    ''' Lf; for example " ab" &amp; CrLf &amp; "cd " becomes "abcd".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        Try
            Select Case UCase(Trim(CStr(StrType)))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select
            'Objective of the below code is to remove CR(\r)and LF(\n)  
            strValue = Replace(strValue, ControlChars.CrLf, "")
            strValue = Replace(strValue, ControlChars.Cr, "")
            strValue = Replace(strValue, ControlChars.Lf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A CHILD value other than absent, "YES" or "NO" (the comparison is case-sensitive) leaves
    ''' IsChildPage as it was. The result is saved in ViewState for later postbacks.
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
    ''' Session keys are prefixed with the screen id from the hidden field, so each screen reads
    ''' only its own parent toolbar action and called-key string. Both keys must exist before
    ''' anything is applied.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strScrName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrName & "PrntTlBarAXN") Is Nothing _
                    AndAlso Not Session(strScrName & "CALLED") Is Nothing Then
                FnChangeColValues("evOprtnTag", Session(strScrName & "PrntTlBarAXN"), False)
                ' Runs after evOprtnTag is set, so the toolbar mode applied here follows the
                ' parent's action.
                Call ProcRetKeyFldValFrmSes(Session(strScrName & "CALLED"))
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds client script with one FnTaskGroupsProp(...) call per row that has a CTLID, one call
    ''' per line. Flag values are lower-cased, while control names keep their case. For example,
    ''' CTLID "TXTBrID" with ENABLE "Y" and VISIBLE "N" gives
    ''' FnTaskGroupsProp('TXTBrID','y','n','','','').
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim ScrIdNo As Integer
            Dim i As Integer
            Dim dr As DataRow

            Dim CtrlNm As String
            Dim Enable As String
            Dim Visible As String
            Dim [Readonly] As String
            Dim RowHide As String
            Dim CtrlCaptn As String
            Dim ClrCtrl As String
            Dim FocusCtrl As String

            ' Starts as Nothing. With no rows that have a control name, Nothing is returned, which
            ' the caller's = "" test treats as empty.
            Dim strClTaskCodes As String

            'Length of Records 
            ScrIdNo = dsFlds.Tables("TBLOMTASK").Rows.Count - 1

            For i = 0 To ScrIdNo
                dr = dsFlds.Tables("TBLOMTASK").Rows(i)
                CtrlNm = ""
                CtrlNm = Trim(FnChkDBNull(dr.Item("CTLID"), "String"))
                Enable = LCase(Trim(FnChkDBNull(dr.Item("ENABLE"), "String")))
                Visible = LCase(Trim(FnChkDBNull(dr.Item("VISIBLE"), "String")))
                [Readonly] = LCase(Trim(FnChkDBNull(dr.Item("READONLY"), "String")))
                RowHide = LCase(Trim(FnChkDBNull(dr.Item("ROWHIDE"), "String")))
                ClrCtrl = LCase(Trim(FnChkDBNull(dr.Item("CLEARCTL"), "String")))
                FocusCtrl = Trim(FnChkDBNull(dr.Item("FOCUSTOCTRL"), "String"))

                If CtrlNm <> "" Then
                    strClTaskCodes = strClTaskCodes & "FnTaskGroupsProp('" & CtrlNm & "','" & Enable & "','" & Visible & _
                                     "','" & [Readonly] & "','" & RowHide & "','" & ClrCtrl & "')" & ControlChars.CrLf
                    ' If several rows name a focus control, the last one wins. Rows without a
                    ' CTLID are never checked for focus.
                    If FocusCtrl <> "" Then
                        ViewState("FocusToCtrl") = FocusCtrl
                    End If
                End If
                dr = Nothing
            Next i
            Return strClTaskCodes
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Saves the generated script in ViewState and registers it. The second argument tells
    ''' ProcRegStartOMTask whether an "OMTask" startup script is already registered on the page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strClTaskCodes As String
            strClTaskCodes = FnOMTaskGroupsProp(dsFlds)
            If Not strClTaskCodes = "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = strClTaskCodes
                    ProcRegStartOMTask(strClTaskCodes, False)
                Else
                    ViewState("OMTaskGroup") = strClTaskCodes
                    ProcRegStartOMTask(strClTaskCodes, True)
                End If
                ' FocusToCtrl is only written when a row supplies one, so a value stored on an
                ' earlier postback can still move the focus here.
                If ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(ViewState("FocusToCtrl"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Changes xmlDoc in place: it finds the DETAIL/Table whose PageCtlName equals StrName and puts
    ''' ResValue into its first PageCtlCaption. Returns ResValue when that happens, and otherwise
    ''' the caption passed in.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim nodeLst As XmlNodeList
            Dim nodCaptn As XmlNode
            Dim strCapXmlPth As String
            Dim blnCaptnAsgned As Boolean
            blnCaptnAsgned = False
            ' In VB an empty string equals Nothing, so an empty ResValue also skips the lookup and
            ' returns strCaptn.
            If Not ResValue = Nothing Then
                strCapXmlPth = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                nodCaptn = xmlDoc.SelectSingleNode(strCapXmlPth)
                If Not IsNothing(nodCaptn) Then
                    nodeLst = nodCaptn.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeLst.Count > 0 Then
                        nodeLst.Item(0).InnerText = ResValue
                        blnCaptnAsgned = True
                    End If
                End If
            End If
            If blnCaptnAsgned Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    'To get Hidden Field Value in PageHdn hidden field
    Private Function FnAssgnSessValFrmOM()
        ' evOMSessionValue holds comma-separated key|value pairs, and each pair becomes a Session
        ' entry. For example, "A|1,B|2" sets Session("A")="1" and Session("B")="2"; empty entries
        ' and empty keys are skipped.
        Try
            Dim intCount As Integer
            Dim ArrPageValues() As String
            Dim ArrPageLength As Integer
            Dim ArrOMValues() As String
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ArrPageValues = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                ArrPageLength = ArrPageValues.Length - 1
                For intCount = 0 To ArrPageLength
                    If ArrPageValues(intCount) <> "" Then
                        ReDim ArrOMValues(2)
                        ArrOMValues = FnSplit(ArrPageValues(intCount), "|")
                        If ArrOMValues(0) <> "" Then
                            Session(ArrOMValues(0)) = ArrOMValues(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper over Split; an empty input gives a one-element array holding "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim arr() As String
            arr = Split(Value, Splitter)
            Return arr
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only CBOType (list "CLRTYPE") and CBOInstrType (list "INTTYP") have extra work; any other
    ''' control id does nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOType"
                    Call FnFillcombo(CBOType, "CLRTYPE")
                Case "CBOInstrType"
                    Call FnFillcombo(CBOInstrType, "INTTYP")
            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' HDNDynTlBrChange holds a '#'-separated value whose first part is a toolbar action. Normally,
    ''' if that action differs from ToolTxt, the value is parked in ViewState and the field is
    ''' cleared. On the error path it is put back only when ToolTxt matches again. For example,
    ''' "M#..." with ToolTxt "Z" is parked, then restored once ToolTxt is "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim AryTmp() As String
            Dim IntSize As Integer
            Dim ArrErr() As String
            Dim IntErrSize As Integer
            'To check whether the toolbar actn and Access Key is same is done when user has gone to the control 
            'where he should not have gone 
            If IsFrmErrMsg = False Then
                If HDNDynTlBrChange.Value <> "" Then
                    AryTmp = Split(HDNDynTlBrChange.Value, "#")
                    If AryTmp(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    ArrErr = Split(ViewState("DynTlBar"), "#")
                    'To refill this variable agin when it falls back to the function where it left
                    If ArrErr(0) = ToolTxt.Value Then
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
    ''' Rebuilds the list from objOMan data while keeping the current selection where it still
    ''' exists. A blank "&lt;Select&gt;" item always comes first.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            'Fills the Dropdown list with List Item values where Param Name is provided
            Dim ds As DataSet
            Dim i As Integer
            Dim n As Integer
            Dim strSelText As String = "<Select>"
            Dim strSelValue As String = ""

            ' The timestamp is written before the request XML is built from dsFlds, so the request
            ' carries the current time.
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, (objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))), "")

            If Not IsNothing(ctrlName.SelectedItem) Then
                strSelText = ctrlName.SelectedItem.Text
                strSelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If ds.Tables.Count > 0 Then
                Dim objdt As Data.DataTable
                objdt = ds.Tables(0)
                If objdt.Rows.Count > 0 Then
                    For i = 0 To objdt.Rows.Count - 1
                        ' With two or more columns, column 0 is the text and column 1 the value;
                        ' with one column, column 0 is used for both.
                        If objdt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(objdt.Rows(i)(0), objdt.Rows(i)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(objdt.Rows(i)(0), objdt.Rows(i)(0)))
                        End If
                    Next
                End If
                objdt = Nothing
            End If
            ' An earlier value no longer in the reloaded list selects nothing. With no earlier
            ' selection, the value is "" and the blank "<Select>" item is chosen.
            If Not IsNothing(ctrlName.Items.FindByValue(CStr(FnChkDBNull(strSelValue, "String")))) Then ctrlName.Items.FindByValue(CStr(FnChkDBNull(strSelValue, "String"))).Selected = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Parts are split by StrSeperator: part 2 is the mode, and parts 3 to 6 are, in order,
    ''' lodgement date, type, branch id and batch id. Parts beyond index 6 are ignored. With five
    ''' parts, only the date and type are set.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim ArrKeyWrds() As String
            Dim KeyWrdsLen As Integer
            Dim intCount As Integer
            Dim KeyValues As String
            ArrKeyWrds = Split(KeyWords, StrSeperator)  'To split keyword combination with their values
            KeyWrdsLen = ArrKeyWrds.Length - 1          'To get length of the array to determine the no of Keys
            For intCount = 3 To KeyWrdsLen Step 1
                ' intCount - 3 picks the field, so each case reads ArrKeyWrds(intCount).
                Select Case intCount - 3                     'To assign key field value, specific to the control
                    Case 0                                   'First Key Field Value 
                        TTDLodgementdate.Text = ArrKeyWrds(3).ToString 'field
                    Case 1                                   'Second Key field Value
                        CBOType.SelectedValue = ArrKeyWrds(4).ToString
                    Case 2
                        CType(TXTBrID, TextBox). _
                            Text = ArrKeyWrds(5).ToString 'field
                    Case 3
                        CType(TXTBatchID, TextBox). _
                            Text = ArrKeyWrds(6).ToString 'field
                End Select
            Next
            If ArrKeyWrds.Length > 2 Then
                KeyValues = ArrKeyWrds(2)
                Select Case KeyValues
                    ' Mode "C" stays in ToolTxt, but the toolbar runs in modify mode "M".
                    Case "C"
                        ToolTxt.Value = ArrKeyWrds(2)
                        Call FnToolbarActions("M", True)            'Modify Mode
                    Case ""
                        ToolTxt.Value = "Z"
                        Call FnToolbarActions("Z", True)            'Add Mode
                    Case Else
                        ToolTxt.Value = ArrKeyWrds(2)
                        Call FnToolbarActions(ToolTxt.Value, True)  'Other Modes
                End Select
            Else
                ' With fewer than three parts there is no mode, so ToolTxt is set to Add without running
                ' the toolbar actions.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stores the parent's action as a single letter for the child screen to restore. The temporary
    ''' operation tag wins over evOprtnTag when it is set, and "G" is stored as "N". For example,
    ''' "GX" stores "N" and "M1" stores "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            Session("Details") = datagrid1.ToString
            ' An empty string equals Nothing here, so an empty temporary tag falls back to
            ' evOprtnTag.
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
    ''' Counterpart of FnAsgnSessionVar: screen type "V" forces view mode, and any other type
    ''' restores ParentPgAction. The mode is pushed into evOprtnTag before FnAssignToDataset copies
    ''' it into the dataset.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Call FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Control values are copied into dsFlds before serializing, so the save sends what is on
    ''' screen. The reply's second element is parsed back into dsFlds, its first is returned, and
    ''' FnExecuteTask(False) then runs on the refreshed data.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOvr() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOvr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = ArrOvr(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as FnSaveValues but calls FnFetchFrmDB, so dsFlds is refilled from the fetched
    ''' reply before FnExecuteTask(False).
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOvr() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOvr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = ArrOvr(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Identical fetch sequence to FnRetValues. What comes back depends only on dsFlds, ColnEntVar
    ''' and the column values set before the call.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        'To retrieve the record from DB for Modify and authorization
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Identical fetch sequence to FnRetValues. The request differs only through the dataset and
    ''' column values already set when this is called.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        'To retrieve the record from DB for Modify and authorization
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Identical fetch sequence to FnRetValues. Element 1 of the reply is parsed into dsFlds and
    ''' element 0 is returned.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        'To retrieve the record from DB for Modify and authorization
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

End Class
