Imports System.Data
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
Imports WELNONOFRW.FRW.TTUtils
Imports WELNONOFRW.FRW.TTDeveloper.StrManip

Partial Public Class UL_BRSBillsDepDetails_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Copies one cell from row 0 of the named dsFlds table into the Hdnxml hidden field when
    ''' SetXml is True; when it is False nothing is read or written. The table must have a row 0 and
    ''' the column must exist, or the lookup throws and the exception is rethrown unchanged.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resets the page's working dataset to a blank record. For each table it first guarantees a
    ''' row 0, because every later step and every other method here reads and writes Rows(0)
    ''' directly and would throw on an empty table.
    ''' </summary>
    Public Function FnClearDataset()
        Dim drowDtl, drowPgC, drowInstr, drowDef, drowTsk, drow As DataRow
        Try

            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drow)
            End If
            ' Text fields are blanked with empty strings so the XML built from dsFlds carries
            ' present-but-empty values.
            With dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DBRSPrdId") = ""
                .Item("BRSPrdId") = ""
                .Item("DBRSAcctID") = ""
                .Item("BRSAcctID") = ""
                .Item("InstrNo") = ""
                .Item("BRDID") = ""
                .Item("InstrAmt") = ""
                .Item("InstrDepDt") = ""
                .Item("InstrDt") = ""
                .Item("Deposited") = ""
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drowPgC = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drowPgC)
            End If
            ' "Select " is written with its trailing space and must match the column name exactly.
            ' GrdActDet_GridRecCnt is reset to 0 rather than an empty string.
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("UptoDate") = ""
                .Item("DtOfDep") = ""
                .Item("OpBrId") = ""
                .Item("Select ") = ""
                .Item("MultiSelect") = ""
                .Item("TransDate") = ""
                .Item("RealAmt") = ""
                .Item("GrdValid") = ""
                .Item("hdnaccdet") = ""
                .Item("GrdActDet_GrdXml") = ""
                .Item("GrdActDet_TotXml") = ""
                .Item("GrdActDet_DelRows") = ""
                .Item("GrdActDet_GridRecCnt") = 0
                .Item("DataGrid1") = ""
            End With
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drowInstr = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drowInstr)
            End If
            ' AcctRealzAmt is reset to 0 rather than an empty string, like the record count above.
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = ""
                .Item("BRID_BRS_tInstrAcctLink") = ""
                .Item("PRDID") = ""
                .Item("AcctID") = ""
                .Item("AMT") = ""
                .Item("OprtnID") = ""
                .Item("AcctRealzAmt") = 0
                .Item("Remarks") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drowDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drowDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' TBLOMTASK only gets its row 0 guaranteed here; clearing its contents is left to
            ' ProcClearOMTaskDS, which receives the same dsFlds.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drowTsk = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drowTsk)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the form between key entry and detail entry. ShwNonKeyflds True enables non-key
    ''' controls and disables key controls, and False does the reverse. On a child page every
    ''' parent-form control group is disabled regardless of the flag, while this page's own controls
    ''' still follow it.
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
                FnEnableParentFrmKeyCtls(Not (ShwNonKeyflds))
                FnEnableParentFrmSubKeyCtls(Not (ShwNonKeyflds))
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))
            ' Focus moves only when IsSetFocus is True: to the first non-key control when details
            ' are shown, otherwise to the first key control.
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
    ''' Both branches behave the same: focus goes to TXTBrID only when that box is enabled, so a
    ''' disabled key box leaves focus where it was.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Server round trip for the execute action. Control values are gathered into dsFlds, a
    ''' timestamp is stamped, the dataset is serialised and sent to FnSetToDB, and the returned XML
    ''' is parsed back into dsFlds. Element 0 of the result is returned and any task named in
    ''' evTaskName is then run.
    ''' </summary>
    Public Function FnExecuteValues()
        Dim StrDict, StrXml(1) As String
        Try
            Call FnAssignToDataset()
            ' evDateTime is the current date in Global_asax.DateFormat, two spaces, then the time
            ' of day. For example, the date part followed by "  14:05:09.1234567".
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' FnSetToDB returns a two-element array. Element 1 is reloaded into dsFlds on the next
            ' line and element 0 becomes this function's result.
            StrXml = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(StrXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrXml(0)
            ' Runs after the reply has been loaded, so evTaskName reflects what the server
            ' returned, not what was sent.
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows exactly the same path and calls as FnExecuteValues, returning element 0 of the
    ''' FnSetToDB result.
    ''' </summary>
    Public Function FnPrintValues()
        Dim StrDict, StrXml(1) As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrXml = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(StrXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrXml(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Forwards a control event to FnCallFrmUIEvent. The current form state goes along with the
    ''' control and event names, and the returned XML refreshes dsFlds before any resulting tasks
    ''' run.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim StrDict, StrXml(1) As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrXml = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(StrXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrXml(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other round trips, this one does not call FnAssignToDataset first. dsFlds is sent
    ''' to FnInitPage as it stands, with only the timestamp updated.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Dim StrDict, StrXml(1) As String
        Try
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrXml = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(StrXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrXml(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a "|"-separated task list. With a function name it builds a JavaScript call string,
    ''' for example "A|B" with "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');".
    ''' With an empty name it passes each piece to FnExeCuteServerTasks and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim ArryList() As String
        Try
            ArryList = Microsoft.VisualBasic.Split(Value, "|")
            For i = 0 To ArryList.Length - 1
                If Not FnName = "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & ArryList(i) & "');"
                Else
                    Call FnExeCuteServerTasks(ArryList(i))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads evTaskName from dsFlds and keeps it in ViewState. If it is non-empty, the client-side
    ''' calls are emitted, each task is handed to the server-side path, and AsgnEntColintoStorage is
    ''' called. No return value is assigned.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim StrScript As String
        Try
            Me.ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If Me.ViewState("ScrTaskName") <> "" Then
                StrScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Two different registration keys are used so that a script registered from a
                ' postback and one registered otherwise do not collide. Registering the same key
                ' twice in one request keeps only the first script.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrScript)
                End If
                Call FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "")
                Call AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML table pairing control names with display captions. Entries are matched
    ''' by exact text, including the trailing space in "MultiSelect ".
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            FnXMLforCaption = "<DETAIL>  <Table>    <PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctRealzAmt</PageCtlName>    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Amount</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMT</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BranchID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>BrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSAcctID</PageCtlName>    <PageCtlCaption>Bank A/C No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSPrdID</PageCtlName>    <PageCtlCaption>Collection Bank</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChqDt</PageCtlName>    <PageCtlCaption>Cheque Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Deposited</PageCtlName>    <PageCtlCaption>Deposited</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Drawnon</PageCtlName>    <PageCtlCaption>Drawn On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DtOfDep</PageCtlName>    <PageCtlCaption>Date Of Deposit</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdActDet</PageCtlName>    <PageCtlCaption>GrdActDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdStatUp</PageCtlName>    <PageCtlCaption>GrdStatUp</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdValid</PageCtlName>    <PageCtlCaption>GrdValid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Instrument No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrumentDetails</PageCtlName>    <PageCtlCaption>InstrumentDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MultiSelect </PageCtlName>    <PageCtlCaption>MultiSelect </PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpBrID</PageCtlName>    <PageCtlCaption>OpBrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnID</PageCtlName>    <PageCtlCaption>Operation ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Bills Deposit Details</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PRDID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RealAmt</PageCtlName>    <PageCtlCaption>RealAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Select</PageCtlName>    <PageCtlCaption>Select Records</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransDate</PageCtlName>    <PageCtlCaption>Transaction Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>UptoDate</PageCtlName>    <PageCtlCaption>Cheques Dated Upto</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

    ''' <summary>
    ''' Writes ItmVal into row RowID of the first table in DSet. If no column named ItmName exists
    ''' yet, a String column is added first. RowID must already exist, and a Nothing ItmVal fails at
    ''' the ToString call.
    ''' </summary>
    Private Function FnAssignToDS1(ByRef DSet As DataSet, ByVal ItmName As String, ByVal ItmVal As String, ByVal RowID As Integer)
        Dim i As Integer
        Dim Astr As Boolean = False
        Dim oColumn As New DataColumn
        Try
            For i = 0 To DSet.Tables(0).Columns.Count - 1
                If DSet.Tables(0).Columns(i).ColumnName = ItmName Then
                    Astr = True
                    Exit For
                End If
            Next
            If Astr = False Then
                DSet.Tables(0).Columns.Add(ItmName, System.Type.GetType("System.String"))
            End If
            DSet.Tables(0).Rows(RowID)(ItmName) = ItmVal.ToString
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Applies a new page size and rebuilds the grid from the XML held in btnHidden. This only
    ''' happens in mode "M" and when that XML is non-empty.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim xmldata As DataSet
        Try
            If Me.ToolTxt.Value = "M" Then

                If Not btnHidden.Value = "" Then
                    xmldata = objTdll.FnXMLToDS(btnHidden.Value, "")

                    ' The grid goes back to the first page because the old page index may not
                    ' exist after the page size changes.
                    datagrid1.CurrentPageIndex = 0

                    ' Only a numeric value greater than zero changes PageSize; anything else keeps
                    ' the current size. The box is cleared either way.
                    If IsNumeric(TextBox1.Text) Then
                        If TextBox1.Text > 0 Then

                            datagrid1.PageSize = TextBox1.Text
                        End If

                    End If
                    TextBox1.Text = ""
                    FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = xmldata

                    datagrid1.DataBind()
                    ' PageCount is only valid after DataBind. For example, 25 rows at page size 10
                    ' shows "Of 3".
                    Label9.Text = "Of " & datagrid1.PageCount.ToString


                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to a zero-based page typed in TextBox2, again only in mode "M" with grid XML present.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim xmldata As DataSet

        Try

            If Me.ToolTxt.Value = "M" Then

                If Not btnHidden.Value = "" Then
                    xmldata = objTdll.FnXMLToDS(btnHidden.Value, "")

                    If IsNumeric(TextBox2.Text) Then
                        ' The value is accepted only when it satisfies 0 <= value < PageCount. For
                        ' example, with 3 pages "2" shows the third page, while "3" or "-1" leaves
                        ' the current index unchanged. TextBox2 is reset to 0 afterwards.
                        If datagrid1.PageCount > TextBox2.Text Then


                            If TextBox2.Text >= 0 Then

                                datagrid1.CurrentPageIndex = CInt(TextBox2.Text)
                            End If

                        End If

                    End If

                    TextBox2.Text = CInt(0)
                    FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = xmldata
                    datagrid1.DataBind()

                End If
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Sets paging-control state from a code. 1 disables the buttons and locks both boxes. 2
    ''' enables them and refreshes the page-count label. 3 locks them like 1 and also clears the
    ''' size box and resets the page box to 0. Any other code changes nothing.
    ''' </summary>
    Public Function FnGridProperty(ByVal strint As Integer)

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
                Label9.Text = "Of " & datagrid1.PageCount.ToString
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
                TextBox2.Text = CInt(0)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call FnGridUpdate()
    End Sub

    ''' <summary>
    ''' Copies each grid row's "Deposited" dropdown choice back into the XML held in btnHidden. Rows
    ''' are matched by comparing the grid's first cell text with the BRDID column of the "Table"
    ''' table.
    ''' </summary>
    Public Function FnGridUpdate()
        Dim xmldata As DataSet
        Dim dt As New DataTable
        Dim dt1 As New DataTable
        Dim ds1 As New DataSet
        Dim dr As DataRow
        Dim dts As New DataSet
        Dim ds As New DataSet

        Try
            If Not btnHidden.Value = "" Then


                xmldata = objthedll.FnXMLToDS(btnHidden.Value, "")



                For i As Integer = 0 To datagrid1.Items.Count - 1
                    For j As Integer = 0 To xmldata.Tables("Table").Rows.Count - 1

                        If xmldata.Tables("Table").Rows(j).Item("BRDID") = DirectCast(datagrid1.Items(i).Cells(0), TableCell).Text Then
                            ' The "<Select>" placeholder is stored as an empty string so that an
                            ' unchosen row does not record a value.
                            If DirectCast(datagrid1.Items(i).Cells(5).FindControl("Dropdownlist2"), DropDownList).SelectedValue = "<Select>" Then
                                xmldata.Tables("Table").Rows(j).Item("Deposited") = ""
                            Else
                                xmldata.Tables("Table").Rows(j).Item("Deposited") = DirectCast(datagrid1.Items(i).Cells(5).FindControl("DropDownList2"), DropDownList).SelectedValue
                            End If
                        End If

                    Next
                Next


                FnGridProperty(GridOperation.Modify)
                ' Writing the edited XML back to btnHidden is what makes the choices survive. The
                ' paging handlers rebuild the grid from this field, so without this step the
                ' selections would be lost on the next page or size change.
                btnHidden.Value = xmldata.GetXml
                datagrid1.DataSource = xmldata

                datagrid1.DataBind()

            End If


        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Locks every row's Deposited dropdown and gives it the "Label" CSS class. The dataset row at
    ''' each grid item's index must exist, so the XML needs at least as many rows as the grid shows.
    ''' </summary>
    Public Function FnGridApprove()
        Dim xmldata As DataSet
        Dim dt As New DataTable
        Dim dt1 As New DataTable
        Dim ds1 As New DataSet
        Dim dr As DataRow
        Dim dts As New DataSet
        Dim ds As New DataSet
        Try

            If Not btnHidden.Value = "" Then


                xmldata = objTdll.FnXMLToDS(btnHidden.Value, "")
                ' dts is the same DataSet object as xmldata, so the test below compares each row's
                ' BRDID with itself.
                dts = xmldata

                For i As Integer = 0 To datagrid1.Items.Count - 1

                    If xmldata.Tables(0).Rows(i).Item("BRDID") = dts.Tables(0).Rows(i).Item("BRDID") Then
                        DirectCast(datagrid1.Items(i).Cells(5).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        DirectCast(datagrid1.Items(i).Cells(5).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                    End If
                Next
            End If


        Catch ex As Exception
            Throw
        End Try

    End Function


End Class
