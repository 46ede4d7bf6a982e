' Handles the toolbar actions of a bills payable entry page and loads its captions. Most
' Proc…Action routines call a worker function and treat any return other than "-1" as failure. On
' failure they show a message page keyed by the current toolbar code in ToolTxt. On success they
' reload controls from the dataset, prefix that code onto HdnDynTlBrChange and set the
' ClrKeyFlds/ClrNonKeyFlds ViewState flags, which ProcClearAction reads later to decide what to
' empty. Browser-side effects such as focus, toolbar rebuild, the report window and OM tasks are
' produced by registering startup scripts under fixed keys, where the first registration of a key
' in a request is the one kept.
Imports System
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.HttpContext
Imports System.Xml
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW

Partial Public Class UL_BillsPayEntry_View : Inherits System.Web.UI.Page

    '&----------------------------------------Declarations-------------------------------
    ''' <summary>
    ''' Language passed to FNReadResource when the field captions are loaded.
    ''' </summary>
    Private strlang As String
    ''' <summary>
    ''' Only this class's field is used by ProcPrintAction; ProcClearOMTaskDS takes its own ByRef
    ''' parameter of the same name, which hides this field inside that routine.
    ''' </summary>
    Private dsFlds As DataSet ' dataset containing all the tbloadfield and tblscrctldef for the current screen
    ''' <summary>
    ''' When True, parent-frame controls are left alone by cancel, clear and add, and the main-page
    ''' redirect carries CHILD=YES.
    ''' </summary>
    Private IsChildPage As Boolean

    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    ''' <summary>
    ''' Carries the packed page values (menu id, screen id, menu path, access rights) that
    ''' FnRetPageHdnVal extracts throughout this class.
    ''' </summary>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As Global.System.Web.UI.WebControls.Label

    '&-------------------------------Main Processing-------------------------------

#Region "Declarations"

#End Region


#Region "Process Action For Processes Done after Clicking Tool Bar Buttons"
    '-------------------------------------------------------------------------------
    ' Name: ProcGetUnauthorised
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Descrption: Get the Data For Previously Authorised Record
    '-------------------------------------------------------------------------------
    Private Sub ProcGetUnauthorised()

        ' Shows a fetched record read-only: key, sub-key and non-key fields are disabled and only
        ' the buttons stay enabled.
        Try

            Dim RetVal
            RetVal = FnGetUnauthorised()
            ' RetVal is untyped, so this is a late-bound comparison; "-1" means success and
            ' anything else, including an error code, goes to the message page with the current
            ' toolbar code.
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' The newest toolbar code is prepended with a '#' separator, e.g. ToolTxt "V" and a
            ' previous value "X" give "V#X".
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ' Both flags False means a later ProcClearAction keeps the loaded key and non-key
            ' values.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            ' Registered under the "focus" key, which ProcClearAction checks so that its own focus
            ' call does not replace this one.
            SetFocus("txtGetIt")

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcApprovalAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcApprovalAction()

        Try

            ' Approve, reject and confirm share this flow and differ only in the message code
            ' passed at the end (AP, R, CN).
            Dim RetVal
            RetVal = FnSaveValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ' Both flags True so the next clear empties key and non-key fields after the record is
            ' processed.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ' HdnErrMsgTxt is set to "-1" before the success message page is shown, matching the
            ' success code used by the worker functions.
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("AP", True)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcRejectAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcRejectAction()

        Try

            Dim RetVal
            ' Same flow as approval; only the message code "R" differs.
            RetVal = FnSaveValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("R", True)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcConfirmAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcConfirmAction()

        Try

            Dim RetVal
            ' Same flow as approval; only the message code "CN" differs.
            RetVal = FnSaveValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("CN", True)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcExecuteAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcExecuteAction()

        Try

            ' Unlike approval, execution does not reload from the dataset, touch the toolbar
            ' history or change the clear flags before showing "E".
            Dim RetVal
            RetVal = FnExecuteValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("E", True)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcPrintAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcPrintAction()

        Try

            Dim RetVal
            ' The report is opened only after FnPrintValues returns "-1"; otherwise the message
            ' page is shown and no window opens.
            RetVal = FnPrintValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If


            Dim objRow As DataRow
            Dim RptPath As String

            ' The report address comes from the first row of TBLCONTROLDEF; an empty table makes
            ' Rows(0) throw.
            objRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)

            ' A DBNull URL makes this conversion throw, and the exception is rethrown to the
            ' caller.
            RptPath = CType(objRow.Item("URL"), String)
            ' for generating the report
            ProcGenerateRpt(RptPath)


            objRow = Nothing
            FnFocusToFirstCtl()
        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcDeleteAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcDeleteAction()

        Try

            Dim RetVal
            ' Delete leaves the ClrKeyFlds/ClrNonKeyFlds flags as they were set by the previous
            ' action.
            RetVal = FnDeleteValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("D", True)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcCancelAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcCancelAction()

        Try

            ' Parent-frame fields are cleared only when this page is not running as a child page.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            ' The status-bar spans and their matching dataset columns are both blanked so the two
            ' stay consistent.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            ' Hides the XML display until another action shows it again.
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True

            ViewState("FocusToCtrl") = Nothing
            ' The session key is the screen id followed by "PrntTlBarAXN", e.g. screen "S01" gives
            ' "S01PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
            ' Restores the default OM task so that it becomes the current task group again.
            ViewState("OMTaskGroup") = ViewState("DefaultOMTask")
            ' In a late-bound comparison, Nothing compares equal to an empty string, so an unset
            ' or "" task group registers no script.
            If ViewState("OMTaskGroup") <> Nothing Then
                ' IsFromPB True registers the script under "DefaultOMTask" rather than "OMTask",
                ' so it does not collide with a task registered earlier in the same request.
                ProcRegStartOMTask(CType(ViewState("OMTaskGroup"), String), True)
            End If


            ' Blanks the task name column together with the control, dataset and key clearing
            ' below.
            FnChangeColValues("evTaskName", "", False)

            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)


        Catch
            Throw
        End Try

    End Sub


    '-------------------------------------------------------------------------------
    'Name: ProcClearAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Descrption: Clear All the Fields On The Screen
    '-------------------------------------------------------------------------------
    Private Sub ProcClearAction()

        Try

            ' An unset flag is Nothing, which converts to False here, so key fields are cleared
            ' only after an action has explicitly set the flag True.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus moves to the first key control only if no earlier step in this request has
                ' already registered a "focus" script.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If

            ' Add sets only this flag, so non-key fields are emptied while the entered keys
            ' remain.
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared whichever flags are set.
            FnClearDataset()

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcEditAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description: Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcEditAction()

        Try

            Dim RetVal
            ' Edit reuses FnRetValues, as add and main-page open do, and stops on any result other
            ' than "-1".
            RetVal = FnRetValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()
            ' For a record whose evRecModifiedStatus is "Y", "D|Y:" is inserted after the
            ' separator, e.g. ToolTxt "E" and previous "X" give "E#D|Y:X".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' Non-key fields are shown for editing, and both flags stay False so a clear keeps the
            ' record on screen.
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcAddAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcAddAction()

        Try

            Dim RetVal
            RetVal = FnRetValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            ' Non-key controls are emptied before FnRetriveFromDs fills them, so values from an
            ' earlier record are not carried into the new entry.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()

            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ' Keys stay and non-key fields are cleared on the next ProcClearAction.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcMainPgOpenAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description: Open the Main Page through Tool Bar Button
    '-------------------------------------------------------------------------------
    Private Sub ProcMainPgOpenAction()
        Dim MenuID As String
        Dim ScrCode As String
        Dim MnPt As String
        Dim StrAcr As String

        Try
            ' All four values come from the packed hidden field and are copied unchanged into the
            ' redirect query string.
            MenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            ScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            MnPt = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            Dim RetVal
            RetVal = FnRetValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' DoLdCMenu records whether the open succeeded: "N" here, "Y" just before the
                ' redirect.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Entity columns and dsFlds are stored before the redirect.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ViewState("DoLdCMenu") = "Y"

            If IsChildPage Then
                ' Passing False to Response.Redirect does not end the response, so the surrounding
                ' code keeps running. Example: page "P.aspx", ACR "A", MID "M1", SCR "S1", MPT "X"
                ' gives "P.aspx?ACR=A&MID=M1&SCR=S1&MPT=X&CHILD=YES".
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAcr & "&MID=" & MenuID & "&SCR=" & ScrCode & "&MPT=" & MnPt & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAcr & "&MID=" & MenuID & "&SCR=" & ScrCode & "&MPT=" & MnPt, False)
            End If


        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcViewPgOpenAction
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:Check the input validations and Show The Control Message
    '-------------------------------------------------------------------------------
    Private Sub ProcViewPgOpenAction()

        Try

            ' ToolTxt is forced to "V" before the toolbar rebuild and before it is prefixed into
            ' HdnDynTlBrChange, so the history starts with "V#".
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()

            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)

            ' View mode disables all main and sub controls but keeps the buttons usable.
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")


        Catch
            Throw
        End Try

    End Sub

#End Region


#Region "Procedures Related to Field Record Validation Purpose"

#End Region

#Region "for the Control Action"

#End Region


#Region "Checking for the Validation"

#End Region

#Region "Change State of Screen elements"

    '-------------------------------------------------------------------------------
    'Name: FnChangeToPreTBAction
    'Inputs:Toolbar Button Name with the Action defined to that Button
    'ReturnValues: String
    'Description:Change the Tool Bar Button
    '-------------------------------------------------------------------------------
    Private Sub FnChangeToPreTBAction()

        Try

            Dim strScript As String

            Dim strLclScrType As String

            ' A screen type saved in ViewState wins; otherwise it is "Y" when the page has a child
            ' page and "N" when it does not.
            If ViewState("ScrType") <> Nothing Then
                strLclScrType = CType(ViewState("ScrType"), String)
            Else
                If blnHasChildPage Then
                    strLclScrType = "Y"
                Else
                    strLclScrType = "N"
                End If
            End If

            ' The same trimmed value goes to HdnScrType and into the script, so the browser
            ' toolbar and the hidden field agree.
            HdnScrType.Value = Trim(strLclScrType)

            ' For screen type "N" the script runs objTB.Build('N') and then
            ' objTB.fnChangeTBBtn('N'), in that order.
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strLclScrType) & "');objTB.fnChangeTBBtn('" & Trim(strLclScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: SetFocus
    'Inputs:Control to be Focused
    'ReturnValues: String
    'Description:Set the focus to the Control
    '-------------------------------------------------------------------------------
    Private Sub SetFocus(ByVal ctrl As String)
        Dim strScript As String
        Try
            ' The control id is placed into the script unescaped, and focus is applied only when
            ' the element is not disabled.
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            ' Only the first "focus" registration in a request is kept, so the earliest SetFocus
            ' call decides where focus goes.
            RegisterStartupScript("focus", strScript)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcRegStartOMTask
    'Inputs: String - OMTask
    'ReturnValues: Nothing
    'Description: Assign the OM Task to Start. The Function of this task is to provide various
    'Operation to Start by clicking a Tool Bar and Radio buttons on the Page
    '-------------------------------------------------------------------------------
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)

        Try
            Dim strScript As String

            ' The task group text is inserted verbatim as the script body, so it must already be
            ' valid JavaScript.
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If

        Catch
            Throw
        End Try

    End Sub

#End Region

#Region "Other public procedures"

    '-------------------------------------------------------------------------------
    'Name: ProcClearOMTaskDS
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Descrption: Clear the Task Related property of each Row
    '-------------------------------------------------------------------------------
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)

        Try
            Dim i As Int32
            Dim objRow As DataRow
            ' Every TBLOMTASK row has its seven task columns blanked; the row count is unchanged,
            ' and an empty table does nothing.
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1

                objRow = dsFlds.Tables("TBLOMTASK").Rows(i)
                objRow("CTLID") = ""
                objRow("ENABLE") = ""
                objRow("VISIBLE") = ""
                objRow("READONLY") = ""
                objRow("ROWHIDE") = ""
                objRow("CLEARCTL") = ""
                objRow("FOCUSTOCTRL") = ""
                objRow = Nothing

            Next

        Catch
            Throw
        End Try

    End Sub
    '-------------------------------------------------------------------------------
    'Name: ProcAsgnCaptn
    'Inputs: Nothing
    'ReturnValues: Nothing
    'Description:
    '-------------------------------------------------------------------------------
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)

        Try

            Dim i As Int32
            ' The menu id length decides how many leading characters are stripped from each
            ' resource name below.
            Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim Objnodes As XmlNodeList
            Dim CheckNode As XmlNode
            Dim SearchString As String

            For i = 0 To DView.Count - 1

                ' Mid is 1-based and starts after the menu id plus one separator, e.g. menu "M01"
                ' and name "M01_Amount" give "Amount".
                SearchString = "DETAIL/Table[PageCtlName='" & Mid(DView(i).Item("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                CheckNode = xmlDoc.SelectSingleNode(SearchString)
                ' Names with no matching PageCtlName node are skipped, and only the first
                ' PageCtlCaption sibling is overwritten.
                If Not IsNothing(CheckNode) Then
                    Objnodes = CheckNode.ParentNode.SelectNodes("PageCtlCaption")
                    If Objnodes.Count > 0 Then
                        Objnodes.Item(0).InnerText = DView(i).Item("Value")
                    End If
                End If


            Next

        Catch
            Throw

        End Try

    End Sub
    '-------------------------------------------------------------------------------
    'Name: ProcGenerateRpt
    'Inputs: StrReportPath
    'ReturnValues: Nothing
    'Descrption: ProcGenerateRpt
    '-------------------------------------------------------------------------------
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)

        Try

            Dim strScript As String
            ' Backslashes are doubled because the path sits inside a JavaScript single-quoted
            ' string, e.g. "Rpt\a.aspx" becomes "Rpt\\a.aspx".
            StrReportPath = StrReportPath.Replace("\", "\\")
            ' Using the fixed window name OpenReport makes repeated prints reuse the same browser
            ' window instead of opening new ones.
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"

            RegisterStartupScript("OpenReport", strScript)

        Catch
            Throw
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    'Name: ProcAsgnValToCaptn
    'Inputs: xmlDoc as The xml Document
    'ReturnValues: Nothing
    'Descrption: To Assign The Caption values to the Respective Page Labels
    '-------------------------------------------------------------------------------
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)

        Try

            Dim strMenuId As String
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            ' Each label gets its text from FnAsgnCaptn, given the XML, an English default, the
            ' control suffix and the resource looked up under menu id + "_" + suffix, e.g.
            ' "M01_PGCaption".
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Payable Entry", "PGCaption", objTdll.FNReadResource(strMenuId & "_PGCaption", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strMenuId & "_Remarks", strlang, "CAPTION"))
            LVLBOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", objTdll.FNReadResource(strMenuId & "_OprtnID", strlang, "CAPTION"))
            LVLBPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PRDID", objTdll.FNReadResource(strMenuId & "_PRDID", strlang, "CAPTION"))
            LVLBAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strMenuId & "_AcctID", strlang, "CAPTION"))
            LVLBAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", objTdll.FNReadResource(strMenuId & "_AMT", strlang, "CAPTION"))
            LBPAToDt.Text = FnAsgnCaptn(xmlDoc, "To Date", "ToDt", objTdll.FNReadResource(strMenuId & "_ToDt", strlang, "CAPTION"))
            LVLBBRDID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "BRS ID", "BRDID_BRS_tInstrAcctLink", objTdll.FNReadResource(strMenuId & "_BRDID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LVLBBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(strMenuId & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LVLBInstrDt.Text = FnAsgnCaptn(xmlDoc, "Instrument Date", "InstrDt", objTdll.FNReadResource(strMenuId & "_InstrDt", strlang, "CAPTION"))
            LVLBInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", objTdll.FNReadResource(strMenuId & "_InstrAmt", strlang, "CAPTION"))
            LBPAFrmDt.Text = FnAsgnCaptn(xmlDoc, "From Date", "FrmDt", objTdll.FNReadResource(strMenuId & "_FrmDt", strlang, "CAPTION"))
            LVLBToWhomIssued.Text = FnAsgnCaptn(xmlDoc, "Issues to Whom", "ToWhomIssued", objTdll.FNReadResource(strMenuId & "_ToWhomIssued", strlang, "CAPTION"))
            LVLBIssuedBnk.Text = FnAsgnCaptn(xmlDoc, "Issued Bank", "IssuedBnk", objTdll.FNReadResource(strMenuId & "_IssuedBnk", strlang, "CAPTION"))
            LVLBIssuedBr.Text = FnAsgnCaptn(xmlDoc, "Issued Branch", "IssuedBr", objTdll.FNReadResource(strMenuId & "_IssuedBr", strlang, "CAPTION"))
            LTXTBRSAcctId.Text = FnAsgnCaptn(xmlDoc, "BRS Account ID", "BRSAcctId", objTdll.FNReadResource(strMenuId & "_BRSAcctId", strlang, "CAPTION"))
            LVLBInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", "InstrTypCd", objTdll.FNReadResource(strMenuId & "_InstrTypCd", strlang, "CAPTION"))
            LVLBInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument Number", "InstrNo", objTdll.FNReadResource(strMenuId & "_InstrNo", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strMenuId & "_BrID", strlang, "CAPTION"))
            LVLBBRDID.Text = FnAsgnCaptn(xmlDoc, "BRS ID", "BRDID", objTdll.FNReadResource(strMenuId & "_BRDID", strlang, "CAPTION"))
            LTXTBRSPrdID.Text = FnAsgnCaptn(xmlDoc, "BRS Product ID", "BRSPrdID", objTdll.FNReadResource(strMenuId & "_BRSPrdID", strlang, "CAPTION"))
            ' The account-details group label follows the same key pattern, using "AccountDetails"
            ' both as its default text and as its suffix.
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(strMenuId & "_AccountDetails", strlang, "CAPTION"))

        Catch
            Throw

        End Try

    End Sub

#End Region

End Class
