' Handles a toolbar button press on this page by dispatching on a one-letter action code. Most
' actions first write a screen audit entry and then branch on the "evOprtnTag" column. In view
' mode ("V") they record the action in Session, store the page state and redirect to
' StrAddPageName, carrying the menu, screen and access-rights values in the query string. In any
' other mode they run the matching Proc routine in place. The action is written into "evOprtnTag"
' before AsgnEntColintoStorage and AsgnDsfldsintoSession run, so the stored state carries the new
' mode. ViewState("PreTBAction") keeps the prior mode so that Print and Execute can restore it.
Partial Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is a single letter that selects one Case below, and a letter with no matching Case
    ''' falls straight through to the final storage calls. When blnFrmShowMsg is True the audit
    ''' entry is skipped, but the branch logic still runs.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            'If you want code to be executed on confirming a message, write code 
            'in the below if block 
            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then


            End If
            ' Saves the last character of the current operation tag before any Case overwrites it.
            ' For example, if the tag is "M" when Print is pressed, the tag becomes "P" while
            ' printing and is then set back to "M" from this ViewState entry. Execute restores it
            ' the same way.
            Me.ViewState("PreTBAction") = Right(Me.FnRtnColValue("evOprtnTag"), 1)
            Dim strSessPageName As String
            Dim strSessModId As String
            Dim strSessMenuPrtcpnt As String
            Dim strACR As String

            ' The four header values are parsed out of the hidden field HdnPageQryStrVal. They are
            ' passed on unchanged as the MID, SCR, MPT and ACR query-string parameters of every
            ' redirect below. The screen id also forms the prefix of the Session key that records
            ' which action triggered the redirect.
            strSessModId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strSessPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strSessMenuPrtcpnt = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            ' Every Case except V and P follows the same shape: an audit entry, then either a
            ' redirect from view mode or a local Proc call.
            Select Case Action
                Case "F"
                    If Not blnFrmShowMsg Then
                        ' The last argument is the audit label for this action, and the date is
                        ' today's date formatted with Global_asax.DateFormat.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' In view mode the page hands off to the add page instead of acting here. If
                    ' the screen id is "X1", the Session key "X1CALLED" is set to "F". Session.Add
                    ' replaces any earlier value under that key, so only the latest action is
                    ' kept.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "F")
                        ' The tag must change before the two storage calls, so that the add page
                        ' reads the new mode and not "V".
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Passing False to Response.Redirect does not end the response.
                            ' Execution therefore continues past End Select, and the storage calls
                            ' at the end run a second time.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only actions that pass True as the third
                        ' argument when changing the tag outside view mode.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' View never redirects: it sets the tag to "V", reopens the main page and rebinds
                ' the grid.
                Case "V"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If

                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()
                    FnGridView()

                ' Delete follows the shared shape, and outside view mode it runs ProcDeleteAction
                ' on the current page.
                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                ' Add follows the shared shape, and outside view mode it runs ProcAddAction after
                ' setting the tag to "N".
                Case "N"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If

                Case "M"
                    ' The grid is switched to modify mode before the audit and before the
                    ' view-mode check, so this also happens on the redirect path.
                    FnGridProperty(GridOperation.Modify)
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                ' Cancel differs from the other actions: in view mode only a non-child page
                ' redirects, and it exits at once, skipping the final storage calls.
                Case "Z"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If

                    ' A child page in view mode still records "Z" and stores state here. It then
                    ' drops through to ProcBtnUp below instead of redirecting.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If

                    ' On a child page Cancel runs ProcBtnUp and marks Session("BtnTriggered") as
                    ' "BtnUp". The early exit skips the final storage calls. Outside view mode the
                    ' tag is left unchanged.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If


                Case "C"
                    ' Grid edits are pushed through FnGridUpdate first, before the audit, the
                    ' redirect or ProcConfirmAction can act on them.
                    FnGridUpdate()
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval follows the shared shape, and outside view mode it runs
                ' ProcApprovalAction.
                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                ' Reject follows the shared shape, and outside view mode it runs ProcRejectAction.
                Case "R"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                ' Clear follows the shared shape for view mode, but outside it the tag is not
                ' changed to "L".
                Case "L"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Because no FnChangeColValues call precedes this, the storage calls after
                        ' End Select save the tag as it was before Clear.
                        ProcClearAction()
                    End If


                ' Print never redirects and runs in whatever mode the page is in.
                Case "P"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If

                    ' The tag is "P" only while ProcPrintAction runs, and is then restored from
                    ' the value saved into ViewState at the start.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                ' History follows the shared shape, and outside view mode it runs
                ' ProcGetHistoryAction.
                Case "H"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If

                ' Get Draft follows the shared shape, and outside view mode it runs
                ' ProcGetDraftAction.
                Case "G"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                ' Get Unauthorised follows the shared shape, and outside view mode it runs
                ' ProcGetUnauthorised.
                Case "U"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                ' Execute follows the shared shape in view mode, but outside it the tag is
                ' temporary, as with Print.
                Case "E"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSessPageName & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strSessModId & "&SCR=" & strSessPageName & "&MPT=" & strSessMenuPrtcpnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' The mode saved at entry is put back, so after Execute the tag reads as
                        ' before the button was pressed, for example "M" again.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    End If

            End Select

            ' Every path that does not exit early stores the entity columns and dataset fields
            ' again. This keeps storage and Session in step with the tag as it stands after the
            ' action.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            Exit Function
        Catch ex As Exception
            ' Throw with no argument rethrows the caught exception with its original stack trace,
            ' so the caller sees the failure unchanged.
            Throw
        End Try
    End Function
End Class
