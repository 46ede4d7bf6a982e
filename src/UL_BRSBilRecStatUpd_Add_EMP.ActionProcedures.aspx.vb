' Holds the toolbar action procedures for a page that edits, authorises and prints records. Most
' actions follow one path: call a helper, treat the string "-1" as success, and on any other
' result show the message page with the trimmed action code from ToolTxt, then stop. On success
' they reload controls from the dataset with FnRetriveFromDs, prepend the action code to the
' HDNDynTlBrChange trail, and set the ViewState flags ClrKeyFlds and ClrNonKeyFlds, which
' ProcClearAction reads later. Client-side effects such as focus, toolbar rebuild, task scripts
' and report popups are emitted as startup scripts under fixed keys. Where a helper's result is
' empty or Nothing, only the unauthorised fetch handles it separately.
Imports TTDataAccess
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Data

Imports OM_BRS
Imports DAL_BRS

Partial Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

#Region "PROCEDURES"

#Region "Page Level Procedures"

    ''---------------------------------Assign Entity Values---------------------------------''

#Region "Assign Entity Values"

    '*********************************************************************************
    'Procedure:   ProcAsgnEntValues
    'Purpose:     Assign Entity values to the controls
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcAsgnEntValues()

        Try

            ' FnRetPageHdnVal pulls each value out of the packed HdnPageQryStrVal string by an
            ' EnumHdrEntities key, and the menu and screen IDs are kept in hidden fields so they
            ' come back on postback.
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            ' Session values are Objects, and & turns a missing one into an empty string. Bank "X"
            ' with branch "Y" shows "X-Y", and with neither set it shows just "-".
            tdBankName.InnerText = Session.Item("evBnkName") & "-" & Session.Item("evBrName")

            LBLCmpName.Text = Session.Item("evCmpName")
            tdPrdDesc.InnerText = Session.Item("evPrdDesc")
            ' Shows user and role as "id[role]", so user "U1" with role "R" shows "U1[R]".
            sbUsrPnl.InnerText = Session.Item("evUsrId") & "[" & Session.Item("evJobRole") & "]"

        Catch ex As Exception
            ' A bare Throw rethrows the original exception with its stack trace intact, and every
            ' procedure here uses the same pattern.
            Throw
        End Try

    End Sub
#End Region

    '--------------------------------------------- Page Validations ----------------------------------------------'

#Region "Page Validations"
#End Region

    '--------------------------------------------- Control Validations ----------------------------------------------'
#Region "Control Validations"
#End Region

    '--------------------------------------------- Control Events ----------------------------------------------'

    ''---------------------------------Procedures to support Page Events---------------------------------''

