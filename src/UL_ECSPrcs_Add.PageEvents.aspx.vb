' Code-behind events for an ASP.NET form that adds ECS process records, built around a shared
' session, ViewState and hidden-field protocol. Page_Load checks the login, checks the menu is
' valid, restores or initialises the entity collection and the dsFlds dataset, and resumes flows
' started by child screens through session markers. The button handlers hand off to page-level
' routines, and some set markers that the next Page_Load reads. Several of those routines return
' the string "-1" to mean carry on, while any other value shows a message page. Every handler
' sends exceptions to the shared error page the same way.
Imports System.Xml
Imports TTTrnMsgs.TRNMsg.Pages.PageCollection
Imports OMTrnMsgs.OMMsg.Pages.PageCollection
Imports WELNONO.FORMCLASSES.ScriptManipulations
Imports System.Web.UI.WebControls
Partial Public Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page
#Region " Web Form Designer Generated Code "

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        Try
            InitializeComponent()
        Catch ex As Exception
            ' Publishes the exception, stores a localised message built from the VB Err object in
            ' Session("TTErrMsg") for the error page, then redirects there. Every handler below
            ' repeats this pattern.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try


            Dim strSessionExpiredScript As String
            ' The delay is 60 * 60 * 1000 = 3,600,000 ms, so the client-side FnSessionEnded runs
            ' one hour after the page renders.
            strSessionExpiredScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (60 * 60 * 1000) & ")</script>"
            Me.RegisterStartupScript("SessionExp", strSessionExpiredScript)
            ' With no user id in session, the page only registers a client redirect to the login
            ' page and stops before any grid, security or data work.
            If Session("evUsrId") = "" Then
                Dim strScript As String
                strScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strScript)
                Exit Sub
            End If
            ' Hidden1 briefly carries the grid's AllowCustomPaging flag so it can be copied into
            ' Session("HdnGridValue"). It is then forced back to False.
            Hidden1.Value = datagrid1.AllowCustomPaging
            Session("HdnGridValue") = Hidden1.Value
            Hidden1.Value = False
            If Not Page.IsPostBack Then
                datagrid1.DataBind()
                datagrid1.Visible = True
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                datagrid1.AllowCustomPaging = False
                datagrid1.Visible = True
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            FnGridProperty(1)
            ' The ASP.NET session id serves as the unique key passed to the security check and the
            ' audit trail.
            Session("UNQID") = Session.SessionID

            Dim arrValSec() As String
            arrValSec = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' A first element other than "-1" means the menu check failed. The first failure
            ' stores the message in arrValSec(1) and shows the message page. A later postback with
            ' IsFromPostBack already "True" calls ProcBtnUp instead, and Exit Try also skips the
            ' storage writes at the end.
            If Not arrValSec(0) = "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Try
                End If
                Me.ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = arrValSec(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If
            ' The screen type is taken from session only once. It moves into ViewState and
            ' HdnScrType, and the session value is blanked so later loads do not pick it up again.
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If
            GetEntColFrmStorage()
            ProcRefreshSessions() ''To be called after savestorage()
            If Not Page.IsPostBack Then
                If Not IsChildPage Then BtnParent.Visible = False
                BtnClose.Visible = False
                ' An operation tag starting with "V" is the view path. Fields are reloaded from
                ' session instead of building a fresh dataset and entity variables.
                If Not Strings.Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' The caption XML is filled in through a DOM round trip. The result and the
                ' dataset schema go to objOMan and to ViewState, so postbacks can restore both
                ' without rebuilding them.
                StrXmlCaption = FnXMLforCaption()
                Dim objDoc As New XmlDocument
                objDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(objDoc)
                StrXmlCaption = objDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                Dim strDate As String

                strDate = TTDValueDate.Text
                strDate = Strings.Format(strDate, Global_asax.DateFormat)
                FnFillcombo(CBOPurpose, "PDCECS")
                If Strings.Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' Session("BtnTriggered") is set by a button click on an earlier request and is
                ' consumed here. It is removed before acting on it so the action runs only once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim strParentTlBarOpn As String
                        ' The toolbar action saved for the parent screen is keyed by this screen's
                        ' id. If it is empty, Exit Try leaves without the storage writes at the
                        ' end.
                        strParentTlBarOpn = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        If strParentTlBarOpn = "" Then Exit Try
                        FnChangeColValues("evOprtnTag", strParentTlBarOpn, False)

                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' Session("Dsflds") is a temporary copy of the screen-specific dataset.
                        ' After the toolbar actions replay, dsFlds is reassigned from it, the key
                        ' is removed, and the fields are refreshed again.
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
            If Not Strings.Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                If IsChildPage Then
                    BtnParent.Visible = True
                    FnInitDataset()
                    FnRetSessionVar()
                Else
                    BtnClose.Visible = True
                    ' A toolbar value of "Z" or an empty value runs the cancel action on a
                    ' top-level page.
                    If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                        ProcCancelAction()
                    End If
                End If
                Dim strUpdate As Object
                strUpdate = FnPageInitFuncs()
                ' Any result other than "-1" ends the load on a message page chosen by the first
                ' letter of the operation tag. IsFromPostBack is set before that happens.
                If strUpdate <> "-1" Then
                    Me.ViewState("IsFromPostBack") = "True"
                    FnShowMsgPage(Strings.Left(FnRtnColValue("evOprtnTag"), 1), False)
                    Exit Sub
                End If
                FnRetriveFromDs()
                ' The current toolbar value is prepended with a "#" separator. For example,
                ' ToolTxt "A" and an existing "M#" give "A#M#".
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
            End If
        Else
            StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
            StrXmlCaption = Me.ViewState("StrXmlCaption")
            objOMan.ScrXmlCaption = StrXmlCaption
            objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Each path that reaches here writes the entity collection and dataset back, so the
            ' next request sees this request's changes.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Dim strScript As String
        Dim strParentTlBarOpn As String
        Try
            strParentTlBarOpn = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Page.IsPostBack Then
                ' On first render, parent-action and CALLED values that a child screen left under
                ' this screen's id are cleared. This runs after Page_Load has already used them.
                If Not Session(strParentTlBarOpn & "PrntTlBarAXN") Is Nothing Then _
                    Session.Remove(strParentTlBarOpn & "PrntTlBarAXN") 'remove if any datas comes from child screen
                If Not Session(strParentTlBarOpn & "CALLED") Is Nothing Then _
                    Session.Remove(strParentTlBarOpn & "CALLED") 'remove if any datas comes from child screen
            End If
            ' If "ExecuteTask" is already registered as a startup script, this request has queued
            ' the task and it is not queued a second time.
            If Not Page.IsStartupScriptRegistered("ExecuteTask") Then FnExecuteTask(True)
            'Used to START OM Task
            If Me.ViewState("OMTaskGroup") <> Nothing Then ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            'to call javascript function  related to Process Control
            strScript = "<script language=JavaScript>"
            ' The closing script tag is split across two concatenations. The registered text still
            ' ends in a complete "</script>".
            strScript = strScript & "fnOnProcessEnd();<"
            strScript = strScript & "/script>"
            RegisterStartupScript("OnProcessEnd", strScript)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'Event is used for doing ToolBar Actions
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client puts the chosen toolbar action in ToolTxt before posting through this
            ' hidden button.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            Dim EventCalledRtn As Object
            ' A result other than "-1" marks the request as coming from this event in ViewState.
            ' It then shows the message page, loads the OM task group and stops.
            EventCalledRtn = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If EventCalledRtn <> "-1" Then
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs() 'Changes in Session
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue column is registered as startup script text under the key
            ' "btnHidden", so it runs on the client after the page loads.
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim OMSplvalue As String
                OMSplvalue = FnRtnColValue("evOMSplValue")
                Me.RegisterStartupScript("btnHidden", OMSplvalue)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'New button is added to do process(Complete)-Authorise-(Active) action immediately
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            'Check added to check whether any valication failure occured.
            Dim strErrMsgVal As String = HdnErrMsgvalue.Value
            ' The flag is reset to "-1" straight after it is read, so a stale validation result
            ' does not carry into the next postback.
            HdnErrMsgvalue.Value = "-1"
            'If Validation is not success means do not continue GHU process and just exectute Modify process.
            If strErrMsgVal = "1" Then
                ' Both toolbar values are set to "Z" before FnChangeToPreTBAction is called.
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The marker is stored after ProcBtnUp. The next non-postback Page_Load finds it and
            ' replays the parent's saved toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            ' The "btnGetIt" session marker handled in Page_Load leads to FnGetItAction on a later
            ' first load.
            FnGetIt()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
