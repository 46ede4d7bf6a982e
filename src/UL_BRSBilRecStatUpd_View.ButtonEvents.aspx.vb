Imports System.io
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.Resources.ResourceManager
Imports TTCMSweb.CMS.UI_Functions
Imports System.Web
Partial Public Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page

#Region "Private Variables"
#End Region

#Region "Webcontrols"
#End Region

    ''' <summary>
    ''' Passes the trimmed toolbar code from ToolTxt to FnToolbarActions with the second argument
    ''' False. Every handler in this class uses the same catch block: it publishes the exception,
    ''' stores a message built from Err and strlang in Session("TTErrMsg"), and redirects to the
    ''' shared error page.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            ' Adds an OnServerClick attribute that names the client function fnOnProcessStart on
            ' the hidden button before the event function runs.
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            ' StrRtnVal is typed Object, so the comparison with "-1" below is late-bound. "-1"
            ' picks the branch that reloads the data, and any other value picks the event branch.
            Dim StrRtnVal As Object = Me.FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If StrRtnVal <> "-1" Then
                ' Stores "True#btnHidden" as a one-shot flag. btnHdnErrMsg_ServerClick later
                ' splits it on "#": it keeps "True" as the flag and sets focus on btnHidden.
                Me.ViewState.Add("IsFromEvent", "True#btnHidden")
                Me.FnShowMsgPage(ToolTxt.Value.Trim, False)
                Me.FnGetOMTaskGroup(dsFlds)
            Else
                ' Reloads the data first, then copies the values the OM returned into session
                ' variables. The order matters because evOMSplValue is read from the reloaded
                ' columns below.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM() 'Set Sess Var Values of User Entered Column Values returned by OM
                ' A non-empty evOMSplValue is used as raw startup script. It is registered under
                ' the key "btnHidden", so a second registration with that key in the same request
                ' is ignored.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Dim StrScriptText As String = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("btnHidden", StrScriptText)
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick

        Try
            ' A hidden value of "1" sets both ToolTxt and PrevToolTxt to "Z" and reverts to the
            ' previous toolbar action. "Z" is also the starting evOprtnTag that procInitEntVar
            ' assigns. Any other value runs the GHU toolbar action for the current code.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                Me.FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' ProcBtnUp runs first. If it throws, the catch block redirects and
            ' Session("BtnTriggered") is not set.
            Me.ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            Me.ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the answer to a server message in one of three ways. It can override a business-rule
    ''' exception, go up to the parent menu after a postback, or restore the toolbar state that was
    ''' active before the action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnFromOperationMessage As Boolean = False
            Dim StrHdnErrMsgvalue As String = HdnErrMsgvalue.Value
            ' Uses And, not AndAlso, so FnIsMsgTypeExist runs even when the hidden value is not
            ' "Y". Only "Y" with a "BRExceptions" message type enables the override. The override
            ' replays the earlier operation tag with the flag True and then clears the answer so
            ' it is not applied twice.
            If StrHdnErrMsgvalue = "Y" And Me.FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
            ElseIf Me.ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                Me.ViewState("IsFromPostBack") = "False"
                Dim StrScrId As String = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                Session(StrScrId & "EntColl") = Nothing
                Session(StrScrId & "Dsflds") = Nothing
                Exit Sub
            Else
                ' Decodes the flag written by the event handlers. For "True#btnHidden", Split
                ' gives two parts: "True" is kept and focus moves to btnHidden. A value with no
                ' "#" is kept unchanged. With three or more parts the value keeps its "#", so the
                ' check below does not see it as "True".
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    Dim MyValues As String() = ViewState("IsFromEvent").Split("#")
                    Select Case MyValues.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = MyValues(0)
                        Case 2
                            ViewState("IsFromEvent") = MyValues(0)
                            SetFocus(MyValues(1))
                        Case Else
                    End Select
                End If
                ' If the message did not come from a UI event, the handler rebuilds the previous
                ' toolbar state. Otherwise it only resets the one-shot flag to "False".
                If Me.ViewState("IsFromEvent") <> "True" Then
                    ' Write a function after all updation and Toobar Actions are over
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If StrHdnErrMsgvalue = "N" Then
                                blnFromOperationMessage = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = Me.FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    ' The data is reloaded before the cancel or view-mode handling, so those steps
                    ' work on current column values.
                    FnRetriveFromDs()
                    If blnFromOperationMessage Then
                        ViewState("PreTBAction") = "Z"
                        Me.ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' In every non-event case, the pending action in ViewState("PreTBAction") is
                    ' written to evOprtnTag and ToolTxt before the modified status is updated and
                    ' the toolbar is restored. This keeps the column, the hidden field and the
                    ' view state in agreement.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    Me.FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' At the end of each request, clears the page's references to helper objects, datasets, flags
    ''' and strings. This way no value from this request stays on the page instance after it
    ''' unloads.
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

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Builds ColnEntVar, an array indexed by enumColnEntVar. Each slot is a Collection with two
    ''' keyed items: "INNERTEXT" holds the value and "NAME" holds the variable name. Values come
    ''' from Session, from the hidden page value (menu id, screen id, access rights) or from the
    ''' session id. A few have fixed starting values: "Z" for the operation tag and empty strings
    ''' for status, task, OM values and modify details. Errors are rethrown to the caller's handler.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' An upper bound of Cnt - 1 gives Cnt slots. This method fills 24 named slots, and any
            ' slot it does not fill stays Nothing.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' A missing session key adds Nothing as the value. Collection.Add raises an error only
            ' for a duplicate key, which cannot happen here because each slot's Collection is new.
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
            ColnEntVar(enumColnEntVar.evMnuId).Add(Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            'Branch (BE, DE, Clg etc)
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
            ColnEntVar(enumColnEntVar.evAccessRights).Add(Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' Session.SessionID stays the same for every request from one browser session, so this
            ' id is unique per session and not per request.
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


    ''' <summary>
    ''' Finds the parent menu entry for the current screen and registers client script that
    ''' navigates to it.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsUpMenuDet As New DataSet
            ' The first argument joins screen id, user id and the current time of day into one
            ' string. The other arguments pass the menu id, user id and job role.
            dsUpMenuDet = ObjOmMgr.FnGetUpMenuDetl(Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Date.Now.TimeOfDay.ToString, Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            ' If no table or no row comes back, the method does nothing and no script is
            ' registered.
            If dsUpMenuDet.Tables.Count > 0 AndAlso dsUpMenuDet.Tables(0).Rows.Count > 0 Then
                Dim drUpMenuDet As DataRow
                drUpMenuDet = dsUpMenuDet.Tables(0).Rows(0)
                ' The hidden field is temporarily replaced with the parent's
                ' "MId|ScrId|MenuPath|AccessRights" string so that FnRetPageHdnVal can read the
                ' parent's parts. The original value is restored afterwards, so the current page's
                ' hidden field is unchanged.
                Dim sTmpHdnPageQryStrVal As String = HdnPageQryStrVal.Value
                ' FnChkDBNull with "String" turns a database null into a string value before Trim
                ' is called.
                HdnPageQryStrVal.Value = Me.FnChkDBNull(drUpMenuDet("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUpMenuDet("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUpMenuDet("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += Me.FnChkDBNull(drUpMenuDet("AccessRights"), "String").Trim
                Dim StrMnuLink As String = Me.FnChkDBNull(drUpMenuDet("link"), "String").Trim()
                Dim StrMnuType As String = Me.FnChkDBNull(drUpMenuDet("MnuType"), "String").Trim()
                Dim StrFileUrl As String
                ' A menu type of "M" uses the link as it is. Any other type adds ACR, MID, SCR and
                ' MPT query parameters taken from the parent's values. For example, link "X.aspx"
                ' with access rights "RW" becomes "X.aspx?ACR=RW&MID=…".
                If StrMnuType = "M" Then
                    StrFileUrl = StrMnuLink
                Else
                    StrFileUrl = StrMnuLink + "?ACR=" + Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = sTmpHdnPageQryStrVal
                drUpMenuDet = Nothing
                ' The URL is placed inside single quotes in a call to FnLinkUp and registered
                ' under the key "UpMenu", so it runs when the page loads in the browser.
                Dim StrScriptText As String = "<SCRIPT language='javascript'>FnLinkUp('" & StrFileUrl & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", StrScriptText)
            End If
        Catch ex As Exception
            ' Rethrows so that the calling handler (BtnParent_ServerClick or
            ' btnHdnErrMsg_ServerClick) publishes the error and redirects.
            Throw
        End Try
    End Sub

End Class
