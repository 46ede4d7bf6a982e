Imports OM_BRS.OM
Imports TTtext.Text
Imports ThemeprocBrsFrw.ThemeProcFrw
Imports TTDateWeb.TTDateWebCtl
Imports TTDateWeb
Imports ThemeProc.ThemeProcCls
Imports TTDataAccess.clsDB

Partial Public Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

#Region "variables"
#End Region

#Region " Controls"
#End Region

#Region " Do When the Page Load"

#End Region

#Region " Function Definitions"

    ''' <summary>
    ''' Sizes ColnEntVar to enumColnEntVar.Cnt. Each listed slot gets a Collection holding its value
    ''' under the key "INNERTEXT" and its column name under "NAME", taken from session, from the
    ''' hidden query-string parts, or from a fixed default.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve discards any earlier collection, so the page state starts
            ' over from session values.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Collection.Add takes the item first and the key second. Each slot gets a new
            ' Collection, so each of its two keys is added exactly once.
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME")

            ColnEntVar(enumColnEntVar.evJobRole) = New Collection
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME")

            ColnEntVar(enumColnEntVar.evLogDt) = New Collection
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME")

            ColnEntVar(enumColnEntVar.evLogTime) = New Collection
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME")

            ColnEntVar(enumColnEntVar.evMnuId) = New Collection
            ' Menu id, screen id and access rights are read from HdnPageQryStrVal, so that field
            ' must already hold the "MID|SCR|MPT|ACR" string.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' evOprtnTag starts at "Z", the base toolbar state that Page_Load and the message
            ' handler also fall back to.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            ColnEntVar(enumColnEntVar.evBrId) = New Collection
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME")

            ColnEntVar(enumColnEntVar.evBrName) = New Collection
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME")

            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME")

            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME")

            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME")

            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' evGenUniqueID holds the ASP.NET session id, the same value Page_Load stores as
            ' UNQID.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME")

            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME")

            ColnEntVar(enumColnEntVar.evCmpName) = New Collection
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT")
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

    ''' <summary>
    ''' Asks ObjOmMgr for the menu entry one level up, passing screen id, user and time of day
    ''' joined as the first argument. The first row's MId, ScrId, MenuPath and AccessRights are
    ''' written into HdnPageQryStrVal only so that FnRetPageHdnVal can build the target URL; the
    ''' page's own value is restored afterwards.
    ''' </summary>
    Private Sub ProcBtnUp()

        Try
            Dim DsMenu As New DataSet
            Dim strLnk, strUpAcr, StrMnuRt, strScript, StrRtQry As String
            DsMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If DsMenu.Tables.Count > 0 AndAlso DsMenu.Tables(0).Rows.Count > 0 Then
                Dim drLnk As DataRow = DsMenu.Tables(0).Rows(0)
                StrRtQry = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drLnk("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drLnk("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drLnk("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drLnk("AccessRights"), "String").Trim
                strLnk = FnChkDBNull(drLnk("link"), "String").Trim
                StrMnuRt = FnChkDBNull(drLnk("MnuType"), "String").Trim
                ' Menu type "M" uses the link as it is. Any other type appends the target's parts,
                ' for example "X.aspx?ACR=R&MID=5&SCR=S9&MPT=P".
                If StrMnuRt = "M" Then
                    strUpAcr = strLnk
                Else
                    strUpAcr = strLnk & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = StrRtQry

                drLnk = Nothing
                ' The URL is placed inside a FnLinkUp call in a startup script, so navigation
                ' happens in the browser. With no rows returned, no script is registered.
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & strUpAcr & "')</SCRIPT>"

                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Works like ProcBtnUp but uses the top menu entry from FnGetTopMenuDetl, and registers its
    ''' script under "CloseMenu".
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim DsMenu As New DataSet
            Dim strLnk, strUpAcr, StrMnuRt, strScript, StrRtQry As String
            DsMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If DsMenu.Tables.Count > 0 AndAlso DsMenu.Tables(0).Rows.Count > 0 Then
                Dim drLnk As DataRow = DsMenu.Tables(0).Rows(0)
                StrRtQry = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drLnk("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drLnk("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drLnk("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drLnk("AccessRights"), "String").Trim
                strLnk = FnChkDBNull(drLnk("link"), "String").Trim
                StrMnuRt = FnChkDBNull(drLnk("MnuType"), "String").Trim
                If StrMnuRt = "M" Then
                    strUpAcr = strLnk
                Else
                    strUpAcr = strLnk & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = StrRtQry

                drLnk = Nothing
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & strUpAcr & "')</SCRIPT>"

                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores ColnEntVar under the screen id plus "EntColl"; both branches leave the same reference
    ''' in the slot.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strPageKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strPageKey & "EntColl") Is Nothing Then
                Session.Add(strPageKey & "EntColl", ColnEntVar)
            Else
                Session(strPageKey & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' When the slot is empty, a new entity collection is built from session values, so ColnEntVar
    ''' is never left unset here.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strPageKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strPageKey & "EntColl") Is Nothing Then
                ColnEntVar = Session(strPageKey & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strPageKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strPageKey & "Dsflds") Is Nothing Then
                Session.Add(strPageKey & "Dsflds", dsFlds)
            Else
                Session(strPageKey & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' When no dataset is stored for this screen id, dsFlds keeps whatever it already holds.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strPageKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strPageKey & "Dsflds") Is Nothing Then
                dsFlds = Session(strPageKey & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRefreshSessions()
        '*Procedure to Update the Session Variables..
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                ' The browser language takes precedence; the branch default language is used only
                ' when no browser language is stored.
                strlang = Session("evUsrBrwLang") 'strlang contains the user browser language
            Else
                strlang = Session("evBrDefLangId") 'the branch default language Id is assigned to strlang
            End If

            tdBusDt.InnerText = Session("evBusnsDt") 'Gets the business date value from the session variable into tdBusDt(InnerText)
            sbDatePnl.InnerText = Now.Date
            ' Runs on every load with False, so a dynamic toolbar state whose action differs from
            ' ToolTxt is parked in ViewState.
            FnRecModifyStatus(False)
            ' StrScrType is read again from SCRTYP on every request, including postbacks.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnEntValues()
        '*Procedure to assign entry level variable values
        Try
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

    ''' <summary>
    ''' Draft follows the common pattern of the action procedures below: a result of "-1" is
    ''' success, and any other value shows the message under the current toolbar action. On success
    ''' it refreshes the fields, prefixes the toolbar state, requests clearing of key and non-key
    ''' fields, and shows the completion message with code "F".
    ''' </summary>
    Private Sub ProcDraftAction()
        '*Procedure to do the Draft action
        Try
            Dim ObjVal As Object
            ObjVal = FnSaveValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
    ''' On success the retrieved history is kept on screen rather than cleared. Non-key fields are
    ''' shown with the flags False, True, buttons are enabled, and focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        '*Procedure to do the History action
        Try
            Dim ObjVal As Object
            ObjVal = FnGetHistoryValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
    ''' On success the fetched draft stays on screen. Non-key fields are shown with the flags True,
    ''' True and buttons are enabled, but focus is not moved.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        '*Procedure to do the GetDraft action
        Try
            Dim ObjVal As Object
            ObjVal = FnGetDraftValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
    ''' On success the record stays on screen, while key and sub-key controls are disabled so that
    ''' only the buttons act on it.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        '*Procedure to do the get unauthorised action
        Try
            Dim ObjVal As Object
            ObjVal = FnGetUnauthorised()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
    ''' Approval saves through FnSaveValues like Draft, Reject and Confirm, which differ only in the
    ''' completion code; this one shows "AP".
    ''' </summary>
    Private Sub ProcApprovalAction()
        '*Procedure to do the approval action
        Try
            Dim ObjVal As Object
            ObjVal = FnSaveValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
    ''' Reject saves the record the same way and shows the completion code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        '*Procedure to do the rejection of record
        Try
            Dim ObjVal As Object
            ObjVal = FnSaveValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
    ''' Confirm saves the record the same way and shows the completion code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        '*Procedure to do the confirm action
        Try
            Dim ObjVal As Object
            ObjVal = FnSaveValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
    ''' Unlike the save actions, Execute neither refreshes the fields nor changes the toolbar state
    ''' on success; it only shows the completion code "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        '*Procedure to do the Execute action
        Try
            Dim ObjVal As Object
            ObjVal = FnExecuteValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcPrintAction()
        '*Procedure to do the Print action
        Try

            Dim ObjVal As Object
            ObjVal = FnPrintValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                ' The report URL is read from the first row of TBLCONTROLDEF in dsFlds, so that
                ' table needs at least one row after a successful FnPrintValues.
                Dim drGetURL As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(CType(drGetURL("URL"), String))
                drGetURL = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcDeleteAction()
        '*Procedure to delete
        Try
            Dim ObjVal As Object
            ' On success Delete refreshes the fields and shows "D" without setting the ClrKeyFlds
            ' or ClrNonKeyFlds flags.
            ObjVal = FnDeleteValues()
            If ObjVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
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
