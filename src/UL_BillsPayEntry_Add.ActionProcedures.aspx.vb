' Code-behind routines that carry out the screen's toolbar actions (draft, approve, reject,
' confirm, execute, print, delete, edit, add, view, cancel, clear) and build the client scripts
' and child-menu XML the page needs. Most action handlers share one pattern: call a data routine,
' and if it returns anything other than "-1", pass the current toolbar code to FnShowMsgPage;
' otherwise reload controls from the dataset and prefix HdnDynTlBrChange with the toolbar code.
' The handlers set the ViewState flags ClrKeyFlds and ClrNonKeyFlds, which ProcClearAction later
' reads to decide which controls to clear. Client behaviour is injected with RegisterStartupScript
' under fixed keys such as "focus", so the first registration of a key wins.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Xml
Partial Public Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page


    Private Sub ProcRefreshSessions()
        Try
            ' The browser language from the session is preferred; when it is absent, the branch
            ' default language is used instead.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' The status-bar date is the server's current date, not the business date shown in
            ' tdBusDt.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAsgnEntValues()
        Try
            ' Menu ID, screen ID and menu path all come from the single packed value in
            ' HdnPageQryStrVal, split by FnRetPageHdnVal.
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
    Private Sub ProcDraftAction()
        Try
            ' The same FnSaveValues call serves draft, approval, reject and confirm; only the code
            ' passed to FnShowMsgPage ("F", "AP", "R", "CN") differs between those four handlers.
            Dim result As Object = FnSaveValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The toolbar code goes in front of the existing value, so ToolTxt "F" with a
                ' prior value "abc" gives "F#abc".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Both flags set to True make the next ProcClearAction clear key and non-key
                ' controls alike.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGetHistoryAction()
        Try
            Dim result As Object = FnGetHistoryValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Both flags stay False so the history record just loaded survives a later clear.
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                ' History opens the non-key fields with a first argument of False, while draft
                ' retrieval below passes True; that argument is the only difference in how the two
                ' show the fields.
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetDraftAction()
        Try
            Dim result As Object = FnGetDraftValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetUnauthorised()
        Try
            Dim result As Object = FnGetUnauthorised()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                ' For unauthorised records, key and sub-key controls are disabled as well, so the
                ' record stays fixed while it is shown.
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                ' Registers the "focus" script, which ProcClearAction checks before setting its
                ' own focus.
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcApprovalAction()
        Try
            Dim result As Object = FnSaveValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRejectAction()
        Try
            Dim result As Object = FnSaveValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcConfirmAction()
        Try
            Dim result As Object = FnSaveValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcExecuteAction()
        Try
            Dim result As Object = FnExecuteValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Execute does not reload from the dataset or touch the clear flags; it only
                ' records "-1" and shows the "E" message.
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcPrintAction()
        Try
            Dim result As Object = FnPrintValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim tblCtlDef As DataRow
                ' The report URL is taken from the first row of TBLCONTROLDEF, so that table must
                ' hold at least one row before printing.
                tblCtlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(CType(tblCtlDef("URL"), String))
                tblCtlDef = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcDeleteAction()
        Try
            Dim result As Object = FnDeleteValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcCancelAction()
        Try
            ' Parent-frame controls are cleared only when this page is not itself a child page.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            ' Each status-bar field is blanked both on screen and in the stored column values,
            ' keeping the two in step.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is built from the screen ID plus "PrntTlBarAXN", so each screen's
            ' stored toolbar action is cleared separately.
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

    Private Sub ProcClearAction()
        Try
            ' These flags were set by the preceding action handler; for example, after
            ' ProcAddAction only the non-key block runs.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then FnClearParentFrmKeyCtls()

                ' Focus is moved only if no handler registered a "focus" script earlier in this
                ' request, because a second registration under the same key would be ignored.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then FnClearParentFrmCtls()

                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared whatever the flag values are.
            FnClearDataset()
        Catch
            Throw
        End Try

    End Sub

    Private Sub ProcEditAction()
        Try
            Dim result As Object = FnRetValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' When the record's modified status is "Y", the marker "D|Y:" is inserted after the
            ' separator, so ToolTxt "E" with a prior value "abc" gives "E#D|Y:abc".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' HDNDisableAll set to "Y" leaves the record visible but locks every main and sub
            ' control.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAddAction()
        Try
            Dim result As Object = FnRetValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If Not IsChildPage Then FnClearParentFrmCtls()

            ' Controls are cleared before the dataset is reloaded, so only values supplied by
            ' FnRetriveFromDs reach the new record.
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ' Key fields are kept and non-key fields are cleared on the next clear, so a new entry
            ' can reuse the same key.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcMainPgOpenAction()
        Try
            Dim PrmAcrId As String
            Dim PrmScrName As String
            Dim PrmMnuName As String
            Dim PrmMnuId As String
            ' The four values are read before FnRetValues runs and are passed on to the opened
            ' page in the query string.
            PrmMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            PrmScrName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            PrmMnuName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            PrmAcrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            Dim result As Object = FnRetValues()
            If result <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            ' Entity columns and dataset fields are stored before redirecting so the opened page
            ' can read them.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' Each parameter is URL-encoded; child pages add CHILD=YES. With endResponse False
                ' the redirect does not abort the request, so the rest of the page lifecycle still
                ' runs.
                Response.Redirect(StrOpenPageName & "?ACR=" & Server.UrlEncode(PrmAcrId) & "&MID=" & Server.UrlEncode(PrmMnuId) & "&SCR=" & Server.UrlEncode(PrmScrName) & "&MPT=" & Server.UrlEncode(PrmMnuName) & "&SCRTYP=" & Server.UrlEncode(StrScrType) & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & Server.UrlEncode(PrmAcrId) & "&MID=" & Server.UrlEncode(PrmMnuId) & "&SCR=" & Server.UrlEncode(PrmScrName) & "&MPT=" & Server.UrlEncode(PrmMnuName) & "&SCRTYP=" & Server.UrlEncode(StrScrType), False)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcViewPgOpenAction()
        Try
            ' The toolbar code is forced to "V" first, so the toolbar script and the
            ' HdnDynTlBrChange prefix both use view mode.
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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
    Private Sub FnChangeToPreTBAction()
        Try
            Dim outstring As String
            Dim strTBCtl As String
            ' A screen type kept in ViewState wins; otherwise "Y" is used when the page has a
            ' child page and "N" when it does not.
            If ViewState("ScrType") <> Nothing Then
                strTBCtl = ViewState("ScrType")
            Else
                If blnHasChildPage Then
                    strTBCtl = "Y"
                Else
                    strTBCtl = "N"
                End If
            End If
            HdnScrType.Value = Trim(strTBCtl)
            ' The same trimmed value is written to HdnScrType and passed to both client toolbar
            ' calls, so server and client agree on the toolbar layout.
            outstring = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strTBCtl) & "');objTB.fnChangeTBBtn('" & Trim(strTBCtl) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", outstring)
        Catch
            Throw
        End Try
    End Sub

    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strfrstctrl As String
            ' The generated script focuses the element only when it is enabled, so a disabled
            ' control is skipped without a client error.
            strfrstctrl = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strfrstctrl)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The task-group text is placed as-is inside a script block; IsFromPB chooses the key
    ''' "DefaultOMTask" instead of "OMTask", so both can be registered in one request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try

            Dim OMTaskScript As String
            OMTaskScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", OMTaskScript)
            Else
                RegisterStartupScript("DefaultOMTask", OMTaskScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Every row of TBLOMTASK has its seven control-state columns set to empty strings; the rows
    ''' themselves are kept, so the table's row count does not change.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim cnt As Integer
            For cnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(cnt)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' For each view row, the control name is matched against PageCtlName in the XML and the
    ''' sibling PageCtlCaption is replaced with the row's Value.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As System.Data.DataView)
        Try

            Dim xmlNodeList As XmlNodeList
            Dim xmlNode1 As XmlNode
            Dim xPath As String
            Dim cnt As Integer
            Dim CtlName As String
            Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            For cnt = 0 To DView.Count - 1
                ' Mid is 1-based, so starting at the menu ID length plus 2 removes the menu ID and
                ' one separator; with menu ID "M01", "M01_txtAmt" becomes "txtAmt".
                CtlName = Mid(DView(cnt)("Name"), strMenuId.Length + 2)
                xPath = "DETAIL/Table[PageCtlName='" & CtlName & "']/PageCtlName"
                xmlNode1 = xmlDoc.SelectSingleNode(xPath)
                If Not IsNothing(xmlNode1) Then
                    xmlNodeList = xmlNode1.ParentNode.SelectNodes("PageCtlCaption")
                    ' Only the first PageCtlCaption under the matched node is changed; a name with
                    ' no matching node is skipped.
                    If xmlNodeList.Count > 0 Then xmlNodeList.Item(0).InnerText = DView(cnt)("Value")
                End If
            Next

        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim dsMenu As New DataSet
            Dim dtrMenu As DataRelation
            Dim iCnt1 As Integer
            Dim strText As String
            Dim xmlDoc As System.Xml.XmlDocument
            xmlDoc = New XmlDocument
            Dim MnuID As String

            ' The MID query-string value takes precedence; the packed hidden value is used when it
            ' is empty.
            If Request.QueryString.Item("MID") <> "" Then
                MnuID = Request.QueryString.Item("MID")
            Else
                MnuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If

            ' The first argument joins user ID, screen ID, the formatted date, two spaces and the
            ' time of day into one string.
            dsMenu = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), MnuID, Session("evJobRole"))

            dsMenu.DataSetName = "menubars"
            If dsMenu.Tables.Count > 0 Then
                dsMenu.Tables(0).TableName = "menus"
                ' A first column named "Exit" hides the menu control and stops before any XML is
                ' built.
                If dsMenu.Tables.Item(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If dsMenu.Tables.Count > 1 Then
                If dsMenu.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dsMenu.Tables(1).TableName = "items"
                ' The first relation links the first column of "menus" to the first column of the
                ' next table, and Nested places child rows inside their parent element in the XML.
                dtrMenu = New System.Data.DataRelation("items", dsMenu.Tables(0).Columns(0), dsMenu.Tables(1).Columns(0), True)
                dsMenu.Relations.Add(dtrMenu)
                dtrMenu.Nested = True
            End If
            ' Tables from index 1 onward are renamed "items1", "items2" and so on, and each one is
            ' linked by its second column to the first column of the next table, forming a chain
            ' of nested levels.
            For iCnt1 = 1 To dsMenu.Tables.Count - 1
                dsMenu.Tables(iCnt1).TableName = "items" & iCnt1
                If (iCnt1 + 1) <= (dsMenu.Tables.Count - 1) Then
                    dtrMenu = New System.Data.DataRelation("items" & iCnt1, dsMenu.Tables(iCnt1).Columns(1), dsMenu.Tables(iCnt1 + 1).Columns(0), True)
                    dsMenu.Relations.Add(dtrMenu)
                    dtrMenu.Nested = True
                End If
            Next
            strText = dsMenu.GetXml()
            If dsMenu.Tables.Count > 1 Then
                For iCnt1 = 1 To dsMenu.Tables.Count - 1
                    ' The numbered element names are rewritten to plain "items", so every level of
                    ' the menu XML uses the same tag; with three tables, "<items1>" and "<items2>"
                    ' both become "<items>".
                    strText = Replace(strText, "<items" & iCnt1 & ">", "<items>")
                    strText = Replace(strText, "</items" & iCnt1 & ">", "</items>")
                Next
            End If
            If dsMenu.Tables.Count > 0 Then
                ' The XML is loaded and shown only when the dataset holds a table; with no tables,
                ' Xml2 keeps its current visibility.
                xmlDoc.LoadXml(strText)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strscript As String
            StrReportPath = StrReportPath.Replace("\", "\\")
            'Replacing \ with \\ since \ considered as path chracter in Java  
            strscript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            ' The report window script is registered under the fixed key "OpenReport", so at most
            ' one report opens per request.
            RegisterStartupScript("OpenReport", strscript)
        Catch
            Throw
        End Try
    End Sub
End Class
