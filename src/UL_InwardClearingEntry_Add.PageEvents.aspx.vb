' Runs the server side of a data-entry screen across requests. Load checks the login and the menu
' rights, then either builds the screen dataset and XML captions or restores them from ViewState
' and Session. It also consumes one-shot handoff keys left in Session by related screens, and ends
' by writing the entity columns and dataset back to storage. PreRender queues client scripts, and
' a hidden button routes toolbar codes to the shared toolbar handler. State is carried between
' requests through Session, ViewState and hidden fields, and each handler sends any exception to a
' common error page.
Imports System
Imports System.Data
Imports System.Xml
Imports System.Xml.XPath
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.VisualBasic

Imports System.Data.SqlClient
Imports System.Math

Imports TTSTDFrameWork
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.SAM
Imports CurrFormating.CurrFormat

Partial Public Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ' Each handler in this page uses the same failure path: publish the exception, store a
            ' localized message in Session, then redirect to the error page.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not (Page.IsPostBack) Then
            Else
                ' On postback, grid edits are read back before any other state is restored.
                UpdateGridValues()
            End If
            ' Session.Timeout is in minutes, so it is converted to the milliseconds setTimeout
            ' expects; for example, 20 minutes gives 20 * 60 * 1000 = 1,200,000.
            Dim startscript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", startscript)

            ' In VB a missing session value compares equal to "", so an expired session also sends
            ' the browser to the login page.
            If (Session("evUsrId") = "") Then
                Dim StrScript As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", StrScript)
                Exit Sub
            End If

            If Not (Page.IsPostBack) Then
                datagrid1.DataBind()
                datagrid1.Visible = True

                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                datagrid1.AllowCustomPaging = False
                datagrid1.Visible = True
                ' The child-page flag is set by FnVerifyChildPage on the first load and kept in
                ' ViewState, so postbacks reuse it instead of re-checking.
                IsChildPage = Me.ViewState("IsChildPage")
            End If

            Session("UNQID") = Session.SessionID

            Dim strVal() As String
            strVal = objSecurity.FuncisMnuValid(Session("UNQID"), _
                                                Session("evUsrId"), _
                                                FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), _
                                                Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, _
                                                Session("evBrId"), _
                                                Session("evJobRole"), _
                                                StrErrMsg)
            ' "-1" means the menu is valid. On a failure the message page is shown once and a
            ' ViewState flag is set, so the next postback only runs ProcBtnUp and leaves.
            If strVal(0) <> "-1" Then
                If (Me.ViewState("IsFromPostBack") = "True") Then
                    ProcBtnUp()
                    Exit Sub
                End If
                Me.ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strVal(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            ' The screen type is handed over through Session and cleared after it is copied, so it
            ' applies to one load only and then lives in ViewState and the hidden field.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If

            GetEntColFrmStorage()
            ProcRefreshSessions()

            'Page Load First Time 
            If Not (Page.IsPostBack) Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If

                BtnClose.Visible = False
                ' An operation tag starting with "V" means view mode, where the dataset already
                ' exists in Session. Any other tag builds a fresh dataset and entity variables.
                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()

                ' The caption XML is filled with values, then the same text is stored in objOMan
                ' and ViewState so postbacks can restore it without rebuilding.
                StrXmlCaption = FnXMLforCaption()
                Dim objXmlCaptn As New System.Xml.XmlDocument
                objXmlCaptn.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(objXmlCaptn)
                StrXmlCaption = objXmlCaptn.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption

                ' The dataset schema is saved the same way, and is restored from ViewState on each
                ' postback.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                Format(TTDBusnsDt.Text, Global_asax.DateFormat)

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is a one-shot marker, removed before it is acted on so a refresh
                ' does not repeat the action.
                If Session("BtnTriggered") IsNot Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim PrntTlBarAXN As String
                        PrntTlBarAXN = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        ' With no saved parent toolbar action the method returns at once, which
                        ' also skips the write-back of entity columns and dataset at its end.
                        If PrntTlBarAXN = "" Then Exit Sub
                        FnChangeColValues("evOprtnTag", PrntTlBarAXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The dataset saved under this screen's id is parked in Session("Dsflds").
                        ' After the task and toolbar action run, it is reloaded into dsFlds and
                        ' the key is removed.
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

                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        'RET Sessions to Dataset
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        ' A toolbar value of "Z" or empty on a top-level screen resets the screen
                        ' through the cancel action before the init functions run.
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    Dim strError = FnPageInitFuncs()
                    ' Any result other than "-1" is an init failure. The message page is shown for
                    ' the current operation letter and the remaining setup is skipped.
                    If strError <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ' The task group in use after the first load is kept as the default for later
                    ' requests.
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

            ' The entity columns and the dataset are saved on every request that gets this far, so
            ' the next request can restore them.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strTitle As String
            Dim strParent As String
            strParent = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' On the first render the per-screen handoff keys are removed, so values left by a
            ' parent screen are used for one load only.
            If Not (Page.IsPostBack) Then
                If Not (Session(strParent & "PrntTlBarAXN") Is Nothing) Then Session.Remove(strParent & "PrntTlBarAXN")
                If Not (Session(strParent & "CALLED") Is Nothing) Then Session.Remove(strParent & "CALLED")
            End If

            ' FnExecuteTask(True) runs only when no ExecuteTask script has been registered yet in
            ' this request, so the task script is not added twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then FnExecuteTask(True)

            ' A stored task group is registered again on every render so its client-side task
            ' script is present after postbacks too.
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If
            strTitle = "<script language=JavaScript>"
            ' fnOnProcessEnd is queued as a startup script, so it runs in the browser after the
            ' page has loaded.
            strTitle = strTitle & "fnOnProcessEnd();"

            strTitle = strTitle & "</" & _
             "script>"
            RegisterStartupScript("OnProcessEnd", strTitle)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client puts the toolbar code in ToolTxt before posting through this hidden
            ' button. The code is trimmed so padded values still match.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
