' Dispatches one toolbar action letter for the BRS posting page and returns no value. It first
' saves the last character of the current operation tag in ViewState and reads the menu id, screen
' id, menu path and access rights from the hidden query-string field. For most letters it writes a
' screen audit record unless blnFrmShowMsg is set. If the page is in view mode ("V"), it records
' the letter in session, stores entity and dataset state, and redirects to the add page. Otherwise
' it sets the tag and calls the matching Proc handler. Entity and dataset state are stored again
' at the end, except on the early exits in the "Z" case.
#Region "Imports..."

Imports System
Imports System.Web.UI

Imports System.Web.UI.WebControls

Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility
Imports System.Web.UI.Page
Imports TagLib.Asf
Imports System.Drawing
Imports System.Web.UI.HtmlControls

Imports TaskStatus = WELNONOFRW.FRW.TTCoreBSIntegrationControler.TTSTask.TaskStatus
Imports WELNONOFRW.FRW
Imports DAL_BRS.DAL_BRS.DAL_BRSPosting
Imports OM_BRS.OM_BRS.OM_BRSPosting
#End Region

Partial Public Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

#Region "FnToolbarActions.."
    'Purpose             : Calling proc for Toolbar Actions
    'Created On          : 05-01-2012
    '************************************************************************************************
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' The four screen values are read once here and reused by every redirect below, so each
        ' branch builds the same query string.
        Try
            Dim mStrIntMId As String, mStrScrId As String, mStrModCode As String, mStrAcr As String
            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Only the last character of the tag is kept. "P" and "E" use this saved value to put
            ' the tag back after their handler runs. For example, with a tag of "N" the stored
            ' value is "N", and after printing the tag returns to "N".
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' FnRetPageHdnVal extracts one entity from the packed hidden field. MID, SCR, MPT and
            ' ACR in the redirect URL come from these four calls.
            mStrIntMId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            mStrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            mStrModCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            mStrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' A letter not listed here matches no case and goes straight to the trailing storage
            ' calls without auditing or changing the tag.
            Select Case Action
                Case "F"
                    If Not blnFrmShowMsg Then
                        ' The audit call is skipped when blnFrmShowMsg is True, so a call arriving
                        ' with that flag set does not log a second screen audit for the same
                        ' action. The last argument names the action, and the date is formatted
                        ' with the application-wide date format.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")

                    End If
                    ' In view mode the action is not carried out on this page. It is handed over
                    ' to the add page through session and a redirect, and the same pattern repeats
                    ' in every case below except "V" and "P".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key combines the screen id and "CALLED". For screen id "S12" the
                        ' entry is "S12CALLED" = "F", so the page opened by the redirect can see
                        ' which action triggered it. Session.Add replaces any earlier value under
                        ' the same key.
                        Session.Add(mStrScrId & "CALLED", "F")
                        ' The tag is changed before both storage calls, so the stored state is
                        ' saved after the new action letter has been applied.
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' The redirect passes False for endResponse, so the response is not
                            ' ended. Execution continues past End Select and runs the trailing
                            ' storage calls a second time. A child page adds CHILD=YES so the
                            ' target page keeps its child context.
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Only "F" and "C" pass True as the third argument to FnChangeColValues.
                        ' All other cases use the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                Case "V"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    ' "V" has no view-mode redirect branch. It always sets the tag and reopens the
                    ' main page through ProcMainPgOpenAction.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Same hand-off as "F": in view mode the delete letter is stored in session
                    ' and the add page is loaded instead of deleting here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If

                Case "N"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")

                    End If
                    ' For Add from view mode, ProcAddAction is not called on this request. Only
                    ' the session entry and redirect carry the intent.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                Case "M"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")

                    End If
                    ' Modify follows the same split: redirect from view mode, otherwise
                    ' ProcEditAction runs on the current page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                Case "Z"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' For Cancel, the redirect from view mode happens only on a non-child page. A
                    ' child page in view mode falls through to the child handling below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                            ' Leaving here skips the trailing storage calls. The state was already
                            ' stored just above, before the redirect.
                            Exit Function
                        End If
                    End If

                    ' On a child page, Cancel never calls ProcCancelAction. It goes up through
                    ' ProcBtnUp, marks the session with "BtnUp", and exits without the trailing
                    ' storage calls. The tag is left unchanged unless the view-mode block above
                    ' already set it.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If

                Case "C"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")

                    End If
                    ' Confirm uses the same view-mode hand-off. Outside view mode, the tag change
                    ' passes True, as in the "F" case.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")

                    End If
                    ' Approval outside view mode runs ProcApprovalAction on the current page after
                    ' setting the tag to "A".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")

                    End If
                    ' Reject mirrors Approval, calling ProcRejectAction outside view mode.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                Case "L"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    ' For Clear outside view mode, the tag is not changed before ProcClearAction,
                    ' so the page keeps its previous operation tag.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else

                        ProcClearAction()
                    End If
                Case "P"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")

                    End If
                    ' Print has no view-mode branch and always runs on the current page. The tag
                    ' is set to "P" only while ProcPrintAction runs.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restores the tag saved at the top, so printing does not leave the page in a
                    ' "P" state. For example, "M" becomes "P" during printing and then returns to
                    ' "M".
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")

                    End If

                    ' History from view mode is handed to the add page, otherwise
                    ' ProcGetHistoryAction runs here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")

                    End If
                    ' GetDraft follows the same two-way split, calling ProcGetDraftAction outside
                    ' view mode.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")

                    End If
                    ' GetUnauthorised follows the same split, calling ProcGetUnauthorised outside
                    ' view mode.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                Case "E"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")

                    End If
                    ' Execute redirects from view mode like the others. Outside view mode it
                    ' behaves like Print, setting a temporary tag and then restoring it.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(mStrScrId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & mStrAcr & "&MID=" & mStrIntMId & "&SCR=" & mStrScrId & "&MPT=" & mStrModCode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()

                        ' As with Print, the tag goes back to the value captured before the
                        ' switch, so "E" is never left as the page's operation tag.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))


                    End If
            End Select

            ' Runs for every path that reaches the end, including after the redirects above. It
            ' does not run after the two early exits in the "Z" case.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' Rethrows the original exception with its stack trace intact. No cleanup or state
            ' rollback happens here, so a failure partway through can leave the tag or session
            ' already changed.
            Throw
        End Try
    End Function
#End Region
End Class
