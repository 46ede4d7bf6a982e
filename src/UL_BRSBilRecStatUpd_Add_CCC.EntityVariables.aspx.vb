Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW.TTErrorHandler


Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page


    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            Call FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    'Handles ButtonClick
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        ' Runs after the page posts back through the hidden error-message button. It has three
        ' paths: a confirmed business-rule override, a return to the parent menu when
        ' ViewState("IsFromPostBack") is "True", or the normal close/redirect handling. Any
        ' exception goes to the same publish-and-redirect handling as btnGetIt_ServerClick.
        Try
            Dim IsCloseOpt As Boolean
            Dim StrForProcessClick As String
            Dim StrForPageId As String
            Dim arrCSplit() As String
            Dim strScrId As String
            Dim strmenuid As String
            Dim straccessRights As String
            Dim strMPath As String


            IsCloseOpt = False

            ' The hidden field carries the user's answer from the page as "Y" or "N". It is read
            ' once here, so both branches below test the same answer.
            StrForProcessClick = HdnErrMsgvalue.Value
            ' A "Y" answer to a message of type BRExceptions is an override. It sets
            ' blnAllowOverride, puts the previous toolbar action back into the evOprtnTag entity
            ' variable and reruns the current toolbar action. The hidden field is then cleared so
            ' the next postback does not override again.
            If StrForProcessClick = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                Call FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                'Call from Page Load
                If ViewState("IsFromPostBack") = "True" Then
                    ' Opens the parent menu entry in the browser through the startup script that
                    ' ProcBtnUp registers.
                    Call ProcBtnUp()

                    If IsChildPage Then
                        Session("BtnTriggered") = "BtnUp"
                    End If

                    ' The flag is reset so this branch runs only once for each request that set
                    ' it.
                    ViewState("IsFromPostBack") = "False"

                    ' The screen id is the prefix of the session keys used by
                    ' AsgnEntColintoStorage and AsgnDsfldsintoSession. Clearing both entries means
                    ' the next visit to this screen rebuilds its entity variables through
                    ' procInitEntVar.
                    StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    Session(StrForPageId + "EntColl") = Nothing
                    Session(StrForPageId + "Dsflds") = Nothing

                    Exit Sub
                End If

                If Not IsNothing(ViewState("IsFromEvent")) Then
                    ' ViewState("IsFromEvent") may hold "flag#controlId". For example,
                    ' "True#txtAmt" leaves "True" and moves focus to txtAmt. With three or more
                    ' parts no Case matches, so the value keeps its "#" and will not equal "True"
                    ' below.
                    arrCSplit = ViewState("IsFromEvent").Split("#")
                    Select Case arrCSplit.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = arrCSplit(0)
                        Case 2
                            ViewState("IsFromEvent") = arrCSplit(0)
                            Call SetFocus(arrCSplit(1))
                    End Select
                End If

                ' This block runs only when the postback did not come from a control event. A
                ' close ("C") that answered a Process-type message with "N" becomes a cancel. Any
                ' other answer on a page with a child page saves the current operation tag and
                ' switches the previous action to modify ("M").
                If ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If StrForProcessClick = "N" Then
                                IsCloseOpt = True
                            Else
                                If blnHasChildPage Then
                                    ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                    ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If

                    FnRetriveFromDs()

                    ' The close option resets the previous action to "Z", the same value
                    ' procInitEntVar gives evOprtnTag at the start, and then runs the cancel
                    ' procedure.
                    If IsCloseOpt = True Then
                        ViewState("PreTBAction") = "Z"
                        Call ProcCancelAction()
                    Else
                        ' On a view-type screen whose last action was view, the action is also
                        ' reset to "Z" and replayed through the toolbar.
                        If StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                            ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                            Call FnToolbarActions(ViewState("PreTBAction"), True)
                        End If
                    End If

                    ' Writes the previous action back into the operation tag and the toolbar field
                    ' before restoring the page to that action.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                    ' Keeps only the last character of the operation tag as the next previous
                    ' action. A tag ending in "M", for example, gives "M".
                    ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

                    strmenuid = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
                    strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    ' The variable names are crossed here: straccessRights gets the menu path and
                    ' strMPath gets the access rights. The query string below swaps them again, so
                    ' ACR carries the access rights and MPT carries the menu path.
                    straccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    strMPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

                    ' The False argument keeps the response from ending at this point, so the rest
                    ' of the page lifecycle, including Page_Unload, still runs. SCRTYP is the
                    ' parameter that ProcRefreshSessions reads back into StrScrType.
                    Response.Redirect(StrAddPageName & "?ACR=" & strMPath & "&MID=" & strmenuid & "&SCR=" & strScrId & "&MPT=" & straccessRights & "&SCRTYP=" & StrScrType, False)

                Else
                    ' Resets the event flag so the next postback is treated as a normal one.
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Unload(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Releases the page-level fields at the end of each request; procInitEntVar and the
        ' session-based getters rebuild state on the next request.
        Try
            'To prevent memory leak
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            ' Assigning Nothing to a Boolean sets it to False, so both override flags and the
            ' child-page flags end each request as False.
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

    ''' <summary>
    ''' Builds the page's entity variables as an array of 24 Collections. Each slot holds two items:
    ''' its value under key "INNERTEXT" and its own name under key "NAME". The values come from the
    ''' session, from the hidden query-string field, or from fixed defaults. GetEntColFrmStorage
    ''' calls this only when the session has no stored array for the screen.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ColnEntVar = New Collection(23) {}
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Each slot gets a new Collection before its two Adds, so the "INNERTEXT" and "NAME"
            ' keys are never added twice to the same collection, which Collection.Add would
            ' reject.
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
            ' The menu id, screen id and access rights come from the page's hidden field, not the
            ' session, so they match the screen that posted back.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' The operation tag starts as "Z", the same value the cancel path writes into
            ' ViewState("PreTBAction").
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
            ' The ASP.NET session id fills the unique-id slot, so it stays the same for every
            ' request in one browser session.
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
            ' Throw rethrows the exception unchanged, so the calling event handler publishes it
            ' and redirects to the error page.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Finds the parent menu entry of the current screen and sends the browser there. The hidden
    ''' query-string field is briefly rewritten with the target's fields so FnRetPageHdnVal can
    ''' build the link, and the original value is then put back. The client function FnLinkUp does
    ''' the navigation in a startup script.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsup As New DataSet
            Dim dr As DataRow
            Dim strLink As String
            Dim strFullLink As String
            Dim strTemp As String
            Dim strMenuType As String
            Dim strscript As String
            Dim strhdnValue As System.Web.UI.HtmlControls.HtmlInputHidden

            'menu id and screen id are taken from the page's hidden field, not from the session
            dsup = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            ' Only the first returned row is used. With no table or no rows, no script is
            ' registered and the page stays where it is.
            If dsup.Tables.Count > 0 AndAlso dsup.Tables(0).Rows.Count > 0 Then
                dr = dsup.Tables(0).Rows(0)

                strTemp = HdnPageQryStrVal.Value
                ' Rebuilds the field in the four-part form "MId|ScrId|MenuPath|AccessRights". For
                ' example, values A, B, C and D give "A|B|C|D", the form FnRetPageHdnVal reads by
                ' position.
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim + "|"

                ' strhdnValue refers to the same control, so each += appends to the hidden field
                ' itself.
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("ScrId"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("MenuPath"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("AccessRights"), "String").Trim

                strLink = FnChkDBNull(dr("link"), "String").Trim

                strMenuType = FnChkDBNull(dr("MnuType"), "String").Trim

                ' A menu-type ("M") target uses its stored link as it is. Any other type gets the
                ' ACR, MID, SCR and MPT query string built from the target's values.
                If strMenuType = "M" Then
                    strFullLink = strLink
                Else
                    strFullLink = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If

                ' Restores the current screen's value so later steps in this request still see
                ' this page's menu id, screen id and access rights.
                HdnPageQryStrVal.Value = strTemp
                dr = Nothing

                strscript = "<SCRIPT language='javascript'>FnLinkUp('" & strFullLink & "')</SCRIPT>"
                ' Startup scripts are keyed, so a second registration under "UpMenu" in the same
                ' request adds nothing.
                RegisterStartupScript("UpMenu", strscript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as ProcBtnUp but asks the menu manager for the top menu entry. It
    ''' registers its script under "CloseMenu", so both scripts can be emitted in one request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsup As New DataSet
            Dim dr As DataRow
            Dim strLink As String
            Dim strFullLink As String
            Dim strTemp As String
            Dim strMenuType As String
            Dim strscript As String
            Dim strhdnValue As System.Web.UI.HtmlControls.HtmlInputHidden

            dsup = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsup.Tables.Count > 0 AndAlso dsup.Tables(0).Rows.Count > 0 Then
                dr = dsup.Tables(0).Rows(0)

                strTemp = HdnPageQryStrVal.Value
                ' As in ProcBtnUp, the field briefly holds the target's four values and is
                ' restored once the link is built.
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim + "|"

                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("ScrId"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("MenuPath"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("AccessRights"), "String").Trim

                strLink = FnChkDBNull(dr("link"), "String").Trim
                strMenuType = FnChkDBNull(dr("MnuType"), "String").Trim

                If strMenuType = "M" Then
                    strFullLink = strLink
                Else
                    strFullLink = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If

                HdnPageQryStrVal.Value = strTemp
                dr = Nothing

                strscript = "<SCRIPT language='javascript'>FnLinkUp('" & strFullLink & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strscript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the entity-variable array in the session under the screen id plus "EntColl". Both
    ''' branches leave that key pointing at the current array, which GetEntColFrmStorage reads on
    ''' the next request.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(StrForPageId + "EntColl") Is Nothing Then
                Session.Add(StrForPageId + "EntColl", ColnEntVar)
            Else
                Session(StrForPageId + "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the entity variables saved for this screen. When none are saved, as on a first visit
    ''' or after btnHdnErrMsg_ServerClick clears them, it builds fresh ones.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(StrForPageId + "EntColl") Is Nothing Then
                ColnEntVar = Session(StrForPageId + "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the page's field dataset under the screen id plus "Dsflds". This is the entry that
    ''' GetDsfldsFrmSession reads and that btnHdnErrMsg_ServerClick clears.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(StrForPageId + "Dsflds") Is Nothing Then
                Session.Add(StrForPageId + "Dsflds", dsFlds)
            Else
                Session(StrForPageId + "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' Unlike the entity variables, there is no fallback here: when nothing is stored,
            ' dsFlds keeps whatever value it already has.
            If Not Session(StrForPageId + "Dsflds") Is Nothing Then
                dsFlds = Session(StrForPageId + "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcRefreshSessions()
        Try
            ' The browser language stored in the session takes priority. The branch's default
            ' language is used only when it is missing, and strlang then feeds the error messages
            ' built in the Catch blocks.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' The date panel shows the server's current date, while the business date label shows
            ' the session value, so the two can differ.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)

            ' Reads back the screen type that the redirect in btnHdnErrMsg_ServerClick passes as
            ' SCRTYP, so the type survives the round trip.
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
