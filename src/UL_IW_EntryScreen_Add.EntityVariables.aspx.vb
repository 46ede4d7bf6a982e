#Region "NameSpace"
Imports System.IO
Imports System.Data
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.HttpApplication
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Web.HttpServerUtility
Imports System.Web.SessionState
Imports System.Web.Mail
Imports system.Web.configuration
Imports OM_BRS

#End Region

Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page

#Region "Variabledeclaration"


#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Builds ColnEntVar, the page's set of entity variables, as an array with exactly
    ''' enumColnEntVar.Cnt slots. Each slot is a new Collection holding two keyed entries:
    ''' "INNERTEXT" for the value and "NAME" for the variable's own name. Values come from three
    ''' places: Session items, fields parsed out of HdnPageQryStrVal by FnRetPageHdnVal, or fixed
    ''' literals. GetEntColFrmStorage calls this only when no copy of ColnEntVar is already stored
    ''' in Session for the current screen.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim throws away any earlier array, so every slot must be rebuilt below. Indices
            ' run from 0 to Cnt - 1, so each enum member used here must be below Cnt.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Each collection is created fresh just above, because adding a key that a Collection
            ' already holds raises an error.
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session.Item("evUsrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME")

            ColnEntVar(enumColnEntVar.evJobRole) = New Collection
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session.Item("evJobRole"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME")

            ColnEntVar(enumColnEntVar.evLogDt) = New Collection
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session.Item("evLogDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME")

            ColnEntVar(enumColnEntVar.evLogTime) = New Collection
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session.Item("evLogTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME")

            ColnEntVar(enumColnEntVar.evMnuId) = New Collection
            ' Menu ID, screen ID and access rights are read from the hidden query-string field
            ' rather than Session, so they describe the screen now loaded in this page.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' The operation tag starts as "Z", and several entries below start as empty strings.
            ' The server round trips fill those in later; for example, FnExecuteTask reads
            ' evTaskName through FnRtnColValue.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            ColnEntVar(enumColnEntVar.evBrId) = New Collection
            ColnEntVar(enumColnEntVar.evBrId).Add(Session.Item("evBrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME")

            ColnEntVar(enumColnEntVar.evBrName) = New Collection
            ColnEntVar(enumColnEntVar.evBrName).Add(Session.Item("evBrName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME")

            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session.Item("evBusnsDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME")

            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session.Item("evBrCyId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME")

            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session.Item("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME")

            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session.Item("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session.Item("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' The unique ID is the ASP.NET session ID, so it stays the same on every postback
            ' within one session.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME")

            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME")

            ColnEntVar(enumColnEntVar.evCmpName) = New Collection
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session.Item("evCmpName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME")

            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try

    End Sub

#End Region

#Region "UpMenu"

    ''' <summary>
    ''' Asks ObjOmMgr.FnGetUpMenuDetl for the parent menu entry of the current screen. It then
    ''' registers a startup script that calls the client function FnLinkUp with the target address.
    ''' If the result has no table or no rows, it does nothing.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim dsUpMenu As DataSet
        Dim strLink As String
        Dim strMenuType As String
        Dim strTreeView As String
        Dim strUpNavStr As String
        Dim strPageQryStrVal As String
        Dim dr As DataRow
        Try
            dsUpMenu = New DataSet

            ' The first argument joins the screen ID, the user ID and the current time of day, so
            ' calls made at different times pass different strings. The menu ID, user ID and job
            ' role follow it.
            dsUpMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session.Item("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), CStr(Session.Item("evUsrId")), CStr(Session.Item("evJobRole")))

            If dsUpMenu.Tables.Count > 0 AndAlso dsUpMenu.Tables(0).Rows.Count > 0 Then
                dr = dsUpMenu.Tables(0).Rows(0)
                ' FnRetPageHdnVal only parses HdnPageQryStrVal. So the current value is saved
                ' here, and the field is then overwritten with the returned row's MId, ScrId,
                ' MenuPath and AccessRights joined by "|". That lets the same parser read the
                ' target's fields. For example, the values M1, S2, A>B and 111 produce
                ' "M1|S2|A>B|111".
                strPageQryStrVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr.Item("AccessRights"), "String").Trim
                strLink = FnChkDBNull(dr.Item("link"), "String").Trim
                strMenuType = FnChkDBNull(dr.Item("MnuType"), "String").Trim
                ' A menu type of "M" uses the link as it is. Any other type gets ACR, MID, SCR and
                ' MPT parameters taken from the row. For example, link X.aspx becomes
                ' X.aspx?ACR=111&MID=M1&SCR=S2&MPT=A>B.
                If strMenuType = "M" Then
                    strTreeView = strLink
                Else
                    strTreeView = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                ' The saved value is restored before anything else reads the field. Without this,
                ' the page would post back carrying the parent entry's IDs.
                HdnPageQryStrVal.Value = strPageQryStrVal
                dr = Nothing
                strUpNavStr = "<SCRIPT language='javascript'>FnLinkUp('" & strTreeView & "')</SCRIPT>"
                ' RegisterStartupScript emits a given key only once per request, so a second
                ' registration under "UpMenu" in the same request is ignored.
                RegisterStartupScript("UpMenu", strUpNavStr)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as ProcBtnUp, but it fetches the entry through FnGetTopMenuDetl. It
    ''' registers under the separate key "CloseMenu", so both scripts can be emitted in one request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsUpMenu As DataSet
        Dim strLink As String
        Dim strMenuType As String
        Dim strTreeView As String
        Dim strUpNavStr As String
        Dim strPageQryStrVal As String
        Dim dr As DataRow
        Try
            dsUpMenu = New DataSet

            dsUpMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session.Item("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), CStr(Session.Item("evUsrId")), CStr(Session.Item("evJobRole")))

            If dsUpMenu.Tables.Count > 0 AndAlso dsUpMenu.Tables(0).Rows.Count > 0 Then
                dr = dsUpMenu.Tables(0).Rows(0)
                strPageQryStrVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr.Item("AccessRights"), "String").Trim
                strLink = FnChkDBNull(dr.Item("link"), "String").Trim
                strMenuType = FnChkDBNull(dr.Item("MnuType"), "String").Trim
                If strMenuType = "M" Then
                    strTreeView = strLink
                Else
                    strTreeView = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = strPageQryStrVal
                dr = Nothing
                strUpNavStr = "<SCRIPT language='javascript'>FnLinkUp('" & strTreeView & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strUpNavStr)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "EntryColumn Storage"

    ''' <summary>
    ''' Stores ColnEntVar in Session under the screen ID plus "EntColl", so each screen keeps its
    ''' own entity variables; screen S2 uses the key "S2EntColl". GetEntColFrmStorage reads it back,
    ''' and FnExecuteTask calls this after running tasks.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrID & "EntColl") Is Nothing Then
                Session.Add(strScrID & "EntColl", ColnEntVar)
            Else
                Session(strScrID & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar for the current screen from Session. If nothing is stored, it builds a
    ''' fresh set with procInitEntVar, so ColnEntVar is set either way once this returns. The fresh
    ''' set is not saved here; that happens only through AsgnEntColintoStorage.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrID & "EntColl") IsNot Nothing Then
                ColnEntVar = Session(strScrID & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Keeps dsFlds in Session under the screen ID plus "Dsflds", matching the key that
    ''' GetDsfldsFrmSession reads.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrID & "Dsflds") Is Nothing Then
                Session.Add(strScrID & "Dsflds", dsFlds)
            Else
                Session(strScrID & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, this has no fallback. When nothing is stored, dsFlds keeps
    ''' whatever value it already had.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrID & "Dsflds") IsNot Nothing Then
                dsFlds = Session(strScrID & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "ProcRefreshSessions"

    ''' <summary>
    ''' Refreshes the values that are read from Session and the request on each load. It picks the
    ''' display language, shows the business date and the system date, resets the record-modified
    ''' status through FnRecModifyStatus(False), and reads the screen type.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try

            'language
            If Not IsNothing(Session.Item("evUsrBrwLang")) Then
                ' Only a missing item falls back to the branch default, so an empty
                ' browser-language value still takes priority.
                strlang = Session.Item("evUsrBrwLang")
            Else
                strlang = Session.Item("evBrDefLangId")
            End If

            'Business Date
            tdBusDt.InnerText = Session.Item("evBusnsDt")

            'System Date
            sbDatePnl.InnerText = Now.Date

            'Record Modified Status
            FnRecModifyStatus(False)

            ' Request.QueryString returns Nothing when SCRTYP is absent, so StrScrType can be
            ' Nothing.
            StrScrType = Request.QueryString("SCRTYP")

        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Assign EntValues"

    ''' <summary>
    ''' Copies the menu and screen IDs from the pipe-delimited hidden field into their own hidden
    ''' fields. It then fills the header labels from Session. The &amp; operator treats a missing
    ''' Session item as an empty string, so a missing bank name shows as "-Main" for branch Main.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try

            'Menu ID
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            'screen ID
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            'Menu Path
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)

            'Bank Branch
            tdBankName.InnerText = Session.Item("evBnkName") & "-" & Session.Item("evBrName")

            'CmpName
            LBLCmpName.Text = Session.Item("evCmpName")

            'Product
            tdPrdDesc.InnerText = Session.Item("evPrdDesc")

            'User Panel
            sbUsrPnl.InnerText = Session.Item("evUsrId") & "[" & Session.Item("evJobRole") & "]"

        Catch
            Throw
        End Try

    End Sub

