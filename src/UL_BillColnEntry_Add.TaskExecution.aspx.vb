#Region "Imports"
Imports TTapplicationTasks
Imports TTdbCommon
Imports TTdbtasks
Imports TTUtils
Imports System.Data
Imports System.Math
Imports DAL_BRS.BRS_DB
#End Region

Partial Public Class UL_BillColnEntry_Add
    Inherits System.Web.UI.Page

#Region " Global declarations "
#End Region

#Region "UI Related Functions"

#Region "Control to set the focus while the data is being saved"

    ''' <summary>This function will allow to set the focus on the controls in the page
    ''' while saving</summary>
    ''' <param name="ShwNonKeyflds">This bool param either true / false if true set 
    ''' the focus for non key fields.if false set the focus to key fields</param>
    ''' <param name="IsSetFocus">Default param value is taken as TRUE(Optional param)
    ''' Boolean varibale checks whether to call focus function or not. 
    ''' If true then calls focus function ,However this V.B will be useful 
    ''' if user has to disable set focus functionality</param>
    ''' <remarks></remarks>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, _
           Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page every parent form control is locked whatever ShwNonKeyflds says, so
            ' the parent entry cannot be edited while this one is open.
            If IsChildPage Then
                Call FnEnableParentFrmCtls(False)
                Call FnEnableParentFrmSubCtls(False)
                Call FnEnableParentFrmKeyCtls(False)
                Call FnEnableParentFrmSubKeyCtls(False)
            Else
                ' Parent non-key fields follow ShwNonKeyflds and parent key fields take the
                ' opposite state, so only one of the two groups is editable at a time.
                Call FnEnableParentFrmCtls(ShwNonKeyflds)
                Call FnEnableParentFrmSubCtls(ShwNonKeyflds)
                Call FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                Call FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            ' The same rule holds on this page: key and non-key controls are always in opposite
            ' enabled states.
            Call FnEnableCtls(ShwNonKeyflds)
            Call FnEnableSubCtls(ShwNonKeyflds)
            Call FnEnableKeyCtls(Not ShwNonKeyflds)
            Call FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Focus moves only when IsSetFocus is True, and it goes to the group that was just
            ' enabled.
            If IsSetFocus Then
                If ShwNonKeyflds Then
                    Call FnFocusToFirstCtl()
                Else
                    Call FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Control for Setting focus to the Key Element "
    ''' <summary>
    ''' Function for setting focus to the key elements
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                ' Focus goes to TXTBrID only while it is enabled.
                If TXTBrID.Enabled Then SetFocus("TXTBrID")
            Else
                If TXTBrID.Enabled Then SetFocus("TXTBrID")
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#End Region

#Region " Functions used for setting and returning values "

    ''' <summary>  Call this procedure for set the values of storage variable to
    ''' Xml document using XMLMessage Component  </summary>
    ''' <returns>  If o.key or Critical error dierctly raised  If any non key or biz 
    ''' validation failed then returns 3 value  0th value  ->  1                
    ''' 1nd value  ->  Version no 2nd value  -> If non key or biz validation 
    ''' failed this param return the Not Null value  </returns>
    ''' <remarks></remarks>
    Public Function FnExecuteValues() As Object
        Try
            ' Page values are copied into dsFlds first so the XML built below carries the current
            ' entries.
            Call FnAssignToDataset()
            ' The evDateTime value is the date in Global_asax.DateFormat, two spaces, then
            ' TimeOfDay.ToString(), which gives hh:mm:ss plus a fraction of a second when that is
            ' non-zero.
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString(), False)
            ' Element 0 of the reply is handed back to the caller and element 1 is the XML that is
            ' read back into storage.
            Dim ArrObj() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString( _
                        ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply must be parsed before FnExecuteTask runs, because FnExecuteTask reads
            ' evTaskName from the storage this call refills.
            objXmlMsg.FuncGetXMLString(ArrObj(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = ArrObj(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary> Call this procedure for set the values of storage variable to Xml 
    ''' document using XMLMessage Component 
    ''' </summary>
    ''' <returns> If o.key or Critical error dierctly raised 
    ''' If any non key or biz validation failed then returns 3 value 
    ''' 0th value  ->  1                
    ''' 1nd value  ->  Version no 
    ''' 2nd value  -> If non key or biz validation failed this param 
    ''' return the Not Null value 
    ''' </returns>
    ''' <remarks></remarks>
    Public Function FnPrintValues() As Object
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString(), False)
            Dim ArrObj() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString( _
                        ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrObj(1), ColnEntVar, dsFlds, StrRtnErrMsg, _
                        StrDetXmlSchema)
            FnPrintValues = ArrObj(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary> Call this procedure for set the values of storage variable to Xml 
    ''' document using XMLMessage Component  </summary>
    ''' <param name="CtlName"> Name of control name  </param>
    ''' <param name="EventName">  Name of event name 
    ''' </param>
    ''' <returns>  If o.key or Critical error dierctly raised                 
    ''' If any non key or biz validation failed then returns 3 value                 
    ''' 0th value  ->  1                
    ''' 1nd value  ->  Version no  2nd 
    ''' value  -> If non key or biz validation failed this param return 
    ''' the Not Null value 
    ''' </returns>
    ''' <remarks></remarks>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString(), False)
            ' The control and event names go to the business layer so it can answer that single UI
            ' event.
            Dim ArrObj() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString( _
                        ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrObj(1), ColnEntVar, dsFlds, StrRtnErrMsg, _
                        StrDetXmlSchema)
            FnUIEventRtnFuncs = ArrObj(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "  Functions Used for page level initializations  "

    ''' <summary> Call this procedure for to get the intitialization values for page 
    ''' using Om Manger </summary>
    ''' <returns> If o.key or Critical error dierctly raised 
    ''' If any non key or biz validation failed then returns 3 value 
    ''' 0th value  ->  1                
    ''' 1nd value  ->  Version no 
    ''' 2nd value  -> If non key or biz validation failed this param 
    ''' return the Not Null value 
    ''' </returns>
    ''' <remarks></remarks>
    Public Function FnPageInitFuncs() As String
        Try
            ' FnAssignToDataset is not called here, so initialisation sends the storage values as
            ' they already are.
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString(), False)
            Dim ArrObj() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString( _
                        ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrObj(1), ColnEntVar, dsFlds, StrRtnErrMsg, _
                        StrDetXmlSchema)
            FnPageInitFuncs = ArrObj(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Functions and Procedure used for Executing the client tasks from the Tasks collection"

    ''' <summary>This function will execute the tasks collection by separating the 
    ''' GroupSeperator</summary>
    ''' <param name="Value">Fn Value has the task groups separated by "|"</param>
    ''' <param name="FnName">Name of the client function to call for each group; 
    ''' when empty each group is run as a server task</param>
    ''' <remarks></remarks>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim StrFinal As String
            ' Each group separated by "|" becomes one task. With FnName "FnExecuteTasks", the
            ' value "A|B" gives "FnExecuteTasks('A');FnExecuteTasks('B');".
            Dim StrGrp() As String = Microsoft.VisualBasic.Split(Value, "|")
            Dim IntCount As Integer
            Dim i As Integer
            IntCount = StrGrp.Length - 1
            For i = 0 To IntCount
                ' A non-empty FnName builds client script. An empty FnName runs each group on the
                ' server and returns Nothing.
                If FnName <> "" Then
                    StrFinal = StrFinal & FnName & "('" & StrGrp(i) & "');"
                Else
                    FnExeCuteServerTasks(StrGrp(i))
                End If
            Next
            Return StrFinal
        Catch
            Throw
        End Try
    End Function


    ''' <summary>Function will check what are the tasks to be perfermed on the CLIENT
    ''' </summary>
    ''' <remarks>This Function constructs the java script by calling "FnSplitTaskGrp"
    ''' and Call the javascript to execute on the javascript</remarks>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ' The task name is held in ViewState, so it is kept across postbacks.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' A missing value and an empty value both skip all task handling.
            If ViewState("ScrTaskName") <> "" Then
                Dim StrFinal As String = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Two different keys let a postback-driven call and a normal call each register
                ' their script. A second registration under the same key in one request is
                ' ignored.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", StrFinal)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrFinal)
                End If
                ' The same groups are run a second time with no client function name, so each one
                ' goes to FnExeCuteServerTasks and the returned string is discarded.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' Storage is refreshed only after both the client and server task passes have been
                ' set up.
                Call AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Function Used for Getting the Captions From Xml for Client side Validations"
    ''' <summary>Call this function to get the field captions or labels from  XML 
    ''' document as per design requirement </summary>
    ''' <returns>This function returns string value which has captions from XML  
    ''' document as per design requirement</returns>
    ''' <remarks></remarks>
    Public Function FnXMLforCaption() As String
        Try
            ' Each Table pairs a PageCtlName with the caption the client validator shows for it.
            ' The PGCaption row holds the page title. A new field needs its own Table entry under
            ' the same control name.
            Return "<DETAIL>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Amount</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BCID</PageCtlName>    <PageCtlCaption>OBC ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BillInformation</PageCtlName>    <PageCtlCaption>BillInformation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BnkAddr1</PageCtlName>    <PageCtlCaption>Bank Address 1</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BnkAddr2</PageCtlName>    <PageCtlCaption>Bank Address 2</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BnkPinCode</PageCtlName>    <PageCtlCaption>PinCode</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CommissionAmt</PageCtlName>    <PageCtlCaption>Commission Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Condition</PageCtlName>    <PageCtlCaption>Conditions</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DraweeBnk</PageCtlName>    <PageCtlCaption>Drawee Bank</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DraweeBr</PageCtlName>    <PageCtlCaption>Drawee Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DraweeInformation</PageCtlName>    <PageCtlCaption>DraweeInformation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DraweeName</PageCtlName>    <PageCtlCaption>Drawee Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DueDt</PageCtlName>    <PageCtlCaption>Due Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrAmt</PageCtlName>    <PageCtlCaption>Amount of the Bill</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrDt</PageCtlName>    <PageCtlCaption>Bill / DPN Dt.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Bill / DPN No.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LRDt</PageCtlName>    <PageCtlCaption>LR Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LRNo</PageCtlName>    <PageCtlCaption>LR No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Narration</PageCtlName>    <PageCtlCaption>Narration</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Others</PageCtlName>    <PageCtlCaption>Others</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Outward Bill Collection</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Purpose</PageCtlName>    <PageCtlCaption>Purpose</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RealizedAmt</PageCtlName>    <PageCtlCaption>Realized Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RealizedDt</PageCtlName>    <PageCtlCaption>RealizedDt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Tenure</PageCtlName>    <PageCtlCaption>Tenure</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransOprName</PageCtlName>    <PageCtlCaption>Transport Operator Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransportDetails</PageCtlName>    <PageCtlCaption>TransportDetails</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Functions and Procedure used for Calling of  Server tasks to Execute "

    ''' <summary>Function used by client task executer to call the server tasks like 
    ''' FnCatchTasks</summary>
    ''' <param name="TaskName">Server tasks usually return the string value that 
    ''' either start with "ClientScript" or "FnCatchTasks"
    ''' </param>
    ''' <remarks></remarks>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Functions for Client Side Validations. "

#End Region

End Class
