' Sends the page's field data to the object manager on page initialisation and on UI events, then
' turns any task names it sends back into client script. Each round trip writes a timestamp into
' evDateTime, serialises ColnEntVar and dsFlds to XML, and reads the reply's second element back
' into the same fields. The reply's first element is returned to the caller. FnExecuteTask then
' reads evTaskName, registers a startup script with one FnExecuteTasks call per task, runs each
' task through the server-side pass, and stores the entity collection. A fixed caption table for
' the page's controls is also provided.
Imports System.Web
Imports TTInclude
Imports TTENums
Imports System.Web.UI


Partial Public Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' FnAssignToDataset runs before the timestamp and serialisation, so the XML sent reflects
    ''' whatever it changes. The reply array must hold at least two elements: index 1 is the XML
    ''' parsed back into the fields, and index 0 is the function name returned.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim strFnName As String
            Dim arrReturnMsg() As String

            FnAssignToDataset()

            ' For example, the date formatted by Global_asax.DateFormat, two spaces, then a time
            ' such as "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            arrReturnMsg = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)

            objXmlMsg.FuncGetXMLString(arrReturnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            strFnName = arrReturnMsg(0)

            FnExecuteTask()
            Return strFnName
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Same sequence as FnUIEventRtnFuncs but without FnAssignToDataset, and it calls FnInitPage,
    ''' which takes no control or event name.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim strFnName As String
            Dim arrReturnMsg() As String

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            arrReturnMsg = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(arrReturnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            strFnName = arrReturnMsg(0)
            FnExecuteTask()
            Return strFnName
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Works in two modes. With a non-empty FnName it builds script text: "A|B" with
    ''' "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty FnName it
    ''' passes each part to FnExeCuteServerTasks and returns Nothing, because StrFnTaskName is never
    ''' assigned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim StrTaskSplit() As String
            Dim StrFnTaskName As String
            StrTaskSplit = Split(Value, "|")
            For IntFnCnt As Integer = 0 To StrTaskSplit.Length - 1
                If FnName <> "" Then
                    StrFnTaskName &= FnName & "('" & StrTaskSplit(IntFnCnt) & "');"
                Else
                    FnExeCuteServerTasks(StrTaskSplit(IntFnCnt))
                End If
            Next
            Return StrFnTaskName
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Keeping the task name in ViewState lets it survive the postback after the page has been
    ''' built.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim StrScr As String
            ' Under VB string comparison an absent ViewState entry equals "", so a missing or
            ' empty task name skips the script, the server pass and storage.
            If ViewState("ScrTaskName") <> "" Then
                StrScr = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Startup scripts registered under an existing key are ignored, so the two keys
                ' let both scripts be emitted when both paths run in one request.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrScr)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrScr)
                End If

                ' The server pass runs after the script is registered, and the entity collection
                ' is stored last, after the tasks are processed.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If

        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Returns a constant DETAIL document with one Table per control, pairing PageCtlName with its
    ''' caption. Some captions are empty elements. The result does not depend on page state.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AccDetail</PageCtlName>    <PageCtlCaption>AccDetail</PageCtlCaption>  </Table>  <Table>    " _
                     & "<PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>" _
                     & "AcctDet</PageCtlName>    <PageCtlCaption />  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account " _
                     & "ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMT</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table> " _
                     & " <Table>    <PageCtlName>BRDID</PageCtlName>    <PageCtlCaption>BRS ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID_BR" _
                     & "S_tInstrAcctLink</PageCtlName>    <PageCtlCaption>BRS ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName> " _
                     & "   <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption" _
                     & ">Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSAcctId</PageCtlName>    <PageCtlCaption>BRS Account ID</PageCtlCaption> " _
                     & " </Table>  <Table>    <PageCtlName>BRSPrdID</PageCtlName>    <PageCtlCaption>BRS Product ID</PageCtlCaption>  </Table>  <Table>    <P" _
                     & "ageCtlName>FrmDt</PageCtlName>    <PageCtlCaption>From Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrAmt</PageCt" _
                     & "lName>    <PageCtlCaption>Instrument Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrDt</PageCtlName>    <PageCtlCapt" _
                     & "ion>Instrument Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Instrument Number</PageCtl" _
                     & "Caption>  </Table>  <Table>    <PageCtlName>InstrTypCd</PageCtlName>    <PageCtlCaption>Instrument Type</PageCtlCaption>  </Table>  <" _
                     & "Table>    <PageCtlName>IssuedBnk</PageCtlName>    <PageCtlCaption>Issued Bank</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Is" _
                     & "suedBr</PageCtlName>    <PageCtlCaption>Issued Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprBrID</PageCtlName>    <P" _
                     & "ageCtlCaption>OprBrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnID</PageCtlName>    <PageCtlCaption>Operation ID</PageCt" _
                     & "lCaption>  </Table>  <Table>    <PageCtlName>PayDet</PageCtlName>    <PageCtlCaption />  </Table>  <Table>    <PageCtlName>PGCapt" _
                     & "ion</PageCtlName>    <PageCtlCaption>Bills Payable Entry</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PRDID</PageCtlName>    <Pa" _
                     & "geCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCapt" _
                     & "ion>  </Table>  <Table>    <PageCtlName>ToDt</PageCtlName>    <PageCtlCaption>To Date</PageCtlCaption>  </Table>  <Table>    <Pag" _
                     & "eCtlName>ToWhomIssued</PageCtlName>    <PageCtlCaption>Issues to Whom</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Receives each single task name from the server-side pass of FnSplitTaskGrp.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function
End Class
