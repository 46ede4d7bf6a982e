' This page handles its toolbar actions: print, delete, cancel, clear, edit, add, and opening the
' page in main or view mode. Most actions call a retrieval or update helper, treat a return of
' "-1" as success, and otherwise show the message page with the current toolbar code. The
' ViewState flags ClrKeyFlds and ClrNonKeyFlds are set by Add, Edit, View and Cancel, and they
' decide what a later Clear wipes. Browser-side work (toolbar rebuild, focus, report popup, task
' scripts) is done by registering startup scripts under fixed keys. The page also builds a nested
' child-menu XML from a multi-table DataSet and fills control captions from XML and language
' resources.
Imports System
Imports System.Data
Imports System.Math
Imports System.Diagnostics
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Xml.Serialization
Imports TTDataAccess
Imports System.Web.HttpUtility
Imports System.Web.Security
Imports TTDateWeb
Imports WELNONOFRW.FRW.TTDeveloper
Imports TTText
Imports DAL_BRS
Imports OM_BRS

Partial Public Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page

#Region "Toolbar Click Process --------------"
    ''' <summary>
    ''' Print succeeds only when FnPrintValues returns "-1". It then opens the report whose URL sits
    ''' in the first row of TBLCONTROLDEF and moves focus to the first control.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim RetVal
            RetVal = FnPrintValues()
            If RetVal <> "-1" Then
                ' if calling a function that returns a value use () 
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Only row 0 is read; an empty TBLCONTROLDEF makes Rows(0) throw, and the Catch
                ' below passes the error on.
                Dim drControlDef As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                'if calling a function (with or without parameters) that does not return a value - do not use ()
                ProcGenerateRpt(CType(drControlDef("URL"), String))
                FnFocusToFirstCtl()
            End If
        Catch
            ' A bare Throw rethrows the same exception with its stack intact; every method here
            ' does this, so failures reach whoever called the action.
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' On a successful delete the page reloads its fields from the dataset, records the action in
    ''' the toolbar history, sets the error field to "-1" and shows the "D" message with its flag
    ''' set to True.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            'if calling a function that returns a value use ()
            Dim RetVal
            RetVal = FnDeleteValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The newest toolbar code is prepended with a "#" separator, so a previous value
                ' "V" and ToolTxt "D" give "D#V".
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Cancel resets the status-bar labels and their column values, hides the child menu and
    ''' forgets task state. It then clears controls and the dataset and hides the non-key fields.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent-frame controls are only touched when this page is not running as a child
            ' page.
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
            'Hide Record Status Messages
            Xml2.Visible = False
            ' Both flags are set to True so that a following Clear wipes key and non-key fields
            ' alike.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            'Added to close all open tasks in a page when Cancel/Close button is clicked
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
    ''' What Clear wipes depends on the last action. Cancel sets both flags True. Add keeps the key
    ''' and clears the details. Edit and View set both flags False, so Clear then only resets the
    ''' dataset.
    ''' </summary>
    Private Sub ProcClearAction()
        Try

            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus is only requested when no script under the key "focus" exists yet for this
                ' response, so a focus request registered earlier (as SetFocus does) stays in
                ' effect.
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
            ' The dataset is reset whatever the flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Edit loads the record, shows the non-key fields and enables the buttons. It leaves both
    ''' clear flags False so a Clear cannot wipe the record being edited.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim RetVal
            RetVal = FnRetValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
                ' Display modelpop up if record status is Y and if Y record status then 
                ' send "D" to TBWindow function the value it gets in ToolTxt.value 
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & "D|Y:" & HDNDynTlBrChange.Value
                Else
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                End If
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' HDNDisableAll "Y" locks fields and sub-controls while the buttons enabled above
                ' stay usable.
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
    ''' Add keeps the key just entered and prepares the detail fields for new input.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim RetVal
            RetVal = FnRetValues()
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If

                ' Controls are cleared before FnRetriveFromDs so that the values it loads are not
                ' wiped afterwards; reversing the two calls would blank the freshly retrieved
                ' data.
                FnClearCtls()

                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ' The key flag is False and the non-key flag True, so a later Clear resets the
                ' entered details but keeps the key.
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
    ''' Opening the main page retrieves values, copies entity columns and the field dataset into
    ''' storage and session, then switches to view mode.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try

            Dim RetVal
            Dim PrdCode As String
            Dim BrnCode As String
            Dim EntityList As String
            Dim ValDtDt As String

            PrdCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            BrnCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            EntityList = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            ValDtDt = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            RetVal = FnRetValues()
            ' DoLdCMenu is kept in ViewState as "N" on failure and "Y" on success, so later
            ' requests can tell whether the open succeeded.
            If RetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            Else
                ' Storage and session are filled before ProcViewPgOpenAction runs, because view
                ' mode reads the retrieved data straight away.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                ViewState("DoLdCMenu") = "Y"
                ProcViewPgOpenAction()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' View mode forces ToolTxt to "V", rebuilds the browser toolbar, loads the data read-only and
    ''' requests focus on txtGetIt.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            ' Since ToolTxt was just set to "V", the history always gains a leading "V#" here.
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

#End Region

#Region "Change To PreToolBar Action Process --------------"
    ''' <summary>
    ''' The screen type comes from ViewState("ScrType") when it is set. Otherwise it is "Y" when the
    ''' page has a child page and "N" when not. The value is copied to HdnScrType and passed to both
    ''' objTB.Build and objTB.fnChangeTBBtn.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrScript As String
            Dim StrScrType As String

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

            ' The value is trimmed before it goes into the script, so stray spaces never reach the
            ' single-quoted JavaScript arguments.
            StrScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Set Focus Ctrl --------------"
    ''' <summary>
    ''' The script is registered under the key "focus", which the Clear action checks before setting
    ''' its own focus. The browser only calls focus when the element is not disabled, since focusing
    ''' a disabled element would fail. The id is placed inside single quotes, so it must be a plain
    ''' client id.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim StrScript As String
            StrScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", StrScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Register OM Task --------------"
    ''' <summary>
    ''' The task group is already JavaScript and is only wrapped in a script tag. The two keys let a
    ''' normal task script and a default one (IsFromPB True) both go out in one response, since each
    ''' key is emitted once.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim StrScript As String
            StrScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", StrScript)
            Else
                RegisterStartupScript("DefaultOMTask", StrScript)
            End If

        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Clear OM Task DataSet --------------"
    ''' <summary>
    ''' Each TBLOMTASK row keeps its place, but its seven control-related columns are set to empty
    ''' strings. A missing table or column throws.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try

            Dim intRow As Integer
            Dim dr As DataRow
            For intRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dr = dsFlds.Tables("TBLOMTASK").Rows(intRow)
                dr("CTLID") = ""
                dr("ENABLE") = ""
                dr("VISIBLE") = ""
                dr("READONLY") = ""
                dr("ROWHIDE") = ""
                dr("CLEARCTL") = ""
                dr("FOCUSTOCTRL") = ""
            Next intRow
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Assign Captions to Web Controls --------------"

    ''' <summary>
    ''' Each DataView row supplies a resource name and value. The name, with the menu id prefix
    ''' removed, selects the matching DETAIL/Table entry in xmlDoc, whose PageCtlCaption text is
    ''' replaced by the value.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try
            Dim i As Integer
            Dim CtrlCaption As String
            Dim nodeList As XmlNodeList
            Dim node As XmlNode
            Dim strXPath As String
            Dim strMenuId As String

            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            For i = 0 To DView.Count - 1

                ' Mid starts one character past the menu id length, which drops the menu id and
                ' one separator from the resource name. For example, the menu id M206 and a name
                ' "M206_BrID" give "BrID".
                strXPath = "DETAIL/Table[PageCtlName='" & Mid(DView(i)("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                ' A name with no matching PageCtlName is skipped; when several PageCtlCaption
                ' nodes share the parent, only the first is overwritten.
                node = xmlDoc.SelectSingleNode(strXPath)
                If Not IsNothing(node) Then
                    nodeList = node.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeList.Count > 0 Then
                        nodeList.Item(0).InnerText = DView(i)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Child Menu Process --------------"
    ''' <summary>
    ''' Fetches the child tasks of the clicked toolbar task, turns the returned tables into one
    ''' nested XML tree and binds it to Xml2, or hides Xml2 when there is nothing to show.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim Loop1 As Integer
            Dim Loop2 As Integer
            Dim PageId As String
            Dim StrXml As String

            Dim DsTmp As New DataSet
            Dim RelTmp As DataRelation
            Dim TotTbl1 As Integer
            Dim xmlDoc As New XmlDocument
            Dim dttm As DateTime
            Dim ddttmm As TimeSpan

            ' A non-empty MID in the query string takes precedence over the menu id held in the
            ' hidden field.
            If Request.QueryString("MID") <> "" Then
                PageId = Request.QueryString("MID")
            Else
                PageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If

            'Appending current date and time in the User Id as it is used for checking Active sessions
            'Appending StrToolTxt as to get all child tasks of parent task clicked by user
            DsTmp = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), PageId, Session("evJobRole"))

            DsTmp.DataSetName = "menubars"

            If DsTmp.Tables.Count > 0 Then
                DsTmp.Tables(0).TableName = "menus"
                ' A first column named "Exit" is treated as the signal that there is no menu, so
                ' the menu is hidden and processing stops.
                If DsTmp.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            ' A second table with no rows also means an empty menu and hides it.
            If DsTmp.Tables.Count > 1 Then
                If DsTmp.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If

                DsTmp.Tables(1).TableName = "items"
                ' The relation links column 0 of the menus table to column 0 of the first item
                ' table; Nested True makes GetXml write item rows inside their parent menu
                ' element.
                RelTmp = New System.Data.DataRelation("items", DsTmp.Tables(0).Columns(0), DsTmp.Tables(1).Columns(0), True)
                DsTmp.Relations.Add(RelTmp)
                RelTmp.Nested = True
            End If

            TotTbl1 = DsTmp.Tables.Count - 1

            ' Tables 1 to n are renamed items1 to itemsN, and each is linked from its column 1 to
            ' column 0 of the next table. With three tables this gives menus→items1 on column 0
            ' and items1→items2 on columns 1 and 0.
            For Loop1 = 1 To TotTbl1
                DsTmp.Tables(Loop1).TableName = "items" & Loop1
                If Loop1 + 1 <= DsTmp.Tables.Count - 1 Then
                    RelTmp = New System.Data.DataRelation("items" & Loop1, DsTmp.Tables(Loop1).Columns(1), DsTmp.Tables(Loop1 + 1).Columns(0), True)
                    DsTmp.Relations.Add(RelTmp)
                    RelTmp.Nested = True
                End If
            Next

            ' GetXml is called only after all relations are nested, so the string already holds
            ' the full hierarchy.
            StrXml = DsTmp.GetXml()

            If DsTmp.Tables.Count > 1 Then
                TotTbl1 = DsTmp.Tables.Count - 1

                ' Every level's element name is rewritten to items, e.g. <items2> and </items2>
                ' become <items> and </items>, so the tree uses one name at any depth. The closing
                ' ">" keeps items1 from matching items10.
                For Loop1 = 1 To TotTbl1
                    StrXml = Replace(StrXml, "<items" & Loop1 & ">", "<items>")
                    StrXml = Replace(StrXml, "</items" & Loop1 & ">", "</items>")
                Next
            End If

            ' The XML is only loaded when at least one table came back.
            If DsTmp.Tables.Count > 0 Then
                xmlDoc.LoadXml(StrXml)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Generate Report --------------"
    ''' <summary>
    ''' Backslashes are doubled because the path goes into a single-quoted JavaScript string, where
    ''' a\b.aspx must appear as a\\b.aspx to reach the browser unchanged.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim StrScript As String

            StrReportPath = StrReportPath.Replace("\", "\\")
            StrScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"

            ' A single key means one report popup script per response.
            RegisterStartupScript("OpenReport", StrScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Assign Values From XL to Caption Labels"

    ''' <summary>
    ''' Each label gets its caption from FnAsgnCaptn, given the XML, a default text, the control
    ''' name and the language resource keyed by menu id, underscore and control name.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim strPgTitle As String
        Dim strModule As String
        Try
            strModule = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            strPgTitle = FnAsgnCaptn(xmlDoc, "", "PGCaption", objTdll.FNReadResource(strModule & "_PGCaption", strlang, "CAPTION"))
            ' An empty page caption falls back to the product name looked up for the menu id.
            If strPgTitle = "" Then
                LTXTPGCaption.Text = ObjDAL.FnGetPrdName(strModule)
            Else
                LTXTPGCaption.Text = strPgTitle
            End If
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strModule & "_BrID", strlang, "CAPTION"))
            LTXTBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "BRS ProductID", "BRSPrdId", objTdll.FNReadResource(strModule & "_BRSPrdId", strlang, "CAPTION"))
            LTXTBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "BRS Account ID", "BRSAcctID", objTdll.FNReadResource(strModule & "_BRSAcctID", strlang, "CAPTION"))
            LTTDUptoDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "UptoDate", "UptoDate", objTdll.FNReadResource(strModule & "_UptoDate", strlang, "CAPTION"))
            LTTDValueDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ValueDate", "ValueDate", objTdll.FNReadResource(strModule & "_ValueDate", strlang, "CAPTION"))
            ' The control name and resource key both contain a trailing space ("Select " and
            ' "_Select "), so the resource entry has to carry the same space to be found.
            LTXTSelect.Text = FnAsgnCaptn(xmlDoc, "Select Records", "Select ", objTdll.FNReadResource(strModule & "_Select ", strlang, "CAPTION"))
            LCBOInstrStat.Text = FnAsgnCaptn(xmlDoc, "Instrument Status", "InstrStat", objTdll.FNReadResource(strModule & "_InstrStat", strlang, "CAPTION"))
            LTTDInstrStatDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Instrument status Date", "InstrStatDt", objTdll.FNReadResource(strModule & "_InstrStatDt", strlang, "CAPTION"))
            LTTNInstrRealzAmt.Text = FnAsgnCaptn(xmlDoc, "InstrRealzAmt", "InstrRealzAmt", objTdll.FNReadResource(strModule & "_InstrRealzAmt", strlang, "CAPTION"))
            LLBLOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "Other Bank Charges", "OthBnkChrg", objTdll.FNReadResource(strModule & "_OthBnkChrg", strlang, "CAPTION"))
            LCHKWaiveOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "WaiveOthBnkChrg", "WaiveOthBnkChrg", objTdll.FNReadResource(strModule & "_WaiveOthBnkChrg", strlang, "CAPTION"))
            LLBLNetTransAmt.Text = FnAsgnCaptn(xmlDoc, "NetTransAmt", "NetTransAmt", objTdll.FNReadResource(strModule & "_NetTransAmt", strlang, "CAPTION"))
            LTTNCommAmt.Text = FnAsgnCaptn(xmlDoc, "Commission Amount", "CommAmt", objTdll.FNReadResource(strModule & "_CommAmt", strlang, "CAPTION"))
            LLBLInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", "InstrTypCd", objTdll.FNReadResource(strModule & "_InstrTypCd", strlang, "CAPTION"))
            LLBLInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No", "InstrNo", objTdll.FNReadResource(strModule & "_InstrNo", strlang, "CAPTION"))
            LLBLBRDID.Text = FnAsgnCaptn(xmlDoc, "BRDID", "BRDID", objTdll.FNReadResource(strModule & "_BRDID", strlang, "CAPTION"))
            LLBLDrawnBnk.Text = FnAsgnCaptn(xmlDoc, "Drawn Bank ", "DrawnBnk", objTdll.FNReadResource(strModule & "_DrawnBnk", strlang, "CAPTION"))
            LLBLDrawnBr.Text = FnAsgnCaptn(xmlDoc, "Drawn Branch", "DrawnBr", objTdll.FNReadResource(strModule & "_DrawnBr", strlang, "CAPTION"))
            LLBLInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", objTdll.FNReadResource(strModule & "_InstrAmt", strlang, "CAPTION"))
            LLBLInstrDepDt.Text = FnAsgnCaptn(xmlDoc, "Deposit Date", "InstrDepDt", objTdll.FNReadResource(strModule & "_InstrDepDt", strlang, "CAPTION"))
            ' This label shares the default text "Branch ID" with LTXTBrID but has its own name
            ' and resource key, so the two can be captioned differently.
            LLBLBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(strModule & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LLBLPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PRDID", objTdll.FNReadResource(strModule & "_PRDID", strlang, "CAPTION"))
            LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strModule & "_AcctID", strlang, "CAPTION"))
            LLBLAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", objTdll.FNReadResource(strModule & "_AMT", strlang, "CAPTION"))
            LLBLOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", objTdll.FNReadResource(strModule & "_OprtnID", strlang, "CAPTION"))
            LTTNAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", objTdll.FNReadResource(strModule & "_AcctRealzAmt", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strModule & "_Remarks", strlang, "CAPTION"))
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", objTdll.FNReadResource(strModule & "_InstrumentDetails", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(strModule & "_AccountDetails", strlang, "CAPTION"))
            LTTNTotalChequeAmount.Text = FnAsgnCaptn(xmlDoc, "Total Cheque Amount", "TotalChequeAmount", objTdll.FNReadResource(strModule & "_TotalChequeAmount", strlang, "CAPTION"))
            LTTNToChequeNo.Text = FnAsgnCaptn(xmlDoc, "No of Cheque's", "ToChequeNo", objTdll.FNReadResource(strModule & "_ToChequeNo", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

#End Region

End Class
