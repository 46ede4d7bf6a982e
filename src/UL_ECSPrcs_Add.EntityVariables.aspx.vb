Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTConfig
Imports System.Web.UI.HtmlControls


Partial Public Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page

#Region "Class / Variable Declaration"

#End Region

#Region " BrokerBase Declaration"

#End Region

#Region "Page Events"

#Region "Button Hidden Err Msg Server Click Event"
    ''' <summary>
    ''' Runs when the hidden error-message button posts back, after the user has answered a message
    ''' shown for the last server reply. It takes one of three paths. A "Y" answer to a BRExceptions
    ''' message repeats the toolbar action with override allowed. A flagged postback is rolled back
    ''' by going up a menu. Otherwise the page is rebound from dsFlds, the pending toolbar action is
    ''' settled, and the add page is reloaded.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            ' Set only when the user declines ("N") a Process message during toolbar action "C";
            ' it sends the page down the cancel path further on.
            Dim blnActionChanged As Boolean = False
            Dim strPreTBAction As String = HdnErrMsgvalue.Value
            ' Both the stored reply text and the type name are upper-cased, so the message-type
            ' check ignores case.
            If strPreTBAction = "Y" And Me.FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                ' The override flag is passed on by the next server call, so the repeated action
                ' can go past the business-rule exception instead of raising it again.
                blnAllowOverride = True
                ' Restores the operation tag of the action that raised the exception, so the
                ' server sees the same operation when FnToolbarActions repeats it.
                FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the answer stops a later postback of this button from replaying the
                ' override.
                HdnErrMsgvalue.Value = ""
            Else
                ' Rollback path: the user declined after a postback, so the page leaves through
                ' the up-menu link instead of rebinding.
                If ViewState("IsFromPostBack") = "True" Then    ''Roll Back Changes
                    ProcBtnUp()
                    If IsChildPage = True Then
                        ' Tells the next page in this session that the child page was left through
                        ' the up button.
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    ViewState("IsFromPostBack") = "False"
                    ' Dropping both session entries for this screen makes GetEntColFrmStorage
                    ' rebuild the entity variables and leaves dsFlds unrestored on the next load
                    ' of this screen.
                    Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "EntColl") = Nothing
                    Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "Dsflds") = Nothing
                    ' Exits before the rebinding and redirect below, so only the FnLinkUp script
                    ' registered by ProcBtnUp moves the page.
                    Exit Sub
                ElseIf Not IsNothing(ViewState("IsFromEvent")) Then      ''Process From Postback Events Exceptions
                    ' The stored value is either a flag or a flag and a control id joined by "#".
                    ' For example "True#TXTBrID" keeps "True" and moves focus to TXTBrID.
                    Dim ArrCol() As String = ViewState("IsFromEvent").Split("#")
                    Select Case ArrCol.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = ArrCol(0)
                        Case 2
                            ViewState("IsFromEvent") = ArrCol(0)
                            SetFocus(ArrCol(1))
                    End Select
                End If
                ' An event postback that kept "True" skips the rebinding; the flag is reset to
                ' "False" in the Else branch below.
                If ViewState("IsFromEvent") <> "True" Then       'Binding from DataSet
                    ' For toolbar action "C", a Process message decides the path. A "N" answer
                    ' cancels. Otherwise, on a page with a child page, the current operation tag
                    ' is saved and the pending action becomes "M".
                    If ToolTxt.Value = "C" AndAlso Me.FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If strPreTBAction = "N" Then
                            blnActionChanged = True
                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                    ' Controls are refilled from dsFlds before the toolbar state changes below, so
                    ' cancel and view actions start from the returned data.
                    FnRetriveFromDs()

                    If blnActionChanged = True Then
                        ' "Z" is the same tag that procInitEntVar gives evOprtnTag at the start.
                        ViewState("PreTBAction") = "Z"
                        Call ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' The operation tag, the toolbar field and ViewState end up holding the same
                    ' pending action before the status and toolbar refresh.
                    FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                    ' Only the last character of the operation tag is kept. For example, a tag
                    ' ending in "M" leaves "M" as the next pending action.
                    ViewState("PreTBAction") = Right((FnRtnColValue("evOprtnTag")), 1)

                    ' These four values come from the pipe-separated HdnPageQryStrVal and are
                    ' carried into the query string of the redirect.
                    Dim StrMId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
                    Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    Dim StrMPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    Dim StrDtlAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
                    ' Passing False lets the rest of the request, including Page_Unload, still run
                    ' after the redirect is issued.
                    Response.Redirect(StrAddPageName & "?ACR=" & StrDtlAcr & "&MID=" & StrMId & "&SCR=" & StrScrId & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType, False)
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If

        Catch ex As Exception
            ' Any failure is published, its message is stored in Session("TTErrMsg"), and the user
            ' is sent to the shared error page.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
#End Region

