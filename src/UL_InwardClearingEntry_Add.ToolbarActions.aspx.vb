' Dispatches a single-letter toolbar action for the inward clearing entry page to its handler
' routine, keeping an operation tag, an audit trail and page state in step. FnToolbarActions reads
' screen and menu identifiers from the hidden query-string field and records an audit entry for
' the action. It then either runs the matching Proc routine in place or, when the page is in view
' mode, saves the requested letter in Session and redirects to the add page so that page performs
' it. The evOprtnTag column value is the shared state: most branches set it before calling their
' handler, and Print and Execute put back the earlier value held in ViewState. After the Select,
' entity columns and dataset fields are stored again, except on the cancel paths that exit early.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl

Imports System.Data.SqlClient
Imports System
Imports System.Resources
Imports System.Web.Security
Imports System.Math

Imports System.Security.Cryptography
Imports System.Xml.XPath
Imports System.Xml.Serialization

Imports System.Web.HttpContext


Imports OM_BRS
Imports DAL_BRS
Imports Microsoft.VisualBasic

Imports TTtext
Imports TTDateWeb
Imports WELNONOFRW.FRW



Partial Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page


#Region "Page Actions"

    ''' <summary>
    ''' Action is one letter such as F, V, D or N. Passing blnFrmShowMsg as True skips the audit row
    ''' in every branch but changes nothing else. A letter that matches no Case runs no handler, but
    ''' it still updates PreTBAction and reaches the storage calls at the end.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrScrCd As String
            Dim StrMenuPgPth As String
            Dim StrPathMenuId As String
            Dim StrACRpt As String
            ' Right(…, 1) takes the last character of the evOprtnTag value, which is the form
            ' compared with action letters. That same character is copied into ViewState
            ' PreTBAction below, before any branch changes the tag, so Print and Execute can
            ' restore it afterward.
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            'Function Unique: VIEW DELETE>> from this action onwards, the previous button action muet be stored in the ViewState.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' The hidden field value is parsed for four entries. StrScrCd receives MENUID,
            ' StrMenuPgPth receives SCRID and StrPathMenuId receives MENUPATH. These land in the
            ' MID, SCR and MPT query parameters respectively, and StrMenuPgPth also prefixes the
            ' Session CALLED key.
            StrScrCd = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            StrMenuPgPth = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            StrPathMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            StrACRpt = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' Most branches follow one pattern: write the audit row, then, if the tag is exactly
            ' "V", store the letter under Session(SCRID value & "CALLED"), set the tag, save state
            ' and redirect to StrAddPageName; otherwise set the tag and run the local Proc
            ' routine. For example, with SCRID value X, pressing Modify while viewing stores
            ' Session("XCALLED") = "M" and redirects, while pressing it outside view mode calls
            ' ProcEditAction here.
            Select Case Action

                ' Draft first pushes grid edits through FnGridUpdate, ahead of the audit and of
                ' both the redirect and ProcDraftAction, so either path sees the grid's current
                ' values.
                Case "F" 'Draft

                    'Function Unique: VIEW DELETE>> The draft mode, there is no update applicable. so just show the draft theme. Include the same for the delete also. For delete back to ADD action.
                    FnGridUpdate()

                    If blnFrmShowMsg = False Then
                        ' The audit entry uses the session's UNQID and evUsrId, the MENUID value
                        ' read again from the hidden field, today's date formatted with
                        ' Global_asax.DateFormat, and a label naming the action.
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add on an existing key overwrites its value, so only the latest
                        ' requested letter for this screen is kept for the add page.
                        Session.Add(StrMenuPgPth & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' State is saved before the redirect so that the entity columns and
                        ' dataset fields are in storage and Session when the add page loads; the
                        ' tag has already been changed to the new letter at this point.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Redirect with endResponse False does not end the request, so control
                            ' comes back here and continues to the storage calls after the Select.
                            ' CHILD=YES is appended only when IsChildPage is True.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only branches that pass True as the third
                        ' argument to FnChangeColValues; all other calls use the two-argument
                        ' form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' View never takes the redirect path: it always sets the tag to V and opens the
                ' main page, and that V tag is what the other branches test before redirecting.
                Case "V" 'View

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If

                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                Case "D" 'Delete

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If

                    ' Same view-mode hand-off as Draft, with D stored as the pending letter for
                    ' the add page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' Outside view mode the delete is handled here by ProcDeleteAction after
                        ' the tag becomes D.
                        ProcDeleteAction()
                    End If

                Case "N" 'Add

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If

                    ' In view mode the Add request is passed to the add page with N as the pending
                    ' letter.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                Case "M" 'Modify

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If

                    ' Modify in view mode hands off with M; otherwise ProcEditAction handles it on
                    ' this page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                Case "Z" 'Cancel

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If

                    ' In view mode a non-child page redirects and exits at once, which skips the
                    ' storage calls at the end since they already ran just above. A child page in
                    ' view mode still stores the Z letter and state, then drops through to the
                    ' child branch below instead of redirecting.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'In Squential page redirect to the addpage to handle this cancel action
                        Session.Add(StrMenuPgPth & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage <> True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If

                    ' Child pages never reach ProcCancelAction here: they call ProcBtnUp, set
                    ' Session BtnTriggered to BtnUp and exit before the final storage calls. On a
                    ' child page outside view mode the tag is left unchanged.
                    If IsChildPage = True Then
                        'Added on 10 jan-2012 to avoid double call of main page cancel()
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If

                ' As with Draft, FnGridUpdate runs before anything else, and the in-place path
                ' passes True to FnChangeColValues before ProcConfirmAction.
                Case "C" 'Confirm

                    FnGridUpdate()
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                Case "A" 'Approval

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    ' Approval in view mode hands off with A; otherwise the tag becomes A and
                    ' ProcApprovalAction runs here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                Case "R" 'Reject

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    ' Reject follows the same pattern, with R as the pending letter and
                    ' ProcRejectAction as the in-place handler.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If

                Case "L" 'Clear

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other in-place branches, Clear does not change evOprtnTag, so
                        ' the previous action letter stays in force after ProcClearAction.
                        ProcClearAction()
                    End If

                ' Print never redirects, even in view mode. The tag is P only while
                ' ProcPrintAction runs and is then set back from PreTBAction; for example, if the
                ' tag ended in M beforehand, it is M again afterward.
                Case "P" 'Print

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If

                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))

                ' The audit label for this branch is History, not the case name.
                Case "H" 'View History

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If


                ' Get Draft is audited as GetDraft and, outside view mode, handled by
                ' ProcGetDraftAction.
                Case "G" 'Get Draft 

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                ' Get Unauthorised is audited as GetUnauthorised and, outside view mode, handled
                ' by ProcGetUnauthorised.
                Case "U" 'Get Unauthorised 

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                Case "E" 'Execute

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrMenuPgPth & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACRpt & "&MID=" & StrScrCd & "&SCR=" & StrMenuPgPth & "&MPT=" & StrPathMenuId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Only the in-place Execute path restores the earlier tag from
                        ' PreTBAction; the view-mode path leaves the tag at E when it is stored.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If

            End Select
            ' These run after every branch except the two cancel exits. Redirect branches
            ' therefore save state twice, and in-place branches save whatever their Proc routine
            ' left behind, including a tag restored by Print or Execute.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch
            ' The bare Throw rethrows the caught exception with its original stack trace, leaving
            ' all handling to the caller.
            Throw
        End Try
    End Function

#End Region

End Class
