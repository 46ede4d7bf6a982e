#Region " Namespace Defintions "

Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports System.Web
Imports System.Web.UI.HtmlControls

Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONO.Components
Imports WELNONO.OM_BRS
Imports System.Security.Cryptography
Imports System.Web.Services
Imports C1.Web.C1WebGrid
#End Region
Partial Public Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page
#Region " Object Declaration "
#End Region

#Region "General Routine for whole page"
    ''' <summary>
    ''' Runs the server side of the btnHidden UI event. FnUIEventRtnFuncs copies the screen into
    ''' dsFlds, stamps evDateTime, sends the dataset with the control and event names, and merges
    ''' the reply back into dsFlds, so both branches below see the reply.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim StrRes As Object, StrEvOMValue As String
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            StrRes = Me.FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' Any reply other than "-1" goes to the message page. Only "-1" refreshes the screen
            ' from the merged dataset.
            If StrRes <> "-1" Then
                ' The marker "True#btnHidden" is read by btnHdnErrMsg_ServerClick when the message
                ' closes. It splits on "#", keeps "True", sets focus to btnHidden, and then skips
                ' restoring the previous toolbar action.
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                ' Controls are refilled from the reply that FnUIEventRtnFuncs merged into dsFlds.
                ' The grid is rebuilt too when its XML is present.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                ' A non-empty evOMSplValue in the reply is emitted as a startup script under the
                ' fixed key "btnHidden", so the browser runs it once the page loads.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrEvOMValue = FnRtnColValue("evOMSplValue")
                    Me.RegisterStartupScript("btnHidden", StrEvOMValue)
                End If
            End If
        Catch ex As Exception
            ' Shared error path for the handlers. The exception is published, a message built from
            ' the Err values and strlang is kept in Session("TTErrMsg") for the error page, and
            ' the browser is redirected there.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A "1" in HdnErrMsgvalue abandons the toolbar step: both toolbar fields are reset to
            ' "Z" before FnChangeToPreTBAction runs. Any other value carries on with the action in
            ' ToolTxt.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' ProcBtnUp only queues the navigation as a startup script, so the session flag set
            ' next is stored in the same request, before the browser follows the link.
            Me.ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnPopUpReturnVal As Boolean = False
            Dim strProcessNextTask, strRes As String
            ' This value is left by the client-side message box. "Y" and "N" are the answers
            ' checked below.
            strProcessNextTask = Me.HdnErrMsgvalue.Value
            ' When V1 equals 1, the action to restore is forced to "M", whatever PreTBAction held
            ' before.
            If ViewState("V1") = 1 Then
                ViewState("PreTBAction") = "M"
            End If
            ' A "Y" answer to a message of type BRExceptions resends the same toolbar action with
            ' override allowed. evOprtnTag is reset to the earlier action first so the resend
            ' carries it. The field is cleared afterwards so a later close does not repeat the
            ' override.
            If strProcessNextTask = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                Me.blnAllowOverride = True
                Me.FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                Me.FnToolbarActions(Me.ToolTxt.Value.Trim, True)
                Me.HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If Me.IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ' Reset so the next message close does not navigate up again.
                ViewState("IsFromPostBack") = "False"
                strRes = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                Session(strRes & "EntColl") = Nothing
                Session(strRes & "Dsflds") = Nothing
            Else
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    Dim strval() As String
                    ' For example, "True#btnHidden" gives two parts, so IsFromEvent becomes "True"
                    ' and focus goes to btnHidden. "False" gives one part and stays "False".
                    strval = ViewState("IsFromEvent").Split("#")
                    Select Case strval.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = strval(0)
                        Case 2
                            ViewState("IsFromEvent") = strval(0)
                            Me.SetFocus(strval(1))
                    End Select
                End If

                ' The previous toolbar action is restored only when the message did not come from
                ' a UI event. After a UI event, the Else branch just clears the marker.
                If ViewState("IsFromEvent") <> "True" Then
                    ' On a "C" action with a Process message, "N" cancels back to "Z". Otherwise,
                    ' a page with child pages keeps the current evOprtnTag in OprtnTagTemp and
                    ' returns to "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If strProcessNextTask = "N" Then
                                blnPopUpReturnVal = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If

                    ' Controls are refreshed from dsFlds before the action is restored, so
                    ' ProcCancelAction and the toolbar call work on the dataset's values as shown
                    ' on screen.
                    FnRetriveFromDs()

                    If blnPopUpReturnVal Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Writing PreTBAction into both evOprtnTag and ToolTxt keeps the dataset and
                    ' the toolbar on the same action before FnChangeToPreTBAction runs. For
                    ' example, after "N" on a Process message both become "Z".
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")

                    FnRecModifyStatus(True)

                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Drops the page's references at the end of each request. The Boolean fields set to Nothing
    ''' become False.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            Me.ActionTag = Nothing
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
            IsChildPage = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Builds ColnEntVar with one Collection per slot. Each holds its value under key "INNERTEXT"
    ''' and the slot's own name under key "NAME". Values come from Session or from HdnPageQryStrVal
    ''' through FnRetPageHdnVal, or start empty. The names match those passed to FnRtnColValue and
    ''' FnChangeColValues elsewhere on this page.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim sizes the array to Cnt entries, indexes 0 to Cnt - 1, and discards any earlier
            ' contents.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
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
            ColnEntVar(enumColnEntVar.evMnuId).Add(Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' Starts empty. The toolbar flow writes the current action here through
            ' FnChangeColValues.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("", "INNERTEXT")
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
            ColnEntVar(enumColnEntVar.evAccessRights).Add(Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' The session ID is this slot's value, so every request in one session carries the
            ' same value.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ' Starts empty. A value placed here by a UI event reply is run as a script by
            ' btnHidden_ServerClick.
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
    ''' Looks up the parent menu of this screen and queues a client script that navigates to it.
    ''' When the lookup returns no table or no rows, nothing is registered and the page stays as it
    ''' is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsMenuChildPage As New DataSet
            ' The first argument joins the screen id, the user id and the current time of day, so
            ' it changes from call to call.
            dsMenuChildPage = ObjOmMgr.FnGetUpMenuDetl(Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsMenuChildPage.Tables.Count > 0 AndAlso dsMenuChildPage.Tables(0).Rows.Count > 0 Then
                Dim drCurMenu As DataRow = dsMenuChildPage.Tables(0).Rows(0), strTmpQryStr As String
                strTmpQryStr = Me.HdnPageQryStrVal.Value
                ' HdnPageQryStrVal is replaced for a moment by the parent row's
                ' "MId|ScrId|MenuPath|AccessRights", so the FnRetPageHdnVal calls below are given
                ' that string. For example, "12", "S5", "A/B" and "RW" give "12|S5|A/B|RW".
                Me.HdnPageQryStrVal.Value = Trim(Me.FnChkDBNull(drCurMenu("MId"), "String")) + "|"
                Me.HdnPageQryStrVal.Value += Trim(Me.FnChkDBNull(drCurMenu("ScrId"), "String")) + "|"
                Me.HdnPageQryStrVal.Value += Trim(Me.FnChkDBNull(drCurMenu("MenuPath"), "String")) + "|"
                Me.HdnPageQryStrVal.Value += Trim(Me.FnChkDBNull(drCurMenu("AccessRights"), "String"))
                Dim strLink As String, strTmpLnk As String, strMnuType As String
                strLink = Trim(Me.FnChkDBNull(drCurMenu("link"), "String"))
                strMnuType = Trim(Me.FnChkDBNull(drCurMenu("MnuType"), "String"))
                ' Menu type "M" uses the stored link as it is. Any other type gets ACR, MID, SCR
                ' and MPT query values appended.
                If strMnuType = "M" Then
                    strTmpLnk = strLink
                Else
                    strTmpLnk = strLink + "?ACR=" + Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If

                ' Restores the current page's value, so later reads of HdnPageQryStrVal in this
                ' request still describe this screen, not the parent.
                Me.HdnPageQryStrVal.Value = strTmpQryStr
                drCurMenu = Nothing
                ' The browser calls FnLinkUp with the link once the page loads. The fixed key
                ' "UpMenu" allows only one such script per response.
                Dim strFuncName As String = "<SCRIPT language='javascript'>FnLinkUp('" + strTmpLnk + "')</SCRIPT>"
                Me.RegisterStartupScript("UpMenu", strFuncName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
