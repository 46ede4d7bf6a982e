' Backs a bills payable entry page: it resets the form dataset dsFlds, switches key and non-key
' controls on or off, and sends dsFlds as XML to objOMan for execute, print, UI-event and
' page-init requests. Each of those four requests follows the same steps: stamp evDateTime,
' serialize dsFlds through objXmlMsg with ColnEntVar, call objOMan, load the reply at index 1 back
' into dsFlds, return index 0, then call FnExecuteTask. FnExecuteTask reads evTaskName from the
' refreshed dataset, keeps it in ViewState("ScrTaskName") and registers a startup script that
' calls FnExecuteTasks once for each pipe-separated name. Control captions come from a fixed XML
' string.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONO.OM_BRS
Imports WELNONOFRW
Imports TTDateWeb
Imports TTtext.FRW.TTtext
Imports WELNONOFRW.FRW.TTFunctions

#End Region

Partial Public Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'Declaration For XML Message Start
    'Declaration For XML Message End

#End Region

    ''' <summary>
    ''' Returns each of the five tables to a single blank working row; only row 0 is reset, so any
    ''' further rows keep their values.
    ''' </summary>
    Public Function FnClearDataset()
        Try

            Dim DR, DRT, DR1, DR2, DR3 As DataRow


            ' An empty table gets one new row first, so the Rows(0) access below cannot run past
            ' the end of the collection.
            If Not dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count > 0 Then
                DR = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
                dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(DR)
            End If
            With dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
                .Item("BrID") = ""
                .Item("DBRSPrdID") = ""
                .Item("BRSPrdID") = ""
                .Item("BRSAcctId") = ""
                .Item("BRDID") = ""
                .Item("InstrTypCd") = ""
                ' The number and amount fields get 0, not the empty string used for the other
                ' fields.
                .Item("InstrNo") = 0
                .Item("InstrDt") = ""
                .Item("InstrAmt") = 0
                .Item("ToWhomIssued") = ""
                .Item("IssuedBnk") = ""
                .Item("IssuedBr") = ""
            End With

            If Not dsFlds.Tables("TBLCONTROL").Rows.Count > 0 Then
                DRT = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(DRT)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("FrmDt") = ""
                .Item("ToDt") = ""
                .Item("PayDet_GrdXml") = ""
                .Item("PayDet_TotXml") = ""
                .Item("PayDet_DelRows") = ""
                ' Both grid record counts go back to 0 along with their grid XML, totals XML and
                ' deleted-row strings, so each grid starts empty.
                .Item("PayDet_GridRecCnt") = 0
                .Item("OprBrID") = ""
                .Item("AccDetail") = ""
                .Item("AcctDet_GrdXml") = ""
                .Item("AcctDet_TotXml") = ""
                .Item("AcctDet_DelRows") = ""
                .Item("AcctDet_GridRecCnt") = 0
            End With

            If Not dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count > 0 Then
                DR1 = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(DR1)
            End If
            With dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
                .Item("BRDID_BRS_tInstrAcctLink") = ""
                .Item("BRID_BRS_tInstrAcctLink") = ""
                .Item("OprtnID") = ""
                .Item("PRDID") = ""
                .Item("AcctID") = ""
                .Item("AMT") = 0
                .Item("Remarks") = ""
            End With

            If Not dsFlds.Tables("TBLCONTROLDEF").Rows.Count > 0 Then
                DR2 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DR2)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' TBLOMTASK only gets its row guaranteed here; the whole dataset is then passed to
            ' ProcClearOMTaskDS, which does the clearing for that table.
            If Not dsFlds.Tables("TBLOMTASK").Rows.Count > 0 Then
                DR3 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(DR3)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            ' Rethrows the exception unchanged with its stack trace; every method here uses this
            ' pattern, so errors reach the caller.
            Throw
        End Try
    End Function

    'Method to show Non Key Fields

    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        ' Key and non-key controls are always switched in opposite directions: True enables the
        ' non-key controls and disables the key ones, and False does the reverse.
        Try
            'Show & Hide parent Non-Key Fields for Child Page 
            If IsChildPage Then
                ' On a child page, every control set on the parent form is disabled whatever
                ' ShwNonKeyflds is, so the parent cannot be edited while the child is active.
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
            ' With IsSetFocus, focus goes to the first control of the set that was just enabled: a
            ' non-key control when ShwNonKeyflds is True, otherwise TXTBrID.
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
    ''' On child and standalone pages alike, focus moves to TXTBrID only when that box is enabled;
    ''' otherwise focus stays where it is.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                End If

            End If
        Catch
            Throw
        End Try
    End Function
    'Function used to execute values added through UI
    Public Function FnExecuteValues()
        Try
            Dim ArrRtn() As String

            'AssignToDataSet
            FnAssignToDataset()

            ' The stamp is the date in Global_asax.DateFormat, two spaces, then the time of day.
            ' For example, 14:05:09.5 gives a time part of "14:05:09.5000000".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' FnSetToDB returns a string array. Index 1 holds the reply XML and index 0 is the
            ' value this function returns.
            ArrRtn = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            ' The reply XML is handed back to FuncGetXMLString together with dsFlds, and reply
            ' errors go into StrRtnErrMsg, so later reads see the values the server returned.
            objXmlMsg.FuncGetXMLString(ArrRtn(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = ArrRtn(0)
            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps and makes the same FnSetToDB call as FnExecuteValues; it differs only
    ''' in its name and return variable.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim ArrRtn() As String

            'AssignToDataSet
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ArrRtn = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(ArrRtn(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = ArrRtn(0)
            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same round trip as FnExecuteValues, but FnCallFrmUIEvent also receives the control and event
    ''' names, so the reply can depend on which control raised which event.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim ArrRtn() As String

            'AssignToDataSet
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ArrRtn = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)

            objXmlMsg.FuncGetXMLString(ArrRtn(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = ArrRtn(0)
            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other round trips, this one does not call FnAssignToDataset, so dsFlds is sent as
    ''' it stands, for example just after FnClearDataset.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim ArrRtn() As String

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ArrRtn = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(ArrRtn(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = ArrRtn(0)
            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits a pipe-separated task list. With a function name, "A|B" and "FnExecuteTasks" give
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty name, each task goes to
    ''' FnExeCuteServerTasks and Nothing is returned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim arrValue As String()
            Dim intCnt As Integer

            arrValue = Split(Value, "|")

            For intCnt = 0 To arrValue.Length - 1
                If FnName <> "" Then
                    ' The function's own return variable starts as Nothing, and VB's & treats
                    ' Nothing as an empty string, so the first pass simply begins the string.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & arrValue(intCnt) & "');"
                Else
                    FnExeCuteServerTasks(arrValue(intCnt))
                End If
            Next
            Return FnSplitTaskGrp
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Does nothing unless the dataset returned by the server names a task in evTaskName.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim strScript As String

            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' The task list is kept in ViewState so it can be read back on a later postback.
            If ViewState("ScrTaskName") <> "" Then
                strScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If Not IsFromPB Then
                    ' Calls coming from IsFromPB register under a different key because
                    ' RegisterStartupScript ignores a second script with a key already used in the
                    ' request; separate keys let both scripts appear.
                    RegisterStartupScript("ExecuteTask", strScript)
                Else
                    'Regsiter Script for FB's by different name
                    RegisterStartupScript("DefaultExecuteTask", strScript)
                End If
                ' A second pass over the same names runs the server-side handler for each task,
                ' after the client script has been registered.
                Call FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' Storage of the entity collection only happens when at least one task name was
                ' present.
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Each Table element pairs a page control name with its display caption. PGCaption supplies
    ''' the page title, and PayDet and AcctDet have empty captions.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>" & _
                 "  <Table>" & _
                "    <PageCtlName>AccDetail</PageCtlName>" & _
                     "    <PageCtlCaption>AccDetail</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>AccountDetails</PageCtlName>" & _
                     "    <PageCtlCaption>AccountDetails</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>AcctDet</PageCtlName>" & _
                     "    <PageCtlCaption />" & _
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
                     "    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>" & _
                     "    <PageCtlCaption>BRS ID</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>BrID</PageCtlName>" & _
                     "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>" & _
                     "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>BRSAcctId</PageCtlName>" & _
                     "    <PageCtlCaption>BRS Account ID</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>BRSPrdID</PageCtlName>" & _
                     "    <PageCtlCaption>BRS Product ID</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>FrmDt</PageCtlName>" & _
                     "    <PageCtlCaption>From Date</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>InstrAmt</PageCtlName>" & _
                     "    <PageCtlCaption>Instrument Amount</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>InstrDt</PageCtlName>" & _
                     "    <PageCtlCaption>Instrument Date</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>InstrNo</PageCtlName>" & _
                     "    <PageCtlCaption>Instrument Number</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>InstrTypCd</PageCtlName>" & _
                     "    <PageCtlCaption>Instrument Type</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>IssuedBnk</PageCtlName>" & _
                     "    <PageCtlCaption>Issued Bank</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>IssuedBr</PageCtlName>" & _
                     "    <PageCtlCaption>Issued Branch</PageCtlCaption>" & _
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
                     "    <PageCtlName>PayDet</PageCtlName>" & _
                     "    <PageCtlCaption />" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>PGCaption</PageCtlName>" & _
                     "    <PageCtlCaption>Bills Payable Entry</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>PRDID</PageCtlName>" & _
                     "    <PageCtlCaption>Product ID</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>Remarks</PageCtlName>" & _
                     "    <PageCtlCaption>Remarks</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>ToDt</PageCtlName>" & _
                     "    <PageCtlCaption>To Date</PageCtlCaption>" & _
                     "  </Table>" & _
                     "  <Table>" & _
                     "    <PageCtlName>ToWhomIssued</PageCtlName>" & _
                     "    <PageCtlCaption>Issues to Whom</PageCtlCaption>" & _
                     "  </Table>" & _
                     "</DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Receives each task name from FnSplitTaskGrp when no client function name is given, and
    ''' returns Nothing whatever the name.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Return Nothing
    End Function
End Class
