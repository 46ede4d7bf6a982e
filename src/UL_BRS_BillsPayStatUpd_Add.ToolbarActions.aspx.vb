' Turns a one-letter toolbar action code into page behaviour. FnToolbarActions reads the current
' operation tag through FnRtnColValue("evOprtnTag") and saves it in ViewState, then writes an
' audit entry naming the action. When the page is in view mode ("V"), most actions store the
' requested code in Session, save entity and dataset state, and redirect to StrAddPageName. In
' other modes they set the tag and call the matching Proc...Action handler on the current page.
' The operation tag, ViewState("PreTBAction") and the Session key built from the screen ID link
' the dispatcher to the handlers and to the page that is redirected to.
#Region "Imports"
Imports System.Web.UI
Imports TTUtils
Imports System.Web.UI.WebControls
Imports System
Imports System.Data.SqlClient
Imports TTDataType
Imports System.Web.HttpContext
Imports Microsoft.VisualBasic
#End Region
Partial Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page


#Region "Toolbar"

    ''' <summary>
    ''' Action is the toolbar code, such as "N", "M" or "P". When blnFrmShowMsg is True, every case
    ''' skips its audit insert but still does its state changes and handler call. An Action code
    ''' that matches no case only re-runs the two storage calls at the end of the Try block.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strMenuID, strScrID, strActID, strMPT As String
            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' The current tag's last character is saved before any branch changes the tag. The
            ' Print and Execute paths read it back to restore the mode they came from. For
            ' example, tag "M", then "P" while printing, then "M" again.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' The menu ID, screen ID, menu path and access rights are parsed from the hidden field
            ' HdnPageQryStrVal. The redirects use them to rebuild the query string as ACR, MID,
            ' SCR and MPT, so the target page gets the same context as this one.
            strMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strActID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            ' Each case has the same shape: an optional audit call, then a view-mode redirect
            ' branch or an in-place handler branch. "V", "P" and "Z" are the exceptions.
            Select Case Action
                ' The audit label for "F" is "Draft". The other cases pass their own labels, such
                ' as "View", "Delete" or "Add", in the same argument position.
                Case "F"
                    If Not blnFrmShowMsg Then
                        ' The audit record holds the session's UNQID, the literal "Screen", the
                        ' user ID, the menu ID and today's date formatted with
                        ' Global_asax.DateFormat.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' In view mode the action is not run here. The page hands off to
                    ' StrAddPageName instead.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen ID followed by "CALLED", with the action letter as
                        ' its value. For example, screen "S01" stores "S01CALLED" = "F". It is set
                        ' before the redirect so it is in Session when StrAddPageName is
                        ' requested.
                        Session.Add(strScrID & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The entity columns and dataset fields are saved before the redirect, so
                        ' the target page can work from the state already loaded here.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages get an extra "&CHILD=YES" on the query string. Apart from
                        ' that, the two redirect URLs are the same.
                        If IsChildPage Then
                            ' Passing False to Response.Redirect does not end the request.
                            ' Execution continues after the Select and runs the two storage calls
                            ' at the end of the Try block again.
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft passes True as a third argument to FnChangeColValues, and so does
                        ' Confirm. The other in-place branches call it with two arguments.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View has no redirect branch. It always sets the tag to "V" and reopens the main
                ' page in place, whatever the current tag is.
                Case "V"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                ' Delete follows the common pattern. From view mode it redirects with "D" stored
                ' in Session. Otherwise it sets the tag and calls ProcDeleteAction.
                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                ' Add ("N") follows the same pattern. In view mode it redirects. Otherwise it
                ' switches the tag to "N" and runs ProcAddAction on this page.
                Case "N"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                ' Modify ("M") stores "M" in Session and redirects from view mode. In other modes
                ' it calls ProcEditAction after setting the tag.
                Case "M"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel ("Z") branches differently from the rest, depending on whether this is a
                ' child page. On a non-child page in view mode it redirects and exits at once. On
                ' a child page it always ends in ProcBtnUp.
                Case "Z"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Only non-child pages redirect here. A child page in view mode still has
                        ' its Session key, tag and storage updated, then falls through to the
                        ' child-page block below.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                       "&MID=" & strMenuID & "&SCR=" & strScrID &
                                       "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                            ' Exit Function returns before the storage calls at the end of the Try
                            ' block run a second time, unlike the other redirect branches.
                            Exit Function
                        End If
                    End If
                    ' On a child page Cancel ends with ProcBtnUp rather than ProcCancelAction.
                    ' Session("BtnTriggered") is set to "BtnUp", and the function exits before the
                    ' tag is set again.
                    If IsChildPage Then
                        Call ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    End If
                    ' Only a non-child page outside view mode reaches this point. It sets the tag
                    ' to "Z" and runs the cancel handler.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcCancelAction()
                ' Confirm ("C") redirects from view mode. Otherwise it sets the tag with the extra
                ' True argument, the same as Draft, then calls ProcConfirmAction.
                Case "C"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                ' Approval ("A") and Reject ("R") follow the common pattern. Their audit labels
                ' are "Approval" and "Reject", and their handlers are ProcApprovalAction and
                ' ProcRejectAction.
                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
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
                        Session.Add(strScrID & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Clear ("L") redirects from view mode like the other actions.
                Case "L"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode Clear leaves the operation tag unchanged.
                        ' ProcClearAction runs under whatever mode the page was already in.
                        ProcClearAction()
                    End If
                ' Print has no redirect branch. The tag is "P" only while ProcPrintAction runs.
                Case "P"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' The tag goes back to the value saved in ViewState("PreTBAction") at the
                    ' start of the function, so printing does not leave the page in "P" mode.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                ' History ("H"), GetDraft ("G") and GetUnauthorised ("U") follow the common
                ' pattern. Each stores its letter under the screen's CALLED key before redirecting
                ' from view mode.
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                ' Outside view mode GetDraft sets the tag to "G" and calls ProcGetDraftAction.
                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                ' Outside view mode GetUnauthorised sets the tag to "U" and calls
                ' ProcGetUnauthorised.
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute ("E") redirects from view mode. Otherwise it behaves like Print: the tag
                ' is "E" only for the duration of ProcExecuteAction.
                Case "E"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrID & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strActID &
                                        "&MID=" & strMenuID & "&SCR=" & strScrID &
                                        "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' The saved previous tag is restored after execution. For example, a page
                        ' in "M" mode is back in "M" once ProcExecuteAction returns.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If

            End Select
            ' These calls run after every branch that does not exit early, including the redirect
            ' branches, because Redirect was called with False. Any tag change a handler made is
            ' then written to storage and Session.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
