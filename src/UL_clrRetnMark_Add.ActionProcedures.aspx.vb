' Carries out this page's actions: print, delete, cancel, clear, edit, add, opening the main page
' and opening a view page. It also builds a child menu as XML and fills field captions. Most
' actions first call a data function and go on only when its result equals the string "-1"; any
' other result shows the message page for the current ToolTxt value and skips the remaining steps.
' Actions share state through ViewState flags: Cancel, Add, Edit and View set ClrKeyFlds and
' ClrNonKeyFlds, and ProcClearAction reads them to decide which controls to reset. Client-side
' behaviour comes from startup scripts registered under fixed keys. ASP.NET ignores a second
' script registered with the same key, so the order of registration decides which script runs.
Imports System.Data
Imports THEMEBROWSER.FRAMEWORK
Imports System.Xml
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports WELNONOFRW.FRW
Imports System.DBNull


Partial Public Class UL_clrRetnMark_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Goes on only when FnPrintValues returns "-1". It then takes the report URL from the first
    ''' row of TBLCONTROLDEF, opens it in a popup through ProcGenerateRpt, and moves focus to the
    ''' first control.
    ''' </summary>
    Private Sub ProcPrintAction() '-->12072007
        'Rel1.0-CR0005-Waiver Of Charges-Start
        Try
            Dim drControlDef As DataRow
            Dim strRetVal As Object

            strRetVal = FnPrintValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) '-->22072007
                Exit Try
            End If

            ' Rows(0) needs at least one row in TBLCONTROLDEF; an empty table throws here, and the
            ' Catch passes the error on.
            drControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ProcGenerateRpt(drControlDef("URL"))
            drControlDef = Nothing
            FnFocusToFirstCtl()

        Catch
            ' A bare Throw rethrows the same exception with its stack intact; every method below
            ' handles errors the same way.
            Throw
        End Try
        'Rel1.0-CR0005-Waiver Of Charges-End
    End Sub
    ''' <summary>
    ''' Goes on only when FnDeleteValues returns "-1". It then reloads the controls from the
    ''' dataset, marks the error text as "-1" and shows the message page for "D".
    ''' </summary>
    Private Sub ProcDeleteAction() '-->18072007
        Try
            Dim strRetVal As Object
            strRetVal = FnDeleteValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) '-->22072007
                Exit Try
            End If
            FnRetriveFromDs()
            ' Puts the current action in front of the earlier toolbar state, separated by "#"; for
            ' example, ToolTxt "D" with an earlier value "X" gives "D#X".
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value '-->Toolbars
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("D", True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Resets the page to its empty state: status labels and dataset columns become "", the child
    ''' menu is hidden, and both clear flags are set to True so the next ProcClearAction resets key
    ''' and non-key controls.
    ''' </summary>
    Private Sub ProcCancelAction() '-->18072007
        Try
            ' The parent frame's controls are cleared only when this page is not running as a
            ' child page.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            'DSFLDS> //////////Setting the Labels with Initial Values ////////////////////
            'DSFLDS>evRecStatus   
            sbRecStatus.InnerText = ""
            'DSFLDS>evRecModifiedStatus   
            sbRecModifiedStatus.InnerText = ""
            'DSFLDS>evModifiedBy   
            sbModifiedBy.InnerText = ""
            'DSFLDS>evModifiedDate   
            sbModifiedDate.InnerText = ""


            'DSFLDS> //////////Setting the Dataset fields with Initial Values  ////////////////////
            FnChangeColValues("evRecStatus", "")
            FnChangeColValues("evRecModifiedStatus", "")
            FnChangeColValues("evModifiedBy", "")
            FnChangeColValues("evModifiedDate", "")

            Xml2.Visible = False

            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing

            ' The session key is the screen id followed by "PrntTlBarAXN"; for example, screen id
            ' "S1" gives "S1PrntTlBarAXN". Setting it to Nothing drops any stored parent toolbar
            ' action.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "PrntTlBarAXN") = Nothing

            ViewState("OMTaskGroup") = Nothing
            'DSFLDS> //////////Setting Dataset Fields with Initial values/////////////////
            'DSFLDS>evTaskName   

            FnChangeColValues("evTaskName", "")


            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Which blocks run depends on flags set by the other actions: Cancel sets both to True, Add
    ''' clears only non-key controls, and Edit and View clear neither. If a flag was never stored,
    ''' Nothing = True evaluates to False, so that block is skipped.
    ''' </summary>
    Private Sub ProcClearAction() '-->18072007
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Checks the "focus" key so that a focus script already registered in this
                ' request, for example by SetFocus, keeps priority over the default focus.
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstKCtl() '-->focus to the 1st ctrl
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()   '-->clr subpage ctls
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared whatever the flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcEditAction() '-->18072007
        '1. Enable the nonkeyfields for input
        '2. Disable all keys
        '3. allow update of nonkeyfields
        Try
            ' Goes on only when FnRetValues returns "-1". Both clear flags are then set to False
            ' so that a later Clear keeps every field.
            Dim strRetVal As Object '-->18072007
            strRetVal = FnRetValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) '-->22072007
                Exit Try
            End If

            FnRetriveFromDs()
            'Check for the Record Status and set the HidOrgTBAXN Value Accordingly  
            'Sets the TBaction as D if the RecStatus is in non final state(RecStatus of 'U','D','A','E' or 'F') for the Edit and Delete operations
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                ' When the record has modified status "Y", "D|Y:" goes in after the "#"; for
                ' example, ToolTxt "E" with an earlier value "X" gives "E#D|Y:X", and otherwise
                ' "E#X".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value '-->Toolbars
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value '-->Toolbars
            End If

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' Runs after the fields and buttons have been enabled, so when HDNDisableAll is "Y"
            ' the page controls and sub-page controls end up disabled again.
            If HDNDisableAll.Value = "Y" Then 'Rel1.0-Pen991-QA_change5-07092007
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' On success, clears the page's own controls, and the parent frame's unless this is a child
    ''' page, before reloading from the dataset. The flags keep key fields and clear only non-key
    ''' fields on the next Clear.
    ''' </summary>
    Private Sub ProcAddAction() '->18072007
        Try
            Dim strRetVal As Object '-->18072007

            strRetVal = FnRetValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) '-->22072007
                Exit Try
            End If

            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value '-->Toolbars
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reads the menu id, screen id, menu path and access rights from HdnPageQryStrVal and then
    ''' calls FnRetValues. On failure it sets DoLdCMenu to "N" and stays on the page. On success it
    ''' stores the entity columns and dataset fields, sets DoLdCMenu to "Y" and redirects to
    ''' StrOpenPageName.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Dim StrMenuID As String
        Dim StrScrCode As String
        Dim strMPage As String 'Rel1.0-MDUAT-CR0017-Child script page change
        Dim StrActCode As String
        Dim strRetVal As Object

        Try
            StrMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            StrScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMPage = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH) 'MDUAT CR0017
            StrActCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            strRetVal = FnRetValues()
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim) '-->22072007
                ViewState("DoLdCMenu") = "N"
                Exit Try
            End If


            AsgnEntColintoStorage()  'MDUAT Change
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"


            If IsChildPage = True Then  'MDUAT CR0017
                ' With False as the second argument, Redirect does not end the response, so no
                ' ThreadAbortException reaches the Catch. Child pages also get CHILD=YES in the
                ' query string.
                Response.Redirect(StrOpenPageName & "?ACR=" & StrActCode & "&MID=" & StrMenuID & "&SCR=" & StrScrCode & "&MPT=" & strMPage & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrActCode & "&MID=" & StrMenuID & "&SCR=" & StrScrCode & "&MPT=" & strMPage & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' ToolTxt is set to "V" before the toolbar script and the HdnDynTlBrChange prefix are built,
    ''' so both use "V". Inputs are disabled and buttons stay enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction() '-->Common Function to change the TB image after view or page close
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value '-->Toolbars
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            ' Registers the "focus" script, so a later ProcClearAction in the same request will
            ' not replace it.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Picks the toolbar type. A stored ScrType wins; otherwise it is "Y" when the page has a child
    ''' page and "N" when it does not. The choice is saved in HdnScrType and passed to objTB.Build
    ''' and objTB.fnChangeTBBtn in a startup script.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript As String
            Dim strTBName As String

            ' An empty string stored in ScrType compares equal to Nothing here, so it falls
            ' through to the Y/N choice.
            If ViewState("ScrType") <> Nothing Then
                strTBName = ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                strTBName = "Y"
            Else
                strTBName = "N"
            End If

            HdnScrType.Value = Trim(strTBName)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strTBName) & "');objTB.fnChangeTBBtn('" & Trim(strTBName) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch
            Throw
        End Try
    End Sub
    Private Sub SetFocus(ByVal ctrl As String)
        Dim strScript As String
        Try
            ' The script focuses the element only when it is not disabled. This avoids focusing a
            ' control that earlier steps have disabled.
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The given text is wrapped in a script tag as is. Using separate keys ("OMTask" and
    ''' "DefaultOMTask") lets a page-build task and a normal task both run in the same response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Dim strScript As String
        Try
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If            'No Focus if from Page Build
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Sets seven columns of every TBLOMTASK row to "" but keeps the rows, so the row count does
    ''' not change. With an empty table the loop runs from 0 to -1 and does nothing.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim intCount As Integer
        Dim intLoop As Integer
        Dim drFlds As DataRow
        Try
            intCount = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For intLoop = 0 To intCount
                drFlds = dsFlds.Tables("TBLOMTASK").Rows(intLoop)
                drFlds("CTLID") = ""
                drFlds("ENABLE") = ""
                drFlds("VISIBLE") = ""
                drFlds("READONLY") = ""
                drFlds("ROWHIDE") = ""
                drFlds("CLEARCTL") = ""
                drFlds("FOCUSTOCTRL") = ""
                drFlds = Nothing
            Next intLoop
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' For each entry in the view, finds the DETAIL/Table node whose PageCtlName matches the
    ''' entry's Name without the menu-id prefix. It then sets that node's first PageCtlCaption to
    ''' the entry's Value; names with no matching node are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strInnerTxt As String
        Dim strMenuId As String
        Dim intCount As Integer
        Dim intLoop As Integer
        Dim strXMLNodeName As String
        Dim XMLNode As System.Xml.XmlNode
        Dim XMLNodeList As System.Xml.XmlNodeList

        Try
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            intCount = DView.Count - 1
            For intLoop = 0 To intCount
                ' Mid starts at the menu id's length plus 2, which skips the id and one separator
                ' character; for example, menu id "M1" and Name "M1_Amount" give "Amount".
                strXMLNodeName = "DETAIL/Table[PageCtlName='" & Mid(DView(intLoop)("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                XMLNode = xmlDoc.SelectSingleNode(strXMLNodeName)
                If IsNothing(XMLNode) = False Then
                    XMLNodeList = XMLNode.ParentNode.SelectNodes("PageCtlCaption")
                    If XMLNodeList.Count > 0 Then XMLNodeList.Item(0).InnerText = DView(intLoop)("Value")
                End If
            Next intLoop
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim htXML As XmlDocument
            Dim ds As DataSet
            Dim dar As New DataSet
            Dim drel As DataRelation
            Dim intMaxColCont As Integer
            Dim strMenuID As String
            Dim intMnuLoop As Integer
            Dim strMnuNode As String
            Dim strChildMnu As String
            Dim strXomp As String
            htXML = New XmlDocument
            ' The MID query string takes priority over the menu id saved in the hidden page value.
            If Request.QueryString("MID") <> "" Then
                strMenuID = Request.QueryString("MID")
            Else
                strMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If
            dar = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), strMenuID, Session("evJobRole"))

            dar.DataSetName = "menubars"
            If dar.Tables.Count > 0 Then
                dar.Tables(0).TableName = "menus"
                ' A first column named "Exit" is how FnGetChildMnuDetl signals that there is no
                ' menu; an empty second table is treated the same way, and the menu is hidden.
                If dar.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If dar.Tables.Count > 1 Then
                If dar.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                dar.Tables(1).TableName = "items"
                ' The True argument creates constraints, so duplicate parent keys or orphan child
                ' rows make Relations.Add throw. Nested = True makes GetXml write each child row
                ' inside its parent's element.
                drel = New DataRelation("items", dar.Tables(0).Columns(0), dar.Tables(1).Columns(0), True)
                dar.Relations.Add(drel)
                drel.Nested = True
            End If
            intMaxColCont = dar.Tables.Count - 1
            For intMnuLoop = 1 To intMaxColCont
                ' The loop renames tables 1 to n as "items1" to "itemsn" and links column 1 of
                ' each table to column 0 of the next. This builds a menu tree that is one level
                ' deeper for each extra table.
                dar.Tables(intMnuLoop).TableName = "items" & intMnuLoop
                If intMnuLoop + 1 <= dar.Tables.Count - 1 Then
                    drel = New DataRelation("items" & intMnuLoop, dar.Tables(intMnuLoop).Columns(1), dar.Tables(intMnuLoop + 1).Columns(0), True)
                    dar.Relations.Add(drel)
                    drel.Nested = True
                End If
            Next
            strChildMnu = dar.GetXml
            If dar.Tables.Count > 1 Then
                intMaxColCont = dar.Tables.Count - 1
                For intMnuLoop = 1 To intMaxColCont
                    strMnuNode = "<items" & intMnuLoop & ">"
                    ' Replace with start 1 and count -1 changes every occurrence, so all levels
                    ' use the same element name; for example, menus > items1 > items2 becomes
                    ' menus > items > items.
                    strChildMnu = Replace(strChildMnu, strMnuNode, "<items>", 1, -1, CompareMethod.Binary)
                    strMnuNode = "</items" & intMnuLoop & ">"
                    strChildMnu = Replace(strChildMnu, strMnuNode, "</items>", 1, -1, CompareMethod.Binary)
                Next
            End If
            ' When FnGetChildMnuDetl returns no tables, Xml2 is left as it was.
            If dar.Tables.Count > 0 Then
                htXML.LoadXml(strChildMnu)
                Xml2.Document = htXML
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try

    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim strScript As String

        Try
            ' Backslashes are doubled because the path is placed inside a single-quoted JavaScript
            ' string, where a backslash starts an escape; for example, a\b becomes a\\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Each label gets its caption from FnAsgnCaptn. The call passes the XML document, a default
    ''' text, the control name, and the resource looked up as the menu id, an underscore and the
    ''' control name, for example menu id + "_BnkID".
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim strScrName As String
        Try


            strScrName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)


            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Return Marking", "PGCaption", objTdll.FNReadResource(strScrName & "_PGCaption", strlang, "CAPTION"))
            LTTDLodgementdate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Lodgementdate", "Lodgementdate", objTdll.FNReadResource(strScrName & "_Lodgementdate", strlang, "CAPTION"))
            LCBODescr.Text = FnAsgnCaptn(xmlDoc, "Clearing Type", "Descr", objTdll.FNReadResource(strScrName & "_Descr", strlang, "CAPTION"))

            LTXTBnkID.Text = FnAsgnCaptn(xmlDoc, "Bank Code", "BnkID", objTdll.FNReadResource(strScrName & "_BnkID", strlang, "CAPTION"))
            LTXTTxnAmount.Text = FnAsgnCaptn(xmlDoc, "Cheque Amount", "TxnAmount", objTdll.FNReadResource(strScrName & "_TxnAmount", strlang, "CAPTION"))
            LBTNfilter.Text = FnAsgnCaptn(xmlDoc, "Filter", "filter", objTdll.FNReadResource(strScrName & "_filter", strlang, "CAPTION"))

            LTTDReturnDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ReturnDate", "ReturnDate", objTdll.FNReadResource(strScrName & "_ReturnDate", strlang, "CAPTION"))
            LTXTInstrNo.Text = FnAsgnCaptn(xmlDoc, "Cheque Number", "InstrNo", objTdll.FNReadResource(strScrName & "_InstrNo", strlang, "CAPTION"))
            LBTNupdate.Text = FnAsgnCaptn(xmlDoc, "UPADTE", "update", objTdll.FNReadResource(strScrName & "_update", strlang, "CAPTION"))

            LTXTBRID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID", objTdll.FNReadResource(strScrName & "_BRID", strlang, "CAPTION"))
            LTXTremarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "remarks", objTdll.FNReadResource(strScrName & "_remarks", strlang, "CAPTION"))
            LTXTreturncharge.Text = FnAsgnCaptn(xmlDoc, "Return Charge", "returncharge", objTdll.FNReadResource(strScrName & "_returncharge", strlang, "CAPTION"))

            LCBOReturnReason.Text = FnAsgnCaptn(xmlDoc, "ReturnReason", "ReturnReason", objTdll.FNReadResource(strScrName & "_ReturnReason", strlang, "CAPTION"))


        Catch
            Throw
        End Try
    End Sub

End Class
