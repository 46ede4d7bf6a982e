Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports TTUtils.CommonUtils
Imports TTDataAccessFactory
Imports TTDataAccessFactory.DAF
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTSessionUtility
Imports System.Console
Imports TTText

Imports OM_BRS.OM.TTOMUtil

#Region "       Class Declarations And Object Declarations..."

Partial Public Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page

#Region "Event Handler"
    ''' <summary>
    ''' Handles the postback from the hidden message button, where HdnErrMsgvalue carries the user's
    ''' answer ("Y" or "N"). A "Y" to a message whose type list holds BRExceptions reruns the
    ''' toolbar action with override allowed. Otherwise the ViewState flags pick the path:
    ''' IsFromPostBack sends the user up a menu level, IsFromEvent marks a control-event postback
    ''' that only needs its flag reset, and any other case reloads the data and restores the
    ''' previous toolbar action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnExitDoc As Boolean = False
            Dim StrRtnErrMsg As String
            Dim CheckPoint() As String
            StrRtnErrMsg = HdnErrMsgvalue.Value
            ' VB's And evaluates both sides, so FnIsMsgTypeExist runs even when the answer is not
            ' "Y". Both texts are upper-cased before the check.
            If StrRtnErrMsg = "Y" And FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                ' blnAllowOverride is the flag passed to every objOMan call in FnSaveValues,
                ' FnRetValues and the other data functions, so it is set before the action is
                ' rerun.
                blnAllowOverride = True
                ' evOprtnTag is put back to the action that raised the message, so the rerun sends
                ' the same operation tag.
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Cleared so a later postback through this button is not read as another "Y".
                HdnErrMsgvalue.Value = ""
            Else
                ' ViewState holds these flags as the strings "True" and "False", not as Booleans.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then Session("BtnTriggered") = "BtnUp"
                    Me.ViewState("IsFromPostBack") = "False"
                    ' The screen id keys the same Session entries that AsgnEntColintoStorage and
                    ' AsgnDsfldsintoSession write. Removing them makes GetEntColFrmStorage rebuild
                    ' the entity values on the next visit instead of restoring the old ones.
                    Dim StrSesEvScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    Session(StrSesEvScrId & "EntColl") = Nothing
                    Session(StrSesEvScrId & "Dsflds") = Nothing
                    Exit Sub
                ElseIf Not IsNothing(Me.ViewState("IsFromEvent")) Then
                    'This usually occurs when try to change the PostBackFunctions to PostBackFunctionsWhenFocus via procPageOnLoad Namely when the first time page loads with data via post back 
                    CheckPoint = Me.ViewState("IsFromEvent").Split("#")
                    ' The stored value is a flag, optionally followed by "#" and a control id. For
                    ' example, "True#TXTBrID" leaves "True" in ViewState and moves focus to
                    ' TXTBrID. A value with three or more parts matches no case and is kept as it
                    ' is.
                    Select Case CheckPoint.Length
                        Case 0
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = CheckPoint(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = CheckPoint(0)
                            SetFocus(CheckPoint(1))
                    End Select
                End If
                ' Only a postback that a control event did not raise reloads the data and restores
                ' the toolbar. An event postback just resets its flag at the end.
                If Me.ViewState("IsFromEvent") <> "True" Then
                    ' For action "C" with a Process message, an "N" answer cancels the document.
                    ' Otherwise, a page with a child page keeps the current evOprtnTag in
                    ' OprtnTagTemp and switches the stored action to "M". FnAsgnSessionVar prefers
                    ' OprtnTagTemp when it sets ParentPgAction.
                    If ToolTxt.Value = "C" AndAlso FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If StrRtnErrMsg = "N" Then
                            blnExitDoc = True
                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If

                    FnRetriveFromDs()
                    ' Both branches set the stored action to "Z" before acting, so the lines after
                    ' the If see "Z".
                    If blnExitDoc Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Whichever branch ran, evOprtnTag and ToolTxt are brought in line with the
                    ' stored action here. The client then sees the same action that the entity
                    ' values carry.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    ' This must follow the ToolTxt update. FnRecModifyStatus(True) hands back the
                    ' parked toolbar change only when its action, the text before the first "#",
                    ' equals the new ToolTxt.
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch exp As Exception
            ' Any failure is published and turned into a message for the user's language in
            ' Session("TTErrMsg"). The browser is then sent to the shared error page.
            TTErrorHandler.ExceptionManager.Publish(exp)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "Private Functions"
    ''' <summary>
    ''' Drops the page's references to helper objects, datasets and cached strings at the end of
    ''' each request. Only the page fields are cleared. The entity values and dsFlds that
    ''' AsgnEntColintoStorage and AsgnDsfldsintoSession placed in Session stay reachable through
    ''' Session.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try

            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            ' Assigning Nothing to a Boolean gives False, so override is off again.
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
            blnHasChildPage = False
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch exp As Exception
            TTErrorHandler.ExceptionManager.Publish(exp)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Builds ColnEntVar with one Collection per enumColnEntVar slot, numbered from 0 to Cnt - 1.
    ''' Values come from the login Session, from fields of the hidden page value, from the session
    ''' id, or start as fixed defaults. GetEntColFrmStorage calls this only when no stored copy
    ''' exists for the screen.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ReDim ColnEntVar(CInt(enumColnEntVar.Cnt - 1))
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Each entry holds its value under the key "INNERTEXT" and its own name under the key
            ' "NAME". Collection.Add takes the item first and the key second.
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
            ' Menu id, screen id and access rights come from the hidden value rather than Session,
            ' so they follow the screen being shown.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' The operation tag starts as "Z". The status, task and OM value entries start empty
            ' and are filled later.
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
            ' The ASP.NET session id serves as the unique id carried in the entity values.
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

        Catch exp As Exception
            ' Rethrown unchanged, so the caller's handler publishes it. The same holds for every
            ' Throw in these private routines.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Asks ObjOmMgr for the menu entry one level up and registers a script that calls FnLinkUp
    ''' with its address. The first argument joins the screen id, the user id and the time of day
    ''' into one string. If no row comes back, nothing is registered and the page stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()

        Dim dsTopMenu As DataSet
        Dim HrefLinkUp As String
        Dim StrLinkVal As String
        Dim StrScrPntMnuType As String
        Dim strScript As String
        Dim StrPageHdnValueTemp As String
        Try
            dsTopMenu = New DataSet
            dsTopMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsTopMenu.Tables.Count > 0 AndAlso dsTopMenu.Tables(0).Rows.Count > 0 Then
                With dsTopMenu.Tables(0).Rows(0)
                    ' The hidden value is rewritten with the parent's fields only so that
                    ' FnRetPageHdnVal can read them, and it is restored afterwards. For example,
                    ' MId 10, ScrId S2, MenuPath P and AccessRights R give "10|S2|P|R". A non-"M"
                    ' entry then links to link?ACR=R&MID=10&SCR=S2&MPT=P.
                    StrPageHdnValueTemp = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    HrefLinkUp = FnChkDBNull(.Item("link"), "String").Trim
                    StrScrPntMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    ' An entry of type "M" is linked bare, with no query string.
                    If StrScrPntMnuType = "M" Then
                        StrLinkVal = HrefLinkUp
                    Else
                        StrLinkVal = HrefLinkUp + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    End If
                    ' Restoring here keeps the current screen's values for the rest of the
                    ' request.
                    HdnPageQryStrVal.Value = StrPageHdnValueTemp
                End With
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + StrLinkVal + "')</SCRIPT>"
                ' The "UpMenu" key identifies this script, and a second registration under the
                ' same key is ignored.
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch exp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Works like ProcBtnUp but gets the entry from FnGetTopMenuDetl and registers it under
    ''' "CloseMenu". Both send the browser through FnLinkUp, so a change to the link format must be
    ''' made in both.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsTopMenu As DataSet
        Dim HrefLinkUp As String
        Dim StrLinkVal As String
        Dim StrScrPntMnuType As String
        Dim strScript As String
        Dim StrPageHdnValueTemp As String
        Try
            dsTopMenu = New DataSet
            dsTopMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsTopMenu.Tables.Count > 0 AndAlso dsTopMenu.Tables(0).Rows.Count > 0 Then
                With dsTopMenu.Tables(0).Rows(0)
                    StrPageHdnValueTemp = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    HrefLinkUp = FnChkDBNull(.Item("link"), "String").Trim
                    StrScrPntMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    If StrScrPntMnuType = "M" Then
                        StrLinkVal = HrefLinkUp
                    Else
                        StrLinkVal = HrefLinkUp + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    End If
                    HdnPageQryStrVal.Value = StrPageHdnValueTemp
                End With
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + StrLinkVal + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch exp As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Keeps ColnEntVar in Session under the screen id plus "EntColl", so two screens open in one
    ''' session keep separate values. Session.Add and the indexer both replace an existing entry, so
    ''' either branch gives the same result.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim StrSesEvScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(StrSesEvScrId & "EntColl") Is Nothing Then
                Session.Add(StrSesEvScrId & "EntColl", ColnEntVar)
            Else
                Session(StrSesEvScrId & "EntColl") = ColnEntVar
            End If
        Catch exp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar from Session. When nothing is stored for this screen, it builds
    ''' ColnEntVar afresh with procInitEntVar instead.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim StrSesEvScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(StrSesEvScrId & "EntColl") IsNot Nothing Then
                ColnEntVar = Session(StrSesEvScrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch exp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores dsFlds under the screen id plus "Dsflds", the same key pattern used for the entity
    ''' values.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StrSesEvScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(StrSesEvScrId & "Dsflds") Is Nothing Then
                Session.Add(StrSesEvScrId & "Dsflds", dsFlds)
            Else
                Session(StrSesEvScrId & "Dsflds") = dsFlds
            End If

        Catch exp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, a missing entry leaves dsFlds as it was, and nothing is built in
    ''' its place.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrSesEvScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(StrSesEvScrId & "Dsflds") IsNot Nothing Then
                dsFlds = Session(StrSesEvScrId & "Dsflds")
            End If
        Catch exp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reloads per-request values from Session and the query string. The browser language wins over
    ''' the branch default language when it is set. FnRecModifyStatus(False) parks a pending toolbar
    ''' change whose action differs from ToolTxt.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            ' tdBusDt shows the business date from Session, while the status bar shows the
            ' server's current date.
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' StrScrType comes from the SCRTYP key. The value "V" marks a view screen for
            ' FnRetSessionVar and the message handler.
            StrScrType = Request.QueryString("SCRTYP")
        Catch exp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fills the page header from the hidden value and Session. For example, user U1 with role R1
    ''' shows as "U1[R1]", and bank B with branch X shows as "B-X".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch exp As Exception
            Throw
        End Try
    End Sub
#End Region

End Class
#End Region
