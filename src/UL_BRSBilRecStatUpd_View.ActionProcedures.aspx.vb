' Handles the toolbar and navigation actions of a record-status update page. Most action
' procedures call a worker function that returns "-1" on success. On success they reload the
' controls from the dataset and prefix the current toolbar code onto HDNDynTlBrChange. They then
' set the ViewState flags ClrKeyFlds and ClrNonKeyFlds, which ProcClearAction reads later to
' decide what to wipe. Per-screen state is kept in Session under keys made from the screen id in
' HdnPageQryStrVal. Client behaviour is driven by startup scripts registered under fixed keys such
' as "focus", whose presence other procedures check.
Imports System.Xml
Imports System.Web.UI.WebControls

Partial Public Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page

    'Procedure to close the current window
    Private Sub ProcBtnClose()
        ' Looks up the top menu entry for the current screen and user, then makes the browser
        ' navigate there through the client function FnLinkUp. If the lookup returns no rows,
        ' nothing is registered.
        Try
            Dim dsMenuDet As New DataSet
            Dim strMnuLnk As String
            Dim strMnuDt As String
            Dim strMnuType As String
            Dim StrHdnQryType As String
            ' The first argument joins the screen id, the user id and the current time of day into
            ' one string. Only the first returned row is used.
            dsMenuDet = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsMenuDet.Tables.Count > 0 AndAlso dsMenuDet.Tables(0).Rows.Count > 0 Then
                Dim DRow As DataRow
                DRow = dsMenuDet.Tables(0).Rows(0)
                ' HdnPageQryStrVal is saved here because it is briefly overwritten with the menu
                ' row as "MId|ScrId|MenuPath|AccessRights". This lets FnRetPageHdnVal pick those
                ' parts out when building the link. The saved value is restored after the URL is
                ' built.
                StrHdnQryType = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DRow("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRow("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRow("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DRow("AccessRights"), "String").Trim
                strMnuLnk = FnChkDBNull(DRow("link"), "String").Trim
                strMnuType = FnChkDBNull(DRow("MnuType"), "String").Trim
                ' Type "M" links are used unchanged. Any other type gets ACR, MID, SCR and MPT
                ' appended, e.g. "page.aspx?ACR=RW&MID=M1&SCR=S1&MPT=Main".
                If strMnuType = "M" Then
                    strMnuDt = strMnuLnk
                Else
                    strMnuDt = strMnuLnk & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = StrHdnQryType
                DRow = Nothing

                Dim strStartScrpt As String
                strStartScrpt = "<SCRIPT language='javascript'>FnLinkUp('" & strMnuDt & "')</SCRIPT>"
                ' Page.RegisterStartupScript keeps only the first script registered under a key in
                ' a request, so a second close in the same request adds nothing.
                RegisterStartupScript("CloseMenu", strStartScrpt)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    'Procedure to assign Control collection to session

    Private Sub AsgnEntColintoStorage()
        ' Stores ColnEntVar in Session under the screen id followed by "EntColl", e.g. screen "S1"
        ' uses "S1EntColl". Both branches leave the current collection in that slot.
        Try
            Dim strSesName As String
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strSesName & "EntColl") Is Nothing Then
                Session.Add(strSesName & "EntColl", ColnEntVar)
            Else
                Session(strSesName & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    'Procedure to get Control collection from session
    Private Sub GetEntColFrmStorage()
        ' Restores ColnEntVar from the same per-screen slot. When nothing was stored yet,
        ' procInitEntVar is called to build it instead.
        Try
            Dim strSesName As String
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strSesName & "EntColl") Is Nothing Then
                procInitEntVar()
            Else
                ColnEntVar = Session(strSesName & "EntColl")
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Keeps dsFlds in Session under the screen id followed by "Dsflds", paired with
    ''' GetDsfldsFrmSession below.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strSesName As String
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strSesName & "Dsflds") Is Nothing Then
                Session.Add(strSesName & "Dsflds", dsFlds)
            Else
                Session(strSesName & "Dsflds") = dsFlds
            End If

        Catch
            Throw
        End Try
    End Sub
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strSesName As String
            strSesName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' When no dataset is stored for this screen, dsFlds keeps whatever value it already
            ' had.
            If Not Session(strSesName & "Dsflds") Is Nothing Then
                dsFlds = Session(strSesName & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reloads per-request values from Session. The language comes from the browser language,
    ''' falling back to the branch default language.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            'language id for page
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            ''Business date
            tdBusDt.InnerText = Session("evBusnsDt")
            ' The status bar shows the server's current date, while tdBusDt shows the business
            ' date held in Session.
            sbDatePnl.InnerText = Now.Date
            ''Modification status
            FnRecModifyStatus(False)
            ' StrScrType is taken from the SCRTYP query value and passed on again when
            ' ProcMainPgOpenAction redirects.
            StrScrType = Request.QueryString("SCRTYP")

        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnEntValues()
        Try
            ' Copies the menu id and screen id out of the pipe-delimited header value into hidden
            ' fields, and fills the header and status bar text from Session.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"

        Catch
            Throw
        End Try

    End Sub

    Private Sub ProcDraftAction()
        Try
            Dim strOutput
            ' FnSaveValues signals success with "-1". Any other result shows the message page for
            ' the current toolbar code in ToolTxt.
            strOutput = FnSaveValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                ' The current toolbar code is prefixed onto the history kept in HDNDynTlBrChange,
                ' e.g. ToolTxt "F" with history "A" gives "F#A".
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                ' Both flags set to True make ProcClearAction wipe key and non-key controls after
                ' the save.
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' HdnErrMsgTxt "-1" goes with the success message for code "F". Approval, reject
                ' and confirm below follow this same pattern with "AP", "R" and "CN".
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetHistoryAction()
        Try
            Dim strOutput
            ' Loads history values. On success both clear flags are False so the loaded data
            ' survives ProcClearAction, non-key fields stay hidden and focus goes to txtGetIt.
            strOutput = FnGetHistoryValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If

        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGetDraftAction()
        Try
            Dim strOutput
            ' Loads a draft into the form. Unlike the history view, non-key fields are shown so
            ' the draft can be completed.
            strOutput = FnGetDraftValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True)
                FnEnableBtnCtls(True)
            End If

        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetUnauthorised()
        Try
            Dim strOutput
            ' Loads an unauthorised record for review. Key and sub-key controls are disabled so
            ' the record identity cannot be changed, while the buttons stay enabled.
            strOutput = FnGetUnauthorised()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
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
            Dim strOutput
            ' Approval saves through FnSaveValues just like the draft action; only the success
            ' message code differs.
            strOutput = FnSaveValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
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
            Dim strOutput
            ' Reject uses the same save path, with success message code "R".
            strOutput = FnSaveValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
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
            Dim strOutput
            ' Confirm uses the same save path, with success message code "CN".
            strOutput = FnSaveValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcExecuteAction()
        Try
            Dim strOutput
            ' Execute shows only a message. It does not reload controls, touch the toolbar history
            ' or change the clear flags.
            strOutput = FnExecuteValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If

        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcPrintAction()
        Dim DRow As DataRow
        Try
            Dim strOutput
            strOutput = FnPrintValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                ' The report URL comes from the first row of TBLCONTROLDEF in dsFlds, so that
                ' table must hold at least one row here.
                DRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(DRow("URL"))
                DRow = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcDeleteAction()
        Try
            Dim strOutput As Object
            ' Delete does not set ClrKeyFlds or ClrNonKeyFlds, so ProcClearAction acts on whatever
            ' values an earlier action left in ViewState.
            strOutput = FnDeleteValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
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
            ' Parent-frame controls are cleared only when this page is not running as a child
            ' page.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            ' The record status columns are blanked in the column values as well as on the status
            ' bar, so later reads of evRecStatus and the others see empty values.
            FnChangeColValues("evRecStatus", "")
            FnChangeColValues("evRecModifiedStatus", "")
            FnChangeColValues("evModifiedBy", "")
            FnChangeColValues("evModifiedDate", "")

            Xml2.Visible = False '' Making the xml control invisible
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True

            Me.ViewState("FocusToCtrl") = Nothing
            ' Drops the stored parent toolbar action for this screen and the OM task group, so the
            ' next action starts without them.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "")
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()


            FnShowNonKeyFlds(False)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcClearAction()
        Try
            ' The flags set by the previous action decide what is wiped. Key controls and non-key
            ' controls are handled independently.
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Default focus is applied only when no "focus" script was registered earlier in
                ' this request, so a SetFocus call from an action procedure takes priority.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared on every call, whatever the flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcEditAction()
        Try
            Dim strOutput
            strOutput = FnRetValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()

                ' When the record is marked as modified, "D|Y:" is inserted after the separator,
                ' e.g. ToolTxt "E" with history "X" gives "E#D|Y:X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HDNDynTlBrChange.Value
                Else
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                End If
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True)
                FnEnableBtnCtls(True)
                ' HDNDisableAll "Y" leaves the record shown read-only by disabling the main and
                ' sub controls after loading.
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
            Dim strOutput
            ' Add keeps the key fields (ClrKeyFlds False) but clears non-key controls before
            ' reloading, so a new record can be entered under the same key.
            strOutput = FnRetValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()

                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strMPGMID As String
            Dim strMPGSCRID As String
            Dim strMPGMPT As String
            Dim strMPGACR As String
            Dim strOutput As Object
            ' The header values are read before FnRetValues runs so that the redirect uses the
            ' values as they were when the action started.
            strMPGMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strMPGSCRID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMPGMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strMPGACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            strOutput = FnRetValues()
            If strOutput <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
                Me.ViewState("DoLdCMenu") = "N"
            Else
                ' The control collection and dataset are put into Session under this screen id,
                ' where GetEntColFrmStorage and GetDsfldsFrmSession can read them back.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                Me.ViewState("DoLdCMenu") = "Y"
                If IsChildPage = True Then
                    ' Redirect is called with endResponse False, so the rest of the request still
                    ' runs. Child pages get CHILD=YES added to the query.
                    Response.Redirect(StrOpenPageName & "?ACR=" & strMPGACR & "&MID=" & strMPGMID & "&SCR=" & strMPGSCRID & "&MPT=" & strMPGMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrOpenPageName & "?ACR=" & strMPGACR & "&MID=" & strMPGMID & "&SCR=" & strMPGSCRID & "&MPT=" & strMPGMPT & "&SCRTYP=" & StrScrType, False)
                End If
            End If
        Catch

            Throw
        End Try
    End Sub

    Private Sub ProcViewPgOpenAction()
        Try

            ' Forces the toolbar code to "V" for view mode and rebuilds the client toolbar before
            ' loading, then disables all editable controls.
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

    ''' <summary>
    ''' Builds and switches the client toolbar with objTB. The screen type comes from
    ''' ViewState("ScrType") if set, otherwise "Y" when the page has a child page and "N" when it
    ''' has none.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strAction As String
            Dim ScrType As String

            If ViewState("ScrType") <> Nothing Then
                ScrType = ViewState("ScrType")
            Else
                If blnHasChildPage Then
                    ScrType = "Y"
                Else
                    ScrType = "N"
                End If
            End If
            ' The chosen type is also kept in HdnScrType so it is available on the next post.
            HdnScrType.Value = Trim(ScrType)

            strAction = "<SCRIPT language='javascript'>objTB.Build('" & Trim(ScrType) & "');objTB.fnChangeTBBtn('" & Trim(ScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strAction)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Registers a focus script under the key "focus" that ProcClearAction checks. The control is
    ''' focused only if it is not disabled on the client.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocusScript As String
            strFocusScript = "<SCRIPT language='javascript'>" & _
                "if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};" & _
                "</SCRIPT>"
            RegisterStartupScript("focus", strFocusScript)
        Catch
            Throw
        End Try
    End Sub
    ''1 procedure to register the start up script to start the OM Tasks
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        ' strTaskGroup is script text placed directly inside the script tag. The registration key
        ' depends on whether the call comes from a postback.
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            'If page is loaded from post back using Tool bar like clear or refresh do not go to default tasks
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''2 procedure to reset the OM task related data in Dataset
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        ' Blanks the task settings in every TBLOMTASK row while keeping the rows themselves. With
        ' no rows the loop runs from 0 to -1 and does nothing. The parameter shares its name with
        ' the page field dsFlds and shadows it here.
        Try
            Dim dRow As DataRow
            Dim intTasksCnt As Integer
            Dim intRowCnt As Integer
            intTasksCnt = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For intRowCnt = 0 To intTasksCnt
                dRow = dsFlds.Tables("TBLOMTASK").Rows(intRowCnt)
                dRow("CTLID") = ""
                dRow("ENABLE") = ""
                dRow("VISIBLE") = ""
                dRow("READONLY") = ""
                dRow("ROWHIDE") = ""
                dRow("CLEARCTL") = ""
                dRow("FOCUSTOCTRL") = ""
                dRow = Nothing
            Next intRowCnt
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try
            Dim intCnt As Integer
            Dim strXpth As String
            Dim NLXMLDesc As XmlNodeList
            Dim xmlNode As XmlNode
            Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            For intCnt = 0 To DView.Count - 1
                ' Strips the menu id and one separator character from the start of each Name, e.g.
                ' menu "M01" and Name "M01_txtAmt" give "txtAmt". That name is then looked up as
                ' PageCtlName in DETAIL/Table.
                strXpth = "DETAIL/Table[PageCtlName='" & Mid(DView(intCnt).Item("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(strXpth)
                ' Names with no matching node are skipped. Where a node matches, only its first
                ' PageCtlCaption receives the Value.
                If Not IsNothing(xmlNode) Then
                    NLXMLDesc = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If NLXMLDesc.Count > 0 Then
                        NLXMLDesc.Item(0).InnerText = DView(intCnt).Item("Value")
                    End If
                End If
            Next intCnt
        Catch
            Throw
        End Try
    End Sub


End Class
