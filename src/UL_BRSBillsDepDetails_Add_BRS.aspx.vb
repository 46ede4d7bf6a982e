' Runs a Web Forms screen whose grid, captions and dataset persist across requests through session
' and view state. Page_Load checks login and menu access, then either builds the dataset, caption
' XML and schema on first load or restores them from view state on postback, and ends by writing
' the entity columns and dataset back to storage. Hidden buttons posted from client script carry
' the toolbar, grid and navigation actions, and the click handlers run after Load has restored
' that state. PreRender runs last and registers the pending task, any stored task group and the
' process-end script. Every handler catches failures the same way: it publishes the exception,
' stores a message under TTErrMsg and redirects to the shared error page.
Imports System.Xml
Imports WELNONOFRW.FRW
Imports WELNONO.SAM
Imports WELNONO.BRS_OM

Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

    'Variables used in Standard Functions ---- Begin

    'Variables used in Standard Functions ---- End
    'Page Load handler --- Begin
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        ' Any failure in designer initialization takes the same publish, store and redirect path
        ' as the other handlers.
        Try
            '
            ' CODEGEN: This method call is required by the Web Form Designer
            ' Do not modify it using the code editor.
            '
            InitializeComponent()

        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            ' The message is built from both the legacy Err object and the exception, and is kept
            ' in the session for the error page.
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            ' Redirect with the default end-response setting stops this request, so nothing after
            ' it runs.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub 'Page_Init


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim strScript As String
            ' Schedules the client session-expired function for when the server session would
            ' lapse. Session.Timeout is in minutes, so a timeout of 20 becomes 20*60*1000 =
            ' 1,200,000 ms.
            strScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (Session.Timeout * 60 * 1000) & ")<" & "/script>"
            RegisterStartupScript("SessionExp", strScript)

            ' With no user in session, only a client redirect to login is registered. Exit Sub
            ' leaves Page_Load alone, so any postback click handler and PreRender still run for
            ' this request.
            If Session("evUsrId") = "" Then
                Dim strLgo As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLgo)
                Exit Sub
            End If

            ' The grid's custom-paging flag travels through the hidden field into the session, and
            ' the field itself is then reset to False.
            Hidden1.Value = datagrid1.AllowCustomPaging
            Session("HdnGridValue") = Hidden1.Value
            Hidden1.Value = False

            If Not IsPostBack Then
                datagrid1.DataBind()
                datagrid1.Visible = True
                FnVerifyChildPage()
                FnInitScrSessions()

            Else
                ' Custom paging is switched off on every postback, and the child-page flag comes
                ' back from view state saved on an earlier request.
                datagrid1.AllowCustomPaging = False
                datagrid1.Visible = True
                IsChildPage = Me.ViewState("IsChildPage")
            End If


            FnGridProperty(1)
            ' The session id becomes the unique id passed to the access check and the audit insert
            ' below.
            Session("UNQID") = Session.SessionID

            'If funcId is valid then proceed else redirect to Error Page

            Dim strResult() As String
            ' Checks the menu id from the hidden query-string field, stamped with the date in the
            ' app format plus the time of day. Only a first element of "-1" lets the page
            ' continue; any other value shows a message page using element 1 as its text.
            strResult = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If strResult(0) <> "-1" Then

                ' The first rejection sets the flag and shows the message. A later load that finds
                ' the flag runs ProcBtnUp instead.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                Me.ViewState("IsFromPostBack") = "True"

                StrRtnErrMsg = strResult(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            Else
                '----- To remember screen state on SMenu button then back --- Begin

                If (Session("evScrType") <> Nothing) And (Not Trim(Session("evScrType")) = "") Then

                    ' The screen type is moved into view state and the hidden field, and the
                    ' session value is cleared, so it is consumed once.
                    Me.ViewState("ScrType") = Trim(Session("evScrType"))
                    Session("evScrType") = ""
                    HdnScrType.Value = Trim(Me.ViewState("ScrType"))

                End If

                '----- To remember screen state on SMenu button then back --- End------

                GetEntColFrmStorage()

                ProcRefreshSessions()



                If Not IsPostBack Then

                    If Not IsChildPage Then
                        BtnParent.Visible = False
                    End If

                    BtnClose.Visible = False
                    ' Operation tags starting with "V" take the dataset from the session instead
                    ' of initializing a fresh one and its entity variables.
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        FnInitDataset()
                        procInitEntVar()
                    Else
                        GetDsfldsFrmSession()
                    End If
                    ProcAsgnEntValues()

                    'Code to Call XML for Caption
                    StrXmlCaption = FnXMLforCaption()
                    Dim xmlDoc1 As New XmlDocument
                    ' The caption XML is parsed, adjusted in place by ProcAsgnValToCaptn, then
                    ' reserialized. It is stored in view state because postbacks read it back
                    ' there rather than rebuilding it.
                    xmlDoc1.LoadXml(StrXmlCaption)


                    ProcAsgnValToCaptn(xmlDoc1)

                    StrXmlCaption = xmlDoc1.InnerXml


                    'Passing the value to obj-Oman --
                    objOMan.ScrXmlCaption = StrXmlCaption
                    'Pass to viewstate !!
                    Me.ViewState("StrXmlCaption") = StrXmlCaption


                    'Populating XmlDetSchema mapped to Dst Table
                    StrDetXmlSchema = dsFlds.GetXmlSchema()

                    'Passing the value to obj-Oman --
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    'Pass to viewstate !!
                    Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema


                    'Insert into Audit table Begin

                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                    'Insert into Audit table End

                    'Code Added to populate Combos at Page First Load
                    FnFillcombo(CBODeposited, "BRSCODE")


                    ' The view-mode open action runs only after the combos are filled.
                    If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ProcViewPgOpenAction()
                    End If

                    ' The session button flag is set by a previous request (BtnParent sets it
                    ' after ProcBtnUp) and is removed here, so it acts only once.
                    If Not Session("BtnTriggered") Is Nothing Then
                        If Session("BtnTriggered") = "btnGetIt" Then
                            Session.Remove("BtnTriggered")
                            FnGetItAction()
                        ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                            Session.Remove("BtnTriggered")
                            Session.Remove("PrntIDs")
                            ' The parent's toolbar action is keyed by screen id plus
                            ' "PrntTlBarAXN". When it is empty, Load ends here and skips the
                            ' storage write-back at its end.
                            Dim strPrntToolTxt As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            If strPrntToolTxt = "" Then
                                Exit Sub
                            Else
                                FnChangeColValues("evOprtnTag", strPrntToolTxt, False)

                                GetEntColFrmStorage()

                                GetDsfldsFrmSession()

                                ' The screen-keyed dataset is copied into the shared "Dsflds" slot
                                ' for the task and toolbar action. It is then read back into
                                ' dsFlds and removed, and the form is refilled from it.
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

                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then

                        If IsChildPage Then
                            BtnParent.Visible = True
                            FnInitDataset()

                            FnRetSessionVar()
                        Else
                            BtnClose.Visible = True
                            ' A toolbar value of "Z" or empty cancels any pending action on a
                            ' top-level page.
                            If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                                ProcCancelAction()
                            End If

                        End If

                        Dim PgInitret
                        PgInitret = FnPageInitFuncs()
                        ' Page-init functions follow the same "-1" convention. Any other result
                        ' shows the message page for the operation tag's first letter and marks
                        ' the view state so the next load goes to ProcBtnUp.
                        If PgInitret <> "-1" Then

                            Me.ViewState("IsFromPostBack") = "True"
                            FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                            Exit Sub
                        Else


                            FnRetriveFromDs()
                            ' Prepends the current toolbar value with "#". For example, "A" and an
                            ' existing "X" give "A#X".
                            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                            ' The task group present after first load is kept as the default for
                            ' later requests.
                            Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                        End If

                    End If
                Else
                    ' On postback the caption XML and schema come only from view state, so they
                    ' must have been saved on first load.
                    StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                    StrXmlCaption = Me.ViewState("StrXmlCaption")

                    'Passing the value to obj-Oman --
                    objOMan.ScrXmlCaption = StrXmlCaption
                    objOMan.ScrXmlSchema = StrDetXmlSchema

                    GetEntColFrmStorage()
                    GetDsfldsFrmSession()
                End If

                ' Writing entity columns and the dataset back at the end lets the next request
                ' restore what this one changed.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            End If

        Catch ex As Exception
            'Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub 'Page_Load


    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try

            Dim strParPgQrystr As String
            strParPgQrystr = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            ' On first load, the screen-keyed parent action and "CALLED" entries are removed after
            ' Load has read them, so they apply to one load only.
            If Not IsPostBack Then

                'Removing Session Element in page first load state

                If Not Session(strParPgQrystr & "PrntTlBarAXN") Is Nothing Then Session.Remove(strParPgQrystr & "PrntTlBarAXN")
                If Not (Session(strParPgQrystr & "CALLED") Is Nothing) Then Session.Remove(strParPgQrystr & "CALLED")

            End If

            ' FnExecuteTask(True) is skipped when a startup script keyed "ExecuteTask" was already
            ' registered in this request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If


            ' A task group left in view state is registered again on every render while it remains
            ' set.
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            Dim strScript As String
            strScript = "<script language=JavaScript>"
            ' The closing tag is split across literals so the text "</script>" never appears
            ' whole. fnOnProcessEnd is registered last in the request.
            strScript &= "fnOnProcessEnd();<"
            strScript &= "/script>"

            RegisterStartupScript("OnProcessEnd", strScript)


        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub 'Page_PreRender
    'Page Load handler --- End

    Private Sub btnToolHidden_ServerClick(sender As Object, e As EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The posted toolbar value is trimmed before dispatch, because the client may send
            ' padding.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")

            ' A result of "-1" refills the form from the dataset. Any other result shows the
            ' message page, marks the event in view state and fetches the task group.
            Dim StrRes As Object = FnUIEventRtnFuncs("btnHidden", "ServerClick")

            If StrRes <> "-1" Then
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                FnGetOMTaskGroup(dsFlds)

                Exit Sub
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                ' Asgn Session Values
                If FnRtnColValue("evOMSplValue") <> "" Then
                    ' A non-empty special value is registered verbatim as a startup script.
                    Dim strSplVal As String = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("btnHidden", strSplVal)
                    '------- Special Case
                End If
                ' Toolbar value "U" also approves the grid after the refill.
                If ToolTxt.Value.Trim() = "U" Then
                    FnGridApprove()
                End If
            End If
        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(sender As Object, e As EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' HdnErrMsgvalue is reset to "-1" after its posted value is read.
            Dim strErrMsgVal As String = HdnErrMsgvalue.Value
            ' The posted value is read first and then the field is reset to "-1". A value of "1"
            ' sets both toolbar fields to "Z" and returns to the previous toolbar action.
            HdnErrMsgvalue.Value = "-1"
            If strErrMsgVal = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                Call FnChangeToPreTBAction()
            Else
                ' Any other value hands the trimmed toolbar value to the grid toolbar action.
                FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
            End If

        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(sender As Object, e As EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The flag is set after ProcBtnUp so the next first load runs the parent's stored
            ' toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(sender As Object, e As EventArgs) Handles BtnClose.ServerClick
        Try
            ' Closing is left entirely to ProcBtnClose.
            ProcBtnClose()
        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(sender As Object, e As EventArgs) Handles btnGetIt.ServerClick
        Try
            ' The retrieval runs through FnGetIt, and a failure inside it takes the redirect
            ' below.
            FnGetIt()
        Catch ex As Exception
            '-- Page load handler, do not remove 
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)

            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
