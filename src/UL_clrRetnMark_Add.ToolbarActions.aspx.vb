' Dispatches a toolbar action letter for this page. Each branch may write an audit-trail row,
' updates the "evOprtnTag" column value, and runs the matching Proc routine. When the tag
' currently reads "V", most actions are not run here. Instead the requested letter is parked in
' Session under the screen id plus "CALLED", page state is saved, and the browser is redirected to
' StrAddPageName with the menu, screen, path and access-rights values rebuilt into the query
' string. AsgnEntColintoStorage and AsgnDsfldsintoSession close the method so that what a branch
' changed is kept, unless a branch exits early.
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTSession
Partial Class UL_clrRetnMark_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is one letter matched against the Case labels. A letter with no matching label runs
    ''' no branch, only the ViewState capture and the save calls at the end. Passing blnFrmShowMsg
    ''' as True suppresses every audit call and changes nothing else. No return value is assigned,
    ''' so the function hands back Nothing on every path.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Captures the last character of the tag before any branch rewrites it; Print ("P")
            ' and Execute ("E") read it back to restore the tag after their work. Example: a tag
            ' of "V" is saved as "V", Print sets "P", prints, then sets "V" again. ViewState keeps
            ' the value across postbacks of this page.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' These four values are read once from the hidden query-string field and used to
            ' rebuild the redirect URLs as ACR, MID, SCR and MPT. Scr also prefixes the Session
            ' key that records a deferred action. The audit calls read MENUID again directly,
            ' which yields the same value as MId.
            Dim MId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim Scr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim MPg As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim ACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' Apart from "V" and "P", each branch has one shape: an optional audit row, then a
            ' deferral path when the tag reads "V", otherwise set the tag and run the action
            ' routine.
            Select Case Action
                Case "F" 'View/Verify/Authorise Confirmation purpose Handled when Confirmation tab clicked
                    If blnFrmShowMsg = False Then
                        ' The last argument labels the audit row; the "F" letter is recorded as
                        ' "Draft". The date passed is today's date formatted with
                        ' Global_asax.DateFormat, so the time of day is not included.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' This compares the whole tag with "V", whereas the value captured above looks
                    ' only at its last character, so a longer tag ending in V does not take this
                    ' path.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add overwrites any earlier value under the same key, so only the
                        ' most recent deferred letter per screen id survives. Example: Scr "S1"
                        ' stores "F" under "S1CALLED".
                        Session.Add(Scr & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' State is saved before redirecting. Because the redirect passes False,
                        ' the response is not ended and execution continues, so the same two save
                        ' calls run a second time after End Select.
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            ' The child-page URL differs from the other one only by the trailing
                            ' "&CHILD=YES".
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' Draft passes True as the third argument, as Confirm does. Every other
                        ' FnChangeColValues call in this method passes False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    ' View has no deferral path. It always sets the tag to "V" itself, which is
                    ' the value the other branches test before taking their redirect path.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                Case "D" 'Delete Confirmation purpose Handled when Confirmation tab clicked
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If

                    ' Delete's deferral path matches Draft's apart from storing "D" in Session.
                    ' Otherwise ProcDeleteAction runs with the tag set to "D" and the False flag.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                    
                ' Add ("N") follows the same deferral shape. Outside it, the tag becomes "N"
                ' before ProcAddAction runs.
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    'Called Condition assigned on 28/04/2011
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()

                    End If
                    
                ' Modify ("M") follows the same shape, running ProcEditAction when the tag is not
                ' "V".
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                ' Cancel ("Z") is the only branch that can end early instead of reaching the save
                ' calls after End Select.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If

                    ' With tag "V" on a main page, the redirect is followed by Exit Function, so
                    ' the trailing save calls are skipped; the state was already saved just above.
                    ' On a child page with tag "V", no redirect is made: the tag becomes "Z",
                    ' state is saved, and control drops to the child handling below.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'Cancel/Discard Clicked in Confirmation purpose Handled when Confirmation tab clicked
                        Session.Add(Scr & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If

                    ' On a child page Cancel never calls ProcCancelAction. ProcBtnUp runs,
                    ' Session("BtnTriggered") is set to "BtnUp", and the method exits without the
                    ' final saves. If the tag was not "V", this path leaves the tag unchanged.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If

                ' Confirm ("C") mirrors Draft, including the True flag when ProcConfirmAction is
                ' run directly.
                Case "C" 'Confirm 
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approval ("A") and Reject ("R") below share the common shape and differ only in
                ' the audit label, the stored letter and the routine.
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If


                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If


                ' Clear empties the controls and dataset before anything else. The audit row, the
                ' deferral path and the final save calls therefore all run after the page data has
                ' been cleared.
                Case "L"
                    FnClearCtls()
                    FnClearDataset()
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                    ' Unlike the other branches, the tag is not set to "L" before ProcClearAction,
                    ' so it keeps its prior value.
                    ProcClearAction()

                    End If

                ' Print has no deferral path and runs even when the tag reads "V". The tag is "P"
                ' only while ProcPrintAction runs.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' Restores the character captured into ViewState at the top of the method. If
                    ' ProcPrintAction throws, this restore is skipped and the tag stays "P",
                    ' because the Catch only rethrows.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                ' History ("H"), GetDraft ("G") and GetUnauthorised ("U") follow the shared
                ' deferral shape with their own audit labels and routines.
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If

                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                ' Execute defers like the other actions when the tag reads "V".
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(Scr & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        Call AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MId & "&SCR=" & Scr & "&MPT=" & MPg & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' After ProcExecuteAction the tag goes back to the saved previous
                        ' character, as with Print. The redirect path above does not restore it
                        ' and leaves the tag as "E".
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If

            End Select
            ' Every branch reaches these calls except the two Cancel exits. On redirect paths this
            ' is the second call of each, because Response.Redirect with False lets execution
            ' continue.
            Call AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' Rethrows the original exception with its stack trace intact, so callers see failures
            ' from the audit call or any Proc routine. Nothing is rolled back, so a tag changed
            ' before the failure stays changed.
            Throw
        End Try
    End Function

End Class
