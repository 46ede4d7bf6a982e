' Handles the page's toolbar buttons, each identified by a one-letter action code, through a
' single dispatcher. For each code it writes a screen audit entry, unless the call comes from a
' message display. If the current operation tag is "V", it records the requested action in
' session, saves page state and redirects to the add page. Otherwise it updates the tag and calls
' the matching Proc handler. The "evOprtnTag" column value, ViewState "PreTBAction" and the
' session entries written by AsgnEntColintoStorage and AsgnDsfldsintoSession are the state that
' ties these steps together.
Imports TTUserManagementFRW.FRW
Imports TTDateWeb.DateWeb
Imports System.Data.OleDb
Imports TTExceptionHandler.clsExceptionHandler
Imports BRS_ACC_ODS.ODS
Imports BRS_ODS.ODS

Partial Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page

#Region "Toolbar Actions Forms Process"

    ''' <summary>
    ''' Dispatches one toolbar action code such as "F", "V" or "D". When blnFrmShowMsg is True, the
    ''' audit insert is skipped in every branch, but the rest of the branch's work still runs. No
    ''' Return is assigned, so callers always receive Nothing.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' Captures the last character of the operation tag before any branch overwrites it.
            ' The "P" branch, and the non-view "E" branch, use it to put the tag back after their
            ' handler runs.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' These four values come from the hidden field that holds the page's query-string
            ' data. They are reused to rebuild the redirect URL in every view-mode branch, so the
            ' add page gets the same menu id, screen id, menu path and access rights as this page.
            Dim strMID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim strSCRCDEV As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim strMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim strACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' An Action that matches no Case runs no branch, but the state saving after End Select
            ' still happens.
            Select Case Action
                ' Draft action. Its non-view path passes True as the third argument of
                ' FnChangeColValues; only this branch and the "C" branch do that.
                Case "F"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' In view mode the action is not handled on this page. The code stores the
                    ' action under the screen id plus "CALLED", persists the new tag and sends the
                    ' user to the add page to carry it out. For example, with SCR value S10 the
                    ' session key is S10CALLED and its value is "F".
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' State must be saved before redirecting so the add page can read the
                        ' updated tag and fields. Redirect is called with False, so the response
                        ' is not ended and execution continues down to the saving step after End
                        ' Select.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' Child pages get an extra CHILD=YES parameter. Apart from that, both URLs
                        ' are identical.
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View has no view-mode check: it always sets the tag to "V" and reopens the main
                ' page through ProcMainPgOpenAction.
                Case "V"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                ' Delete follows the same pattern. Outside view mode, the tag is set to "D" before
                ' ProcDeleteAction runs, so the handler sees the new tag.
                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                ' Add follows the same pattern. Outside view mode, ProcAddAction runs with the tag
                ' already set to "N".
                Case "N"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    ' The grid is switched to modify mode first, on every path of this branch.
                    ' That includes the view-mode redirect path and calls with blnFrmShowMsg True.
                    FnGridProperty(GridOperation.Modify)
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel departs from the common pattern, and the outcome depends on both the
                ' view-mode check and IsChildPage.
                Case "Z"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Only a non-child page redirects in view mode. A child page in view mode
                        ' has its tag set to "Z" and its state saved, then falls through to the
                        ' child handling below.
                        If IsChildPage = False Then

                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)

                            ' Leaving here skips the final saving step, which already happened
                            ' just above.
                            Exit Function
                        End If
                    End If
                    ' On a child page, cancel becomes ProcBtnUp and sets the "BtnTriggered"
                    ' session flag. The early exit skips the final save. Outside view mode, the
                    ' tag is left unchanged on this path.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else

                        ' A non-child page outside view mode sets the tag to "Z" and runs the
                        ' cancel handler.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                ' Confirm follows the common pattern, but its non-view path passes True to
                ' FnChangeColValues, like the "F" branch.
                Case "C"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval follows the common pattern: redirect in view mode, otherwise set the
                ' tag to "A" and run ProcApprovalAction.
                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                ' Reject follows the common pattern: redirect in view mode, otherwise set the tag
                ' to "R" and run ProcRejectAction.
                Case "R"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Clear follows the redirect pattern in view mode, but its other path differs from
                ' the rest.
                Case "L"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        ' The tag is not changed before clearing, so ProcClearAction runs under
                        ' the previous tag. For example, if the tag was "M", it stays "M".
                        ProcClearAction()
                    End If
                ' Print has no view-mode redirect. The tag is "P" only while ProcPrintAction runs.
                ' For example, if the tag was "V", it is "P" during printing and "V" again
                ' afterwards.
                Case "P"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restores the character saved at the start, so printing does not leave the
                    ' page in a different mode.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                ' History follows the common pattern. Outside view mode, ProcGetHistoryAction runs
                ' with the tag set to "H".
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                ' GetDraft follows the common pattern. Outside view mode, ProcGetDraftAction runs
                ' with the tag set to "G".
                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If


                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                ' GetUnauthorised follows the common pattern. Outside view mode,
                ' ProcGetUnauthorised runs with the tag set to "U".
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute redirects in view mode like the others. On that path the tag stays "E"
                ' for the add page.
                Case "E"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strSCRCDEV + "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strACR + "&MID=" + strMID + "&SCR=" + strSCRCDEV + "&MPT=" + strMPT + "&SCRTYP=" + StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Outside view mode, the tag is set back to its earlier value after
                        ' execution, the same way Print does it. For example, "M" becomes "E"
                        ' during ProcExecuteAction and then "M" again.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If

            End Select
            ' Runs after every branch except those that call Exit Function. Redirecting branches
            ' therefore save state twice: once before the redirect and again here after
            ' Redirect(..., False) returns.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try

    End Function

#End Region
End Class
