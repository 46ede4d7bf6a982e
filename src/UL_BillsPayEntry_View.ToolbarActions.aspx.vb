' Dispatches the toolbar actions of the bills-pay entry view page, one letter per action, to the
' page's handler routines. Every action in the Select writes an audit entry unless the call came
' from a message prompt. When the current operation tag is "V", most actions do not run here: the
' chosen letter is stored in session, the page state is saved and the browser is sent to the add
' page. Otherwise the tag is set to the action letter and the matching Proc routine runs. State is
' saved to storage and session after each action unless a branch exits early.
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TT.BO
Imports TT.DO
Imports System.Web.UI.Page
Imports WELNONOFRW.FRW
Imports WELNONO.DB_BRS
Imports WELNONO.Global_asax

Partial Public Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Action is the one-letter toolbar code and selects a Case below. blnFrmShowMsg is True when
    ''' the call comes back from a shown message; in that case each branch skips its audit insert,
    ''' so the same action is not audited twice. No return value is assigned. Letters that match no
    ''' Case only reach the final save calls.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Keeps the last character of the current operation tag in ViewState before any branch
            ' changes it. Print and Execute use it to put the tag back after their work, so a
            ' print from modify mode returns to modify mode.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' These four values come from the hidden query-string field and are used only to
            ' rebuild the query string (ACR, MID, SCR, MPT) when a branch redirects to the add
            ' page.
            Dim strIdenCode As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            ' strUnqPgRef is also the prefix of the session key "<SCR>CALLED", which carries the
            ' requested action letter across the redirect.
            Dim strUnqPgRef As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim strPgMode As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim strACR As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            Select Case Action
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' The last argument labels the audit row with the action name. Each Case
                        ' passes its own label, such as "Draft", "View" or "Delete".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Draft")
                    End If
                    ' From view mode the action is handed over to the add page instead of running
                    ' here. The letter is put in session, the tag is switched, the entity columns
                    ' and dataset fields are saved, and then the browser is redirected.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add overwrites an existing item with the same key, so a later
                        ' request replaces the letter stored by an earlier one.
                        Session.Add(strUnqPgRef & "CALLED", "F")
                        ' The tag is changed before AsgnEntColintoStorage runs, so the saved state
                        ' already carries the new action letter when the add page reads it.
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Passing False to Redirect leaves the response running. Execution
                            ' continues after the Select and saves storage and session a second
                            ' time.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If

                    Else
                        ' Draft and Confirm pass True as the third argument of FnChangeColValues.
                        ' Every other branch passes False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If


                ' View never redirects. It always sets the tag to "V" and reopens the main page
                ' through ProcMainPgOpenAction.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Delete")
                    End If
                    ' Delete follows the same view-mode handover as Draft. Outside view mode it
                    ' runs ProcDeleteAction on the current page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Add")
                    End If
                    ' Add from view mode is sent to the add page with "N" in session. Otherwise
                    ' ProcAddAction runs here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If
                ' Cancel differs from the other branches: in view mode only a page that is not a
                ' child redirects, and a child page falls through to the child handling below.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                            ' Leaving here skips the final save calls. That is harmless because
                            ' this branch already saved storage and session just before the
                            ' redirect.
                            Exit Function
                        End If
                    End If
                    ' On a child page, Cancel runs ProcBtnUp and records "BtnUp" in session
                    ' instead of cancelling. It exits before the final saves, so storage is not
                    ' written on this path after a redirect-free cancel.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' A page that is not a child and not in view mode sets the tag to "Z" and
                        ' runs the cancel routine, then reaches the saves below.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ' Confirm, like Draft, uses True in the tag change before its routine
                        ' runs.
                        ProcConfirmAction()
                    End If
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Approval")
                    End If
                    ' Approval, Reject, History, GetDraft, GetUnauthorised and Execute below all
                    ' repeat the same view-mode handover, each storing its own letter under the
                    ' "<SCR>CALLED" key.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        ' Outside view mode, Clear does not change the operation tag, so the page
                        ' stays in the mode it was in before the clear.
                        ProcClearAction()
                    End If
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' Only one character was stored in ViewState, so a longer earlier tag comes
                    ' back as its last character only.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "History")
                    End If
                    ' History from view mode is handed to the add page. Otherwise
                    ' ProcGetHistoryAction runs with the tag set to "H".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "GetDraft")
                    End If
                    ' GetDraft hands over from view mode. Otherwise it runs ProcGetDraftAction
                    ' with the tag set to "G".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "GetUnauthorised")
                    End If
                    ' GetUnauthorised follows the same pattern, with the letter "U" and
                    ' ProcGetUnauthorised.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strUnqPgRef & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strIdenCode & "&SCR=" & strUnqPgRef & "&MPT=" & strPgMode, False)
                        End If
                    Else
                        ' Execute behaves like Print outside view mode. The tag is "E" only while
                        ' ProcExecuteAction runs and then returns to the stored earlier letter, so
                        ' the page keeps its mode after the execute.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    End If
            End Select
            ' Runs after every branch that does not exit early, so any changes the Proc routines
            ' made to the tag or the fields are written back to storage and session. The redirect
            ' branches reach this point as well and save a second time.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function

End Class
