' Handles a one-letter toolbar action code for this billing record status page, called by other
' members of the page class. It writes an audit entry, then uses the current value of the
' "evOprtnTag" column to pick one of two paths. When that tag is "V", the action code is saved in
' session and state is persisted, and the browser is redirected to StrAddPageName with the page's
' menu, screen, path, access and screen-type values in the query string. For any other tag, the
' tag is set to the action code and the matching Proc routine runs in place. Before returning,
' entity columns and dataset fields are written back to storage and session.
Imports System.Web.UI.WebControls
Imports VB = Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web


Imports TTUtils
Imports TTConstant
Imports TTEnum
Imports TTSession
Imports System.Data.SqlClient
Imports TTSQLConstants

Partial Public Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page

#Region "Toolbar Manipulations"

    ''' <summary>
    ''' Action takes one of the letters in the Select Case below, and any other letter only repeats
    ''' the persistence at the end. When blnFrmShowMsg is True, every branch skips its audit insert.
    ''' The function has no declared type and sets no result, so callers always get Nothing.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        Try

            ' Saves the last character of the current operation tag before any branch changes it.
            ' Print and Execute read it back to restore the tag; for example, a tag of "V" becomes
            ' "P" for the print and is then set back to "V".
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            Dim strPgMstLnkIdVal As String
            Dim strScrIdVal As String
            Dim strMnuPosVal As String
            Dim strClkdTBVal As String
            ' These four values are read from the hidden query-string field and only used to
            ' rebuild the redirect URLs, as MID, SCR, MPT and ACR. strScrIdVal also prefixes the
            ' session key that records which action started a redirect.
            strPgMstLnkIdVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strScrIdVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMnuPosVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strClkdTBVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' Matching is on the exact string, so a lowercase letter goes to Case Else.
            Select Case Action
                Case "F" 'Draft

                    ' The audit date is formatted from Now.Date, so only the day is recorded, in
                    ' the format set by Global_asax.DateFormat.
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")

                    ' A tag of "V" sends the action to StrAddPageName by redirect; any other tag
                    ' runs the action on this request.
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        ' Session.Add replaces any earlier value under this key, so only the last
                        ' action that redirected is kept for the screen.
                        Session.Add(strScrIdVal & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)

                        ' Entity columns and dataset fields must be stored before the redirect so
                        ' that the target page can pick them up. The same two calls run again
                        ' after the Select, because Response.Redirect with False does not end the
                        ' request.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' Child pages add CHILD=YES, which is the only difference between the two
                        ' URLs.
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else

                        ' Draft and Confirm pass True as the third argument when they run in
                        ' place; the other in-place branches pass False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()

                    End If

                ' View never redirects and has no "V" check. It sets the tag to "V", reopens the
                ' main page state and then rebinds the grid, in that order.
                Case "V" 'VIEW

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")

                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()
                    FnGridView()

                Case "D" 'Delete

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    ' Delete follows the same redirect-or-run split as Draft, with "D" stored in
                    ' session.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, the tag becomes "D" before ProcDeleteAction runs, so
                        ' that routine sees the delete tag.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If

                Case "N" 'Add

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")

                    ' Add records "N" and redirects from view mode, or calls ProcAddAction
                    ' directly otherwise.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'Set the Toolbar Value to ADD
                        Session.Add(strScrIdVal & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If

                Case "M" 'Modify

                    ' The grid is switched to modify mode before the audit and the mode check.
                    ' That happens on both paths, even when a redirect follows.
                    FnGridProperty(GridOperation.Modify)
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                ' Cancel is the only action whose flow depends on IsChildPage beyond the URL, and
                ' it uses Exit Function to skip the persistence at the end.
                Case "Z" 'Cancel

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")

                    ' In view mode on a non-child page, Cancel redirects and exits at once. On a
                    ' child page, the state is stored and control then falls through to the block
                    ' below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If

                    ' On a child page, Cancel always ends with ProcBtnUp and sets
                    ' Session("BtnTriggered") to "BtnUp", whatever the tag was. The exit means the
                    ' final two persistence calls are skipped on this path.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page outside view mode reaches ProcCancelAction.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If

                Case "C" 'Confirm

                    ' FnGridUpdate runs before the audit and the mode check, so grid edits are
                    ' applied even when the branch then redirects.
                    FnGridUpdate()
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' As with Draft, True is passed here before ProcConfirmAction runs.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approval uses the standard split: it stores "A" and redirects from view mode, or
                ' sets the tag and runs ProcApprovalAction.
                Case "A" 'Approval

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                ' Reject stores "R" and redirects from view mode; otherwise it runs
                ' ProcRejectAction under the "R" tag.
                Case "R" 'Reject

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If

                Case "L" 'Clear

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    ' Clear redirects from view mode like the other actions.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        'Set the Toolbar Value to CLEAR
                        Session.Add(strScrIdVal & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, Clear leaves the operation tag unchanged and calls
                        ' ProcClearAction directly.
                        ProcClearAction()
                    End If

                ' Print never redirects. The tag is "P" only while ProcPrintAction runs.
                Case "P" 'Print

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")

                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' Restores the character saved at the top, so the page returns to the mode it
                    ' was in before printing.
                    FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)

                Case "H" 'History

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")

                    ' History stores "H" and redirects from view mode; otherwise
                    ' ProcGetHistoryAction runs under the "H" tag.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()

                    End If

                Case "G" 'GetDraft

                    ' The audit label for GetDraft matches the comment on the Case.
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()

                    End If

                Case "U" 'Unauthorised

                    ' The audit label here is "GetUnauthorised", not the one-word name used by the
                    ' other branches.
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()

                    End If

                ' Execute redirects from view mode. In any other mode it runs ProcExecuteAction
                ' and then puts the earlier tag back, like Print.
                Case "E" 'Execute

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrIdVal & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strClkdTBVal & "&MID=" & strPgMstLnkIdVal & "&SCR=" & strScrIdVal & "&MPT=" & strMnuPosVal & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' This runs only on the in-place path. After a redirect the tag stays "E",
                        ' so it can be stored for the target page.
                        FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)


                    End If

                ' An unrecognised code writes no audit entry and changes no tag, but it still
                ' reaches the persistence calls below.
                Case Else

            End Select
            ' This persistence runs after every branch except the two Cancel paths that exit
            ' early. On redirect paths it writes the same data a second time.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch

            ' Throw with no argument rethrows the caught exception with its stack trace unchanged.
            ' The catch only passes the error up, so callers must handle failures from any Proc
            ' routine or from the redirect.
            Throw

        End Try

    End Function
#End Region
End Class
