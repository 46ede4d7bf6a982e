' This page class runs each page action as one round trip to a server-side object through objOMan.
' It stamps "evDateTime" with the current date and time and serializes ColnEntVar and dsFlds to
' XML. It sends that XML to objOMan and loads the reply back into the same ColnEntVar and dsFlds.
' The four public entry points (execute, print, UI event, page init) then call FnExecuteTask.
' FnExecuteTask reads "evTaskName" from the reply and turns each pipe-separated task name into a
' client script call and a server call.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports WELNONO.OM_BRS
Imports DAL_BRS
Imports TTDataAccess.DataConnection
Imports WELNONOFRW.FRW
    
Partial Public Class UL_clrRetnMark_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Both branches do the same thing: focus goes to the lodgement date text box only when it is
    ''' enabled, whether or not the page is a child page.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TTDLodgementdate.Enabled = True Then SetFocus("TTDLodgementdate_TEXT")
            Else
                If TTDLodgementdate.Enabled = True Then SetFocus("TTDLodgementdate_TEXT")
            End If
        Catch ex As Exception
            ' A bare Throw rethrows the exception with its original stack trace. The same pattern
            ' appears in every method here.
            Throw
        End Try
    End Function
    Public Function FnExecuteValues()
        Try
            Dim ColValues() As Object
            Dim strouterxml As String
            Dim ErrString As String
            FnAssignToDataset()
            ' The timestamp is the date in Global_asax.DateFormat, then two spaces, then TimeSpan
            ' text. For example, 14:05:09.1234567 is appended after the formatted date.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strouterxml = objXmlMsg.FuncSetXMLString(ColnEntVar,
                                                        dsFlds, StrErrMsg)
            ' The reply array holds the error text at index 0 and the reply XML at index 1.
            ColValues = objOMan.FnSetToDB(strouterxml, blnAllowOverride)
            ' Wrapping ColValues(1) in parentheses passes a copy, so a ByRef parameter cannot
            ' write back into the array.
            objXmlMsg.FuncGetXMLString((ColValues(1)), ColnEntVar,
                                      dsFlds, StrRtnErrMsg, (StrDetXmlSchema))
            ErrString = ColValues(0)
            ' Tasks run only after the reply is parsed, so "evTaskName" holds the value returned
            ' by the server.
            FnExecuteTask()
            Return ErrString
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' This follows the same steps as FnExecuteValues and also calls FnSetToDB.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim ColValues() As Object
            Dim strouterxml As String
            Dim ErrString As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strouterxml = objXmlMsg.FuncSetXMLString(ColnEntVar,
                                                        dsFlds, StrErrMsg)
            ColValues = objOMan.FnSetToDB(strouterxml, blnAllowOverride)
            objXmlMsg.FuncGetXMLString((ColValues(1)), ColnEntVar,
                                    dsFlds, StrRtnErrMsg, (StrDetXmlSchema))
            ErrString = ColValues(0)
            FnExecuteTask()
            Return ErrString
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim ColValues() As Object
            Dim strouterxml As String
            Dim ErrString As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strouterxml = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
            ' The control and event names go to objOMan with the XML, so the reply depends on
            ' which UI event fired.
            ColValues = objOMan.FnCallFrmUIEvent(strouterxml, CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString((ColValues(1)),
                                    ColnEntVar, dsFlds, StrRtnErrMsg,
                                     StrDetXmlSchema)
            ErrString = ColValues(0)
            FnExecuteTask()
            Return ErrString
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnPageInitFuncs() As String
        Try
            Dim ColValues() As Object
            Dim strouterxml As String
            Dim ErrString As String

            ' Unlike the other entry points, FnAssignToDataset is not called first, so dsFlds is
            ' serialized as it stands.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strouterxml = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds,
                                                    StrErrMsg)
            ColValues = objOMan.FnInitPage(strouterxml, blnAllowOverride)
            objXmlMsg.FuncGetXMLString((ColValues(1)),
                                    ColnEntVar, dsFlds, StrRtnErrMsg,
                                     StrDetXmlSchema)
            ErrString = ColValues(0)
            FnExecuteTask()
            Return ErrString
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The method has two modes. With a function name, Value "A|B" and FnName "FnExecuteTasks"
    ''' return "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty FnName, each name is passed
    ''' to FnExeCuteServerTasks and nothing is appended.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim TaskName() As String
            Dim i As Int32
            TaskName = Split(Value, "|")
            For i = 0 To TaskName.Length - 1
                If FnName <> "" Then
                    ' The implicit return variable starts as Nothing, which concatenates as empty
                    ' text, so the first call adds no prefix.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & TaskName(i) & "');"
                Else
                    FnExeCuteServerTasks(TaskName(i))
                End If
            Next
            Return FnSplitTaskGrp
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim strScrTaskNames As String
            ' The task list is kept in ViewState so it is still there after a postback.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                strScrTaskNames = "<SCRIPT language='javascript'>" & FnSplitTaskGrp((ViewState("ScrTaskName")), "FnExecuteTasks") & "</SCRIPT>"
                ' ASP.NET keeps only the first startup script registered under a given key. The
                ' separate key for postback calls stops them from clashing with a normal call in
                ' the same request.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScrTaskNames)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScrTaskNames)
                End If
                ' Each task is first emitted to run in the browser and then run again on the
                ' server by the empty-name mode.
                FnSplitTaskGrp((ViewState("ScrTaskName")), "")
                ' Storage is updated only when the reply named at least one task.
                AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FnXMLforCaption() As String
        Try
            ' The fixed XML holds one Table element for each control, pairing its control name
            ' with its display caption.
            Return "<DETAIL>  <Table>    <PageCtlName>BnkID</PageCtlName>    <PageCtlCaption>Bank Code</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Descr</PageCtlName>    <PageCtlCaption>Clearing Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>filter</PageCtlName>    <PageCtlCaption>Filter</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdn1</PageCtlName>    <PageCtlCaption>hdn1</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdn2</PageCtlName>    <PageCtlCaption>hdn2</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdn3</PageCtlName>    <PageCtlCaption>hdn3</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hidden</PageCtlName>    <PageCtlCaption>Hidden</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Cheque Number</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Lodgementdate</PageCtlName>    <PageCtlCaption>Lodgementdate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Return Marking</PageCtlCaption>  </Table>  <Table>    <PageCtlName>remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>returncharge</PageCtlName>    <PageCtlCaption>Return Charge</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ReturnDate</PageCtlName>    <PageCtlCaption>ReturnDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ReturnReason</PageCtlName>    <PageCtlCaption>ReturnReason</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TxnAmount</PageCtlName>    <PageCtlCaption>Cheque Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>update</PageCtlName>    <PageCtlCaption>UPADTE</PageCtlCaption>  </Table></DETAIL>"
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function

End Class
