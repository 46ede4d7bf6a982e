Imports System.Xml
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page

#Region " Events Initiated from Page "

    ''' <summary>
    ''' Every handler in this file follows the same failure path. The exception is published, a
    ''' message built from the VB Err object (filled when the Catch runs) and strlang goes into
    ''' Session("TTErrMsg"), and the browser is sent to the shared error page.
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

    ''' <summary>
    ''' Drives each request. After the session and menu checks, a first request builds the entity
    ''' collection, dataset, captions and schema, and replays any action handed over through session
    ''' keys. A postback only reloads the saved state. Both paths end by writing the entity
    ''' collection and dataset back to storage, and every Exit Sub before that point skips the
    ''' write.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'To Set Time Out Period in JavaScript After Page Load
            Dim strJs As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            ' The delay is in milliseconds. A Session.Timeout of 20 minutes gives 20 * 60 * 1000 =
            ' 1200000, so FnSessionEnded fires in the browser when the server session would lapse.
            Page.RegisterStartupScript("SessionExp", strJs)
            'Check for session expiry
            If Session.Item("evUsrId") = "" Then
                ' In VB a missing session key compares equal to "", so an absent user id also
                ' lands here. The login script is queued and nothing else on the page runs.
                Dim strJS1 As String
                strJS1 = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", strJS1)
                Exit Sub
            End If

            ' FnInitScrSessions must run before any FnRetPageHdnVal call below, because it builds
            ' HdnPageQryStrVal from the query string. On postbacks the hidden field already
            ' carries that value.
            If Not Page.IsPostBack Then
                DataGrid1.DataBind()
                DataGrid1.Visible = True
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                DataGrid1.AllowCustomPaging = False
                DataGrid1.Visible = True
                ' Page fields start empty on each request and Page_Unload clears them, so the
                ' child flag saved by FnVerifyChildPage is read back from ViewState.
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If

            Session("UNQID") = Session.SessionID
            Dim strNxtScreen() As String
            ' Element 0 of the result decides the path. "-1" lets the page load, and any other
            ' value means element 1 holds message XML for FnShowMsgPage. The time argument is the
            ' date in Global_asax.DateFormat, two spaces, then the time of day.
            strNxtScreen = objSecurity.FuncisMnuValid(Session("UNQID"), _
                            Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), _
                            Session("evJobRole"), StrErrMsg)
            If strNxtScreen(0) <> "-1" Then
                ' IsFromPostBack acts as a one-shot flag. The first refusal shows the message and
                ' sets it, and btnHdnErrMsg_ServerClick reads it to leave the screen once the box
                ' is closed. If it is already set, the page leaves at once through ProcBtnUp.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strNxtScreen(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            Else
                ' The screen type handed over in Session("evScrType") (FnGetIt sets "EV") is taken
                ' only once. It is kept in ViewState and HdnScrType, then blanked so another
                ' screen does not pick it up.
                If (Session("evScrType") <> Nothing) And (Trim(Session("evScrType")) <> "") Then
                    ViewState("ScrType") = Trim(Session("evScrType"))
                    Session("evScrType") = ""
                    HdnScrType.Value = Trim(ViewState("ScrType"))
                End If
                ' The entity collection must be restored here, before ProcRefreshSessions and
                ' before every FnRtnColValue call that reads evOprtnTag.
                GetEntColFrmStorage()
                'Check for Refresh
                ProcRefreshSessions()
                If Not Page.IsPostBack Then
                    If IsChildPage = False Then
                        BtnParent.Visible = False
                    End If
                    BtnClose.Visible = False
                    ' A view opens on the dataset the Add page left in the session.
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        FnInitDataset()
                        procInitEntVar()
                    Else
                        GetDsfldsFrmSession()
                    End If
                    ProcAsgnEntValues()
                    ' The caption XML is filled from resources, then cached in objOMan and
                    ' ViewState together with the dataset schema. Postbacks take both from
                    ' ViewState instead of rebuilding them.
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
                    If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ProcViewPgOpenAction()
                    End If
                    ' BtnTriggered is written by an earlier request (FnGetIt,
                    ' BtnParent_ServerClick, btnHdnErrMsg_ServerClick). It is removed before it is
                    ' acted on, so each hand-over is replayed once.
                    If Session("BtnTriggered") Is Nothing = False Then
                        If Session("BtnTriggered") = "btnGetIt" Then
                            Session.Remove("BtnTriggered")
                            FnGetItAction()
                        ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                            Dim prevScreen As String
                            Session.Remove("BtnTriggered")
                            Session.Remove("PrntIDs")
                            ' The parent's last toolbar action is saved per screen under SCRID &
                            ' "PrntTlBarAXN". When it is empty the load stops here, so the storage
                            ' write at the end of Page_Load is skipped.
                            prevScreen = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            If prevScreen = "" Then Exit Sub
                            FnChangeColValues("evOprtnTag", prevScreen, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
                            ' The dataset saved for this screen is parked under the shared
                            ' "Dsflds" key while the task and the toolbar action run. It is then
                            ' copied back into dsFlds, the key is removed, and the page is filled
                            ' from it a second time.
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
                        ' A child page shows BtnParent and takes its action from the parent
                        ' through FnRetSessionVar. A top-level page shows BtnClose and falls back
                        ' to cancel when no toolbar action is set ("Z" or empty).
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
                        ' FnPageInitFuncs reports success as "-1". Any other result shows the
                        ' message for the current action and marks IsFromPostBack, so closing the
                        ' box leaves the screen.
                        Dim PageInitResult = FnPageInitFuncs()
                        'Display Error Message
                        If PageInitResult <> "-1" Then
                            ViewState("IsFromPostBack") = "True"
                            FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                            Exit Sub
                        End If
                        FnRetriveFromDs()
                        ' FnRecModifyStatus later splits this value on "#" and compares the first
                        ' part with ToolTxt. With ToolTxt "A" and a hidden value "x", the field
                        ' becomes "A#x".
                        HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If
                Else
                    ' On postback, caption and schema come back from ViewState into objOMan, and
                    ' the entity collection and dataset come back from storage.
                    StrDetXmlSchema = ViewState("StrDetXmlSchema")
                    StrXmlCaption = ViewState("StrXmlCaption")
                    objOMan.ScrXmlCaption = StrXmlCaption
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    GetEntColFrmStorage()
                    GetDsfldsFrmSession()
                End If

                ' Reached only when no earlier Exit Sub fired. The next request reloads the entity
                ' collection and dataset from what is written here.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after all event handlers, so it sees the state they left. On a first request the
    ''' per-screen hand-over keys are dropped after Page_Load has consumed them. The saved OM task
    ''' group is replayed on every render, and fnOnProcessEnd is always queued last.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim StrPrevList As String
            StrPrevList = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Page.IsPostBack Then
                If Session(StrPrevList & "PrntTlBarAXN") Is Nothing = False Then
                    Session.Remove(StrPrevList & "PrntTlBarAXN")
                End If
                If Session(StrPrevList & "CALLED") Is Nothing = False Then
                    Session.Remove(StrPrevList & "CALLED")
                End If
            End If
            ' The "ExecuteTask" key is checked so that FnExecuteTask(True) runs only when no
            ' earlier call in this request has registered that script.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ' OMTaskGroup lives in ViewState, so the control settings built by FnGetOMTaskGroup
            ' are sent again on every postback, not only on the request that built them.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            Dim StrScr As String
            StrScr = "<script language=JavaScript>"
            ' The pieces join to "<script language=JavaScript>fnOnProcessEnd();</script>".
            StrScr = StrScr + "fnOnProcessEnd();<"
            StrScr = StrScr + "/script>"
            RegisterStartupScript("OnProcessEnd", StrScr)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the page's object and string fields after rendering. Nothing later in the request
    ''' reads them, and the next request gets a new page instance.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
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

#End Region

#Region " Server Clicks "

    ''' <summary>
    ''' Server side of the hidden toolbar button. The action code the browser put in ToolTxt is
    ''' trimmed and passed to FnToolbarActions with False as the second argument; the override
    ''' re-run in btnHdnErrMsg_ServerClick passes True instead.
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

    ''' <summary>
    ''' Handles the draft, history and unauthorised toolbar codes. Any HdnErrMsgvalue other than "1"
    ''' sends the code in ToolTxt to FnGHUToolBarAction with the message flag False, so an audit row
    ''' is written.
    ''' </summary>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1" resets the toolbar to Cancel.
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

    ''' <summary>
    ''' BtnTriggered is set after ProcBtnUp. When this screen next loads as a first request,
    ''' Page_Load then restores the parent's saved toolbar action and dataset.
    ''' </summary>
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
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
    ''' Runs when the browser closes a message box, with the user's answer in HdnErrMsgvalue ("Y",
    ''' "N" or empty). The checks run in order: an override re-run, leaving the screen after a
    ''' load-time refusal, consuming an event marker, and otherwise putting the page back on the
    ''' action it had before the failed one.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnGoFurther As Boolean = False
            Dim HdnErrMsgvalue_Value As String = HdnErrMsgvalue.Value
            ' Y to business exceptions re-runs the action with override.
            If HdnErrMsgvalue_Value = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                ' blnAllowOverride is passed as the last argument of every OM call. evOprtnTag
                ' goes back to PreTBAction, and the answer is cleared so the same reply is not
                ' replayed.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            ' IsFromPostBack was set by Page_Load when the menu check or FnPageInitFuncs failed.
            ' Closing that box leaves the screen, a child page flags "BtnUp" for the parent's next
            ' load, and this screen's saved entity collection and dataset are dropped.
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                Dim strScrID As String
                strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                Session(strScrID & "EntColl") = Nothing
                Session(strScrID & "Dsflds") = Nothing
                Exit Sub
            End If

            ' IsFromEvent has the form "flag#control". "True#txtAmt" keeps "True" and moves focus
            ' to txtAmt, and a value without "#" is kept as is. A value with more than two parts
            ' is left unchanged and so never equals "True".
            If Not IsNothing(ViewState("IsFromEvent")) Then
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
            ' Only a marker equal to "True" ends the handler early, after being reset to "False".
            ' Any other marker restores the previous toolbar action.
            If ViewState("IsFromEvent") <> "True" Then
                ' For action "C" with a Process message, answer "N" cancels the record. On a page
                ' with child pages, the current tag is instead saved to OprtnTagTemp and the
                ' action to restore becomes "M".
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

                ' blnGoFurther cancels and leaves "Z" as the action to restore. A view-type screen
                ' whose previous action was "V" also switches to "Z" and runs that action at once.
                If blnGoFurther Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf (StrScrType = "V" And ViewState("PreTBAction") = "V") Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)
                End If
                ' Whatever branch ran, evOprtnTag and ToolTxt end on PreTBAction, and the toolbar
                ' parked by FnRecModifyStatus is put back before FnChangeToPreTBAction.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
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

