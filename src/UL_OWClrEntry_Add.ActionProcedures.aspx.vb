' A page's toolbar actions each call a worker function and treat the string "-1" as success; on
' success they reload controls from the dataset, put the current toolbar code in front of
' HDNDynTlBrChange, and set the ViewState flags ClrKeyFlds and ClrNonKeyFlds. On failure they pass
' the trimmed toolbar code to FnShowMsgPage. ProcClearAction later reads those two flags to decide
' which controls to wipe, so each handler's flag values decide what the next clear removes. The
' remaining routines build client startup scripts (focus, report window, toolbar rebuild), turn
' child-menu data into nested XML for the Xml2 control, and fill label captions.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Web
Imports TTAdvTextBox
Imports ApplicationSessionManager

#Region " Partial Class UL_OWClrEntry_Add "

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

#Region "Procedure and Function"

#Region "Procedure"

#Region "Addtion to page"


#End Region

    ''' <summary>
    ''' Fills the header. Menu ID, screen ID and menu path are taken from the packed value in
    ''' HdnPageQryStrVal through FnRetPageHdnVal. Bank/branch, company, product and user[role] come
    ''' straight from session keys. A session key with no value joins as empty text in the &amp;
    ''' concatenations.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves a draft. On success the fields are reloaded and both clear flags are set True, so the
    ''' next ProcClearAction wipes key and non-key controls. Any other result reuses the toolbar
    ''' code as the message key.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Select Case FnSaveValues()
                Case "-1"
                    FnRetriveFromDs()
                    ' The current code goes in front of the previous value. For example, ToolTxt
                    ' "A" and an existing "B" give "A#B", so the latest action is always first.
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = True
                    ViewState("ClrNonKeyFlds") = True
                    HdnErrMsgTxt.Value = "-1" ' use as autopostback when any error
                    ' Each save-type handler passes its own literal code with True on success.
                    ' Every failure path passes the trimmed toolbar code with False instead.
                    FnShowMsgPage("F", True)

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)
            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves history. Both flags are set False so the loaded values survive the next clear.
    ''' SetFocus registers under the "focus" key, which ProcClearAction checks before it moves focus
    ''' itself.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Select Case FnGetHistoryValues()
                Case "-1"
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = False
                    ViewState("ClrNonKeyFlds") = False
                    FnShowNonKeyFlds(False, True)
                    FnEnableBtnCtls(True)
                    SetFocus("txtGetIt")

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same path as ProcGetHistoryAction, except that FnShowNonKeyFlds gets True as its
    ''' first argument and no focus script is queued.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Select Case FnGetDraftValues()
                Case "-1"
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = False
                    ViewState("ClrNonKeyFlds") = False
                    FnShowNonKeyFlds(True, True)
                    FnEnableBtnCtls(True)

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows non-key fields with both arguments False. It also passes False to FnEnableKeyCtls and
    ''' FnEnableSubKeyCtls, so the key and sub-key controls are disabled while the retrieved record
    ''' is displayed.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Select Case FnGetUnauthorised()
                Case "-1"
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = False
                    ViewState("ClrNonKeyFlds") = False
                    FnShowNonKeyFlds(False, False)
                    FnEnableKeyCtls(False)
                    FnEnableSubKeyCtls(False)
                    FnEnableBtnCtls(True)
                    SetFocus("txtGetIt")
                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same FnSaveValues call and success steps as ProcDraftAction. Only the message code
    ''' given to FnShowMsgPage differs.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Select Case FnSaveValues()
                Case "-1"
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = True
                    ViewState("ClrNonKeyFlds") = True
                    HdnErrMsgTxt.Value = "-1" ' use as autopostback when any error
                    FnShowMsgPage("AP", True)

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shares the save path with the draft and approval handlers and differs only in the message
    ''' code.
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Select Case FnSaveValues()
                Case "-1"
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = True
                    ViewState("ClrNonKeyFlds") = True
                    HdnErrMsgTxt.Value = "-1" ' use as autopostback when any error
                    FnShowMsgPage("R", True)

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shares the save path with the draft and approval handlers and differs only in the message
    ''' code.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Select Case FnSaveValues()
                Case "-1"
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = True
                    ViewState("ClrNonKeyFlds") = True
                    HdnErrMsgTxt.Value = "-1" ' use as autopostback when any error
                    FnShowMsgPage("CN", True)

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the save handlers, it neither reloads from the dataset nor changes HDNDynTlBrChange
    ''' or the clear flags. The flags therefore keep whatever the previous action set.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Select Case FnExecuteValues()
                Case "-1"
                    HdnErrMsgTxt.Value = "-1" ' use as autopostback when any error
                    FnShowMsgPage("E", True)

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcPrintAction()
        Try
            Select Case FnPrintValues()
                Case "-1"

                    ' Reads only the first row of TBLCONTROLDEF. The table must hold at least one
                    ' row with a URL value, or the exception is rethrown to the caller.
                    Dim dr As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                    ProcGenerateRpt(CStr(dr.Item("URL")))
                    dr = Nothing

                    FnFocusToFirstCtl()

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Reloads and records the toolbar code, but it leaves the clear flags as the previous action
    ''' set them.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Select Case FnDeleteValues()
                Case "-1"
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    HdnErrMsgTxt.Value = "-1" ' use as autopostback when any error
                    FnShowMsgPage("D", True)
                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen completely. Parent-frame controls are cleared only when this is not a
    ''' child page. The status-bar texts and their backing column values are blanked, and the child
    ''' menu is hidden. The per-screen toolbar session entry and the task group are dropped before
    ''' the controls, dataset and keys are cleared.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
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
            ViewState("FocusToCtrl") = Nothing
            ' The session key is built from the screen ID so each screen has its own slot. For
            ' example, screen ID "S1" gives the key "S1PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)

            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Clears only what the previous handler flagged. Focus moves to the first control only if no
    ''' "focus" script is already registered in this request, so a SetFocus call made earlier wins.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If

            ' Runs whatever the flags say, so the dataset is emptied even when no controls were
            ' cleared.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads a record for editing. When the column evRecModifiedStatus is "Y", "D|Y:" is inserted
    ''' after the separator. For example, ToolTxt "M" with a previous value "P" gives "M#D|Y:P".
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Select Case FnRetValues()
                Case "-1"
                    FnRetriveFromDs()
                    If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                        HDNDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HDNDynTlBrChange.Value
                    Else
                        HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    End If
                    ViewState("ClrKeyFlds") = False
                    ViewState("ClrNonKeyFlds") = False
                    FnShowNonKeyFlds(True, True)
                    FnEnableBtnCtls(True)
                    ' Runs after the buttons are enabled. When HDNDisableAll is "Y", the data
                    ' controls and sub-controls end up disabled while the buttons stay usable.
                    If HDNDisableAll.Value = "Y" Then
                        FnEnableCtls(False)
                        FnEnableSubCtls(False)
                    End If
                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Empties non-key controls before reloading, so the dataset values land in blank controls.
    ''' ClrKeyFlds is set False so the keys the user typed survive the next clear, while non-key
    ''' fields are still flagged for clearing.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Select Case FnRetValues()
                Case "-1"
                    If IsChildPage = False Then
                        FnClearParentFrmCtls()
                    End If

                    FnClearCtls()
                    FnRetriveFromDs()
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ViewState("ClrKeyFlds") = False
                    ViewState("ClrNonKeyFlds") = True
                    FnShowNonKeyFlds(True, True)
                    FnEnableBtnCtls(True)
                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)

            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the four query-string parts before the lookup so they can be forwarded. On success the
    ''' entity columns and dataset fields are stored first, so the target page can read them after
    ''' the redirect.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim StrMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim StrScreenID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim StrMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim StrACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            Select Case FnRetValues()
                Case "-1"
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ViewState("DoLdCMenu") = "Y"
                    ' Child pages get the extra CHILD=YES pair. Passing False to Redirect does not
                    ' end the response, so the rest of this request's page lifecycle still runs.
                    If IsChildPage Then
                        'passes StrACR to Child page becos this page may not be able to use via child menu
                        Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrOpenPageName & "?ACR=" & StrACR & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If

                Case Else
                    FnShowMsgPage(ToolTxt.Value.Trim(), False)
                    ' DoLdCMenu is "Y" only when the page is being redirected, and "N" after a
                    ' failed lookup.
                    ViewState("DoLdCMenu") = "N"
            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Forces ToolTxt to "V" before the toolbar rebuild script is registered. As a result
    ''' HDNDynTlBrChange starts with "V#". The fields are shown, but the data controls are disabled
    ''' and only the buttons stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()

            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    'fix for task 26926-13.1-Cancel button enable-19.06.2013
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strTBAction As String
            Dim strScrTyp As String
            ' Screen type comes from ViewState("ScrType") when it is set. Otherwise it is "Y" when
            ' blnHasChildPage is True and "N" when it is not. The trimmed value is stored in
            ' HdnScrType and passed to objTB.Build and objTB.fnChangeTBBtn in one startup script.
            If ViewState("ScrType") <> Nothing Then
                strScrTyp = ViewState("ScrType")
            Else
                If blnHasChildPage = True Then
                    strScrTyp = "Y"
                Else
                    strScrTyp = "N"
                End If
            End If
            HdnScrType.Value = Trim(strScrTyp)
            strTBAction = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strScrTyp) & "');objTB.fnChangeTBBtn('" & Trim(strScrTyp) & "');" & "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strTBAction)
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Function"

    ''' <summary>
    ''' The script focuses the element only when it is not disabled. A startup script key registers
    ''' only once per page, so the first SetFocus in a request decides focus, and later calls with
    ''' the "focus" key are ignored.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocusScript As String
            strFocusScript = "<SCRIPT language='javascript'>" & "if (document.getElementById('" & ctrl & "').disabled == false)" & "{document.getElementById('" & ctrl & "').focus()};" & "</SCRIPT>"
            RegisterStartupScript("focus", strFocusScript)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Wraps the given script text in script tags. Separate keys let both a default task script and
    ''' a normal one be registered in the same request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim StrTaskScrpt As String
            StrTaskScrpt = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", StrTaskScrpt)
            Else
                RegisterStartupScript("DefaultOMTask", StrTaskScrpt)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control-behaviour columns of each TBLOMTASK row but keeps the rows
    ''' themselves. The table must exist in the dataset.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim intLoop As Integer
            For intLoop = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim dr As DataRow = dsFlds.Tables("TBLOMTASK").Rows(intLoop)
                dr.Item("CTLID") = ""
                dr.Item("ENABLE") = ""
                dr.Item("VISIBLE") = ""
                dr.Item("READONLY") = ""
                dr.Item("ROWHIDE") = ""
                dr.Item("CLEARCTL") = ""
                dr.Item("FOCUSTOCTRL") = ""
                dr = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' For each view row, strips the menu ID and one more character from Name to get the page
    ''' control name. For example, with menu ID "M01" (length 3), Mid from position 5 turns
    ''' "M01_PrdID" into "PrdID". The first matching PageCtlCaption is then overwritten with Value,
    ''' and rows with no matching control are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Try
            Dim intRow As Integer
            Dim StrCtlName As String
            Dim objNodeList As XmlNodeList
            Dim objParentNode As XmlNode

            For intRow = 0 To DView.Count - 1
                ' The stripped name is placed inside single quotes in the XPath predicate.
                StrCtlName = "DETAIL/Table[PageCtlName='" & Mid(CStr(DView(intRow).Item("Name")), strMenuId.Length + 2) & "']/PageCtlName"
                objParentNode = xmlDoc.SelectSingleNode(StrCtlName)
                If Not IsNothing(objParentNode) Then
                    objNodeList = objParentNode.ParentNode.SelectNodes("PageCtlCaption")
                    If objNodeList.Count > 0 Then
                        objNodeList.Item(0).InnerText = DView(intRow).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the child menu. The MID query-string value takes priority over the hidden value. The
    ''' first call argument is the user ID, screen ID, formatted date, two spaces and time of day
    ''' joined together. The result is shaped into nested menus/items XML for Xml2.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim intTableLoop As Integer
            Dim strScrID As String
            Dim dsMenuDtls As New DataSet
            Dim DtRelMenu As DataRelation
            Dim xmlDoc As New XmlDocument
            Dim strGetXML As String
            Dim objOM As OM_MainPage

            If Request.QueryString.Item("MID") <> "" Then
                strScrID = Request.QueryString.Item("MID")
            Else : strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If

            objOM = ObjOmMgr
            dsMenuDtls = objOM.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), strScrID, Session("evJobRole"))

            dsMenuDtls.DataSetName = "menubars"                         '** Dataset name is customized for ChildMenu.
            '*********************************************************************************************************
            '** Renames the 1st table as "menus" and the 2nd table as "items" if table(1) exists and not empty.
            '*********************************************************************************************************
            If dsMenuDtls.Tables.Count > 0 Then
                dsMenuDtls.Tables(0).TableName = "menus"                '** 1st Table is named as "menus".
                ' A first column named "Exit" hides the menu and stops before any XML is built.
                If dsMenuDtls.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            '*********************************************************************************************************
            If dsMenuDtls.Tables.Count > 1 Then                         '** If 2nd tbl exists.
                ' An empty second table also hides the menu.
                If dsMenuDtls.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dsMenuDtls.Tables(1).TableName = "items"                '** 2nd Table is named as "items".
                ' Column 0 of "menus" is linked to column 0 of the second table. Setting Nested
                ' makes GetXml place each item inside its menu element.
                DtRelMenu = New DataRelation("items", dsMenuDtls.Tables(0).Columns(0), dsMenuDtls.Tables(1).Columns(0), True)
                dsMenuDtls.Relations.Add(DtRelMenu)
                DtRelMenu.Nested = True
            End If

            ' Table 1 is renamed again here, to "items1". Each table i is linked from its column 1
            ' to column 0 of table i+1. With four tables this gives menus, items1, items2 and
            ' items3, joined by the relations items, items1 and items2.
            For intTableLoop = 1 To dsMenuDtls.Tables.Count - 1         '** Renames remaining tables from "items1" onwards.
                dsMenuDtls.Tables(intTableLoop).TableName = "items" & intTableLoop
                If intTableLoop + 1 <= dsMenuDtls.Tables.Count - 1 Then '** Applies Relation if table(i+1) exists.
                    DtRelMenu = New DataRelation("items" & intTableLoop, dsMenuDtls.Tables(intTableLoop).Columns(1), dsMenuDtls.Tables(intTableLoop + 1).Columns(0), True)
                    dsMenuDtls.Relations.Add(DtRelMenu)
                    DtRelMenu.Nested = True
                End If
            Next
            '*********************************************************************************************************
            strGetXML = dsMenuDtls.GetXml
            ' Numbered tags are folded into plain "items" at every depth, for example "<items2>"
            ' becomes "<items>". Each match includes the closing bracket, so "<items1>" does not
            ' touch "<items10>".
            If dsMenuDtls.Tables.Count > 1 Then
                For intTableLoop = 1 To dsMenuDtls.Tables.Count - 1
                    strGetXML = Replace(strGetXML, "<items" & intTableLoop & ">", "<items>")    '** Changes <items1> to <items>.
                    strGetXML = Replace(strGetXML, "</items" & intTableLoop & ">", "</items>")  '** Changes </items1> to </items>.
                Next
            End If
            '*********************************************************************************************************
            If dsMenuDtls.Tables.Count > 0 Then
                ' When the service returns no tables, Xml2 is neither loaded nor hidden, so it
                ' keeps its previous visibility.
                xmlDoc.LoadXml(strGetXML)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If

        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so they survive inside the JavaScript string literal. For
            ' example, a\b becomes a\\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrBuildScript As String
            StrBuildScript = "<script language='javascript'>" & "window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" & "</script>"

            RegisterStartupScript("OpenReport", StrBuildScript)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            ' Each caption call passes the XML document, a default text, a control key, and a
            ' resource lookup in the current language keyed as menu ID plus "_" plus control key.
            ' For example, menu ID "M01" gives "M01_PrdID".
            Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            '* Register Your Caption which are set manually here **** START
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "OutwardClearEntry", "PGCaption", objTdll.FNReadResource(strMenuId + "_" + "PGCaption", strlang, "CAPTION"))

            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strMenuId + "_" + "PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strMenuId + "_" + "AcctID", strlang, "CAPTION"))
            LTXTBatchTotalAmount.Text = FnAsgnCaptn(xmlDoc, "BatchTotalAmount", "BatchTotalAmount", objTdll.FNReadResource(strMenuId + "_" + "BatchTotalAmount", strlang, "CAPTION"))
            LCBOInstrType.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", "InstrType", objTdll.FNReadResource(strMenuId + "_" + "InstrType", strlang, "CAPTION"))
            LTXTInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No", "InstrNo", objTdll.FNReadResource(strMenuId + "_" + "InstrNo", strlang, "CAPTION"))
            LTTDIssueDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Instrument Date", "IssueDate", objTdll.FNReadResource(strMenuId + "_" + "IssueDate", strlang, "CAPTION"))
            LTXTDrawername.Text = FnAsgnCaptn(xmlDoc, "Name", "Drawername", objTdll.FNReadResource(strMenuId + "_" + "Drawername", strlang, "CAPTION"))
            LTXTTxnAmount.Text = FnAsgnCaptn(xmlDoc, "Amount", "TxnAmount", objTdll.FNReadResource(strMenuId + "_" + "TxnAmount", strlang, "CAPTION"))
            LTXTDrawBankCode.Text = FnAsgnCaptn(xmlDoc, "BankCode", "DrawBankCode", objTdll.FNReadResource(strMenuId + "_" + "DrawBankCode", strlang, "CAPTION"))
            LTXTDrawBankBranchCode.Text = FnAsgnCaptn(xmlDoc, "BankBranchCode", "DrawBankBranchCode", objTdll.FNReadResource(strMenuId + "_" + "DrawBankBranchCode", strlang, "CAPTION"))
            LTXTTotamt.Text = FnAsgnCaptn(xmlDoc, "Total Amount", "Totamt", objTdll.FNReadResource(strMenuId + "_" + "Totamt", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strMenuId + "_" + "BrID", strlang, "CAPTION"))

            LTTDLodgementdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Lodgementdate", "Lodgementdate", objTdll.FNReadResource(strMenuId + "_" + "Lodgementdate", strlang, "CAPTION"))
            LTXTBatchID.Text = FnAsgnCaptn(xmlDoc, "BatchID", "BatchID", objTdll.FNReadResource(strMenuId + "_" + "BatchID", strlang, "CAPTION"))
            LCBOType.Text = FnAsgnCaptn(xmlDoc, "Type", "Type", objTdll.FNReadResource(strMenuId + "_" + "Type", strlang, "CAPTION"))

            '* Register Your Caption which are set manually here **** END
        Catch
            Throw
        End Try
    End Sub


#End Region

#End Region

End Class

#End Region
