Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Web.UI
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Page_Init only runs InitializeComponent. On failure it uses the error path shared by every
    ''' handler here: publish the exception, store a message built from Err.Number, Err.Description
    ''' and strlang in Session("TTErrMsg"), then redirect to the shared error page.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region " System Generated Methods "

    ''' <summary>
    ''' Page_Load has a fixed order: session-expiry script, login check, child-page state, menu
    ''' permission, one-time screen type, then a first-load setup or a postback restore. Paths that
    ''' reach the end save the entity columns and the dataset back to storage. Each early Exit Sub
    ''' skips that save.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Session.Timeout is in minutes; setTimeout takes milliseconds.
            Dim timeout As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (Session.Timeout * 60 * 1000) & ")</script>"
            ' With Session.Timeout at 20, the script waits 20*60*1000 = 1200000 ms before it calls
            ' FnSessionEnded.
            RegisterStartupScript("SessionExp", timeout)

            Dim strScript As String
            Dim strchk As String()

            ' No user id: back to the login page, nothing else runs.
            If Session("evUsrId") = "" Then
                ' Option Strict is Off, so a missing Session("evUsrId") (Nothing) also equals ""
                ' and takes this branch. FnLinkUp runs in the browser after the response renders.
                strScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strScript)
                Exit Sub
            End If

            ' IsChildPage is worked out only on the first request. Later postbacks read it back
            ' from ViewState instead of verifying again.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = ViewState("IsChildPage")
            End If

            ' UNQID is reset to the session id on every load, because the menu check and the audit
            ' insert both key on it.
            Session("UNQID") = Session.SessionID
            ' Element 0 is "-1" when the menu is allowed; otherwise element 1 holds the message.
            ' The timestamp is the date in Global_asax.DateFormat, two spaces, then the time of
            ' day.
            strchk = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)

            ' Menu refused: the first time shows the message, a second refused request goes up.
            If Not strchk(0) = "-1" Then
                ' The flag lives in ViewState, so it holds only across postbacks of this page
                ' instance. The failed-init branch below also sets it.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strchk(1)
                    FnShowMsgPage("PB", False)
                End If
                Exit Sub
            End If

            ' The screen type is used for one load only.
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                ' Copying into ViewState keeps the screen type for later postbacks after the
                ' session key is blanked. The hidden field exposes it to the client.
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' Entity columns must be loaded before ProcRefreshSessions and the OM task
            ' registration read them.
            GetEntColFrmStorage()

            ProcRefreshSessions()

            ' Once an OM task group is stored, it is registered again on every load, postbacks
            ' included.
            If Not ViewState("OMTaskGroup") = Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            If Not IsPostBack Then
                BtnParent.Visible = False
                BtnClose.Visible = False

                ' View mode takes the record left in Session by the V action; any other tag starts fresh.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ' The operation tag's first letter picks the source, so "V" plus anything
                    ' loads the saved record. Every other value builds a new dataset and new
                    ' entity variables.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()

                ' Captions and the dataset schema go to the OM and are kept in ViewState.
                StrXmlCaption = FnXMLforCaption()
                Dim objDoc As New System.Xml.XmlDocument
                objDoc.LoadXml(StrXmlCaption)
                ' ProcAsgnValToCaptn edits the loaded caption document in place. InnerXml then
                ' turns the edited tree back into the string handed to the OM.
                ProcAsgnValToCaptn(objDoc)
                StrXmlCaption = objDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption

                ' The schema comes from dsFlds, so it must follow the dataset setup just above.
                ' Postbacks reuse this ViewState copy instead of rebuilding it.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' One "PageLoad" audit row is written per first load, keyed by session, user and
                ' menu id.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnParent_ServerClick sets this flag on the previous request. Removing it before
                ' acting makes it fire once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' Replays the toolbar action the parent left for this screen; none: stop here.
                        Dim SessPTBarAction As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        If SessPTBarAction = "" Then
                            Exit Sub
                        End If
                        ' The parent's action becomes the operation tag before the task runs.
                        ' Storage and the dataset are reloaded so FnExecuteTask sees the
                        ' screen-specific state.
                        FnChangeColValues("evOprtnTag", SessPTBarAction, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        ' After the replayed toolbar action, dsFlds is set back to the object
                        ' saved under "Dsflds" from the screen key. The form is then refilled from
                        ' it, and the temporary key is removed.
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                ' Outside view mode exactly one of Parent and Close becomes visible; in view mode
                ' both stay hidden from the first-load reset. A top-level screen is cancelled when
                ' the toolbar value is "Z" or empty.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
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
                    ' FnPageInitFuncs returns "-1" on success. Any other value shows a message for
                    ' the operation letter and stops before the form is filled or storage is
                    ' saved.
                    Dim PIFErr = FnPageInitFuncs()

                    If Not PIFErr = "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    FnRetriveFromDs()
                    ' The current toolbar value is prefixed with "#". For example, "Z" and an
                    ' existing "A" give "Z#A".
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If

            Else
                ' On postback the OM receives the caption and schema kept in ViewState at first
                ' load, and storage is reloaded for the event handlers that follow.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Saving here lets the next request and the event handlers after Page_Load find the
            ' current entity columns and dataset.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' PreRender drops the one-shot parent keys on first load and runs the task unless an
    ''' "ExecuteTask" script is already registered. It always registers the client end-of-process
    ''' call.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim ScriptString As String
        Dim SessCaller As String

        Try
            SessCaller = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not IsPostBack Then
                ' Page_Load has read these keys; they act once.
                If Not Session(SessCaller & "PrntTlBarAXN") Is Nothing Then Session.Remove(SessCaller & "PrntTlBarAXN")
                If Not Session(SessCaller & "CALLED") Is Nothing Then Session.Remove(SessCaller & "CALLED")
            End If

            ' The check keeps FnExecuteTask from running when an earlier step in this request
            ' already registered that script.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ' The concatenated text is a normal script block calling fnOnProcessEnd, registered on
            ' every render.
            ScriptString = "<script language=JavaScript>"
            ScriptString += "fnOnProcessEnd();<"
            ScriptString += "/script>"
            RegisterStartupScript("OnProcessEnd", ScriptString)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Button/Toolbar Handle Methods"

    ''' <summary>
    ''' The trimmed toolbar code is run with False; the parent replay in Page_Load passes True.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' "-1" means success. Otherwise the event source is kept in ViewState as
            ' "True#btnHidden", a message is shown, and the OM task group is recomputed from
            ' dsFlds before returning.
            Dim ErrCode = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If Not ErrCode = "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            FnRetriveFromDs()

            ' After the form is refilled, values the OM returned are copied into Session. Any
            ' special value is then sent to the browser unchanged.
            FnAssgnSessValFrmOM()

            ' The OM returns complete script text.
            If Not FnRtnColValue("evOMSplValue") = "" Then
                Dim CSMSG As String = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", CSMSG)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1": reset the toolbar after a message; otherwise run G, H or U.
            If HdnErrMsgvalue.Value = "1" Then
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
            ' ProcBtnUp runs first. The "BtnParent" flag is then read on the next first load,
            ' which replays the parent's saved toolbar action.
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
            ' Closing is handled entirely by ProcBtnClose.
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            ' FnGetIt runs in this request. A first load that finds Session("BtnTriggered") set to
            ' "btnGetIt" calls FnGetItAction instead.
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
