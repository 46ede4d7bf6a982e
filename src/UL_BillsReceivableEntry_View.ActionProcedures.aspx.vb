' Toolbar actions for the bills receivable entry page, plus helpers that build the page's scripts,
' menus and captions. Most action handlers call a data function and treat the string "-1" as
' success. On any other result they show the message page keyed by the trimmed toolbar code. On
' success they reload controls from the dataset, prefix the toolbar state in HDNDynTlBrChange, and
' set the ViewState flags ClrKeyFlds and ClrNonKeyFlds, which ProcClearAction reads later to
' decide what to clear. Focus, report and task scripts go out through RegisterStartupScript under
' fixed keys, so the first registration of a key in a request is the one that runs.
Imports System.Xml

Partial Public Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page

#Region " Retrieval Processing "

    ''' <summary>
    ''' Saves the record as a draft. On success both clear flags become True, so a later
    ''' ProcClearAction empties key and non-key controls, and HdnErrMsgTxt is reset to "-1" before
    ''' the success message page for code "F" is shown.
    ''' </summary>
    Private Sub ProcDraftAction()

        Dim ErrMsg As Object
        ' Each Catch here only rethrows with a bare Throw, which keeps the original stack trace
        ' and adds no handling.
        Try

            ErrMsg = FnSaveValues()
            ' ErrMsg is an Object, so this is a late-bound comparison; any result other than "-1",
            ' including a message text, takes the failure path.
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Return
            Else

                FnRetriveFromDs()
                ' Puts the current toolbar code and "#" in front of the previous value, e.g.
                ' ToolTxt "F" and prior value "X|Y" give "F#X|Y".
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads a history record for viewing. Both clear flags stay False so a following clear keeps
    ''' the fields, non-key fields are shown with (False, True), buttons are enabled and focus goes
    ''' to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strRetHisVal As Object

        Try

            strRetHisVal = FnGetHistoryValues()

            If strRetHisVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Return
            Else
                FnRetriveFromDs()

                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value

                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ProcGetHistoryAction but reads a saved draft, shows non-key fields with (True,
    ''' True) and sets no focus.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strRetDraftValue As Object
        Try

            strRetDraftValue = FnGetDraftValues()
            If strRetDraftValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Return
            Else
                FnRetriveFromDs()

                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value

                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads an unauthorised record and disables both key and sub-key controls, so only the buttons
    ''' stay enabled after the load.
    ''' </summary>
    Private Sub ProcGetUnauthorised()

        Dim strRetUnAutVal As Object
        Try

            strRetUnAutVal = FnGetUnauthorised()
            If strRetUnAutVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Return
            Else
                FnRetriveFromDs()

                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value

                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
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

    ''' <summary>
    ''' Approval follows the same save path as ProcDraftAction. The only difference is the success
    ''' message code "AP".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Dim ErrMsg As Object

        Try

            ErrMsg = FnSaveValues()
            If ErrMsg <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)

                Return
            Else

                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)

            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Rejection shares the save path of ProcDraftAction and differs only in the message code "R".
    ''' </summary>
    Private Sub ProcRejectAction()

        Dim ErrMsg As Object

        Try
            ErrMsg = FnSaveValues()
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Return
            Else

                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)

            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Confirmation shares the save path of ProcDraftAction and differs only in the message code
    ''' "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()

        Dim ErrMsg As Object

        Try
            ErrMsg = FnSaveValues()
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Return
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)

            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other save actions, a successful execute does not reload the dataset, change the
    ''' toolbar string or touch the clear flags. It only resets HdnErrMsgTxt and shows message "E".
    ''' </summary>
    Private Sub ProcExecuteAction()

        Dim ErrMsg As Object

        Try
            ErrMsg = FnExecuteValues()
            If ErrMsg <> "-1" Then

                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Return
            Else

                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)

            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' On success opens the report whose URL is in the first row of TBLCONTROLDEF, so that table
    ''' must hold at least one row. The failure branch needs no Return because nothing follows the
    ''' If.
    ''' </summary>
    Private Sub ProcPrintAction()
        Dim ErrMsg As Object

        Try
            ErrMsg = FnPrintValues()
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(dr("URL"))
                dr = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Delete reloads the dataset and toolbar state but leaves the clear flags as they were before
    ''' showing message "D".
    ''' </summary>
    Private Sub ProcDeleteAction()
        Dim ErrMsg As Object
        Try
            ErrMsg = FnDeleteValues()
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else

                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Resets the page to an empty state. It blanks the four status-bar spans and their matching
    ''' columns, hides the child menu, sets both clear flags and drops the stored focus target, the
    ''' per-screen parent toolbar session entry and the task group. Parent-frame controls are
    ''' cleared only when this is not a child page.
    ''' </summary>
    Private Sub ProcCancelAction()

        Try

            If Not IsChildPage Then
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
            ' The session key is the screen ID followed by "PrntTlBarAXN", so each screen keeps
            ' its own entry.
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
    ''' Clears only what the last action marked through the ClrKeyFlds and ClrNonKeyFlds flags. The
    ''' dataset is cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction()

        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then FnClearParentFrmKeyCtls()
                'Starting Focus KeyNode Control
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then FnClearParentFrmCtls()
                'Start Focus To First Node Control
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If
            ' Runs whatever the flags say, so in-memory data is always dropped even when the
            ' visible fields are kept.
            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves a record for editing, makes non-key fields visible and editable and enables the
    ''' buttons.
    ''' </summary>
    Private Sub ProcEditAction()
        Dim ErrMsg As Object

        Try
            ErrMsg = FnRetValues()
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' When the record has a pending modification, "D|Y:" goes after the "#", e.g.
                ' ToolTxt "M" and prior "X" give "M#D|Y:X" instead of "M#X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HDNDynTlBrChange.Value
                Else
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                End If
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

                ' Disabling comes after FnShowNonKeyFlds so that it is not overridden when the
                ' fields are shown again.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If

            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Prepares a new record. Non-key controls are cleared before the reload so only the values
    ''' from the dataset remain. Key fields are kept on a later clear (flag False) and non-key
    ''' fields are cleared (flag True).
    ''' </summary>
    Private Sub ProcAddAction()
        Dim ErrMsg As Object

        Try
            ErrMsg = FnRetValues()
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                If Not IsChildPage Then FnClearParentFrmCtls()
                FnClearCtls()
                FnRetriveFromDs()

                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value

                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the main page with the same menu, screen, menu path and access values taken from the
    ''' hidden header field. On failure DoLdCMenu is set to "N" and there is no redirect.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Dim StrTaskId As String
        Dim StrModId, MPTPRm, StrScrID As String
        Dim ErrMsg As Object

        Try
            StrModId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            StrScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            MPTPRm = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            StrTaskId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            ErrMsg = FnRetValues()
            If ErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Return
            End If
            ' Entity columns and the dataset are stored before the redirect so the target page can
            ' read them.
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' Redirect is called with False, so the response is not ended here. Child pages
                ' get the extra CHILD=YES parameter.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrTaskId & "&MID=" & StrModId & "&SCR=" & StrScrID & "&MPT=" & MPTPRm & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrTaskId & "&MID=" & StrModId & "&SCR=" & StrScrID & "&MPT=" & MPTPRm & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Opens the page read-only. ToolTxt is forced to "V" first, so the toolbar state starts with
    ''' "V#", then all controls and sub-controls are disabled while buttons stay enabled.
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

    ''' <summary>
    ''' Chooses the toolbar screen type: the ViewState "ScrType" value if set, otherwise "Y" when
    ''' blnHasChildPage is True and "N" when it is not. The trimmed value is written to HdnScrType
    ''' and passed to objTB.Build and objTB.fnChangeTBBtn in a startup script. StrScrType here is a
    ''' local variable.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Dim StrJSToExecute As String
        Dim StrScrType As String

        Try
            If ViewState("ScrType") <> Nothing Then
                StrScrType = ViewState("ScrType")
            Else
                If blnHasChildPage = True Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
            End If
            HdnScrType.Value = Trim(StrScrType)
            StrJSToExecute = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrJSToExecute)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region " Screen Data Processing  "

    ''' <summary>
    ''' Registers under the key "focus", so only the first call per request takes effect. The
    ''' generated script focuses the element only when it is not disabled.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim scriptstring As String
            scriptstring = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", scriptstring)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Wraps the given JavaScript in a script tag. The key depends on IsFromPB, so a default task
    ''' script and an ordinary one can both appear in one response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)

        Try
            Dim JScript As String
            JScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"

            If Not IsFromPB Then
                RegisterStartupScript("OMTask", JScript)
            Else
                RegisterStartupScript("DefaultOMTask", JScript)
            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Blanks the seven control-setting columns in every row of TBLOMTASK. The rows themselves are
    ''' kept, so the row count and any other columns stay as they were.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim Cnt As Integer
        Dim dr As DataRow
        Try

            For Cnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dr = dsFlds.Tables("TBLOMTASK").Rows(Cnt)
                dr("CTLID") = ""
                dr("ENABLE") = ""
                dr("VISIBLE") = ""
                dr("READONLY") = ""
                dr("ROWHIDE") = ""
                dr("CLEARCTL") = ""
                dr("FOCUSTOCTRL") = ""
                dr = Nothing
            Next Cnt

        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Copies captions from the view into the page XML. Each row's Name loses the menu ID and one
    ''' more character, then the first PageCtlCaption next to the matching PageCtlName gets the
    ''' row's Value. Rows with no matching node are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As System.Data.DataView)
        Dim strRowNode As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Dim strSearch As String

        Try

            Dim rowcounter As Integer
            Dim iNodeList As System.Xml.XmlNodeList
            Dim inode As System.Xml.XmlNode
            For rowcounter = 0 To DView.Count - 1
                ' Mid starts after the menu ID and one separator, e.g. menu ID "M1" (length 2) and
                ' Name "M1_AMT" start at position 4 and give "AMT".
                strSearch = "DETAIL/Table[PageCtlName='" & Mid(DView(rowcounter)("Name"), Len(strRowNode) + 2) & "']/PageCtlName"
                inode = xmlDoc.SelectSingleNode(strSearch)

                If Not IsNothing(inode) Then
                    iNodeList = inode.ParentNode.SelectNodes("PageCtlCaption")

                    If iNodeList.Count > 0 Then
                        iNodeList.Item(0).InnerText = DView(rowcounter)("Value")

                    End If
                End If
            Next rowcounter

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Builds the child menu XML for Xml2 from the tables returned by FnGetChildMnuDetl. Tables are
    ''' chained by nested relations so child rows appear inside their parents. Xml2 is hidden when
    ''' the first column is named "Exit" or the second table has no rows.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Dim rl As DataRelation
        Dim ds As New DataSet
        Dim cntr, cntr1 As Integer
        Dim ModID, xmlstr As String
        Dim xmldoc1 As New System.Xml.XmlDocument
        Dim StartTime As Date
        Dim tspan As TimeSpan
        Dim StrDateFormat As Date

        Try
            ' A non-empty MID query value takes precedence over the menu ID held in the hidden
            ' header field.
            If Request.QueryString("MID") <> "" Then
                ModID = Request.QueryString("MID")
            Else
                ModID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If

            ' The first argument joins the user ID, screen ID, formatted date, two spaces and the
            ' time of day.
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), ModID, Session("evJobRole"))
            ds.DataSetName = "menubars"
            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If ds.Tables.Count > 1 Then
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub

                End If

                ' The table is renamed to "items1" by the loop below. The relation keeps the name
                ' "items" and links the first columns of tables 0 and 1.
                ds.Tables(1).TableName = "items"
                rl = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                ds.Relations.Add(rl)
                rl.Nested = True
            End If
            ' Each table from index 1 on is renamed "items" plus its index and linked to the next
            ' table from its second column to that table's first column. For example, three tables
            ' give menus→items1 on column 0 and items1.col1→items2.col0.
            For cntr = 1 To ds.Tables.Count - 1
                ds.Tables(cntr).TableName = "items" & cntr
                If cntr + 1 <= ds.Tables.Count - 1 Then
                    rl = New DataRelation("items" & cntr, ds.Tables(cntr).Columns(1), ds.Tables(cntr + 1).Columns(0), True)
                    ds.Relations.Add(rl)
                    rl.Nested = True
                End If
            Next
            xmlstr = ds.GetXml
            ' Replaces every numbered tag with plain "<items>" (start 1, count -1 means all
            ' occurrences), so every menu level uses the same element name.
            If ds.Tables.Count > 1 Then
                For cntr1 = 1 To ds.Tables.Count - 1
                    xmlstr = Replace(xmlstr, "<items" & cntr1 & ">", "<items>", 1, -1)
                    xmlstr = Replace(xmlstr, "</items" & cntr1 & ">", "</items>", 1, -1)
                Next
            End If

            ' When no table comes back, Xml2 keeps whatever document and visibility it had before.
            If ds.Tables.Count > 0 Then
                xmldoc1.LoadXml(xmlstr)
                Xml2.Document = xmldoc1
                Xml2.Visible = True
            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Doubles each backslash so a Windows-style path survives inside the JavaScript string
    ''' literal, then opens it in a window named OpenReport.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim strscript1 As String

        Try

            StrReportPath = StrReportPath.Replace("\", "\\")
            strscript1 = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"

            RegisterStartupScript("OpenReport", strscript1)
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Sets each label from FnAsgnCaptn. The arguments are the XML document, an English default
    ''' text, the control key and the resource caption stored under the menu ID, "_" and that key
    ''' for the current strlang.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        Dim StrModId As String

        Try

            StrModId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Receivable Entry", "PGCaption", objTdll.FNReadResource(StrModId & "_PGCaption", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(StrModId & "_Remarks", strlang, "CAPTION"))
            LVLBOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", objTdll.FNReadResource(StrModId & "_OprtnID", strlang, "CAPTION"))
            LVLBBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "BRS Product ID", "BRSPrdId", objTdll.FNReadResource(StrModId & "_BRSPrdId", strlang, "CAPTION"))
            LVLBBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "BRS A/C ID", "BRSAcctID", objTdll.FNReadResource(StrModId & "_BRSAcctID", strlang, "CAPTION"))
            LVLBBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(StrModId & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LVLBAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(StrModId & "_AcctID", strlang, "CAPTION"))
            LVLBAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", objTdll.FNReadResource(StrModId & "_AMT", strlang, "CAPTION"))
            LVLBInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", objTdll.FNReadResource(StrModId & "_InstrAmt", strlang, "CAPTION"))
            LVLBInstrDepDt.Text = FnAsgnCaptn(xmlDoc, "Deposit Date", "InstrDepDt", objTdll.FNReadResource(StrModId & "_InstrDepDt", strlang, "CAPTION"))
            LVLBInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", "InstrTypCd", objTdll.FNReadResource(StrModId & "_InstrTypCd", strlang, "CAPTION"))
            LVLBDrawnBr.Text = FnAsgnCaptn(xmlDoc, "Drawn Branch", "DrawnBr", objTdll.FNReadResource(StrModId & "_DrawnBr", strlang, "CAPTION"))
            LVLBInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No.", "InstrNo", objTdll.FNReadResource(StrModId & "_InstrNo", strlang, "CAPTION"))
            LVLBInstrDt.Text = FnAsgnCaptn(xmlDoc, "Instrument Date", "InstrDt", objTdll.FNReadResource(StrModId & "_InstrDt", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "BranchID", "BrID", objTdll.FNReadResource(StrModId & "_BrID", strlang, "CAPTION"))
            LTXTBRDID.Text = FnAsgnCaptn(xmlDoc, "BRS ID", "BRDID", objTdll.FNReadResource(StrModId & "_BRDID", strlang, "CAPTION"))
            LVLBDrawnBnk.Text = FnAsgnCaptn(xmlDoc, "Drawn Bank", "DrawnBnk", objTdll.FNReadResource(StrModId & "_DrawnBnk", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(StrModId & "_AccountDetails", strlang, "CAPTION"))

        Catch
            Throw
        End Try
    End Sub

#End Region

End Class
