#Region "Namespace"

Imports System.Data
Imports TTDateWeb
Imports TTtext
Imports System.Data.SqlClient
Imports System.Web.UI
Imports WELNONOFRW.FRW
Imports TTDataAccess.DatabaseAccess
Imports DAL_BRS.DAL.BRS
Imports OM_BRS.BRS
#End Region

Partial Public Class UL_clrRetnMark_Add
    Inherits System.Web.UI.Page

#Region "Events"

    ''' <summary>
    ''' Releases the page's references at the end of the request. If that fails, the exception is
    ''' published and a message in the strlang language is stored in Session("TTErrMsg"). The
    ''' browser is then sent to the shared error page. IsChildPage is reset to False rather than
    ''' Nothing.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            'Clean up variables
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
            IsChildPage = False
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch Excp As Exception
            ' strlang is cleared earlier in this same block, so an exception raised after that
            ' point builds its error message with strlang already Nothing.
            TTErrorHandler.ExceptionManager.Publish(Excp)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Excp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Builds the entity-variable array with one Collection per enumColnEntVar slot. Each
    ''' Collection holds the value under key "INNERTEXT" and the variable's own name under key
    ''' "NAME". FnRtnColValue and FnChangeColValues find a slot by its NAME item and then read or
    ''' replace its INNERTEXT. Their loops therefore need every slot up to Cnt - 1 to hold a
    ''' Collection with both keys.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' A ReDim to an upper bound of Cnt - 1 gives exactly Cnt slots and discards whatever
            ' the array held before.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Session values are read once here, so the array does not follow later changes to
            ' those session items.
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evJobRole) = New Collection
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evLogDt) = New Collection
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evLogTime) = New Collection
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evMnuId) = New Collection
            ' Menu id, screen id and access rights come from the pipe-separated hidden field, so
            ' HdnPageQryStrVal must be filled before this runs. If the field is empty,
            ' FnRetPageHdnVal yields empty strings.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' The operation tag starts at "Z". FnGHUToolBarAction redirects only when it reads
            ' "V", so a freshly built array takes its in-page branch.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ' Status, task name and the modified fields start as empty strings rather than
            ' Nothing, and FnRtnColValue returns them as they are.
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrId) = New Collection
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrName) = New Collection
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' The ASP.NET session id serves as the unique id, so it is the same for every screen
            ' opened within one session.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ' The two-argument Add calls from here on behave like the four-argument form above,
            ' because the omitted Before and After arguments default to none.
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
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''
    ' Program for Up Menu Button Click
    '''''''''''''''''''''''''''''''''''''
    Private Sub ProcBtnUp()
        ' Finds the menu entry above the current one and registers a client script that navigates
        ' there through FnLinkUp. If the lookup returns no table or no row, nothing is registered
        ' and the page stays as it is.
        Try
            Dim UpMenudetl As New DataSet
            Dim drMenu As DataRow
            Dim strUpMenu As String
            Dim strNextMenu As String
            Dim strMenuType As String
            Dim strMenuScript As String
            Dim strPageQueryString As String
            ' The first argument joins the screen id, user id and current time of day into one
            ' string, so it differs on every call.
            UpMenudetl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If UpMenudetl.Tables.Count > 0 AndAlso UpMenudetl.Tables(0).Rows.Count > 0 Then
                drMenu = UpMenudetl.Tables(0).Rows(0)
                ' The hidden field is borrowed here. It is overwritten with the target's
                ' MId|ScrId|MenuPath|AccessRights so FnRetPageHdnVal can read the target's fields
                ' in the page's own format, then it is restored. For a row with MId "M1", ScrId
                ' "S2", MenuPath "P" and AccessRights "R", the field briefly holds "M1|S2|P|R".
                strPageQueryString = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenu("AccessRights"), "String").Trim
                strUpMenu = FnChkDBNull(drMenu("link"), "String").Trim
                strMenuType = FnChkDBNull(drMenu("MnuType"), "String").Trim
                ' An entry of type "M" is used as a bare link. Any other type gets ACR, MID, SCR
                ' and MPT query parameters built from the borrowed field.
                If strMenuType = "M" Then
                    strNextMenu = strUpMenu
                Else
                    strNextMenu = strUpMenu & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) &
                                "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) &
                                "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) &
                                "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                ' Putting the saved value back keeps the current screen's ids in the hidden field.
                ' Without it, the next postback would run as if it were the target screen.
                HdnPageQryStrVal.Value = strPageQueryString
                drMenu = Nothing
                strMenuScript = "<SCRIPT language='javascript'>FnLinkUp('" & strNextMenu & "')</SCRIPT>"
                ' The "UpMenu" key keeps this registration apart from the "CloseMenu" one. A
                ' second registration under the same key in one request is ignored.
                RegisterStartupScript("UpMenu", strMenuScript)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''''''''''''''''''''''''''''
    '' Click Actions on Close
    ''''''''''''''''''''''''''''
    Private Sub ProcBtnClose()
        ' Follows the same steps as ProcBtnUp, but asks FnGetTopMenuDetl for the destination and
        ' registers the script under its own key, "CloseMenu".
        Try
            Dim Menudetl As New DataSet
            Dim drMenu As DataRow
            Dim strUpMenu As String
            Dim strNextMenu As String
            Dim strMenuType As String
            Dim strMenuScript As String
            Dim strPageQueryString As String
            Menudetl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If Menudetl.Tables.Count > 0 AndAlso Menudetl.Tables(0).Rows.Count > 0 Then
                drMenu = Menudetl.Tables(0).Rows(0)
                ' As in ProcBtnUp, the hidden field is overwritten only long enough to build the
                ' URL and is put back before the script is registered.
                strPageQueryString = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drMenu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenu("AccessRights"), "String").Trim
                strUpMenu = FnChkDBNull(drMenu("link"), "String").Trim
                strMenuType = FnChkDBNull(drMenu("MnuType"), "String").Trim
                If strMenuType = "M" Then
                    strNextMenu = strUpMenu
                Else
                    strNextMenu = strUpMenu & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) &
                                "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) &
                                "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) &
                                "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = strPageQueryString
                drMenu = Nothing
                strMenuScript = "<SCRIPT language='javascript'>FnLinkUp('" & strNextMenu & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strMenuScript)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the entity-variable array in session under the screen id followed by "EntColl", so
    ''' each screen id keeps its own entry within one user session. Both branches leave the current
    ''' array stored under that key.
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
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Restores the array saved by AsgnEntColintoStorage for the current screen id. When nothing is
    ''' stored yet, procInitEntVar builds a new one, so ColnEntVar is set on every normal return.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrID & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrID & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores dsFlds under the screen id followed by "Dsflds", alongside the entity array kept
    ''' under "EntColl".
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
        Catch Excp As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage, there is no fallback here: when nothing is stored, dsFlds keeps
    ''' whatever value it already had.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrID & "Dsflds") Is Nothing Then
                dsFlds = Session(strScrID & "Dsflds")
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''''''''''''''''''''
    'Refresh Web Form
    ''''''''''''''''''''
    Private Sub ProcRefreshSessions()
        ' The browser language wins over the branch default language. strlang is then used for
        ' resource lookups in FnShowMsgPage and for the error text built in Page_Unload.
        Try
            '''''''''''''''''''''
            'Get data from Session
            '''''''''''''''''''''
            'Recreating Languge code to bind Error Msg
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' The date panel shows the server's current date, while the business-date cell comes
            ' from the session, so the two can differ.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' StrScrType keeps SCRTYP from the query string and is passed on in the redirect URLs
            ' that FnGHUToolBarAction builds.
            StrScrType = Request.QueryString("SCRTYP")

        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''
    'Procedure for get value from session and pass
    ''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub ProcAsgnEntValues()
        ' Copies the menu and screen ids from the pipe-separated field into their own hidden
        ' fields and fills the header labels from session values. Joining with & turns a missing
        ' session item into an empty string.
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''''
    'Procedure to capture draft action
    '''''''''''''''''''''''''''''''''''
    Private Sub ProcDraftAction()
        ' FnSaveValues signals success with "-1". Any other result is shown through FnShowMsgPage,
        ' with the current toolbar action as the action code.
        Try
            Dim strRes
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                ' The toolbar action is prefixed to HdnDynTlBrChange with "#" as the separator.
                ' For example, ToolTxt "F" and an existing value "A" give "F#A".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' After a successful save, both clear flags are set. FnShowMsgPage is then called
                ' with AfterTbAction True, so a message holding a Process node also runs
                ' FnAfterTBaction on the client.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)

            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''''
    'Procedure to get history Action
    '''''''''''''''''''''''''''''''''''
    Private Sub ProcGetHistoryAction()
        ' The history, draft and unauthorised loads share one pattern. On "-1" the record is
        ' reloaded from the dataset and the fields are kept, because both clear flags are False.
        ' They differ only in which controls are shown or enabled afterwards.
        Try
            Dim StrRes
            StrRes = FnGetHistoryValues()
            If StrRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) 'session error message
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''''
    'Procedure to get Draft Action
    '''''''''''''''''''''''''''''''''''
    Private Sub ProcGetDraftAction()
        Try
            Dim StrRes
            ' The draft view passes True as the first argument to FnShowNonKeyFlds where the
            ' history view passes False, and it leaves focus where it is.
            StrRes = FnGetDraftValues()
            If StrRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) 'session error message
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''
    'Procedure for UnAuthorise record
    '''''''''''''''''''''''''''''''''
    Private Sub ProcGetUnauthorised()
        ' The unauthorised record is left read-only: key, sub-key and button controls and the grid
        ' are all disabled.
        Try
            Dim StrRes
            StrRes = FnGetUnauthorised()
            If StrRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) 'session error message
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(False)
                datagrid1.Enabled = False
                SetFocus("txtGetIt")
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''
    'Procedure to capture approval action
    ''''''''''''''''''''''''''''''''''''''
    Private Sub ProcApprovalAction()
        ' Approval, rejection and confirmation repeat the draft-save flow and differ only in the
        ' action code given to FnShowMsgPage: "AP", "R" or "CN". With "CN" on a screen that has a
        ' child page, FnShowMsgPage switches to a yes/no prompt.
        Try
            Dim strRes
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''''''
    'Procedure to capture reject action
    '''''''''''''''''''''''''''''''''''''
    Private Sub ProcRejectAction()
        Try
            Dim strRes
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    'Procedure to capture confirmation
    '''''''''''''''''''''''''''''''''''''''
    Private Sub ProcConfirmAction()
        Try
            Dim strRes
            strRes = FnSaveValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''
    'Procedure to capture Execute
    '''''''''''''''''''''''''''''''''
    Private Sub ProcExecuteAction()
        ' Execution does not reload from the dataset here. FnShowMsgPage("E") does that itself
        ' when the returned message has an empty MSGVALUE. Otherwise it shows the message, as a
        ' yes/no prompt when the message holds a BRExceptions node.
        Try
            Dim strRes
            strRes = FnExecuteValues()
            If strRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)

            End If
        Catch Excp As Exception
            Throw
        End Try
    End Sub

#End Region

End Class