#End Region

#Region "ProcXXXAction"

    ''' <summary>
    ''' All the Proc...Action methods follow one pattern. Any result other than "-1" is shown as a
    ''' message using the current ToolTxt value and False. A result of "-1" takes the success path:
    ''' controls are reloaded from dsFlds, and ToolTxt plus "#" is put in front of HdnDynTlBrChange
    ''' (ToolTxt SV with "A#B" gives "SV#A#B"). Here both ViewState clear flags are set, and message
    ''' code "F" is shown.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            If FnSaveValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' On success, this keeps the field values (both clear flags are False).
    ''' FnShowNonKeyFlds(False, True) passes False to the non-key enable calls and True to the key
    ''' ones. Focus then goes to txtGetIt so the next record can be requested.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            If FnGetHistoryValues() <> "-1" Then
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
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the history path, this passes True to FnShowNonKeyFlds, so the loaded draft's non-key
    ''' controls are enabled for editing and the key controls are disabled.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            If FnGetDraftValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' FnShowNonKeyFlds(False, False) passes True to FnEnableKeyCtls and FnEnableSubKeyCtls. The
    ''' two calls after it repeat those with False, overriding that. The order matters: swapping
    ''' them would leave the key controls enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            If FnGetUnauthorised() <> "-1" Then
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
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as ProcDraftAction but shows message code "AP".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            If FnSaveValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as ProcDraftAction but shows message code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            If FnSaveValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as ProcDraftAction but shows message code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            If FnSaveValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' On success, this only sets HdnErrMsgTxt and shows "E". It does not reload controls or change
    ''' the toolbar value.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            If FnExecuteValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success, this reads the report URL from the first TBLCONTROLDEF row of dsFlds, which
    ''' FnPrintValues passed to FuncGetXMLString together with the reply. That row must exist, and
    ''' FnClearDataset makes sure it does.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            If FnPrintValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(dr.Item("URL"))
                dr = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the save actions, this does not set the ViewState clear flags before showing message
    ''' code "D".
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            If FnDeleteValues() <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

End Class
