' Handles the grid and data side of an instrument entry page. It blanks and fills the page dataset
' dsFlds, and pages a DataGrid whose rows travel between postbacks as XML in the btnHidden hidden
' field. FnExecuteValues, FnPrintValues, FnUIEventRtnFuncs and FnPageInitFuncs each stamp
' evDateTime, serialize dsFlds, pass it to objOMan, load the reply back into dsFlds and then run
' FnExecuteTask. FnExecuteTask turns the returned evTaskName list into browser script. Selecting a
' grid row copies its cells into the detail row and the form and records its row number in Session
' so the update button can find it, and the row command switches the page between add and update
' modes.
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler.ExceptionManager

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

#Region "Variable Declaration"

#Region "Private Variables"

#End Region

#Region "Controls"

#End Region

#End Region

#Region "Page Level Fucntions and Delegates"

    ''' <summary>
    ''' Makes sure each of the header, detail, TBLCONTROL, TBLCONTROLDEF and TBLOMTASK tables has a
    ''' row 0, adding one to an empty table, because the With blocks that follow read Rows(0) and
    ''' would throw on an empty table. Only row 0 is blanked; any further rows stay as they are. The
    ''' TBLOMTASK row is added here, but its columns are left to ProcClearOMTaskDS.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim RowHDR As DataRow
            Dim RowDTL As DataRow
            Dim RowCtlCnt As DataRow
            Dim RowCtlDef As DataRow
            Dim RowTask As DataRow
            If dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Count <= 0 Then
                RowHDR = dsFlds.Tables("BRS_tOWClrEntryHdr").NewRow()
                dsFlds.Tables("BRS_tOWClrEntryHdr").Rows.Add(RowHDR)
            End If
            With dsFlds.Tables("BRS_tOWClrEntryHdr").Rows(0)
                .Item("Lodgementdate") = ""
                .Item("Type") = ""
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("BatchID") = ""
                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("DAcctID") = ""
                .Item("AcctID") = ""
                .Item("BatchTotalAmount") = ""
                .Item("SubBatchID") = ""
                .Item("HdnSubBatchID") = ""
            End With

            If dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Count <= 0 Then
                RowDTL = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
                dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(RowDTL)
            End If
            With dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
                .Item("Rownum") = ""
                .Item("InstrType") = ""
                .Item("InstrNo") = ""
                .Item("IssueDate") = ""
                .Item("TxnAmount") = ""
                .Item("DrawBankCode") = ""
                .Item("DrawBankBranchCode") = ""
                .Item("Drawername") = ""
                .Item("AcctID") = ""
            End With
            'Controls Data Set

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                RowCtlCnt = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(RowCtlCnt)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("datagrid1") = ""
            End With

            'Control Definition Set

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                RowCtlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(RowCtlDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            'TaskList Set

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                RowTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(RowTask)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Blanks only the instrument and drawer fields of detail row 0, leaving Rownum, IssueDate and
    ''' AcctID untouched; unlike FnClearDataset it also blanks DDrawBankCode and
    ''' DDrawBankBranchCode. BTNUpdGrd_ServerClick calls it just before clearing the matching text
    ''' boxes.
    ''' </summary>
    Public Function FnClearGridFlds()
        Try
            Dim RowDTL As DataRow
            If dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Count <= 0 Then
                RowDTL = dsFlds.Tables("BRS_tOWClrEntrydtl").NewRow()
                dsFlds.Tables("BRS_tOWClrEntrydtl").Rows.Add(RowDTL)
            End If
            With dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
                .Item("InstrType") = ""
                .Item("InstrNo") = ""
                .Item("TxnAmount") = ""
                .Item("DDrawBankCode") = ""
                .Item("DrawBankCode") = ""
                .Item("DDrawBankBranchCode") = ""
                .Item("DrawBankBranchCode") = ""
                .Item("Drawername") = ""
            End With
            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the page between key entry and detail entry: the non-key groups get ShwNonKeyflds
    ''' and the key groups its opposite, so only one of the two sets is editable. On a child page
    ''' all four parent-form groups are disabled whatever the flag. Focus then goes to the first
    ''' non-key control when ShwNonKeyflds is True, otherwise to the first key control, unless
    ''' IsSetFocus is False.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage = True Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Puts focus on the lodgement date text only while that control is enabled; both branches do
    ''' the same, so IsChildPage does not change the result.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TTDLodgementdate.Enabled = True Then
                    SetFocus("TTDLodgementdate_TEXT")
                End If
            Else
                If TTDLodgementdate.Enabled = True Then
                    SetFocus("TTDLodgementdate_TEXT")
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid from the XML kept in btnHidden: the XML becomes a DataSet, the paging
    ''' controls are set for Modify mode, the XML regenerated from the dataset is written back and
    ''' the grid is bound. A DataGrid keeps no data source across postbacks, so each handler that
    ''' pages or refreshes it rebinds from this stored XML.
    ''' </summary>
    Public Function FnGridUpdate()
        Try
            Dim DTLpickup As DataSet
            Dim DTOrgentitygrd As DataTable = New DataTable
            Dim DTOrgentityall As DataTable = New DataTable
            Dim DSentgrd As DataSet = New DataSet

            Dim DSentall As DataSet = New DataSet
            Dim DSGridEng As DataSet = New DataSet
            DTLpickup = objTdll.FnXMLToDS(btnHidden.Value, "")
            DSGridEng = DTLpickup
            DTOrgentityall = DTLpickup.Tables(0)
            ' FnGridProperty runs before DataBind, so the "Of n" label it sets reflects the page
            ' count from the previous binding.
            FnGridProperty(GridOperation.Modify)
            btnHidden.Value = DTLpickup.GetXml()
            datagrid1.DataSource = DTLpickup
            datagrid1.DataBind()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Applies a new page size typed in TextBox1, only in mode "M"; in any other mode the grid is
    ''' left alone.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim DTLPickup As DataSet
            If ToolTxt.Value = "M" Then
                DTLPickup = objTdll.FnXMLToDS(btnHidden.Value, "")
                ' Returning to the first page keeps CurrentPageIndex inside the new page count:
                ' page index 4 at size 5 with 25 rows would be beyond the 3 pages at size 10, and
                ' DataBind throws on an index at or past PageCount.
                datagrid1.CurrentPageIndex = 0
                ' Only a number that rounds to a positive whole number changes the page size, so an
                ' empty, zero or negative entry keeps the current size.
                If IsNumeric(TextBox1.Text) AndAlso CInt(TextBox1.Text) > 0 Then
                    datagrid1.PageSize = CInt(TextBox1.Text)
                End If
                TextBox1.Text = ""
                FnGridProperty(GridOperation.Modify)
                datagrid1.DataSource = DTLPickup
                datagrid1.DataBind()
                ' Set again after DataBind because FnGridProperty(GridOperation.Modify) ran before binding and read
                ' the page count from the earlier page size. For example, 25 rows at a page size
                ' of 10 show "Of 3".
                Label3.Text = "Of " & datagrid1.PageCount
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the zero-based page typed in TextBox2, only in mode "M". The entry is used only
    ''' when it is numeric, not negative and below the PageCount from the last binding; otherwise
    ''' the current page stays. For example, with 3 pages an entry of 2 shows the third page and 3
    ''' is ignored. The box is then reset to 0.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim dsold As DataSet
            If ToolTxt.Value = "M" Then
                dsold = objTdll.FnXMLToDS(btnHidden.Value, "")
                If IsNumeric(TextBox2.Text) AndAlso datagrid1.PageCount > CDbl(TextBox2.Text) Then
                    If CDbl(TextBox2.Text) >= 0 Then
                        datagrid1.CurrentPageIndex = CInt(TextBox2.Text)
                    End If
                End If
                TextBox2.Text = 0
                FnGridProperty(GridOperation.Modify)
                datagrid1.DataSource = dsold
                datagrid1.DataBind()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets the paging controls for a grid state. States 1 and 3 disable the three buttons and make
    ''' both text boxes read-only; 3 also clears the page-size box and resets the page box to 0.
    ''' State 2 enables them and shows "Of" with the grid's current PageCount. The Int32 argument is
    ''' compared with string literals, which VB converts to numbers, and any other value changes
    ''' nothing.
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
                Label3.Text = "Of " & datagrid1.PageCount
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
    ''' Moves the grid to the page the pager asked for and rebinds it from the XML in btnHidden,
    ''' writing the regenerated XML back so the next postback can rebuild the grid again.
    ''' </summary>
    Public Sub datagrid1_PageIndexChanged(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs) Handles datagrid1.PageIndexChanged
        Try
            Dim DTLpickup As DataSet
            Dim DTOrgentitygrd As DataTable = New DataTable
            Dim DTOrgentityall As DataTable = New DataTable
            Dim DSentgrd As DataSet = New DataSet

            Dim DSentall As DataSet = New DataSet
            Dim DSGridEng As DataSet = New DataSet

            DTLpickup = objTdll.FnXMLToDS(btnHidden.Value, "")
            datagrid1.CurrentPageIndex = e.NewPageIndex
            If datagrid1.CurrentPageIndex >= 0 Then
                datagrid1.CurrentPageIndex = e.NewPageIndex
            ElseIf datagrid1.CurrentPageIndex <> 0 Then
                datagrid1.CurrentPageIndex = datagrid1.CurrentPageIndex - 1
                datagrid1.Visible = True
            End If
            FnGridProperty(GridOperation.Modify)
            btnHidden.Value = DTLpickup.GetXml()
            datagrid1.DataSource = DTLpickup
            datagrid1.DataBind()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the page. Form values are copied into dsFlds first so the object manager sees the
    ''' edits, and evDateTime is stamped with the date in Global_asax.DateFormat, two spaces and the
    ''' time of day. The dataset then goes to objOMan.FnSetToDB as XML. Element 1 of the reply is
    ''' loaded back into dsFlds and element 0 is returned. FnExecuteTask runs last because it reads
    ''' evTaskName from the reloaded dataset.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            'First assign the form values to dataset...
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Now process to object manager class...
            Dim StrMsgArr() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            'the output will have to be passed to the page via the xml...
            'Now modify the page dataset...
            objXmlMsg.FuncGetXMLString(StrMsgArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            'Now process the data...
            FnExecuteValues = StrMsgArr(0)

            'Execute EvTask
            FnExecuteTask()

        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as FnExecuteValues, including the FnSetToDB call; only the function
    ''' name differs.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            'First assign the form values to dataset...
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Now process to object manager class...
            Dim StrMsgArr() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            'the output will have to be passed to the page via the xml...
            'Now modify the page dataset...
            objXmlMsg.FuncGetXMLString(StrMsgArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            'Now process the data...
            FnPrintValues = StrMsgArr(0)

            'Execute EvTask
            FnExecuteTask()
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sends a control event to the object manager in the same way as FnExecuteValues, but through
    ''' FnCallFrmUIEvent with the control and event names, such as a button ID and "ServerClick"
    ''' from BTNUpdGrd_ServerClick. Element 0 of the reply goes back to the caller, which compares
    ''' it with "-1".
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrMsgArr() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrMsgArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnUIEventRtnFuncs = StrMsgArr(0)

            FnExecuteTask()

        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Makes the same round trip through FnInitPage, but without FnAssignToDataset, so dsFlds is
    ''' sent as it stands rather than refreshed from the form.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrMsgArr() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrMsgArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPageInitFuncs = StrMsgArr(0)

            FnExecuteTask()

        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a "|" separated task list. With FnName set it returns one script call per task, so
    ''' "A|B" with "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');", with task
    ''' names placed between the quotes as they are. With an empty FnName each task goes to
    ''' FnExeCuteServerTasks and the function returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim ArrTask() As String
            ArrTask = Split(Value, "|", -1)

            Dim ArrSize As Integer
            ArrSize = ArrTask.Length - 1

            Dim Counter As Integer
            For Counter = 0 To ArrSize
                If FnName <> "" Then
                    'Put the javascript functions here...
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & ArrTask(Counter) & "');"
                Else
                    FnExeCuteServerTasks(ArrTask(Counter))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads evTaskName from dsFlds into ViewState and, when it is not empty, registers a startup
    ''' script that calls FnExecuteTasks for each task. It then hands the same tasks to the server
    ''' side and copies the value collection into storage. IsFromPB picks the script key; ASP.NET
    ''' keeps only the first startup script registered under a key, so the two keys let both kinds
    ''' of call emit their script in one request.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")

            Dim ScriptStr As String
            If ViewState("ScrTaskName") <> "" Then
                ScriptStr = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", ScriptStr)
                Else
                    RegisterStartupScript("DefaultExecuteTask", ScriptStr)
                End If
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                'Assigning the value collection to Storage class variables
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed caption list as XML. Each Table element is one row pairing a page control
    ''' name with its display caption, a layout that a DataSet reads as one table with PageCtlName
    ''' and PageCtlCaption columns.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Return ("<DETAIL>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BatchID</PageCtlName>    <PageCtlCaption>BatchID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BatchTotalAmount</PageCtlName>    <PageCtlCaption>BatchTotalAmount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawBankBranchCode</PageCtlName>    <PageCtlCaption>BankBranchCode</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawBankCode</PageCtlName>    <PageCtlCaption>BankCode</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Drawername</PageCtlName>    <PageCtlCaption>Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Instrument No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrType</PageCtlName>    <PageCtlCaption>Instrument Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IssueDate</PageCtlName>    <PageCtlCaption>Instrument Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Lodgementdate</PageCtlName>    <PageCtlCaption>Lodgementdate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>OutwardClearEntry</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Totamt</PageCtlName>    <PageCtlCaption>Total Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TxnAmount</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Type</PageCtlName>    <PageCtlCaption>Type</PageCtlCaption>  </Table></DETAIL>")
    End Function

    ''' <summary>
    ''' Receives one task name per call from FnSplitTaskGrp when no script function name is given.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try

        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Button Events"


#End Region

#Region "DataGrid1 Events"

    ''' <summary>
    ''' Loads the picked grid row into the form. Current form values go into dsFlds first, then
    ''' detail row 0 is overwritten from fixed cell positions 1 and 4 to 15, skipping cells 2 and 3,
    ''' so the grid's column order must match these indexes. Session rownoupdate keeps the row
    ''' number that BTNUpdGrd_ServerClick matches against, and FnRetriveFromDs then refills the
    ''' controls. Errors are published and shown on the shared error page.
    ''' </summary>
    Public Sub datagrid1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles datagrid1.SelectedIndexChanged
        Try
            'Assign all grid to dataset
            FnAssignToDataset()

            'Assign Grid to Dataset
            With dsFlds.Tables("BRS_tOWClrEntrydtl").Rows(0)
                .Item("Rownum") = datagrid1.SelectedItem.Cells(1).Text
                .Item("PrdID") = datagrid1.SelectedItem.Cells(4).Text
                .Item("AcctID") = datagrid1.SelectedItem.Cells(5).Text
                .Item("DAcctID") = datagrid1.SelectedItem.Cells(6).Text
                .Item("TxnAmount") = datagrid1.SelectedItem.Cells(7).Text
                .Item("InstrType") = datagrid1.SelectedItem.Cells(8).Text
                .Item("InstrNo") = datagrid1.SelectedItem.Cells(9).Text
                .Item("IssueDate") = datagrid1.SelectedItem.Cells(10).Text
                .Item("SubBatchID") = datagrid1.SelectedItem.Cells(11).Text
                .Item("BatchTotalAmount") = datagrid1.SelectedItem.Cells(12).Text
                .Item("DrawBankCode") = datagrid1.SelectedItem.Cells(13).Text
                .Item("DrawBankBranchCode") = datagrid1.SelectedItem.Cells(14).Text
                .Item("Drawername") = datagrid1.SelectedItem.Cells(15).Text
            End With
            Session("rownoupdate") = datagrid1.SelectedItem.Cells(1).Text
            'Fill form with dataset
            FnRetriveFromDs()

        Catch Ex As Exception
            Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the update and the add button. It looks up the hidden-XML row whose Rownum
    ''' equals Session rownoupdate, then sends a ServerClick event for the clicked button to the
    ''' object manager. A reply other than "-1" shows the message page for the ToolTxt mode and runs
    ''' the task group. On "-1", the instrument fields are cleared in dsFlds and on the form, the
    ''' form is refilled, and the page returns to add mode.
    ''' </summary>
    Private Sub BTNUpdGrd_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNUpdGrd.ServerClick, BTNAddToGrid.ServerClick
        Try
            Dim StrEditRowID As String = Session("btnedit")
            Dim Rowval As DataRow
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            Dim dsMain As DataSet = objthedll.FnXMLToDS(btnHidden.Value, "")
            For Each dRow1 As DataRow In dsMain.Tables(0).Rows
                If dRow1.Item("Rownum") = Session("rownoupdate") Then
                    Rowval = dRow1
                    ' Stops at the first match, so with duplicate Rownum values the earliest row
                    ' is taken; with no match Rowval stays Nothing.
                    Exit For
                End If
            Next
            Dim FnRet As Object = FnUIEventRtnFuncs(sender.ID, "ServerClick")
            If FnRet <> "-1" Then
                ViewState("IsFromEvent") = "True#" & sender.ID
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' Call the tasks defined for OnChange Event...
                FnGetOMTaskGroup(dsFlds)
            Else
                'call functions here for add in grid then clear the controls
                FnClearGridFlds()
                CBOInstrType.ClearSelection()
                TXTInstrNo.Text = ""
                TXTTxnAmount.Text = ""
                DTXTDrawBankCode.Text = ""
                TXTDrawBankCode.Text = ""
                DTXTDrawBankBranchCode.Text = ""
                TXTDrawBankBranchCode.Text = ""
                TXTDrawername.Text = ""
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                ' Any evOMSplValue text from the object manager is registered as a startup script
                ' under the key BTNAddToGrid, so it reaches the browser unchanged.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Dim StrErr As String
                    StrErr = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNAddToGrid", StrErr)
                End If

                BTNAddToGrid.Disabled = False
                BTNUpdGrd.Disabled = True
                ' The sub-batch box is refilled from HdnSubBatchID after the clearing and refill
                ' above.
                TXTSubBatchID.Text = HdnSubBatchID.Value.ToString
            End If
        Catch ex As Exception
            Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Only the Select command changes anything here; the "-1" branch of BTNUpdGrd_ServerClick
    ''' turns the two buttons back the other way.
    ''' </summary>
    Public Sub datagrid1_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        Try
            ' A picked row is corrected with Update; adding waits until it is updated.
            If e.CommandName = "Select" Then
                BTNUpdGrd.Disabled = False
                BTNAddToGrid.Disabled = True
            End If
        Catch Ex As Exception
            Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
