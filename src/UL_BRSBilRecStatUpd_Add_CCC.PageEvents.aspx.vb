' Code-behind for a web form that updates billing record status: it checks the login and menu
' rights on each request, then loads, views or edits a dataset of fields through toolbar actions
' posted from the browser by hidden buttons. Page_Load carries state between requests through the
' session and ViewState, using the screen ID from HdnPageQryStrVal as a key prefix. One-shot
' session flags set by one request, such as BtnTriggered, PrntTlBarAXN and CALLED, are read and
' removed by the next. Page_PreRender then runs any pending task and registers the client script
' that ends the processing indicator. Every handler reports an exception the same way: it
' publishes it, stores a readable message in Session("TTErrMsg") and redirects to the shared error
' page.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web.Security
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Data.OleDb
Imports System.IO
Imports System.Exception
Imports TTDateWeb
Imports TTtext
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

#Region "Webcontrols"
#End Region
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ' Err.Number and Err.Description still hold the values of the exception just caught,
            ' so the message built for the error page matches it.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim FncCtrlSrvrClickScr_1 As String
            ' The client timer is 3600000 ms, which is 60 minutes, after which the browser calls
            ' FnSessionEnded.
            FncCtrlSrvrClickScr_1 = "<script language=javascript> window.setTimeout('FnSessionEnded()'," _
                                    & 3600000 & ")</script>"
            RegisterStartupScript("SessionExp", FncCtrlSrvrClickScr_1)
            ' With no user ID in the session, the browser is sent to the login page. The early
            ' exit skips every later step, including saving state at the end.
            If Session("evUsrId") = "" Then
                Dim lstrOpnLgn As String = "<SCRIPT language='javascript'>" & _
                                    "FnLinkUp('" & "/UI_login.aspx" & "')" & _
                                    "</SCRIPT>"
                RegisterStartupScript("Login", lstrOpnLgn)
                Exit Sub
            End If

            ' The grid's AllowCustomPaging setting passes through Hidden1 into the session, and
            ' Hidden1 is then reset to False.
            Hidden1.Value = datagrid1.AllowCustomPaging
            Session("HdnGridValue") = Hidden1.Value
            Hidden1.Value = False

            If Not IsPostBack Then
                datagrid1.DataBind()
                datagrid1.Visible = True
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                datagrid1.AllowCustomPaging = False
                datagrid1.Visible = True
                ' IsChildPage is only set by FnVerifyChildPage on the first load, so later
                ' postbacks restore it from ViewState.
                IsChildPage = Me.ViewState("IsChildPage")

            End If

            FnGridProperty(1)

            Session("UNQID") = Session.SessionID

            Dim strfuncteststatus As String()

            ' FuncisMnuValid returns a string array. Element 0 is "-1" when the menu check passes;
            ' otherwise element 1 holds the message.
            strfuncteststatus = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), _
                                Format(Now.Date, Global_asax.DateFormat) _
                                & "  " & ((Now).TimeOfDay.ToString), Session("evBrId"), Session("evJobRole"), StrErrMsg)

            If strfuncteststatus(0) <> "-1" Then
                ' On the first failure, IsFromPostBack is set and the message page is shown. On a
                ' later failing request that flag is already set, so the page goes up to its
                ' parent instead of showing the message again.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strfuncteststatus(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If

            ' evScrType works as a one-shot session value: it is copied into ViewState and the
            ' hidden field, then cleared so that other screens do not pick it up.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If

            GetEntColFrmStorage()

            ProcRefreshSessions()

            If Not IsPostBack Then

                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False

                'Unless the screen is initiated with View operation, initialize the dataset
                ' and Entity Variables and Collection objects
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()

                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If    'View Operation Checking Ends

                ProcAsgnEntValues()

                'Assign Caption to LblCaption Field from Caption File
                '------------------------------------------
                StrXmlCaption = FnXMLforCaption()

                Dim SpnTmp_Caption As New XmlDocument
                ' ProcAsgnValToCaptn edits the caption XML in place. The result is then stored in
                ' objOMan and in ViewState so that postbacks restore it without rebuilding it.
                SpnTmp_Caption.LoadXml(StrXmlCaption)

                ProcAsgnValToCaptn(SpnTmp_Caption)

                StrXmlCaption = SpnTmp_Caption.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption

                ' The dataset schema is kept in ViewState for the same reason, and the postback
                ' branch below reads both values back.
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                ' Format the Date Field with Screen Formating Option
                Dim strTDUptoDate As String = Format(TTDUptoDate.Text, Global_asax.DateFormat)
                Dim strTDValueDate As String = Format(TTDValueDate.Text, Global_asax.DateFormat)
                Dim strTDFromDate As String = Format(TTDFromDate.Text, Global_asax.DateFormat)
                Dim strTDToDate As String = Format(TTDToDate.Text, Global_asax.DateFormat)

                FnFillcombo(CBOInstrStat, "Stat")
                Dim strTDInstrStatDt As String = Format(TTDInstrStatDt.Text, Global_asax.DateFormat)

                'if its view operation on a page open then just go for view operation
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered is set by the handler of the previous request, for example
                ' BtnParent_ServerClick. It is removed before it is acted on so that it runs only
                ' once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")

                        'called when new page operation requested
                        Dim FncCalledPgNew As String
                        Session.Remove("PrntIDs")
                        'to check request from a child page
                        FncCalledPgNew = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "PrntTlBarAXN")
                        If FncCalledPgNew = "" Then
                            Exit Sub
                        End If

                        FnChangeColValues("evOprtnTag", FncCalledPgNew, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()

                        ' The screen-specific dataset is put into Session("Dsflds") while
                        ' FnExecuteTask and the toolbar action run. It is then copied back into
                        ' dsFlds and removed, and the web controls are filled again from the
                        ' result.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()

                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)

                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()

                    End If
                End If
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' A child page shows the parent button and starts a fresh dataset filled from
                    ' session values. A top-level page shows Close instead, and runs the cancel
                    ' action when the toolbar action is "Z" or empty.
                    If IsChildPage = True Then
                        BtnParent.Visible = True

                        FnInitDataset()

                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    Dim strInitResult As Object

                    strInitResult = FnPageInitFuncs()
                    ' FnPageInitFuncs returns "-1" on success. Any other value shows a message
                    ' page chosen by the first letter of the operation tag, for example "A" for a
                    ' tag such as "Add".
                    If strInitResult <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub

                    Else
                        FnRetriveFromDs()
                        'To set the Toolbar action after retriving the values from objects into web controls
                        HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value

                        Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                    End If
                End If
            Else  'This else part do the display of the screen during post back
                ' Postbacks skip the caption and schema work and restore both strings from
                ' ViewState saved on the first load.
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Entity values and dataset fields are saved back to storage at the end of each load
            ' that reaches this point, so the next request can reload them with
            ' GetEntColFrmStorage and GetDsfldsFrmSession.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try 'End of Page Load
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try

            Dim FncScrPreRenScr_4 As String
            Dim strCallID As String
            strCallID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not IsPostBack Then

                ' Page_Load has already read this screen's parent action and called flag, so they
                ' are cleared here before rendering. A later request then cannot act on them
                ' again.
                If Not Session(strCallID & "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(strCallID & "PrntTlBarAXN")
                End If

                If Not Session(strCallID & "CALLED") Is Nothing Then
                    Session.Remove(strCallID & "CALLED")

                End If
            End If

            'Executing those function through server side events in page life cycles
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                ' FnExecuteTask runs here only if no earlier step has already registered the
                ' ExecuteTask script, so the task is not started twice in one request.
                FnExecuteTask(True)
            End If


            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            ' fnOnProcessEnd is registered on every render, so the client-side processing
            ' indicator is always cleared.
            FncScrPreRenScr_4 = "<script language=JavaScript>"
            FncScrPreRenScr_4 = FncScrPreRenScr_4 & "fnOnProcessEnd();<" & "/script>"
            RegisterStartupScript("OnProcessEnd", FncScrPreRenScr_4)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try 'End of Page PreRender

    End Sub

#Region "Tool Bar Button Click"

    ''' <summary>
    ''' Method used to handle all Tool Bar Actions calls Function FnToolbarActions passing Optional Tag Value of Screen
    ''' </summary>
    ''' <param name="sender">System.Object</param>
    ''' <param name="e">System.EventArgs</param>
    ''' <remarks>ClientClickCall for btnToolHidden</remarks>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' ToolTxt holds the toolbar action code set by the client. The False argument
            ' separates this call from the one in Page_Load, which passes True when it repeats a
            ' parent's action.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    '''  Method used to control ServerClick of btnHidden button.
    ''' </summary>
    ''' <param name="sender">System.Object</param>
    ''' <param name="e">System.EventArgs</param>
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            Dim strEventResult As Object
            Dim StrSplFunc As String
            ' FnUIEventRtnFuncs returns "-1" when the event logic succeeds. Any other value
            ' records the event source in ViewState, shows a message page for the current toolbar
            ' action and reloads the OM task group before returning.
            strEventResult = FnUIEventRtnFuncs("btnHidden", "ServerClick")

            If strEventResult <> "-1" Then
                'Added for call ID framework
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue holds script text that is sent to the browser as a startup
            ' script.
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrSplFunc = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", StrSplFunc)
            End If

            ' After the event succeeds, action "U" also runs the grid approval step.
            If ToolTxt.Value.Trim() = "U" Then
                FnGridApprove()
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Method used to control ServerClick of btnGHUHidden.
    ''' </summary>
    ''' <param name="sender">System.Object</param>
    ''' <param name="e">System.EventArgs</param>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            Dim strErrMsgVal As String = HdnErrMsgvalue.Value
            ' HdnErrMsgvalue is read once and reset to "-1", so a value of "1" affects only this
            ' postback. In that case both toolbar fields are set to "Z" and the previous toolbar
            ' action is restored.
            HdnErrMsgvalue.Value = "-1"
            If strErrMsgVal = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Toolbar Button Click for Parent and Close Buttons"

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' ProcBtnUp runs first. The flag set afterwards tells the next Page_Load to run the
            ' branch that replays the parent's toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException. _
                                GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region


End Class
