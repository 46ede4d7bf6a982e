' Handles a bills receivable entry page's round trips to the object manager and the tasks those
' round trips return. Execute, print, UI-event and page-init requests stamp an evDateTime value,
' serialize the field collections to XML, and send it through objOMan. Each then passes the
' returned XML back to objXmlMsg with the same collections and runs FnExecuteTask. FnExecuteTask
' reads evTaskName, a pipe-separated task list, and turns it into a startup script of
' FnExecuteTasks calls plus a server-side pass. Other members switch editing between key and
' non-key controls and supply control captions as XML.
#Region "Imports  "
Imports WELNONO.BRS_DAL
Imports WELNONO.BRS_OM
Imports WELNONO.DALFactory
Imports TTDateWeb
#End Region

Partial Public Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page

#Region "Form Declarations  "
#End Region

#Region "FnShowNonKeyFlds-Function "
    ''' <summary>
    ''' On a child page every parent-form control group is disabled whatever the flag says.
    ''' Otherwise the parent non-key groups follow ShwNonKeyflds and the key groups get its
    ''' opposite, so key and non-key fields are never editable together. The page's own groups
    ''' follow the same split in both cases.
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
            ' Focus follows the group just enabled: the first non-key control when non-key fields
            ' are shown, otherwise the key field.
            If IsSetFocus = True Then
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
#End Region

#Region "FnFocusToFirstKCtl-Function "
    Public Function FnFocusToFirstKCtl()
        'Procedure Name : FnFocusToFirstKCtl
        'Purpose : Set the focus to the first Control on the form.
        Try
            ' Both page kinds run the same check, and TXTBrID gets focus only while it is enabled.
            If IsChildPage Then
                If TXTBrID.Enabled Then SetFocus("TXTBrID")
            Else
                If TXTBrID.Enabled Then SetFocus("TXTBrID")
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnExecuteValues-Function "
    ''' <summary>
    ''' The order matters. FnAssignToDataset runs first so dsFlds holds the current control values
    ''' before the timestamp is set and the fields are serialized.
    ''' </summary>
    Public Function FnExecuteValues()
        'Procedure Name : FnExecuteValues
        'Purpose : Executes the functionality script dor the Executioan
        Try
            FnAssignToDataset()
            ' evDateTime is the date in Global_asax.DateFormat, two spaces, then the TimeSpan time
            ' of day, for example "<date>  14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrRtnValues() As String
            ' The returned array must have at least two elements. Element 0 becomes this
            ' function's result and element 1 is the XML handed back to objXmlMsg.
            StrRtnValues = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrRtnValues(0)
            ' Runs only after the returned XML has been handed back, so the evTaskName it reads is
            ' taken after the response.
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnPrintValues-Function "
    ''' <summary>
    ''' Follows the same sequence and the same FnSetToDB call as FnExecuteValues, differing only in
    ''' its name.
    ''' </summary>
    Public Function FnPrintValues()
        'Procedure Name : FnPrintValues
        'Purpose : Executes the functionality script dor the Print
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrRtnValues() As String
            StrRtnValues = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrRtnValues(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnUIEventFunc-Function "
    ''' <summary>
    ''' Sends the control and event names along with the field XML through FnCallFrmUIEvent and
    ''' returns element 0 of the reply.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrRtnValues() As String
            StrRtnValues = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrRtnValues(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnFormInitFunc-Function "
    ''' <summary>
    ''' Unlike the other requests, FnAssignToDataset is not called here, so dsFlds is sent as it
    ''' already stands.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            Dim StrRtnValues() As String
            StrRtnValues = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrRtnValues(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnSplitTaskGrp-Function "
    ''' <summary>
    ''' Splits Value on "|" and handles each piece in order. With a function name, "A|B" and
    ''' "FnExecuteTasks" give "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty name, each
    ''' piece goes to FnExeCuteServerTasks and the function returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim Counter, TotalCount As Integer
        Dim StrTaskGrp() As String
        Try
            StrTaskGrp = Split(Value, "|")
            TotalCount = StrTaskGrp.Length - 1
            For Counter = 0 To TotalCount
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & StrTaskGrp(Counter) & "');"
                Else
                    FnExeCuteServerTasks(StrTaskGrp(Counter))
                End If
            Next
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnExecuteTask-Function "
    ''' <summary>
    ''' The task list is read from the evTaskName column and kept in ViewState under ScrTaskName.
    ''' When that list is empty, no script is registered and no server tasks run.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim StrBld As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                StrBld = "<SCRIPT language='javascript'>" + FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") + "</SCRIPT>"
                ' RegisterStartupScript keeps one script per key in a request. The separate key
                ' for IsFromPB lets a default task script and a normal one both be emitted.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrBld)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrBld)
                End If

                ' A second pass over the same list with an empty name runs each task on the
                ' server; its return value is discarded.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")

                ' Called only when a task list was present.
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnXMLforCaption -- Function"
    ''' <summary>
    ''' Returns a fixed DETAIL document with one Table element per control, pairing PageCtlName with
    ''' its display caption. The PGCaption entry carries the page title.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>" & _
"  <Table>" & _
"    <PageCtlName>AccountDetails</PageCtlName>" & _
"    <PageCtlCaption>AccountDetails</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>AcctID</PageCtlName>" & _
"    <PageCtlCaption>Account ID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>AMT</PageCtlName>" & _
"    <PageCtlCaption>Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>BRDID</PageCtlName>" & _
"    <PageCtlCaption>BRS ID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>BrID</PageCtlName>" & _
"    <PageCtlCaption>BranchID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>" & _
"    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>BRSAcctID</PageCtlName>" & _
"    <PageCtlCaption>BRS A/C ID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>BRSPrdId</PageCtlName>" & _
"    <PageCtlCaption>BRS Product ID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>BusDt</PageCtlName>" & _
"    <PageCtlCaption>Business Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>DrawnBnk</PageCtlName>" & _
"    <PageCtlCaption>Drawn Bank</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>DrawnBr</PageCtlName>" & _
"    <PageCtlCaption>Drawn Branch</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>GrdActDet</PageCtlName>" & _
"    <PageCtlCaption>GrdActDet</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>InstrAmt</PageCtlName>" & _
"    <PageCtlCaption>Instrument Amount</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>InstrDepDt</PageCtlName>" & _
"    <PageCtlCaption>Deposit Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>InstrDt</PageCtlName>" & _
"    <PageCtlCaption>Instrument Date</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>InstrNo</PageCtlName>" & _
"    <PageCtlCaption>Instrument No.</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>InstrTypCd</PageCtlName>" & _
"    <PageCtlCaption>Instrument Type</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>OprBrID</PageCtlName>" & _
"    <PageCtlCaption>OprBrID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>OprtnID</PageCtlName>" & _
"    <PageCtlCaption>Operation ID</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>PGCaption</PageCtlName>" & _
"    <PageCtlCaption>Bills Receivable Entry</PageCtlCaption>" & _
"  </Table>" & _
"  <Table>" & _
"    <PageCtlName>Remarks</PageCtlName>" & _
"    <PageCtlCaption>Remarks</PageCtlCaption>" & _
"  </Table>" & _
"</DETAIL>"
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnExeCuteServerTasks-Function "
    ''' <summary>
    ''' FnSplitTaskGrp calls this once for each task name during its server-side pass.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function
#End Region

End Class
