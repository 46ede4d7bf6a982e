' Runs the page life cycle and hidden-button postbacks for a status-update entry screen that has a
' grid, date boxes and a status combo. Page_Load checks the login and the menu rights. It then
' rebuilds or restores the entity collection, the field dataset and the caption and schema XML for
' objOMan, and it may replay a parent toolbar action. Page_PreRender runs any pending task script.
' State passes between requests through Session keys prefixed with the screen id, ViewState flags
' such as IsFromPostBack, PreTBAction and IsFromEvent, and hidden fields such as ToolTxt and
' HdnErrMsgvalue. Each handler publishes any exception, stores a message under TTErrMsg and
' redirects to the shared error page.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports TTDateWeb.WebDateCtrl
Imports TTDateWeb
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.SAM

Partial Public Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ' The catch blocks in this class all follow this pattern. The exception is published,
            ' a localized message is built from the Err object and stored for the error page, and
            ' the browser is redirected there.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            '**************This functions need to be called in every screen ***************
            Dim sbChkJs As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & 60 * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", sbChkJs)

            ' Under VB's late-bound comparison, a missing session key compares equal to "", so an
            ' absent user id also counts as not logged in. Exiting here skips all state
            ' restoration and the final write-back to session.
            If Session("evUsrId") = "" Then
                Dim strLoginWdwScript As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLoginWdwScript)
                Exit Sub
            End If
            'Handling GridProperty  changes during postback and final reset during Page_PreRender
            Hidden1.Value = datagrid1.AllowCustomPaging
            ' The grid's custom-paging setting is kept in session before the postback branch below
            ' turns custom paging off.
            Session("HdnGridValue") = Hidden1.Value
            Hidden1.Value = False

            If Not (IsPostBack) Then
                datagrid1.DataBind()
                datagrid1.Visible = True
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                datagrid1.AllowCustomPaging = False
                datagrid1.Visible = True
                ' On postbacks the child-page status is read back from ViewState rather than
                ' verified again.
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            '******For Grid Property ****
            FnGridProperty(1)
            ' The ASP.NET session id is used as the unique id for both the menu check and the
            ' audit record.
            Session("UNQID") = Session.SessionID

            ' Validates the menu for this user, branch and job role. The date is formatted with
            ' the application date format, followed by two spaces and the time of day. Element 0
            ' equal to "-1" means the menu is valid; otherwise element 1 carries the message to
            ' show.
            Dim strRtnArray() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay().ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' On the first failure the message page is shown and IsFromPostBack is set. When the
            ' check fails again after that, the page goes up one level instead. Either way the
            ' load stops without saving state.
            If strRtnArray(0) <> "-1" Then
                If (ViewState("IsFromPostBack") = "True") Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strRtnArray(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If
            ' The screen type arrives once through session and is moved into ViewState and a
            ' hidden field. The session copy is then blanked, so later pages do not pick it up.
            If (Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "") Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' The entity collection is restored here and written back at the end of the load. Any
            ' path that exits early skips that write-back.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not (IsPostBack) Then
                '**Setting Child & Close buttons Invisible for First Time initialization.
                If Not IsChildPage Then BtnParent.Visible = False
                BtnClose.Visible = False
                '** Some function calls in postBack are also required for First time. Anyway Dataset needs to be initialized. 
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                'Fetching the Caption XML from UI function and formatting it with entity values
                StrXmlCaption = FnXMLforCaption()
                Dim xmlCaptionDoc As XmlDocument
                xmlCaptionDoc = New XmlDocument
                ' LoadXml throws on malformed caption XML, and the catch block then sends the user
                ' to the error page.
                xmlCaptionDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmlCaptionDoc)
                StrXmlCaption = xmlCaptionDoc.InnerXml

                'Control Manager object's Caption XML property is being assigned with Caption XML from UI.
                objOMan.ScrXmlCaption = StrXmlCaption
                ' Postbacks rebuild objOMan from these ViewState copies in the else branch below
                ' instead of regenerating the XML.
                ViewState("StrXmlCaption") = StrXmlCaption 'Storing Caption XML file in ViewState to access it in PostBack

                'Fetching the XML Schema for the Details from UI function
                StrDetXmlSchema = dsFlds.GetXmlSchema
                'Control Manager object's DetXML schema property is being assigned with Details XML Schema from UI.
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ' The schema is saved in ViewState for the same reason as the caption XML above.
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' The audit record is written only on the first request, not on postbacks.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                Format(TTDUptoDate.Text, Global_asax.DateFormat)
                Format(TTDValueDate.Text, Global_asax.DateFormat)
                FnFillcombo(CBOInstrStat, "Stat")
                Format(TTDInstrStatDt.Text, Global_asax.DateFormat)

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is set before navigating, for example by BtnParent_ServerClick. It
                ' is removed here, so the trigger takes effect on only one first load.
                If Not (Session("BtnTriggered") Is Nothing) Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim sPrntBtnTriggered As String
                        ' The parent's toolbar action is stored under the screen id plus
                        ' "PrntTlBarAXN". An empty value means there is nothing to replay, and the
                        ' load stops without the final write-back.
                        sPrntBtnTriggered = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        If sPrntBtnTriggered = "" Then
                            Exit Sub
                        Else
                            FnChangeColValues("evOprtnTag", sPrntBtnTriggered, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
                            ' Session("Dsflds") is a temporary slot. It is filled from this
                            ' screen's saved dataset, read back into dsFlds after the toolbar
                            ' action runs, and then removed.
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

                End If
                ' Non-view pages get their navigation button and initial state here. Child pages
                ' show BtnParent and reload their session variables. Standalone pages show
                ' BtnClose and cancel when no action, or "Z", is pending.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If

                    Dim strPgInitFuncVal As Object
                    strPgInitFuncVal = FnPageInitFuncs()

                    ' A result other than "-1" shows a message and sets IsFromPostBack. The reply
                    ' to that message then goes up a level in btnHdnErrMsg_ServerClick.
                    If strPgInitFuncVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current action is prefixed with a "#" separator. For example, ToolTxt
                    ' "Z" and a previous value "A" give "Z#A".
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ' The task group in effect after the first load is kept as the default.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' Postback path: caption and schema come from ViewState and are reassigned to
                ' objOMan, and the entity collection and dataset come from storage.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Writing the state back here lets the next request restore whatever this request
            ' changed.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strJSTest As String, strOLD As String
            ' strOLD is the screen id. On the first request the screen's PrntTlBarAXN and CALLED
            ' keys are dropped after Page_Load has read them, so a replay happens only once.
            strOLD = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not IsPostBack Then
                If Not (Session(strOLD & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(strOLD & "PrntTlBarAXN")
                End If
                If Not (Session(strOLD & "CALLED") Is Nothing) Then
                    Session.Remove(strOLD & "CALLED")
                End If
            End If
            ' If something earlier in this request already registered the ExecuteTask script, the
            ' task is not run a second time.
            If Not (IsStartupScriptRegistered("ExecuteTask")) Then
                FnExecuteTask(True)
            End If
            ' A pending OM task group is registered as a startup script on every render, first
            ' load and postback alike.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            strJSTest = "<script language=JavaScript>"
            strJSTest += "fnOnProcessEnd();<"
            strJSTest += "/script>"
            ' The process-end script is registered after any task scripts in this method.
            RegisterStartupScript("OnProcessEnd", strJSTest)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' ToolTxt holds the toolbar action letter chosen on the client. It is trimmed because
            ' it comes from a hidden field.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim strTempValue As Object
            Dim strScript As String
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' "-1" means the validation passed. Any other value shows the message page.
            strTempValue = FnUIEventRtnFuncs("btnHidden", "ServerClick") 'Calling the validate function for OnClientclick of btnHidden Button
            If strTempValue <> "-1" Then
                ' The "True#btnHidden" form is split apart in btnHdnErrMsg_ServerClick, which
                ' restores the flag to "True" and sets focus back on btnHidden.
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            Else
                FnRetriveFromDs()  'Placing the code after OK message box page load
                FnAssgnSessValFrmOM()
                ' A non-empty evOMSplValue is sent to the browser unchanged as a startup script.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    strScript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("btnHidden", strScript)
                End If
            End If
            ' Grid approval runs only for action "U", and only after validation passed, because
            ' the failing branch has already exited.
            If ToolTxt.Value.Trim = "U" Then
                FnGridApprove()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' The reply is read once and the field is reset to "-1", so a stale reply is not acted
            ' on by a later click.
            Dim strErrMsgVal As String = HdnErrMsgvalue.Value
            HdnErrMsgvalue.Value = "-1"
            ' A reply of "1" resets both the current and previous toolbar actions to "Z" and
            ' reverts the toolbar. Any other reply runs the toolbar action in ToolTxt.
            If strErrMsgVal = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The flag is set after going up so that a later first-time Page_Load replays the
            ' parent toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            'Get the ErrMsg value from the hidden field
            'If it is Yes then Copy the Current Action identified in PreTBAction proc
            'and copy the OprtnTag of the Current Action into the fields
            Dim bErrMsgYesNo As Boolean = False
            Dim strErrMsg As String
            Dim outArray() As String
            strErrMsg = HdnErrMsgvalue.Value
            ' A "Y" reply to a message of type BRExceptions allows the override. It restores the
            ' saved operation tag and reruns the current toolbar action. The reply is then cleared
            ' so it does not apply again.
            If strErrMsg = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' The flag is set by Page_Load's menu check or page-init failure. Acknowledging
                ' the message goes up a level and clears the flag. It also drops this screen's
                ' saved entity collection and dataset, so they are not restored later.
                If ViewState("IsFromPostBack") = "True" Then 'Calling Btn Up action if the call to this procedure is from PostBack function 
                    ProcBtnUp()
                    If IsChildPage Then Session("BtnTriggered") = "BtnUp"
                    ViewState("IsFromPostBack") = "False"
                    Dim sOldPage As String
                    sOldPage = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    Session.Item(sOldPage & "EntColl") = Nothing
                    Session.Item(sOldPage & "Dsflds") = Nothing
                    Exit Sub
                ElseIf Not IsNothing(ViewState("IsFromEvent")) Then
                    ' For example, "True#btnHidden" gives two parts: the flag becomes "True" and
                    ' focus goes to btnHidden. A value without "#" is stored unchanged.
                    outArray = ViewState("IsFromEvent").Split("#")
                    Select Case outArray.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = outArray(0)
                        Case 2
                            ViewState("IsFromEvent") = outArray(0)
                            SetFocus(outArray(1))
                    End Select
                End If
                ' A value of "True" means the message came from a control event. The flag is only
                ' reset to "False" and the page stays where it is.
                If ViewState("IsFromEvent") <> "True" Then
                    ' When a Process message follows the "C" action, a "N" reply cancels.
                    ' Otherwise, if the page has a child page, the tag is remembered and the
                    ' previous action becomes "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If strErrMsg = "N" Then
                                bErrMsgYesNo = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    If bErrMsgYesNo = True Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()

                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then 'View case
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Getting back the previous action.
                    FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                    ToolTxt.Value = CType(ViewState("PreTBAction"), String)
                    '** After the entity value is changed, each audit trail record need to be modified according to it.
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                    ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
                    Dim UserID, GroupID, SceneId, CorpId As String
                    ' The variable names do not match their contents: UserID takes the menu id,
                    ' SceneId the screen id, GroupID the menu path and CorpId the access rights.
                    UserID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
                    SceneId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    GroupID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    CorpId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

                    ' Reloads the add page as a fresh request with the same header values, so
                    ' Page_Load takes its first-load path. Passing False lets the current response
                    ' finish normally.
                    Response.Redirect(StrAddPageName & "?ACR=" & CorpId & "&MID=" & UserID & "&SCR=" & SceneId & "&MPT=" & GroupID & "&SCRTYP=" & StrScrType, False)
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
