Imports System.Web.UI.Page


Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page


#Region "Global Variables Declaration"

#End Region

#Region "Controls"

#End Region

#Region "Procedures"

#Region "Procedure to Assign Enterprise Values"

    'Assign default values to Hidden ctrls
    Private Sub ProcAsgnEntValues()
        Try
            ' Positions 1, 2 and 3 of the packed hidden query value are the menu id, screen id and
            ' menu path. Position 4 holds the action.
            Me.HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Me.HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Me.tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            ' The bank and branch names are joined with "-".
            Me.tdBankName.InnerText = Session.Item("evBnkName") & "-" & Session.Item("evBrName")
            Me.LBLCmpName.Text = Session.Item("evCmpName")
            Me.tdPrdDesc.InnerText = Session.Item("evPrdDesc")
            ' The job role is shown in square brackets after the user id.
            Me.sbUsrPnl.InnerText = Session.Item("evUsrId") & "[" & Session.Item("evJobRole") & "]"
        Catch

            Throw
        End Try
    End Sub

#End Region

#Region "Procedure to Handle Tool Bar Actions"

    'Save button click event handler for detail table
    Private Sub ProcDraftAction()                     'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnSaveValues()
            ' "-1" is the success value here. Any other value shows the error message for the
            ' current toolbar code, and the screen state is left as it was.
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
            Else
                FnRetriveFromDs()
                ' The current toolbar code is put in front of the earlier value with "#", so it
                ' accumulates newest first. For example, ToolTxt "S" with an existing "A" gives
                ' "S#A".
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                ' Setting both flags to True makes the next ProcClearAction clear key and non-key
                ' fields alike.
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                ' The success value is stored before the message page is shown.
                Me.HdnErrMsgTxt.Value = "-1"
                ' Each action passes its own code to the success message: "F", "AP", "R", "CN",
                ' "E" or "D".
                FnShowMsgPage("F", True)                        'show save message
            End If
        Catch

            Throw
        End Try
    End Sub

    'History button click event handler for detail table
    Private Sub ProcGetHistoryAction()              'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnGetHistoryValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
                Exit Sub
            End If

            FnRetriveFromDs()
            Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
            ' Both flags are False, so a later Clear keeps the retrieved record on screen.
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)                        'Enable Non Key fields
            FnEnableBtnCtls(True)                    'Enable Tool Bar Buttons
            SetFocus("txtGetIt")                    'This line will move cursor to current control mentioned as passed parameter


        Catch

            Throw
        End Try
    End Sub

    'Draft button click event handler for detail table
    Private Sub ProcGetDraftAction()               'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnGetDraftValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
                Exit Sub
            End If
            FnRetriveFromDs()
            Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)                        'Enable Non Key fields
            FnEnableBtnCtls(True)                    'Enable Tool Bar Buttons

        Catch

            Throw
        End Try
    End Sub

    'Unauthorised button click event handler for detail table
    Private Sub ProcGetUnauthorised()               'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnGetUnauthorised()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
                Exit Sub
            End If
            FnRetriveFromDs()
            Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)                  'Disable Key fields
            FnEnableSubKeyCtls(False)                  'Disable Sub Key fields

            FnEnableBtnCtls(True)                    'Enable Tool Bar Buttons

            SetFocus("txtGetIt")                      'This line will move cursor to current control mentioned as passed parameter
        Catch

            Throw
        End Try
    End Sub

    'Save button click event handler for detail table
    Private Sub ProcApprovalAction()                     'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnSaveValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)                        'show save message
            End If
        Catch

            Throw
        End Try
    End Sub

    'Save button click event handler for detail table
    Private Sub ProcRejectAction()                     'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnSaveValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)                        'show save message
            End If
        Catch

            Throw
        End Try
    End Sub

    'Save button click event handler for detail table
    Private Sub ProcConfirmAction()                     'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnSaveValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
            Else

                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)                        'show save message

            End If
        Catch

            Throw
        End Try
    End Sub

    'Execute button click event handler for detail table
    Private Sub ProcExecuteAction()                     'Applicable for Parent Detl pan
        Try
            ' Execute does not reload from the dataset or change the clear flags, unlike the
            ' save-type actions.
            Dim strRetVal As Object = FnExecuteValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
            Else
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)                        'show execute message
            End If
        Catch

            Throw
        End Try
    End Sub

    'Print button click event handler for features pan
    Private Sub ProcPrintAction()
        Try

            Dim strRetVal As Object = FnPrintValues()                                           'First Execute the after save event
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
            Else
                ' The report URL comes from the first row of TBLCONTROLDEF. If that table has no
                ' rows, Rows(0) throws.
                Dim dtrTblCtlMst As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)            'to open report in new window
                ProcGenerateRpt(dtrTblCtlMst.Item("URL"))
                dtrTblCtlMst = Nothing
                FnFocusToFirstCtl()
            End If

        Catch

            Throw
        End Try
    End Sub

    'Delete button click event handler for detail table
    Private Sub ProcDeleteAction()                     'Applicable for Parent Detl pan
        Try
            Dim strRetVal As Object = FnDeleteValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
            Else
                FnRetriveFromDs()
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
                Me.HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)                        'show delete message
            End If

        Catch

            Throw
        End Try
    End Sub

    'Cancel button click event handler for detail table
    Private Sub ProcCancelAction()                      'Applicable for Parent Detl pan
        Try
            ' Parent-form controls exist only on a non-child page, so they are cleared only there.
            If IsChildPage = False Then
                FnClearParentFrmCtls()                  'Clear Parent Form Ctls
                FnClearParentFrmKeyCtls()               'Clear Parent Form Key Ctls
            End If
            ''clear following span fields
            Me.sbRecStatus.InnerText = ""                    'Record Status
            Me.sbRecModifiedStatus.InnerText = ""            'Record Modified Status
            Me.sbModifiedBy.InnerText = ""                   'Modified By
            Me.sbModifiedDate.InnerText = ""                 'Date Time

            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)

            Xml2.Visible = False

            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing

            ' The session key is the screen id followed by "PrntTlBarAXN", so only this screen's
            ' saved toolbar action is removed.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()                        'Clear the ctls of detail table
            FnClearDataset()                   'Clear dsfld dataset
            FnClearKeyCtls()                   'Clear detail table key fields
            FnShowNonKeyFlds(False, True)                        'Disable Non Key fields

        Catch

            Throw
        End Try
    End Sub

    'Clear button click event handler for detail table
    Private Sub ProcClearAction()                    'Applicable for Parent Detl pan
        Try
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()                    'Clear detail table key fields
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()       'Clear parent form key fields
                End If
                ' The default focus is applied only if no "focus" script was registered earlier in
                ' this request.
                If Me.IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()                     'Function to move cursor to class wise parent ctrl. This line will move cursor to current control mentioned as passed parameter
                End If
            End If
            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()                        'Clear the ctls of detail table
                If IsChildPage = False Then
                    FnClearParentFrmCtls()          'Clear parent Form Ctls
                End If
                If Me.IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()                     'Function to move cursor to class wise ctrl. This line will move cursor to current control mentioned as passed parameter
                End If
            End If
            ' The dataset is cleared whatever the two flags say.
            FnClearDataset()                   'Clear dsfld dataset
        Catch

            Throw
        End Try
    End Sub

    'Edit button click event handler for detail table
    Private Sub ProcEditAction()               'Applicable for Parent Detl pan
        Try
            Dim objRetVal As Object = FnRetValues()
            If objRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
                Exit Sub
            End If
            '' for  retrieving detail table values in the fields
            FnRetriveFromDs()
            'If record modify status is In Positive the it will not fire On Change Event
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                ' In this branch "D|Y:" follows the "#". For example, ToolTxt "E" with an existing
                ' "X" gives "E#D|Y:X".
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#D|Y:" & Me.HdnDynTlBrChange.Value
            Else
                Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
            End If
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)                        'Enable Non Key fields
            FnEnableBtnCtls(True)                    'Enable Tool Bar Buttons
            ' A value of "Y" disables the controls again after they were enabled, so the record
            ' stays read-only.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch

            Throw
        End Try
    End Sub

    'Add button click event handler for detail table
    Private Sub ProcAddAction()          'Applicable for Parent Detl pan
        Try
            Dim objRetVal As Object = FnRetValues()
            If objRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)      'Show Error Message
                Exit Sub
            End If
            'Clear the parent ctls
            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If
            'Clear the ctls
            FnClearCtls()                                     'Clear the ctls of detail table
            '' for  retrieving detail table values in the fields
            FnRetriveFromDs()
            Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
            ' After Add, a Clear keeps the key fields but empties the non-key fields.
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)                        'Enable Non Key fields
            FnEnableBtnCtls(True)                    'Enable Tool Bar Buttons
        Catch

            Throw
        End Try
    End Sub

