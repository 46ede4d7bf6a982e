' Code-behind for a bills deposit entry page. It copies control values into the shared DataSet
' dsFlds, stamps an event time, serializes dsFlds to XML and hands it to objOMan. It then passes
' the reply to FuncGetXMLString and runs the tasks named by the evTaskName value. The execute,
' print, UI-event and page-init paths all share that sequence, except that page-init skips the
' copy from controls, and FnExecuteTask comes last in each so the task list is read after the
' reply step. Other helpers switch the form between editing key fields and editing the remaining
' fields, and they set focus. A paged DataGrid keeps its rows as XML in the hidden field btnHidden
' and is rebuilt from that XML on each paging or update postback.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DataControll_BRS
Imports Database
Imports TTDataAccess
Imports WELNONOfrw.FRW
Imports WELNONO.BRS_OM
Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

    'Added for new type of error handling 
    'Added for new error handling

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        ' The branch ID boxes and both date controls are switched together; FnShowNonKeyFlds
        ' passes the inverse of its non-key flag here, so these are enabled when the non-key
        ' helpers are told to disable, and the reverse.
        Try
            TXTBrID.Enabled = Enabled
            TXTFrmBrID.Enabled = Enabled
            TXTToBrID.Enabled = Enabled
            TTDUptoDate.Enabled = Enabled
            TTDDtOfDep.Enabled = Enabled
        Catch
            ' The bare Catch/Throw rethrows the original exception with its stack trace, so
            ' failures reach the caller unchanged; the same pattern recurs throughout.
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try


        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try

            ' Disabled takes the opposite of Enabled, and the class attribute is switched between
            ' find and finddisabled so the control's styling follows whether it can be used.
            TTFTXTBrID.Disabled = Not Enabled

            TTFTXTBrID.Attributes.Remove("Class")

            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
            End If


        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try


        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try

            ' Same toggle as FnEnableSubKeyCtls, applied to TTFTXTSelect; FnShowNonKeyFlds passes
            ' it the non-key flag, so it follows the non-key mode rather than the key mode.
            TTFTXTSelect.Disabled = Not Enabled

            TTFTXTSelect.Attributes.Remove("Class")

            If Enabled Then
                TTFTXTSelect.Attributes.Add("Class", "find")
            Else
                TTFTXTSelect.Attributes.Add("Class", "finddisabled")
            End If


        Catch
            Throw
        End Try
    End Function
    '**************************************Developer Region Start*****************************************
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        ' With SetXml True, the value in column CtlName of the first row of table TableName goes
        ' into the hidden field Hdnxml; with False nothing happens. The table needs a row 0, and a
        ' DBNull in that cell makes the String conversion throw.
        Try

            If SetXml Then
                'Setting the Collections Xml
                Hdnxml.Value = CType(dsFlds.Tables(TableName).Rows(0)(CtlName), String)

            End If

        Catch
            Throw
        End Try
    End Function
    '**************************************Developer Region End*****************************************
    Public Function FnClearDataset()
        ' Gives five tables a row 0 and blanks the fields of four of them so the page starts from
        ' an empty record. Only row 0 is reset; any further rows keep their values. Text fields
        ' get "", while GrdActDet_GridRecCnt and AcctRealzAmt get 0. Column names must match the
        ' schema exactly, including "Select " with its trailing space.
        Try
            Dim drBills As DataRow
            Dim drTBLCONTROL As DataRow
            Dim drInstrAcc As DataRow
            Dim drTblDef As DataRow
            Dim drOM As DataRow

            ' Adding a new row to an empty table lets the With block below address Rows(0) without
            ' an index error; the same guard precedes each table.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                drBills = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drBills)
            End If


            With dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("FrmBrID") = ""
                .Item("ToBrID") = ""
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
                drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("UptoDate") = ""
                .Item("DtOfDep") = ""
                .Item("OpBrId") = ""
                .Item("Select ") = ""
                .Item("MultiSelect") = ""
                .Item("TransDate") = ""
                .Item("RealAmt") = ""  'Field Added
                .Item("GrdValid") = "" 'Added field
                .Item("hdnaccdet") = ""
                .Item("GrdActDet_GrdXml") = ""
                .Item("GrdActDet_TotXml") = ""
                .Item("GrdActDet_DelRows") = ""
                .Item("GrdActDet_GridRecCnt") = 0
                .Item("DataGrid1") = "" 'Grid Procedure Added for New grid control
            End With

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                drInstrAcc = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drInstrAcc)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = "" 'BRS,BRDID is Primary key so it should be shown here
                .Item("BRID_BRS_tInstrAcctLink") = ""
                .Item("PRDID") = "" 'Field added for Operation ID
                .Item("AcctID") = ""  'Field Added for CreditAcctId
                .Item("AMT") = ""
                .Item("OprtnID") = "" 'Product Id,Bank A/C No,Collection Bank  - is added here it is the Response for click event of Option button
                .Item("AcctRealzAmt") = 0 'AcctRealz Amt is newly added which is primary to Function Of Account Group Enabling
                .Item("Remarks") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drTblDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTblDef)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""  'Field Newly Added
                .Item("URL") = "" 'Field Newly Added
                .Item("DynTlBrChange") = "" 'Field Newly Added
                .Item("DisableAll") = "" 'Field Newly Added
            End With

            ' TBLOMTASK only gets its row ensured here; its fields are not set in this method but
            ' left to ProcClearOMTaskDS, which receives the whole DataSet.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOM = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOM)
            End If
            'If You are comfortable with Taking operation and Reason in No Table in your Xml Schema Please Let the two lines as it is
            'else Remove or Comment the two lines including inherited Dll Function they are calld from root dll.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' With ShwNonKeyflds True the non-key and sub helpers receive True and the key helpers False,
    ''' and False does the reverse. When IsChildPage is set, all four parent-form helpers receive
    ''' False whatever the mode. With IsSetFocus (default True), focus goes to the first non-key
    ''' control, or through FnFocusToFirstKCtl in key mode.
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
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)

            End If

            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)

            If IsSetFocus Then
                If ShwNonKeyflds Then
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
    ''' Both IsChildPage branches make the same checks. Page.SetFocus keeps only the last id given,
    ''' so the last enabled box in the order TXTBrID, TXTFrmBrID, TXTToBrID gets focus. For example,
    ''' with all three enabled focus lands on TXTToBrID, and with none enabled SetFocus is not
    ''' called.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then 'This condition have to be checked for every form 

                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If

            Else

                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If


            End If


            If IsChildPage Then 'This condition have to be checked for every form 

                If TXTFrmBrID.Enabled = True Then
                    SetFocus("TXTFrmBrID")
                End If

            Else

                If TXTFrmBrID.Enabled = True Then
                    SetFocus("TXTFrmBrID")
                End If


            End If


            If IsChildPage Then 'This condition have to be checked for every form 

                If TXTToBrID.Enabled = True Then
                    SetFocus("TXTToBrID")
                End If

            Else

                If TXTToBrID.Enabled = True Then
                    SetFocus("TXTToBrID")
                End If


            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' FnAssignToDataset runs first so the XML carries the user's input. evDateTime is set to the
    ''' date in Global_asax.DateFormat, two spaces, then TimeOfDay, e.g. the date followed by "
    ''' 14:05:09.1234567". FnSetToDB returns an array: element 1 is passed to FuncGetXMLString and
    ''' element 0 is returned, so it needs at least two elements or indexing throws.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim StrReturnmessage() As String
            Dim RtnDs As DataSet
            Dim StrInputXml As String

            'Setting Values from Controls To Dataset
            FnAssignToDataset()
            'Assiging the Current Date To Changed Date
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrInputXml = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
            StrReturnmessage = objOMan.FnSetToDB(StrInputXml, blnAllowOverride) 'blnAllowOverride Is Newly added(For Multi Level Error Handling)
            RtnDs = objXmlMsg.FuncGetXMLString(StrReturnmessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrReturnmessage(0)  'This return has to be taken only if web form is to be called as child or pop up
            'Executing the Tasks from the funcion
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    'This Functions to be written for Performing different Functions in the existing tasks, states that are thrown from OM layer
    Public Function FnPrintValues()
        ' Performs the same steps as FnExecuteValues, including the call to FnSetToDB, and returns
        ' element 0 of the reply.
        Try
            Dim StrReturnmessage() As String
            Dim RtnDs As DataSet
            Dim StrInputXml As String

            'Setting Values from Controls To Dataset
            FnAssignToDataset()
            'Assiging the Current Date To Changed Date
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrInputXml = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
            StrReturnmessage = objOMan.FnSetToDB(StrInputXml, blnAllowOverride) 'blnAllowOverride Is Newly added(For Multi Level Error Handling)
            RtnDs = objXmlMsg.FuncGetXMLString(StrReturnmessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrReturnmessage(0) 'This return has to be taken only if web form is to be called as child or pop up
            'Executing the Tasks from the function
            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Same pipeline as FnExecuteValues, but the XML goes through FnCallFrmUIEvent together with
    ''' CtlName, EventName and blnAllowOverride. Element 0 of the reply becomes the return value
    ''' before FnExecuteTask runs.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim StrReturnmessage() As String
            Dim RtnDs As DataSet
            Dim StrInputXml As String
            'Setting Values from Controls To Dataset
            FnAssignToDataset()
            'Assiging the Current Date To Changed Date
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrInputXml = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
            StrReturnmessage = objOMan.FnCallFrmUIEvent(StrInputXml, CtlName, EventName, blnAllowOverride)
            RtnDs = objXmlMsg.FuncGetXMLString(StrReturnmessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Executing the Tasks from the funcion
            FnUIEventRtnFuncs = StrReturnmessage(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other three paths this does not call FnAssignToDataset, so dsFlds is sent as it
    ''' stands, plus the event time, through objOMan.FnInitPage.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim StrReturnmessage() As String
            Dim RtnDs As DataSet
            Dim StrInputXml As String
            'Assiging the Current Date To Changed Date
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrInputXml = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
            StrReturnmessage = objOMan.FnInitPage(StrInputXml, blnAllowOverride)
            RtnDs = objXmlMsg.FuncGetXMLString(StrReturnmessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrReturnmessage(0)
            'Executing the Tasks from the funcion
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a "|"-separated task list. With FnName given it builds one JavaScript call per part,
    ''' so "A|B" with FnExecuteTasks becomes "FnExecuteTasks('A');FnExecuteTasks('B');". The result
    ''' starts as Nothing, which string concatenation treats as empty. With FnName empty, each part
    ''' is passed to FnExeCuteServerTasks instead and no string is built.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim intCnt As Integer
            Dim strArr() As String
            Dim intMax As Integer
            strArr = Split(Value, "|")
            intMax = strArr.Length - 1
            For intCnt = 0 To intMax
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp + FnName + "('" + strArr(intCnt) + "');"
                Else
                    FnExeCuteServerTasks(strArr(intCnt))
                End If
            Next

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' When the task list is non-empty, this emits a startup script calling FnExecuteTasks for each
    ''' task, runs the server-side pass over the same list and then calls AsgnEntColintoStorage.
    ''' IsFromPB only changes the script key. RegisterStartupScript skips a script whose key was
    ''' already used in the request, so the two keys let a normal run and an IsFromPB run both emit
    ''' their script.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

        Try
            Dim StrScript As String
            ' The task list is kept in ViewState("ScrTaskName"), which persists across postbacks
            ' of this page.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                StrScript = "<SCRIPT language='javascript'>" + FnSplitTaskGrp(CType(ViewState("ScrTaskName"), String), "FnExecuteTasks") + "</SCRIPT>"
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrScript)
                End If
                Call FnSplitTaskGrp(CType(ViewState("ScrTaskName"), String), "")
                AsgnEntColintoStorage()
            End If

        Catch
            Throw
        End Try
    End Function
    'This Function has to be called to get the caption Xml so that it can used 
    'when ever the Method is called by .net DataGrid Controls

    Public Function FnXMLforCaption() As String
        ' Returns a fixed XML list with one Table element per page control, pairing PageCtlName
        ' with the caption to show. Several captions simply repeat the name, and both AMT and
        ' Amount map to the caption Amount.
        Try

            Return ("<DETAIL>" & _
        "  <Table>" & _
        "    <PageCtlName>AccountDetails</PageCtlName>" & _
        "    <PageCtlCaption>AccountDetails</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>AcctID</PageCtlName>" & _
        "    <PageCtlCaption>Account ID</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>AcctRealzAmt</PageCtlName>" & _
        "    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>Amount</PageCtlName>" & _
        "    <PageCtlCaption>Amount</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>AMT</PageCtlName>" & _
        "    <PageCtlCaption>Amount</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>BranchID</PageCtlName>" & _
        "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>" & _
        "    <PageCtlCaption>BRDID</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>BrID</PageCtlName>" & _
        "    <PageCtlCaption>BrID</PageCtlCaption>" & _
        "  </Table>" & _
        "<Table>" & _
        "    <PageCtlName>FrmBrID</PageCtlName>" & _
        "    <PageCtlCaption>FrmBrID</PageCtlCaption>" & _
        "  </Table>" & _
        "<Table>" & _
        "    <PageCtlName>ToBrID</PageCtlName>" & _
        "    <PageCtlCaption>TOBrID</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>" & _
        "    <PageCtlCaption>Branch</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>BRSAcctID</PageCtlName>" & _
        "    <PageCtlCaption>Bank A/C No</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>BRSPrdID</PageCtlName>" & _
        "    <PageCtlCaption>Collection Bank</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>ChqDt</PageCtlName>" & _
        "    <PageCtlCaption>Cheque Date</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>Deposited</PageCtlName>" & _
        "    <PageCtlCaption>Deposited</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>Drawnon</PageCtlName>" & _
        "    <PageCtlCaption>Drawn On</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>DtOfDep</PageCtlName>" & _
        "    <PageCtlCaption>Date Of Deposit</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>GrdActDet</PageCtlName>" & _
        "    <PageCtlCaption>GrdActDet</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>GrdStatUp</PageCtlName>" & _
        "    <PageCtlCaption>GrdStatUp</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>GrdValid</PageCtlName>" & _
        "    <PageCtlCaption>GrdValid</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>InstrNo</PageCtlName>" & _
        "    <PageCtlCaption>Instrument No</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>InstrumentDetails</PageCtlName>" & _
        "    <PageCtlCaption>InstrumentDetails</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>MultiSelect </PageCtlName>" & _
        "    <PageCtlCaption>MultiSelect </PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>OpBrID</PageCtlName>" & _
        "    <PageCtlCaption>OpBrID</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>OprtnID</PageCtlName>" & _
        "    <PageCtlCaption>Operation ID</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>PGCaption</PageCtlName>" & _
        "    <PageCtlCaption>Bills Deposit Details</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>PRDID</PageCtlName>" & _
        "    <PageCtlCaption>Product ID</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>RealAmt</PageCtlName>" & _
        "    <PageCtlCaption>RealAmt</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>Remarks</PageCtlName>" & _
        "    <PageCtlCaption>Remarks</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>Select</PageCtlName>" & _
        "    <PageCtlCaption>Select Records</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>TransDate</PageCtlName>" & _
        "    <PageCtlCaption>Transaction Date</PageCtlCaption>" & _
        "  </Table>" & _
        "  <Table>" & _
        "    <PageCtlName>UptoDate</PageCtlName>" & _
        "    <PageCtlCaption>Cheques Dated Upto</PageCtlCaption>" & _
        "  </Table>" & _
        "</DETAIL>")
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Receives each task name from FnSplitTaskGrp when that is called with an empty function name.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        'CallServer Functions
    End Function

    'Function to Check The Existance Of The Calling Item in the Relavent Dataset
    Private Function FnAssignToDS1(ByRef DSet As DataSet, ByVal ItmName As String, ByVal ItmVal As String, ByVal RowID As Integer)
        ' If the first table of DSet has no column named ItmName, one is added as String, so any
        ' value can be stored. ItmVal is then written into row RowID. That row must already exist,
        ' since an out-of-range RowID throws.
        Dim BlnItmExist As Boolean = False
        Dim ClmnNew As New DataColumn

        Try
            Dim i As Integer
            For i = 0 To DSet.Tables(0).Columns.Count - 1
                If DSet.Tables(0).Columns(i).ColumnName = ItmName Then
                    BlnItmExist = True
                    Exit For
                End If
            Next

            If Not BlnItmExist Then
                DSet.Tables(0).Columns.Add(ItmName, System.Type.GetType("System.String"))
            End If

            DSet.Tables(0).Rows(RowID).Item(ItmName) = ItmVal.ToString
        Catch ex As Exception
            Throw
        End Try


    End Function

    ''' <summary>
    ''' Page-size change, acting only in mode "M" and only when btnHidden holds grid XML. It
    ''' rebuilds the DataSet from that XML and returns to page 0 so the index cannot point past the
    ''' last page after the size changes. It then applies the size, clears the box, rebinds and
    ''' writes the page total; for example, 45 rows at size 10 give "Of 5".
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim dsFirst As DataSet
            If ToolTxt.Value = "M" Then
                If btnHidden.Value <> "" Then
                    dsFirst = objTdll.FnXMLToDS((Me.btnHidden.Value), "")
                    datagrid1.CurrentPageIndex = 0
                    If IsNumeric(TextBox1.Text) Then
                        ' Only a positive size is applied; an empty box, text that is not a number or
                        ' zero keeps the current size.
                        If TextBox1.Text > 0 Then datagrid1.PageSize = CInt(TextBox1.Text)
                    End If
                    TextBox1.Text = ""
                    FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = dsFirst
                    datagrid1.DataBind()
                    Label9.Text = "Of " & datagrid1.PageCount
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Go-to-page. TextBox2 holds a zero-based index, accepted only when it is numeric, not
    ''' negative and below PageCount; with 5 pages, 4 shows the last page and 5 is ignored.
    ''' PageCount comes from the previous binding, because the check runs before DataBind.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim dsFirst As DataSet
            If ToolTxt.Value = "M" Then

                If btnHidden.Value <> "" Then
                    dsFirst = objTdll.FnXMLToDS((Me.btnHidden.Value), "")
                    If IsNumeric(TextBox2.Text) Then
                        If datagrid1.PageCount() > TextBox2.Text Then
                            ' CInt rounds a fractional entry to an even whole number at .5, so
                            ' "2.5" becomes page index 2.
                            If TextBox2.Text >= 0 Then datagrid1.CurrentPageIndex = CInt(TextBox2.Text)
                        End If
                    End If
                    ' The box is reset to 0 whether or not the entry was applied, and the grid is
                    ' rebound from the btnHidden XML.
                    TextBox2.Text = CStr(0)
                    FnGridProperty(GridOperation.Modify)
                    datagrid1.DataSource = dsFirst
                    datagrid1.DataBind()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Modes 1 and 3 lock the three buttons and both boxes, and 3 also resets the boxes to "" and
    ''' 0. Mode 2 unlocks them and refreshes the "Of n" total. strint is an Integer compared with
    ''' string literals, which VB converts, and a value other than 1, 2 or 3 changes nothing.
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
                Label9.Text = "Of " & datagrid1.PageCount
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
                TextBox2.Text = CStr(0)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Applies the Deposited choices made in the grid's dropdowns through FnGridUpdate.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        FnGridUpdate()
    End Sub
    ''' <summary>
    ''' Reads the grid DataSet back from btnHidden. For each grid item, it finds the rows of table
    ''' "Table" whose BRDID equals the text in cell 0 and copies the cell 5 dropdown choice into
    ''' Deposited, storing "&lt;Select&gt;" as "". Only the items of the current page are in
    ''' datagrid1.Items, so rows on other pages keep their stored value. Every item is checked
    ''' against every row, so 10 items over 45 rows make 450 comparisons.
    ''' </summary>
    Public Function FnGridUpdate()

        Try
            Dim dsNew As New DataSet
            Dim dtNew As New DataTable
            Dim dtEdit As New DataTable
            Dim dsEdit As New DataSet
            Dim dreditnew As DataRow
            Dim dsOld As New DataSet
            Dim i, j As Integer
            Dim dsGridUpdt As DataSet
            'Grid View (keeps the data after a validation failure)
            If btnHidden.Value <> "" Then
                dsGridUpdt = objthedll.FnXMLToDS(btnHidden.Value, "")
                For i = 0 To datagrid1.Items.Count - 1
                    For j = 0 To dsGridUpdt.Tables("Table").Rows.Count - 1
                        If dsGridUpdt.Tables("Table").Rows(j)("BRDID") = datagrid1.Items(i).Cells(0).Text Then
                            If CType(datagrid1.Items(i).Cells(5).FindControl("Dropdownlist2"), DropDownList).SelectedValue = "<Select>" Then
                                dsGridUpdt.Tables("Table").Rows(j)("Deposited") = ""
                            Else
                                dsGridUpdt.Tables("Table").Rows(j)("Deposited") = CType(datagrid1.Items(i).Cells(5).FindControl("DropDownList2"), DropDownList).SelectedValue
                            End If
                        End If
                    Next
                Next
                FnGridProperty(GridOperation.Modify)
                ' Writing the updated XML back into btnHidden keeps the choices for later paging
                ' postbacks, which rebuild the grid from that field.
                btnHidden.Value = dsGridUpdt.GetXml
                datagrid1.DataSource = dsGridUpdt
                datagrid1.DataBind()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Loads the grid XML from btnHidden, then disables the Dropdownlist2 in cell 5 of grid items
    ''' and gives it the "Label" class. Rows are read by position, so the first table needs at least
    ''' as many rows as the grid has items, or indexing throws.
    ''' </summary>
    Public Function FnGridApprove()

        Try
            Dim dsNew As New DataSet
            Dim dtNew As New DataTable
            Dim dtEdit As New DataTable
            Dim dsEdit As New DataSet
            Dim dreditnew As DataRow
            Dim dsOld As New DataSet
            Dim i, j As Integer

            If btnHidden.Value <> "" Then
                dsNew = objTdll.FnXMLToDS((Me.btnHidden.Value), "")
                dsOld = dsNew
                For i = 0 To datagrid1.Items.Count - 1

                    If dsNew.Tables(0).Rows(i)("BRDID") = dsOld.Tables(0).Rows(i)("BRDID") Then
                        CType(datagrid1.Items(i).Cells(5).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                        CType(datagrid1.Items(i).Cells(5).FindControl("Dropdownlist2"), DropDownList).Attributes.Add("class", "Label")
                    End If
                Next

            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
