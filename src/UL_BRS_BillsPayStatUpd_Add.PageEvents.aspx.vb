Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page

#Region " Events Initiated from Page "

    ''' <summary>
    ''' Every handler in this page uses the same catch shape seen here: the exception is published,
    ''' a message built from Err.Number, Err.Description and strlang is stored in
    ''' Session("TTErrMsg") for the error page, and Response.Redirect ends the request.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Page_Load runs in a fixed order. It registers the timeout script, checks for a logged-in
    ''' user and works out the child flag. It then checks menu rights, and either builds the screen
    ''' on a first load or restores it from ViewState on postback. Every path that gets past the
    ''' rights check writes the entity collection and dataset back to storage at the end.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'To Set Time Out Period in JavaScript After Page Load
            Dim strJs As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            ' Session.Timeout is in minutes and setTimeout takes milliseconds. For example, a
            ' 20-minute timeout gives 20*60*1000 = 1200000, so FnSessionEnded fires on the client
            ' when the server session would lapse.
            Page.RegisterStartupScript("SessionExp", strJs)
            'Check for session expiry
            If Session.Item("evUsrId") = "" Then
                ' An empty user id means no logged-in session. A startup script sends the browser
                ' to the login page, and Exit Sub skips everything else in Page_Load, including
                ' the storage writes at the end.
                Dim strJS1 As String
                strJS1 = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", strJS1)
                Exit Sub
            End If

            ' The child flag and the hidden query-string value are built only on the first load.
            ' On postback, IsChildPage is read back from ViewState because page fields do not
            ' survive between requests.
            If Not Page.IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            ' The session id becomes the unique id passed both to the menu rights check and to the
            ' audit call below.
            Session("UNQID") = Session.SessionID
            Dim strNxtScreen() As String
            ' FuncisMnuValid receives the unique id, user, menu id taken from the hidden
            ' query-string value, current date and time text, branch and job role, and returns a
            ' string array.
            strNxtScreen = objSecurity.FuncisMnuValid(Session("UNQID"), _
                            Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), _
                            Session("evJobRole"), StrErrMsg)
            ' "-1" = menu allowed; otherwise element 1 holds the message.
            If strNxtScreen(0) <> "-1" Then
                ' The first refusal shows the message page and sets IsFromPostBack. Any later
                ' request that is refused with the flag already set runs ProcBtnUp instead of
                ' showing the message again.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strNxtScreen(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            Else
                ' A screen type handed over in the session is moved into ViewState and HdnScrType,
                ' and the session entry is blanked so it is used only once.
                If (Session("evScrType") <> Nothing) And (Trim(Session("evScrType")) <> "") Then
                    ViewState("ScrType") = Trim(Session("evScrType"))
                    Session("evScrType") = ""
                    HdnScrType.Value = Trim(ViewState("ScrType"))
                End If
                ' The entity collection is loaded before ProcRefreshSessions and before any
                ' FnRtnColValue read of evOprtnTag below.
                GetEntColFrmStorage()
                'Check for Refresh
                ProcRefreshSessions()
                If Not Page.IsPostBack Then
                    ' The parent button is shown only for child pages, and the close button starts
                    ' hidden. The non-view branch further down turns one of them back on.
                    If IsChildPage = False Then
                        BtnParent.Visible = False
                    End If
                    BtnClose.Visible = False
                    ' Tag "V": the dataset comes from the session.
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ' For operation tags that do not start with "V", the dataset and entity
                        ' variables are initialized fresh; view tags reuse the dataset kept in the
                        ' session.
                        FnInitDataset()
                        procInitEntVar()
                    Else
                        GetDsfldsFrmSession()
                    End If
                    ProcAsgnEntValues()
                    ' The caption XML is filled with values and serialized back. It is then handed
                    ' to objOMan and kept in ViewState so a postback can restore it without
                    ' rebuilding it.
                    StrXmlCaption = FnXMLforCaption()
                    Dim doc As New XmlDocument
                    doc.LoadXml(StrXmlCaption)
                    ProcAsgnValToCaptn(doc)
                    StrXmlCaption = doc.InnerXml
                    objOMan.ScrXmlCaption = StrXmlCaption
                    ViewState("StrXmlCaption") = StrXmlCaption
                    ' The schema of dsFlds is kept the same way. FnSaveValues and the fetch calls
                    ' pass StrDetXmlSchema when they parse reply XML back into the dataset.
                    StrDetXmlSchema = dsFlds.GetXmlSchema()
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    ViewState("StrDetXmlSchema") = StrDetXmlSchema
                    ' The audit entry passes the date only, while the menu check above passes the
                    ' date followed by the time of day.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                    ' Instrument status list (Issued, Paid, ...).
                    FnFillcombo(CBOInstrStat, "PAYSTAT")
                    ' The view-open action runs only after the status list has been filled.
                    If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ProcViewPgOpenAction()
                    End If
                    ' BtnParent_ServerClick sets this flag to "BtnParent". Each recognized value
                    ' is removed from the session before it is acted on, so it is handled on one
                    ' load only.
                    If Session("BtnTriggered") Is Nothing = False Then
                        If Session("BtnTriggered") = "btnGetIt" Then
                            Session.Remove("BtnTriggered")
                            ' FnGetItAction reads the parent's action and key string stored under
                            ' this screen's id. Page_PreRender removes those entries at the end of
                            ' this first load.
                            FnGetItAction()
                        ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                            Dim prevScreen As String
                            Session.Remove("BtnTriggered")
                            Session.Remove("PrntIDs")
                            ' The parent's toolbar action is kept under the screen id followed by
                            ' "PrntTlBarAXN". If it is empty, Page_Load ends here without the
                            ' storage writes at the end.
                            prevScreen = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            If prevScreen = "" Then Exit Sub
                            FnChangeColValues("evOprtnTag", prevScreen, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
                            ' The saved dataset for this screen is parked in Session("Dsflds")
                            ' while the task and the toolbar action run. It is then copied back
                            ' into dsFlds and displayed again, so the screen shows the saved
                            ' values rather than what those steps left behind.
                            Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "Dsflds")
                            FnExecuteTask(False)
                            FnRetriveFromDs()
                            ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            FnToolbarActions(ToolTxt.Value, True)
                            dsFlds = Session("Dsflds")
                            Session.Remove("Dsflds")
                            FnRetriveFromDs()
                        End If
                    End If

                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ' A non-view child page gets its action from the parent through
                        ' FnRetSessionVar. A top-level page falls back to Cancel when there is no
                        ' action or the action is "Z".
                        If IsChildPage Then
                            BtnParent.Visible = True
                            FnInitDataset()
                            FnRetSessionVar()
                        Else
                            BtnClose.Visible = True
                            If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                                ProcCancelAction()
                            End If
                        End If
                        ' Any result other than "-1" sets IsFromPostBack and shows the message
                        ' page for the current operation letter. In that case the data is not
                        ' redisplayed and the storage writes are skipped.
                        Dim PageInitResult = FnPageInitFuncs()
                        'Display Error Message
                        If PageInitResult <> "-1" Then
                            ViewState("IsFromPostBack") = "True"
                            FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                            Exit Sub
                        End If
                        FnRetriveFromDs()
                        ' The current action is put in front of the hidden value with "#". For
                        ' example, action "M" and hidden value "x" give "M#x". FnRecModifyStatus
                        ' splits on "#" and compares part 0 with ToolTxt.
                        HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                        ' The task script stored by FnGetOMTaskGroup during initialization is also
                        ' kept as the default.
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If
                Else
                    ' On postback, caption and schema come back from ViewState and are handed to
                    ' objOMan again before the entity collection and dataset are reloaded.
                    StrDetXmlSchema = ViewState("StrDetXmlSchema")
                    StrXmlCaption = ViewState("StrXmlCaption")
                    objOMan.ScrXmlCaption = StrXmlCaption
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    GetEntColFrmStorage()
                    GetDsfldsFrmSession()
                End If

                ' These writes are reached only when the menu check passed and no branch above
                ' exited early. They carry state to the next request.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim StrPrevList As String
            ' The session keys that pass data between parent and child screens all start with this
            ' screen id.
            StrPrevList = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' The parent keys are read by Page_Load on the first load only.
            If Not Page.IsPostBack Then
                ' These entries are removed only after Page_Load has used them on the first load,
                ' so a later postback cannot replay the parent's action.
                If Session(StrPrevList & "PrntTlBarAXN") Is Nothing = False Then
                    Session.Remove(StrPrevList & "PrntTlBarAXN")
                End If
                If Session(StrPrevList & "CALLED") Is Nothing = False Then
                    Session.Remove(StrPrevList & "CALLED")
                End If
            End If
            ' FnExecuteTask(True) runs only if nothing registered an "ExecuteTask" startup script
            ' earlier in this request, so the script is never registered twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ' Startup scripts last for one response only, so the task-group script kept in
            ' ViewState is registered again on every render.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            Dim StrScr As String
            ' The three pieces join into "<script language=JavaScript>fnOnProcessEnd();</script>",
            ' and this script is registered on every render.
            StrScr = "<script language=JavaScript>"
            StrScr = StrScr + "fnOnProcessEnd();<"
            StrScr = StrScr + "/script>"
            RegisterStartupScript("OnProcessEnd", StrScr)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The action code is read from the ToolTxt hidden field and trimmed. This path passes
            ' False, while replays from the session and from GetIt keys pass True.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1" resets the current and previous action to Cancel.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                ' With both the current and previous action set to "Z", FnChangeToPreTBAction
                ' moves the toolbar to the Cancel state.
                FnChangeToPreTBAction()
            Else
                ' Any other error-message value sends the trimmed current action to the GHU
                ' toolbar handler.
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' ProcBtnUp runs first. The session flag is set only if it returns without throwing.
            ProcBtnUp()
            ' Read by the next Page_Load to replay the parent's toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region " Page Functions "

    ''' <summary>
    ''' Rebuilds the hidden value as "MID|SCR|MPT|ACR"; a query-string part, when given, replaces
    ''' the old part in the same slot.
    ''' </summary>
    Private Function FnInitScrSessions()
        Dim StrPageQryStr As String
        Try
            ' The old hidden value is kept first because the field is rebuilt piece by piece
            ' below, and the fallback parts must come from the previous value. For example, an old
            ' value of "A|B|C|D" with only SCR=E in the query string becomes "A|E|C|D".
            StrPageQryStr = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.MENUID) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.SCRID) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.MENUPATH) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                ' The access-rights part is last, so no separator follows it.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' HdnStrTag changes only when the rebuilt value has non-empty access rights; otherwise
            ' it keeps its earlier value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' DBNull becomes "" for String and 0 for the numeric types; CR/LF are removed and the value
    ''' trimmed.
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Dim StrTypeUC As String
        Try
            ' The type name is matched after trimming and upper-casing, so " int32 " counts as
            ' Int32. Other type names get no DBNull replacement.
            StrTypeUC = UCase(Trim(StrType))
            Select Case StrTypeUC
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select
            ' CR LF pairs are removed first, then lone CR and LF. For example, "a" & CR LF & "b "
            ' becomes "ab". Because Replace and Trim work on strings, a DBNull numeric comes back
            ' as "0".
            strValue = Replace(strValue, Chr(13) & Chr(10), "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD parameter means a top-level page. Only the exact values "YES" and
            ' "NO" set the flag; any other value leaves IsChildPage unchanged before it is saved.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If
            ' Kept in ViewState so the flag is still known on postback.
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetItAction()
        Dim strPrimaryKey As String
        Try
            ' Both the parent's toolbar action and the CALLED key string must be present under
            ' this screen id; if either is missing, nothing changes. The operation tag is set
            ' before the key string is parsed, because parsing runs a toolbar action.
            strPrimaryKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strPrimaryKey & "PrntTlBarAXN") IsNot Nothing Then
                If Session(strPrimaryKey & "CALLED") IsNot Nothing Then
                    FnChangeColValues("evOprtnTag", Session(strPrimaryKey & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strPrimaryKey & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' One FnTaskGroupsProp call per TBLOMTASK row with a CTLID; the last FOCUSTOCTRL gets focus.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Dim Counter As Integer
        Dim strScript As String
        Dim strCtrlID As String
        Dim strEnable As String
        Dim strVISIBLE As String
        Dim strReadOnly As String
        Dim strFocusToCtrl As String
        Dim strRowHide As String
        Dim strClearCtl As String
        Try
            ' The dataset must contain a TBLOMTASK table. Rows are read in order, so a later row's
            ' focus control replaces an earlier one in ViewState.
            For Counter = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(Counter)
                    strCtrlID = ""
                    strCtrlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    ' The flag columns are lower-cased and the control and focus ids keep their
                    ' case. For example, a row with CTLID "TXTBrID" and ENABLE "N" adds
                    ' FnTaskGroupsProp('TXTBrID','n','','','','') plus CRLF.
                    strEnable = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    strVISIBLE = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    strReadOnly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    strRowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    strClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    strFocusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    ' A row without a control id adds no script, and its focus column is ignored.
                    If strCtrlID <> "" Then
                        strScript = strScript & "FnTaskGroupsProp('" & strCtrlID & "','" & strEnable & "','" & strVISIBLE & "','" & strReadOnly & "','" & strRowHide & "','" & strClearCtl & "')" & vbCrLf
                        If strFocusToCtrl <> "" Then
                            ViewState("FocusToCtrl") = strFocusToCtrl
                            Me.SetFocus(strFocusToCtrl)
                        End If
                    End If
                End With
            Next
            ' With no qualifying rows strScript stays Nothing. VB compares that as equal to "", so
            ' FnGetOMTaskGroup registers nothing.
            Return strScript
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Dim StrScript As String
        Try
            ' The script is kept in ViewState so Page_PreRender can register it on later requests.
            ' The second argument is True only when an "OMTask" script is already registered in
            ' this request.
            StrScript = FnOMTaskGroupsProp(dsFlds)
            If StrScript <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrScript
                    ProcRegStartOMTask(StrScript, False)
                Else
                    ViewState("OMTaskGroup") = StrScript
                    ProcRegStartOMTask(StrScript, True)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A non-empty resource replaces the first PageCtlCaption of the control's entry in the caption
    ''' XML and is returned; otherwise the default caption is returned.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, _
                            ByVal StrName As String, ByVal ResValue As String) As String
        Dim isCaptionSet As Boolean
        Dim CapAttrNodes As XmlNodeList
        Dim node As XmlNode
        Dim qryStr As String
        Try
            isCaptionSet = False
            ' In VB a string compared with Nothing also matches "", so an empty resource leaves
            ' the XML unchanged and the default caption is returned.
            If ResValue <> Nothing Then
                ' The lookup finds the Table entry under DETAIL whose PageCtlName equals the
                ' control name, then moves to that entry to reach its caption nodes.
                qryStr = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                node = xmlDoc.SelectSingleNode(qryStr)
                If Not IsNothing(node) Then
                    CapAttrNodes = node.ParentNode.SelectNodes("PageCtlCaption")
                    If CapAttrNodes.Count > 0 Then
                        ' Only the first PageCtlCaption is replaced, and the caller's XmlDocument
                        ' is changed in place.
                        CapAttrNodes.Item(0).InnerText = ResValue
                        isCaptionSet = True
                    End If
                End If
            End If
            If isCaptionSet = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Dim DynTaskToolValue() As String
        Dim MyDynTaskToolValue() As String
        Try
            If IsFrmErrMsg = False Then
                ' A toolbar change of another action is parked in ViewState and cleared.
                If HdnDynTlBrChange.Value <> "" Then
                    ' For example, a hidden value of "M#x" while ToolTxt is "V" is moved to
                    ' ViewState and cleared. A later call with IsFrmErrMsg True, once ToolTxt is
                    ' "M" again, puts "M#x" back.
                    DynTaskToolValue = Split(HdnDynTlBrChange.Value, "#")
                    If DynTaskToolValue(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' The parked change comes back once the action matches it again.
                If ViewState("DynTlBar") <> "" Then
                    MyDynTaskToolValue = Split(ViewState("DynTlBar"), "#")
                    If MyDynTaskToolValue(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills a list from the OM (FnRtnListItem): column 0 text, column 1 value (one column is
    ''' both), after a "&lt;Select&gt;" item; the previous selection is kept.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim ds As DataSet
            Dim i As Integer
            Dim strSelValue As String = ""

            ' evDateTime is refreshed before the entity collection and dataset are turned into the
            ' request XML for the list.
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, (objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))), "")

            ' The current selection is read before Clear removes it.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strSelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' The placeholder item has an empty value, so a form with no choice posts "".
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If ds.Tables.Count > 0 Then
                Dim objdt As Data.DataTable
                objdt = ds.Tables(0)
                For i = 0 To objdt.Rows.Count - 1
                    If objdt.Columns.Count > 1 Then
                        ctrlName.Items.Add(New ListItem(objdt.Rows(i)(0), objdt.Rows(i)(1)))
                    Else
                        ctrlName.Items.Add(New ListItem(objdt.Rows(i)(0), objdt.Rows(i)(0)))
                    End If
                Next
                objdt = Nothing
            End If
            ' The earlier value is selected again only if the new list still contains it;
            ' otherwise the placeholder remains the first item.
            If Not IsNothing(ctrlName.Items.FindByValue(CStr(FnChkDBNull(strSelValue, "String")))) Then ctrlName.Items.FindByValue(CStr(FnChkDBNull(strSelValue, "String"))).Selected = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' GetIt keys, parts 3 to 7: branch, BRS product, BRS account, from date, to date. Part 2 is the
    ''' mode: "C" runs Modify, "" Cancel, any other code itself.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim IncrCtr, ubndCtr As Integer
        Dim StrParam() As String
        Dim ForProperty As String
        Try
            ' Parts 3 up to the last index are copied, so missing trailing parts leave their
            ' fields unchanged and parts after 7 are ignored. For example, a six-part key sets
            ' branch, product and account but not the dates.
            StrParam = Split(KeyWords, StrSeperator)
            ubndCtr = StrParam.Length - 1
            For IncrCtr = 3 To ubndCtr
                Select Case IncrCtr
                    Case 3
                        TXTBrID.Text = StrParam(3).ToString
                    Case 4
                        TXTBRSPrdID.Text = StrParam(4).ToString
                    Case 5
                        TXTBRSAcctId.Text = StrParam(5).ToString
                    Case 6
                        TTDFromDate.Text = StrParam(6).ToString
                    Case 7
                        TTDToDate.Text = StrParam(7).ToString
                End Select
            Next
            ' For example, mode "C" stores "C" in ToolTxt but runs the Modify action "M". A key
            ' with fewer than three parts only sets ToolTxt to "Z" and runs no toolbar action.
            If StrParam.Length > 2 Then
                ForProperty = StrParam(2)
                Select Case ForProperty
                    Case "C"
                        ToolTxt.Value = StrParam(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrParam(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnRetSessionVar()
        Try
            ' A view-type screen always opens in View.
            If StrScrType = "V" Then
                ' Other screen types take the action from Session("ParentPgAction"). That action
                ' also becomes the operation tag before the page values are copied into the
                ' dataset.
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
            Exit Function
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Object Manager Calls "

    ''' <summary>C, F, A, R: the page values go to FnSetToDB; the reply reloads ColnEntVar and dsFlds.</summary>
    Public Function FnSaveValues()
        Dim StrStorFMsg() As String
        Try
            ' The page values are copied into the dataset and evDateTime is refreshed before the
            ' request XML is built. Element 0 of the reply is returned as the status, and element
            ' 1 is parsed back into ColnEntVar and dsFlds with StrDetXmlSchema, with messages
            ' going to StrRtnErrMsg.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return StrStorFMsg(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>N, M, V: FnFetchFrmDB.</summary>
    Public Function FnRetValues() As String
        Dim StrStorFMsg() As String
        Try
            ' The steps match FnSaveValues except that the call is FnFetchFrmDB, so the fetched
            ' record replaces the entity collection and dataset.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Dim StrStorFMsg() As String
        Try
            ' The body is the same as FnRetValues, call for call. The different result depends
            ' only on what the entity collection and page values hold when it is called.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetHistoryValues() As String
        Dim StrStorFMsg() As String
        Try
            ' The body is the same as FnRetValues. Which history is returned depends only on the
            ' entity collection and page values at call time.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Dim StrStorFMsg() As String
        Try
            ' The body is the same as FnRetValues. Any draft-specific behaviour depends only on
            ' the values in the entity collection when it is called.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    Public Function FnDeleteValues() As String
        Dim StrStorFMsg() As String
        Try
            ' The steps follow FnSaveValues, but the request goes to FnDeleteFrmDB. The reply
            ' still reloads the entity collection and dataset and supplies the returned status.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
