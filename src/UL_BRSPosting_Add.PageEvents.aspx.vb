Imports System.Xml
Imports System.Web.UI
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

#Region " Events Initiated from Page "

    ''' <summary>
    ''' Page_Init runs InitializeComponent. On any exception it publishes the error, stores a
    ''' message in session under TTErrMsg and redirects to the shared error page; every handler in
    ''' this file ends with this same catch pattern.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Err.Number and Err.Description are read from the Visual Basic Err object, which the
            ' Catch fills from ex; strlang selects the language of the message.
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Page_Load works in a fixed order: it starts the session-expiry timer, checks the login,
    ''' reads the query string on the first request, checks menu rights, takes over a pending screen
    ''' type and restores stored state. It then does either the first-load setup or the postback
    ''' restore, and finally writes the entity collection and dataset back to session.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Session.Timeout is in minutes.
            Dim strJs As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            ' The timer calls FnSessionEnded in the browser once the session timeout has elapsed.
            ' For example, a Timeout of 20 minutes gives 20*60*1000 = 1200000 ms.
            RegisterStartupScript("SessionExp", strJs)
            ' With no user id in session, only the login redirect script is added and the rest of
            ' the load is skipped. The expiry timer registered above is still sent.
            If Session("evUsrId") = "" Then
                Dim strLoginWdwScript As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLoginWdwScript)
                Exit Sub
            End If

            ' The CHILD flag and the MID/SCR/MPT/ACR parts are read from the query string only on
            ' the first request. Postbacks take the child flag back from ViewState, where
            ' FnVerifyChildPage stored it.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            ' The session id is kept as UNQID and passed as the first argument of the menu check
            ' and the audit call.
            Session("UNQID") = Session.SessionID

            ' FuncisMnuValid gets the session key, user, menu id from the hidden query-string
            ' field, the formatted date plus time of day, branch and job role. A first element of
            ' "-1" lets the load continue; any other value is a denial whose text is in element 1.
            Dim strRtnArray() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay().ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' The first denied request shows the message; the acknowledgement goes up.
            If strRtnArray(0) <> "-1" Then
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                ' Setting IsFromPostBack before showing the message lets btnHdnErrMsg_ServerClick
                ' recognise the acknowledgement and call ProcBtnUp. StrRtnErrMsg carries the
                ' denial text into FnShowMsgPage with the context "PB".
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strRtnArray(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If
            ' A screen type handed over in evScrType is consumed only once: it is copied to
            ' ViewState and the hidden field, then blanked in session so that a later screen does
            ' not pick it up again.
            If (Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "") Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' ColnEntVar is restored from the slot keyed by this screen id, or built fresh when
            ' that slot is empty, before any column value such as evOprtnTag is read below.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not IsPostBack Then
                ' On first load both navigation buttons start hidden. Further down, a non-view
                ' page shows Parent when it is a child page and Close otherwise.
                If Not IsChildPage Then BtnParent.Visible = False
                BtnClose.Visible = False
                ' A view page (tag V) receives the record of the Add page through the session.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' A non-view page starts with a new dataset and a new entity collection, whose
                    ' evOprtnTag begins as "Z".
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' ProcAsgnValToCaptn fills the caption XML with values. The filled caption and the
                ' dataset schema are handed to objOMan and kept in ViewState, so that postbacks
                ' can restore both without rebuilding them.
                StrXmlCaption = FnXMLforCaption()
                Dim xmlCaptionDoc As New XmlDocument
                xmlCaptionDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmlCaptionDoc)
                StrXmlCaption = xmlCaptionDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' One screen audit record with the action "PageLoad" is written per first load,
                ' never on postbacks.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                FnFillcombo(CBOInstrStat, "Stat")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is set by BtnParent_ServerClick or btnHdnErrMsg_ServerClick before
                ' navigation. Removing it here makes it act on one load only.
                If Not (Session("BtnTriggered") Is Nothing) Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim sPrntBtnTriggered As String
                        ' The action to replay is read from the session key formed from the screen
                        ' id plus "PrntTlBarAXN". When it is empty the load ends here, which also
                        ' skips writing the storage back at the end of Page_Load.
                        sPrntBtnTriggered = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        If sPrntBtnTriggered = "" Then Exit Sub
                        ' Replays the action the parent screen asked for on its stored record.
                        FnChangeColValues("evOprtnTag", sPrntBtnTriggered, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The generic Dsflds slot holds a copy of this screen's stored dataset
                        ' while FnExecuteTask and the toolbar action run. dsFlds is then taken
                        ' back from it and the slot is removed, so it does not outlive this load.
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

                ' For a non-view page, a child page shows Parent, reinitialises the dataset and
                ' takes the parent's action through FnRetSessionVar. A top-level page shows Close
                ' and cancels when the toolbar action is "Z" or empty.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If

                    Dim strPgInitFuncVal As Object
                    strPgInitFuncVal = FnPageInitFuncs()
                    ' FnPageInitFuncs returns "-1" when the page may continue. Any other value
                    ' shows a message under the first letter of evOprtnTag and marks
                    ' IsFromPostBack, so acknowledging that message goes up a level.
                    If strPgInitFuncVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current toolbar action is put in front of the dynamic toolbar state with
                    ' a "#", and FnRecModifyStatus compares that first part. For example, ToolTxt
                    ' "A" with an empty field gives "A#".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' On a postback the caption and schema come back from ViewState, and the entity
                ' collection and dataset come back from the session slots of this screen id.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Every load that reaches this point writes ColnEntVar and dsFlds back under the
            ' screen-id keys; the early Exit Sub paths above do not.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' On the first request, PreRender drops this screen's parent-action and CALLED keys, so that
    ''' only this load can use them. FnExecuteTask runs unless an "ExecuteTask" script is already
    ''' registered, the OM task group is re-registered, and fnOnProcessEnd is always added for the
    ''' browser.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strJSTest As String, strOLD As String
            strOLD = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not IsPostBack Then
                If Not (Session(strOLD & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(strOLD & "PrntTlBarAXN")
                End If
                If Not (Session(strOLD & "CALLED") Is Nothing) Then
                    Session.Remove(strOLD & "CALLED")
                End If
            End If
            If Not (IsStartupScriptRegistered("ExecuteTask")) Then
                FnExecuteTask(True)
            End If
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            strJSTest = "<script language=JavaScript>"
            strJSTest += "fnOnProcessEnd();<"
            strJSTest += "/script>"
            RegisterStartupScript("OnProcessEnd", strJSTest)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Unload drops the page's field references at the end of the request. Any state needed on the
    ''' next request must already be in session or ViewState by this point.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = Nothing
            StrRtnErrMsg = Nothing
            StrXmlCaption = Nothing
            StrDetXmlSchema = Nothing
            dsFlds = Nothing
            objAudTrl = Nothing
            objSecurity = Nothing
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            objOMan = Nothing
            IsChildPage = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client puts the chosen toolbar action in ToolTxt before it triggers this hidden
            ' button; the value is trimmed before dispatch.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim strTempValue As Object
            Dim strScript As String
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' FnUIEventRtnFuncs returns "-1" to continue. Otherwise IsFromEvent is set to
            ' "True#btnHidden", which btnHdnErrMsg_ServerClick later splits into the flag "True"
            ' and the control to focus.
            strTempValue = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If strTempValue <> "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' Session values sent back by the OM are copied into session before any OM script is
            ' registered.
            FnAssgnSessValFrmOM()
            ' The OM sends a complete script element.
            If FnRtnColValue("evOMSplValue") <> "" Then
                strScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", strScript)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1" resets the toolbar; otherwise G, H or U runs.
            If HdnErrMsgvalue.Value = "1" Then
                ' The current and previous toolbar actions are both set to "Z" before
                ' FnChangeToPreTBAction runs, so the page returns to its base state.
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' ProcBtnUp registers the navigation script, and BtnTriggered "BtnParent" tells the
            ' screen loaded next to replay its stored parent action in Page_Load.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ' ProcBtnClose navigates to the top menu entry returned for this menu id; nothing
            ' happens if no row comes back.
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the acknowledgement from the message page, with the answer in HdnErrMsgvalue. The
    ''' paths are tried in order: business-exception override, denial or init-failure
    ''' acknowledgement, return from a UI event, and finally restoring the previous toolbar action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnGoFurther As Boolean = False
            Dim HdnErrMsgvalue_Value As String = HdnErrMsgvalue.Value
            ' Y to a business exception re-runs the previous action with the override.
            If HdnErrMsgvalue_Value = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                ' blnAllowOverride is set before the toolbar action re-runs, and evOprtnTag is
                ' switched back to the action that raised the exception.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            ' A menu-check or page-init message goes up one level.
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then
                    ' Only a child page leaves "BtnUp", so that its parent replays the stored
                    ' action when it loads.
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                Dim strScrID As String
                strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                ' Page_Load has already stored this screen's state for the current request.
                ' Clearing both slots afterwards makes the next visit build its state fresh.
                Session(strScrID & "EntColl") = Nothing
                Session(strScrID & "Dsflds") = Nothing
                Exit Sub
            End If

            If Not IsNothing(ViewState("IsFromEvent")) Then
                ' IsFromEvent holds "flag#control". For example, "True#btnHidden" splits into two
                ' parts, so the flag becomes "True" and focus goes to btnHidden.
                Dim StrFromEvent() As String = ViewState("IsFromEvent").Split("#")
                Select Case StrFromEvent.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = StrFromEvent(0)
                    Case 2
                        ViewState("IsFromEvent") = StrFromEvent(0)
                        SetFocus(StrFromEvent(1))
                End Select
            End If
            If ViewState("IsFromEvent") <> "True" Then
                ' For a C action with a Process message, the answer N sets blnGoFurther so the
                ' record is cancelled. Otherwise, when the page has a child page, the current tag
                ' is saved and the previous action becomes "M".
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If HdnErrMsgvalue_Value = "N" Then
                            blnGoFurther = True
                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If

                FnRetriveFromDs()

                If blnGoFurther Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf (StrScrType = "V" And ViewState("PreTBAction") = "V") Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)
                End If
                ' Back to the action before the message.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
                ' With True, a dynamic toolbar state that was parked for the now-current action is
                ' put back into HdnDynTlBrChange.
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                ViewState("IsFromEvent") = "False"
                Exit Sub
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region " Screen Sessions, GetIt and Child Page "

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal from the query string. For example, an old value "10|S1|P|AR" with
    ''' only SCR=S2 in the query gives "10|S2|P|AR". HdnStrTag is then set only when the
    ''' access-rights part is non-empty.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim StrHDnOldValue As String
            ' Each part missing from the query string keeps its old value: "MID|SCR|MPT|ACR".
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

            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' CHILD absent gives False, "YES" gives True and "NO" gives False; any other value leaves
    ''' IsChildPage unchanged. The result is kept in ViewState for postbacks.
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
    ''' Acts only when both the parent action and the CALLED key value exist for this screen id. It
    ''' sets evOprtnTag to the parent action and loads the key fields from the CALLED string.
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

    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrKeyValue As String
            ' Part 2 is the mode; parts 3 to 6 are branch, BRS product, BRS account and business date.
            Dim StrKeyResults() As String = Split(KeyWords, StrSeperator)
            Dim IntCount As Integer
            ' Only the parts that are present are copied, so a key string of 5 parts fills branch
            ' and BRS product only; parts after index 6 are ignored.
            For IntCount = 3 To (StrKeyResults.Length - 1)
                Select Case IntCount
                    Case 3
                        TXTBrID.Text = StrKeyResults(3).ToString()
                    Case 4
                        TXTBRSPrdId.Text = StrKeyResults(4).ToString()
                    Case 5
                        TXTBRSAcctID.Text = StrKeyResults(5).ToString()
                    Case 6
                        TTDInstrDepDt.Text = StrKeyResults(6).ToString()
                End Select
            Next
            ' Mode "C" shows C in ToolTxt but runs the toolbar as "M", and an empty mode runs "Z".
            ' With fewer than 3 parts, ToolTxt becomes "Z" and no toolbar action runs.
            If StrKeyResults.Length > 2 Then
                StrKeyValue = StrKeyResults(2)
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
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A view screen type forces the action "V"; any other type takes ParentPgAction from session.
    ''' evOprtnTag is updated before FnAssignToDataset copies the state into the dataset.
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

    Private Function FnAssgnSessValFrmOM()
        Try
            ' evOMSessionValue is "key|value,key|value".
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ' For example, "A|1,,B|2,C" sets session A to 1 and B to 2. The empty entry and
                ' the entry C without a "|" are skipped.
                Dim StrKeyResults() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Dim IntCnt As Integer
                For IntCnt = 0 To (StrKeyResults.Length - 1)
                    If StrKeyResults(IntCnt) <> "" Then
                        Dim StrSesKeyField() As String
                        StrSesKeyField = FnSplit(StrKeyResults(IntCnt), "|")
                        If StrSesKeyField(0) <> "" And StrSesKeyField.Length > 1 Then
                            Session(StrSesKeyField(0)) = StrSesKeyField(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            ' Uses the Visual Basic Split with a string delimiter, so a multi-character Splitter
            ' acts as one separator.
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                ' A toolbar state of another action is parked until its action comes back.
                If HdnDynTlBrChange.Value <> "" Then
                    ' For example, with HdnDynTlBrChange "A#x" and ToolTxt "M", the value is
                    ' parked in ViewState and the field cleared. A later call with True while
                    ' ToolTxt is "A" restores it.
                    Dim arrTlbr() As String = Split(HdnDynTlBrChange.Value, "#")
                    If arrTlbr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim arrTlbr() As String = Split(ViewState("DynTlBar"), "#")
                    If arrTlbr(0) = ToolTxt.Value Then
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

End Class
