' Maps a one-letter toolbar action code to a screen operation, writes an audit row for it, and
' moves the page's operation tag to match. The tag is read through FnRtnColValue and written
' through FnChangeColValues, so it is state shared by every branch. While the tag is "V", most
' actions save entity columns and dataset fields, record the requested letter in session, and
' redirect to StrAddPageName, where the action is replayed. Otherwise the matching Proc handler
' runs in place. The tag held before the call is kept in ViewState so that print and execute can
' put it back afterwards.
#Region "Namespace Imports"
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Security
Imports System.Xml.XPath
Imports TTUTILSPROCBS
Imports TTDateWeb
Imports TTDataAccess.ClsDBOps

#End Region

Partial Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page
#Region "Page Event FN Actions START"
    '**This function is used to replicate the postback actions
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' Action is a single letter that picks a Case below, and a letter with no Case only
        ' reaches the storage calls at the end. When blnFrmShowMsg is True, every audit insert is
        ' skipped but the action itself still runs.
        Try
            If blnFrmShowMsg = False And Strings.Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' This is captured before any branch changes the tag, so "P" and "E" can restore it
            ' later. For a one-letter tag such as "M", Strings.Right(…, 1) is "M" itself.
            ViewState("PreTBAction") = Strings.Right(FnRtnColValue("evOprtnTag"), 1)

            Dim strCtrlId As String
            Dim strPageName As String
            Dim strMPT As String
            Dim strACR As String
            ' These four values are read from the hidden query-string field and carried in the
            ' redirect URL, so the target page gets the same menu id, screen id, menu path and
            ' access rights.
            strCtrlId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' Most cases repeat one pattern: an optional audit row, then a branch on whether the
            ' page is in view mode ("V"), which decides between redirecting and calling the
            ' handler directly.
            Select Case Action
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' Each audit row uses today's date formatted with Global_asax.DateFormat
                        ' and a label naming the action, here "Draft".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Draft")
                    End If
                    ' The view-mode branch hands the action to the add page instead of acting
                    ' here.
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        ' The session key is the screen id followed by "CALLED" and holds the
                        ' action letter. For example, screen id S and action "F" store "F" under
                        ' "SCALLED".
                        Session.Add(strPageName & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' Entity columns and dataset fields are stored before redirecting so their
                        ' values outlive this request.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' Child pages add CHILD=YES to the query string, which is the only
                        ' difference between the two redirect URLs.
                        If IsChildPage Then
                            ' Passing False to Response.Redirect does not end the response, so
                            ' execution leaves the Select and also runs the storage calls at the
                            ' end of the Try.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' "F" and "C" are the only cases that pass True as the third argument of
                        ' FnChangeColValues; every other call passes False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' "V" has no view-mode check: the tag is always set to "V" and the main-page open
                ' handler runs, whatever the previous tag was.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "View")
                    End If
                    ' The tag is set before ProcMainPgOpenAction, so the handler already sees view
                    ' mode.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                ' Delete follows the shared pattern. Outside view mode, the tag becomes "D" before
                ' ProcDeleteAction runs.
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                ' Add follows the shared pattern with the letter "N".
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If
                ' Modify follows the shared pattern. Outside view mode, ProcEditAction runs with
                ' the tag set to "M".
                Case "M"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If
                ' Cancel differs from the other cases: the redirect happens only for non-child
                ' pages, and a child page always ends in ProcBtnUp instead of ProcCancelAction.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Cancel")
                    End If
                    ' In view mode the tag is changed to "Z" and storage is done even for a child
                    ' page, which then skips the redirect and falls through to the child-page
                    ' branch below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "Z")

                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                            ' Exit Function here skips the final storage calls, unlike the other
                            ' redirects, which fall through to them.
                            Exit Function
                        End If

                    End If


                    ' This is reached for a child page in either mode and for a non-child page
                    ' outside view mode. For example, a child page with tag "V" gets its tag set
                    ' to "Z" above, then runs ProcBtnUp and exits.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        ' The flag is set after ProcBtnUp. Exit Function then returns without the
                        ' final storage calls, so only the earlier view-mode branch stored
                        ' anything.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If

                ' Confirm follows the shared pattern, and like "F" it passes True to
                ' FnChangeColValues outside view mode.
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' The tag is set to "C" before ProcConfirmAction, so the handler runs with
                        ' the confirm tag in place.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval follows the shared pattern with the letter "A" and ProcApprovalAction.
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If
                ' Reject follows the shared pattern with the letter "R" and ProcRejectAction.
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                ' Clear follows the shared pattern in view mode only.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        ' Outside view mode the tag is not changed before ProcClearAction, so the
                        ' handler runs under whatever tag was already set.
                        ProcClearAction()
                    End If
                ' Print never redirects, even in view mode. It runs under a temporary "P" tag and
                ' then restores the earlier one.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' The restore relies on the ViewState value written at the top of this method,
                    ' so the print tag does not persist past this call.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ' History follows the shared pattern with the letter "H" and ProcGetHistoryAction.
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()


                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If



                ' GetDraft follows the shared pattern with the letter "G" and ProcGetDraftAction.
                Case "G"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                ' GetUnauthorised follows the shared pattern with the letter "U" and
                ' ProcGetUnauthorised.
                Case "U"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                ' Execute follows the shared pattern, except that the direct path restores the
                ' previous tag after the handler, in the same way as print.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format((Now.Date), Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strPageName & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strCtrlId & "&SCR=" & strPageName & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' The restore happens only when execute runs in place. In view mode the
                        ' tag stays "E" for the redirected page.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If
            End Select
            ' Every branch that does not exit early reaches this point, including the redirects.
            ' The entity columns and dataset fields are stored again, so any changes a handler
            ' made are kept.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch

            ' A bare Throw passes the exception up with its original stack trace.
            Throw
        End Try

    End Function
#End Region

End Class
