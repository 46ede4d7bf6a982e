' Toolbar action handlers for a status update page, each Proc routine serving one toolbar command.
' Most follow one pattern: call a data routine and treat "-1" as the go-ahead, then reload
' controls with FnRetriveFromDs, prepend the toolbar code to HdnDynTlBrChange and set the
' ViewState flags ClrKeyFlds and ClrNonKeyFlds. ProcClearAction later reads those flags to decide
' which controls to blank. Any other result shows the message page for the current ToolTxt code.
' Client-side effects such as focus, the toolbar rebuild, the report window and task scripts are
' queued as startup scripts under fixed keys, and the remaining routines build the child menu XML
' and fill label captions.
Imports System.Data
Imports System.Xml
Imports OM_MainPage


Partial Public Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   HERE WE WILL WRITE THE FUNCTIONS FOR TOOLBAR ACTIVITY
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

#End Region

    ''' <summary>
    ''' Saves through FnSaveValues. On "-1" it reloads controls, marks key and non-key fields for
    ''' clearing and shows the message page with code "F" and True; any other result reuses the
    ''' current toolbar code with False.
    ''' </summary>
    Private Sub ProcDraftAction()
        Dim strMsg As Object
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                ' Prepends the current toolbar code and "#" to the existing value, e.g. ToolTxt
                ' "A" and old value "X" give "A#X"; the other handlers use the same scheme.
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ' Both flags True make the next ProcClearAction blank key and non-key controls.
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            ' A bare Throw rethrows the original exception with its stack trace; every handler
            ' here passes errors to its caller this way.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads history via FnGetHistoryValues. On "-1" it keeps all fields (both flags False), calls
    ''' FnShowNonKeyFlds(False, True), enables the buttons and requests focus on txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strMsg As Object
        Try
            strMsg = FnGetHistoryValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                ' SetFocus registers under the key "focus", which makes a later ProcClearAction in
                ' the same request skip its own focus calls.
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the history handler, but it uses FnGetDraftValues, calls FnShowNonKeyFlds(True,
    ''' True) and makes no focus request.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strMsg As Object
        Try
            strMsg = FnGetDraftValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Lists unauthorised records. Unlike the history handler, it also disables the key and sub-key
    ''' controls before enabling the buttons.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim strMsg As Object
        Try
            strMsg = FnGetUnauthorised()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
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
    ''' Approval, reject and confirm share the save path through FnSaveValues and differ only in the
    ''' code passed to FnShowMsgPage: "AP", "R" and "CN".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Dim strMsg As Object
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ProcApprovalAction, with message code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Dim strMsg As Object
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ProcApprovalAction, with message code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Dim strMsg As Object
        Try
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Runs FnExecuteValues. Unlike the save handlers, it does not reload controls, change
    ''' HdnDynTlBrChange or touch the clear flags, so the form keeps its current state.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Dim strMsg As Object
        Try
            strMsg = FnExecuteValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On "-1" it opens the report whose address is in the URL column of the first TBLCONTROLDEF
    ''' row, then requests focus on the first control.
    ''' </summary>
    Private Sub ProcPrintAction()
        Dim strMsg As Object
        Try
            strMsg = FnPrintValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                Dim dr As DataRow
                ' Needs at least one row in TBLCONTROLDEF; an empty table raises an exception that
                ' the Catch rethrows.
                dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(CStr(dr("URL")))
                dr = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Deletes through FnDeleteValues and shows code "D". The clear flags keep whatever the
    ''' previous action set.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Dim strMsg As Object
        Try
            strMsg = FnDeleteValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Resets the page to its empty state. It clears the status bar text and the matching evRec
    ''' columns, hides the child menu, drops the session toolbar entry for this screen and
    ''' OMTaskGroup, then clears all controls and the dataset; both clear flags become True.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent-frame controls are cleared only for a top-level page.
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
            ' The session key is the screen id with "PrntTlBarAXN" appended, e.g. screen id "S1"
            ' gives "S1PrntTlBarAXN".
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
    ''' Applies the ViewState flags left by the previous action: key controls are cleared when
    ''' ClrKeyFlds is True, non-key controls when ClrNonKeyFlds is True, and the dataset in every
    ''' case. A missing flag (Nothing) compares as False, so then only the dataset is cleared.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus moves to the first key control only when no "focus" script is registered
                ' yet, so a SetFocus call earlier in the same request keeps priority.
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
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Retrieves the record through FnRetValues and opens the fields for editing. When
    ''' HDNDisableAll is "Y", the data and sub controls are disabled while the buttons stay enabled.
    ''' </summary>
    Private Sub ProcEditAction()
        Dim strMsg As Object
        Try
            strMsg = FnRetValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                ' When evRecModifiedStatus is "Y", the segment "D|Y:" goes between the toolbar
                ' code and the old value: ToolTxt "M" and old value "X" give "M#D|Y:X" instead of
                ' "M#X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HdnDynTlBrChange.Value
                Else

                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                End If
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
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
    ''' Prepares a new entry. FnRetValues runs first, then non-key controls are blanked before
    ''' FnRetriveFromDs refills from the dataset. Key fields stay, and only non-key fields are
    ''' marked for the next clear.
    ''' </summary>
    Private Sub ProcAddAction()
        Dim strMsg As Object
        Try
            strMsg = FnRetValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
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
    ''' Reads the access rights, menu id, screen id and menu path from HdnPageQryStrVal. On "-1" it
    ''' stores entity columns and dsFlds for the next page, then redirects to StrOpenPageName with
    ''' them as ACR, MID, SCR, MPT and SCRTYP.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Dim strMsg As Object
        Dim strModuleId As String
        Dim strScreenId As String
        Dim strMenuPath As String
        Dim strAcronym As String
        Try
            strModuleId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strAcronym = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            strMsg = FnRetValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ' DoLdCMenu records whether the child menu should load: "N" after a failure, "Y"
                ' before the redirect.
                Me.ViewState("DoLdCMenu") = "N"
            Else
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                Me.ViewState("DoLdCMenu") = "Y"
                ' Child pages add CHILD=YES, e.g.
                ' "page.aspx?ACR=a&MID=m&SCR=s&MPT=p&SCRTYP=t&CHILD=YES".
                If IsChildPage Then
                    ' Passing False to Response.Redirect does not end the response, so the rest of
                    ' the page lifecycle still runs after this call.
                    Response.Redirect(StrOpenPageName & "?ACR=" & strAcronym & "&MID=" & strModuleId & "&SCR=" & strScreenId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrOpenPageName & "?ACR=" & strAcronym & "&MID=" & strModuleId & "&SCR=" & strScreenId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                End If

            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Opens the record in view mode. ToolTxt is forced to "V" first, so both the toolbar script
    ''' and the HdnDynTlBrChange prefix use it. Data and sub controls are then disabled, the buttons
    ''' stay enabled and focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False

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
    ''' Picks the screen type, copies it into HdnScrType and queues a script that rebuilds the
    ''' client toolbar object objTB with it.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Dim strScript As String
        Try
            Dim strScrType As String
            ' Priority order: a value in ViewState "ScrType", else "Y" when blnHasChildPage is
            ' True, else "N". Under VB comparison rules an empty string also equals Nothing, so ""
            ' falls through to the other branches.
            If Me.ViewState("ScrType") <> Nothing Then
                strScrType = Me.ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                strScrType = "Y"
            Else
                strScrType = "N"
            End If
            HdnScrType.Value = Trim(strScrType)
            strScript = "<SCRIPT language='javascript'>"
            ' With screen type "Y", the script runs objTB.Build('Y') and then
            ' objTB.fnChangeTBBtn('Y').
            strScript = strScript & "objTB.Build('" & Trim(strScrType) & "');"
            strScript = strScript & "objTB.fnChangeTBBtn('" & Trim(strScrType) & "');"
            strScript = strScript & "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Queues a script that focuses the element with the given id only if that element is not
    ''' disabled.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Dim strScript As String
        Try
            strScript = "<SCRIPT language='javascript'>" & "if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};" & "</SCRIPT>"
            ' RegisterStartupScript keeps the first script under a key, so within one request the
            ' first SetFocus call wins and later ones are dropped.
            RegisterStartupScript("focus", strScript)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Wraps the given script text in a script tag. IsFromPB selects the key, so one "OMTask" and
    ''' one "DefaultOMTask" script can both be on the page.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Dim strScript As String
        Try
            strScript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Blanks the seven control-setting columns in every row of TBLOMTASK while keeping the rows.
    ''' The parameter hides any page field of the same name, so only the passed dataset changes.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim drowOMTask As DataRow
        Dim i As Integer
        Try
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drowOMTask = dsFlds.Tables("TBLOMTASK").Rows(i)
                drowOMTask.Item("CTLID") = ""
                drowOMTask.Item("ENABLE") = ""
                drowOMTask.Item("VISIBLE") = ""
                drowOMTask.Item("READONLY") = ""
                drowOMTask.Item("ROWHIDE") = ""
                drowOMTask.Item("CLEARCTL") = ""
                drowOMTask.Item("FOCUSTOCTRL") = ""
                drowOMTask = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites control captions in xmlDoc with values from the view. Each row's Name, minus the
    ''' menu id and one more character at its front, selects the DETAIL/Table node whose PageCtlName
    ''' matches; that node's first PageCtlCaption child gets the row's Value.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim idx As Integer
        Dim nod As XmlNode
        Dim strXpath As String
        Dim nodesgrp As XmlNodeList
        Dim strMenuId As String
        Try
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            For idx = 0 To DView.Count - 1
                ' Mid starts at the menu id length + 2, e.g. menu id "M01" and Name "M01_BrID"
                ' give "BrID".
                strXpath = "DETAIL/Table[PageCtlName='" & Mid(CStr(DView(idx)("Name")), strMenuId.Length + 2) & "']/PageCtlName"
                nod = xmlDoc.SelectSingleNode(strXpath)
                ' Rows with no matching node, or whose node has no PageCtlCaption, are skipped.
                If Not IsNothing(nod) Then
                    nodesgrp = nod.ParentNode.SelectNodes("PageCtlCaption")
                    If nodesgrp.Count > 0 Then
                        nodesgrp.Item(0).InnerText = CStr(DView(idx)("Value"))
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Builds nested menu XML for the given toolbar code from the tables returned by
    ''' FnGetChildMnuDetl and binds it to Xml2, hiding Xml2 when the result has no items.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Dim ds As New DataSet
        Dim intCnt1 As Integer
        Dim MenuName As String
        Dim MenuString As String
        Dim doc As New XmlDocument
        Try
            ' The menu id comes from the MID query value when present, otherwise from the hidden
            ' query-string field.
            If Request.QueryString("MID") <> "" Then
                MenuName = Request.QueryString("MID")
            Else
                MenuName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), MenuName, Session("evJobRole"))
            ds.DataSetName = "menubars"
            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"
                ' A first column named "Exit" hides the menu and stops.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If ds.Tables.Count > 1 Then
                ' An empty second table also hides the menu; otherwise the first relation links
                ' the first column of both tables.
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    ds.Tables(1).TableName = "items"
                    Dim rel As DataRelation
                    ' With createConstraints True the parent column must hold unique values;
                    ' otherwise Relations.Add throws and the Catch rethrows.
                    rel = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                    ds.Relations.Add(rel)
                    rel.Nested = True
                End If
            End If
            ' Renames every table after the first to items1, items2 and so on, and chains each to
            ' the next by parent column 1 to child column 0. With three tables, for example, menus
            ' links to items1 and items1 links to items2. Nested relations make GetXml write child
            ' rows inside their parent rows.
            For intCnt1 = 1 To ds.Tables.Count - 1
                ds.Tables(intCnt1).TableName = "items" & intCnt1
                If intCnt1 + 1 <= ds.Tables.Count - 1 Then
                    Dim rel As DataRelation
                    rel = New DataRelation("items" & intCnt1, ds.Tables(intCnt1).Columns(1), ds.Tables(intCnt1 + 1).Columns(0), True)
                    ds.Relations.Add(rel)
                    rel.Nested = True
                End If
            Next
            MenuString = ds.GetXml
            ' The numbered tags are folded back to plain items so every level of the menu uses the
            ' same element name, e.g. "<items2>" becomes "<items>".
            If ds.Tables.Count > 1 Then
                For intCnt1 = 1 To ds.Tables.Count - 1
                    MenuString = Replace(MenuString, "<items" & intCnt1 & ">", "<items>")
                    MenuString = Replace(MenuString, "</items" & intCnt1 & ">", "</items>")
                Next
            End If
            ' With no tables, Xml2 keeps its previous document and visibility.
            If ds.Tables.Count > 0 Then
                doc.LoadXml(MenuString)
                Me.Xml2.Document = doc
                Me.Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Queues a script that opens the report path in a popup window named OpenReport.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim ScriptStr As String
        Try
            ' Backslashes are doubled so they survive inside the JavaScript string literal: "a\b"
            ' becomes "a\\b".
            StrReportPath = StrReportPath.Replace("\", "\\")
            ScriptStr = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", ScriptStr)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Sets each label's text through FnAsgnCaptn. Each call passes xmlDoc, a default text, the
    ''' control key and the resource entry named by the menu id plus "_" plus that key in strlang.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim strModuleId As String
        Try
            strModuleId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Payable Status Updation", "PGCaption", objTdll.FNReadResource(strModuleId & "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "BrID", "BrID", objTdll.FNReadResource(strModuleId & "_BrID", strlang, "CAPTION"))
            LVLBBRDID.Text = FnAsgnCaptn(xmlDoc, "BRDID", "BRDID", objTdll.FNReadResource(strModuleId & "_BRDID", strlang, "CAPTION"))
            LTXTBRSPrdID.Text = FnAsgnCaptn(xmlDoc, "BRSPrdID", "BRSPrdID", objTdll.FNReadResource(strModuleId & "_BRSPrdID", strlang, "CAPTION"))
            LTXTBRSAcctId.Text = FnAsgnCaptn(xmlDoc, "BRSAcctId", "BRSAcctId", objTdll.FNReadResource(strModuleId & "_BRSAcctId", strlang, "CAPTION"))
            LVLBInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "InstrTypCd", "InstrTypCd", objTdll.FNReadResource(strModuleId & "_InstrTypCd", strlang, "CAPTION"))
            LVLBInstrNo.Text = FnAsgnCaptn(xmlDoc, "InstrNo", "InstrNo", objTdll.FNReadResource(strModuleId & "_InstrNo", strlang, "CAPTION"))
            LVLBToWhomIssued.Text = FnAsgnCaptn(xmlDoc, "ToWhomIssued", "ToWhomIssued", objTdll.FNReadResource(strModuleId & "_ToWhomIssued", strlang, "CAPTION"))
            LVLBIssuedBnk.Text = FnAsgnCaptn(xmlDoc, "IssuedBnk", "IssuedBnk", objTdll.FNReadResource(strModuleId & "_IssuedBnk", strlang, "CAPTION"))
            LVLBIssuedBr.Text = FnAsgnCaptn(xmlDoc, "IssuedBr", "IssuedBr", objTdll.FNReadResource(strModuleId & "_IssuedBr", strlang, "CAPTION"))
            LVLBInstrDt.Text = FnAsgnCaptn(xmlDoc, "InstrDt", "InstrDt", objTdll.FNReadResource(strModuleId & "_InstrDt", strlang, "CAPTION"))
            LVLBInstrAmt.Text = FnAsgnCaptn(xmlDoc, "InstrAmt", "InstrAmt", objTdll.FNReadResource(strModuleId & "_InstrAmt", strlang, "CAPTION"))
            LVLBInstrStat.Text = FnAsgnCaptn(xmlDoc, "InstrStat", "InstrStat", objTdll.FNReadResource(strModuleId & "_InstrStat", strlang, "CAPTION"))
            LVLBInstrStatDt.Text = FnAsgnCaptn(xmlDoc, "InstrStatDt", "InstrStatDt", objTdll.FNReadResource(strModuleId & "_InstrStatDt", strlang, "CAPTION"))
            LVLBJVNo.Text = FnAsgnCaptn(xmlDoc, "JVNo", "JVNo", objTdll.FNReadResource(strModuleId & "_JVNo", strlang, "CAPTION"))
            LVLBValueDt.Text = FnAsgnCaptn(xmlDoc, "ValueDt", "ValueDt", objTdll.FNReadResource(strModuleId & "_ValueDt", strlang, "CAPTION"))
            ' Uses "BRID" as the default text but the longer key, so its resource entry stays
            ' separate from the BrID label above.
            LVLBBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "BRID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(strModuleId & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LVLBPRDID.Text = FnAsgnCaptn(xmlDoc, "PRDID", "PRDID", objTdll.FNReadResource(strModuleId & "_PRDID", strlang, "CAPTION"))
            LVLBAcctID.Text = FnAsgnCaptn(xmlDoc, "AcctID", "AcctID", objTdll.FNReadResource(strModuleId & "_AcctID", strlang, "CAPTION"))
            LVLBAMT.Text = FnAsgnCaptn(xmlDoc, "AMT", "AMT", objTdll.FNReadResource(strModuleId & "_AMT", strlang, "CAPTION"))
            LVLBAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", objTdll.FNReadResource(strModuleId & "_AcctRealzAmt", strlang, "CAPTION"))
            LBPASelect.Text = FnAsgnCaptn(xmlDoc, "Select", "Select", objTdll.FNReadResource(strModuleId & "_Select", strlang, "CAPTION"))
            LTTDFromDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "FromDate", "FromDate", objTdll.FNReadResource(strModuleId & "_FromDate", strlang, "CAPTION"))
            LTTDToDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ToDate", "ToDate", objTdll.FNReadResource(strModuleId & "_ToDate", strlang, "CAPTION"))

            ' The two group headings use the same lookup as the field labels.
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", objTdll.FNReadResource(strModuleId & "_InstrumentDetails", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(strModuleId & "_AccountDetails", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

End Class