#Region "Procedures for Main Page Open Event Handler"

    '(Add/Edit) on this (Main) Page open if (add/edit event for detail table) execute successfully then redirect to corresponding screen
    Private Sub ProcMainPgOpenAction()         'Applicable for Parent Detl pan
        Try
            Dim StrMId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)       'Variable to hold menu id
            Dim StrCurrScr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)   'Variable to hold screen id
            Dim StrMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)  'Variable to hold Menu Path
            Dim StrAction As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)    'Variable to hold Action From Querry String
            Dim objAddRetVal As Object = FnRetValues()                'Instantiating the action return value 
            If objAddRetVal <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)        'Show Error Message
                ' On failure, "N" stops the child menu from loading for this response.
                Me.ViewState("DoLdCMenu") = "N"             'Set this variable to No so that Child menu will not be loaded
                Exit Sub
            End If
            'Execute Add/Edit values for package type detl pan
            'for add/edit the extreme left column value to be passed should be of corresponding screens and not of this add/edit screen
            AsgnEntColintoStorage()                                                 'Assign Default Values to Storage
            AsgnDsfldsintoSession()                                               'Assign entire Dataset into Session
            'Assign Load child menu skip value
            Me.ViewState("DoLdCMenu") = "Y"             'Set this variable to Yes, so that child page menu will be loaded
            If IsChildPage = True Then
                ' Passing False to Redirect does not end the response at once, so the rest of the
                ' page lifecycle still runs after this call. Only child pages add CHILD=YES.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAction & "&MID=" & StrMId & "&SCR=" & StrCurrScr & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)    'Redirect child page
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAction & "&MID=" & StrMId & "&SCR=" & StrCurrScr & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)    'Redirect corresponding page
            End If

        Catch

            Throw
        End Try
    End Sub

