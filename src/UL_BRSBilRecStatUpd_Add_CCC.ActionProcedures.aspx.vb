' Handles the page's toolbar actions and the client scripts they emit. Most Proc*Action routines
' call an Fn* worker and treat the string "-1" as success; any other result shows the message page
' for the current toolbar code and stops. On success they usually reload controls with
' FnRetriveFromDs, put the toolbar code in front of HDNDynTlBrChange, and set the ClrKeyFlds and
' ClrNonKeyFlds view-state flags that ProcClearAction reads on a later clear. Script helpers
' register startup scripts under fixed keys, and ProcClearAction checks the "focus" key that
' SetFocus uses.
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Math
Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Fills the page header from the hidden query-string value and the session. The menu, screen
    ''' ID and menu path come from HdnPageQryStrVal; the bank, company, product and user labels come
    ''' from session keys.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try


            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            ' Joins bank and branch with a hyphen, so two empty session values still show "-".
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves through FnSaveValues and, on success, asks for both key and non-key fields to be
    ''' cleared next time. It then shows the message page with code "F" and HdnErrMsgTxt set to
    ''' "-1".
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            ' Declared as Object, so the comparison with "-1" below is late-bound. This pattern
            ' repeats in every worker-driven handler in this class.
            Dim StrResult As Object
            StrResult = FnSaveValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = True
            ViewState.Item("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("F", True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads history values and keeps both field groups on screen by setting both clear flags to
    ''' False. It then moves focus to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim StrResult As Object
            StrResult = FnGetHistoryValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ProcGetHistoryAction, but the first argument to FnShowNonKeyFlds is True and no
    ''' focus script is registered.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim StrResult As Object
            StrResult = FnGetDraftValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads unauthorised records for approval, locks key and sub-key controls, and prepares the
    ''' approval grid with FnGridApprove.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim StrResult As Object
            StrResult = FnGetUnauthorised()
            ' A Nothing result ends the routine with no message. Under VB string comparison an
            ' empty string result does the same.
            If StrResult = Nothing Then
                Exit Sub
            End If
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            FnGridApprove()
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Approval, rejection and confirmation share the same save-and-clear sequence. They differ
    ''' only in the code passed to FnShowMsgPage: "AP", "R" or "CN".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim StrResult As Object
            StrResult = FnSaveValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = True
            ViewState.Item("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("AP", True)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRejectAction()
        Try
            Dim StrResult As Object
            StrResult = FnSaveValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = True
            ViewState.Item("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("R", True)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcConfirmAction()
        Try
            Dim StrResult As Object
            StrResult = FnSaveValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = True
            ViewState.Item("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("CN", True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the save handlers, execution neither reloads from the dataset nor changes the clear
    ''' flags. On success it only shows the "E" message.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim StrResult As Object
            StrResult = FnExecuteValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("E", True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs the print worker, then opens the report at the URL column of the first TBLCONTROLDEF
    ''' row. The row is read without a count check, so an empty table throws here and the error is
    ''' rethrown.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim StrResult As Object
            StrResult = FnPrintValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            Dim TblRow As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ProcGenerateRpt(TblRow("URL"))
            TblRow = Nothing
            FnFocusToFirstCtl()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Deletes and reloads but leaves ClrKeyFlds and ClrNonKeyFlds as earlier actions set them.
    ''' Whatever ProcClearAction does next depends on that earlier state.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim StrResult As Object
            StrResult = FnDeleteValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("D", True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns the page to its empty state. It blanks the status-bar texts and their matching
    ''' column values, hides the child menu, and drops the per-screen toolbar action kept in the
    ''' session. It then clears controls, the dataset and key controls before hiding the non-key
    ''' fields.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try

            ' Parent-form controls are cleared only when this page is not running as a child page.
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

            ViewState.Item("ClrKeyFlds") = True
            ViewState.Item("ClrNonKeyFlds") = True
            ViewState.Item("FocusToCtrl") = Nothing
            ' The session key is the screen ID followed by "PrntTlBarAXN", so each screen keeps
            ' its own entry.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
            ViewState.Item("OMTaskGroup") = Nothing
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
    ''' Clears only the field groups whose flags an earlier action set. A flag that was never set is
    ''' Nothing, which compares as False, so nothing in that group is cleared. The dataset is
    ''' cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState.Item("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus moves only if no "focus" startup script is registered yet, so an earlier
                ' SetFocus in this request wins. Key fields are handled first, so a focus script
                ' registered there makes the non-key step below skip its own focus.
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If ViewState.Item("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads the record for editing and keeps both field groups in place.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim StrResult As Object
            StrResult = FnRetValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()

            ' When the record is already marked modified, "D|Y:" is inserted after the toolbar
            ' code in HDNDynTlBrChange. For example, toolbar code "M" with a previous value "X"
            ' gives "M#D|Y:X" instead of "M#X".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HDNDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HDNDynTlBrChange.Value
            Else
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            End If

            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = False


            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' When HDNDisableAll is "Y" the record opens for edit but its controls and
            ' sub-controls are disabled.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Clears non-key controls before FnRetriveFromDs runs, so only values reloaded from the
    ''' dataset appear. Key fields are kept (ClrKeyFlds False) and non-key fields are marked for
    ''' clearing.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim StrResult As Object
            StrResult = FnRetValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Handles the first open of the main page. If loading values fails, DoLdCMenu is set to "N"
    ''' and the page stays on the message. Otherwise the loaded values are copied into storage and
    ''' the session, DoLdCMenu becomes "Y", and control passes to the view-mode setup.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strMenuId, StrSubMenuId, strPrgTitle, strParamQryStr As String
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            StrSubMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strPrgTitle = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strParamQryStr = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            Dim StrResult As Object
            StrResult = FnRetValues()
            If StrResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ViewState.Item("DoLdCMenu") = "N"
                Exit Sub
            End If
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState.Item("DoLdCMenu") = "Y"
            ProcViewPgOpenAction()
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Forces the toolbar code to "V" before rebuilding the toolbar and reloading. The "V"
    ''' therefore appears at the front of HDNDynTlBrChange, and all controls are left disabled for
    ''' viewing.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try

            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState.Item("ClrKeyFlds") = False
            ViewState.Item("ClrNonKeyFlds") = False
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
    ''' Picks the screen type and registers script that rebuilds the client toolbar with it.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript, StrScrType As String
            ' A stored ScrType wins. An empty stored value counts as unset, and the choice then
            ' falls back to "Y" or "N" from blnHasChildPage.
            If ViewState.Item("ScrType") <> Nothing Then
                StrScrType = ViewState.Item("ScrType")
            Else
                If blnHasChildPage Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
            End If
            HdnScrType.Value = Trim(StrScrType)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Registers script under the key "focus" that focuses the element with the given ID only if it
    ''' is not disabled. Because the key is fixed, only the first registration in a request takes
    ''' effect.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String

            ' The element must exist in the rendered page; otherwise getElementById returns null
            ' and the script fails in the browser.
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Wraps the given text, as raw JavaScript, in a script block. The two keys let one task script
    ''' from a regular call and one from a call with IsFromPB True both render in the same response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Blanks the control-related columns of every TBLOMTASK row in place. The rows stay in the
    ''' table, so the row count is unchanged.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim intCnt As Integer
            For intCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim TblRow As DataRow = dsFlds.Tables("TBLOMTASK").Rows(intCnt)
                TblRow("CTLID") = ""
                TblRow("ENABLE") = ""
                TblRow("VISIBLE") = ""
                TblRow("READONLY") = ""
                TblRow("ROWHIDE") = ""
                TblRow("CLEARCTL") = ""
                TblRow("FOCUSTOCTRL") = ""
                TblRow = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Copies caption values from the view into the XML page definition. Each view row's Name has
    ''' the menu ID prefix and one separator character removed before matching PageCtlName.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Try
            Dim intCnt As Integer
            Dim strXmlNodes As XmlNodeList
            Dim xmlNode As XmlNode
            Dim strXpath As String
            For intCnt = 0 To DView.Count - 1
                ' Mid is 1-based. With menu ID "M01" (length 3) and Name "M01_txtAmt", reading
                ' starts at position 5, giving "txtAmt".
                strXpath = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(intCnt).Item("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(strXpath)
                If Not IsNothing(xmlNode) Then
                    strXmlNodes = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If strXmlNodes.Count > 0 Then
                        ' Only the first PageCtlCaption under the matching Table node is updated.
                        ' Rows with no matching node are skipped.
                        strXmlNodes.Item(0).InnerText = DView.Item(intCnt).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Builds the nested XML behind the Xml2 child menu from the tables the menu manager returns.
    ''' The menu is hidden when the service signals exit or returns no items.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim objDs As New DataSet
            Dim Relation1 As DataRelation
            Dim iCount As Integer
            Dim strPrnMenu As String
            Dim xmlDoc As New XmlDocument
            ' A non-empty MID query-string value overrides the menu ID held in the hidden field.
            If Request.QueryString("MID") <> "" Then
                strPrnMenu = Request.QueryString("MID")
            Else
                strPrnMenu = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If
            ' The first argument joins the user ID, screen ID, formatted date, two spaces and the
            ' time of day.
            objDs = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), StrToolTxt, Session("evUsrId"), strPrnMenu, Session("evJobRole"))
            objDs.DataSetName = "menubars"
            If objDs.Tables.Count > 0 Then
                objDs.Tables(0).TableName = "menus"
                ' A first table whose first column is named "Exit" hides the menu and stops.
                If objDs.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If objDs.Tables.Count > 1 Then
                If objDs.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                objDs.Tables(1).TableName = "items"
                ' The relation is created with constraints, so the parent's first column must hold
                ' unique values, or adding the relation throws.
                Relation1 = New DataRelation("items", objDs.Tables(0).Columns(0), objDs.Tables(1).Columns(0), True)
                objDs.Relations.Add(Relation1)
                Relation1.Nested = True
            End If
            ' Renames the tables after the first to items1, items2 and so on. It chains each one's
            ' second column to the next table's first column, with nesting so GetXml emits
            ' children inside their parents. For three tables, menus.c0 links to items1.c0 and
            ' items1.c1 links to items2.c0.
            For iCount = 1 To objDs.Tables.Count - 1
                objDs.Tables(iCount).TableName = "items" & iCount
                If iCount + 1 <= objDs.Tables.Count - 1 Then
                    Relation1 = New DataRelation("items" & iCount, objDs.Tables(iCount).Columns(1), objDs.Tables(iCount + 1).Columns(0), True)
                    objDs.Relations.Add(Relation1)
                    Relation1.Nested = True
                End If
            Next
            ' GetXml names elements after the tables. The replacements below turn every itemsN tag
            ' back into "items", so every level of the menu uses the same element name. Because
            ' the closing ">" is part of the match, "<items1>" never touches "<items10>".
            Dim strdata As String = objDs.GetXml()
            If objDs.Tables.Count > 1 Then
                For iCount = 1 To objDs.Tables.Count - 1
                    strdata = Replace(strdata, "<items" & iCount & ">", "<items>", 1)
                    strdata = Replace(strdata, "</items" & iCount & ">", "</items>", 1)

                Next
            End If

            ' With no tables at all, the document is not loaded and the visibility of Xml2 is left
            ' as it was.
            If objDs.Tables.Count > 0 Then
                xmlDoc.LoadXml(strdata)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Opens the report URL in a browser window named OpenReport, so repeated prints reuse that
    ''' window.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so they survive the single-quoted JavaScript string:
            ' "C:\Rpt\a.pdf" is written as "C:\\Rpt\\a.pdf" and the browser reads the original
            ' path back.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strScript As String
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)

        Catch
            Throw
        End Try
    End Sub
End Class
