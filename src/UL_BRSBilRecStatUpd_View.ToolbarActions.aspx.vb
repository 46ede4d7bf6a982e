' Routes a one-letter toolbar action to the page's handler for that operation, writing an audit
' row first unless the call comes with blnFrmShowMsg set. The current operation is held in the
' evOprtnTag column, read with FnRtnColValue and changed with FnChangeColValues. When that tag is
' "V", most actions are not processed here. Instead they record the requested letter in session
' under the screen id plus "CALLED", persist entity columns and dataset fields, and redirect to
' the add page with the screen's query-string values. In any other mode the tag is changed and the
' matching Proc method runs on this page, after which storage and session are saved again.
Imports System.Math
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Web.UI.WebControls
Imports TTNavigator
Imports TTControlHelper
Imports System.Data.Common
Imports TTConnection.GlobalVar
Imports TTUtils
Imports WELNONOFRW.FRW.TTCom
Imports TTDataAccess.TTExecOptr

Imports OM_BRS
Imports DAL_BRS

Partial Public Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page
#Region "Function For toolBar click Actions"

    ''' <summary>
    ''' Action is matched letter by letter below; a letter with no Case does nothing in the Select
    ''' but still updates PreTBAction and still reaches the closing save calls. Passing True for
    ''' blnFrmShowMsg skips the audit insert in every branch and leaves the rest of the dispatch
    ''' unchanged.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object

        Try

            Dim strUniqueId As String
            Dim strScrId As String
            Dim strScrPurpose As String
            Dim strScrActRefNum As String

            If Not blnFrmShowMsg And Right(Me.FnRtnColValue("evOprtnTag"), 1) = Action Then

            End If

            ' Keeps the last character of the current tag across postbacks so Print and Execute
            ' can put it back after running. For example, a tag of "M" is saved here, Print then
            ' sets "P", and afterwards the tag returns to "M".
            Me.ViewState("PreTBAction") = Right(Me.FnRtnColValue("evOprtnTag"), 1)


            ' These four values come from the page's hidden query-string field and later become
            ' the MID, SCR, MPT and ACR parameters of every redirect, so the add page is opened
            ' with the same screen identity and access value this page holds.
            strUniqueId = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strScrId = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strScrPurpose = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strScrActRefNum = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' Unless noted, every branch has the same shape: an optional audit row, then either
            ' the view-mode hand-off to the add page or a tag change followed by the operation's
            ' Proc method.
            Select Case Action

                Case "F"
                    If Not blnFrmShowMsg Then
                        ' The audit row takes the session's unique id and user id, the menu id
                        ' re-read from the hidden field, today's date formatted with the
                        ' application's DateFormat, and a label naming the operation, here
                        ' "Draft".
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' Only in view mode is the request handed off to another page; from any other
                    ' mode the draft is processed on this page.
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add overwrites an existing item, so this key always holds the
                        ' most recent letter requested for this screen and leaves it in session
                        ' for the page reached by the redirect.
                        Session.Add((strScrId & "CALLED"), "F")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        ' The tag is changed before persisting, so the stored entity columns and
                        ' session fields already carry the new operation when they are saved.
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            ' Passing False to Redirect does not end the response, so the method
                            ' keeps running after the redirect is issued and still reaches the
                            ' save calls after the Select.
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        ' In their non-view paths, Draft and Confirm are the only branches that
                        ' pass True as the third argument to FnChangeColValues; every other tag
                        ' change in this method passes False.
                        Me.FnChangeColValues("evOprtnTag", Action, True)
                        Me.ProcDraftAction()
                    End If

                ' View never redirects: it sets the tag to "V" and reloads the main page through
                ' ProcMainPgOpenAction, after which later toolbar actions take the view-mode
                ' hand-off path.
                Case "V"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    Me.FnChangeColValues("evOprtnTag", Action, False)
                    Me.ProcMainPgOpenAction()

                ' Delete follows Draft's routing, but its non-view path passes False for the tag
                ' change and runs ProcDeleteAction.
                Case "D"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "D")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcDeleteAction()
                    End If

                ' Add has the same shape: from view mode "N" is recorded and the add page is
                ' opened, otherwise ProcAddAction runs on this page.
                Case "N"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "N")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcAddAction()
                    End If

                ' Example: with the tag at "V" on a non-child page, "M" stores "M" under strScrId
                ' & "CALLED", sets the tag to "M", saves state and redirects to
                ' StrAddPageName?ACR=…&MID=…&SCR=…&MPT=…&SCRTYP=… built from the values read
                ' above.
                Case "M"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "M")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcEditAction()
                    End If

                Case "Z"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If

                    ' From view mode the usual hand-off is done, but only a non-child page
                    ' redirects; a child page keeps going with the tag already set to "Z" and
                    ' reaches the child handling below.
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "Z")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Not Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                            ' Leaving here skips the save calls after the Select; they already ran
                            ' just before the redirect.
                            Exit Function
                        End If
                    End If

                    ' A child page cancels through ProcBtnUp instead of ProcCancelAction, whether
                    ' or not it came from view mode, and this path does not change the tag again.
                    If Me.IsChildPage Then
                        Me.ProcBtnUp()
                        ' BtnTriggered marks that the cancel went through the up-button path.
                        ' Exiting then skips the closing save calls, so anything ProcBtnUp changes
                        ' is not persisted again by this method.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcCancelAction()
                    End If

                ' Confirm has Draft's shape, including the True flag on the non-view tag change
                ' before ProcConfirmAction.
                Case "C"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "C")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, True)
                        Me.ProcConfirmAction()
                    End If

                ' Approval, and Reject after it, mirror Delete: view mode hands off with the
                ' letter, otherwise the tag changes and the named Proc method runs here.
                Case "A"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "A")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcApprovalAction()
                    End If

                Case "R"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "R")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcRejectAction()
                    End If

                Case "L"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "L")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        ' Unlike the other non-view paths, Clear does not change the tag before
                        ' ProcClearAction, so the page keeps its current operation, and the
                        ' closing saves record that unchanged tag.
                        Me.ProcClearAction()
                    End If

                ' Print has no view-mode hand-off; it always runs on this page whatever the
                ' current mode is.
                Case "P"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    Me.FnChangeColValues("evOprtnTag", Action, False)
                    Me.ProcPrintAction()
                    ' Restoring the letter saved at the start of this call leaves the page in the
                    ' operation it was in before printing, so a following action is routed as if
                    ' Print had not happened.
                    Me.FnChangeColValues("evOprtnTag", CStr(Me.ViewState("PreTBAction")), False)
                ' History follows the common shape, ending in ProcGetHistoryAction when not in
                ' view mode.
                Case "H"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "H")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcGetHistoryAction()
                    End If

                ' GetDraft hands off from view mode like the others and otherwise loads through
                ' ProcGetDraftAction.
                Case "G"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "G")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcGetDraftAction()
                    End If

                ' The unauthorised-records action uses the same routing, ending in
                ' ProcGetUnauthorised outside view mode.
                Case "U"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "U")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcGetUnauthorised()
                    End If
                ' Execute hands off from view mode like the other branches. Outside view mode it
                ' runs and then restores the previous tag the way Print does.
                Case "E"
                    If Not blnFrmShowMsg Then
                        Me.objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If Me.FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add((strScrId & "CALLED"), "E")
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.AsgnEntColintoStorage()
                        Me.AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName & "?ACR=" & strScrActRefNum & "&MID=" & strUniqueId & "&SCR=" & strScrId & "&MPT=" & strScrPurpose & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        Me.FnChangeColValues("evOprtnTag", Action, False)
                        Me.ProcExecuteAction()
                        ' Because the tag goes back to the saved letter, the closing saves store
                        ' the pre-Execute operation rather than "E".
                        Me.FnChangeColValues("evOprtnTag", CStr(Me.ViewState("PreTBAction")), False)
                    End If

            End Select


            ' These saves run after every branch that does not exit early, including the redirect
            ' paths, so storage and session reflect the tag and data left by the branch; only the
            ' Cancel exits skip them.
            Me.AsgnEntColintoStorage()
            Me.AsgnDsfldsintoSession()
        Catch

            ' Throw with no argument rethrows the caught exception with its original stack trace,
            ' so callers see the failure from the audit call, a Proc method or a redirect
            ' unchanged.
            Throw

        End Try

    End Function

#End Region
End Class
