' Drives a web form screen through its request lifecycle. Each load first checks for a logged-in
' user and for menu authorization. It then restores the screen type, the entity collection and the
' dataset from storage. On first load it also builds the caption XML and dataset schema, writes an
' audit entry, replays any pending parent or toolbar action and runs the page init functions.
' Postbacks reuse the caption and schema cached in ViewState, and a load that reaches its end
' writes the entity collection and dataset back to storage. PreRender drops one-shot session keys
' and registers the closing client scripts, while the button handlers route clicks to toolbar,
' task, get-it, parent and close procedures.
Option Strict Off
Option Explicit On

Imports WELNONOFRW.FRW
Imports WELNONO.Global_asax
Imports System.Data.SqlClient

Imports System.Xml
Imports System.Web.UI.WebControls.DataControlField
Imports System.Web.UI.HtmlControls
Imports System.Web.UI

Partial Public Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Runs before Load; any failure in InitializeComponent is published and the user is sent to
    ''' the shared error page, the same pattern every handler here follows.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        Try
            InitializeComponent()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            ' The message is stored in Session so the error page can display it after the
            ' redirect.
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

#End Region

#Region " System Generated Methods "

    ''' <summary>
    ''' Order matters: the login and authorization checks must pass before any stored state is
    ''' loaded, and storage is written back only at the end.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' Session.Timeout is in minutes, so it is converted to milliseconds for setTimeout;
            ' with 20 minutes the script fires after 20 × 60 × 1000 = 1,200,000 ms.
            Dim timeout As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (Session.Timeout * 60 * 1000) & ")</script>"
            RegisterStartupScript("SessionExp", timeout)

            Dim strScript As String
            Dim strchk As String()

            ' Without a user id the page only registers a client redirect to the login page and
            ' stops, so nothing else is loaded.
            If Session("evUsrId") = "" Then
                strScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strScript)
                Exit Sub
            End If

            If Not IsPostBack Then
                '---This function call is to check the child page when direct query
                FnVerifyChildPage()
                '-- Clear all Session Variables
                FnInitScrSessions()
            Else
                ' Page fields do not survive between requests, so on postbacks the child-page flag
                ' is read back from ViewState instead of being checked again.
                IsChildPage = ViewState("IsChildPage")
            End If

            Session("UNQID") = Session.SessionID
            ' strchk(0) = "-1" signals the menu is valid for this user, branch and job role;
            ' otherwise strchk(1) carries the message to show.
            strchk = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)

            If Not strchk(0) = "-1" Then
                ' The first failed check sets IsFromPostBack and shows the "PB" message page; a
                ' later failed request with the flag already set runs ProcBtnUp instead.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strchk(1)
                    FnShowMsgPage("PB", False) '--- This is to avoid unauthorized user to retrive the page using postbacks in browser.
                End If
                Exit Sub
            End If

            ' The screen type is taken from Session once, kept in ViewState and a hidden field,
            ' and the session value is blanked so a later page does not pick it up again.
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            GetEntColFrmStorage()

            ProcRefreshSessions()

            '----Check any Async Task is going on
            If Not ViewState("OMTaskGroup") = Nothing Then
                ' A task group left in ViewState by an earlier request is restarted with False as
                ' its second argument.
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            '----STEP 1 - BUTTON VISIBILITY ----
            'set the visibility of control buttons with respect to the page
            If Not IsPostBack Then
                ' Both navigation buttons start hidden; the page init block below shows one of
                ' them depending on whether this is a child page.
                BtnParent.Visible = False
                BtnClose.Visible = False

                '---Procedures to be done only for non-view mode
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then

                    '------Fill Dataset with Table schema 
                    'Call API to fill the response table   
                    FnInitDataset()

                    '------Initialize entity collections
                    procInitEntVar()

                Else
                    ' View mode, where evOprtnTag starts with "V", reuses the dataset kept in
                    ' session instead of creating a new one and resetting the entity collections.
                    GetDsfldsFrmSession()
                End If

                '---Assign entity values to controls
                ProcAsgnEntValues()

                'STEP 2 - LOAD THE XML DATA ISLAND -----
                'Load the TTXMLCaption.XML and the Datagrid schema in the client

                '---Get the page control captions from XML
                StrXmlCaption = FnXMLforCaption()

                Dim objDoc As New XmlDocument

                ' The caption XML is parsed so ProcAsgnValToCaptn can alter it, then serialized
                ' back through InnerXml and cached in ViewState for later postbacks.
                objDoc.LoadXml(StrXmlCaption)

                ProcAsgnValToCaptn(objDoc)

                StrXmlCaption = objDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption

                ' The dataset schema is cached the same way so postbacks can restore it without
                ' rebuilding the dataset.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "PageLoad")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is set by a button handler on an earlier request and is removed
                ' before acting, so the pending action runs once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent's toolbar action is stored under a key made of this screen's
                        ' id plus "PrntTlBarAXN"; if it is empty the load ends here, skipping the
                        ' storage writes at the end of the method.
                        Dim SessPTBarAction As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        If SessPTBarAction = "" Then
                            Exit Sub
                        End If
                        FnChangeColValues("evOprtnTag", SessPTBarAction, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The screen-keyed dataset is copied to Session("Dsflds") so it can be
                        ' restored into dsFlds once the replayed toolbar action has run.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        ' Restores the saved dataset over whatever the toolbar action left,
                        ' removes the temporary entry and repopulates from it.
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                '---Run page init functions
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ' A child page shows the parent button and reloads the dataset and session
                    ' values; a top-level page shows close and cancels when the toolbar value is
                    ' "Z" or empty.
                    If Me.IsChildPage = True Then
                        Me.BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        Me.BtnClose.Visible = True

                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If
                    ' A result other than "-1" means a page init function failed, so a message
                    ' page keyed by the operation letter is shown and loading stops.
                    Dim PIFErr = FnPageInitFuncs()

                    If Not PIFErr = "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    '---Fn added for retaining the remarks in case of popup pages.
                    FnRetriveFromDs()
                    ' Prepends the current toolbar value; with ToolTxt "A" and an existing value
                    ' "B" the field becomes "A#B".
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                    ' Remembers the task group in place after first load as the default one.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If

            Else
                ' Postbacks restore caption and schema from ViewState and reload state from
                ' storage instead of rebuilding them.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Persists the entity collection and dataset so the next request starts from this
            ' request's state.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Runs after Load and the click handlers, so it sees any scripts they registered.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim ScriptString As String
        Dim SessCaller As String

        Try
            SessCaller = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' On first load the parent action and CALLED markers for this screen are removed once
            ' Page_Load has used them, making them one-shot.
            If Not IsPostBack Then
                If Not Session(SessCaller & "PrntTlBarAXN") Is Nothing Then Session.Remove(SessCaller & "PrntTlBarAXN")
                If Not Session(SessCaller & "CALLED") Is Nothing Then Session.Remove(SessCaller & "CALLED")
            End If

            'Send the dataset to client.----- & this screen related Codes(OpenMenu/Task,Trigger OMFunctions)
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            'Call the javascript function.
            ScriptString = "<script language=JavaScript>"
            ' Registers fnOnProcessEnd for each render that reaches this point, so the client side
            ' can end its processing state.
            ScriptString += "fnOnProcessEnd();<"
            ScriptString += "/script>"
            'Register the script.
            RegisterStartupScript("OnProcessEnd", ScriptString)

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

#End Region


#Region "Button/Toolbar Handle Methods"
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try

            'On Click, toolbar save,update,delete,& authorize actions are performed here.
            FnToolbarActions(ToolTxt.Value.Trim, False)

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            '-- Check for User Defined Funcs
            Dim ErrCode = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If Not ErrCode = "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            FnRetriveFromDs()

            FnAssgnSessValFrmOM()

            ' A non-empty evOMSplValue is registered as a startup script exactly as stored.
            If Not FnRtnColValue("evOMSplValue") = "" Then
                Dim CSMSG As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", CSMSG)
            End If

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' When the hidden error flag is "1" the current and previous toolbar values are reset
            ' to "Z" and the previous toolbar action is restored instead of running the GHU
            ' action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else

                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The marker is read by Page_Load on a later first load to replay the parent's toolbar
            ' action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ' Closing is handled entirely by ProcBtnClose.
            ProcBtnClose()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            ' The button's work is done in FnGetIt; Page_Load handles a "btnGetIt" marker
            ' separately through FnGetItAction.
            FnGetIt()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
