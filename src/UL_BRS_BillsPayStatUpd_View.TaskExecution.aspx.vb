' Backs a page for updating bills payable status: it blanks the page's dataset, switches between
' key and non-key controls, and passes requests to an object manager. Execute, print, UI-event and
' page-init requests share one path. Each stamps evDateTime, serializes dsFlds to XML through
' objXmlMsg and sends it to objOMan. The returned XML is then parsed back into dsFlds, and
' FnExecuteTask runs last. FnExecuteTask reads evTaskName as a pipe-separated list, emits one
' client-side FnExecuteTasks call per name, and passes each name to FnExeCuteServerTasks.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Web.HttpContext
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlTextWriter
Imports TTUtils.CV
Imports WELNONOFRW.FRW
Imports WELNONO.BRS_OM

Partial Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page
#Region " Variable Declaration "

#End Region
    ''' <summary>
    ''' Resets the form to a blank record by writing empty values into row 0 of each table. A table
    ''' with no rows first gets one new row, so Rows(0) exists; without that step Rows(0) would
    ''' throw. Only row 0 is cleared, so any rows beyond it keep their values.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then
                dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(dsFlds.Tables("BRS_tBillsPayableDet").NewRow)
            End If
            With dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
                .Item("BrID") = ""
                .Item("BRSPrdID") = ""
                .Item("BRSAcctId") = ""
                .Item("InstrStat") = ""
                .Item("InstrStatDt") = ""
                .Item("BRDID") = ""
                .Item("InstrTypCd") = ""
                .Item("InstrNo") = ""
                .Item("ToWhomIssued") = ""
                .Item("IssuedBnk") = ""
                .Item("IssuedBr") = ""
                .Item("InstrDt") = ""
                .Item("InstrAmt") = ""
                .Item("JVNo") = ""
                .Item("ValueDt") = ""
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dsFlds.Tables("TBLCONTROL").Rows.Add(dsFlds.Tables("TBLCONTROL").NewRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("FromDate") = ""
                .Item("ToDate") = ""
                .Item("Select") = ""
                .Item("OprBrId") = ""
                .Item("hdnaccdet") = ""
                .Item("MultiSelect") = ""
                .Item("GrdPayDet_GrdXml") = ""
                .Item("GrdPayDet_TotXml") = ""
                .Item("GrdPayDet_DelRows") = ""
                ' The grid record counts are set to the number 0 rather than an empty string,
                ' unlike every other field in this table.
                .Item("GrdPayDet_GridRecCnt") = 0
                .Item("GrdAccDet_GrdXml") = ""
                .Item("GrdAccDet_TotXml") = ""
                .Item("GrdAccDet_DelRows") = ""
                .Item("GrdAccDet_GridRecCnt") = 0
            End With
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dsFlds.Tables("BRS_tInstrAcctLink").NewRow)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = ""
                .Item("BRID_BRS_tInstrAcctLink") = ""
                .Item("PRDID") = ""
                .Item("AcctID") = ""
                .Item("AMT") = ""
                .Item("AcctRealzAmt") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dsFlds.Tables("TBLCONTROLDEF").NewRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' TBLOMTASK only has a row guaranteed here; its fields are cleared by
            ' ProcClearOMTaskDS, which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dsFlds.Tables("TBLOMTASK").Rows.Add(dsFlds.Tables("TBLOMTASK").NewRow)
            End If
            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' On a child page, every parent-form control group is disabled whatever the flag says.
    ''' Otherwise the parent's non-key groups follow ShwNonKeyflds and its key groups get the
    ''' opposite value. The page's own controls follow the same split in both cases. Focus goes to
    ''' the first non-key control when the flag is True and to the first key control when it is
    ''' False, and is skipped entirely when IsSetFocus is False.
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
            '------------- Use this section to call the controls in the child form of the page --------------------
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))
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
    ''' Both branches focus TXTBrID, and only while it is enabled; if it is disabled, no control
    ''' receives focus.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                'Use this section to give default focus to key field/key controls of the child page.
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            Else
                'Use this section to give default focus to key field/key controls of the parent page.
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            End If


        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The order of steps matters. Form values are copied into dsFlds before serialization so the
    ''' server sees the current input. The returned XML in strRtnInfo(1) is merged back before
    ''' FnExecuteTask reads evTaskName from the refreshed data. Element 0 of the reply is the
    ''' function's result.
    ''' </summary>
    Public Function FnExecuteValues() As Object
        Try
            FnAssignToDataset()
            ' evDateTime becomes the date in Global_asax.DateFormat, two spaces, then TimeSpan
            ' text such as "14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strRtnInfo() As String
            strRtnInfo = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRtnInfo(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = (strRtnInfo(0))
            FnExecuteTask()
        Catch

            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps and calls the same FnSetToDB as FnExecuteValues; nothing in this body
    ''' differs for printing.
    ''' </summary>
    Public Function FnPrintValues() As Object
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strRtnInfo() As String
            strRtnInfo = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRtnInfo(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = (strRtnInfo(0))
            FnExecuteTask()
        Catch

            Throw
        End Try
    End Function


    ''' <summary>
    ''' Like FnExecuteValues, but it sends the control and event names to FnCallFrmUIEvent, so the
    ''' manager can react to that specific UI event. The first element of the reply is returned as a
    ''' string.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strRtnInfo() As String
            strRtnInfo = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRtnInfo(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = (strRtnInfo(0))
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' FnAssignToDataset is not called here, so the serialized dataset holds whatever dsFlds
    ''' already contains, not the values posted from the form.
    ''' </summary>
    Public Function FnPageInitFuncs() As String

        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strRtnInfo() As String
            strRtnInfo = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRtnInfo(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = (strRtnInfo(0))
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Has two modes chosen by FnName. When FnName is set, the function builds a script string: for
    ''' "A|B" with "FnExecuteTasks" it returns "FnExecuteTasks('A');FnExecuteTasks('B');". The
    ''' result starts as Nothing, which VB concatenation treats as an empty string. When FnName is
    ''' empty, each name goes to FnExeCuteServerTasks and nothing is appended. A value without "|"
    ''' yields one element, and an empty value yields one empty name.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim lngCnt, lngMaxCnt As Integer
            Dim StrTask() As String
            StrTask = Split(Value, "|")
            lngMaxCnt = StrTask.Length - 1
            For lngCnt = 0 To lngMaxCnt
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & StrTask(lngCnt) & "');"
                Else
                    FnExeCuteServerTasks(StrTask(lngCnt))
                End If
            Next
        Catch
            Throw
        End Try
    End Function



    ''' <summary>
    ''' evTaskName is kept in ViewState under ScrTaskName, so the last task list survives postbacks.
    ''' When the list is empty, no script is registered and no server tasks run.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                Dim strScriptBlock As String
                strScriptBlock = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' The script key depends on IsFromPB because RegisterStartupScript registers a key
                ' only once per request. Separate keys let a call with IsFromPB and a call without
                ' it both emit their scripts.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScriptBlock)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScriptBlock)
                End If
                ' After the client script is registered, the same list is walked again with an
                ' empty function name so each task also runs on the server. The entity collection
                ' is then saved to storage.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Returns a fixed XML map of control names to display captions. Most captions repeat the
    ''' control name. The two link-table fields drop their suffix, so BRDID_BRS_tInstrAcctLink shows
    ''' as BRDID and BRID_BRS_tInstrAcctLink as BRID. InstrDt is shown as "From Date", and PGCaption
    ''' carries the page title.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>AcctID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctRealzAmt</PageCtlName>    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMT</PageCtlName>    <PageCtlCaption>AMT</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>BrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>BRID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSAcctId</PageCtlName>    <PageCtlCaption>BRSAcctId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSPrdID</PageCtlName>    <PageCtlCaption>BRSPrdID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>FromDate</PageCtlName>    <PageCtlCaption>FromDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdAccDet</PageCtlName>    <PageCtlCaption>GrdAccDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdPayDet</PageCtlName>    <PageCtlCaption>GrdPayDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdnaccdet</PageCtlName>    <PageCtlCaption>hdnaccdet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrAmt</PageCtlName>    <PageCtlCaption>InstrAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrDt</PageCtlName>    <PageCtlCaption>From Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>InstrNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStat</PageCtlName>    <PageCtlCaption>InstrStat</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStatDt</PageCtlName>    <PageCtlCaption>InstrStatDt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrTypCd</PageCtlName>    <PageCtlCaption>InstrTypCd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrumentDetails</PageCtlName>    <PageCtlCaption>InstrumentDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IssuedBnk</PageCtlName>    <PageCtlCaption>IssuedBnk</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IssuedBr</PageCtlName>    <PageCtlCaption>IssuedBr</PageCtlCaption>  </Table>  <Table>    <PageCtlName>JVNo</PageCtlName>    <PageCtlCaption>JVNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MultiSelect</PageCtlName>    <PageCtlCaption>MultiSelect</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprBrId</PageCtlName>    <PageCtlCaption>OprBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Bills Payable Status Updation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PRDID</PageCtlName>    <PageCtlCaption>PRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Select</PageCtlName>    <PageCtlCaption>Select</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ToDate</PageCtlName>    <PageCtlCaption>ToDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ToWhomIssued</PageCtlName>    <PageCtlCaption>ToWhomIssued</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ValueDt</PageCtlName>    <PageCtlCaption>ValueDt</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function

End Class
