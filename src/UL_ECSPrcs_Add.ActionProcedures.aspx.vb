' Runs the toolbar actions of this ASP.NET page and writes the client script that drives the
' toolbar, focus, task rules and report window. Most Proc*Action methods call a Fn* helper and
' compare its result with the string "-1". Any other value shows the message page for the current
' ToolTxt action. On "-1" they reload controls with FnRetriveFromDs, prefix the action to
' HDNDynTlBrChange and set the ViewState flags ClrKeyFlds and ClrNonKeyFlds, which ProcClearAction
' reads on a later clear. Client behaviour goes through RegisterStartupScript under fixed keys,
' and ASP.NET emits only the first script registered for a key in a request.
Imports TTDataAccess.DataAccess
Imports System.Xml
Imports TTDateWeb.ClsWebDate
Imports WELNONOFRW.FRW
Imports OM_BRS
Imports DAL_BRS
Imports System.Web.UI


Partial Public Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page


#Region "POSTBACKKS Namespace"
    ''' <summary>
    ''' Fills the page header: menu ID, screen ID and menu path come from the packed
    ''' HdnPageQryStrVal, and bank, company, product and user come from Session. A missing session
    ''' entry joins as an empty string under &amp;, so with no bank or branch in Session the bank
    ''' cell shows just "-".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        ' Catch followed by a bare Throw rethrows with the original stack, so callers see the same
        ' exception they would see without the Try.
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
    ''' Saves the current entry and, on "-1", reloads the controls and sets both clear flags, so the
    ''' next clear action wipes key and non-key fields. HdnErrMsgTxt is set to "-1" before
    ''' FnShowMsgPage is called with code "F" and True.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim objValue As Object
            objValue = FnSaveValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' Prepends the action and a '#' to the value already there, so ToolTxt "F" over an
                ' existing "X" gives "F#X". The value grows with each successful action.
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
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
    ''' Loads history values and, on success, keeps both key and non-key fields for the next clear.
    ''' Unlike the draft and edit loads, it calls FnShowNonKeyFlds(False, True) and moves focus to
    ''' txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim objValue As Object
            objValue = FnGetHistoryValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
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
    ''' Loads a saved draft and leaves both clear flags False, so a following clear keeps the loaded
    ''' data. A non-"-1" result exits before any reload.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim objValue As Object
            objValue = FnGetDraftValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads an unauthorised record for review; after a successful load, key and sub-key controls
    ''' are disabled while the button controls stay enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim objValue As Object

            objValue = FnGetUnauthorised()
            'Bug-28725 - In SysMultiScreensDef tbl if u give screenID as Parent ScreenID 
            'i.e PersonalDetails for Child Tabs Name,Address & Contact details then while approving 
            'it opens the next screen with task-ADDANDVIEW then on clicking getit button it shows script error
            'so Irrespective of Screen Type doing Unauth action and those checks are given where those functions are calling
            If objValue = Nothing Then Exit Sub
            ' Execution only reaches this point with a non-Nothing result. Under VB's late-bound
            ' comparison an empty string also equals Nothing, so an empty result returns silently
            ' as well.
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same save-then-reset flow as ProcDraftAction; the only difference is the message
    ''' code "AP".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim objValue As Object
            objValue = FnSaveValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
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
    ''' Follows the same save-then-reset flow as ProcDraftAction; the only difference is the message
    ''' code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim objValue As Object
            objValue = FnSaveValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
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
    ''' Follows the same save-then-reset flow as ProcDraftAction; the only difference is the message
    ''' code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim objValue As Object
            objValue = FnSaveValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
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
    ''' Unlike the save-based actions, a successful execute neither reloads controls nor changes
    ''' HDNDynTlBrChange or the clear flags, which keep their earlier values.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim objValue As Object
            objValue = FnExecuteValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success, opens the report whose URL is in the URL column of the first TBLCONTROLDEF row.
    ''' That table must exist in dsFlds with at least one row, or Rows(0) throws.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim objValue As Object
            objValue = FnPrintValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Dim dr As DataRow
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
    ''' Deletes and reloads but leaves the clear flags as an earlier action set them, then shows the
    ''' message page with code "D".
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim objValue As Object
            objValue = FnDeleteValues()
            If objValue <> "-1" Then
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

    ''' <summary>
    ''' Resets the page to an empty state: status bar cells, the matching session columns, the child
    ''' menu, the focus target, the OM task group and the per-screen toolbar entry. Parent-form
    ''' controls are cleared only when this is not a child page. The non-key fields are then shown
    ''' again.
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

            ' The session key is the screen ID followed by "PrntTlBarAXN"; screen "S1" uses
            ' "S1PrntTlBarAXN", so only this screen's entry is dropped.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing

            'Clearing the OM Task Values from the Session Storage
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
    ''' Clears only the field groups whose ViewState flags the last action set to True, then always
    ''' clears the dataset. If neither flag is set, the controls keep their values.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then FnClearParentFrmKeyCtls()
                ' Skips moving focus when a "focus" script is already registered this request, for
                ' example by SetFocus. Because the key is shared, once the key branch registers
                ' focus, the non-key branch below adds no second focus script.
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then FnClearParentFrmCtls()
                If IsStartupScriptRegistered("focus") = False Then FnFocusToFirstCtl()
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves the record for editing and enables the non-key fields and buttons. When
    ''' HDNDisableAll is "Y", it then disables every control and sub-control again.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim objValue As Object
            objValue = FnRetValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' A modified record adds the marker "D|Y:" after the '#': ToolTxt "E" over an existing
            ' "X" gives "E#D|Y:X".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HDNDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HDNDynTlBrChange.Value
            Else
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            End If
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
    ''' Unlike edit, it clears the controls (and the parent form's on a top-level page) before
    ''' reloading. ClrNonKeyFlds is True so a later clear empties the entered values but keeps the
    ''' keys.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim objValue As Object
            objValue = FnRetValues()
            If objValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If IsChildPage = False Then FnClearParentFrmCtls()
            FnClearCtls()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the main page opens: on failure it shows the message and marks the context menu as
    ''' not to load. On success it stores the entity columns and field dataset in session storage,
    ''' then shows the page in view mode.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strMnuId, strScrId, strMnuItmTxt, strTBtnId As String
            Dim objResponse
            strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            strMnuItmTxt = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            strTBtnId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            objResponse = FnRetValues()
            If objResponse <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ViewState("DoLdCMenu") = "Y"
            ProcViewPgOpenAction()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Forces the view action "V", rebuilds the toolbar script for it, reloads the controls and
    ''' disables editing while keeping buttons active. This sets ToolTxt for the rest of the
    ''' request.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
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

#Region "PROCEDURES Namespace"
    ''' <summary>
    ''' Chooses the screen type from ViewState("ScrType"), or else "Y" if the page has a child page
    ''' and "N" if not. An empty ScrType string also equals Nothing here and falls back. With type
    ''' "Y" the script calls objTB.Build('Y') and then objTB.fnChangeTBBtn('Y').
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strTBSImgArr As String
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
            strTBSImgArr = "<SCRIPT language='javascript'>objTB.Build('" + Trim(StrScrType) + "');" + "objTB.fnChangeTBBtn('" + Trim(StrScrType) + "');" + "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strTBSImgArr)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Emits client code that focuses the element with this ID only if it is not disabled. The
    ''' element must exist in the rendered page, or getElementById returns null and the script
    ''' fails. Only the first "focus" registration in a request is emitted.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strtemp As String
            strtemp = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strtemp)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' strTaskGroup is raw JavaScript that is only wrapped in a script tag. The two keys let a
    ''' postback task script and a normal one both be emitted in the same response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strRegStartUpscript As String
            If Not IsFromPB Then
                strRegStartUpscript = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
                RegisterStartupScript("OMTask", strRegStartUpscript)
            Else
                strRegStartUpscript = "<SCRIPT language='javascript'>" + strTaskGroup + "</SCRIPT>"
                RegisterStartupScript("DefaultOMTask", strRegStartUpscript)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control-rule columns of every TBLOMTASK row but keeps the rows themselves.
    ''' The dataset must contain that table, otherwise the Rows access fails.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim iCnt As Integer
            Dim dr As DataRow
            For iCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dr = dsFlds.Tables("TBLOMTASK").Rows(iCnt)
                dr("CTLID") = ""
                dr("ENABLE") = ""
                dr("VISIBLE") = ""
                dr("READONLY") = ""
                dr("ROWHIDE") = ""
                dr("CLEARCTL") = ""
                dr("FOCUSTOCTRL") = ""
                dr = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' For each name/value row in the view, it strips the menu-ID prefix plus one separator
    ''' character from Name. It then writes Value into the first PageCtlCaption next to the matching
    ''' PageCtlName. With menu ID "M01" (length 3) and Name "M01_BrID", Mid starts at position 5 and
    ''' yields "BrID". Names with no match, or entries with no caption node, are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
        Dim intLoop As Integer
        Dim xmnode As XmlNode
        Dim strXpath As String
        Dim xmlNamelist As XmlNodeList
        Try
            For intLoop = 0 To DView.Count - 1
                strXpath = "DETAIL/Table[PageCtlName='" + Mid(DView(intLoop).Item("Name"), strMenuId.Length + 2) + "']/PageCtlName"
                xmnode = xmlDoc.SelectSingleNode(strXpath)
                If Not IsNothing(xmnode) Then
                    xmlNamelist = xmnode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNamelist.Count > 0 Then
                        xmlNamelist.Item(0).InnerText = DView(intLoop).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region


