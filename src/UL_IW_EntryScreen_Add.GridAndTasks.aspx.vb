Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports TTDataAccess.TT.Data
Imports Microsoft.VisualBasic
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.THElps
Imports WELNONOFRW.FRW.TTErrorHandler
Imports TTDateWeb
Imports System.Web.UI.WebControls


Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Makes sure TBLCONTROL, BRS_tIWClrEntry, TBLCONTROLDEF and TBLOMTASK each have at least one
    ''' row, then blanks the named fields in row 0 of the first three. Rows after row 0 are left
    ''' untouched. The function sets no return value, so it returns Nothing.
    ''' </summary>
    Public Function FnClearDataset()

        Try

            ' A blank row is added only to an empty table, so that Rows(0) below exists; indexing
            ' an empty DataRowCollection would throw.
            If (dsFlds.Tables("TBLCONTROL").Rows.Count <= 0) Then
                Dim dRowNew1 As DataRow
                dRowNew1 = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dRowNew1)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("DataGrid1") = ""
            End With

            If (dsFlds.Tables("BRS_tIWClrEntry").Rows.Count <= 0) Then

                Dim dRowNew As DataRow
                dRowNew = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
                dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(dRowNew)
            End If
            With dsFlds.Tables("BRS_tIWClrEntry").Rows(0)
                ' Fields with and without a leading D (for example DDrawBankCode and DrawBankCode)
                ' are stored separately, and both are cleared.
                .Item("DBRID") = ""
                .Item("BRID") = ""
                .Item("BatchID") = ""
                .Item("InstrNo") = ""
                .Item("InstrDate") = ""
                .Item("TxnAmount") = ""
                .Item("DDrawBankCode") = ""
                .Item("DrawBankCode") = ""
                .Item("DDrawBankBranchCode") = ""
                .Item("DrawBankBranchCode") = ""
                .Item("DAcctBrID") = ""
                .Item("AcctBrID") = ""
                .Item("DAcctPrID") = ""
                .Item("AcctPrID") = ""
                .Item("DAcctID") = ""
                .Item("AcctID") = ""
                .Item("FileSNo") = ""
                .Item("FileBatchNo") = ""
                .Item("FileSortCode") = ""
                .Item("FileTC") = ""
                .Item("Favouring") = ""
                .Item("LodgementDate") = ""
            End With
            If (dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0) Then

                Dim dRowNew1 As DataRow
                dRowNew1 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dRowNew1)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' For TBLOMTASK, only a row is ensured here; ProcClearOMTaskDS then clears the task
            ' data.
            If (dsFlds.Tables("TBLOMTASK").Rows.Count <= 0) Then

                Dim dRowNew1 As DataRow
                dRowNew1 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dRowNew1)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' When ShwNonKeyflds is True, this enables the non-key and sub controls and disables the key
    ''' and sub-key controls; False reverses that. On a child page, all four parent-frame groups are
    ''' disabled whatever the flag is, while this page's own controls still follow it. The function
    ''' returns Nothing.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)

        Try
            If IsChildPage Then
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

            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))

        Catch
            Throw
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' In both page modes, focus goes to the text part of TTDLodgementDate, but only when that
    ''' control is enabled. Otherwise the focus is left unchanged.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then

                If TTDLodgementDate.Enabled = True Then
                    SetFocus("TTDLodgementDate_TEXT")

                End If
            Else
                If TTDLodgementDate.Enabled = True Then
                    SetFocus("TTDLodgementDate_TEXT")

                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the form into dsFlds and stamps evDateTime. It then serializes ColnEntVar and dsFlds
    ''' to XML and sends it through objOMan.FnSetToDB. Element 0 of the reply is the status that
    ''' callers compare with "-1". Element 1 is XML that is handed back to FuncGetXMLString together
    ''' with ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim strRes() As String
            Dim intLen As Integer

            FnAssignToDataset()
            ' The time stamp is the date in Global_asax.DateFormat, two spaces, then the time of
            ' day as a TimeSpan string, such as 14:05:09.1234567.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)


            strRes = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strRes(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strRes(0)
            ' FnExecuteTask runs after the reply has been handed to FuncGetXMLString with
            ' ColnEntVar. So the evTaskName it reads reflects anything that call wrote there.
            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Makes the same FnSetToDB round trip as FnExecuteValues. ProcPrintAction then reads the
    ''' report URL from dsFlds.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim strRes() As String
            Dim intLen As Integer

            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)


            strRes = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strRes(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strRes(0)
            FnExecuteTask()

        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Makes the same round trip, but through FnCallFrmUIEvent, also passing the control name and
    ''' event name. For example, BTNUpdGrd_ServerClick passes the sender's ID and "ServerClick".
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim strRes() As String
            Dim intLen As Integer

            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            strRes = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strRes(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnUIEventRtnFuncs = strRes(0)
            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Does not call FnAssignToDataset first, so dsFlds is sent as it already is rather than
    ''' refreshed from the controls. The request goes through FnInitPage.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim strRes() As String
            Dim intLen As Integer

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            strRes = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strRes(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strRes(0)
            FnExecuteTask()

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Splits a "|"-separated task list. With a function name, it builds one client call per task:
    ''' "A|B" with FnExecuteTasks gives "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty
    ''' name, it instead passes each task to FnExeCuteServerTasks and returns no text.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim Rowcou As Integer

            Dim barr() As String
            barr = Split(Value, "|")
            For Rowcou = 0 To barr.Length - 1
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & barr(Rowcou) & "');"
                Else
                    FnExeCuteServerTasks(barr(Rowcou))
                End If
            Next

        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Copies evTaskName into ViewState. If it is non-empty, it registers the client task calls,
    ''' runs the server-side pass over the same list, and stores ColnEntVar in Session. The key
    ''' depends on IsFromPB, so calls from both sources can each be emitted in one request.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

        Try

            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' Comparing Nothing with "" is True in VB, so a missing task name is treated the same
            ' as an empty one.
            If ViewState("ScrTaskName") <> "" Then
                Dim ScrTaskNametbl As String
                ScrTaskNametbl = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"

                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", ScrTaskNametbl)
                Else
                    RegisterStartupScript("DefaultExecuteTask", ScrTaskNametbl)
                End If
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns fixed XML that maps each page control name to its caption, one Table element per
    ''' control. The PGCaption entry carries the screen title.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            ' task 2197 (First value should not have space)
            Return "<DETAIL>" & _
                   "  <Table>" & _
                   "    <PageCtlName>AcctBrID</PageCtlName>" & _
                   "    <PageCtlCaption>AcctBrID</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>AcctID</PageCtlName>" & _
                   "    <PageCtlCaption>AccountID</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>AcctPrID</PageCtlName>" & _
                   "    <PageCtlCaption>AcctPrID</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>BatchID</PageCtlName>" & _
                   "    <PageCtlCaption>BatchID</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>BRID</PageCtlName>" & _
                   "    <PageCtlCaption>BranchID</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>DrawBankBranchCode</PageCtlName>" & _
                   "    <PageCtlCaption>BankBranchCode</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>DrawBankCode</PageCtlName>" & _
                   "    <PageCtlCaption>BankCode</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>Favouring</PageCtlName>" & _
                   "    <PageCtlCaption>Favouring</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>FileBatchNo</PageCtlName>" & _
                   "    <PageCtlCaption>FileBatchNo</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>FileSNo</PageCtlName>" & _
                   "    <PageCtlCaption>FileSNo</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>FileSortCode</PageCtlName>" & _
                   "    <PageCtlCaption>FileSortCode</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>FileTC</PageCtlName>" & _
                   "    <PageCtlCaption>FileTC</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>InstrDate</PageCtlName>" & _
                   "    <PageCtlCaption>InstrumentDate</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>InstrNo</PageCtlName>" & _
                   "    <PageCtlCaption>InstrumentNo</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>LodgementDate</PageCtlName>" & _
                   "    <PageCtlCaption>LodgementDate</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>PGCaption</PageCtlName>" & _
                   "    <PageCtlCaption>Inward Entry Screen</PageCtlCaption>" & _
                   "  </Table>" & _
                   "  <Table>" & _
                   "    <PageCtlName>TxnAmount</PageCtlName>" & _
                   "    <PageCtlCaption>TxnAmount</PageCtlCaption>" & _
                   "  </Table>" & _
                   "</DETAIL>"
        Catch
            Throw

        End Try

    End Function
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the paging controls by mode. Mode 1 disables the three buttons and makes both text
    ''' boxes read-only. Mode 2 enables them and shows the page count, so four pages gives "Of 4".
    ''' Mode 3 works like mode 1 but also blanks TextBox1 and sets TextBox2 to 0. Any other value
    ''' changes nothing.
    ''' </summary>
    Public Function FnGridProperty(ByVal strint As Int32)
        Try
            If strint = "1" Then
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                TextBox1.ReadOnly = True
                TextBox2.ReadOnly = True
            End If

            If strint = "2" Then
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Label3.Text = "Of " & CStr(DataGrid1.PageCount)
                TextBox1.ReadOnly = False
                TextBox2.ReadOnly = False
            End If

            If strint = "3" Then
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                TextBox1.ReadOnly = True
                TextBox2.ReadOnly = True
                TextBox1.Text = ""
                TextBox2.Text = 0
            End If
        Catch ex As Exception
            Throw
        End Try


    End Function
    ''' <summary>
    ''' Rebuilds the grid's data from the XML kept in btnHidden, moves to the requested page, sets
    ''' the paging controls, and binds again. The rows are carried between postbacks in that hidden
    ''' field.
    ''' </summary>
    Public Sub DataGrid1_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)

        Try
            'Set the CurrentPageIndex to the page the user clicked.
            Dim dt As New System.Data.DataTable
            Dim dtshowgrid As New System.Data.DataTable
            Dim dsnew As New System.Data.DataSet
            Dim ds As New System.Data.DataSet
            Dim dsold As New System.Data.DataSet


            dsnew = objTdll.FnXMLToDS(btnHidden.Value, "")


            DataGrid1.CurrentPageIndex = e.NewPageIndex

            If DataGrid1.CurrentPageIndex >= 0 Then
                DataGrid1.CurrentPageIndex = e.NewPageIndex
            ElseIf DataGrid1.CurrentPageIndex <> 0 Then
                DataGrid1.CurrentPageIndex = DataGrid1.CurrentPageIndex - 1
                DataGrid1.Visible = True

            End If
            FnGridProperty(GridOperation.Modify)
            ' The XML is written back so that the next page change reads the same rows.
            btnHidden.Value = dsnew.GetXml()
            DataGrid1.DataSource = dsnew
            DataGrid1.DataBind()


        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Pulls the form into dsFlds, then overwrites row 0 of BRS_tIWClrEntry with the selected grid
    ''' row's cells by fixed position: cell 1 for Rownum and cells 4 to 17 for the entry fields. The
    ''' grid's column order must match these indexes. Finally, the values are pushed back into the
    ''' controls.
    ''' </summary>
    Public Sub DataGrid1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)


        Try
            FnAssignToDataset()
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("Rownum") = DataGrid1.SelectedItem.Cells(1).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("AcctBrID") = DataGrid1.SelectedItem.Cells(4).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("AcctPrID") = DataGrid1.SelectedItem.Cells(5).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("AcctID") = DataGrid1.SelectedItem.Cells(6).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("DAcctID") = DataGrid1.SelectedItem.Cells(7).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("InstrNo") = DataGrid1.SelectedItem.Cells(8).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("InstrDate") = DataGrid1.SelectedItem.Cells(9).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("TxnAmount") = DataGrid1.SelectedItem.Cells(10).Text
            ' An empty cell renders as "&nbsp;", so the optional text columns have it removed to
            ' store an empty string.
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("Favouring") = Replace(DataGrid1.SelectedItem.Cells(11).Text, "&nbsp;", "")
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("DrawBankCode") = DataGrid1.SelectedItem.Cells(12).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("DrawBankBranchCode") = DataGrid1.SelectedItem.Cells(13).Text
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("FileSNo") = Replace(DataGrid1.SelectedItem.Cells(14).Text, "&nbsp;", "")
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("FileBatchNo") = Replace(DataGrid1.SelectedItem.Cells(15).Text, "&nbsp;", "")
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("FileSortCode") = Replace(DataGrid1.SelectedItem.Cells(16).Text, "&nbsp;", "")
            dsFlds.Tables("BRS_tIWClrEntry").Rows(0).Item("FileTC") = Replace(DataGrid1.SelectedItem.Cells(17).Text, "&nbsp;", "")


            ' The selected row number is also kept in Session as rownoupdate.
            Session("rownoupdate") = DataGrid1.SelectedItem.Cells(1).Text
            FnRetriveFromDs()
        Catch ex As Exception

            ' Any failure is published, turned into a message for the current language, and sent
            ' to the shared error page.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Blanks only the per-instrument fields of row 0. DBRID, BRID, BatchID, LodgementDate and the
    ''' D-prefixed draw-bank and account-branch/product fields keep their values, so the batch
    ''' header carries over to the next entry.
    ''' </summary>
    Public Function FnClearGridFlds()
        Try

            If (dsFlds.Tables("BRS_tIWClrEntry").Rows.Count <= 0) Then

                Dim dRowNew As DataRow
                dRowNew = dsFlds.Tables("BRS_tIWClrEntry").NewRow()
                dsFlds.Tables("BRS_tIWClrEntry").Rows.Add(dRowNew)
            End If
            With dsFlds.Tables("BRS_tIWClrEntry").Rows(0)
                .Item("AcctBrID") = ""
                .Item("AcctPrID") = ""
                .Item("AcctID") = ""
                .Item("DAcctID") = ""
                .Item("InstrNo") = ""
                .Item("InstrDate") = ""
                .Item("TxnAmount") = ""
                .Item("Favouring") = ""
                .Item("DrawBankCode") = ""
                .Item("DrawBankBranchCode") = ""
                .Item("FileSNo") = ""
                .Item("FileBatchNo") = ""
                .Item("FileSortCode") = ""
                .Item("FileTC") = ""

            End With
            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Handles both the update and add-to-grid buttons. If the server event result is not "-1", it
    ''' records "True#" plus the sender ID (for example "True#BTNAddToGrid") and shows the message.
    ''' It then fetches the task group and returns with the entered fields kept.
    ''' </summary>
    Private Sub BTNUpdGrd_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNUpdGrd.ServerClick, BTNAddToGrid.ServerClick
        Try
            Dim ds1, ds12 As DataSet
            Dim intRowCount As Integer

            Dim strLoan_RowCount As String
            Dim RtnVal As Object

            RtnVal = FnUIEventRtnFuncs(sender.ID, "ServerClick")
            If RtnVal <> "-1" Then
                ViewState("IsFromEvent") = "True#" & sender.ID
                FnShowMsgPage(Me.ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            ' The grid fields are cleared in dsFlds before FnRetriveFromDs, so that the controls
            ' show blanks ready for the next instrument.
            FnClearGridFlds()
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            FnEnableKeyCtls(False)


            ' A non-empty evOMSplValue is registered exactly as returned, so it must carry its own
            ' script tags.
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim ScrTaskNametbl As String
                ScrTaskNametbl = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("BTNAddToGrid", ScrTaskNametbl)
            End If
            BTNAddToGrid.Disabled = False

            Exit Sub

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub


    Private Sub BTNAddToGrid_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds each data row's TxnAmount to viewCountSum, including alternating and selected rows, and
    ''' writes the total into cell 10 of the footer. Cell 10 is the same position that
    ''' SelectedIndexChanged reads TxnAmount from. For example, rows of 100.5 and 200 give "Total:
    ''' 300.5".
    ''' </summary>
    Public Sub DataGrid1_ComputeSum(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)

        ''If Grid has ComputeSum property true
        If (((e.Item.ItemType = ListItemType.AlternatingItem) _
        Or (e.Item.ItemType = ListItemType.Item) _
        Or (e.Item.ItemType = ListItemType.SelectedItem))) Then

            Dim temp As Double = Convert.ToString(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "TxnAmount"))
            viewCountSum += temp
        ElseIf e.Item.ItemType = ListItemType.Footer Then
            'Header,Footer and Pager doesn't have any data.
            e.Item.Cells(10).Text = "Total: " & viewCountSum.ToString
        End If

    End Sub

End Class