#Region " Tool Bar Action Buttons "

    ''' <summary>
    ''' Reads the four parts of HdnPageQryStrVal and picks an audit label from the code in ToolTxt;
    ''' codes other than G, H and U exit with no effect. The audit row is skipped when blnFrmShowMsg
    ''' is True. In view mode the code is handed to the Add page; otherwise the matching Proc runs
    ''' here.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim PageMenu As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim ScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim Mpt As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim ScrAction As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            Dim StrLabel As String

            Select Case ToolTxt.Value.Trim()
                Case "G"
                    StrLabel = "GetDraft"
                Case "H"
                    StrLabel = "History"
                Case "U"
                    StrLabel = "GetUnauthorised"
                Case Else
                    Exit Function
            End Select
            If Not blnFrmShowMsg Then
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), StrLabel)
            End If

            ' In view mode the action is handed to the Add page.
            If FnRtnColValue("evOprtnTag") = "V" Then
                ' The code is stored under ScrId & "CALLED", and the entity collection and dataset
                ' are saved before the redirect so they are in place for the next page. Redirect
                ' with False does not end the response, so Page_PreRender still runs. A child page
                ' adds CHILD=YES to the ACR, MID, SCR, MPT and SCRTYP query values.
                Session.Add(ScrId & "CALLED", ToolTxt.Value.Trim())
                FnChangeColValues("evOprtnTag", ToolTxt.Value.Trim())
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                If IsChildPage Then
                    Response.Redirect(StrAddPageName & "?ACR=" & ScrAction & "&MID=" & PageMenu & "&SCR=" & ScrId & "&MPT=" & Mpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrAddPageName & "?ACR=" & ScrAction & "&MID=" & PageMenu & "&SCR=" & ScrId & "&MPT=" & Mpt & "&SCRTYP=" & StrScrType, False)
                End If
            Else
                ' Outside view mode the code becomes evOprtnTag, the Proc for G, H or U runs on
                ' this page, and the results are saved for the next request.
                FnChangeColValues("evOprtnTag", ToolTxt.Value.Trim())
                Select Case ToolTxt.Value.Trim()
                    Case "G"
                        ProcGetDraftAction()
                    Case "H"
                        ProcGetHistoryAction()
                    Case "U"
                        ProcGetUnauthorised()
                End Select
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Get It "

    ''' <summary>
    ''' Handles the jump box. The txtGetIt text, uppercased, is resolved by FnGetItCommon for this
    ''' screen, user and job role, and Nothing sends focus back to the box. Otherwise BtnTriggered
    ''' becomes "btnGetIt", even when HasValues is not -1. When HasValues is -1, the target screen's
    ''' session keys are written and the target is opened.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetItDischarge As String = UCase(Request.Form("txtGetIt"))
            Dim ColGetItVal As Collection
            ColGetItVal = objUIFunctions.FnGetItCommon(StrGetItDischarge, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(ColGetItVal) Then
                SetFocus("txtGetIt")
            Else
                Session("BtnTriggered") = "btnGetIt"
                If ColGetItVal("HasValues") = -1 Then
                    Dim HdnPageQryOld As String = HdnPageQryStrVal.Value
                    ' HdnPageQryStrVal holds the target's MID|SCR|MPT|ACR only for a short time
                    ' and is set back at the end. Because the redirects pass False, that restore
                    ' still runs.
                    HdnPageQryStrVal.Value = ColGetItVal("MnuId") + "|"
                    HdnPageQryStrVal.Value += ColGetItVal("ScreenId") + "|"
                    HdnPageQryStrVal.Value += ColGetItVal("MenuPath") + "|"
                    HdnPageQryStrVal.Value += ColGetItVal("AccessRights")
                    ' Acronym, type, mode and key fields for the target page.
                    Session.Item(ColGetItVal("ScreenId") & "CALLED") = ColGetItVal("ScrAcronym") + StrSeperator
                    Session.Item(ColGetItVal("ScreenId") & "CALLED") += ColGetItVal("ScrType") + StrSeperator
                    Session.Item(ColGetItVal("ScreenId") & "CALLED") += ColGetItVal("Mode") + StrSeperator
                    Session.Item(ColGetItVal("ScreenId") & "CALLED") += ColGetItVal("KeyFields")
                    ' PrntTlBarAXN also gets the mode on its own. FnGetItAction needs both this
                    ' key and "CALLED", whose value is acronym, type, mode and key fields joined
                    ' by StrSeperator, and uses this one as evOprtnTag.
                    Session.Item(ColGetItVal("ScreenId") & "PrntTlBarAXN") = ColGetItVal("Mode")
                    ' With SplitLength above 1, screen types "EV" and "N" (any case) open in a new
                    ' window through the script in PageType, and "EV" also passes its type through
                    ' Session("evScrType"). Any other type, or a SplitLength of 1 or less,
                    ' replaces this page by redirect.
                    If ColGetItVal("SplitLength") > 1 Then
                        If UCase(ColGetItVal("ScrType")) = "EV" Then
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ColGetItVal("PageType"))
                        ElseIf UCase(ColGetItVal("ScrType")) = "N" Then
                            RegisterStartupScript("OpenNewWindow", ColGetItVal("PageType"))
                        Else
                            Response.Redirect(ColGetItVal("PageType"), False)
                        End If
                    Else
                        Response.Redirect(ColGetItVal("PageType"), False)
                    End If
                    HdnPageQryStrVal.Value = HdnPageQryOld
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Called from Page_Load when BtnTriggered is "btnGetIt". It needs both per-screen keys, then
    ''' takes the mode as evOprtnTag and hands the "CALLED" string to ProcRetKeyFldValFrmSes. If
    ''' either key is missing, the page is left unchanged.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strScrName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrName & "PrntTlBarAXN") Is Nothing _
                    AndAlso Not Session(strScrName & "CALLED") Is Nothing Then
                FnChangeColValues("evOprtnTag", Session(strScrName & "PrntTlBarAXN"), False)
                Call ProcRetKeyFldValFrmSes(Session(strScrName & "CALLED"))
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Entity Collection and Page Values "

    ''' <summary>
    ''' For example, "M1|S1|P1|R1" asked for its second part gives "S1", while "M1|S1" asked for the
    ''' third gives "". An empty Value splits into one empty part, so every request on it yields "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim arr() As String
            arr = Split(Value, "|")
            ' Part n (1-based) of "MID|SCR|MPT|ACR"; "" when there are fewer parts.
            If arr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return arr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal part by part, taking each query value when present and otherwise
    ''' the part already held. "M1|S1|P1|R1" with only SCR=S2 in the URL becomes "M1|S2|P1|R1". A
    ''' missing query key compares equal to "" in VB, so it counts as absent.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim HdnPageQryStrValTmp As String
            HdnPageQryStrValTmp = HdnPageQryStrVal.Value
            ' A query value wins, otherwise the old part is kept.
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.MENUID) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.SCRID) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.MENUPATH) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag keeps its old value when the access-rights part ends up empty.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A missing CHILD key means a top-level page, and "YES" or "NO" set the flag. Any other value
    ''' leaves IsChildPage as it was. The result goes to ViewState for postbacks.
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
    ''' Used on a child page's first load. A view-type screen ("V") forces the view action;
    ''' otherwise the parent's action comes from Session("ParentPgAction"). The chosen action
    ''' becomes evOprtnTag before FnAssignToDataset runs.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Call FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ColnEntVar is an array of Collections keyed "NAME" and "INNERTEXT". A Collection item cannot
    ''' be assigned in place, so the old text is removed and the new text added under the same key.
    ''' The loop does not stop at the first hit, so every entry with that name is updated, and a
    ''' name not present changes nothing. With Append, "AB" plus "C" gives "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i As Integer
            Dim TemVal As Object
            For i = 0 To UBound(ColnEntVar)
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    TemVal = ColnEntVar(i).Item("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add((TemVal + ItemValue), "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the text of the first entry whose NAME matches. An unknown name or a Nothing
    ''' collection gives "".
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim i As Integer
            If Not IsNothing(ColnEntVar) Then
                For i = 0 To UBound(ColnEntVar)
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The type name is matched case-insensitively. DBNull becomes "" for "String" and 0 for
    ''' "Int16", "Int32", "Int64" or "Double"; other names leave the value as is. The result then
    ''' has every CR and LF removed and is trimmed, so 0 comes back as "0" and " a" &amp; vbCrLf
    ''' &amp; "b " as "ab".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        Try
            Select Case UCase(Trim(CStr(StrType)))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select
            'Remove CR and LF
            strValue = Replace(strValue, ControlChars.CrLf, "")
            strValue = Replace(strValue, ControlChars.Cr, "")
            strValue = Replace(strValue, ControlChars.Lf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies OM-supplied values into session keys. An evOMSessionValue of "k1|v1,k2|v2" sets
    ''' Session("k1") = "v1" and Session("k2") = "v2". Empty entries and entries with an empty key
    ''' are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim intCount As Integer
            Dim ArrPageValues() As String
            Dim ArrOMValues() As String
            ' evOMSessionValue is "key|value,key|value".
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ArrPageValues = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For intCount = 0 To ArrPageValues.Length - 1
                    If ArrPageValues(intCount) <> "" Then
                        ArrOMValues = FnSplit(ArrPageValues(intCount), "|")
                        If ArrOMValues(0) <> "" Then
                            Session(ArrOMValues(0)) = ArrOMValues(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A thin wrapper over VB Split. An empty Value yields one empty element.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Dim arr() As String
            arr = Split(Value, Splitter)
            Return arr
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works with the "action#..." value built in Page_Load. For example, HdnDynTlBrChange "A#x"
    ''' with ToolTxt now "M" is moved into ViewState("DynTlBar") and the field is cleared. A later
    ''' call with IsFrmErrMsg True and ToolTxt back at "A" puts "A#x" back. When the first part
    ''' matches, nothing moves.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim AryTmp() As String
            Dim ArrErr() As String
            If IsFrmErrMsg = False Then
                ' Park the toolbar state when the action changed.
                If HdnDynTlBrChange.Value <> "" Then
                    AryTmp = Split(HdnDynTlBrChange.Value, "#")
                    If AryTmp(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' Restore it once the action matches again.
                If ViewState("DynTlBar") <> "" Then
                    ArrErr = Split(ViewState("DynTlBar"), "#")
                    If ArrErr(0) = ToolTxt.Value Then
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

#Region " OM Task Groups and Captions "

    ''' <summary>
    ''' Turns each TBLOMTASK row with a non-empty CTLID into one line of client script; a row for
    ''' txtAmt with only ENABLE "Y" gives FnTaskGroupsProp('txtAmt','y','','','',''). DBNull columns
    ''' become "" through FnChkDBNull, and flags are lowercased while the control id is not. The
    ''' last non-empty FOCUSTOCTRL wins in ViewState. With no usable rows it returns Nothing. The
    ''' parameter hides the page field of the same name.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim i As Integer
            Dim dr As DataRow
            Dim CtrlNm As String
            Dim Enable As String
            Dim Visible As String
            Dim [Readonly] As String
            Dim RowHide As String
            Dim ClrCtrl As String
            Dim FocusCtrl As String
            Dim strClTaskCodes As String

            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dr = dsFlds.Tables("TBLOMTASK").Rows(i)
                CtrlNm = Trim(FnChkDBNull(dr.Item("CTLID"), "String"))
                Enable = LCase(Trim(FnChkDBNull(dr.Item("ENABLE"), "String")))
                Visible = LCase(Trim(FnChkDBNull(dr.Item("VISIBLE"), "String")))
                [Readonly] = LCase(Trim(FnChkDBNull(dr.Item("READONLY"), "String")))
                RowHide = LCase(Trim(FnChkDBNull(dr.Item("ROWHIDE"), "String")))
                ClrCtrl = LCase(Trim(FnChkDBNull(dr.Item("CLEARCTL"), "String")))
                FocusCtrl = Trim(FnChkDBNull(dr.Item("FOCUSTOCTRL"), "String"))

                If CtrlNm <> "" Then
                    strClTaskCodes = strClTaskCodes & "FnTaskGroupsProp('" & CtrlNm & "','" & Enable & "','" & Visible & _
                                     "','" & [Readonly] & "','" & RowHide & "','" & ClrCtrl & "')" & ControlChars.CrLf
                    If FocusCtrl <> "" Then
                        ViewState("FocusToCtrl") = FocusCtrl
                    End If
                End If
                dr = Nothing
            Next i
            Return strClTaskCodes
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds the task script and keeps it in ViewState("OMTaskGroup") for Page_PreRender to
    ''' replay. ProcRegStartOMTask gets True as its second argument when an "OMTask" script is
    ''' already registered. Nothing from FnOMTaskGroupsProp compares equal to "" in VB, so an empty
    ''' table registers nothing.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strClTaskCodes As String
            strClTaskCodes = FnOMTaskGroupsProp(dsFlds)
            If Not strClTaskCodes = "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = strClTaskCodes
                    ProcRegStartOMTask(strClTaskCodes, False)
                Else
                    ViewState("OMTaskGroup") = strClTaskCodes
                    ProcRegStartOMTask(strClTaskCodes, True)
                End If
                If ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(ViewState("FocusToCtrl"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName and overwrites the first
    ''' PageCtlCaption beside it, editing xmlDoc in place. A Nothing or "" ResValue, an unknown
    ''' name, or a row without a caption returns strCaptn unchanged; otherwise ResValue is returned.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim nodeLst As XmlNodeList
            Dim nodCaptn As XmlNode
            Dim strCapXmlPth As String
            Dim blnCaptnAsgned As Boolean = False
            ' A non-empty resource replaces the caption of StrName.
            If Not ResValue = Nothing Then
                strCapXmlPth = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                nodCaptn = xmlDoc.SelectSingleNode(strCapXmlPth)
                If Not IsNothing(nodCaptn) Then
                    nodeLst = nodCaptn.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeLst.Count > 0 Then
                        nodeLst.Item(0).InnerText = ResValue
                        blnCaptnAsgned = True
                    End If
                End If
            End If
            If blnCaptnAsgned Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " OM Calls "

    ''' <summary>
    ''' Each OM call follows one order. The page is copied into the dataset and evDateTime is
    ''' stamped (date in Global_asax.DateFormat, two spaces, then a time of day such as
    ''' 14:05:09.1234567). The entity collection and dataset are serialised and sent with
    ''' blnAllowOverride. Element 1 of the reply is parsed back into ColnEntVar, dsFlds and
    ''' StrRtnErrMsg, element 0 is returned, and FnExecuteTask(False) runs.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOvr() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOvr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = ArrOvr(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same order as FnSaveValues but goes through FnFetchFrmDB. This method and the
    ''' unauthorised, history and draft fetches make the same call, so any difference in result
    ''' comes from the entity values and dataset sent.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOvr() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOvr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = ArrOvr(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetHistoryValues() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The delete path uses FnDeleteFrmDB. As with the others, StrRtnErrMsg afterwards holds the
    ''' reply's message XML, which FnShowMsgPage reads.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strOutPut() As String
            strOutPut = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutPut(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strOutPut(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Message Page "

    ''' <summary>
    ''' Callers pass the XML uppercased, so element names and MsgType are compared in capitals:
    ''' "BRExceptions" becomes BREXCEPTIONS. Uppercasing also turns entity references into
    ''' &amp;AMP;, &amp;LT;, &amp;GT; and &amp;QUOT;, which the parser rejects, so those four are
    ''' set back before loading. Only direct children of the ERRMSG root count. A different root
    ''' leaves TmpRootEle Nothing, and the resulting exception is rethrown.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            Dim TmpRootEle As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            If TmpRootEle.SelectNodes(MsgType).Count > 0 Then
                Return True
            End If
            Return False
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads BTNTYPE, DEFFOCUS and DEFEVENT under ERRMSG/MSGBOXSET into the three ByRef strings.
    ''' FnShowMsgPage calls it only when MSGBOXSET exists.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim TmpNodelist As XmlElement = (XDoc.SelectSingleNode("ERRMSG"))("MSGBOXSET")
            StrBtnType = TmpNodelist("BTNTYPE").InnerText
            StrDefFocus = TmpNodelist("DEFFOCUS").InnerText
            StrDefEvent = TmpNodelist("DEFEVENT").InnerText
            TmpNodelist = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Chooses the message box buttons, registers the FnDispMsg script, and keeps the message in
    ''' ViewState for btnHdnErrMsg_ServerClick. Settings sent in the message win; otherwise the
    ''' action code decides. A code in none of the lists leaves all three Nothing, which concatenate
    ''' as empty text. The local StrScrType hides the page field of that name, so only HdnScrType
    ''' carries the type out.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrJscript As String
            Dim TmpRootEle As XmlNode
            Dim XDoc As New XmlDocument
            Dim StrBtnType As String
            Dim StrDefFocus As String
            Dim StrDefEvent As String
            Dim StrScrType As String
            Dim StrSplMsg As String
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            TmpRootEle = XDoc.SelectSingleNode("ERRMSG")
            If TmpRootEle.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' Business exceptions ask whether to continue.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            ' The P038 resource text is appended to MSGVALUE and the default event
                            ' is "no". A "Y" answer comes back through HdnErrMsgvalue and re-runs
                            ' the action with override.
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    Case "CN"
                        ' With child pages, the P039 text is passed as the last argument of
                        ' FnDispMsg and both defaults are "yes".
                        If blnHasChildPage Then
                            StrSplMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "yes"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                End Select
            End If
            ' Execute with an empty message shows no box.
            If ((Action = "E") And (FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "")) Then
                ' A reply with no MSGVALUE element also counts as empty here, because
                ' FnGetTagValue returns "" for it.
                FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and line breaks, so the XML fits inside
                ' the single-quoted first argument.
                StrJscript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & StrSplMsg & "');"
                ' An after-action Process message adds FnAfterTBaction with a screen type taken
                ' from ViewState("ScrType"), else "Y" when the page has child pages, else "N". The
                ' Validations branch uses the same order to rebuild the toolbar.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    If ViewState("ScrType") <> Nothing Then
                        StrScrType = ViewState("ScrType")
                    ElseIf blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrJscript = StrJscript & "FnAfterTBaction('" & Trim(StrScrType) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ' Validations put the toolbar back to the previous action.
                    ToolTxt.Value = ViewState("PreTBAction")
                    If ViewState("ScrType") <> Nothing Then
                        StrScrType = ViewState("ScrType")
                    ElseIf blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrJscript = StrJscript & "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                End If
                StrJscript = StrJscript & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrJscript)
                ' btnHdnErrMsg_ServerClick tests this stored XML for BRExceptions and Process
                ' messages when the answer comes back.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works on the first element named TagName, wherever it sits, but always reads the existing
    ''' text from MSGVALUE. value is set as InnerXml, so it must be a well-formed fragment; "Saved"
    ''' added to &lt;MSGVALUE&gt;Rec&lt;/MSGVALUE&gt; gives "RecSaved". A missing tag leaves TmpEle
    ''' Nothing, and the resulting exception is rethrown.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim xDoc As New XmlDocument
            xDoc.XmlResolver = Nothing
            xDoc.LoadXml(XMLStr)
            Dim TmpEle As XmlElement = xDoc.GetElementsByTagName(TagName).Item(0)
            ' Appends value to the current MSGVALUE.
            TmpEle.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return (xDoc.InnerXml)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element with that name at any depth, matched
    ''' case-sensitively. "&lt;ERRMSG&gt;&lt;MSGVALUE&gt;Done&lt;/MSGVALUE&gt;&lt;/ERRMSG&gt;" gives
    ''' "Done", and no such element gives "". The string must be well-formed XML, or LoadXml throws.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim xDoc As New XmlDocument
            xDoc.XmlResolver = Nothing
            xDoc.LoadXml(Str)
            Dim TmpNodelist As XmlNodeList = xDoc.GetElementsByTagName(TagName)
            If TmpNodelist.Count > 0 Then
                Return TmpNodelist(0).InnerXml
            End If
            Return ""
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
