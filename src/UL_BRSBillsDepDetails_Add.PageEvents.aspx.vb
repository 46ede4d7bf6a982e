Imports System.Xml
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW
Imports WELNONO.BRS_OM

Partial Public Class UL_BRSBillsDepDetails_Add
    Inherits System.Web.UI.Page

#Region "Page Events"

    ''' <summary>
    ''' Exceptions are not allowed to escape Page_Init. Each one is published, a message built for
    ''' the current language is stored in Session("TTErrMsg"), and the browser is sent to the shared
    ''' error page. Every handler in this class ends with this same Catch pattern.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' Inside this Catch, Err.Number and Err.Description describe the exception that was
            ' just caught, so GetErrMsg receives both the legacy Err values and the exception
            ' object itself.
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim strScript As String
            ' Schedules FnSessionEnded on the client for the moment the server session would time
            ' out. Session.Timeout is in minutes, so a timeout of 20 gives 20 * 60 * 1000 =
            ' 1,200,000 milliseconds.
            strScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (Session.Timeout * 60 * 1000) & ")<" & "/script>"
            RegisterStartupScript("SessionExp", strScript)

            ' Session returns an Object, and VB treats a missing value as equal to "", so both an
            ' absent user id and an empty one send the client to the login page. The rest of
            ' Page_Load is then skipped.
            If Session("evUsrId") = "" Then
                Dim strLgo As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLgo)
                Exit Sub
            End If

            ' Copies the grid's AllowCustomPaging flag, as the text "True" or "False", into
            ' Session("HdnGridValue"). The hidden field is then reset, so only the session keeps
            ' the value.
            Hidden1.Value = datagrid1.AllowCustomPaging
            Session("HdnGridValue") = Hidden1.Value
            Hidden1.Value = False

            ' On the first load the grid is bound and the child-page check and screen sessions are
            ' initialised. On postback custom paging is turned off and IsChildPage is read back
            ' from ViewState, so it must have been stored there on an earlier request of this
            ' page.
            If Not IsPostBack Then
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
            Session("UNQID") = Session.SessionID

            'If funcId is valid then proceed else show the message
            Dim strResult() As String
            ' Checks that the menu id (taken from HdnPageQryStrVal) is valid for this user, branch
            ' and job role at the current date and time. A first element of "-1" lets the page go
            ' on; any other value means refusal, and the second element holds the message.
            strResult = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If strResult(0) <> "-1" Then
                ' A refused menu shows its message only once. The first refused request sets
                ' IsFromPostBack and shows the message as "PB". Any later request where the flag
                ' is already "True" calls ProcBtnUp instead.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                Me.ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strResult(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            Else
                ' evScrType is a one-shot hand-off, for example set to "EV" by FnGetIt before it
                ' opens a window. It is moved into ViewState and then blanked in Session, so only
                ' the first page that reads it picks it up.
                If (Session("evScrType") <> Nothing) And (Not Trim(Session("evScrType")) = "") Then
                    Me.ViewState("ScrType") = Trim(Session("evScrType"))
                    Session("evScrType") = ""
                    HdnScrType.Value = Trim(Me.ViewState("ScrType"))
                End If

                ' The entity collection and sessions must be loaded before anything below reads
                ' values through FnRtnColValue, because ColnEntVar is filled from storage here.
                GetEntColFrmStorage()
                ProcRefreshSessions()

                If Not IsPostBack Then
                    If Not IsChildPage Then
                        BtnParent.Visible = False
                    End If
                    BtnClose.Visible = False

                    'View mode takes the record from the session
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        FnInitDataset()
                        procInitEntVar()
                    Else
                        GetDsfldsFrmSession()
                    End If
                    ProcAsgnEntValues()

                    'Captions
                    StrXmlCaption = FnXMLforCaption()
                    Dim xmlDoc1 As New XmlDocument
                    xmlDoc1.LoadXml(StrXmlCaption)
                    ProcAsgnValToCaptn(xmlDoc1)
                    StrXmlCaption = xmlDoc1.InnerXml
                    objOMan.ScrXmlCaption = StrXmlCaption
                    Me.ViewState("StrXmlCaption") = StrXmlCaption

                    'Schema of the dataset
                    StrDetXmlSchema = dsFlds.GetXmlSchema()
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                    ' Writes a "PageLoad" audit entry, and only on the first load of the page.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                    'Combos
                    FnFillcombo(CBODeposited, "BRSCODE")

                    If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ProcViewPgOpenAction()
                    End If

                    ' BtnTriggered is set by FnGetIt ("btnGetIt") or by BtnParent_ServerClick
                    ' ("BtnParent"). It is removed before it is acted on, so it fires on exactly
                    ' one load.
                    If Not Session("BtnTriggered") Is Nothing Then
                        If Session("BtnTriggered") = "btnGetIt" Then
                            Session.Remove("BtnTriggered")
                            FnGetItAction()
                        ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                            Session.Remove("BtnTriggered")
                            Session.Remove("PrntIDs")
                            Dim strPrntToolTxt As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            If strPrntToolTxt = "" Then
                                Exit Sub
                            Else
                                ' The saved action becomes the operation tag, and the entity state
                                ' and dataset are reloaded. The screen-specific dataset is put in
                                ' Session("Dsflds"), the task is run and the record is shown.
                                ' After that the toolbar action is replayed, dsFlds is reset from
                                ' Session("Dsflds"), and the record is shown again.
                                FnChangeColValues("evOprtnTag", strPrntToolTxt, False)
                                GetEntColFrmStorage()
                                GetDsfldsFrmSession()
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

                    ' Outside view mode, a child page shows the parent button and rebuilds its
                    ' dataset and session variables. A top-level page shows the close button and
                    ' runs the cancel logic when no toolbar action is pending ("Z" or empty).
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

                        Dim PgInitret
                        ' FnPageInitFuncs reports success as "-1". Any other result shows a
                        ' message keyed by the first letter of the operation tag and stops the
                        ' load.
                        PgInitret = FnPageInitFuncs()
                        If PgInitret <> "-1" Then
                            Me.ViewState("IsFromPostBack") = "True"
                            FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                            Exit Sub
                        Else
                            FnRetriveFromDs()
                            ' HDNDynTlBrChange is built by putting the newest action in front. For
                            ' example, ToolTxt "A" with a current value of "abc" gives "A#abc".
                            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                            Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                        End If
                    End If
                Else
                    ' On postback the caption and schema XML come back from ViewState. objOMan is
                    ' given them again before the entity state and dataset are reloaded.
                    StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                    StrXmlCaption = Me.ViewState("StrXmlCaption")
                    objOMan.ScrXmlCaption = StrXmlCaption
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    GetEntColFrmStorage()
                    GetDsfldsFrmSession()
                End If

                ' The entity state and dataset are saved at the end of every accepted request. The
                ' next postback's GetEntColFrmStorage and GetDsfldsFrmSession therefore see the
                ' latest values; the early Exit Sub paths skip this save.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            End If

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' PreRender runs after the click handlers, so scripts registered here see the state left by
    ''' whichever action ran in this request.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim strParPgQrystr As String
            strParPgQrystr = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Not IsPostBack Then
                If Not Session(strParPgQrystr & "PrntTlBarAXN") Is Nothing Then Session.Remove(strParPgQrystr & "PrntTlBarAXN")
                If Not (Session(strParPgQrystr & "CALLED") Is Nothing) Then Session.Remove(strParPgQrystr & "CALLED")
            End If

            ' FnExecuteTask(True) is skipped when a script under the key "ExecuteTask" is already
            ' registered in this request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ' OMTaskGroup holds script text, which ProcRegStartOMTask wraps in a script tag.
            ' ProcCancelAction sets it to Nothing, so nothing is registered after a cancel.
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            Dim strScript As String
            strScript = "<script language=JavaScript>"
            strScript &= "fnOnProcessEnd();<"
            strScript &= "/script>"
            ' Registered last in PreRender, so fnOnProcessEnd is queued after the scripts
            ' registered earlier in the request.
            RegisterStartupScript("OnProcessEnd", strScript)

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Server Clicks"

    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client writes the chosen toolbar action into ToolTxt before posting this hidden
            ' button. The trimmed value selects the action.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' As on the _BRS page, HdnErrMsgvalue is reset to "-1" after its posted value is read.
            Dim strErrMsgVal As String = HdnErrMsgvalue.Value
            HdnErrMsgvalue.Value = "-1"
            If strErrMsgVal = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                Call FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.ServerClick
        Try
            ' All close behaviour is in ProcBtnClose; this handler only adds the shared error
            ' handling.
            ProcBtnClose()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetIt.ServerClick
        Try
            ' FnGetIt reads the posted txtGetIt value itself, so this handler passes nothing to
            ' it.
            FnGetIt()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Toolbar Actions"

    Private Sub ProcDraftAction()
        Try
            Dim ErrVal
            ' Save actions share one shape. A result other than "-1" shows the message for the
            ' current toolbar action. Success shows the record, records the action, marks key and
            ' non-key fields for clearing by ProcClearAction, resets HdnErrMsgTxt and shows the
            ' "F" message as an after-toolbar action.
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGetHistoryAction()
        Try
            Dim ErrVal
            ' History keeps the fields on screen; both clear flags are False. It shows the non-key
            ' fields and the buttons, and puts focus in txtGetIt.
            ErrVal = FnGetHistoryValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGetDraftAction()
        Try
            Dim ErrVal
            ' Same as history, except that FnShowNonKeyFlds gets True as its first argument, so
            ' drafts are shown differently from history.
            ErrVal = FnGetDraftValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGetUnauthorised()
        Try
            Dim ErrVal
            ErrVal = FnGetUnauthorised()
            ' ErrVal is an Object, so both Nothing and an empty-string result compare equal to
            ' Nothing here. Either one ends the action with no message.
            If ErrVal = Nothing Then Exit Sub
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                ' Unauthorised records are shown with the key and sub-key controls disabled and
                ' only the buttons enabled.
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcApprovalAction()
        Try
            Dim ErrVal
            ' Approval, reject and confirm all save through FnSaveValues and differ only in the
            ' message code passed to FnShowMsgPage: "AP", "R" or "CN".
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRejectAction()
        Try
            Dim ErrVal
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcConfirmAction()
        Try
            Dim ErrVal
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' For "CN", FnShowMsgPage asks a yes/no question when the page has child pages,
                ' and shows a plain ok message otherwise.
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcExecuteAction()
        Try
            Dim ErrVal
            ' The record is not shown again here. FnShowMsgPage("E") calls FnRetriveFromDs itself
            ' when the message has an empty MSGVALUE.
            ErrVal = FnExecuteValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcPrintAction()
        Try
            Dim ErrVal
            ErrVal = FnPrintValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim rowCntrlVal As DataRow
                ' The report URL comes from the first row of TBLCONTROLDEF. An empty table makes
                ' Rows(0) throw, and the exception is rethrown to the click handler.
                rowCntrlVal = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(rowCntrlVal("URL"))
                rowCntrlVal = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcDeleteAction()
        Try
            Dim ErrVal
            ErrVal = FnDeleteValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcCancelAction()
        Try
            ' A top-level page also clears the parent form's controls. A child page leaves them
            ' alone.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            ' Cancel blanks the status-bar texts and their entity values, hides Xml2, and marks
            ' all fields for clearing. It also drops the pending focus, this screen's PrntTlBarAXN
            ' and the OM task group, then clears the controls, the dataset and the key controls.
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcClearAction()
        Try
            ' ViewState returns an Object, and a flag that was never set compares as False. Such a
            ' flag clears nothing. The "focus" check lets an earlier SetFocus in the same request
            ' keep its target.
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared whatever the two flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcEditAction()
        Try
            Dim ErrVal
            ErrVal = FnRetValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' A modified record adds the marker "D|Y:" after the "#". For example, ToolTxt "X"
                ' with a current value of "ab" gives "X#D|Y:ab" instead of "X#ab".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HDNDynTlBrChange.Value
                Else
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                End If
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' With HDNDisableAll set to "Y", the record opens for edit but with every control
                ' and sub-control disabled.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAddAction()
        Try
            Dim ErrVal
            ErrVal = FnRetValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Add clears the non-key controls, and on a top-level page the parent form's
                ' controls too, before showing the retrieved values. Later clears then touch
                ' non-key fields only.
                If Not IsChildPage Then FnClearParentFrmCtls()
                FnClearCtls()
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' View shows the record on this page (as on the _BRS page); StrOpenPageName is not used.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim ErrVal
            ' On failure the message is shown and DoLdCMenu becomes "N". On success the entity
            ' state and dataset are saved first, so that view mode, which reads them from the
            ' session, finds them.
            ErrVal = FnRetValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Me.ViewState("DoLdCMenu") = "N"
            Else
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                Me.ViewState("DoLdCMenu") = "Y"
                ProcViewPgOpenAction()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcViewPgOpenAction()
        Try
            ' View forces the toolbar action to "V" and rebuilds the toolbar. It shows the record
            ' with the controls and sub-controls disabled, keeps the buttons enabled and focuses
            ' txtGetIt.
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrToolbar As String
            Dim ScrType As String
            Dim StrAXN As String()
            ' The screen type is chosen in this order: ViewState("ScrType") if set, otherwise "Y"
            ' when the page has child pages, otherwise "N". For example, no ScrType with child
            ' pages registers objTB.Build('Y') followed by objTB.fnChangeTBBtn('Y').
            If Me.ViewState("ScrType") <> Nothing Then
                ScrType = Me.ViewState("ScrType")
            ElseIf blnHasChildPage Then
                ScrType = "Y"
            Else
                ScrType = "N"
            End If
            HdnScrType.Value = Trim(ScrType)
            StrAXN = New String() {"<SCRIPT language='javascript'>objTB.Build('", Trim(ScrType), "');objTB.fnChangeTBBtn('", Trim(ScrType), "');</SCRIPT>"}
            StrToolbar = String.Concat(StrAXN)
            RegisterStartupScript("ChangeToPreTBAction", StrToolbar)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>Client-side focus; the first call in a request wins (key "focus").</summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocus As String
            ' The focus call runs only when the element is not disabled. ctrl is placed inside a
            ' quoted script literal as it is, so it must be a plain element id.
            strFocus = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strFocus)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            ' strTaskGroup is script text that is inserted as it is. The two keys are different,
            ' so "OMTask" and "DefaultOMTask" can both be registered in one request.
            Dim strOMTask As String = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strOMTask)
            Else
                RegisterStartupScript("DefaultOMTask", strOMTask)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim intCnt As Integer
            Dim rowOMTask As DataRow
            ' Blanks the seven task columns in every TBLOMTASK row but keeps the rows. A dataset
            ' without that table makes Tables(...) return Nothing and the loop throw.
            For intCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                rowOMTask = dsFlds.Tables("TBLOMTASK").Rows(intCnt)
                rowOMTask("CTLID") = ""
                rowOMTask("ENABLE") = ""
                rowOMTask("VISIBLE") = ""
                rowOMTask("READONLY") = ""
                rowOMTask("ROWHIDE") = ""
                rowOMTask("CLEARCTL") = ""
                rowOMTask("FOCUSTOCTRL") = ""
                rowOMTask = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so that the path survives the JavaScript string literal. For
            ' example, a\b.rpt is written as a\\b.rpt and read by the browser as a\b.rpt.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrScript As String = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrScript)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            ' Each label gets FnAsgnCaptn(xmlDoc, default text, key, resource "<menu id>_<key>").
            ' Keys are used exactly as written, including "Select " with its trailing space.
            Dim strPageId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Deposit Details", "PGCaption", objTdll.FNReadResource(strPageId + "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strPageId + "_BrID", strlang, "CAPTION"))
            LTXTBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "Bank", "BRSPrdId", objTdll.FNReadResource(strPageId + "_BRSPrdId", strlang, "CAPTION"))
            LTXTBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "Account", "BRSAcctID", objTdll.FNReadResource(strPageId + "_BRSAcctID", strlang, "CAPTION"))
            LTTDUptoDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "UptoDate", "UptoDate", objTdll.FNReadResource(strPageId + "_UptoDate", strlang, "CAPTION"))
            LTTDDtOfDep_TEXT.Text = FnAsgnCaptn(xmlDoc, "Date Of Deposit", "DtOfDep", objTdll.FNReadResource(strPageId + "_DtOfDep", strlang, "CAPTION"))
            LTXTSelect.Text = FnAsgnCaptn(xmlDoc, "Select Records", "Select ", objTdll.FNReadResource(strPageId + "_Select ", strlang, "CAPTION"))
            LLBLInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No", "InstrNo", objTdll.FNReadResource(strPageId + "_InstrNo", strlang, "CAPTION"))
            LLBLBRDID.Text = FnAsgnCaptn(xmlDoc, "BRDID", "BRDID", objTdll.FNReadResource(strPageId + "_BRDID", strlang, "CAPTION"))
            LCBODeposited.Text = FnAsgnCaptn(xmlDoc, "Deposited", "Deposited", objTdll.FNReadResource(strPageId + "_Deposited", strlang, "CAPTION"))
            LLBLInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", objTdll.FNReadResource(strPageId + "_InstrAmt", strlang, "CAPTION"))
            LLBLInstrDepDt.Text = FnAsgnCaptn(xmlDoc, "Deposit Date", "InstrDepDt", objTdll.FNReadResource(strPageId + "_InstrDepDt", strlang, "CAPTION"))
            LLBLInstrDt.Text = FnAsgnCaptn(xmlDoc, "Instrument Date", "InstrDt", objTdll.FNReadResource(strPageId + "_InstrDt", strlang, "CAPTION"))
            LLBLBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(strPageId + "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LLBLPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PRDID", objTdll.FNReadResource(strPageId + "_PRDID", strlang, "CAPTION"))
            LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strPageId + "_AcctID", strlang, "CAPTION"))
            LLBLAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", objTdll.FNReadResource(strPageId + "_AMT", strlang, "CAPTION"))
            LLBLOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", objTdll.FNReadResource(strPageId + "_OprtnID", strlang, "CAPTION"))
            LTTNAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", objTdll.FNReadResource(strPageId + "_AcctRealzAmt", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strPageId + "_Remarks", strlang, "CAPTION"))
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", objTdll.FNReadResource(strPageId + "_InstrumentDetails", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(strPageId + "_AccountDetails", strlang, "CAPTION"))
            LTTNTotalChequeAmount.Text = FnAsgnCaptn(xmlDoc, "Total Cheque Amount", "TotalChequeAmount", objTdll.FNReadResource(strPageId + "_TotalChequeAmount", strlang, "CAPTION"))
            LTTNToChequeNo.Text = FnAsgnCaptn(xmlDoc, "No of Cheque's", "ToChequeNo", objTdll.FNReadResource(strPageId + "_ToChequeNo", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "GHU, GetIt and Messages"

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The four parts of HdnPageQryStrVal are read up front for the redirect. The action
            ' letter comes from ToolTxt, not from the Action argument.
            Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim strScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim strMPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim strACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            Dim strTag As String = ToolTxt.Value.Trim
            Dim strLabel As String

            ' Only G (draft), H (history) and U (unauthorised) come here.
            Select Case strTag
                Case "G"
                    strLabel = "GetDraft"
                Case "H"
                    strLabel = "History"
                Case "U"
                    strLabel = "GetUnauthorised"
                Case Else
                    Exit Function
            End Select

            ' The audit entry is skipped when the call comes from a message dialog, so a repeated
            ' action is not audited twice.
            If blnFrmShowMsg <> True Then
                objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), strMenuId, Format(Now.Date, Global_asax.DateFormat), strLabel)
            End If

            If FnRtnColValue("evOprtnTag") = "V" Then
                Session.Add(strScrID & "CALLED", strTag)
                Call FnChangeColValues("evOprtnTag", strTag)
                Call AsgnEntColintoStorage()
                Call AsgnDsfldsintoSession()
                If IsChildPage = True Then
                    Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType, False)
                End If
            Else
                ' Outside view mode the action runs on this page, and the state it leaves is saved
                ' for the next postback.
                Call FnChangeColValues("evOprtnTag", strTag)
                Select Case strTag
                    Case "G"
                        Call ProcGetDraftAction()
                    Case "H"
                        Call ProcGetHistoryAction()
                    Case "U"
                        Call ProcGetUnauthorised()
                End Select
                Call AsgnEntColintoStorage()
                Call AsgnDsfldsintoSession()
            End If

            ' U shows the grid rows locked.
            If strTag = "U" Then
                FnGridApprove()
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnGetIt()
        Try
            Dim strAccRuleResult As String
            Dim dscollection As New Collection

            ' The Get-It text is upper-cased before the lookup. If the field is not posted at all,
            ' Request.Form returns Nothing and ToUpper throws.
            strAccRuleResult = Request.Form("txtGetIt").ToUpper
            dscollection = objUIFunctions.FnGetItCommon(strAccRuleResult, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))

            ' No result puts focus back in txtGetIt. Otherwise BtnTriggered is set before
            ' HasValues is checked, so Page_Load on the next load replays it.
            If (IsNothing(dscollection)) Then
                Call SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            If dscollection.Item("HasValues") = -1 Then
                Dim hdnOldPgURL As String = HdnPageQryStrVal.Value

                HdnPageQryStrVal.Value = dscollection.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += dscollection.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += dscollection.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += dscollection.Item("AccessRights")

                ' ScrAcronym, ScrType, Mode and KeyFields joined by StrSeperator.
                Session.Item(dscollection.Item("ScreenId") & "CALLED") = dscollection.Item("ScrAcronym") + StrSeperator
                Session.Item(dscollection.Item("ScreenId") & "CALLED") += dscollection.Item("ScrType") + StrSeperator
                Session.Item(dscollection.Item("ScreenId") & "CALLED") += dscollection.Item("Mode") + StrSeperator
                Session.Item(dscollection.Item("ScreenId") & "CALLED") += dscollection.Item("KeyFields")
                Session.Item(dscollection.Item("ScreenId") & "PrntTlBarAXN") = dscollection.Item("Mode")

                ' With SplitLength above 1, the types "EV" and "N" register PageType as a script
                ' that opens a new window. "EV" also sets the one-shot evScrType. Every other case
                ' redirects to PageType as a URL.
                If dscollection.Item("SplitLength") > 1 Then
                    If UCase(dscollection.Item("ScrType")) = "EV" Then
                        Session.Item("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", CType(dscollection.Item("PageType"), String))
                    ElseIf UCase(dscollection.Item("ScrType")) = "N" Then
                        RegisterStartupScript("OpenNewWindow", CType(dscollection.Item("PageType"), String))
                    Else
                        Response.Redirect(CType(dscollection.Item("PageType"), String), False)
                    End If
                Else
                    Response.Redirect(CType(dscollection.Item("PageType"), String), False)
                End If
                HdnPageQryStrVal.Value = hdnOldPgURL
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Dim i As Integer
        Try
            ' Every entry whose NAME matches is updated; there is no Exit For. INNERTEXT is
            ' replaced by removing the item and adding it again, because a Collection item cannot
            ' be assigned. With Append, "AB" plus "C" gives "ABC". A Nothing ColnEntVar makes
            ' UBound throw.
            Dim intUBound As Integer = UBound(ColnEntVar)
            Dim strTempVal As Object
            For i = 0 To intUBound
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    strTempVal = ColnEntVar(i).Item("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(i).Add(strTempVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim i As Integer
            Dim intUBound As Integer
            FnRtnColValue = ""
            ' Returns the first match's INNERTEXT. It returns "" when ColnEntVar is Nothing or no
            ' entry has the given NAME.
            If Not (IsNothing(ColnEntVar)) Then
                intUBound = UBound(ColnEntVar)
                For i = 0 To intUBound
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument()
            Dim XNode As XmlNode
            Dim cntMsgNode As Integer
            XDoc.XmlResolver = Nothing
            ' Callers pass the message already upper-cased, which also upper-cases the entity
            ' references. The Replace calls put them back, for example "&AMP;" becomes "&amp;", so
            ' that LoadXml can parse the text. MsgType must be upper-case to match the upper-cased
            ' element names. When there is no match the Function returns False.
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            XNode = XDoc.SelectSingleNode("ERRMSG")
            cntMsgNode = XNode.SelectNodes(MsgType).Count
            If cntMsgNode > 0 Then
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim xnode As XmlNode
            ' Fills the three ByRef outputs from ERRMSG/MSGBOXSET. A missing BTNTYPE, DEFFOCUS or
            ' DEFEVENT child throws a NullReferenceException.
            xnode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = xnode.Item("BTNTYPE").InnerText
            StrDefFocus = xnode.Item("DEFFOCUS").InnerText
            StrDefEvent = xnode.Item("DEFEVENT").InnerText
            xnode = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrEvent, StrFocus, StrMsgComment, StrAlert, strTBScrType As String
            Dim XDoc As New XmlDocument()
            Dim XnodeParent As XmlNode
            Dim StrScript As String
            XDoc.XmlResolver = Nothing
            ' StrRtnErrMsg must be XML whose root is ERRMSG. A MSGBOXSET element overrides the
            ' button settings. Without one, the settings follow the action code. Codes outside
            ' every Case leave the strings Nothing, and Nothing concatenates as "".
            XDoc.LoadXml(StrRtnErrMsg)
            XnodeParent = XDoc.SelectSingleNode("ERRMSG")

            If XnodeParent.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrAlert, StrFocus, StrEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrAlert = "ok"
                        StrFocus = "ok"
                        StrEvent = "ok"
                    Case "C", "A", "E"
                        ' For "C", "A" and "E", a BRExceptions element appends resource text to
                        ' MSGVALUE and turns the dialog into a yes/no question. Without that
                        ' element the dialog is a plain ok.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrAlert = "yesno"
                            StrFocus = "yes"
                            StrEvent = "no"
                        Else
                            StrAlert = "ok"
                            StrFocus = "ok"
                            StrEvent = "ok"
                        End If
                    Case "CN"
                        If (blnHasChildPage = True) Then
                            StrMsgComment = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrAlert = "yesno"
                            StrFocus = "yes"
                            StrEvent = "yes"
                        Else
                            StrAlert = "ok"
                            StrFocus = "ok"
                            StrEvent = "ok"
                        End If
                End Select
            End If

            ' And does not short-circuit, so MSGVALUE is parsed even when Action is not "E". An
            ' "E" with an empty MSGVALUE shows no dialog and only shows the record again.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call FnRetriveFromDs()
                Exit Function
            Else
                ' Only the message itself is JavaScript-encoded. The button type, focus, event and
                ' comment are inserted as they are; the comment is set only in the "CN" case with
                ' child pages.
                StrScript = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + StrAlert + "', 'Alert',true,'" & StrFocus & "','" & StrEvent & "','" & StrMsgComment & "');"
            End If

            ' After a toolbar action, a Process element leads to FnAfterTBaction. Otherwise a
            ' Validations element restores the previous toolbar action and rebuilds the toolbar.
            ' Both use the same screen-type order as FnChangeToPreTBAction.
            If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                If Me.ViewState("ScrType") <> Nothing Then
                    strTBScrType = Me.ViewState("ScrType")
                ElseIf blnHasChildPage = True Then
                    strTBScrType = "Y"
                Else
                    strTBScrType = "N"
                End If
                HdnScrType.Value = Trim(strTBScrType)
                StrScript += "FnAfterTBaction('" & Trim(strTBScrType) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                ' The failed action is not left selected.
                ToolTxt.Value = Me.ViewState("PreTBAction")
                If Me.ViewState("ScrType") <> Nothing Then
                    strTBScrType = Me.ViewState("ScrType")
                ElseIf blnHasChildPage = True Then
                    strTBScrType = "Y"
                Else
                    strTBScrType = "N"
                End If
                HdnScrType.Value = Trim(strTBScrType)
                StrScript += "objTB.Build('" & Trim(strTBScrType) & "');objTB.fnChangeTBBtn('" & Trim(strTBScrType) & "');"
            End If

            StrScript += "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", StrScript)
            ' The shown message is kept in ViewState for later requests.
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(XMLStr)
            Dim elm As XmlElement = CType(xmlDoc.GetElementsByTagName(TagName).Item(0), XmlElement)
            elm.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return xmlDoc.InnerXml()
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            Dim xmlNodes As XmlNodeList
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(Str)
            ' Returns the first matching element's InnerXml, so escapes such as "&amp;" are kept.
            ' It returns "" when the element is not present.
            xmlNodes = xmlDoc.GetElementsByTagName(TagName)
            If xmlNodes.Count > 0 Then
                Return xmlNodes(0).InnerXml
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>Part n (1-based) of "MID|SCR|MPT|ACR"; "" when there are fewer parts.</summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrSp() As String
            ' For example, "M1|S1|P|R" with n = 2 gives "S1", and n = 5 gives "". An empty Value
            ' splits into one empty part, so n = 1 gives "". n = 0 passes the length check and
            ' then throws on index -1.
            StrSp = Split(Value, "|")
            If StrSp.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrSp(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

End Class
