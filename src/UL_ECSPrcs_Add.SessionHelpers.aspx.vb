Imports System.Xml
Imports System.Web.UI.WebControls

Partial Public Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page

#Region "Screen Sessions"
    ''' <summary>
    ''' Called on the first load only, before Page_Load's rights check reads the menu ID out of
    ''' HdnPageQryStrVal, so the value must be rebuilt here first. Example: an old value
    ''' "M1|S1|P1|R1" with only SCR=S2 in the query string becomes "M1|S2|P1|R1". Because the hidden
    ''' field round-trips, the rebuilt value is what later postbacks read.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' The old value is copied before the field is overwritten, because every fallback
            ' below reads its slot from this copy and not from the half-built field.
            Dim StrHDnOldValue As String
            ' Rebuilds "MID|SCR|MPT|ACR"; a slot missing from the query string keeps its old value.
            StrHDnOldValue = HdnPageQryStrVal.Value

            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.MENUID) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.SCRID) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.MENUPATH) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                ' The last slot gets no trailing separator, so the finished value has four slots
                ' joined by three "|" characters.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' An empty ACR leaves the earlier tag in place.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The parameters are untyped, so any value can come in. The type name is trimmed and
    ''' upper-cased before matching, so " int32 " counts as Int32. Example: " AB" &amp; vbCrLf &amp;
    ''' "C " comes back as "ABC". Because Trim returns a string, a numeric DBNull comes back as "0"
    ''' and not as the number 0.
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' DBNull becomes "" for String and 0 for the numeric types; line breaks are removed and
            ' the result is trimmed.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            ' The CR-LF pair is removed before the lone CR and LF, so every kind of line break is
            ' gone before trimming.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Any CHILD value other than the two shown matches no branch and leaves IsChildPage as it was
    ''' before this call, and that value is still saved.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD means a top page; "YES" or "NO" set it. Kept in ViewState for postbacks.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "GetIt"
    ''' <summary>
    ''' Runs on a first load when Session("BtnTriggered") is "btnGetIt". Session keys are prefixed
    ''' with this screen's ID from HdnPageQryStrVal, so entries left for other screens are not read
    ''' here. Page_PreRender removes both entries after the first render, so they are used once.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strParentKey As String

            strParentKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            ' Both session entries of this screen must exist; the tag is set before the keys.
            If Not Session(strParentKey & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strParentKey & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(strParentKey & "PrntTlBarAXN"), False)
                    ' CStr is needed because the session entry is an Object.
                    ' ProcRetKeyFldValFrmSes then splits the string into key slots.
                    ProcRetKeyFldValFrmSes(CStr(Session(strParentKey & "CALLED")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Slots 0 and 1 are not read here. Example: a string with five slots fills the branch and the
    ''' value date only, because the loop runs from 3 to 4 and the purpose slot 5 is absent.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrKeyValue As String
            ' Slot 2 holds the toolbar mode; slots 3 to 5 hold branch, value date and purpose (the
            ' purpose is part of the record key). A shorter string fills only the slots it has.
            Dim StrKeyResults() As String = Split(KeyWords, StrSeperator)
            Dim IntCount As Integer
            Dim IntItem As Integer
            ' The loop runs to the last index of the split, so with three or fewer slots its body
            ' never runs.
            For IntCount = 3 To (StrKeyResults.Length - 1)
                Select Case IntCount
                    Case 3
                        TXTBrID.Text = StrKeyResults(3).ToString()
                    Case 4
                        TTDValueDate.Text = StrKeyResults(4).ToString()
                    Case 5
                        ' GetIt upper-cases the code, so the list value is matched without case;
                        ' a purpose not in the list leaves the selection unchanged.
                        For IntItem = 0 To CBOPurpose.Items.Count - 1
                            If CBOPurpose.Items(IntItem).Value <> "" AndAlso String.Equals(CBOPurpose.Items(IntItem).Value, StrKeyResults(5).ToString(), StringComparison.OrdinalIgnoreCase) Then
                                CBOPurpose.ClearSelection()
                                CBOPurpose.Items(IntItem).Selected = True
                                Exit For
                            End If
                        Next
                End Select
            Next
            ' With two slots or fewer, ToolTxt becomes "Z" but no toolbar action runs, unlike the
            ' empty-mode case below.
            If StrKeyResults.Length > 2 Then
                StrKeyValue = StrKeyResults(2)
                Select Case StrKeyValue
                    ' Mode "C" is kept in ToolTxt, but the toolbar runs "M".
                    Case "C"
                        ToolTxt.Value = StrKeyResults(2)
                        FnToolbarActions("M", True)
                    ' An empty mode counts as cancel: ToolTxt and the toolbar run both get "Z".
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrKeyResults(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "OM Tasks, Captions and Session Values"
    ''' <summary>
    ''' Builds one JavaScript call per control row of TBLOMTASK, each on its own line. Example: a
    ''' row with CTLID "TXTBrID", ENABLE "False" and the rest empty gives
    ''' FnTaskGroupsProp('TXTBrID','false','','','','') followed by a line break. Rows with an empty
    ''' CTLID are skipped together with their focus value. With no such rows the result stays
    ''' Nothing, which the caller's &lt;&gt; "" test treats as empty.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As System.Data.DataSet) As String
        Try
            Dim intCols As Integer
            Dim StrOMTask As String
            Dim strCtlID As String
            Dim StrEnabled As String
            Dim StrVisible As String
            Dim StrReadOnly As String
            Dim StrRowHide As String
            Dim StrClearCtl As String
            Dim StrFocusCtl As String
            ' One FnTaskGroupsProp call per row with a CTLID; flags lower-cased, the last focus wins.
            For intCols = 0 To (dsFlds.Tables("TBLOMTASK").Rows.Count - 1)
                With dsFlds.Tables("TBLOMTASK").Rows(intCols)
                    strCtlID = ""
                    strCtlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    StrEnabled = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    StrVisible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    StrReadOnly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    StrRowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    StrClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    StrFocusCtl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    If strCtlID <> "" Then
                        StrOMTask = StrOMTask & "FnTaskGroupsProp('" & strCtlID & "','" & StrEnabled & _
                                "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & _
                                "','" & StrClearCtl & "')" & vbCrLf
                        If StrFocusCtl <> "" Then
                            ViewState("FocusToCtrl") = StrFocusCtl
                        End If
                    End If
                End With
            Next
            Return StrOMTask
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Called when a btnHidden event returns a failure, so the OM control settings are applied
    ''' together with the message page. Page_PreRender registers the script kept in ViewState again
    ''' on later renders, and Page_Load copies it to DefaultOMTask.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As System.Data.DataSet)
        Try
            Dim StrOmTask As String

            StrOmTask = FnOMTaskGroupsProp(dsFlds)

            If StrOmTask <> "" Then
                ' The script is kept in ViewState either way; the key depends on whether
                ' "OMTask" is already registered.
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrOmTask
                    ProcRegStartOMTask(StrOmTask, False)
                Else
                    ViewState("OMTaskGroup") = StrOmTask
                    ProcRegStartOMTask(StrOmTask, True)
                End If

                ' FocusToCtrl stays in ViewState across postbacks, so a focus set by an earlier
                ' task group still applies when the current rows name none.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' xmlDoc is edited in place, so Page_Load's objDoc carries the new caption. In VB an empty
    ''' string equals Nothing, so a ResValue of "" also leaves the document alone. Example: StrName
    ''' "TXTBrID" selects DETAIL/Table[PageCtlName='TXTBrID']. If that table has no PageCtlCaption
    ''' child, strCaptn is returned unchanged.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim StrQuery As String
            Dim StrSelectList As XmlNodeList
            Dim StrNode As XmlNode
            Dim TypeFound As Boolean
            TypeFound = False
            ' A non-empty resource replaces the first PageCtlCaption of DETAIL/Table[PageCtlName].
            If ResValue <> Nothing Then
                StrQuery = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                StrNode = xmlDoc.SelectSingleNode(StrQuery)
                If Not IsNothing(StrNode) Then
                    StrSelectList = StrNode.ParentNode.SelectNodes("PageCtlCaption")
                    If (StrSelectList.Count > 0) Then
                        StrSelectList.Item(0).InnerText = ResValue
                        TypeFound = True
                    End If
                End If
            End If
            ' The resource is returned only when a caption node was updated.
            If TypeFound Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Called after a successful btnHidden event, so the OM reply can set session values. Example:
    ''' "evA|1,,evB|2" sets Session("evA") to "1" and Session("evB") to "2", and the empty middle
    ''' entry is skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ' "key|value,key|value" → Session(key) = value; entries with an empty key are skipped.
                Dim StrKeyResults() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Dim IntCnt As Integer
                For IntCnt = 0 To (StrKeyResults.Length - 1)
                    If StrKeyResults(IntCnt) <> "" Then
                        Dim StrSesKeyField(2) As String
                        StrSesKeyField = FnSplit(StrKeyResults(IntCnt), "|")
                        If StrSesKeyField(0) <> "" Then
                            Session(StrSesKeyField(0)) = StrSesKeyField(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' HDNDynTlBrChange holds the toolbar mode first, as Page_Load builds it ("mode#earlier
    ''' value"). Example: "M#" while ToolTxt is "A" is parked in ViewState("DynTlBar") and the field
    ''' is cleared. A later call with IsFrmErrMsg True while ToolTxt is "M" puts "M#" back and
    ''' clears the ViewState entry.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If HDNDynTlBrChange.Value <> "" Then
                    ' A change recorded for another toolbar mode is parked in ViewState.
                    Dim arrTlbr() As String = Split(HDNDynTlBrChange.Value, "#")
                    If arrTlbr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' Error path: a parked change of the current mode is restored.
                If ViewState("DynTlBar") <> "" Then
                    Dim arrTlbr() As String = Split(ViewState("DynTlBar"), "#")
                    If arrTlbr(0) = ToolTxt.Value Then
                        HDNDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Lists"
    ''' <summary>
    ''' Page_Load calls this for CBOPurpose with the list code "PDCECS". The time stamp is set first
    ''' because the request XML is built from ColnEntVar and dsFlds. The rebuilt list always starts
    ''' with "&lt;Select&gt;" of value "", which ProcRetKeyFldValFrmSes skips when it matches a
    ''' purpose.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            ' The current selection is kept and selected again after the list is rebuilt.
            Dim strCtrlText As String = "<Select>"
            Dim strCtrlValue As String = ""
            Dim IntCount, intRecCount As Integer
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)
            ' objOMan returns the list as XML, which FnXMLToDS turns into a DataSet. A result with
            ' no tables or no rows leaves only the placeholder.
            Dim ds As DataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If Not IsNothing(ctrlName.SelectedItem) Then
                strCtrlText = ctrlName.SelectedItem.Text
                strCtrlValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If ds.Tables.Count > 0 Then
                Dim Dt As DataTable = ds.Tables(0)
                If Dt.Rows.Count > 0 Then
                    intRecCount = Dt.Rows.Count - 1
                    For IntCount = 0 To intRecCount
                        ' Column 0 is the text and column 1 the value; one column gives both.
                        If Dt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(Dt.Rows(IntCount).Item(0), Dt.Rows(IntCount).Item(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(Dt.Rows(IntCount).Item(0), Dt.Rows(IntCount).Item(0)))
                        End If
                    Next
                End If
                Dt = Nothing
            End If
            ' If the old value is missing from the new list, nothing is marked and the list shows
            ' its first item, the placeholder.
            If Not IsNothing(ctrlName.Items.FindByValue(FnChkDBNull(strCtrlValue, "String"))) Then ctrlName.Items.FindByValue(FnChkDBNull(strCtrlValue, "String")).Selected = True
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Child Page"
    ''' <summary>
    ''' Page_Load calls this on a first load of a child page that is not in view mode. The mode is
    ''' written to evOprtnTag and the controls are copied into the dataset, so the page-init
    ''' functions that run next see the parent's action.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            ' Screen type "V" forces view mode whatever the parent stored.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "OM Calls"
    ''' <summary>
    ''' Element 0 of the OM reply is the status returned to the caller. Element 1 is reply XML that
    ''' FuncGetXMLString writes back into ColnEntVar and dsFlds using StrDetXmlSchema, so the page
    ''' shows the saved values. Any reply message lands in StrRtnErrMsg.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            ' Controls into the dataset, then the time stamp, then the message.
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = _
            objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), _
                                    blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same sequence as FnSaveValues, but with a fetch call. The fetch functions below
    ''' all send the same request built from the current entity values and dataset, and no argument
    ''' passed here tells them apart.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other fetches, ColnEntVar and dsFlds are refreshed only when element 1 is not
    ''' empty; "" counts as Nothing here too.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            ' An empty reply returns Nothing, which ProcGetUnauthorised treats as no action.
            If StrResString(1) <> Nothing Then
                objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

                Return StrResString(0)
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Has the same shape as the fetches but calls delete. The reply is merged back into ColnEntVar
    ''' and dsFlds before the status is returned.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Grid Events"
    ''' <summary>
    ''' Pages the due records: the grid is bound again from the grid XML in btnHidden on the new
    ''' page. The wired datagrid1_PageIndexChanged (.6) has no body.
    ''' </summary>
    Private Sub datagrid1_PageIndexChanged1(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs) Handles datagrid1.PageIndexChanged
        Try
            ' btnHidden.Value carries the grid's XML between requests. When it is empty, the page
            ' change is ignored and the grid keeps its current page.
            If btnHidden.Value <> "" Then
                datagrid1.CurrentPageIndex = e.NewPageIndex
                ' The selection is cleared because row positions on the new page refer to other
                ' records.
                datagrid1.SelectedIndex = -1
                datagrid1.Visible = True
                datagrid1.DataSource = objthedll.FnXMLToDS(btnHidden.Value, "")
                datagrid1.DataBind()
                ' Page_Load locks the pager controls on each postback; Modify keeps them open.
                If ToolTxt.Value = "M" Then FnGridProperty(GridOperation.Modify)
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' The Select link of a row shows that due record (the grid XML row whose BRDID is in cell 1)
    ''' in the instrument details.
    ''' </summary>
    Private Sub datagrid1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid1.SelectedIndexChanged
        Try
            Dim dsGrd As DataSet
            Dim drGrd As DataRow
            ' The first row whose BRDID equals the text of cell 1 of the selected row wins. With
            ' no match, the detail labels keep their earlier values.
            If btnHidden.Value <> "" Then
                dsGrd = objthedll.FnXMLToDS(btnHidden.Value, "")
                For Each drGrd In dsGrd.Tables(0).Rows
                    If FnChkDBNull(drGrd("BRDID"), "String") = datagrid1.SelectedItem.Cells(1).Text Then
                        LBLBRDID.Text = FnChkDBNull(drGrd("BRDID"), "String")
                        LBLInstrNo.Text = FnChkDBNull(drGrd("InstrNo"), "String")
                        LBLInstrTypCd.Text = FnChkDBNull(drGrd("InstrTypCd"), "String")
                        LBLInstrAmt.Text = FnChkDBNull(drGrd("InstrAmt"), "String")
                        LBLDrawnBnk.Text = FnChkDBNull(drGrd("DrawnBnk"), "String")
                        LBLDrawnBr.Text = FnChkDBNull(drGrd("DrawnBr"), "String")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
End Class
