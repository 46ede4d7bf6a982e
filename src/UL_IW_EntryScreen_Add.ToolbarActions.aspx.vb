' Routes a single toolbar action letter to the page's handler for that action, as part of the
' UL_IW_EntryScreen_Add page class. FnToolbarActions reads the current operation tag from
' evOprtnTag and keeps its last character in ViewState. It pulls menu, screen, path and
' access-right values out of HdnPageQryStrVal, and it writes an audit record unless it is called
' with blnFrmShowMsg set. When the tag is "V", most actions park the letter in Session and
' redirect to StrAddPageName, carrying the page values in the query string. Otherwise the tag
' takes the action letter and the matching Proc routine runs. Entity columns and dataset fields
' are then pushed to storage and session, except on the Cancel paths that exit early.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Resources
Imports TTsetup
Imports OM_BRS
Imports DAL_BRS
Imports WELNONOFRW
Imports TTText
Imports WELNONO_ToolbarActions
Imports System.Web

Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page

#Region "TOOLBAR FN ACTION IMPL"
    ''' <summary>
    ''' Action is one of the single letters in the Select below. Any other letter matches no Case,
    ''' so only the ViewState capture and the two storage calls after End Select take effect. The
    ''' function declares no return type and never assigns a result, so it returns Nothing. Passing
    ''' blnFrmShowMsg as True suppresses every audit insert, and the actions themselves still run.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        Dim strScrCode As String
        Dim strParPageTabCode As String
        Dim strACRVal As String

        Try

            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' Only the last character of the tag is kept. For example, a tag of "M" stores "M".
            ' Print and Execute restore the tag from this value after their handlers run, so it
            ' must be captured here, before any Case changes the tag.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' strScrCode receives the MENUID entry and strMnuPgCode the SCRID entry. They go into
            ' the redirect query string as MID and SCR respectively, and strMnuPgCode also
            ' prefixes the Session key that records the called action.
            strScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim strMnuPgCode As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strParPageTabCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            ' The ACCESSRIGHTS entry is passed on unchanged as the ACR query value on every
            ' redirect below.
            strACRVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' Each Case that audits does so with the same call. It passes the session UNQID,
            ' "Screen", evUsrId, the MENUID entry, today's date formatted with
            ' Global_asax.DateFormat, and a label naming the action ("Draft", "View", "Delete" and
            ' so on).
            Select Case Action
                Case "F"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")

                    ' From view mode the action is not run on this request. The letter is stored
                    ' in Session under the SCRID value plus "CALLED", state is saved, and the
                    ' browser is sent to StrAddPageName with the same query values. Child pages
                    ' get an extra CHILD=YES.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add overwrites an existing item with the same name, so only the
                        ' latest requested letter is kept per screen. For example, SCRID "S1"
                        ' gives the key "S1CALLED" with value "F".
                        Session.Add(strMnuPgCode & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' Entity columns and dataset fields are saved before the redirect is
                        ' issued, so they are in place when the redirected request runs.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            ' Redirect is called with endResponse False, so the request is not
                            ' aborted. Execution continues past End Select, and the two storage
                            ' calls at the end of the Try run a second time with the same data.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        ' Draft passes True as the third argument to FnChangeColValues, and
                        ' Confirm does the same. View and Cancel pass False, and the other actions
                        ' omit it, so changing this argument changes behaviour per action.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()

                    End If


                ' View has no view-mode branch. It always sets its tag and opens the main page in
                ' place through ProcMainPgOpenAction, with no redirect.
                Case "V"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    FnChangeColValues("evOprtnTag", Action, False)

                    ProcMainPgOpenAction()


                ' Delete follows the same pattern: it redirects from view mode, and otherwise it
                ' sets the tag to "D" and calls ProcDeleteAction.
                Case "D"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)

                        ProcDeleteAction()

                    End If

                ' Add redirects from view mode. Otherwise it sets the tag to "N" before
                ' ProcAddAction, so the handler sees the new mode.
                Case "N"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                ' Modify redirects from view mode. Otherwise it sets the tag to "M" and calls
                ' ProcEditAction.
                Case "M"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel behaves differently from the other actions, and its paths depend on both
                ' view mode and whether this is a child page.
                Case "Z"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")

                    ' In view mode the state is stored as usual, but only a non-child page
                    ' redirects. It then leaves through Exit Function and skips the final storage
                    ' calls that the other redirect paths repeat.
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strMnuPgCode & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                            Exit Function
                        End If
                    End If

                    'Only for Data Header Inside Child UserControl
                    If Me.IsChildPage Then
                        ' Every child page reaches here, whether or not it was in view mode.
                        ' ProcBtnUp runs, "BtnUp" is recorded in Session("BtnTriggered"), and the
                        ' function exits before the final storage calls.
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page outside view mode gets the tag "Z" and runs
                        ' ProcCancelAction.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If

                ' Confirm redirects from view mode. Otherwise it passes True to FnChangeColValues,
                ' as Draft does, before ProcConfirmAction.
                Case "C"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approval redirects from view mode. Otherwise it sets the tag to "A" and calls
                ' ProcApprovalAction.
                Case "A"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()

                    End If

                ' Reject redirects from view mode. Otherwise it sets the tag to "R" and calls
                ' ProcRejectAction.
                Case "R"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If

                ' Clear redirects from view mode like the others, with its letter "L" stored in
                ' Session.
                Case "L"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strMnuPgCode & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, Clear never changes evOprtnTag. The screen keeps
                        ' whatever mode tag it had when ProcClearAction runs, and the saved tag
                        ' after End Select is that same tag.
                        ProcClearAction()
                    End If

                ' Print runs in every mode and never redirects. The tag is "P" only while
                ' ProcPrintAction runs and is then restored from ViewState. For example, a tag of
                ' "M" becomes "P" and then "M" again.
                Case "P"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' ViewState holds only the last character, so the restored tag is that single
                    ' character even if the original tag was longer.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))

                ' History redirects from view mode. Otherwise it sets the tag to "H" and calls
                ' ProcGetHistoryAction.
                Case "H"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If


                ' GetDraft redirects from view mode. Otherwise it sets the tag to "G" and calls
                ' ProcGetDraftAction.
                Case "G"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                ' GetUnauthorised redirects from view mode. Otherwise it sets the tag to "U" and
                ' calls ProcGetUnauthorised.
                Case "U"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                ' Execute redirects from view mode. Outside view mode it works like Print: the tag
                ' is "E" only during ProcExecuteAction.
                Case "E"

                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strMnuPgCode & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Me.IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACRVal & "&MID=" & strScrCode & "&SCR=" & strMnuPgCode & "&MPT=" & strParPageTabCode & "&SCRTYP=" & Me.StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' The previous mode is restored after execution, so the screen returns to
                        ' the mode it had before. For example, "M" becomes "E" and then "M". The
                        ' view-mode branch above does not restore the tag.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If

            End Select
            ' These two calls run after every path except the two Cancel exits. That includes
            ' letters matching no Case and the view-mode redirects, which already saved once
            ' before redirecting.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch

            ' Throw without an argument rethrows the same exception with its original stack trace.
            ' Nothing is logged or undone here, so any storage or Session writes made before the
            ' failure remain.
            Throw

        End Try

    End Function
#End Region

End Class
