' Dispatches a one-letter toolbar action code for this page: each code writes a screen audit
' entry, sets the "evOprtnTag" column value and runs the matching Proc handler. When the page is
' currently showing a record in view mode (tag "V"), most codes take a different path. They store
' the requested code in session under the screen id plus "CALLED", persist the entity columns and
' dataset fields, and redirect to the add page, carrying the menu, screen, access-rights and
' screen-type values. The tag held before the action is kept in ViewState("PreTBAction") so that
' Print and Execute can put it back afterwards. After the Select, columns and fields are persisted
' again so the next postback starts from the updated state.
Imports TTControlsWeb
Imports BRS.OM_BRS
Imports BRS.DAL_BRS
Imports TTUtils.TextFile
Imports WELNONO.BRSCommonFunctions
Imports WELNONOFRW.FRW

Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page


#Region "Toolbar Actions"

    ''' <summary>
    ''' Action is the toolbar code, such as "N", "M" or "C", and blnFrmShowMsg = True suppresses the
    ''' audit insert for every case. The return value is never assigned, so callers always get
    ''' Nothing; the function is used for its side effects on ViewState, Session, the tag column and
    ''' the response. A code that matches no Case still reaches the two persistence calls at the
    ''' end.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object
        Try
            Dim pstrScrId As String
            Dim pstrMenuId As String
            Dim pstrAcrId As String
            Dim pstrMenuPartnerId As String
            Dim strTBValue As String
            If blnFrmShowMsg = False And Microsoft.VisualBasic.Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Right(..., 1) keeps only the last character of the current tag, e.g. "V" while
            ' viewing. This is saved before any case changes the tag, which is what lets Print and
            ' Execute restore the earlier mode.
            ViewState("PreTBAction") = Microsoft.VisualBasic.Right(FnRtnColValue("evOprtnTag"), 1)
            ' The four header values below all come from the same hidden field and are only used
            ' to rebuild the redirect query string when an action starts from view mode.
            pstrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) ''Retrieving Current Menu Id
            pstrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) ''Retrieving Screen Name
            pstrMenuPartnerId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            pstrAcrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            ' Codes compare case-sensitively as single characters; "n" would match nothing and
            ' only trigger the final persistence calls.
            strTBValue = Action
            Select Case strTBValue
                    '! Case : Draft !
                Case "F"
                    ' The same guard sits in front of each audit call. It lets a caller re-enter
                    ' the dispatcher, for example after a message prompt, without logging the
                    ' action twice.
                    If blnFrmShowMsg = False Then
                        ' The audit row records the session's unique id, the user id, the menu id
                        ' and today's date formatted with Global_asax.DateFormat. Only the date
                        ' part is written, so two clicks on the same day carry the same date
                        ' value.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        ' Draft writes the literal "F" here, while the other cases write Action;
                        ' inside this case the two are equal. Session.Add overwrites any earlier
                        ' value under the same screen id key, so only the latest requested action
                        ' is kept.
                        Session.Add(pstrScrId & "CALLED", "F")
                        ' The tag is switched before the columns are stored, so the stored state
                        ' already reflects the new action when the add page reads it.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' Entity columns and dataset fields are saved before redirecting because
                        ' the add page is a new request and can only rebuild the form from storage
                        ' and session.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages get "&CHILD=YES" appended. For example, ACR=X, MID=10,
                        ' SCR=S1 on a child page gives
                        ' StrAddPageName?ACR=X&MID=10&SCR=S1&MPT=...&SCRTYP=...&CHILD=YES.
                        If IsChildPage Then
                            ' Passing False as endResponse means the request is not aborted.
                            ' Execution leaves the Select and also runs the two persistence calls
                            ' after it, so storage is written twice on every redirect path.
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, True)
                        ' Outside view mode, Draft and Confirm are the only cases that pass True
                        ' as the third argument to FnChangeColValues; all other cases pass False.
                        ProcDraftAction()
                    End If
                ' View never redirects. It sets the tag to "V", reopens the main page data and
                ' rebinds the grid, which puts the page into the mode that later actions test for.
                Case "V"
                    '! Case : View !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()
                    FnGridView()
                ' Delete follows the common pattern: redirect with the code stored in session when
                ' in view mode, otherwise run ProcDeleteAction directly.
                Case "D"
                    '! Case : Delete !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If

                ' Add follows the same pattern. From view mode the add page receives "N" through
                ' the screen id "CALLED" session key rather than through the query string.
                Case "N"
                    '! Case : Add !

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If

                ' Edit sets the grid to modify mode before the audit check and before the
                ' view-mode test, so the grid property changes on both paths, including the
                ' redirect path.
                Case "M"
                    '! Case : Edit !
                    FnGridProperty(GridOperation.Modify)
                    ' The audit label for "M" is "Modify", not "Edit".
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If
                ' Cancel is the only case that can leave the function early, and its exits skip
                ' the final persistence calls.
                Case "Z"
                    '! Case : Cancel !
                    'Stage When System Returns a Warning-Starts
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' In view mode the code is stored and state persisted first. A child page then
                    ' falls through to the child branch below instead of redirecting.
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                            ' Exit Function is needed here because endResponse is False. Without
                            ' it, execution would continue into the cancel handler after the
                            ' redirect had been issued.
                            Exit Function
                        End If
                    End If

                    ' Child pages never reach ProcCancelAction. Cancel instead runs ProcBtnUp and
                    ' leaves a "BtnUp" marker in session, and the tag is not changed to "Z" on
                    ' this path.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    End If
                    ' Only a non-child page that was not in view mode reaches this line.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcCancelAction()

                ' Confirm pushes the grid's edits into its data with FnGridUpdate before anything
                ' else, so the values are captured even when the view-mode branch redirects.
                Case "C"
                    '! Case : Confirm !
                    FnGridUpdate()
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, True)
                        ' ProcConfirmAction runs after the tag has been set to "C" with the True
                        ' flag, the same flag combination used by Draft.
                        ProcConfirmAction()
                    End If


                ' Approval uses the common pattern with audit label "Approval" and
                ' ProcApprovalAction outside view mode.
                Case "A"
                    '! Case : Approval !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                ' Reject uses the common pattern with audit label "Reject" and ProcRejectAction
                ' outside view mode.
                Case "R"
                    '! Case : Reject !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                ' Clear is the only case whose non-view path does not touch the tag, so the page
                ' keeps whatever mode it was in while ProcClearAction runs.
                Case "L"
                    '! Case : Clear !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        ProcClearAction()
                    End If

                ' Print never redirects, even from view mode. The tag is "P" only while
                ' ProcPrintAction runs.
                Case "P"
                    '! Case : Print !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    ' This restores the tag saved at the start. For example, printing while in
                    ' view mode ("V") leaves the tag at "V" afterwards, so the next action still
                    ' takes its view-mode branch.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ' History uses the common pattern with audit label "History" and
                ' ProcGetHistoryAction outside view mode.
                Case "H"
                    '! Case : GetHistory !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "History")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If

                ' GetDraft uses the common pattern with audit label "GetDraft" and
                ' ProcGetDraftAction outside view mode.
                Case "G"
                    '! Case : GetDraft !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                ' GetUnauthorised uses the common pattern. Its handler name, ProcGetUnauthorised,
                ' has no "Action" suffix.
                Case "U"
                    '! Case : GetUnauthorised !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If
                ' Execute uses the common pattern, but outside view mode it also restores the
                ' earlier tag once the handler finishes.
                Case "E"
                    '! Case : Execute !
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    'Stage When System Returns a Warning-Starts
                    If FnRtnColValue("evOprtnTag") = "V" Then 'new method to check 
                        Session.Add(pstrScrId & "CALLED", Action)
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & pstrAcrId & "&MID=" & pstrMenuId & "&SCR=" & pstrScrId & "&MPT=" & pstrMenuPartnerId & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        'Stage When System Returns a Warning-Ends

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' As with Print, the tag goes back to the value saved in
                        ' ViewState("PreTBAction"). The restore happens only on the non-view path,
                        ' because the redirect path has already stored "E".
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If
            End Select
            ' These two calls run after every case except the early exits in Cancel. They make
            ' sure tag and field changes made by the handlers reach storage and session before the
            ' response ends.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' A bare Throw rethrows the original exception with its stack trace intact. No cleanup
            ' runs, so a handler that fails partway leaves the tag already changed and the final
            ' persistence calls skipped.
            Throw
        End Try
    End Function

#End Region

End Class