#Region " Page Unload Event "
    ''' <summary>
    ''' Runs at the end of every request and resets the page-level fields. The Boolean fields are
    ''' set to Nothing, which makes them False.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        'Kill the Page Objects
        Try

            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            ' Resetting this to False means override never carries over to the next request unless
            ' the error handler sets it again.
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
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#End Region

#Region "User Define Function And Sub"

#Region "Declare Entity Variable Values"
    Private Sub procInitEntVar()
        Try
            ' Sized from the enum's Cnt member, so each enum index below has a slot. Each entry is
            ' a Collection holding a value under "INNERTEXT" and its own name under "NAME".
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Per-user values are copied from Session at build time; later changes to the session
            ' are not picked up until this collection is rebuilt.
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
            ' Menu, screen and access-rights values come from the hidden query-string field rather
            ' than from Session, so they follow the screen currently open.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")


            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' Every freshly built collection starts with operation tag "Z";
            ' btnHdnErrMsg_ServerClick also resets the pending action to "Z" on cancel and view
            ' paths.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ' Starts empty, so FnExecuteTask registers no script and runs no server task until a
            ' server reply fills it.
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
            ' The session id is used as this value, so it is the same for every request in one
            ' session.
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

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Back Up/Close Menu"
    ''' <summary>
    ''' Sends the browser to the menu above this screen. The menu data comes back as a DataSet, and
    ''' only the first row of its first table is used. With no table or no row, nothing is
    ''' registered and the page stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dtblUpMenu As New System.Data.DataSet
            ' The first argument is the screen id, user id and current time of day joined
            ' together, so it changes on every call.
            dtblUpMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            Dim drwMenuDetl As DataRow
            If dtblUpMenu.Tables.Count > 0 AndAlso dtblUpMenu.Tables(0).Rows.Count > 0 Then
                Dim StrSaveQuery As String
                drwMenuDetl = dtblUpMenu.Tables(0).Rows(0)
                ' HdnPageQryStrVal is overwritten with the target menu's values, in the order MId,
                ' ScrId, MenuPath, AccessRights, so the FnRetPageHdnVal calls below read the
                ' target's values. It is restored afterwards.
                StrSaveQuery = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenuDetl("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("AccessRights"), "String").Trim()

                Dim StrSrc As String = FnChkDBNull(drwMenuDetl("link"), "String").Trim()
                Dim StrUpMenuType As String = FnChkDBNull(drwMenuDetl("MnuType"), "String").Trim()
                Dim StrActURL As String
                ' Menu type "M" uses the link as stored. Any other type gets ACR, MID, SCR and MPT
                ' appended from the target menu's values.
                If StrUpMenuType = "M" Then
                    StrActURL = StrSrc
                Else
                    StrActURL = StrSrc & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                ' Restoring the saved value keeps later session keys, which are built from the
                ' screen id, pointing at this screen.
                HdnPageQryStrVal.Value = StrSaveQuery
                drwMenuDetl = Nothing
                Dim sJsString As String = "<SCRIPT language='javascript'>" & "FnLinkUp('" & StrActURL & "')</" & "SCRIPT>"
                ' The script is registered under "UpMenu"; a second registration with the same key
                ' in one request is ignored.
                RegisterStartupScript("UpMenu", sJsString)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup and URL building as ProcBtnUp, but for the top menu. It registers under a
    ''' separate key, "CloseMenu", so both scripts can be registered in one request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dtblTopMenu As New System.Data.DataSet
            dtblTopMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            Dim drwMenuDetl As DataRow
            If dtblTopMenu.Tables.Count > 0 AndAlso dtblTopMenu.Tables(0).Rows.Count > 0 Then
                Dim StrSaveQuery As String
                drwMenuDetl = dtblTopMenu.Tables(0).Rows(0)
                StrSaveQuery = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenuDetl("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("AccessRights"), "String").Trim()

                Dim StrSrc As String = FnChkDBNull(drwMenuDetl("link"), "String").Trim()
                Dim StrTopMenuType As String = FnChkDBNull(drwMenuDetl("MnuType"), "String").Trim()
                Dim StrActURL As String
                If StrTopMenuType = "M" Then
                    StrActURL = StrSrc
                Else
                    StrActURL = StrSrc & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = StrSaveQuery
                drwMenuDetl = Nothing
                Dim sJsString As String = "<SCRIPT language='javascript'>" & "FnLinkUp('" & StrActURL & "')</" & "SCRIPT>"
                RegisterStartupScript("CloseMenu", sJsString)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Enities Collection"
    ''' <summary>
    ''' Stores ColnEntVar in Session under the screen id plus "EntColl". For example, screen id "S1"
    ''' gives key "S1EntColl". FnExecuteTask calls this after the server tasks run.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strKey & "EntColl") Is Nothing Then
                Session.Add(strKey & "EntColl", ColnEntVar)
            Else
                Session(strKey & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar for this screen. When no stored entry exists, as after the rollback in
    ''' btnHdnErrMsg_ServerClick, a fresh set is built by procInitEntVar.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strKey & "EntColl") Is Nothing Then
                ColnEntVar = Session(strKey & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Fields Collection"
    ''' <summary>
    ''' Stores dsFlds under the screen id plus "Dsflds", so each screen in one session keeps its own
    ''' dataset.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strKey & "Dsflds") Is Nothing Then
                Session.Add(strKey & "Dsflds", dsFlds)
            Else
                Session(strKey & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' When no stored dataset exists, dsFlds is left as it already was, so the caller must have
    ''' built it beforehand.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strKey & "Dsflds") Is Nothing Then
                dsFlds = Session(strKey & "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Refresh Badge Session"
    ''' <summary>
    ''' Refreshes the page's session-derived values on each request; the language chosen here is
    ''' what the error handlers pass to TTException.GetErrMsg.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            'Check for Browser Language
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = CType(Session("evBusnsDt"), String)
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)

            ' The screen type read here decides the view-screen branch in btnHdnErrMsg_ServerClick
            ' and is passed on as SCRTYP in its redirect.
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#End Region

End Class
