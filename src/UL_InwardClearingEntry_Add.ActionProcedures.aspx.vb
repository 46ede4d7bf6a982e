' Runs the toolbar and menu actions of an inward clearing entry screen. Most action routines call
' a data routine that returns "-1" on success. On success they reload the controls with
' FnRetriveFromDs, put the current tool code in front of HdnDynTlBrChange, and set the ClrKeyFlds
' and ClrNonKeyFlds ViewState flags; on any other result they show the message page for ToolTxt.
' ProcClearAction reads those flags on a later pass to decide which controls to blank. State that
' must outlive a redirect is kept in Session under the screen id taken from HdnPageQryStrVal plus
' a suffix, and client behaviour is driven by keyed startup scripts.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports TTDataAccess
Imports System.Web
Imports OM_BRS

Partial Public Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page

#Region "Class/Module Level Variable Declaration Section "

#End Region

#Region " Process CloseMenu action "
    ''' <summary>
    ''' Builds the URL of the top menu entry for this screen and registers a client call to FnLinkUp
    ''' with it. If the lookup returns no table or no row, nothing is registered and the page stays
    ''' as it is.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim strRedirect As String
            Dim strScript As String
            Dim ds As New DataSet
            Dim dr As DataRow
            Dim StrBrws As String
            ' The first argument joins the screen id, the user id and the current time of day, so
            ' its value differs on each call.
            ds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                dr = ds.Tables(0).Rows(0)
                StrBrws = HdnPageQryStrVal.Value
                ' HdnPageQryStrVal is briefly overwritten with the menu row as menu id|screen
                ' id|menu path|access rights, so that FnRetPageHdnVal can read these parts back
                ' out to build the query string below.
                HdnPageQryStrVal.Value = Trim(FnChkDBNull(dr("MId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(dr("ScrId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(dr("MenuPath"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(dr("AccessRights"), "String"))
                Dim StrLnk As String = Trim(FnChkDBNull(dr("link"), "String"))
                Dim strMnuTyp As String = Trim(FnChkDBNull(dr("MnuType"), "String"))
                ' A menu of type "M" uses its link unchanged; any other type gets the ACR, MID,
                ' SCR and MPT parameters added.
                If strMnuTyp = "M" Then
                    strRedirect = StrLnk
                Else
                    strRedirect = StrLnk & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                ' Restores the page's own header string, so later calls to FnRetPageHdnVal on this
                ' page still see this screen's values and not the menu row's.
                HdnPageQryStrVal.Value = StrBrws
                dr = Nothing
                ' The URL is JavaScript-encoded because it sits inside a single-quoted script
                ' literal, and a quote in the link would otherwise end the string early.
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & HttpUtility.JavaScriptStringEncode(strRedirect) & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
                Return
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Entry Collection variables assign to storage "
    ''' <summary>
    ''' Saves ColnEntVar in Session under the screen id plus "EntColl", so entry variables outlive a
    ''' redirect and different screens in the same session do not overwrite each other.
    ''' GetEntColFrmStorage reads it back under the same key.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim StorageId As String

            StorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Session(StorageId & "EntColl") Is Nothing Then
                Session.Add(StorageId & "EntColl", ColnEntVar)
            Else
                Session(StorageId & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Entry Collection variables get from storage "
    ''' <summary>
    ''' Restores ColnEntVar from the screen's Session entry. When there is no entry, it initialises
    ''' a fresh collection through procInitEntVar instead.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim StorageId As String

            StorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Not Session(StorageId & "EntColl") Is Nothing Then
                ColnEntVar = Session(StorageId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Dsflds varaiable assign to session "
    ''' <summary>
    ''' Saves dsFlds in Session under the screen id plus "Dsflds", the counterpart of
    ''' GetDsfldsFrmSession.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StorageId As String

            StorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Session(StorageId & "Dsflds") Is Nothing Then
                Session.Add(StorageId & "Dsflds", dsFlds)
            Else
                Session(StorageId & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Dsflds variables get from session into collection "
    ''' <summary>
    ''' Loads dsFlds from Session when present. Unlike the entry collection, a missing entry leaves
    ''' dsFlds as it is rather than initialising it.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim StorageId As String

            StorageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Not Session(StorageId & "Dsflds") Is Nothing Then
                dsFlds = Session(StorageId & "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process RefreshSession Actions "
    ''' <summary>
    ''' Sets the working language from the user's browser language, or the branch default when that
    ''' is absent. It also refreshes the business date and server date panels, resets the modified
    ''' status, and reads SCRTYP from the query string for use in later redirects.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Set Entitlement Values "
    ''' <summary>
    ''' Copies the menu id, screen id and menu path from the header string into hidden fields and
    ''' the header, and shows bank, branch, company, product and user details from Session.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")  'OM/New Comp sel
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Draft Action   "
    ''' <summary>
    ''' Saves the record as a draft. On success both clear flags are set, so the next clear pass
    ''' blanks key and non-key fields, and the "F" message is shown.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim strResult As Object
            strResult = FnSaveValues()
            If strResult <> "-1" Then   ''means Save fails..
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else  ''Success
                FnRetriveFromDs()
                ' The current tool code is put in front with a "#" separator; for example, ToolTxt
                ' "A" and an existing value "B|N" give "A#B|N".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process History Action  "
    ''' <summary>
    ''' Loads the history values. On success the clear flags are set False so the loaded data stays,
    ''' the buttons are enabled, and focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim StrRes As Object
            StrRes = FnGetHistoryValues()
            If StrRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Purge Action  "
    ''' <summary>
    ''' Loads the draft values and, on success, shows the non-key fields with both arguments True
    ''' and keeps all fields from being cleared.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim StrRes As Object
            StrRes = FnGetDraftValues()
            If StrRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Unauth Action  "
    ''' <summary>
    ''' Loads unauthorised records for review. On success the key and sub-key controls are disabled
    ''' so the record cannot be re-keyed, while the buttons and datagrid1 stay usable.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim StrRes As Object
            StrRes = FnGetUnauthorised()

            If StrRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                datagrid1.Enabled = True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process 'Approve' Action "
    ''' <summary>
    ''' Saves an approval. On success it marks all fields for clearing and shows the "AP" message;
    ''' it differs from reject and confirm only in this message code.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim strResult As Object
            strResult = FnSaveValues()
            If strResult <> "-1" Then   ''means Save fails..
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else  ''Success.'' Show Confirmation screen.....
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)

            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process 'Reject' Action "
    ''' <summary>
    ''' Saves a rejection, with the same flow as approval but the "R" message.
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim strResult As Object
            strResult = FnSaveValues()
            If strResult <> "-1" Then   ''means Save fails..
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else  ''Success.'' Show Confirmation screen.....
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)

            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Confirm(Checker) action "
    ''' <summary>
    ''' Saves a checker confirmation and shows the "CN" message on success.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim strResult As Object

            strResult = FnSaveValues()
            ' The counter is raised and stored in ViewState before the result is checked, so it
            ' counts every confirm attempt, failed ones included.
            updateflag = updateflag + 1
            ViewState("V1") = updateflag

            If strResult <> "-1" Then   ''means Save fails..
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else  ''Success.'' Show Confirmation screen.....
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Execute Action  "
    ''' <summary>
    ''' Runs the execute routine. On success it only shows the "E" message; it does not reload
    ''' fields, change the toolbar string or touch the clear flags.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim StrRes As Object
            StrRes = FnExecuteValues()
            If StrRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Print Action "
    ''' <summary>
    ''' On a successful print call it passes the URL column of the first TBLCONTROLDEF row in dsFlds
    ''' to ProcGenerateRpt. dsFlds must already hold that table with at least one row, or the row
    ''' lookup throws.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim Pdr As DataRow
            Dim strResult As Object
            strResult = FnPrintValues()
            If strResult <> "-1" Then   ''means Save fails..
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else  ''Success.'' Show Confirmation screen.....
                Pdr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(Pdr("URL"))
                Pdr = Nothing
                FnFocusToFirstCtl()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Delete Action "
    ''' <summary>
    ''' Deletes the record and shows the "D" message. The clear flags are left as the previous
    ''' action set them, so the next clear pass follows that earlier choice.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim strResult As Object
            strResult = FnDeleteValues()
            If strResult <> "-1" Then   ''means Save fails..
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else  ''Success.'' Show Confirmation screen.....
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Cancel Action "
    ''' <summary>
    ''' Resets the screen to an empty state. It blanks the status bar and its matching column
    ''' values, drops the screen's parent toolbar action from Session and the OM task group from
    ''' ViewState, then clears the controls, the dataset and the key controls.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent form controls are cleared only when this page is not running as a child page.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ' The pending focus target is dropped so a later pass does not move focus back to a
            ' control of the cancelled record.
            ViewState("FocusToCtrl") = Nothing
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Clear Action "
    ''' <summary>
    ''' Clears key and non-key controls according to the flags set by the last action, and always
    ''' clears the dataset. A flag that was never set compares as not True in this late-bound
    ''' comparison, so its block is skipped.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            '=================
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus is moved to the first key control only when no "focus" script has been
                ' registered yet, so a focus request made earlier in this request is kept.
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If
            '=================
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If

                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If
            FnClearDataset()

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Edit Action "
    ''' <summary>
    ''' Retrieves the record for editing, keeps all fields from being cleared, and shows the non-key
    ''' fields and buttons.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim ds As New DataSet
            Dim strResult As Object
            strResult = FnRetValues()
            If strResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' When the record is marked modified, "D|Y:" goes right after the separator; for
                ' example, ToolTxt "E" and an existing value "X" give "E#D|Y:X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
                Else
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' When HDNDisableAll is "Y", the loaded record is shown with its controls and
                ' sub-controls disabled, even though the edit path was taken.
                If Me.HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process Add Action "
    ''' <summary>
    ''' Prepares a new entry. The controls are cleared before FnRetriveFromDs, so only the retrieved
    ''' values appear. Key fields are kept for the next clear pass and non-key fields are marked to
    ''' be cleared.
    ''' </summary>
    Private Sub ProcAddAction()
        Try

            Dim strResult As Object
            strResult = FnRetValues()

            If strResult <> "-1" Then   ''means Add is disabled..
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process MainPgOpen Action "
    ''' <summary>
    ''' Opens the main page for this menu entry. On success it saves the entry collection and dsFlds
    ''' to Session before redirecting, so the opened page can read them back under the same screen
    ''' id. DoLdCMenu records whether the open went ahead.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim StrMId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim StrSId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim Mpt As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim Access As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            Dim strResult As Object

            strResult = FnRetValues()
            If strResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
            Else
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                ViewState("DoLdCMenu") = "Y"

                If IsChildPage = True Then
                    ' Redirect is called with False, so the current response is not ended here and
                    ' the rest of the page cycle still runs. Child pages also get CHILD=YES.
                    Response.Redirect(StrOpenPageName & "?ACR=" & Access & "&MID=" & StrMId & "&SCR=" & StrSId & "&MPT=" & Mpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrOpenPageName & "?ACR=" & Access & "&MID=" & StrMId & "&SCR=" & StrSId & "&MPT=" & Mpt & "&SCRTYP=" & StrScrType, False)
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process ViewPgOpen Action "
    ''' <summary>
    ''' Puts the screen into view mode: ToolTxt becomes "V", the toolbar is rebuilt, the record is
    ''' loaded, and the controls and sub-controls are disabled while the buttons stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process FnChangeToPreTBAction "
    ''' <summary>
    ''' Chooses the toolbar type and registers a script that rebuilds the client toolbar with it. A
    ''' stored ScrType wins; otherwise the type is "Y" when the page has a child page and "N" when
    ''' it does not.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript As String
            Dim StrTyp As String
            ' An empty string compares equal to Nothing here, so an empty stored ScrType falls
            ' through to the child-page check.
            If ViewState("ScrType") <> Nothing Then
                StrTyp = ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                StrTyp = "Y"
            Else
                StrTyp = "N"
            End If

            ' The type is also kept in HdnScrType so it stays on the page after the script has
            ' run.
            Me.HdnScrType.Value = Trim(StrTyp)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrTyp) & "');objTB.fnChangeTBBtn('" & Trim(StrTyp) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process SetFocus action "
    ''' <summary>
    ''' Registers a script under the key "focus" that focuses the named element only when it is not
    ''' disabled. A second registration with the same key in one request is ignored, so the first
    ''' focus request wins, and ProcClearAction checks for this key.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim rfscript As String
            rfscript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", rfscript)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region " Process OM Task Action "

    ''' <summary>
    ''' Wraps the given script text in a script block. Calls marked IsFromPB use a separate key, so
    ''' a default task script and a regular one can both be registered in the same request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try

            Dim strOMTaskScript As String
            strOMTaskScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strOMTaskScript)
            Else
                RegisterStartupScript("DefaultOMTask", strOMTaskScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the control id, enable, visible, read-only, row-hide, clear and focus columns of
    ''' every TBLOMTASK row but keeps the rows themselves. The table must exist in the dataset
    ''' passed in.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            For icnt As Integer = 0 To (dsFlds.Tables("TBLOMTASK").Rows.Count - 1)
                With dsFlds.Tables("TBLOMTASK").Rows(icnt)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets the captions in the XML control list from the view's Name/Value pairs. Rows whose
    ''' control name has no matching DETAIL/Table entry, or whose entry has no PageCtlCaption node,
    ''' are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)      'may16
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Try

            Dim strMStr As String
            Dim xNdList As XmlNodeList
            Dim xNd As XmlNode

            For intcnt As Integer = 0 To DView.Count - 1
                ' Mid is 1-based, so starting at the menu id length plus 2 drops the menu id and
                ' one separator character; for example, menu id "M1" and Name "M1_txtAmt" give
                ' "txtAmt".
                strMStr = "DETAIL/Table[PageCtlName='" & Mid(DView(intcnt)("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                xNd = xmlDoc.SelectSingleNode(strMStr)
                If Not IsNothing(xNd) Then
                    xNdList = xNd.ParentNode.SelectNodes("PageCtlCaption")
                    If xNdList.Count > 0 Then
                        ' Only the first PageCtlCaption under the matched Table node is
                        ' overwritten with the row's Value.
                        xNdList.Item(0).InnerText = DView(intcnt)("Value")
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
End Class
