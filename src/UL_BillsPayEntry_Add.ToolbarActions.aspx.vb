' Dispatches a one-letter toolbar action code to the page routine for that operation. The current
' mode is kept in the "evOprtnTag" column value, and the mode before this call is kept in
' ViewState("PreTBAction"). Most cases first write an audit row, unless the call came with
' blnFrmShowMsg set. When the page is in view mode ("V"), the case records the new mode, stores
' the entry data through AsgnEntColintoStorage and AsgnDsfldsintoSession, sets a session marker
' and redirects to the add page with the header values rebuilt into the query string. Otherwise
' the matching Proc routine runs in place. After the dispatch the entry values are stored again,
' unless a branch leaves early with Exit Function.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Xml.XPath
Imports System.Math
Imports System.Web.Services
Imports VB = Microsoft.VisualBasic
Imports System.Web.Script.Services
Imports System.Web.Services.WebService
Imports TTUtils
Imports System.Xml.Serialization
Imports TTDataControls.TTServerControlToolbar
Imports WELNONOFRW.FRW
Imports OM_BRS
Imports TTDefaultValue.TTDefaultValue
Imports DAL_BRS

Partial Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

#Region "Toolbar Functions"

    ''' <summary>
    ''' Action is expected to be one of the letters F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E.
    ''' Any other letter matches no case, so only the two storage calls after the Select run.
    ''' Passing True for blnFrmShowMsg skips every audit insert below, while the action itself still
    ''' runs.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Sets the pre action
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' The four header values are read from the hidden field HdnPageQryStrVal and go
            ' unchanged into every redirect URL as ACR, MID, SCR and MPT. StrScrId also prefixes
            ' the session "CALLED" key.
            Dim StrModuleId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim StrScrMapTag As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim StrActionCode As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            Dim strBtnTriggered As String
            strBtnTriggered = Action
            ' Each case tests the tag as it stands at this point. The previous mode has already
            ' been copied to ViewState, so a case that overwrites the tag can still put it back,
            ' as Print and Execute do.
            Select Case strBtnTriggered

                ' Draft. From view mode it redirects; otherwise it switches the tag and saves the
                ' draft in place.
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' Now.Date drops the time part, so the audit row holds only the calendar
                        ' day, formatted with Global_asax.DateFormat. The last argument names the
                        ' operation and is the only part that differs between cases.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' In view mode the action does not run on this page. The new mode and the
                    ' entry data are stored, and the browser is sent to StrAddPageName.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add keys the pending action by screen id plus "CALLED". For a
                        ' screen id of "S01", the key is "S01CALLED" and the value is "F".
                        Session.Add(StrScrId & "CALLED", "F")
                        ' The tag is changed before the two storage calls, so those calls run with
                        ' the new mode already set.
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' Child pages get an extra CHILD=YES parameter. The rest of the URL is the
                        ' same in both branches.
                        If IsChildPage = True Then
                            ' Passing False to Response.Redirect does not end the request.
                            ' Execution goes on past the Select, and the trailing storage calls
                            ' run a second time.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Only Draft and Confirm pass True as the third argument here. Every other
                        ' FnChangeColValues call in this method passes False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View never redirects and never checks the current mode. It sets the tag to "V",
                ' the value every redirect branch in the other cases tests for, and opens the main
                ' page view directly.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                ' Delete has the same two paths. The redirect path sets the "CALLED" marker to
                ' "D", and the in-place path calls ProcDeleteAction.
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Even a page already in view mode is redirected here rather than deleting in
                    ' place.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                ' Add. From view mode the add page is requested with marker "N"; otherwise
                ' ProcAddAction runs on this page.
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If

                ' Modify. It mirrors Add, with marker "M" and ProcEditAction as the in-place
                ' routine.
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                ' Cancel departs from the common shape. For a child page in view mode, the tag and
                ' data are stored but no redirect happens, and control falls through to the
                ' child-page check below.
                Case "Z"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' Only a non-child page redirects here. Exit Function then skips the
                        ' trailing storage calls, unlike the redirect branches in the other cases.
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If

                    End If
                    ' Every child page ends here whatever its mode: it calls ProcBtnUp, records
                    ' "BtnUp" in Session("BtnTriggered") and exits without the trailing storage
                    ' calls. A child page outside view mode keeps its tag unchanged, because only
                    ' the view-mode branch set it to "Z".
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page that is not in view mode reaches ProcCancelAction.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If

                ' Confirm. Its redirect path matches the others, with marker "C".
                Case "C"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' As with Draft, the in-place path passes True to FnChangeColValues before
                        ' ProcConfirmAction runs.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval. It redirects with marker "A" from view mode, otherwise runs
                ' ProcApprovalAction.
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                ' Reject. It redirects with marker "R" from view mode, otherwise runs
                ' ProcRejectAction.
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                ' Clear. The redirect path sets the tag to "L" like the other cases.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' The in-place path never touches the tag, so ProcClearAction runs under
                        ' the current mode. A page in mode "M" stays "M" after Clear.
                        ProcClearAction()
                    End If
                ' Print never redirects and does not check for view mode. It runs in place from
                ' any mode.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag reads "P" only while ProcPrintAction runs.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' The tag is restored from the ViewState value saved at entry. A page in mode
                    ' "M" goes "M", then "P", then "M"; from view mode it returns to "V".
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                ' History. It redirects with marker "H" from view mode, otherwise runs
                ' ProcGetHistoryAction.
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If

                ' GetDraft. It redirects with marker "G" from view mode, otherwise runs
                ' ProcGetDraftAction.
                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                ' GetUnauthorised. It redirects with marker "U" from view mode, otherwise runs
                ' ProcGetUnauthorised.
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                ' Execute. The redirect path leaves the tag at "E" for the add page.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrActionCode & "&MID=" & StrModuleId & "&SCR=" & StrScrId & "&MPT=" & StrScrMapTag & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' On the in-place path the tag is "E" only during ProcExecuteAction.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' The tag is restored as in Print, so an Execute from mode "N" leaves the
                        ' page back in "N".
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If

            End Select
            '=============Assigning the values collected in edit control into storage table=============
            AsgnEntColintoStorage()
            ' These two calls run after every case that does not Exit Function, including the
            ' redirect branches. For in-place actions they capture the state the Proc routine
            ' left; for an unknown action letter they are the only work done.
            AsgnDsfldsintoSession()
            '=============Assigning the values collected in edit control into storage table=============

        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace, so failures
            ' from the Proc routines or the redirects reach the caller unchanged.
            Throw
        End Try

    End Function

#End Region 'Toolbar and Menu

End Class
