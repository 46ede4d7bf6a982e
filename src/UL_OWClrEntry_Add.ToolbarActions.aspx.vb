' Routes a single-letter toolbar command either to an in-page handler or, when the current
' operation tag is V, to a fresh load of StrAddPageName by redirect. The operation tag, read
' through FnRtnColValue and written through FnChangeColValues, is the state everything turns on:
' its value picks the branch, and most branches set it to the requested letter before the handler
' runs. Before a redirect, the requested letter is left in session under the screen id plus
' CALLED, and the entity columns and dataset fields are pushed into storage and session. Every
' recognised letter also writes a screen audit row through objAudTrl unless the caller passes
' blnFrmShowMsg as True.
Imports WELNONOFRW.FRW.TTAuditTrail

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

#Region "Function Area"


    ''' <summary>
    ''' Declared As Object but never assigns a result, so callers always get Nothing. Action is one
    ''' toolbar letter; a letter that matches no case changes nothing except the ViewState entry and
    ''' the closing storage calls. When blnFrmShowMsg is True, every case skips its audit row and
    ''' the rest of the flow is unchanged.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object
        Try

            Dim strAct, strReportId, strMenuId As String
            Dim strScreenId As String

            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Saves only the last character of the current tag, before any case changes it. Print
            ' and Execute restore the tag from this value afterwards. Example: a tag of V is saved
            ' as V, set to P while printing, then set back to V.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' All four values come from the hidden query-string field and are forwarded unchanged
            ' as MID, SCR, MPT and ACR, so the redirected page gets the same menu, screen and
            ' access context.
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' strReportId holds the MENUPATH entry, which is what gets sent as MPT.
            strReportId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strAct = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            Select Case Action
                Case "F"
                    If Not blnFrmShowMsg Then
                        ' Each audit call records the unique session id, the user id, the menu id,
                        ' today's date in the application's date format and a label for the
                        ' action. The cases differ only in that label.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' With a tag of V the action is not processed on this page but handed to
                    ' StrAddPageName by redirect. With any other tag the matching Proc routine
                    ' runs here directly.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' HttpSessionState.Add overwrites an existing key, so this entry holds
                        ' only the latest letter requested for this screen.
                        Session.Add(strScreenId & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' These two saves run again after End Select, because the redirect below
                        ' passes False and does not stop execution.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' The query strings in both branches are the same except that child
                            ' pages get CHILD=YES. Passing False as the second argument lets the
                            ' request finish normally instead of ending the response, so control
                            ' comes back here and reaches the closing storage calls.
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft passes True as the third argument to FnChangeColValues, as Confirm
                        ' does. The other in-page branches use the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View never redirects, whatever the current tag. It sets the tag to V, so later
                ' actions on this page take the redirect branch.
                Case "V"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' The audit row labelled Delete has already been written before
                        ' ProcDeleteAction runs, so it is recorded even if the delete then throws.
                        ProcDeleteAction()
                    End If
                Case "N"  'Add
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' Example: with a current tag of M and Action N, the audit row is labelled
                        ' Add, the tag becomes N, ProcAddAction runs, and the closing calls save
                        ' the result.
                        ProcAddAction()
                    End If
                Case "M" 'Edit
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel differs from the other cases. A child page is never redirected, and both
                ' the view-mode redirect and the child branch leave through Exit Function, so they
                ' skip the closing storage calls.
                Case "Z" 'cancel
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' On a child page in view mode, the session entry, tag change and saves still
                    ' happen here. Control then falls through to the child branch below instead of
                    ' redirecting.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                            ' The saves that would follow End Select have already run just above,
                            ' and ProcCancelAction is skipped.
                            Exit Function
                        End If
                    End If
                    ' On a child page, cancel is always handled by ProcBtnUp. This branch does not
                    ' touch the tag, so the tag stays as it was unless the view-mode block above
                    ' set it to Z.
                    If IsChildPage Then
                        ProcBtnUp()
                        ' Written only after ProcBtnUp returns, so it is not set if that call
                        ' throws.
                        Session.Item("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                Case "C"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                Case "L"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Clear is the only in-page branch that does not change the tag.
                        ' ProcClearAction runs with the tag left at its previous value.
                        ProcClearAction()
                    End If
                ' Print has no view-mode check and never redirects. The tag reads P only while
                ' ProcPrintAction runs.
                Case "P"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restores the single character saved in PreTBAction, so the closing saves see
                    ' the restored tag. Example: a tag of XV would come back as V, because only
                    ' the last character was kept.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' History, Get Draft and Get Unauthorised share the same shape. Only the
                        ' letter, the audit label and the Proc routine differ, and the redirect
                        ' query string is identical.
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute redirects from view mode like the other cases. In-page, however, it
                ' behaves like Print and restores the previous tag once ProcExecuteAction returns.
                Case "E"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAct & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strReportId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' If ProcExecuteAction throws, this restore is skipped and the exception
                        ' propagates with the tag still E.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If
            End Select
            ' Runs after every branch except the two Cancel exits, including the redirect
            ' branches, where it saves the same columns and fields a second time.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' Rethrows the original exception with its stack trace intact. Nothing is rolled back,
            ' so a tag changed before the failure stays changed.
            Throw
        End Try

    End Function


#End Region
End Class
