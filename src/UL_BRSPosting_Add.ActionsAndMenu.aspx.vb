' Runs the toolbar actions of a posting entry page (cancel, clear, edit, add, opening a main or
' view page) and the helpers they use to register client scripts, build the child menu XML and
' fill captions. Cancel, edit, add and view set the ViewState flags ClrKeyFlds and ClrNonKeyFlds,
' and clear reads them later, so what a clear wipes depends on the action that ran before it.
' Edit, add and main-page open each call FnRetValues first and stop with a message page unless it
' returns "-1". SetFocus registers its script under the key "focus", and ProcClearAction checks
' that key, so focus set earlier in a request is kept.
Imports System
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.Xml
Imports System.Web
Imports System.Xml.XPath
Imports System.Xml.Serialization

Partial Public Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

#Region "Data Variables"
#End Region

#Region "Controls"
#End Region

#Region "Private_Procedures"

    ''' <summary>
    ''' Puts the page back in its initial state: empties the status-bar texts and their matching
    ''' column values and hides the child menu. Setting both clear flags to True makes a later
    ''' ProcClearAction wipe key and non-key fields. The method then clears controls and dataset and
    ''' hides the non-key fields.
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
            Me.ViewState("ClrKeyFlds") = True
            Me.ViewState("ClrNonKeyFlds") = True
            Me.ViewState("FocusToCtrl") = Nothing
            ' The session entry is keyed by screen ID plus "PrntTlBarAXN", so only this screen's
            ' stored toolbar action is dropped.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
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

    ''' <summary>
    ''' Clears only what the flags allow. After edit both flags are False, so only the dataset is
    ''' cleared. After add only the non-key controls are cleared. After cancel both sets are
    ''' cleared.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then FnClearParentFrmKeyCtls()
                ' Focus goes to the first key control only if no "focus" script is registered yet.
                ' When both flags are True, key fields register focus first, so the non-key focus
                ' call below is skipped.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If

            If Me.ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then FnClearParentFrmCtls()
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected record for editing. Any FnRetValues result other than "-1" shows the
    ''' message page for the current toolbar action and leaves the page unchanged.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim intResult As Object
            intResult = FnRetValues()
            If intResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
                ' The toolbar change string is the action code, "#", then the previous value. A
                ' modified record also gets "D|Y:" inserted: with ToolTxt "E" and an empty hidden
                ' value the result is "E#D|Y:" instead of "E#".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
                Else
                    'Setting tool bar values
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If

                ' Both False so a following clear keeps the loaded record and resets only the
                ' dataset.
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False

                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)

                'Disable the controls when HDNDisableAll is set to Y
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
    ''' Prepares entry of a new record. Controls are cleared before FnRetriveFromDs loads values, so
    ''' fields absent from the dataset end up empty.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim intResult As Object
            intResult = FnRetValues()
            If intResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                'Only if the current page is not launched as a child page
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If

                FnClearCtls()
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                ' Key values are kept on a later clear, while non-key fields are wiped for the
                ' next entry.
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Opens another page for the current selection. Menu ID, screen ID, menu path and access
    ''' rights come from the hidden query-string value. If FnRetValues fails, DoLdCMenu is set to
    ''' "N" and nothing is redirected.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strACR, PrevPageName As String
            Dim intMnuId As String
            Dim StrParam As String
            Dim intResult As Object
            intMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            PrevPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            StrParam = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            intResult = FnRetValues()
            If intResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Me.ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Entity columns and dataset fields are stored before redirecting, so the target page
            ' can read them from storage and session.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            Me.ViewState("DoLdCMenu") = "Y"
            ' All values are URL-encoded. A child page adds CHILD=YES. Passing False to Redirect
            ' leaves the response un-ended, so the rest of the page lifecycle still runs.
            If IsChildPage Then
                Response.Redirect(StrOpenPageName & "?ACR=" & HttpUtility.UrlEncode(strACR) & "&MID=" & HttpUtility.UrlEncode(intMnuId) & "&SCR=" & HttpUtility.UrlEncode(PrevPageName) & "&MPT=" & HttpUtility.UrlEncode(StrParam) & "&SCRTYP=" & HttpUtility.UrlEncode(StrScrType) & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & HttpUtility.UrlEncode(strACR) & "&MID=" & HttpUtility.UrlEncode(intMnuId) & "&SCR=" & HttpUtility.UrlEncode(PrevPageName) & "&MPT=" & HttpUtility.UrlEncode(StrParam) & "&SCRTYP=" & HttpUtility.UrlEncode(StrScrType), False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows the record read-only. ToolTxt is forced to "V" before the toolbar is rebuilt and the
    ''' change string built, so both use the view code.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)

            ' Registers the "focus" script, so a ProcClearAction later in the same request won't
            ' move focus away from txtGetIt.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Toolbar Action"
    ''' <summary>
    ''' Screen type comes from ViewState "ScrType" if set, otherwise "Y" when the page has a child
    ''' page, else "N". The value is kept in HdnScrType and passed to the client toolbar's Build and
    ''' fnChangeTBBtn calls.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript As String
            Dim strScreenType As String
            If Me.ViewState("ScrType") <> Nothing Then
                strScreenType = Me.ViewState("ScrType")
            ElseIf blnHasChildPage Then
                strScreenType = "Y"
            Else
                strScreenType = "N"
            End If
            HdnScrType.Value = Trim(strScreenType)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strScreenType) & "');objTB.fnChangeTBBtn('" & Trim(strScreenType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Common Procedures"

    ''' <summary>
    ''' The client script focuses the control only when it isn't disabled. ASP.NET renders only the
    ''' first startup script registered under a key, so a second SetFocus in one request has no
    ''' effect.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim StrFocusScript As String
            StrFocusScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", StrFocusScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the given script text in a script block. The separate "OMTask" and "DefaultOMTask"
    ''' keys let a normal task script and one with IsFromPB set both render in one request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim StrFocusScript As String
            StrFocusScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", StrFocusScript)
            Else
                RegisterStartupScript("DefaultOMTask", StrFocusScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks seven control-setting columns on every row of TBLOMTASK and keeps the rows
    ''' themselves. The dataset must contain that table.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim DRow As DataRow
            Dim IntIndx As Integer
            For IntIndx = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                DRow = dsFlds.Tables("TBLOMTASK").Rows(IntIndx)
                DRow("CTLID") = ""
                DRow("ENABLE") = ""
                DRow("VISIBLE") = ""
                DRow("READONLY") = ""
                DRow("ROWHIDE") = ""
                DRow("CLEARCTL") = ""
                DRow("FOCUSTOCTRL") = ""
                DRow = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' For each view row, removes the menu ID and one following character from Name, then sets the
    ''' first PageCtlCaption beside the matching PageCtlName in the XML to the row's Value. Example:
    ''' menu ID "M1" (length 2) and Name "M1_Save" gives Mid from position 4, so "Save". Rows with
    ''' no matching node are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strMenuId As String
        Try
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            Dim Btn_Indx As Integer
            Dim NODELIST As XmlNodeList
            Dim XMLNODE As XmlNode
            Dim PCTLVAL As String

            For Btn_Indx = 0 To DView.Count - 1
                PCTLVAL = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(Btn_Indx).Item("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                XMLNODE = xmlDoc.SelectSingleNode(PCTLVAL)
                If Not IsNothing(XMLNODE) Then
                    NODELIST = XMLNODE.ParentNode.SelectNodes("PageCtlCaption")
                    If NODELIST.Count > 0 Then
                        NODELIST.Item(0).InnerText = DView.Item(Btn_Indx).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the child menu shown in Xml2 from a dataset of levelled tables. The menu is hidden
    ''' and nothing is loaded when the first table's first column is named "Exit" or the second
    ''' table has no rows.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim xmlAsString As String
            Dim intRtn As Integer
            Dim intI As Integer
            Dim ds As New DataSet
            Dim DtRel As DataRelation
            Dim xmldoc As New XmlDocument
            Dim StrMID As String
            If Request.QueryString("MID") <> "" Then
                StrMID = Request.QueryString("MID")
            Else
                StrMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If
            ' The first argument joins user ID, screen ID, today's date in Global_asax.DateFormat,
            ' two spaces and the time of day.
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMID, Session("evJobRole"))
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
                ' Links level 0 to level 1 on their first columns. Nested relations make GetXml
                ' place each child row inside its parent element. With constraints on, parent
                ' values must be unique or adding the relation throws.
                ds.Tables(1).TableName = "items"
                DtRel = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                ds.Relations.Add(DtRel)
                DtRel.Nested = True
            End If
            ' Each further level links its second column to the next table's first column. The
            ' tables are renamed items1, items2 and so on, because each needs a distinct name.
            For intI = 1 To ds.Tables.Count - 1
                ds.Tables(intI).TableName = "items" & intI
                If intI + 1 <= ds.Tables.Count - 1 Then
                    DtRel = New System.Data.DataRelation("items" & intI, _
                  ds.Tables(intI).Columns(1), ds.Tables(intI + 1).Columns(0), True)
                    ds.Relations.Add(DtRel)
                    DtRel.Nested = True
                End If
            Next
            ' Numbered tags are collapsed back to plain items. For example, "<items2>" becomes
            ' "<items>", so every menu level uses the same element name.
            xmlAsString = ds.GetXml
            If ds.Tables.Count > 1 Then
                For intRtn = 1 To ds.Tables.Count - 1
                    xmlAsString = Replace(xmlAsString, "<items" & intRtn & ">", "<items>")
                    xmlAsString = Replace(xmlAsString, "</items" & intRtn & ">", "</items>")
                Next
            End If
            ' With no tables, Xml2's visibility is left as it was.
            If ds.Tables.Count > 0 Then
                xmldoc.LoadXml(xmlAsString)
                Xml2.Document = xmldoc
                Xml2.Visible = True
            End If


        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Backslashes are doubled so the path survives inside the single-quoted JavaScript string. For
    ''' example, "C:\r.pdf" is written as "C:\\r.pdf". The report opens in a popup window named
    ''' OpenReport.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrScript As String
            StrScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets every label caption with FnAsgnCaptn from a default text, a control key and the
    ''' resource entry named menu ID + "_" + key in the current language. A new field needs a line
    ''' of the same pattern to get its caption.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim PGCaption As String
        Try
            PGCaption = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "BRS Posting", "PGCaption", objTdll.FNReadResource(PGCaption & "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(PGCaption & "_BrID", strlang, "CAPTION"))
            LCHKWaiveOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "WaiveOthBnkChrg", "WaiveOthBnkChrg", objTdll.FNReadResource(PGCaption & "_WaiveOthBnkChrg", strlang, "CAPTION"))
            LLBLNetTransAmt.Text = FnAsgnCaptn(xmlDoc, "NetTransAmt", "NetTransAmt", objTdll.FNReadResource(PGCaption & "_NetTransAmt", strlang, "CAPTION"))
            LTXTBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "BRS Account ID", "BRSAcctID", objTdll.FNReadResource(PGCaption & "_BRSAcctID", strlang, "CAPTION"))
            LLBLInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "InstrTypCd", "InstrTypCd", objTdll.FNReadResource(PGCaption & "_InstrTypCd", strlang, "CAPTION"))
            LLBLInstrNo.Text = FnAsgnCaptn(xmlDoc, "InstrNo", "InstrNo", objTdll.FNReadResource(PGCaption & "_InstrNo", strlang, "CAPTION"))
            LLBLInstrAmt.Text = FnAsgnCaptn(xmlDoc, "InstrAmt", "InstrAmt", objTdll.FNReadResource(PGCaption & "_InstrAmt", strlang, "CAPTION"))
            LTTNCommAmt.Text = FnAsgnCaptn(xmlDoc, "CommAmt", "CommAmt", objTdll.FNReadResource(PGCaption & "_CommAmt", strlang, "CAPTION"))
            LTTDInstrDepDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Busn Date", "InstrDepDt", objTdll.FNReadResource(PGCaption & "_InstrDepDt", strlang, "CAPTION"))
            LCBOInstrStat.Text = FnAsgnCaptn(xmlDoc, "InstrStat", "InstrStat", objTdll.FNReadResource(PGCaption & "_InstrStat", strlang, "CAPTION"))
            LTTDInstrStatDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "InstrStatDt", "InstrStatDt", objTdll.FNReadResource(PGCaption & "_InstrStatDt", strlang, "CAPTION"))
            LTTNInstrRealzAmt.Text = FnAsgnCaptn(xmlDoc, "InstrRealzAmt", "InstrRealzAmt", objTdll.FNReadResource(PGCaption & "_InstrRealzAmt", strlang, "CAPTION"))
            LLBLOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "OthBnkChrg", "OthBnkChrg", objTdll.FNReadResource(PGCaption & "_OthBnkChrg", strlang, "CAPTION"))
            LLBLBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "BRID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(PGCaption & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LLBLPRDID.Text = FnAsgnCaptn(xmlDoc, "PRDID", "PRDID", objTdll.FNReadResource(PGCaption & "_PRDID", strlang, "CAPTION"))
            LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "AcctID", "AcctID", objTdll.FNReadResource(PGCaption & "_AcctID", strlang, "CAPTION"))
            LLBLAMT.Text = FnAsgnCaptn(xmlDoc, "AMT", "AMT", objTdll.FNReadResource(PGCaption & "_AMT", strlang, "CAPTION"))
            LTXTOprtnID.Text = FnAsgnCaptn(xmlDoc, "OprtnID", "OprtnID", objTdll.FNReadResource(PGCaption & "_OprtnID", strlang, "CAPTION"))
            LTXTAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", objTdll.FNReadResource(PGCaption & "_AcctRealzAmt", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(PGCaption & "_Remarks", strlang, "CAPTION"))
            LTXTSelect.Text = FnAsgnCaptn(xmlDoc, "Select Records", "Select", objTdll.FNReadResource(PGCaption & "_Select", strlang, "CAPTION"))
            LTXTBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "BRS Product ID", "BRSPrdId", objTdll.FNReadResource(PGCaption & "_BRSPrdId", strlang, "CAPTION"))
            LLBLDrawnBnk.Text = FnAsgnCaptn(xmlDoc, "DrawnBnk", "DrawnBnk", objTdll.FNReadResource(PGCaption & "_DrawnBnk", strlang, "CAPTION"))
            LLBLDrawnBr.Text = FnAsgnCaptn(xmlDoc, "DrawnBr", "DrawnBr", objTdll.FNReadResource(PGCaption & "_DrawnBr", strlang, "CAPTION"))

            LLBLBRDID_BRS_tBillsReceivDet.Text = FnAsgnCaptn(xmlDoc, "BRDID", "BRDID_BRS_tBillsReceivDet", objTdll.FNReadResource(PGCaption & "_BRDID_BRS_tBillsReceivDet", strlang, "CAPTION"))
            LLBLInstrDt.Text = FnAsgnCaptn(xmlDoc, "InstrDt", "InstrDt", objTdll.FNReadResource(PGCaption & "_InstrDt", strlang, "CAPTION"))
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", objTdll.FNReadResource(PGCaption & "_InstrumentDetails", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(PGCaption & "_AccountDetails", strlang, "CAPTION"))

        Catch
            Throw
        End Try

    End Sub

#End Region
End Class
