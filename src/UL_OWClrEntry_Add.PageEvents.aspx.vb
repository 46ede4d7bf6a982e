' Runs the page lifecycle and hidden-button handlers for a data-entry web form whose working
' routines live in other parts of this partial class. Each request registers a client
' session-timeout script, sends the browser to login when no user id is in session, and checks
' menu access. It then either builds caption XML and a dataset schema on first load or restores
' them from ViewState on postback. Entity columns and the dataset go back to session storage at
' the end, for the next request. Session keys such as BtnTriggered and the screen-id-prefixed
' PrntTlBarAXN carry state between requests, and every handler reports failures through the shared
' error page.
Imports System.Xml
Imports System.Web.UI
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

#Region " Events Initiated from Page "

    ''' <summary>
    ''' InitializeComponent runs here, before Load, so any failure reaches the error page before the
    ''' page uses any control.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch Ex As Exception
            ' Inside the Catch, the VB Err object holds the exception's number and description,
            ' and these go with the exception into the message that the error page reads from
            ' session.
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' The timeout script converts Session.Timeout from minutes to milliseconds, so 20 minutes
    ''' gives 20 * 60 * 1000 = 1,200,000.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'To Set Time Out Period in JavaScript After Page Load
            Dim strJs As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            'Register the Script
            Page.RegisterStartupScript("SessionExp", strJs)
            'Check for session expiry
            If Session.Item("evUsrId") = "" Then
                Dim strJS1 As String
                ' With no user id, only the login redirect script is registered and the method
                ' stops. A missing session key also matches here, because VB compares Nothing as
                ' equal to an empty string.
                strJS1 = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", strJS1)
                Exit Sub
            End If

            ' The child-page flag is computed only on first load; postbacks read it back from
            ' ViewState.
            If Not Page.IsPostBack Then
                datagrid1.DataBind()
                datagrid1.Visible = True
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                datagrid1.AllowCustomPaging = False
                datagrid1.Visible = True
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            Session("UNQID") = Session.SessionID
            Dim strNxtScreen() As String
            ' Element 0 of the result is "-1" when the menu is valid for this user, branch and job
            ' role; any other value comes with a message in element 1.
            strNxtScreen = objSecurity.FuncisMnuValid(Session("UNQID"), _
                            Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), _
                            Session("evJobRole"), StrErrMsg)
            If strNxtScreen(0) <> "-1" Then
                ' The first failed check shows the message page and sets IsFromPostBack; if the
                ' flag is already set on a later request, ProcBtnUp runs instead.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strNxtScreen(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            Else
                ' The screen type handed over through session moves into ViewState and a hidden
                ' field, and is cleared so it applies to this load only.
                If (Session("evScrType") <> Nothing) And (Trim(Session("evScrType")) <> "") Then
                    ViewState("ScrType") = Trim(Session("evScrType"))
                    Session("evScrType") = ""
                    HdnScrType.Value = Trim(ViewState("ScrType"))
                End If
                GetEntColFrmStorage()
                'Check for Refresh
                ProcRefreshSessions()
                If Not Page.IsPostBack Then
                    If IsChildPage = False Then
                        BtnParent.Visible = False
                    End If
                    BtnClose.Visible = False
                    ' An operation tag starting with "V" reloads the dataset from session; any
                    ' other tag starts a fresh dataset and entity variables.
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        FnInitDataset()
                        procInitEntVar()
                    Else
                        'Get the DataSet Values
                        GetDsfldsFrmSession()
                    End If
                    ProcAsgnEntValues()
                    ' Values are applied to the caption XML through a DOM, and the result is
                    ' cached in objOMan and ViewState so postbacks can reuse it without
                    ' rebuilding.
                    StrXmlCaption = FnXMLforCaption()
                    Dim doc As New XmlDocument
                    doc.LoadXml(StrXmlCaption)
                    ProcAsgnValToCaptn(doc)
                    StrXmlCaption = doc.InnerXml
                    objOMan.ScrXmlCaption = StrXmlCaption
                    ViewState("StrXmlCaption") = StrXmlCaption
                    StrDetXmlSchema = dsFlds.GetXmlSchema()
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    ViewState("StrDetXmlSchema") = StrDetXmlSchema
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                    Dim LodgeDate As String = Format(TTDLodgementdate.Text, Global_asax.DateFormat)
                    ' Both combos are filled from code lists, keyed "CLRTYPE" and "INTTYP".
                    FnFillcombo(CBOType, "CLRTYPE")
                    FnFillcombo(CBOInstrType, "INTTYP")
                    Dim IssDate As String = Format(TTDIssueDate.Text, Global_asax.DateFormat)
                    If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ProcViewPgOpenAction()
                    End If
                    ' BtnTriggered is left by the previous request, for example by
                    ' BtnParent_ServerClick, and is removed once it has been acted on.
                    If Session("BtnTriggered") Is Nothing = False Then
                        If Session("BtnTriggered") = "btnGetIt" Then
                            Session.Remove("BtnTriggered")
                            FnGetItAction()
                        ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                            Dim prevScreen As String
                            Session.Remove("BtnTriggered")
                            Session.Remove("PrntIDs")
                            ' The parent screen's toolbar action is stored under the screen id
                            ' plus "PrntTlBarAXN". When it is empty, the load ends here and the
                            ' storage writes further down are skipped.
                            prevScreen = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            If prevScreen = "" Then Exit Sub
                            FnChangeColValues("evOprtnTag", prevScreen, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
                            ' The saved dataset waits in Session("Dsflds") while the task and
                            ' toolbar action replay, then is copied back into dsFlds, removed, and
                            ' used to refill the form.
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

                    ' A child page shows the parent button and reinitializes from session
                    ' variables. Otherwise the Close button shows, and a toolbar value of "Z" or
                    ' empty triggers the cancel action.
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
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
                        ' "-1" means every init function succeeded; any other value shows the
                        ' message page keyed by the first letter of the operation tag.
                        Dim PageInitResult = FnPageInitFuncs()
                        'Display Error Message
                        If PageInitResult <> "-1" Then
                            ViewState("IsFromPostBack") = "True"
                            FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                            Exit Sub
                        End If
                        FnRetriveFromDs()

                        ' The current toolbar value is prepended with "#", so "A" and an existing
                        ' "X" give "A#X".
                        HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If


                Else
                    ' On postback, the caption and schema come from ViewState rather than being
                    ' rebuilt.
                    StrDetXmlSchema = ViewState("StrDetXmlSchema")
                    StrXmlCaption = ViewState("StrXmlCaption")
                    objOMan.ScrXmlCaption = StrXmlCaption
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    GetEntColFrmStorage()
                    GetDsfldsFrmSession()
                End If

                ' Both branches end by saving entity columns and the dataset, so the next
                ' request's reads find current values.
                AsgnEntColintoStorage()

                AsgnDsfldsintoSession()
                ' On first load, the sub-batch id starts at "1" and the grid update button is
                ' disabled.
                If Not Page.IsPostBack Then
                    TXTSubBatchID.Text = "1"
                    BTNUpdGrd.Disabled = True
                End If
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
            StrPrevList = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' The parent-action and CALLED keys are one-shot: they are cleared on the first
            ' render, after Load has read them.
            If Not Page.IsPostBack Then
                If Session(StrPrevList & "PrntTlBarAXN") Is Nothing = False Then
                    Session.Remove(StrPrevList & "PrntTlBarAXN")
                End If
                If Session(StrPrevList & "CALLED") Is Nothing = False Then
                    Session.Remove(StrPrevList & "CALLED")
                End If
            End If
            ' FnExecuteTask(True) runs only when no ExecuteTask startup script has been registered
            ' yet this request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ' A pending task group in ViewState is registered to start on the client.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            Dim StrScr As String
            ' fnOnProcessEnd is registered on every request that reaches this point.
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
            ' The trimmed toolbar code from the hidden field selects the action.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim RetVal
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' "-1" means success. Any other result records the event source as "True#btnHidden",
            ' shows the message page and reloads the task group.
            RetVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            'Display Error Message
            If RetVal <> "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue is registered as a startup script exactly as stored.
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim StrJava = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", StrJava)
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' An error flag of "1" resets both toolbar fields to "Z" and returns to the previous
            ' toolbar action; otherwise the action in ToolTxt runs.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If

        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region 'Events Initiated from Page

    ''' <summary>
    ''' ProcBtnUp runs first; the flag it leaves makes the next Load restore the parent screen's
    ''' state.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