#Region "Procedures to support Page Events"

    '*********************************************************************************
    'Procedure:   ProcDraftAction
    'Purpose:     Copy values from controls to dataset in case of Draft 
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcDraftAction()

        Try
            ' The helper's result is an Object compared late-bound against the string "-1", which
            ' is the only value treated as success.
            Dim strErrMsg As Object
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                ' On failure the current action code is passed with False, and no flags, trail or
                ' controls are touched.
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' Prepends the action code and "#" to the trail, so code "F" over an existing "A"
            ' gives "F#A", and the value grows with each action.
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ' Both flags True make the next ProcClearAction empty both the key and the non-key
            ' controls after a draft is saved.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            ' HdnErrMsgTxt is set to "-1" first, then the success message page is shown with code
            ' "F".
            FnShowMsgPage("F", True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcGetHistoryAction
    'Purpose:     Get the history of a record based on the from date and todate given
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcGetHistoryAction()

        Try

            Dim strErrMsg As Object
            strErrMsg = FnGetHistoryValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ' Both flags False keep the fetched history record on screen if a clear runs
            ' afterwards.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            ' Registered under the key "focus", which ProcClearAction checks before it registers
            ' focus of its own.
            SetFocus("txtGetIt") 'txtGetIt control id varies accordingly for each screen

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcGetDraftAction
    'Purpose:     Get the record copied previously to Draft dataset
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcGetDraftAction()

        Try

            Dim strErrMsg As Object
            ' Same pattern as the history fetch, except FnShowNonKeyFlds gets True as its first
            ' argument.
            strErrMsg = FnGetDraftValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcGetUnauthorised
    'Purpose:     Get values added by other user/s that are not authorised and allow it to modify by loggedin user
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcGetUnauthorised()

        Try

            Dim strErrMsg As Object
            strErrMsg = FnGetUnauthorised()
            ' With late binding, Nothing equals both Nothing and the empty string, so either
            ' result exits silently with no message page and no change to the controls.
            If strErrMsg = Nothing Then
                Exit Sub
            ElseIf strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
            End If
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            ' Key and sub-key controls get False while the button controls get True, and the grid
            ' approval step runs only after these settings.
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            FnGridApprove()
            SetFocus("txtGetIt") 'txtGetIt control id varies accordingly for each screen

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcApprovalAction
    'Purpose:     For an authorisor/verifier to approve a record send by a user
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcApprovalAction()

        Try

            Dim strErrMsg As Object
            ' Approve, reject and confirm all call FnSaveValues and differ from ProcDraftAction
            ' only in the message code, here "AP".
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
            End If
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("AP", True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcRejectAction
    'Purpose:     For an authorisor/verifier to reject a record send by a user
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcRejectAction()

        Try

            Dim strErrMsg As Object
            ' Same flow as approval, but the success message code is "R".
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
            End If
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("R", True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcConfirmAction
    'Purpose:     For an authorisor/verifier to Confirm a record send by a user
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcConfirmAction()

        Try

            Dim strErrMsg As Object
            ' Same flow as approval, but the success message code is "CN".
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
            End If
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("CN", True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcExecuteAction
    'Purpose:     To execute a record entered by a user
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcExecuteAction()

        Try

            Dim strErrMsg As Object
            ' Execute neither reloads from the dataset nor changes the trail or the clear flags,
            ' so those keep whatever earlier actions set.
            strErrMsg = FnExecuteValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("E", True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcPrintAction
    'Purpose:     To print the currently viewed record in the screen
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcPrintAction()

        Try

            Dim drwSltd As DataRow
            Dim strErrMsg As Object

            ' The report URL is read only after the print helper returns "-1".
            strErrMsg = FnPrintValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            ' Uses the first row of TBLCONTROLDEF in dsFlds, so that table needs at least one row,
            ' and an empty table raises an exception that is rethrown.
            drwSltd = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ' The URL goes through ProcGenerateRpt, which opens it in a popup by a startup script.
            ProcGenerateRpt(drwSltd("URL"))
            drwSltd = Nothing
            FnFocusToFirstCtl()

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcDeleteAction
    'Purpose:     To delete a record
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcDeleteAction()

        Try

            Dim strErrMsg As Object
            strErrMsg = FnDeleteValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            ' Delete leaves the clear flags as earlier actions set them, and only the trail and
            ' message code "D" change.
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("D", True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcCancelAction
    'Purpose:     Proc done when user clicks the cancel button
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcCancelAction()

        Try

            ' Parent-frame controls are cleared only when this page is not a child page.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            ' Each status-bar label is blanked, and then the matching entity column is reset
            ' through FnChangeColValues, so display and stored value both become empty.
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ' Clears the stored focus target, and below it the per-screen session entry whose key
            ' is the screen ID plus "PrntTlBarAXN", so screen "S1" uses "S1PrntTlBarAXN".
            ViewState("FocusToCtrl") = Nothing
            'Clear any task group in the session in the case while save and print the
            'focus should not be set on parent menu page
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            ' Controls are cleared before the dataset, and key controls after it, and then
            ' FnShowNonKeyFlds is called with False and True.
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcClearAction
    'Purpose:     To clear all the controls on the screen
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcClearAction()

        Try

            ' ViewState returns Object, and a flag that was never set is Nothing, which does not
            ' equal True, so that group of controls is left alone.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus is set only if no script was registered under "focus" earlier in this
                ' request, so a focus set by an action keeps priority.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If

            'Clear Session information
            FnClearDataset()

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcEditAction
    'Purpose:     To enter the edit mode for a record to modify it
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcEditAction()

        Try

            Dim strErrMsg As Object
            ' Edit and add both start from FnRetValues with the same "-1" success test.
            strErrMsg = FnRetValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' A record whose modified status is "Y" gets "D|Y:" inserted after the "#", so code
            ' "M" over trail "A" gives "M#D|Y:A".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HDNDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HDNDynTlBrChange.Value
            Else
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)


            ' When HDNDisableAll is "Y", inputs and sub-controls are disabled after the buttons
            ' were enabled, which leaves a read-only view that keeps its buttons.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcAddAction
    'Purpose:     To enter the Add mode of the screen to add a new record
    'Date:        29-jun-2009
    '*********************************************************************************

    Private Sub ProcAddAction()

        Try

            Dim strErrMsg As Object
            strErrMsg = FnRetValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            ' Non-key controls, and parent-frame ones on a non-child page, are cleared before
            ' reloading, and the key fields stay in place.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ' Key fields survive a later clear, but non-key fields do not.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcMainPgOpenAction
    'Purpose:     For main pages that can be opened as a popup
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcMainPgOpenAction()

        Try
            Dim MenuID As String
            Dim Screen_ID As String
            Dim MenuPath As String
            Dim MainMenu As String
            Dim strErrMsg As Object

            MenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Screen_ID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            MenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            MainMenu = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            strErrMsg = FnRetValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ' DoLdCMenu records the outcome: "N" when loading fails and "Y" once the values
                ' are stored.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' On success the entity columns go to storage and the dataset fields go to session
            ' before the view-mode setup below runs.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            ProcViewPgOpenAction()

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcViewPgOpenAction
    'Purpose:     For view pages that can be opened as popup
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcViewPgOpenAction()

        Try
            ' Forces action code "V", so the toolbar script and the trail below use it, giving
            ' "V#" plus the earlier trail.
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' All input controls and sub-controls are disabled, and only the button controls are
            ' enabled.
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt") 'txtGetIt control id varies accordingly for each screen

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   FnChangeToPreTBAction
    'Purpose:     To change the toolbar buttons according to the action requested while opening the pages by pressing the keys
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub FnChangeToPreTBAction()

        Try

            Dim strTBScr As String, C_strScrType As String
            ' A ScrType stored in ViewState wins. Through late binding an empty string also counts
            ' as Nothing, and then the choice falls to blnHasChildPage, giving "Y" or "N".
            If ViewState("ScrType") <> Nothing Then
                C_strScrType = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                C_strScrType = "Y"
            Else
                C_strScrType = "N"
            End If
            HdnScrType.Value = Trim(C_strScrType)
            ' The chosen type is written into both client calls, so type "Y" emits
            ' objTB.Build('Y') followed by objTB.fnChangeTBBtn('Y').
            strTBScr = "<SCRIPT language='javascript'>objTB.Build('" & Trim(C_strScrType) & "');objTB.fnChangeTBBtn('" & Trim(C_strScrType) & "');</SCRIPT>"
            ' The fixed key means only the first registration in a request is emitted.
            RegisterStartupScript("ChangeToPreTBAction", strTBScr)

        Catch ex As Exception
            Throw
        End Try

    End Sub


    '*********************************************************************************
    'Procedure:   SetFocus
    'Purpose:     TO register the script setting the focus
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub SetFocus(ByVal ctrl As String)

        Try
            Dim strScript As String
            ' The client script focuses the element only when it is not disabled.
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            ' RegisterStartupScript ignores a second script with a key already used, so the first
            ' "focus" registered in a request wins.
            RegisterStartupScript("focus", strScript)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcRegStartOMTask
    'Purpose:     Register the task group given in the TBLOMTASK table of the active definition
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)

        Try
            Dim strScript As String
            ' The task group text is wrapped in script tags as it is, with no escaping.
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            ' The two keys let a default task script and a normal one both be emitted in the same
            ' response.
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcClearOMTaskDS
    'Purpose:     MOve the information from the control to be cleared to task dataset
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)

        Try
            Dim intRow As Integer

            ' Blanks the same seven columns in every TBLOMTASK row and keeps the rows themselves,
            ' so a table with zero rows is left unchanged.
            For intRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(intRow)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcAsgnCaptn
    'Purpose:     Procedure to Assign Captions to Each Control on the form
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)

        ' The menu ID length is needed to strip the prefix from each control name, and it is read
        ' before the Try.
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

        Try
            Dim XNodeList As XmlNodeList, XNode As XmlNode
            Dim intRow As Integer, selectString As String

            For intRow = 0 To DView.Count - 1
                ' Mid starts after the menu ID and one separator character, so with menu "M1" the
                ' name "M1_txtAmt" becomes "txtAmt", and the XPath matches PageCtlName 'txtAmt'.
                selectString = "DETAIL/Table[PageCtlName='" + Mid(DView.Item(intRow).Item("Name"), strMenuId.Length + 2) + "']/PageCtlName"

                ' SelectSingleNode returns the first match or Nothing, and names with no match are
                ' skipped.
                XNode = xmlDoc.SelectSingleNode(selectString)
                If Not IsNothing(XNode) Then
                    ' Only the first PageCtlCaption sibling gets the row's Value, and the XML
                    ' document is changed in place.
                    XNodeList = XNode.ParentNode.SelectNodes("PageCtlCaption")
                    If XNodeList.Count > 0 Then
                        XNodeList.Item(0).InnerText = DView.Item(intRow).Item("Value")
                    End If
                End If
            Next

        Catch ex As Exception
            Throw
        End Try

    End Sub

    'Procedure to build the menubar for the child menu in the case of a drilldown screen

    Private Sub ProcChildMenu(ByVal StrToolTxt As String)

        Try

            Dim ObjDataSet As New DataSet, ObjDataRelation As DataRelation
            Dim intTableCnt As Integer, itmCounter As Integer
            Dim MainMenu As String
            Dim strXml As String
            Dim xmlDoc As New XmlDocument
            Dim dtNow As Date
            Dim tsTimeOfDay As TimeSpan
            Dim tDate As Date
            Dim ln As Integer, ln2 As Integer

            ' A missing MID query value is Nothing, which equals "" here, so the menu ID from the
            ' packed hidden value is used instead.
            If Request.QueryString("MID") <> "" Then
                MainMenu = Request.QueryString("MID")
            Else
                MainMenu = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If

            tDate = Now()
            ' The first argument joins user ID, screen ID, the formatted date, two spaces and the
            ' current time of day, so it differs on each call.
            ObjDataSet = ObjOmMgr.FnGetChildMnuDetl(Session.Item("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(tDate.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), StrToolTxt, Session.Item("evUsrId"), MainMenu, Session.Item("evJobRole"))
            ' DataSetName becomes the root element of the XML built below.
            ObjDataSet.DataSetName = "menubars"

            If ObjDataSet.Tables.Count > 0 Then
                ObjDataSet.Tables(0).TableName = "menus"
                ' A first column named "Exit" hides the child menu and ends the build.
                If ObjDataSet.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False : Exit Sub
                End If
            End If

            If ObjDataSet.Tables.Count > 1 Then
                ' A second table with no rows also hides the menu.
                If ObjDataSet.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False : Exit Sub
                End If
                ObjDataSet.Tables(1).TableName = "items"
                ' The first columns of the two tables are linked with constraints, so parent keys
                ' in the first table must be unique. Nested relations make child rows appear
                ' inside their parent elements in the XML.
                ObjDataRelation = New DataRelation("items", ObjDataSet.Tables(0).Columns(0), ObjDataSet.Tables(1).Columns(0), True)
                ObjDataSet.Relations.Add(ObjDataRelation)
                ObjDataRelation.Nested = True
            End If

            intTableCnt = ObjDataSet.Tables.Count - 1
            ' Tables from index 1 are renamed "items1", "items2" and so on, and each links its
            ' second column to the first column of the next table. With three tables that gives
            ' menus to items1 and items1 to items2.
            For itmCounter = 1 To intTableCnt
                ObjDataSet.Tables(itmCounter).TableName = "items" + CStr(itmCounter)
                If itmCounter + 1 <= ObjDataSet.Tables.Count - 1 Then
                    ObjDataRelation = New DataRelation("items" + CStr(itmCounter), ObjDataSet.Tables(itmCounter).Columns(1), ObjDataSet.Tables(itmCounter + 1).Columns(0), True)
                    ObjDataSet.Relations.Add(ObjDataRelation)
                    ObjDataRelation.Nested = True
                End If
            Next

            strXml = ObjDataSet.GetXml
            If ObjDataSet.Tables.Count > 1 Then
                intTableCnt = ObjDataSet.Tables.Count - 1
                For ln2 = 1 To intTableCnt
                    ' Numbered tags are turned back into "<items>", so every nesting level uses
                    ' the same element name, for example "<items2>" becomes "<items>".
                    strXml = Replace(strXml, "<items" & CStr(ln2) & ">", "<items>")
                    strXml = Replace(strXml, "</items" & CStr(ln2) & ">", "</items>")
                Next
            End If

            ' With no tables the document is not loaded, and Xml2 keeps the visibility it had.
            If ObjDataSet.Tables.Count > 0 Then
                xmlDoc.LoadXml(strXml)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '*********************************************************************************
    'Procedure:   ProcGenerateRpt
    'Purpose:     To open the report generated by the screen to the user in a popup window
    'Date:        09-January-2011
    '*********************************************************************************

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)

        Try
            ' Backslashes are doubled so a Windows path survives inside the JavaScript string, so
            ' "C:\R\a.pdf" becomes "C:\\R\\a.pdf".
            StrReportPath = StrReportPath.Replace("\", "\\")
            ' The window name "OpenReport" makes the browser reuse the same popup for later
            ' reports.
            StrReportPath = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrReportPath)

        Catch ex As Exception
            Throw
        End Try

    End Sub

#Region "Declare Variables"

#Region "Control Variables"
    '*********************************************************************************
    'Procedure:   DeclareVariables
    'Date:        09-January-2011
    'Purpose:     Declare all control variables here
    '*********************************************************************************

#End Region

#End Region

#End Region

#End Region

#End Region

End Class
