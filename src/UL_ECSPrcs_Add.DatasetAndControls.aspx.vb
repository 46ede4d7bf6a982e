' Keeps a one-row-per-table DataSet (dsFlds) in step with the page's controls, sends it to a
' back-end manager object as XML, and turns task names from the reply into client script and
' server-side task runs. FnInitDataset builds the tables, and every later method reaches them by
' name, so it must run first. Before each round trip, control values are copied into row 0 of each
' table and an evDateTime stamp is set. The reply XML is merged back into dsFlds and the entity
' columns, and FnExecuteTask acts on the returned evTaskName. FnRetriveFromDs goes the other way,
' pushing row 0 back into the controls. Companion methods clear, enable or focus groups of key and
' non-key controls.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Partial Public Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page

    Public Function FnInitDataset()
        Try

            ' A new DataSet replaces whatever dsFlds held, so any values from an earlier build are
            ' dropped.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("BRS_tBillsReceivDet")
            Dim dr As DataRow
            ' The row is added before the columns exist; columns added afterwards still apply to
            ' that row, with DBNull in each new cell until a value is assigned.
            dr = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
            dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dr)
            With dsFlds.Tables("BRS_tBillsReceivDet").Columns
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                ' TotAmt is the only numeric column; FnAssignToDataset stores the control's
                ' NumericValue here, and every other field is kept as text.
                .Add("TotAmt", Type.GetType("System.Double"))
                .Add("TotRecords", Type.GetType("System.String"))
                .Add("CBOPurpose", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROL")
            dr = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            With dsFlds.Tables("TBLCONTROL").Columns
                .Add("ValueDate", Type.GetType("System.String"))
                .Add("OpBrId", Type.GetType("System.String"))
                ' DataGrid1 holds the grid's data as an XML string copied from btnHidden, not a
                ' grid object; FnRetriveFromDs rebuilds the grid from this text.
                .Add("DataGrid1", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dr = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            With dsFlds.Tables("TBLCONTROLDEF").Columns
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            ' TBLOMTASK is only shaped here, with one empty row; its contents are handled by
            ' ProcClearOMTaskDS and FnGetOMTaskGroup.
            dsFlds.Tables.Add("TBLOMTASK")
            dr = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            With dsFlds.Tables("TBLOMTASK").Columns
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch ex As Exception
            ' The bare Throw rethrows with the original stack trace; this wrapper, like the ones
            ' below, adds no handling of its own.
            Throw
        End Try
    End Function

    Public Function FnAssignToDataset()
        Try
            Dim drPrimary As DataRow
            Dim drControl As DataRow
            Dim drControlDef As DataRow
            Dim drOMTask As DataRow
            ' If the table has lost its row, a blank one is re-created first, so the Rows(0) read
            ' below cannot fail for lack of a row. The same guard comes before each table.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drPrimary = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drPrimary)
            End If
            drPrimary = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            drPrimary("DBrID") = DTXTBrID.Text.ToString
            drPrimary("BrID") = TXTBrID.Text.ToString
            drPrimary("TotAmt") = TTNTotAmt.NumericValue
            drPrimary("TotRecords") = TTNTotRecords.Text.ToString
            ' Needs an item selected in CBOPurpose; with none, SelectedItem is Nothing and this
            ' line throws.
            drPrimary("CBOPurpose") = CBOPurpose.SelectedItem.Value.ToString

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drControl = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drControl)
            End If
            drControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            drControl("ValueDate") = TTDValueDate.Text.ToString
            drControl("OpBrId") = HDNOpBrId.Value.ToString
            drControl("DataGrid1") = btnHidden.Value.ToString

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drControlDef)
            End If
            drControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drControlDef("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            drControlDef("URL") = HDN_URL.Value.ToString
            drControlDef("DynTlBrChange") = HDNDynTlBrChange.Value.ToString
            drControlDef("DisableAll") = HDNDisableAll.Value.ToString

            ' Only makes sure TBLOMTASK has a row; no control values are copied into it before
            ' ProcClearOMTaskDS works on dsFlds.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOMTask = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnRetriveFromDs()
        Try
            ' The status labels come from entity column values, not from dsFlds, so they are
            ' refreshed even if a table below is empty.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim drPrimary As DataRow
            Dim drControl As DataRow
            Dim dtSrcDet As DataSet
            Dim drControlDef As DataRow
            Dim drOMTask As DataRow
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drPrimary = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drPrimary)
            End If
            drPrimary = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            DTXTBrID.Text = CType(FnChkDBNull(drPrimary("DBrID"), "String"), String)
            TXTBrID.Text = CType(FnChkDBNull(drPrimary("BrID"), "String"), String)
            ' TotAmt is stored as Double, and the checked value is converted to String for the
            ' text box.
            TTNTotAmt.Text = CType(FnChkDBNull(drPrimary("TotAmt"), "Double"), String)
            TTNTotRecords.Text = CType(FnChkDBNull(drPrimary("TotRecords"), "String"), String)
            CBOPurpose.ClearSelection()
            ' FindByValue returns Nothing when no list item has the stored value, so the
            ' CBOPurpose cell must match an item in the list or this line throws.
            CBOPurpose.Items.FindByValue(CType(FnChkDBNull(drPrimary("CBOPurpose"), "String"), String)).Selected = True
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drControl = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drControl)
            End If
            drControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            TTDValueDate.Text = CType(FnChkDBNull(drControl("ValueDate"), "String"), String)
            btnHidden.Value = CType(FnChkDBNull(drControl("DataGrid1"), "String"), String)
            ' The grid is rebound only when the stored XML is non-empty; otherwise it keeps its
            ' current rows and visibility.
            If FnChkDBNull(drControl("DataGrid1"), "String") <> "" Then
                datagrid1.Visible = True
                ' btnHidden was just set from the same cell, so the grid shows exactly the XML
                ' held in the row.
                dtSrcDet = objthedll.FnXMLToDS(btnHidden.Value, "")
                ' With custom paging off, the DataGrid pages through the whole bound set by
                ' itself.
                datagrid1.AllowCustomPaging = False
                datagrid1.DataSource = dtSrcDet
                datagrid1.DataBind()
            End If
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drControlDef)
            End If
            drControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = CType(FnChkDBNull(drControlDef("HDU_PK_ID"), "String"), String)
            HDN_URL.Value = CType(FnChkDBNull(drControlDef("URL"), "String"), String)
            HDNDynTlBrChange.Value = CType(FnChkDBNull(drControlDef("DynTlBrChange"), "String"), String)
            HDNDisableAll.Value = CType(FnChkDBNull(drControlDef("DisableAll"), "String"), String)
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOMTask = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If
            ' Runs after TBLOMTASK is sure to have a row, so the task group is read from a table
            ' that is never empty.
            FnGetOMTaskGroup(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearParentFrmCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearCtls()
        Try
            ' Resets to the first page before binding an empty source, so a later bind does not
            ' start on a page index past the end of new data.
            datagrid1.AllowCustomPaging = True
            datagrid1.CurrentPageIndex = 0
            datagrid1.DataSource = ""
            datagrid1.DataBind()
            ' Emptying btnHidden means the next FnAssignToDataset writes "" into DataGrid1, and
            ' FnRetriveFromDs then skips rebinding the grid.
            btnHidden.Value = ""
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearKeyCtls()
        Try
            ' Clears DTXTBrID and the value date and totals, but not TXTBrID or CBOPurpose.
            DTXTBrID.Text = ""
            TTDValueDate.Text = ""
            TTNTotAmt.Text = ""
            TTNTotRecords.Text = ""

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstCtl()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            ' FnShowNonKeyFlds passes the inverse of its flag here, so TXTBrID and TTDValueDate
            ' are editable only while non-key fields are not.
            TXTBrID.Enabled = Enabled
            TTDValueDate.Enabled = Enabled

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            ' Both branches set Disabled to Not Enabled; they differ only in the CSS class, "find"
            ' when enabled and "finddisabled" when not.
            If Enabled = True Then
                TTFTXTBrID.Disabled = Not Enabled
                TTFTXTBrID.Attributes.Remove("Class")
                TTFTXTBrID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Disabled = Not Enabled
                TTFTXTBrID.Attributes.Remove("Class")
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                ' Copies one cell of row 0 into Hdnxml; the named table and column must exist in
                ' dsFlds. When SetXml is False nothing happens.
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnClearDataset()
        Try
            Dim drPrimary As DataRow
            Dim drControl As DataRow
            Dim drControlDef As DataRow
            Dim OMTask As DataRow
            ' Blanks the identifiers, the value date, the grid XML and the control definitions,
            ' but leaves TotAmt, TotRecords, CBOPurpose and OpBrId as they were.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drPrimary = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drPrimary)
            End If
            drPrimary = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            drPrimary("DBrID") = ""
            drPrimary("BrID") = ""

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drControl = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drControl)
            End If
            drControl = dsFlds.Tables("TBLCONTROL").Rows(0)
            drControl("ValueDate") = ""
            drControl("DataGrid1") = ""

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drControlDef)
            End If
            drControlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drControlDef("HDU_PK_ID") = ""
            drControlDef("URL") = ""
            drControlDef("DynTlBrChange") = ""
            drControlDef("DisableAll") = ""

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                OMTask = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(OMTask)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page every parent-frame group is disabled whatever the flag says;
            ' otherwise parent non-key groups follow the flag and parent key groups take its
            ' opposite.
            If IsChildPage = True Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not (ShwNonKeyflds))
                FnEnableParentFrmSubKeyCtls(Not (ShwNonKeyflds))
            End If
            ' The same split applies to this page: for example, ShwNonKeyflds True enables the
            ' non-key groups, disables TXTBrID and TTDValueDate, and gives the find button its
            ' disabled class.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))
            ' Focus goes to the first non-key control when non-key fields are shown, or else to
            ' the first key control.
            If IsSetFocus = True Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnFocusToFirstKCtl()
        Try
            ' In either branch focus moves to TXTBrID only when it is enabled, so a disabled key
            ' field never gets focus.
            If IsChildPage = True Then
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnExecuteValues()
        Try
            ' Controls are copied into dsFlds first so the outgoing message carries the user's
            ' current input, not stale row values.
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then the TimeSpan text
            ' of the time of day, such as "14:30:12.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strReturnValues() As String
            ' The manager returns a string array: element 1 is the reply XML merged back below,
            ' and element 0 becomes this method's return value.
            strReturnValues = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Merging the reply into dsFlds and ColnEntVar before FnExecuteTask means the
            ' evTaskName it reads comes from this reply.
            objXmlMsg.FuncGetXMLString(strReturnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strReturnValues(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnPrintValues()
        Try
            ' Takes the same path as FnExecuteValues, including the same FnSetToDB call, then
            ' returns element 0 of the reply.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strReturnValues() As String
            strReturnValues = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strReturnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strReturnValues(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strReturnValues() As String
            ' Identical to the execute path, except that the control and event names are passed,
            ' so the back end can react to that UI event.
            strReturnValues = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strReturnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strReturnValues(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnPageInitFuncs() As String
        Try
            ' Unlike the other round trips, this one does not copy controls into dsFlds first; the
            ' message carries the dataset as it stands after initialisation.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strReturnValues() As String
            strReturnValues = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strReturnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strReturnValues(0)
            FnExecuteTask()
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try

            Dim splarrTaskgrp() As String
            Dim inTtl As Integer
            Dim inCnt As Integer
            ' Splits on "|"; for example "A|B" with FnName "F" gives "F('A');F('B');". With FnName
            ' empty, each piece is run through FnExeCuteServerTasks instead, and the result stays
            ' Nothing.
            splarrTaskgrp = Split(Value, "|")
            inTtl = splarrTaskgrp.Length - 1
            For inCnt = 0 To inTtl
                If Not FnName = "" Then
                    ' The result starts as Nothing, which VB concatenation treats as an empty
                    ' string, so the first piece needs no special case.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & splarrTaskgrp(inCnt) & "');"
                Else
                    FnExeCuteServerTasks(splarrTaskgrp(inCnt))
                End If
            Next

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try

            ' Stored in ViewState so the task list from this reply is still there on the next
            ' postback.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim strRegStartupScript As String

            ' Nothing is registered or run when the reply names no task.
            If ViewState("ScrTaskName") <> "" Then
                ' Each task name becomes a call to the client function FnExecuteTasks inside a
                ' startup script block.
                strRegStartupScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' A second script with the same key is ignored in a request, so the IsFromPB path
                ' uses a separate key and both can appear in one response.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strRegStartupScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strRegStartupScript)
                End If
                ' After the client script is registered, the same task list runs again
                ' server-side, piece by piece.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' Runs after the server tasks, so the entity values it saves include any changes
                ' those tasks made.
                AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