#Region "TOOLBAR ACTION SECTION"
    ''' <summary>
    ''' Builds the child menu for the given toolbar action as nested XML and binds it to Xml2. A
    ''' first column named "Exit", or an empty second table, hides the menu. If the manager returns
    ''' no tables, nothing is loaded and Xml2 keeps its previous visibility.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)

        Try

            Dim Dset As DataSet = New DataSet
            Dim datarel As System.Data.DataRelation
            Dim MenuCnt As Integer
            Dim MenuInt As Integer
            Dim strMnuId As String
            Dim XMLDoc As XmlDocument = New XmlDocument
            Dim str As String

            ' A non-empty MID query string value takes precedence over the menu ID held in the
            ' hidden page value.
            If Not Request.QueryString("MID") = "" Then
                strMnuId = Request.QueryString("MID")
            Else
                strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If


            Dim ObjMngr As OM_MainPage
            ObjMngr = ObjOmMgr

            ' Joins the user ID, screen ID, formatted current date, two spaces and the time of day
            ' into one string that is passed to the manager together with the action and user
            ' details.
            Dim strGenStr As String = Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + ("  ") + Now.TimeOfDay.ToString
            Dset = ObjMngr.FnGetChildMnuDetl(strGenStr, StrToolTxt, CType(Session("evUsrId"), String), CType(strMnuId, String), CType(Session("evJobRole"), String))
            Dset.DataSetName = "menubars"
            If Dset.Tables.Count > 0 Then
                Dset.Tables(0).TableName = "menus"
                If Dset.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If Dset.Tables.Count > 1 Then
                If Dset.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                Dset.Tables(1).TableName = "items"
                ' Links the first column of "menus" to the first column of the first item table,
                ' nested so GetXml places items inside their menu.
                datarel = New System.Data.DataRelation("items", Dset.Tables(0).Columns(0), Dset.Tables(1).Columns(0), True)
                Dset.Relations.Add(datarel)
                datarel.Nested = True
            End If
            MenuCnt = (Dset.Tables.Count - 1)
            ' Renames each table i from 1 onward to "items"+i and links its second column to the
            ' first column of table i+1, nested. With three tables this gives menus → items1 →
            ' items2, so each level sits inside its parent row.
            For MenuInt = 1 To MenuCnt
                Dset.Tables(MenuInt).TableName = "items" & MenuInt
                If (MenuInt + 1) <= (Dset.Tables.Count - 1) Then
                    datarel = New System.Data.DataRelation("items" & MenuInt, Dset.Tables(MenuInt).Columns(1), Dset.Tables(MenuInt + 1).Columns(0), True)
                    Dset.Relations.Add(datarel)
                    datarel.Nested = True
                End If
            Next
            str = Dset.GetXml()
            If Dset.Tables.Count > 1 Then
                MenuCnt = (Dset.Tables.Count - 1)
                For MenuInt = 1 To MenuCnt
                    ' Renames every itemsN tag to a plain <items>, so all menu levels share one
                    ' element name in the XML loaded below.
                    str = Replace(str, "<items" & MenuInt & ">", "<items>")
                    str = Replace(str, "</items" & MenuInt & ">", "</items>")
                Next
            End If
            If Dset.Tables.Count > 0 Then
                XMLDoc.LoadXml(str)
                Xml2.Document = XMLDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "CODE TO FiRE Report"
    ''' <summary>
    ''' Doubles each backslash so the path survives inside the JavaScript string literal: a\b
    ''' becomes a\\b in the script, which the browser reads back as a\b. The fixed window name
    ''' 'OpenReport' makes later reports reuse the same named window.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strTemp As String
            StrReportPath = StrReportPath.Replace("\", "\\")
            strTemp = "<script language='javascript'>" + "window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" + "</script>"
            RegisterStartupScript("OpenReport", strTemp)
        Catch
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets page captions from resources keyed by menu ID plus a suffix, such as "M01_BrID", passed
    ''' through FnAsgnCaptn with the page XML. When the page caption comes back empty, the product
    ''' name for the menu ID from ObjDAL is used instead.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim strLbltext, strCapTnID As String
        Try
            strCapTnID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            strLbltext = FnAsgnCaptn(xmlDoc, "", "PGCaption", objTdll.FNReadResource(strCapTnID & "_PGCaption", strlang, "CAPTION"))
            If strLbltext = "" Then LTXTPGCaption.Text = ObjDAL.FnGetPrdName(strCapTnID) Else LTXTPGCaption.Text = strLbltext
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strCapTnID & "_BrID", strlang, "CAPTION"))
            LTTDValueDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ValueDate", "ValueDate", objTdll.FNReadResource(strCapTnID & "_ValueDate", strlang, "CAPTION"))
            LTTNTotAmt.Text = FnAsgnCaptn(xmlDoc, "Total  Amount", "TotAmt", objTdll.FNReadResource(strCapTnID & "_TotAmt", strlang, "CAPTION"))
            LTTNTotRecords.Text = FnAsgnCaptn(xmlDoc, "No of Records", "TotRecords", objTdll.FNReadResource(strCapTnID & "_TotRecords", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
End Class
