' Dispatches a one-letter toolbar action for the page: it writes an audit entry, updates the
' operation tag column, and then either handles the action on this page through its Proc routine
' or saves state and redirects to the add page. The current tag, read through
' FnRtnColValue("evOprtnTag"), decides which path each code takes. The last character of that tag
' is kept in ViewState so that Print and Execute can put it back afterwards. Page context is read
' from the hidden query-string field and echoed into each redirect URL. Every path that does not
' exit early ends by pushing entity columns and dataset fields to storage and session, so the next
' request sees the updated tag.
Imports System.Web.Script.Serialization
Imports TTDataAccess
Imports TTtext
Imports TTDateWeb

Partial Public Class UL_BRSBillsDepDetails_Add
    Inherits System.Web.UI.Page

#Region "FunctionRegion"

    ''' <summary>
    ''' Action is the single-letter toolbar code: F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E. Any
    ''' other letter matches no case, so only the closing storage calls run. Setting blnFrmShowMsg
    ''' to True skips the audit entry that each case otherwise writes. The function has no Return,
    ''' so callers receive Nothing.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strMID, strSCRID, strMPTH, strACRGTH As String

            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If


            ' The last character of the tag is captured before any case changes it. P and E read
            ' it back to restore the mode. For example, a tag of "V" becomes "P" while
            ' ProcPrintAction runs and is reset to "V" afterwards.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' The four context values are parsed from the hidden field HdnPageQryStrVal and become
            ' the ACR, MID, SCR and MPT query parameters of every redirect below. strSCRID also
            ' prefixes the session key that records which action triggered the redirect.
            strMID = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strSCRID = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMPTH = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strACRGTH = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ' Most cases share one shape. First they write an audit entry. If the current tag is
            ' "V", they record the action under strSCRID & "CALLED", set the tag, save state and
            ' redirect to StrAddPageName. Otherwise they set the tag and run the action's Proc
            ' routine on this page.
            Select Case Action
                Case "F"
                    ' When blnFrmShowMsg is True, only the audit row is skipped; the rest of the
                    ' case runs the same way.
                    If Not blnFrmShowMsg Then
                        ' The audit entry uses the session's UNQID and evUsrId, the menu id, and
                        ' today's date formatted with Global_asax.DateFormat. Only the final label
                        ' differs between cases.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' The check reads the tag before this case changes it, so the branch depends
                    ' on the mode the page was in when the toolbar was used.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add overwrites any earlier value under this key, so only the
                        ' most recent redirected action for this screen id is kept.
                        Session.Add(strSCRID & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' State is saved before the redirect because the add page runs in a new
                        ' request and can only see what is in storage and session at this point.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' IsChildPage affects only the URL: a child page gets CHILD=YES appended
                        ' to the otherwise identical query string.
                        If IsChildPage Then
                            ' Redirect is called with False, so the response is not ended here.
                            ' Execution continues past End Select, and the storage calls at the
                            ' end of the function run a second time.
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            ' The URL has the form
                            ' StrAddPageName?ACR=rights&MID=menu&SCR=screen&MPT=path&SCRTYP=type.
                            ' Both + and & concatenate here because the operands are strings.
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft passes True as the third argument to FnChangeColValues, as Confirm
                        ' does. The other in-place cases call it with two arguments.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If


                ' View never redirects. It sets the tag, reopens the main page through
                ' ProcMainPgOpenAction and rebinds the grid with FnGridView.
                Case "V"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                    FnGridView()


                Case "D"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If

                Case "N"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                Case "M"
                    ' The grid is switched to modify mode before the tag check, so this runs on
                    ' both the redirect path and the in-place path.
                    FnGridProperty(GridOperation.Modify)
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel is the only case that leaves through Exit Function, which skips the
                ' closing storage calls.
                Case "Z"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' From view mode, a non-child page redirects and exits immediately. A
                        ' child page skips the redirect and falls through to the child handling
                        ' below, even though the tag has already been changed and state saved.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' On a child page, Cancel always ends with ProcBtnUp and the BtnTriggered
                    ' flag, whatever the tag was. Only a non-child page not in view mode sets the
                    ' tag and runs ProcCancelAction.
                    If IsChildPage Then
                        ProcBtnUp()
                        ' The flag is stored in session rather than ViewState, so it is visible to
                        ' whatever handles the next request in this session.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If


                Case "C"
                    ' Grid edits are pushed by FnGridUpdate before the audit and the tag check, so
                    ' they are applied on both the redirect path and the confirm path.
                    FnGridUpdate()
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Confirm, like Draft, passes True as the third argument before
                        ' ProcConfirmAction runs.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                Case "R"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If

                Case "L"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' In place, Clear runs ProcClearAction without changing the tag, unlike
                        ' the other in-place branches. The tag therefore keeps its earlier value.
                        ProcClearAction()
                    End If


                ' Print has no redirect branch. It sets the tag only for the duration of
                ' ProcPrintAction and then restores the value saved in ViewState, so the page
                ' returns to the mode it was in.
                Case "P"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' The ViewState value is an Object holding the single character saved at the
                    ' start, and it is passed straight back as the new tag value.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))

                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If

                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                Case "E"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" + strACRGTH & "&MID=" + strMID & "&SCR=" + strSCRID & "&MPT=" + strMPTH & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' In place, Execute restores the previous tag the same way Print does. The
                        ' redirect branch leaves the tag as "E", and that value is what the
                        ' closing storage calls persist.
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If

            End Select

            ' These calls run after every case except the Cancel exits, including after a
            ' redirect. This persists the tag and data set by the case for the next request.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch
            ' The bare Throw rethrows the caught exception unchanged, so callers see the original
            ' exception and stack trace.
            Throw
        End Try
    End Function
#End Region

End Class
