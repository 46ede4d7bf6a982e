Imports System.Web
Imports System.Web.UI


Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.SqlClient


Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTDateManip
Imports WELNONOFRW.FRW.TTDB
Imports WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
Imports WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
Imports System.Web.UI.Page
Imports TTText.txt
Imports TTDB.DB
Imports TTDate.DT
Imports System.Drawing

Partial Public Class UL_BillColnEntry_Add
    Inherits System.Web.UI.Page

#Region "Page Level Variablees"

#End Region

#Region "Page Events"

    ''' <summary>
    ''' Asks FnUIEventRtnFuncs for the routine mapped to this button's ServerClick. A result other
    ''' than "-1" shows the message for the current toolbar action; "-1" reloads the form and may
    ''' run a special script.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick

        Try
            Dim RetVal As Object
            Dim DestFuncs As String
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            RetVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")

            If RetVal <> "-1" Then ' -1 Then No Mapping
                ' The value "True#btnHidden" is read back in btnHdnErrMsg_ServerClick, which
                ' splits it on "#" into the flag and the id of the control that gets focus.
                ViewState("IsFromEvent") = "True" & "#" & "btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                ' evOMSplValue is registered exactly as stored, under the key "btnHidden", so it
                ' must already be a complete script block. An empty value registers nothing.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    DestFuncs = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("btnHidden", DestFuncs)
                End If
            End If
        Catch ex As Exception
            ' Every handler here fails the same way: it publishes the exception, leaves a message
            ' in Session("TTErrMsg") for the error page, and redirects there. Redirect without a
            ' second argument ends the response at once, unlike the False form used in
            ' ProcMainPgOpenAction.
            Call ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' When HdnErrMsgvalue is "1", the page drops back to the idle "Z" toolbar. Any other value
    ''' passes the current action to FnGHUToolBarAction.
    ''' </summary>
    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            If HdnErrMsgvalue.Value = "1" Then
                ' ToolTxt and PrevToolTxt are both set to "Z" so the current and previous actions
                ' agree before the toolbar is rebuilt.
                ToolTxt.Value = "Z" : PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            Call ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' BtnTriggered is set only after ProcBtnUp returns. If ProcBtnUp throws, the catch
            ' redirects and the flag is never written.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            Call ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            Call ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            ' The lookup by key is handled by FnGetIt; this handler only adds the shared error
            ' path.
            FnGetIt()
        Catch ex As Exception
            Call ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the user answers a message box. The branches are tried in order: an override of a
    ''' business-rule exception, a return from a message raised on postback, and otherwise a restore
    ''' of the previous toolbar.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Try
            Dim strChkQuestion As Boolean = False
            Dim strMsgValue As String
            Dim ArrQues As String()
            strMsgValue = HdnErrMsgvalue.Value
            ' With And rather than AndAlso, FnIsMsgTypeExist is called even when the answer is not
            ' "Y".
            If strMsgValue = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                ' blnAllowOverride lets the repeated toolbar action pass the business-rule check.
                ' The operation tag is reset to PreTBAction first, so the action runs in the mode
                ' it had before the message.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the answer keeps a later postback from taking this branch again with a
                ' stale "Y".
                HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then
                ' ProcBtnUp restores HdnPageQryStrVal before it returns, so the SCRID read below
                ' still belongs to this screen and not to the parent.
                ProcBtnUp()
                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ' IsFromPostBack goes back to "False" so this branch runs once per message.
                ViewState("IsFromPostBack") = "False" : Dim StrTempPgStkVal As String
                StrTempPgStkVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

                ' Removing this screen's stored collection and field dataset makes
                ' GetEntColFrmStorage rebuild the collection through procInitEntVar the next time
                ' the screen opens.
                Session(StrTempPgStkVal & "EntColl") = Nothing : Session(StrTempPgStkVal & "Dsflds") = Nothing
            Else
                ' The stored value is split on "#". For example, "True#btnHidden" gives two parts:
                ' the flag becomes "True" and focus goes to btnHidden. A value with more than one
                ' "#" matches no case and is left as it is.
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    ArrQues = ViewState("IsFromEvent").Split("#")
                    Select Case ArrQues.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = ArrQues(0)
                        Case 2
                            ViewState("IsFromEvent") = ArrQues(0) : SetFocus(ArrQues(1))
                    End Select
                End If

                ' Only a message that did not come from btnHidden restores the toolbar. Otherwise
                ' the flag is reset to "False" so the next message takes this path.
                If ViewState("IsFromEvent") <> "True" Then
                    ' On Cancel with a "Process" message, the answer "N" marks the form to be
                    ' cleared below. Any other answer on a page with a child saves the current
                    ' operation tag and switches the pending action to "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) = True Then
                            If strMsgValue = "N" Then
                                strChkQuestion = True
                            ElseIf blnHasChildPage = True Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    ' A "No" to the Cancel question resets the pending action to "Z" and clears
                    ' the whole form through ProcCancelAction.
                    If strChkQuestion = True Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If

                    ' Whatever branch ran, the collection's operation tag and ToolTxt both take
                    ' PreTBAction, so the server and the rebuilt client toolbar show the same
                    ' mode.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False) : ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If

        Catch ex As Exception
            Call ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the page fields at the end of the request. Anything the next request needs must
    ''' already be in Session or ViewState, because ViewState has been saved by the time Unload
    ''' runs.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ActionTag = Nothing : objErr = Nothing : objTdll = Nothing : objUIFunctions = Nothing : StrSeperator = Nothing
            strlang = Nothing : dsXML = Nothing : StrErrMsg = Nothing : blnAllowOverride = Nothing
            StrRtnErrMsg = Nothing : StrXmlCaption = Nothing : StrDetXmlSchema = Nothing : dsFlds = Nothing
            objAudTrl = Nothing : objSecurity = Nothing : ObjWELNONO = Nothing : objXmlMsg = Nothing
            ObjOmMgr = Nothing : ColnEntVar = Nothing : objOMan = Nothing : IsChildPage = Nothing
            blnHasChildPage = Nothing : StrOpenPageName = Nothing : StrAddPageName = Nothing
        Catch ex As Exception
            Call ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Procedures & Functions "

    ''' <summary>
    ''' Builds the entity collection array. Each slot is a new Collection holding the value under
    ''' the key "INNERTEXT" and its own name under the key "NAME". Values come from Session, from
    ''' fields of HdnPageQryStrVal, or from fixed starting values.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve discards any earlier contents. An upper bound of Cnt - 1
            ' gives exactly Cnt slots, indexed 0 to Cnt - 1.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Each Collection is new, so the two keys never collide. Collection.Add throws on a
            ' duplicate key.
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
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")
            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")
            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' The operation tag starts at "Z", the same idle value that ProcCancelAction and
            ' btnGHUHidden_ServerClick reset to.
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
            ' The session id is used as the unique id, so every screen opened in the same session
            ' gets the same value.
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
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Does the same work as ProcBtnClose, but asks FnGetUpMenuDetl for the parent menu entry and
    ''' registers its script under "UpMenu".
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsMenu As New DataSet
            Dim strUpPath, StrPath, JsString, LoadMenuTree As String
            ' The first argument is built the same way as in ProcBtnClose, so it is different on
            ' every call.
            dsMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsMenu.Tables.Count > 0 AndAlso dsMenu.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow
                dr = dsMenu.Tables(0).Rows(0)
                Dim HdnPgVal As String
                HdnPgVal = HdnPageQryStrVal.Value
                ' HdnPageQryStrVal is rewritten for a moment in the form
                ' MId|ScrId|MenuPath|AccessRights. This lets FnRetPageHdnVal read the parent's
                ' values when the link is built.
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("AccessRights"), "String").Trim
                StrPath = FnChkDBNull(dr("link"), "String").Trim
                LoadMenuTree = FnChkDBNull(dr("MnuType"), "String").Trim
                ' A menu of type "M" opens its link as it is. Any other type gets the parent's
                ' ACR, MID, SCR and MPT values added as a query string.
                If LoadMenuTree = "M" Then
                    strUpPath = StrPath
                Else
                    strUpPath = StrPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                ' Restoring the saved value keeps this screen's id for the rest of the request.
                ' btnHdnErrMsg_ServerClick reads SCRID right after this call to clear its own
                ' Session entries.
                HdnPageQryStrVal.Value = HdnPgVal
                dr = Nothing
                ' The link is placed inside single quotes in the script, so a link that contains a
                ' quote would break the call.
                JsString = "<SCRIPT language='javascript'>FnLinkUp('" & strUpPath & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", JsString)
            End If
        Catch ex As Exception
            Throw
        Finally
        End Try
    End Sub


#End Region

End Class
