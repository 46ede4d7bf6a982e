Imports WELNONOFRW.FRW
Imports System.Xml

Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page

#Region " Global Variables "

#End Region

#Region " Controls "

#End Region


#Region ".......... Procedures which are used in Toolbar Action (such as Retrieve, Generate,...) ..........."


    ''' <summary>
    ''' Purpose :   Procedure to clear the fields on current screen when Cancel button is pressed.
    ''' Input   :   None
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcCancelAction()
        Try
            ' Parent frame controls are cleared only when this page is not a child page.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            ' This blanks the stored column values as well as the status bar cells above, so they
            ' are not shown again on the next render.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False

            'Added for RESETING TOOLBAR AFTER CANCEL
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing

            'Reset the Dyn TlBr singleTon while Pressing Cancel Button.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing

            'Reset the Dyn TlBr while Pressing Cancel Button.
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
    ''' Purpose :   Procedure to clear the fields on current screen when Clear button is pressed.
    '''             If Key fields has no value then, KeyFields and Non KeyFields gets cleared.
    '''             If Key fields present with values then, Key fields gets cleared initially and,
    '''             If again Clear button is pressed, then Non Key fields gets cleared
    ''' Input   :   None
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcClearAction()
        Try
            ' The flags are compared with True. When an action has not yet stored them, Nothing =
            ' True is False, so neither branch runs and only the dataset is cleared.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                ' An earlier SetFocus in the same request already holds the "focus" key, so its
                ' target wins over the first control.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If

            FnClearDataset()

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Purpose :   Procedure to change viewstate values and to enable or disable the fields 
    '''             when Edit button is pressed.
    ''' Input   :   None
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcEditAction()
        Try

            Dim objRes As Object = FnRetValues()
            ' Any result other than "-1" is shown as a message, and the Edit action stops before
            ' any state changes.
            If objRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            FnRetriveFromDs()

            ' The new value is the toolbar action, "#", then the previous value. A modified record
            ' also gets "D|Y:" inserted, so "E" with "X" gives "E#D|Y:X".
            If (FnRtnColValue("evRecModifiedStatus") = "Y") Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If

            ' While editing, both flags are False, so Clear leaves both key and non-key fields in
            ' place.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Purpose :   Procedure to change viewstate values and to enable or disable the fields 
    '''             when Add button is pressed.
    ''' Input   :   None
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcAddAction()
        Try

            Dim objRes As Object = FnRetValues()
            If objRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If Not IsChildPage Then
                FnClearParentFrmCtls()
            End If

            FnClearCtls()
            FnRetriveFromDs()

            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ' After Add, Clear wipes only the non-key fields and keeps the key fields.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Purpose :   Procedure to capture all the fields on the current screen opened from menu clicked.
    ''' Input   :   None
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcMainPgOpenAction()
        Try
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim ACTCODE As String
            Dim StrScrDesc As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim StrMPTCode As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)

            ACTCODE = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            Dim objRes As Object = FnRetValues()
            ' On failure, DoLdCMenu is set to "N" before returning, so the child menu is not
            ' loaded.
            If objRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            ' Entity columns and dataset fields are stored before the redirect so the opened page
            ' can read them.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"

            If IsChildPage Then
                ' Passing False to Redirect lets the request finish instead of ending it at once.
                ' CHILD=YES is passed on only when this page is itself a child page.
                Response.Redirect(StrOpenPageName & "?ACR=" & ACTCODE & "&MID=" & StrScrId & "&SCR=" & StrScrDesc & "&MPT=" & StrMPTCode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & ACTCODE & "&MID=" & StrScrId & "&SCR=" & StrScrDesc & "&MPT=" & StrMPTCode & "&SCRTYP=" & StrScrType, False)
            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Purpose :   Procedure to keep all the data fields of current screen in view mode when Retrieval is done 
    '''             from View Page
    ''' Input   :   None
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcViewPgOpenAction()
        Try
            ' ToolTxt must be "V" before the toolbar script and the HdnDynTlBrChange prefix are
            ' built, so the value starts with "V#".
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

            ' Focus is set only if txtGetIt is still enabled when the script runs.
            SetFocus("txtGetIt")

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Purpose :   Adding a script block to change toolbar actions to Previous Toolbar Actions
    ''' Input   :   None
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript, strTBType As String

            ' String comparison treats Nothing as "", so an empty ScrType counts as unset. It then
            ' falls back to "Y" for screens with a child page and "N" for others.
            If ViewState("ScrType") <> Nothing Then
                strTBType = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                strTBType = "Y"
            Else 'This is a Module Screen
                strTBType = "N"
            End If

            HdnScrType.Value = Trim(strTBType)

            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strTBType) & "');objTB.fnChangeTBBtn('" & Trim(strTBType) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Purpose :   Procedure to set the focus in the specified control
    ''' Input   :   Name of the control
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String
            ' Only the first script registered under "focus" in a request is emitted; later calls
            ' with this key are ignored.
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Purpose :   Procedure to register script block to Instantiate Dyn. TB.
    ''' Input   :   Name of the Task Group
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String
            ' strTaskGroup is placed in the block as raw script text. Separate keys let a default
            ' task and a normal task both be emitted in one response.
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
    ''' Purpose :   Procedure to clear the DataSet
    ''' Input   :   DataSet
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim i As Integer
        Try
            ' The rows stay in the table; only these columns are blanked. Zero rows does nothing,
            ' and a missing TBLOMTASK table throws.
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(i)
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
    ''' Purpose : Procedure to assign Caption text specified from Resource Strings to 
    '''           the controls like Labels and Tab Text.
    ''' Input : Resource xml file, DataView (Used for Assigning Captions for Column Headings)
    ''' Return: NA
    ''' </summary>
    ''' <remarks></remarks>
    ''' 

    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Try
            Dim intCount, i As Integer
            Dim strXPath As String
            Dim NodeLst As XmlNodeList
            Dim Node As XmlNode

            intCount = DView.Count - 1
            For i = 0 To intCount
                strXPath = "DETAIL/Table[PageCtlName='" & Mid(DView(i).Item("Name"), strMenuId.Length + 2) & "']/PageCtlName"
                Node = xmlDoc.SelectSingleNode(strXPath)
                ' Entries with no matching PageCtlName are skipped. Only the first PageCtlCaption
                ' under the match is overwritten.
                If Not IsNothing(Node) Then
                    NodeLst = Node.ParentNode.SelectNodes("PageCtlCaption")
                    If NodeLst.Count > 0 Then
                        NodeLst.Item(0).InnerText = DView(i).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Purpose :   To create XML string for the menu items to be enabled in child page on panel header
    ''' Input   :   String containing toolbar clicked 
    ''' Return  :   None
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcChildMenu(ByVal StrToolTxt As String)

        Try
            Dim ds As New Data.DataSet
            Dim intPCount, intCount As Integer
            Dim ScrId, FulString As String
            Dim xmldoc2 As New System.Xml.XmlDocument
            Dim dtrel As DataRelation

            If Not Request.QueryString("MID") = "" Then
                ScrId = Request.QueryString("MID")
            Else
                ScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If

            With ObjOmMgr
                ' The first argument joins the user id, the screen description, today's date in
                ' Global_asax.DateFormat, two spaces and the time of day.
                ds = .FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), ScrId, Session("evJobRole"))

            End With

            ds.DataSetName = "menubars"

            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no child menu, so the panel is
                ' hidden.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If ds.Tables.Count > 1 Then
                ' A second table with no rows also hides the panel and stops before any relation
                ' is built.
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    ds.Tables(1).TableName = "items"
                    ' Because createConstraints is True, duplicate values in the parent column, or
                    ' child rows whose key is absent from the parent, make the relation throw.
                    ' Nested makes the items rows appear inside their menus row in GetXml.
                    dtrel = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                    ds.Relations.Add(dtrel)
                    dtrel.Nested = True
                End If
            End If
            ' This renames table 1 again, from items to items1, and links column 1 of each table
            ' to column 0 of the next. The last table has no child, which the guard below checks.
            For intPCount = 1 To ds.Tables.Count - 1
                ds.Tables(intPCount).TableName = "items" & intPCount

                If intPCount + 1 <= ds.Tables.Count - 1 Then
                    dtrel = New DataRelation("items" & intPCount, ds.Tables(intPCount).Columns(1), ds.Tables(intPCount + 1).Columns(0), True)
                    ds.Relations.Add(dtrel)

                    dtrel.Nested = True
                End If
            Next

            FulString = ds.GetXml
            If ds.Tables.Count > 1 Then
                For intCount = 1 To ds.Tables.Count - 1
                    ' GetXml names each level items1, items2 and so on; this turns all of them
                    ' into plain items tags. The trailing ">" keeps "<items1>" from also matching
                    ' "<items10>".
                    FulString = Replace(FulString, "<items" & intCount & ">", "<items>")
                    FulString = Replace(FulString, "</items" & intCount & ">", "</items>")
                Next
            End If
            ' With no tables at all, Xml2 keeps whatever visibility it already had.
            If ds.Tables.Count > 0 Then
                xmldoc2.LoadXml(FulString)
                Xml2.Document = xmldoc2
                Xml2.Visible = True
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Purpose:     Procedure to generate the Report from the popup window
    ''' Input   :   The report path
    ''' Returns :   None
    ''' Date    :   27th March 2005
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strScript As String
            ' The path goes into a single-quoted JavaScript literal, where "\" starts an escape,
            ' so each one is doubled. For example, a\b becomes a\\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            strScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            ' Each resource key is the screen id, "_", and the same suffix as the third argument.
            ' Screen id S1 with InstrNo reads "S1_InstrNo".
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Inward Entry Screen", "PGCaption", objTdll.FNReadResource(strScrId & "_PGCaption", strlang, "CAPTION"))
            LTXTInstrNo.Text = FnAsgnCaptn(xmlDoc, "InstrumentNo", "InstrNo", objTdll.FNReadResource(strScrId & "_InstrNo", strlang, "CAPTION"))
            LTTDInstrDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "InstrumentDate", "InstrDate", objTdll.FNReadResource(strScrId & "_InstrDate", strlang, "CAPTION"))
            LTXTTxnAmount.Text = FnAsgnCaptn(xmlDoc, "TxnAmount", "TxnAmount", objTdll.FNReadResource(strScrId & "_TxnAmount", strlang, "CAPTION"))
            LTXTDrawBankCode.Text = FnAsgnCaptn(xmlDoc, "BankCode", "DrawBankCode", objTdll.FNReadResource(strScrId & "_DrawBankCode", strlang, "CAPTION"))
            LTXTDrawBankBranchCode.Text = FnAsgnCaptn(xmlDoc, "BankBranchCode", "DrawBankBranchCode", objTdll.FNReadResource(strScrId & "_DrawBankBranchCode", strlang, "CAPTION"))
            LTXTAcctBrID.Text = FnAsgnCaptn(xmlDoc, "AcctBrID", "AcctBrID", objTdll.FNReadResource(strScrId & "_AcctBrID", strlang, "CAPTION"))
            LTXTFavouring.Text = FnAsgnCaptn(xmlDoc, "Favouring", "Favouring", objTdll.FNReadResource(strScrId & "_Favouring", strlang, "CAPTION"))
            LTXTAcctPrID.Text = FnAsgnCaptn(xmlDoc, "AcctPrID", "AcctPrID", objTdll.FNReadResource(strScrId & "_AcctPrID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "AccountID", "AcctID", objTdll.FNReadResource(strScrId & "_AcctID", strlang, "CAPTION"))
            LTXTFileSNo.Text = FnAsgnCaptn(xmlDoc, "FileSNo", "FileSNo", objTdll.FNReadResource(strScrId & "_FileSNo", strlang, "CAPTION"))
            LTXTFileBatchNo.Text = FnAsgnCaptn(xmlDoc, "FileBatchNo", "FileBatchNo", objTdll.FNReadResource(strScrId & "_FileBatchNo", strlang, "CAPTION"))
            LTXTFileSortCode.Text = FnAsgnCaptn(xmlDoc, "FileSortCode", "FileSortCode", objTdll.FNReadResource(strScrId & "_FileSortCode", strlang, "CAPTION"))
            LTXTFileTC.Text = FnAsgnCaptn(xmlDoc, "FileTC", "FileTC", objTdll.FNReadResource(strScrId & "_FileTC", strlang, "CAPTION"))
            ' This label uses the suffix "BRID", not "BrId", for both the control key and the
            ' resource key.
            LTXTBrId.Text = FnAsgnCaptn(xmlDoc, "BranchID", "BRID", objTdll.FNReadResource(strScrId & "_BRID", strlang, "CAPTION"))
            LTXTBatchID.Text = FnAsgnCaptn(xmlDoc, "BatchID", "BatchID", objTdll.FNReadResource(strScrId & "_BatchID", strlang, "CAPTION"))
            LTTDLodgementDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "LodgementDate", "LodgementDate", objTdll.FNReadResource(strScrId & "_LodgementDate", strlang, "CAPTION"))


        Catch
            Throw
        End Try
    End Sub



#End Region

End Class
