' Runs the toolbar actions of a bills deposit details entry page and rebuilds the browser-side
' state that goes with each action. Most action handlers call a data function first: a result of
' "-1" takes the success path, and any other result shows the message page keyed by the current
' toolbar text. The success path reloads controls from the dataset, prefixes the toolbar text to
' HDNDynTlBrChange, and sets the ClrKeyFlds and ClrNonKeyFlds view-state flags that
' ProcClearAction reads later. Focus, toolbar, report and menu-task effects are sent as client
' scripts through RegisterStartupScript.
Imports TTControl

Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

    Private Sub ProcDraftAction()
        ' Draft save: on success, both clear flags are set to True, so the next ProcClearAction
        ' empties key and non-key fields, and the message page is shown with "F".
        Try
            Dim ErrVal
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' Each successful action puts the toolbar text in front of the earlier value, so
                ' the value grows: a ToolTxt of "A" over an existing "X" gives "A#X".
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetHistoryAction()
        ' Loads history values and keeps both clear flags False, so a later clear leaves the
        ' loaded fields in place.
        Try
            Dim ErrVal
            ErrVal = FnGetHistoryValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                ' Focus goes to txtGetIt, and only if that element is not disabled in the browser.
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetDraftAction()
        ' Same as the history load, but it calls FnShowNonKeyFlds with True as its first argument
        ' and does not set focus.
        Try
            Dim ErrVal
            ErrVal = FnGetDraftValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetUnauthorised()
        Try
            Dim ErrVal
            ErrVal = FnGetUnauthorised()
            ' A result equal to Nothing returns early and leaves the page untouched; in VB an
            ' empty string also compares equal to Nothing here.
            If ErrVal = Nothing Then Exit Sub
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                ' Key and sub-key controls are disabled after the load, and only the button
                ' controls are enabled.
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcApprovalAction()
        ' Approval, reject and confirm share the draft flow and differ only in the message code
        ' passed on success: "AP", "R" or "CN".
        Try
            Dim ErrVal
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcRejectAction()
        Try
            Dim ErrVal
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcConfirmAction()
        Try
            Dim ErrVal
            ErrVal = FnSaveValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcExecuteAction()
        ' Unlike the save actions, a successful execute neither reloads from the dataset nor
        ' changes the clear flags, so the next clear acts on whatever flags are already set.
        Try
            Dim ErrVal
            ErrVal = FnExecuteValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcPrintAction()
        Try
            Dim ErrVal
            ErrVal = FnPrintValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim rowCntrlVal As DataRow
                ' The report URL comes from the first row of TBLCONTROLDEF, so that table must
                ' hold at least one row or Rows(0) throws.
                rowCntrlVal = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(rowCntrlVal("URL"))
                rowCntrlVal = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcDeleteAction()
        ' Delete reloads from the dataset and shows "D", but it leaves the clear flags as they
        ' were.
        Try
            Dim ErrVal
            ErrVal = FnDeleteValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcCancelAction()
        ' Cancel resets the whole screen: parent-form controls (not on a child page), the
        ' status-bar texts and their matching column values, the child menu, the session toolbar
        ' entry and the task group.
        Try
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            ' The status-bar texts and the column values are blanked together so that later reads
            ' through the column values do not bring back the old record status.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing
            ' The session key is the screen id followed by "PrntTlBarAXN", so each screen holds
            ' its own entry.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcClearAction()
        ' Clearing is driven by the flags set by the last action; for example, after ProcAddAction
        ' only the non-key block runs.
        Try
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If

                ' Focus is set here only if no script is registered yet under the "focus" key that
                ' SetFocus uses, so a focus chosen earlier in the same request is kept.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared every time, whatever the flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcEditAction()
        ' Edit loads the record for change with both clear flags False.
        Try
            Dim ErrVal
            ErrVal = FnRetValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' When the record is marked modified ("Y"), "D|Y:" is inserted after the
                ' separator: a ToolTxt of "M" over "X" gives "M#D|Y:X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HDNDynTlBrChange.Value
                Else
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                End If
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' When HDNDisableAll is "Y", main and sub controls are disabled after the buttons
                ' have been enabled, which leaves a view-only screen.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAddAction()
        ' Add clears the current controls before loading from the dataset, then sets ClrKeyFlds to
        ' False and ClrNonKeyFlds to True, so a later clear keeps the key fields and empties the
        ' rest.
        Try
            Dim ErrVal
            ErrVal = FnRetValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                If Not IsChildPage Then FnClearParentFrmCtls()
                FnClearCtls()
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcMainPgOpenAction()
        ' Opening the main page: a failed load sets DoLdCMenu to "N"; success stores the entity
        ' columns and dsFlds, sets DoLdCMenu to "Y", then shows the page in view mode.
        Try
            Dim PageID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim ScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim ParentID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim PK As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            Dim ErrVal
            ErrVal = FnRetValues()
            If ErrVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Me.ViewState("DoLdCMenu") = "N"
            Else
                ' The storage and session writes happen before ProcViewPgOpenAction runs, which is
                ' the order the code requires.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                Me.ViewState("DoLdCMenu") = "Y"
                ProcViewPgOpenAction()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcViewPgOpenAction()
        ' ToolTxt is forced to "V" before the prefix is built, so HDNDynTlBrChange starts with
        ' "V#".
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            ' View mode disables main and sub controls but enables the buttons.
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
    Private Sub FnChangeToPreTBAction()
        ' The screen type comes from view state when it is set; otherwise it is "Y" if the page
        ' has a child page and "N" if not.
        Try
            Dim StrToolbar As String
            Dim ScrType As String
            Dim StrAXN As String()
            If Me.ViewState("ScrType") <> Nothing Then
                ScrType = Me.ViewState("ScrType")
            ElseIf blnHasChildPage Then
                ScrType = "Y"
            Else
                ScrType = "N"
            End If
            HdnScrType.Value = Trim(ScrType)
            ' With no view-state value and a child page, the script calls objTB.Build('Y') and
            ' then objTB.fnChangeTBBtn('Y').
            StrAXN = New String() {"<SCRIPT language='javascript'>objTB.Build('", Trim(ScrType), "');objTB.fnChangeTBBtn('", Trim(ScrType), "');</SCRIPT>"}
            StrToolbar = String.Concat(StrAXN)
            ' ASP.NET ignores a second registration under the same key, so within one request only
            ' the first toolbar script is emitted.
            RegisterStartupScript("ChangeToPreTBAction", StrToolbar)
        Catch
            Throw
        End Try
    End Sub
    Private Sub SetFocus(ByVal ctrl As String)
        ' ctrl must be the client id of an element on the page, or getElementById returns null in
        ' the browser. Because the key "focus" is fixed, the first SetFocus call in a request
        ' wins.
        Try
            Dim strFocus As String
            strFocus = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strFocus)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            ' strTaskGroup is inserted as raw script text, so it must already be valid JavaScript.
            Dim strOMTask As String = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"  'strTaskGroup saved in viewsate (means set in NxtBtn click)
            ' The two separate keys let a next-button task and a default task be registered in the
            ' same response without one hiding the other.
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strOMTask)  ' If call from nxtBtnClick
            Else
                RegisterStartupScript("DefaultOMTask", strOMTask)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        ' Blanks the seven task columns in every TBLOMTASK row and keeps the rows themselves. A
        ' table with zero rows leaves the data unchanged; a missing table throws.
        Try
            Dim intCnt As Integer
            Dim rowOMTask As DataRow
            For intCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                rowOMTask = dsFlds.Tables("TBLOMTASK").Rows(intCnt)
                rowOMTask("CTLID") = ""
                rowOMTask("ENABLE") = ""
                rowOMTask("VISIBLE") = ""
                rowOMTask("READONLY") = ""
                rowOMTask("ROWHIDE") = ""
                rowOMTask("CLEARCTL") = ""
                rowOMTask("FOCUSTOCTRL") = ""
                rowOMTask = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub
    'Replace caption from the collection
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As DataView)
        ' View names carry the menu id plus one separator character; Mid from length + 2 strips
        ' them: menu id "M12" with name "M12_BrID" gives "BrID".
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Try
            Dim Ictr As Integer
            Dim xmlNDPageCtl As System.Xml.XmlNode
            Dim strXPath As String
            For Ictr = 0 To DView.Count - 1
                strXPath = "DETAIL/Table[PageCtlName='" + Mid(DView(Ictr)("Name"), strMenuId.Length + 2) + "']/PageCtlName"
                xmlNDPageCtl = xmlDoc.SelectSingleNode(strXPath)
                ' Names with no matching DETAIL/Table node are skipped. Only the first
                ' PageCtlCaption under the matched node is changed.
                If Not IsNothing(xmlNDPageCtl) Then
                    Dim xmlList As System.Xml.XmlNodeList
                    xmlList = xmlNDPageCtl.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlList.Count > 0 Then
                        xmlList.Item(0).InnerText = DView(Ictr)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
    ''''''''''''''''''''''''For Child Menu'''''''''''''
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        ' Builds the child-menu XML for the Xml2 control from the dataset returned for the current
        ' toolbar action, user, screen and job role.
        Try
            Dim CHDds As New DataSet
            Dim dtrel As DataRelation
            Dim intVal As Integer
            Dim intCount As Integer
            Dim ScrID As String
            Dim Xmlstring As String

            'Creating a xmlDocumant for Child Menu
            Dim xmlDoc As New System.Xml.XmlDocument
            ' A non-empty MID query-string value takes priority over the menu id held in the
            ' hidden field.
            If Request.QueryString("MID") <> "" Then 'For Querystring
                ScrID = Request.QueryString("MID")
            Else
                ScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If
            ' The first argument joins the user id, the screen id, the formatted date, two spaces
            ' and the time of day into one string.
            CHDds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), ScrID, Session("evJobRole"))
            CHDds.DataSetName = "menubars"
            If CHDds.Tables.Count > 0 Then
                CHDds.Tables(0).TableName = "menus"
                ' A first column named "Exit" hides the menu and stops without building XML.
                If CHDds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If CHDds.Tables.Count > 1 Then
                ' A second table with no rows also hides the menu and stops.
                If CHDds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                CHDds.Tables(1).TableName = "items"
                ' These relations pass True to create constraints, so a child key with no parent
                ' row, or a duplicate parent key, makes Relations.Add throw.
                dtrel = New DataRelation("items", CHDds.Tables(0).Columns(0), CHDds.Tables(1).Columns(0), True)
                CHDds.Relations.Add(dtrel)
                dtrel.Nested = True
            End If
            ' Tables 1 and up are renamed "items1", "items2" and so on. Each table's second column
            ' is linked to the first column of the next table and nested, which gives one nesting
            ' level per table.
            For intCount = 1 To CHDds.Tables.Count - 1
                CHDds.Tables(intCount).TableName = "items" & intCount
                If intCount + 1 <= CHDds.Tables.Count - 1 Then
                    dtrel = New DataRelation("items" & intCount, CHDds.Tables(intCount).Columns(1), CHDds.Tables(intCount + 1).Columns(0), True)
                    CHDds.Relations.Add(dtrel)
                    dtrel.Nested = True
                End If
            Next
            Xmlstring = CHDds.GetXml()
            If CHDds.Tables.Count > 1 Then
                For intVal = 1 To CHDds.Tables.Count - 1
                    ' The numbered tags are turned back into "items", so every level uses the same
                    ' element name: three tables give menus > items > items. The closing ">" keeps
                    ' "<items1>" from matching "<items10>".
                    Xmlstring = Replace(Xmlstring, "<items" & intVal & ">", "<items>")
                    Xmlstring = Replace(Xmlstring, "</items" & intVal & ">", "</items>")
                Next
            End If
            ' With zero tables nothing is loaded and the visibility of Xml2 is left unchanged.
            If CHDds.Tables.Count > 0 Then
                xmlDoc.LoadXml(Xmlstring)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Backslashes are doubled so the path survives inside the single-quoted JavaScript string:
    ''' C:\r\a.rpt is written as C:\\r\\a.rpt and read back by the browser as the original path.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrScript As String = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrScript)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        ' Each label gets the text from FnAsgnCaptn, which receives the XML document, a default
        ' caption, the control key and the resource read under the page id, an underscore and that
        ' key.
        Try
            Dim strPageId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Deposit Details", "PGCaption", objTdll.FNReadResource(strPageId + "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strPageId + "_BrID", strlang, "CAPTION"))
            LTXTBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "Bank", "BRSPrdId", objTdll.FNReadResource(strPageId + "_BRSPrdId", strlang, "CAPTION"))
            LTXTBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "Account", "BRSAcctID", objTdll.FNReadResource(strPageId + "_BRSAcctID", strlang, "CAPTION"))
            LTTDUptoDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "UptoDate", "UptoDate", objTdll.FNReadResource(strPageId + "_UptoDate", strlang, "CAPTION"))
            ' The key "Select " ends with a space in both the control key and the resource name,
            ' so the two must keep matching exactly.
            LTXTSelect.Text = FnAsgnCaptn(xmlDoc, "Select Records", "Select ", objTdll.FNReadResource(strPageId + "_Select ", strlang, "CAPTION"))
            LLBLInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No", "InstrNo", objTdll.FNReadResource(strPageId + "_InstrNo", strlang, "CAPTION"))
            LLBLBRDID.Text = FnAsgnCaptn(xmlDoc, "BRDID", "BRDID", objTdll.FNReadResource(strPageId + "_BRDID", strlang, "CAPTION"))
            LCBODeposited.Text = FnAsgnCaptn(xmlDoc, "Deposited", "Deposited", objTdll.FNReadResource(strPageId + "_Deposited", strlang, "CAPTION"))
            LLBLInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", objTdll.FNReadResource(strPageId + "_InstrAmt", strlang, "CAPTION"))
            LLBLInstrDepDt.Text = FnAsgnCaptn(xmlDoc, "Deposit Date", "InstrDepDt", objTdll.FNReadResource(strPageId + "_InstrDepDt", strlang, "CAPTION"))
            LLBLInstrDt.Text = FnAsgnCaptn(xmlDoc, "Instrument Date", "InstrDt", objTdll.FNReadResource(strPageId + "_InstrDt", strlang, "CAPTION"))
            LLBLBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(strPageId + "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LLBLPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PRDID", objTdll.FNReadResource(strPageId + "_PRDID", strlang, "CAPTION"))
            LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strPageId + "_AcctID", strlang, "CAPTION"))
            LLBLAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", objTdll.FNReadResource(strPageId + "_AMT", strlang, "CAPTION"))
            LLBLOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", objTdll.FNReadResource(strPageId + "_OprtnID", strlang, "CAPTION"))
            LTTNAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", objTdll.FNReadResource(strPageId + "_AcctRealzAmt", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strPageId + "_Remarks", strlang, "CAPTION"))
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", objTdll.FNReadResource(strPageId + "_InstrumentDetails", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(strPageId + "_AccountDetails", strlang, "CAPTION"))
            LTTNTotalChequeAmount.Text = FnAsgnCaptn(xmlDoc, "Total Cheque Amount", "TotalChequeAmount", objTdll.FNReadResource(strPageId + "_TotalChequeAmount", strlang, "CAPTION"))
            LTTNToChequeNo.Text = FnAsgnCaptn(xmlDoc, "No of Cheque's", "ToChequeNo", objTdll.FNReadResource(strPageId + "_ToChequeNo", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

End Class
