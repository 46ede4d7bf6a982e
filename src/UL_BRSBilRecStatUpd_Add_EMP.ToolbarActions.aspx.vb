' Runs one toolbar action for this page, chosen by a one-letter code, and keeps the page's
' operation mode in the column value "evOprtnTag" (read with FnRtnColValue, written with
' FnChangeColValues). For most codes, a page whose tag is "V" records the action in session,
' stores its state and redirects to StrAddPageName. Otherwise it runs the matching Proc routine in
' place. An audit entry is written first unless the caller passes blnFrmShowMsg = True. Every path
' except the two early exits in the cancel branch ends by calling AsgnEntColintoStorage and
' AsgnDsfldsintoSession.
Imports TTUtils
Imports TTUtils.CommonUtils
Imports TTUtils.CultureInfo
Partial Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

#Region "Functions"


#Region "ToolBar Actions"
    ''' <summary>
    ''' Action is matched exactly against the letters F, V, D, N, M, Z, C, A, R, L, P, H, G, U and
    ''' E. Any other value matches no Case, so it only updates ViewState and runs the two storage
    ''' calls at the end. Passing blnFrmShowMsg = True skips the audit call in every branch but
    ''' changes nothing else.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then

            End If
            ' Only the last character of the current tag is kept, and the print and execute
            ' branches restore it afterwards. For example, if the tag ends in "V", then after
            ' printing the tag goes from "P" back to "V". This is written before any branch
            ' changes the tag, so it always holds the mode the page was in on entry.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            Dim ScrCod As String
            Dim BPId As String
            Dim Mode As String
            Dim Acrion As String
            ' These four values are read from the hidden field's packed values and reused in every
            ' redirect URL below. Their names differ from the entries they hold: ScrCod gets
            ' MENUID and goes into MID, BPId gets SCRID and goes into SCR, Mode gets MENUPATH and
            ' goes into MPT, and Acrion gets ACCESSRIGHTS and goes into ACR.
            ScrCod = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            BPId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Mode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Acrion = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            ' Most branches follow one pattern: an optional audit entry, then a check of whether
            ' the page is in view mode ("V"). Print and view skip that check, and modify and
            ' confirm do grid work before it.
            Select Case Action
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' The audit entry carries the session's UNQID and evUsrId values, the
                        ' MENUID read again from the hidden field, and today's date (time dropped)
                        ' formatted with Global_asax.DateFormat. The last argument names the
                        ' action.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' This compares the whole tag with "V", while PreTBAction above keeps only the
                    ' tag's last character.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The session key is the screen id plus "CALLED"; for example, an SCR
                        ' value of "S1" gives the key "S1CALLED" with the value "F". This records
                        ' which toolbar action led to the redirect.
                        Session.Add(BPId & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed and the page state is stored before redirecting, so
                        ' the stored state already carries the new action letter.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' A child page adds "&CHILD=YES" to the query string. Apart from that,
                        ' both URLs are the same.
                        If IsChildPage = True Then
                            ' Passing False to Response.Redirect does not end the response, so
                            ' execution continues after the Select and runs the two storage calls
                            ' again before the page finishes.
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)
                        End If
                    Else
                        ' This call passes True as the third argument, as the confirm branch does;
                        ' the other branches call FnChangeColValues with two arguments.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View never redirects. It sets the tag to "V", reopens the main page content and
                ' then refreshes the grid, in that order.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If

                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                    FnGridView()
                ' Delete follows the shared pattern: from view mode it redirects with "D", and
                ' otherwise it runs ProcDeleteAction in place.
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If

                ' Add follows the same pattern with "N"; outside view mode the tag becomes "N"
                ' before ProcAddAction runs.
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    ' FnGridProperty(GridOperation.Modify) runs before the audit entry and the mode check, and it
                    ' runs even when blnFrmShowMsg is True.
                    FnGridProperty(GridOperation.Modify)
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    ' Outside view mode the tag becomes "M" before ProcEditAction runs.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel has its own exits. From view mode on a non-child page it redirects and
                ' leaves at once, which skips the final storage calls. On a child page it always
                ' ends in ProcBtnUp and leaves.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' A child page in view mode does not redirect here. It has already set the
                        ' tag to "Z" and stored state, and it continues to the child branch below.
                        If IsChildPage = False Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)
                            Exit Function
                        End If

                    End If
                    ' On a child page the cancel ends in ProcBtnUp and sets
                    ' Session("BtnTriggered") to "BtnUp". Exit Function then skips the final
                    ' storage calls, and when the page was not in view mode the tag is left
                    ' unchanged.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' Only a non-child page reaches ProcCancelAction, after its tag is set to
                        ' "Z".
                        ProcCancelAction()
                    End If
                Case "C"
                    ' The grid is updated first, before the audit entry and the view-mode check.
                    ' It runs whether or not the page then redirects, and even when blnFrmShowMsg
                    ' is True.
                    FnGridUpdate()
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approve and reject (below) follow the shared pattern with "A" and "R", running
                ' ProcApprovalAction or ProcRejectAction in place when the page is not in view
                ' mode.
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' From view mode, clear redirects like the other branches with "L".
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)
                        End If
                    Else
                        ' Unlike the other in-place branches, clear does not set the tag before
                        ' ProcClearAction, so the tag keeps its value from entry unless
                        ' ProcClearAction changes it.
                        ProcClearAction()
                    End If

                ' Print never redirects. The tag is "P" only while ProcPrintAction runs and is
                ' then set back to the last character saved in PreTBAction.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restoring the tag here means the final storage calls save the pre-print
                    ' mode, not "P".
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                ' History, get-draft ("G") and get-unauthorised ("U") use the shared pattern and
                ' run ProcGetHistoryAction, ProcGetDraftAction or ProcGetUnauthorised in place.
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' From view mode, execute redirects with "E". In place, it behaves like print: the
                ' tag is "E" only during ProcExecuteAction.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(BPId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType + "&CHILD=" + "YES", False)
                        Else
                            Response.Redirect(Me.StrAddPageName + "?ACR=" + Acrion + "&MID=" + ScrCod + "&SCR=" + BPId + "&MPT=" + Mode + "&SCRTYP=" + Me.StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' The tag is put back to the saved last character before the final storage
                        ' calls, so execute leaves the page in the mode it had on entry.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            ' This runs after every branch that does not exit early, including the view-mode
            ' branches that already made these calls before redirecting, so the stored state
            ' reflects any tag change made above.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ' Throw with no argument rethrows the same exception with its stack trace, so callers
            ' see exactly what the Proc routines or storage calls raised.
            Throw
        End Try
    End Function
#End Region


#End Region

End Class
