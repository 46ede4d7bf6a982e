#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml.XPath

Imports Microsoft.Win32

Imports TTUIFunctions
Imports TTDateWeb.DateWebControl
Imports TTDateWeb.DateWebUserControl
Imports TTtext.TextControl
Imports TTtext.TextBox
Imports TTtext.TTFrwErrorHandler
Imports TTDataAccess.DBClient
Imports WELNONO.TTBRSOM
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.AudTrl
Imports WELNONOFRW.FRW.AccessManager
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.BRSSCR
Imports TTDBCommon
Imports TTBRSCommon
#End Region

Partial Public Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs when the hidden message-box button posts back. It takes one of three routes, in order.
    ''' First, it replays the toolbar action after a business-rule exception the user accepted.
    ''' Second, it finishes a pending move up the menu. Third, it reloads page state from the
    ''' dataset and puts the toolbar back to the action saved before the message. The first two
    ''' routes end with Exit Sub, so the later routes are skipped.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim blnRtnState As Boolean
        Dim strBtnTrigger As String
        Try
            blnRtnState = False
            ' Holds the user's answer from the message box. The code below acts on "Y" and "N".
            strBtnTrigger = HdnErrMsgvalue.Value
            '---Purpose: Condition to check whether Error exists.
            If strBtnTrigger = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                ' And does not short-circuit, so FnIsMsgTypeExist parses ViewState StrRtnErrMsg on
                ' every click. That entry must hold XML with an ERRMSG root, or the parse throws
                ' into the Catch. After a yes to a BRExceptions message, the override flag is set,
                ' the operation tag goes back to the saved previous action, and the current
                ' toolbar action is run again with True.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Cleared so the next postback of this button does not replay the same action.
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If

            ' When an up-navigation is pending, ProcBtnUp registers the client script and the flag
            ' is reset, so this route runs once.
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                ' ProcBtnUp puts HdnPageQryStrVal back before returning, so this still reads the
                ' current screen's id. Dropping both Session entries makes GetEntColFrmStorage
                ' rebuild through procInitEntVar next time, instead of reusing this screen's
                ' stored set.
                Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                Session(strScrId & "EntColl") = Nothing
                Session(strScrId & "Dsflds") = Nothing
                Exit Sub
            End If

            If Not IsNothing(ViewState("IsFromEvent")) Then
                ' The entry may carry a control id after "#". E.g. "True#txtAmt" leaves "True" in
                ' ViewState and sets focus to txtAmt. A value with no "#" is kept as is, and with
                ' more than one "#" nothing is changed.
                Dim strArgArray As String() = ViewState("IsFromEvent").Split("#")
                Select Case strArgArray.Length
                    Case 0 : ViewState("IsFromEvent") = "False"
                    Case 1 : ViewState("IsFromEvent") = strArgArray(0)
                    Case 2
                        ViewState("IsFromEvent") = strArgArray(0)
                        SetFocus(strArgArray(1))
                    Case Else
                End Select
            End If

            ' "True" means the postback came from a control event. The refresh below is then
            ' skipped once and the flag is reset to "False".
            If ViewState("IsFromEvent") <> "True" Then
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then

                        '------------------------------------------------------------------
                        '----Purpose: User don't want this changes for last screen
                        '------------------------------------------------------------------
                        If strBtnTrigger = "N" Then
                            ' An "N" answer to a Process message on toolbar action C marks the
                            ' changes to be cancelled after the data is reloaded.
                            blnRtnState = True

                        ElseIf blnHasChildPage Then
                            ' With a child page, the current operation tag is kept in OprtnTagTemp
                            ' and the previous action becomes M.
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If

                    End If
                End If
                '------------------------------------------------------------------

                FnRetriveFromDs()

                ' The dataset is reloaded first, and only then is the previous action chosen. A
                ' cancel sets it to Z. A view screen (SCRTYP V) whose previous action was V is
                ' also moved to Z, and that toolbar action is run.
                If blnRtnState Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)
                End If
                ' Runs on every path, so the operation tag matches PreTBAction before the modify
                ' status and toolbar state are rebuilt.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                ' The hidden toolbar field gets the same value, so the client toolbar and the
                ' server tag agree.
                ToolTxt.Value = ViewState("PreTBAction")

                '---------------------------------------------------------------------------
                '-----Calling FnRecModifyStatus method will modify the state of table fields
                '-----to corresponding Modify Action state. Mainly used for PostBackEvents.
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                ViewState("IsFromEvent") = "False"
            End If

        Catch e1 As Exception
            ' Any failure is logged, its text is kept in Session under TTErrMsg, and the user is
            ' sent to the shared error page.
            ExceptionManager.Publish(e1)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, e1)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Releases the page's fields at the end of each request. These assignments do not touch
    ''' Session or ViewState. For example, the array stored by AsgnEntColintoStorage stays in
    ''' Session after ColnEntVar is set to Nothing here.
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
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing

        Catch e1 As Exception
            ExceptionManager.Publish(e1)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, e1)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Builds ColnEntVar afresh for the screen: one Collection per enumColnEntVar slot, with the
    ''' value under key INNERTEXT and the entity name under key NAME. FnRtnColValue and
    ''' FnChangeColValues find entries by reading NAME from each element, so every slot up to Cnt -
    ''' 1 needs a Collection. Values come from Session, from parts of HdnPageQryStrVal, or start as
    ''' fixed text.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            '------------------------------------------------------------------------------
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' The Add arguments are item, key, before and after. The key is what later
            ' Item("INNERTEXT") and Remove("INNERTEXT") calls use.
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
            ' Read from HdnPageQryStrVal, so that field must be set before this runs.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' Each fresh set starts with operation tag "Z", the same value the click handler uses
            ' after a cancel.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ' This and the other empty entries can be set later through FnChangeColValues, which
            ' keeps the NAME key.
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
            ' The ASP.NET session id is the value here, so it is the same for every screen in one
            ' session.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME", Nothing, Nothing)


            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evCmpName) = New Collection
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME", Nothing, Nothing)
            '------------------------------------------------------------------------------

            '-----------------------------
            'Col ID 21,22,23
            '-----------------------------
            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME", Nothing, Nothing)
            '------------------------------------------------------------------------------
        Catch
            ' Errors are rethrown unchanged to the caller's handler.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Finds the menu entry above this screen and sends the browser there through the client
    ''' function FnLinkUp. When the query returns no table or no row, nothing is registered and the
    ''' page stays.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim DsUp As DataSet
        Dim drUp As DataRow
        Dim StrBtnUpPath As String
        Dim StrMnuType As String
        Dim strOldQryString As String
        Dim strMnuPat As String
        Dim strParams() As String
        Try
            DsUp = New DataSet
            ' The first argument joins the screen id, the user id and the current time of day into
            ' one string.
            DsUp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                            FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If DsUp.Tables.Count > 0 AndAlso DsUp.Tables(0).Rows.Count > 0 Then
                drUp = DsUp.Tables(0).Rows(0)
                ' HdnPageQryStrVal is replaced for a moment with the target's
                ' menu|screen|path|rights, so FnRetPageHdnVal can read its parts. It is put back
                ' below.
                strOldQryString = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drUp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("AccessRights"), "String").Trim

                StrBtnUpPath = FnChkDBNull(drUp.Item("link"), "String").Trim
                StrMnuType = FnChkDBNull(drUp.Item("MnuType"), "String").Trim

                ' A menu type M uses the link as it is. Other types get the parts as query
                ' parameters. E.g. link X.aspx with MId 10, ScrId 20, MenuPath P and AccessRights
                ' R gives X.aspx?ACR=R&MID=10&SCR=20&MPT=P.
                If StrMnuType = "M" Then
                    strMnuPat = StrBtnUpPath
                Else
                    strParams = {StrBtnUpPath, "?ACR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "&MID=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "&SCR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "&MPT=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)}
                    strMnuPat = String.Concat(strParams)
                End If


                ' Restored so the rest of this request, such as the Session clean-up in the click
                ' handler, still uses the current screen's ids.
                HdnPageQryStrVal.Value = strOldQryString
                drUp = Nothing

                Dim strScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strMnuPat & "')</SCRIPT>"
                ' Registered under key UpMenu. A second registration with the same key in one
                ' request is ignored.
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as ProcBtnUp, but the target row comes from FnGetTopMenuDetl. The script is
    ''' registered under CloseMenu, so it does not collide with the UpMenu key.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim DsUp As DataSet
        Dim drUp As DataRow
        Dim StrBtnUpPath As String
        Dim StrMnuType As String
        Dim strOldQryString As String
        Dim strMnuPat As String
        Dim strParams() As String
        Try
            DsUp = New DataSet
            DsUp = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                            FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If DsUp.Tables.Count > 0 AndAlso DsUp.Tables(0).Rows.Count > 0 Then
                drUp = DsUp.Tables(0).Rows(0)
                strOldQryString = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drUp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("AccessRights"), "String").Trim

                StrBtnUpPath = FnChkDBNull(drUp.Item("link"), "String").Trim
                StrMnuType = FnChkDBNull(drUp.Item("MnuType"), "String").Trim

                If StrMnuType = "M" Then
                    strMnuPat = StrBtnUpPath
                Else
                    strParams = {StrBtnUpPath, "?ACR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "&MID=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "&SCR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "&MPT=", FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)}
                    strMnuPat = String.Concat(strParams)
                End If


                HdnPageQryStrVal.Value = strOldQryString
                drUp = Nothing

                Dim strScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strMnuPat & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)

            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves ColnEntVar in Session under the screen id plus "EntColl", so each screen in one
    ''' session keeps its own set. GetEntColFrmStorage reads the same key, and the click handler
    ''' clears it. Both branches leave the same entry in place.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reuses the stored set when one exists, and otherwise builds a new one with procInitEntVar.
    ''' Either way ColnEntVar is filled afterwards, which FnChangeColValues needs.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as AsgnEntColintoStorage, for dsFlds under the screen id plus "Dsflds".
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session(strScrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, there is no fallback here: with no stored entry, dsFlds keeps
    ''' its current value.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrId & "Dsflds") Is Nothing Then
                dsFlds = Session(strScrId & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language from Session is preferred. The branch default is used only when
            ' that entry is Nothing.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' The date panel shows the server's current date, while tdBusDt shows the business
            ' date from Session.
            sbDatePnl.InnerText = Now.Date
            ' Called with False here, while the click handler calls it with True after a reload.
            FnRecModifyStatus(False)
            ' StrScrType feeds the V check in the click handler and the SCRTYP parameter of the
            ' redirects to the add page.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fills the page header from HdnPageQryStrVal and Session. E.g. bank "B" and branch "C" show
    ''' as "B-C", and user "u1" with role "r" shows as "u1[r]".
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
        Catch
            Throw
        End Try
    End Sub
End Class
