' Routes a one-letter toolbar action on the bills payment status update view page to this screen's
' handler routines, and writes a screen audit record first unless the call comes from a message
' prompt. The current operation tag decides the path. When the tag is "V", the chosen action is
' recorded in session under the screen id, the tag is switched, page state is pushed into storage
' and session, and the browser is sent to the add page using the header values from the hidden
' query-string field. Otherwise the tag is switched and the matching Proc routine runs on this
' page. Print, and Execute on its local path, run in place and then put the previous tag back from
' view state, and every path that does not return early ends by saving page state again.
Imports System.Data.SqlClient
Imports TTUtils
Imports TTUtils.CommonUtils
Imports WELNONOFRW.FRW
Imports DAL_BRS

Partial Public Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page

#Region "COMMON for ALL Screens"

#Region "ToolBar Events"

    ''' <summary>
    ''' Returns Nothing on every path, because no value is ever assigned to the function. Action is
    ''' a single letter matched against the cases below, and a letter with no case still reaches the
    ''' closing state save. When blnFrmShowMsg is True, the audit insert that every case begins with
    ''' is skipped.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If (Not blnFrmShowMsg) And (Right(FnRtnColValue("evOprtnTag"), 1) = Action) Then
            End If
            ' Only the last character of the current tag is kept, so that Print and Execute can
            ' restore it afterward. For example, a tag of "V" stores "V", and after printing the
            ' tag is set back to "V".
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1) 'Save the Old Action to ViewState

            ' The four header values are decoded from the hidden field once and reused to build
            ' the redirect query string as ACR, MID, SCR and MPT.
            Dim strMNUID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim strSCRID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim strMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim strACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            ' Most cases follow one pattern: write an audit record, then either hand off to the
            ' add page when in view mode or run the local handler. "V", "P" and "Z" depart from
            ' that pattern, as noted at their cases.
            Select Case Action
                Case "F" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        ' The audit arguments are the session's unique id, the fixed source
                        ' "Screen", the user id, the menu id, today's date formatted with the
                        ' application date format, and an action label, here "Draft".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' In view mode the action is not performed here; it is carried over to the add
                    ' page instead.
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        ' The key joins the screen id with "CALLED", so each screen keeps its own
                        ' pending action letter in session.
                        Session.Add(strSCRID & "CALLED", "F")


                        FnChangeColValues("evOprtnTag", Action)

                        ' Entity column values and dataset fields are saved before the redirect,
                        ' and both are saved a second time after the Select.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' Child pages add CHILD=YES to the query string; the rest of the URL is
                        ' identical.
                        If IsChildPage Then
                            ' Passing False to Response.Redirect does not end the response.
                            ' Execution therefore continues through the rest of this function,
                            ' including the closing storage calls, before the redirect reaches the
                            ' browser.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike most cases, Draft and Confirm pass True as a third argument when
                        ' setting the tag.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ' Outside view mode the draft is processed on this page.
                        ProcDraftAction()
                    End If
                ' View never redirects: it only writes the audit record, sets the tag to "V" and
                ' reopens the main page.
                Case "V" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If

                    '< To reflect the REvForm Changes in Case "New" >
                    FnChangeColValues("evOprtnTag", Action)

                    ProcMainPgOpenAction() 'Set the Main Page Layout Read Only and DB Row is Not Locked Based on ReadOnly Parameter
                ' Delete from view mode hands the record to the add page; otherwise the delete
                ' runs here.
                Case "D" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If

                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "D")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                ' New from view mode opens the add page with "N" recorded; otherwise the add
                ' routine runs on this page.
                Case "N" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If

                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "N")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                ' Modify follows the same hand-off pattern with "M". For example, with tag "V" on
                ' a non-child page, Session(strSCRID & "CALLED") becomes "M" and the browser goes
                ' to StrAddPageName with ACR, MID, SCR, MPT and SCRTYP.
                Case "M" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "M")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)

                        ProcEditAction()
                    End If
                ' Cancel is the only case that returns early, so its exit paths skip the closing
                ' storage calls.
                Case "Z" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' In view mode the session, tag and storage are updated first. A non-child
                    ' page then redirects and leaves, while a child page falls through to the
                    ' child handling below.
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "Z")


                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                            ' Returning here skips the closing state save, which was already done
                            ' just above.
                            Return Nothing
                        End If

                    End If
                    ' Any child page, whether or not it was in view mode, handles Cancel by
                    ' calling ProcBtnUp and recording "BtnUp" under BtnTriggered in session,
                    ' instead of running the cancel routine.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Return Nothing
                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)
                        ' Reached only for a non-child page whose tag was not "V".
                        ProcCancelAction()
                    End If
                ' Confirm, like Draft, passes True when setting the tag on the local path.
                Case "C" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "C")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval is audited as "Approval"; in view mode the action is carried to the add
                ' page, otherwise ProcApprovalAction runs here.
                Case "A" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "A")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)

                        ProcApprovalAction()
                    End If
                ' Reject uses the same hand-off pattern with the "Reject" audit label.
                Case "R" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "R")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)

                        ProcRejectAction()
                    End If

                ' On the local path Clear does not change the tag before ProcClearAction runs, so
                ' the page keeps its current operation. The tag changes only on the view-mode
                ' hand-off.
                Case "L" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "L")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else

                        ProcClearAction()
                    End If
                ' Print has no view-mode hand-off and always runs on this page.
                Case "P"
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is "P" only while the print routine runs.
                    FnChangeColValues("evOprtnTag", Action)

                    ProcPrintAction()

                    ' Puts back the single character saved at the start of the function.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction")) 'Reset the Old Action From ViewState

                ' History hands off from view mode with "H"; otherwise ProcGetHistoryAction runs
                ' here.
                Case "H" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "H")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)

                        ProcGetHistoryAction()
                    End If
                ' GetDraft hands off from view mode with "G"; otherwise ProcGetDraftAction runs
                ' here.
                Case "G" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "G")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)

                        ProcGetDraftAction()
                    End If
                ' GetUnauthorised hands off from view mode with "U"; otherwise ProcGetUnauthorised
                ' runs here.
                Case "U" 'REVFORM
                    If (Not blnFrmShowMsg) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRID & "CALLED", "U")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        '< To reflect the REvForm Changes in Case "New" >
                        FnChangeColValues("evOprtnTag", Action)

                        ProcGetUnauthorised()
                    End If
                ' Execute hands off from view mode like the other cases, but on its local path it
                ' behaves like Print: the tag is "E" only while ProcExecuteAction runs.
                Case "E"
                    'EXECUTE
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    If (FnRtnColValue("evOprtnTag") = "V") Then

                        Session.Add(strSCRID & "CALLED", "E")

                        FnChangeColValues("evOprtnTag", Action)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMNUID & "&SCR=" & strSCRID & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Restoring the saved character returns the page to its previous operation
                        ' after a local execute.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction")) 'Reset the Old Action From ViewState
                    End If
            End Select
            ' Runs after every case except the early returns in Cancel, so storage and session
            ' reflect the tag as it stands after the action. On the redirect paths this is the
            ' second save.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()


        Catch

            ' Rethrows the exception unchanged, keeping its original stack trace for the caller.
            Throw
        End Try
    End Function

#End Region

#End Region

End Class