#End Region

    'View button action for main page
    Private Sub ProcViewPgOpenAction()              'Applicable for Parent Detl pan
        Try
            ' View forces the toolbar code "V" before the toolbar is rebuilt, so HdnDynTlBrChange
            ' gets a "V#" prefix.
            Me.ToolTxt.Value = "V"
            FnChangeToPreTBAction()                   'Change Tool Bar according to pre action
            FnRetriveFromDs()
            Me.HdnDynTlBrChange.Value = Me.ToolTxt.Value & "#" & Me.HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)                     'Disable Non Key fields
            FnEnableCtls(False)                          'Disable ctls
            FnEnableSubCtls(False)                       'Disable Sub ctls
            FnEnableBtnCtls(True)                        'Enable Tool Bar Buttons
            SetFocus("txtGetIt")                         'This line will move cursor to current control mentioned as passed parameter
        Catch

            Throw
        End Try
    End Sub

    'change action of Preaction tb button on main page
    Private Sub FnChangeToPreTBAction()       'Applicable for all panels. The panel id passed as parameter
        Try
            Dim strTBScrType, strPageScript As String

            ' A screen type saved in ViewState wins. Otherwise "Y" means the page has a child page
            ' and "N" means it does not.
            If Me.ViewState("ScrType") <> Nothing Then
                strTBScrType = Me.ViewState("ScrType")
            ElseIf blnHasChildPage Then
                strTBScrType = "Y"
            Else
                strTBScrType = "N"
            End If
            ''for parent form buttons
            HdnScrType.Value = Trim(strTBScrType)
            ' The same type is passed to both Build and fnChangeTBBtn, and it matches the value
            ' just stored in HdnScrType.
            strPageScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strTBScrType) & "');" & _
            "objTB.fnChangeTBBtn('" & Trim(strTBScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strPageScript)

        Catch

            Throw
        End Try
    End Sub

    'Move cursor to current control
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strPageScript As String
            ' Focus is set only when the element is not disabled. The script key "focus" is what
            ' ProcClearAction checks, so a focus chosen earlier in the same request is not
            ' replaced by the default first-control focus.
            strPageScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            ' Only the first startup script registered under a given key is emitted, so a later
            ' SetFocus in the same request has no effect.
            RegisterStartupScript("focus", strPageScript)

        Catch

            Throw
        End Try
    End Sub

    'Register the OMTask object
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
            ' Separate keys let both the normal and the default task scripts be emitted in one
            ' request. strTaskGroup is written as the script body exactly as given.
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If

        Catch

            Throw
        End Try
    End Sub

    'Clear the OmTask OBJECT
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try

            ' Rows are kept and only these seven columns are blanked. The ByRef parameter hides
            ' the class field of the same name.
            For Count As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim dtrTblOMtask As DataRow = dsFlds.Tables("TBLOMTASK").Rows(Count)
                dtrTblOMtask.Item("CTLID") = ""
                dtrTblOMtask.Item("ENABLE") = ""
                dtrTblOMtask.Item("VISIBLE") = ""
                dtrTblOMtask.Item("READONLY") = ""
                dtrTblOMtask.Item("ROWHIDE") = ""
                dtrTblOMtask.Item("CLEARCTL") = ""
                dtrTblOMtask.Item("FOCUSTOCTRL") = ""
                dtrTblOMtask = Nothing
            Next


        Catch

            Throw
        End Try
    End Sub


    'assign the caption to the pagectl element from label table element
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As Xml.XmlDocument, ByVal DView As DataView)
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Try

            Dim PageCtlName As String
            For Count As Integer = 0 To DView.Count - 1
                PageCtlName = "DETAIL/Table[PageCtlName='" & Mid(DView(Count)("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                Dim xmlCtlNode As Xml.XmlNode = xmlDoc.SelectSingleNode(PageCtlName)
                If Not IsNothing(xmlCtlNode) Then
                    Dim NewNdLst As Xml.XmlNodeList = xmlCtlNode.ParentNode.SelectNodes("PageCtlCaption")
                    ' Only the first PageCtlCaption beside the matched PageCtlName is set. Names
                    ' with no matching node are passed over.
                    If NewNdLst.Count > 0 Then
                        NewNdLst.Item(0).InnerText = DView(Count)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim DsMnuDetl As DataSet = New DataSet                           'To Declare New Dataset to Hold Menu Details
            Dim relData As DataRelation
            Dim IntCount, IntCount1 As Integer
            Dim StrMenuDetlXml As String
            Dim StrMID As String
            Dim XmlDoc11 As Xml.XmlDocument = New Xml.XmlDocument()
            ' A MID in the query string takes precedence over position 1 of the packed hidden
            ' query value.
            If Request.QueryString("MID") <> "" Then                       'To Check For The Screen Id
                StrMID = Request.QueryString("MID")                        'Screen ID Is Extracted From Request.QueryString("MID") Query String
            Else
                StrMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)        'Screen ID Is Extracted From hdnPgQueryStr Hidden Ctrl
            End If
            ' The first argument joins the user id, the screen id, today's date in
            ' Global_asax.DateFormat, two spaces and the time of day into one string.
            DsMnuDetl = ObjOmMgr.FnGetChildMnuDetl(CType(Session.Item("evUsrId") + FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString, String), StrToolTxt, Session.Item("evUsrId"), StrMID, Session.Item("evJobRole")) 'Function Call To Retrieve Menu Details
            DsMnuDetl.DataSetName = "menubars"
            If DsMnuDetl.Tables.Count > 0 Then
                DsMnuDetl.Tables(0).TableName = "menus"

                ' A first column named "Exit" is how the menu source reports that there is no
                ' child menu. The control is hidden and nothing else is built.
                If DsMnuDetl.Tables(0).Columns(0).ColumnName = "Exit" Then       'To Hide Child Menu  If There Is No Child Menu
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If DsMnuDetl.Tables.Count > 1 Then                                   'Checking For Dataset Tables Count         If Dataset Retrieve Childmenu Data Then
                ' A second table with no rows also hides the menu, before any relation is created
                ' on it.
                If DsMnuDetl.Tables(1).Rows.Count = 0 Then                       'If Childmenu Dataset Row Count=0  Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                'Changes made for error coming when jobrole is so selected that only 1 row are retrieved in childmenu table in dsMnuDtl datset..
                DsMnuDetl.Tables(1).TableName = "items"
                ' The first relation is named "items", and the later ones are "items1", "items2"
                ' and so on. DataSet relation names must be unique, so these must not collide.
                relData = New DataRelation("items", CType(DsMnuDetl.Tables(0).Columns(0), DataColumn), CType(DsMnuDetl.Tables(1).Columns(0), DataColumn), True)
                DsMnuDetl.Relations.Add(relData)
                relData.Nested = True
            End If

            ' Table 1 is renamed again here, from "items" to "items1", so the level names are
            ' unique only until the string replace below merges them back.
            For IntCount = 1 To DsMnuDetl.Tables.Count - 1                                               'Loop Is Executed For Dataset Tables Count
                DsMnuDetl.Tables(IntCount).TableName = "items" + CType(IntCount, String)                 'Dataset Tables Name Is Changed
                ' The last table has no next level, so it gets no relation.
                If IntCount + 1 <= DsMnuDetl.Tables.Count - 1 Then
                    ' Each level links its second column to the next level's first column, while
                    ' the top link uses column 0 on both sides. With createConstraints True,
                    ' duplicate values in the parent column throw when the relation is added.
                    relData = New DataRelation("items" + CType(IntCount, String), CType(DsMnuDetl.Tables(IntCount).Columns(1), DataColumn), CType(DsMnuDetl.Tables(IntCount + 1).Columns(0), DataColumn), True)
                    DsMnuDetl.Relations.Add(relData)
                    ' Nested relations make GetXml write child rows inside their parent row's
                    ' element, which gives the menu its tree shape.
                    relData.Nested = True
                End If
            Next
            StrMenuDetlXml = DsMnuDetl.GetXml()                                                          'Dataset Is Converted To String Variable
            If DsMnuDetl.Tables.Count > 1 Then                                                           'If Dataset Contains More Than 1 Table Then
                For IntCount1 = 1 To DsMnuDetl.Tables.Count - 1                                          'Loop Is Executed For Dataset Tables Count
                    ' The pattern includes the closing ">", so "<items1>" cannot match
                    ' "<items10>". Every level therefore ends up under the single element name
                    ' "items", e.g. "<items2>" becomes "<items>". Start 1 and count -1 replace
                    ' every occurrence, and the binary compare is case-sensitive.
                    StrMenuDetlXml = Replace(StrMenuDetlXml, "<" + ("items" + CType(IntCount1, String)) + ">", "<" + ("items") + ">", 1, -1, CompareMethod.Binary) 'Replace Function Is Used To Replace <items...> WIth <items>
                    StrMenuDetlXml = Replace(StrMenuDetlXml, "</" + ("items" + CType(IntCount1, String)) + ">", "</" + ("items") + ">", 1, -1, CompareMethod.Binary) 'Replace Function Is Used To Replace </items...> With </items>
                Next
            End If
            ' With no tables, no XML is loaded, and the control keeps its earlier document and
            ' visibility.
            If DsMnuDetl.Tables.Count > 0 Then
                XmlDoc11.LoadXml(StrMenuDetlXml)
                Xml2.Document = XmlDoc11
                Xml2.Visible = True
            End If
        Catch

            Throw
        End Try
    End Sub

    '  Procedure to generate report
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so the path survives inside a single-quoted JavaScript
            ' string. For example, "C:\Rpt\a.aspx" is emitted as "C:\\Rpt\\a.aspx", which the
            ' browser reads back as the original.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strPageScript As String
            strPageScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes," & _
            "resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strPageScript)
        Catch

            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
