' Page-level helpers for a bill collection entry screen that react to toolbar actions such as
' save, authorise, reject, confirm, edit, add, delete, cancel, print and navigation. Most action
' procedures call a data method and check its result against "-1". On "-1" they reload the
' controls, prepend the toolbar code to HDNDynTlBrChange and set the ClrKeyFlds and ClrNonKeyFlds
' ViewState flags. On any other result they show the message page instead. ProcClearAction reads
' those flags later to decide which controls to clear. Data that must outlive a redirect is kept
' in Session under keys prefixed with the current screen id, so several screens can be open in one
' session without overwriting each other.
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml
Imports System.Security.Cryptography


Imports TTDataAccess.DBGateway
Imports TTDataAccess.OMExchange
Imports TTDataAccess.SupportingClasses
Imports OM_BRS.OmCommand
Imports OM_BRS.OMCommon
Imports DAL_BRS.BlockProcessData

Partial Public Class UL_BillColnEntry_Add
    Inherits System.Web.UI.Page

#Region "Procedure and Function"
    ''' <summary>
    ''' Builds the link for the top-level menu entry and makes the browser navigate there through
    ''' the client FnLinkUp function. The first argument to FnGetTopMenuDetl joins screen id, user
    ''' id and the time of day. Nothing happens when the lookup returns no table or no rows.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsMenuDetl As New DataSet
            ' The result is read from table 0, row 0 only; any further rows are ignored.
            dsMenuDetl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsMenuDetl.Tables.Count > 0 AndAlso dsMenuDetl.Tables(0).Rows.Count > 0 Then
                Dim rowMenu As DataRow = dsMenuDetl.Tables(0).Rows(0)
                Dim strPageQryStrVal As String
                Dim strOpenLink As String
                Dim strLink As String
                Dim strMnuType As String
                Dim strScript As String

                '---Back Up Exisitng Page Level HDN field Value
                strPageQryStrVal = HdnPageQryStrVal.Value

                '---Changing and Adding Top Level HDN field Value
                HdnPageQryStrVal.Value = FnChkDBNull(rowMenu.Item("MId"), "String").Trim() + "|"
                ' HdnPageQryStrVal is briefly rewritten in the pipe-separated
                ' MId|ScrId|MenuPath|AccessRights layout, so FnRetPageHdnVal can read the target
                ' menu's fields while the link is built.
                HdnPageQryStrVal.Value += FnChkDBNull(rowMenu.Item("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(rowMenu.Item("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(rowMenu.Item("AccessRights"), "String").Trim()

                strLink = FnChkDBNull(rowMenu.Item("link"), "String").Trim()
                strMnuType = FnChkDBNull(rowMenu.Item("MnuType"), "String").Trim()

                ' Menu type "M" opens the stored link unchanged. Any other type gets ACR, MID, SCR
                ' and MPT query parameters taken from the temporary hidden value.
                If strMnuType = "M" Then
                    strOpenLink = strLink
                Else
                    strOpenLink = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If

                '---Revering back to Existing Value
                HdnPageQryStrVal.Value = strPageQryStrVal

                ' The page's own hidden value was restored just above; clearing the row reference
                ' does not affect the DataSet.
                rowMenu = Nothing

                ' strOpenLink is placed inside a quoted JavaScript string, so it reaches the
                ' client exactly as built.
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & strOpenLink & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores the entity collection in Session under screenId &amp; "EntColl". GetEntColFrmStorage
    ''' reads that key back, which lets the values survive a redirect such as the one in
    ''' ProcMainPgOpenAction.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strKey & "EntColl") Is Nothing Then
                ' Both branches leave the same object under the key; a key that already exists is
                ' simply replaced.
                Session.Add(strKey & "EntColl", ColnEntVar)
            Else
                Session(strKey & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar from the screen-keyed session entry. When nothing is stored, it starts a
    ''' fresh collection through procInitEntVar, so ColnEntVar is set on both paths.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strKey & "EntColl") Is Nothing Then
                ColnEntVar = Session(strKey & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves the field-definition DataSet dsFlds under screenId &amp; "Dsflds", the same key
    ''' GetDsfldsFrmSession reads.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strKey & "Dsflds") Is Nothing Then
                Session.Add(strKey & "Dsflds", dsFlds)
            Else
                Session(strKey & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' When no DataSet is stored for this screen, dsFlds is left as it is and no default is
    ''' created. Later code that indexes its tables, such as ProcPrintAction, then depends on dsFlds
    ''' having been loaded elsewhere.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strKey & "Dsflds") Is Nothing Then
                dsFlds = Session(strKey & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes per-request values from Session and the query string. The browser language wins
    ''' when present; otherwise the branch default language is used.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = CType(Session("evUsrBrwLang"), String)
            Else
                strlang = CType(Session("evBrDefLangId"), String)
            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            ' Resets the modified-status indicator to not modified on every refresh.
            FnRecModifyStatus(False)
            ' StrScrType is passed on unchanged as SCRTYP when ProcMainPgOpenAction redirects.
            StrScrType = CType(Request.QueryString.Item("SCRTYP"), String)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Copies menu id, screen id and menu path from the hidden query-string value into their own
    ''' controls. It also fills the header and status bar with bank, branch, company, product and
    ''' user details from Session.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            ' Shows the user in the form userId[jobRole], for example "u1[TELLER]".
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Draft DB operations"
    ''' <summary>
    ''' Saves the record as a draft. On "-1" it sets both clear flags and stores "-1" in
    ''' HdnErrMsgTxt before showing the message page with code "F" and True. Any other result shows
    ''' the message page with the current toolbar code and False.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim retval As Object
            retval = FnSaveValues()
            ' retval is an Object compared with a String, so the comparison is late-bound.
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The current toolbar code goes in front, separated by "#", and the earlier
                ' contents of HDNDynTlBrChange stay after it.
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs History DB operations"
    ''' <summary>
    ''' Loads history values. On "-1" it keeps all fields on screen by setting both clear flags
    ''' False. It shows the non-key fields, enables the buttons and puts focus on txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim retval As Object
            retval = FnGetHistoryValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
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
#End Region

#Region "Procedure which performs Draft DB operations"
    ''' <summary>
    ''' Loads a saved draft for further editing. This follows the history path, except that
    ''' FnShowNonKeyFlds gets True as its first argument and no focus is set.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim retval As Object
            retval = FnGetDraftValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Getting Unauthorised record"
    ''' <summary>
    ''' Retrieves a record awaiting authorisation. Key and sub-key controls are disabled, so the
    ''' record being authorised cannot be switched while it is shown.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim retval As Object
            retval = FnGetUnauthorised()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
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
#End Region

#Region "Procedure which performs Authorise DB operations"
    ''' <summary>
    ''' Authorises the current record. It follows the same path as ProcDraftAction and differs only
    ''' in the message code "AP".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim retval As Object
            retval = FnSaveValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Reject DB operations"
    ''' <summary>
    ''' Rejects the current record. It follows the same path as ProcDraftAction, with message code
    ''' "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim retval As Object
            retval = FnSaveValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Confirm DB operations"
    ''' <summary>
    ''' Confirms the current record. It follows the same path as ProcDraftAction, with message code
    ''' "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim retval As Object
            retval = FnSaveValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Execute DB operations"
    ''' <summary>
    ''' Runs the execute operation. Unlike the save actions, it neither reloads the controls nor
    ''' changes the toolbar string or clear flags; it only reports the outcome with code "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim retval As Object
            retval = FnExecuteValues()


            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Print Action"
    ''' <summary>
    ''' Produces the report on "-1". The report URL is taken from the URL column of the first row of
    ''' TBLCONTROLDEF in dsFlds.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim retval As Object
            retval = FnPrintValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Throws when dsFlds or that table is missing or empty. The Catch rethrows, so the
                ' error reaches the caller.
                Dim rowCntl As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)

                ProcGenerateRpt(rowCntl.Item("URL"))
                rowCntl = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Delete DB operations"
    ''' <summary>
    ''' Deletes the record. On "-1" it updates the toolbar string and shows code "D". The clear
    ''' flags are left as the previous action set them.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim retval As Object
            retval = FnDeleteValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Cancel DB operations"
    ''' <summary>
    ''' Returns the screen to its empty starting state. It blanks the status bar and the matching
    ''' column values, and hides Xml2. It drops the print-toolbar session entry, the task group and
    ''' the focus target, then clears controls, dataset and keys.
    ''' </summary>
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
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ' Both flags are set to True, so a following ProcClearAction clears key and non-key
            ' controls as well.
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing
            ' The session key uses the same screen-id prefix as the other per-screen entries, so
            ' only this screen's entry is removed.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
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
#End Region

#Region "Procedure which ClearValues"
    ''' <summary>
    ''' Clears controls according to the flags set by the last action. ClrKeyFlds clears key
    ''' controls, and ClrNonKeyFlds clears data controls. Each flag also clears the matching
    ''' parent-frame controls when this is not a child page. For example, after ProcAddAction (key
    ''' False, non-key True) the entered key stays and only the data fields are emptied.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' First-control focus is skipped when a "focus" startup script is already
                ' registered, for example by SetFocus earlier in the same request, so that earlier
                ' choice of focus stands.
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If

            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If


            ' The dataset is cleared on every call, whatever the flags say.
            FnClearDataset()

        Catch
            Throw
        End Try

    End Sub
#End Region

#Region "Procedure which performs Edit DB operations"
    ''' <summary>
    ''' Opens an existing record for editing, keeping all fields. Controls are disabled afterwards
    ''' when HDNDisableAll is "Y", which makes the record read-only.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim retval As Object
            retval = FnRetValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' A modified status of "Y" adds "D|Y:" to the toolbar string. The existing comment
                ' notes that this disables the D button.
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & "D|Y:" & HDNDynTlBrChange.Value 'disable D button
                Else
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                End If

                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Add DB operations"
    ''' <summary>
    ''' Prepares a new record. Data controls, and parent-frame controls when not a child page, are
    ''' cleared before FnRetriveFromDs runs. Keeping the key but clearing the data later matches the
    ''' flags set here.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim retval As Object
            retval = FnRetValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Openning new Page in Main Page DB operations"
    ''' <summary>
    ''' Opens another page from the current one. The menu id, screen id, menu path and access rights
    ''' are read first. On "-1" the entity collection and dsFlds are saved to Session under the
    ''' screen-id keys before the redirect.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Dim MID As String
        Dim SCRID As String
        Dim STRMPTH As String
        Dim STRACR As String
        Dim retval As Object
        Try
            MID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            SCRID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            STRMPTH = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            STRACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            retval = FnRetValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' DoLdCMenu records whether the open succeeded: "N" on failure and "Y" on success.
                Me.ViewState("DoLdCMenu") = "N"
            Else
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()

                Me.ViewState("DoLdCMenu") = "Y"
                ' A child page adds CHILD=YES, so the opened page knows it also runs as a child.
                If IsChildPage Then
                    ' Passing False to Redirect does not end the response at once. The rest of
                    ' this request still runs after the call.
                    Response.Redirect(StrOpenPageName & "?ACR=" & STRACR & "&MID=" & MID & "&SCR=" & SCRID & "&MPT=" & STRMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrOpenPageName & "?ACR=" & STRACR & "&MID=" & MID & "&SCR=" & SCRID & "&MPT=" & STRMPTH & "&SCRTYP=" & StrScrType, False)
                End If
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs ChangeToPre Task Bar Action"
    ''' <summary>
    ''' Switches to view mode. ToolTxt is forced to "V", the previous toolbar is rebuilt, and fields
    ''' are shown but disabled while the buttons stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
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
#End Region

#Region "Procedure which performs ChangeToPre Task Bar Action"
    ''' <summary>
    ''' Rebuilds the client toolbar for the screen type. An explicit ScrType in ViewState wins.
    ''' Otherwise the type is "Y" when the page has a child page and "N" when it does not, and the
    ''' same value is written to HdnScrType.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Dim strChangeTB As String
        Try
            Dim StrScrTyp As String
            If Me.ViewState("ScrType") <> Nothing Then
                StrScrTyp = Me.ViewState("ScrType")
            Else
                If blnHasChildPage = True Then
                    StrScrTyp = "Y"
                Else
                    StrScrTyp = "N"
                End If
            End If
            HdnScrType.Value = Trim(StrScrTyp)
            ' The client objTB object is expected to be on the page; the script calls its Build
            ' and fnChangeTBBtn methods with the same type code.
            strChangeTB = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrTyp) & "');objTB.fnChangeTBBtn('" & Trim(StrScrTyp) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strChangeTB)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs Set Focus"
    ''' <summary>
    ''' Registers a client script that focuses the given element id only when it is not disabled.
    ''' The script key is "focus", which ProcClearAction checks before setting its own focus.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Dim strSetFocus As String
        Try
            strSetFocus = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strSetFocus)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which register Startup Script for OMTask"
    ''' <summary>
    ''' Wraps the given task-group script in a script tag and registers it. The separate keys
    ''' "OMTask" and "DefaultOMTask" let both kinds run in the same response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strStartOMTask As String
            strStartOMTask = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strStartOMTask)
            Else
                RegisterStartupScript("DefaultOMTask", strStartOMTask)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure which performs ClearValues"
    ''' <summary>
    ''' Empties the control-behaviour columns in every TBLOMTASK row of the passed DataSet. The rows
    ''' themselves stay, so the row count is unchanged. The parameter name hides the page field of
    ''' the same name inside this method.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim ClrDRword As Data.DataRow
            Dim LoopCtr As Integer
            ' An empty table runs zero iterations; a missing TBLOMTASK table throws, and the error
            ' is rethrown.
            For LoopCtr = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                ClrDRword = dsFlds.Tables("TBLOMTASK").Rows(LoopCtr)
                ClrDRword("CTLID") = ""
                ClrDRword("ENABLE") = ""
                ClrDRword("VISIBLE") = ""
                ClrDRword("READONLY") = ""
                ClrDRword("ROWHIDE") = ""
                ClrDRword("CLEARCTL") = ""
                ClrDRword("FOCUSTOCTRL") = ""
                ClrDRword = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Fn to Assign captions to controls based on their name"
    ''' <summary>
    ''' Sets captions in the XML document from DView rows. Each row's Name is the menu id, one
    ''' separator character and the control name, and Value holds the caption text.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Try
            Dim intCnt As Integer
            Dim xmlNodeList As XmlNodeList
            Dim xmlNode As XmlNode
            For intCnt = 0 To DView.Count - 1
                Dim strSrchStr As String
                ' Mid is 1-based, so starting at menuId.Length + 2 skips the id and one separator.
                ' For example, with menu id "M01" (length 3) and Name "M01_txtAmt", reading starts
                ' at position 5 and gives "txtAmt".
                strSrchStr = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(intCnt)("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(strSrchStr)
                ' Rows with no matching PageCtlName node are skipped. Otherwise only the first
                ' PageCtlCaption under the matched Table element is overwritten.
                If Not IsNothing(xmlNode) Then
                    xmlNodeList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodeList.Count > 0 Then
                        xmlNodeList.Item(0).InnerText = DView.Item(intCnt)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region


End Class
