' Switches the bill-status update page between key-entry mode and detail-entry mode, resets its
' bound dataset, and runs its server round trips. FnShowNonKeyFlds drives the mode switch through
' paired enable methods for this page and for a parent frame, then moves focus. Each round trip
' method copies the page into dsFlds, stamps evDateTime, sends dsFlds as XML through objOMan and
' loads the reply XML back into dsFlds. FnExecuteTask then reads evTaskName from the result to
' queue browser-side task calls and run server-side ones. FnClearDataset and FnXMLforCaption
' supply the empty record and the control caption table.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports WELNONO.BRS_OM
Imports WELNONOFRW.FRW.TTXMLMessage

Partial Public Class UL_BRSBilRecStatUpd_View
Inherits System.Web.UI.Page

    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)

        Try

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)

        Try

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)

        Try

        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' The four key fields take their state straight from Enabled, so a True argument opens them
    ''' for input and False locks them.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)

        Try
            TXTBrID.Enabled = Enabled
            TXTBRSPrdId.Enabled = Enabled
            TXTBRSAcctID.Enabled = Enabled
            TTDUptoDate.Enabled = Enabled

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)

        Try

        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Sub-key lookup controls are driven through Disabled, the inverse of Enabled, and also get a
    ''' matching CSS class. Enabled True gives class "find"; False gives "finddisabled".
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)

        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBRSPrdId.Disabled = Not Enabled
            TTFTXTBRSAcctID.Disabled = Not Enabled

            ' The old class is removed first, and then one of the two classes below is added
            ' according to Enabled.
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdId.Attributes.Remove("Class")
            TTFTXTBRSAcctID.Attributes.Remove("Class")

            If Enabled = True Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBRSPrdId.Attributes.Add("Class", "find")
                TTFTXTBRSAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSPrdId.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSAcctID.Attributes.Add("Class", "finddisabled")
            End If
        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)

        Try

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)

        Try

        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Only the SetXml True path does anything: it copies one cell from row 0 of the named table
    ''' into the Hdnxml hidden field. A table with no rows makes Rows(0) throw, and the Catch passes
    ''' that on.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)

        Try

            If SetXml = True Then
                Hdnxml.Value = CStr(dsFlds.Tables(TableName).Rows(0).Item(CtlName))
            End If
        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Puts one blank record into each working table so later code can always read and write
    ''' Rows(0). Text columns are reset to "", and the amount and record-count columns are reset to
    ''' 0.
    ''' </summary>
    Public Function FnClearDataset()

        Try

            ' A row has to exist before the With block below indexes Rows(0); an empty table would
            ' otherwise raise an index error.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                Dim NewRow As DataRow = dsFlds.Tables("BRS_tBillsReceivDet").NewRow()
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(NewRow)
            End If
            With dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DBRSPrdId") = ""
                .Item("BRSPrdId") = ""
                .Item("DBRSAcctID") = ""
                .Item("BRSAcctID") = ""
                .Item("InstrStat") = ""
                .Item("InstrStatDt") = ""
                .Item("InstrRealzAmt") = 0
                .Item("CommAmt") = 0
                .Item("WaiveOthBnkChrg") = ""
                .Item("OthBnkChrg") = ""
                .Item("InstrNo") = ""
                .Item("InstrTypCd") = ""
                .Item("BRDID") = ""
                .Item("DrawnBnk") = ""
                .Item("DrawnBr") = ""
                .Item("InstrAmt") = ""
                .Item("InstrDepDt") = ""
                .Item("NetTransAmt") = ""
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim NewRow As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(NewRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("UptoDate") = ""
                .Item("OpBrId") = ""
                ' The column key "Select " keeps its trailing space. It must match the column name
                ' exactly, which the caption table also uses.
                .Item("Select ") = ""
                .Item("MultiSelect") = ""
                .Item("TransDate") = ""
                .Item("RealAmt") = ""
                .Item("GrdStatUpd_GrdXml") = ""
                .Item("GrdStatUpd_TotXml") = ""
                .Item("GrdStatUpd_DelRows") = ""
                .Item("GrdStatUpd_GridRecCnt") = 0
                .Item("hdnaccdet") = ""
                .Item("GrdActDet_GrdXml") = ""
                .Item("GrdActDet_TotXml") = ""
                .Item("GrdActDet_DelRows") = ""
                .Item("GrdActDet_GridRecCnt") = 0
            End With
            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                Dim NewRow As DataRow = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(NewRow)
            End If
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
                Dim NewRow As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(NewRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' TBLOMTASK gets its guaranteed row here, and ProcClearOMTaskDS is then handed the
            ' whole dataset to reset it.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim NewRow As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(NewRow)
            End If
            ProcClearOMTaskDS(dsFlds)

        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' ShwNonKeyflds True opens the detail controls and locks the key and sub-key controls; False
    ''' does the reverse. For example, False on a page that is not a child gives enabled key fields,
    ''' disabled detail fields and focus on the first key control.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)

        Try
            ' On a child page every parent frame group is locked, whatever the mode. Otherwise the
            ' parent frame follows the same split as this page's own controls.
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
            ' With IsSetFocus False the enable states still change, but focus stays where it was.
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If

        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Both page types use the same rule: TXTBrID gets focus only while it is enabled. If it is
    ''' locked, focus is left unchanged.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()

        Try
            If IsChildPage Then
                If TXTBrID.Enabled Then SetFocus("TXTBrID")

            Else
                If TXTBrID.Enabled Then SetFocus("TXTBrID")
            End If
        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' The server round trip runs in a fixed order. FnAssignToDataset first copies the controls
    ''' into dsFlds, and evDateTime is stamped. dsFlds is then serialized and sent through
    ''' FnSetToDB. Element 1 of the reply is loaded back into dsFlds, and element 0 is returned.
    ''' </summary>
    Public Function FnExecuteValues()

        Try
            Dim StrReply() As String
            FnAssignToDataset()

            ' The stamp is the date in Global_asax.DateFormat, then two spaces, then the time of
            ' day, for example "<date>  14:05:09.1234567".
            FnChangeColValues("evDateTime", CStr(Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString()), False)
            StrReply = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrReply(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnExecuteValues = StrReply(0)
            ' This runs after the reply has been loaded into dsFlds, so the evTaskName value it
            ' reads is the one in the dataset after the round trip.
            FnExecuteTask(False)
        Catch ex As Exception
            Throw

        End Try

    End Function


    ''' <summary>
    ''' Follows the same sequence as FnExecuteValues and also calls FnSetToDB. It returns element 0
    ''' of the reply and then processes the returned tasks.
    ''' </summary>
    Public Function FnPrintValues()

        Try
            Dim StrReply() As String
            FnAssignToDataset()

            FnChangeColValues("evDateTime", CStr(Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString()), False)
            StrReply = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrReply(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPrintValues = StrReply(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw

        End Try

    End Function


    ''' <summary>
    ''' Sends the control name and event name with the dataset XML through FnCallFrmUIEvent. The
    ''' reply is handled like the other round trips: element 1 is loaded into dsFlds, element 0 is
    ''' returned, and tasks are executed.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String

        Try
            Dim StrReply() As String
            FnAssignToDataset()

            FnChangeColValues("evDateTime", CStr(Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString()), False)
            StrReply = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrReply(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnUIEventRtnFuncs = StrReply(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw

        End Try

    End Function
    ''' <summary>
    ''' Unlike the other round trips, it does not call FnAssignToDataset first. FnInitPage therefore
    ''' receives dsFlds as it stands, apart from the new evDateTime stamp.
    ''' </summary>
    Public Function FnPageInitFuncs() As String

        Try
            Dim StrReply() As String
            FnChangeColValues("evDateTime", CStr(Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString()), False)
            StrReply = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrReply(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPageInitFuncs = StrReply(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Value is a list of task names separated by "|" (ChrW(124)). With a FnName, it returns one
    ''' script call per task; for "A|B" and "FnExecuteTasks" it returns
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty FnName, it passes each task to
    ''' FnExeCuteServerTasks and returns Nothing, because strValue is never assigned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String

        Try
            Dim StrChk As Integer, StrLen As Integer
            Dim StrofAryVal() As String
            Dim strValue As String
            StrofAryVal = Split(Value, Global.Microsoft.VisualBasic.ChrW(124))
            StrLen = StrofAryVal.Length - 1

            For StrChk = 0 To StrLen
                If FnName <> "" Then
                    ' Concatenating onto the unassigned strValue works because VB treats Nothing
                    ' as an empty string here.
                    strValue = strValue & FnName & "('" & StrofAryVal(StrChk) & "');"
                Else
                    FnExeCuteServerTasks(StrofAryVal(StrChk))
                End If
            Next

            Return strValue
        Catch ex As Exception
            Throw

        End Try

    End Function
    ''' <summary>
    ''' Stores evTaskName in ViewState so it survives postback. Then, if it is not empty, it queues
    ''' a startup script of FnExecuteTasks calls and runs the same task list on the server before
    ''' calling AsgnEntColintoStorage.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim StrVal As String
            ' A Nothing value compares equal to "" here, so a missing task name skips all task
            ' processing.
            If ViewState("ScrTaskName") <> "" Then
                StrVal = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Separate script keys keep a call made with IsFromPB True apart from one made
                ' with False, because a startup script key registers only once per response.
                If IsFromPB = False Then
                    Me.RegisterStartupScript("ExecuteTask", StrVal)
                Else
                    Me.RegisterStartupScript("DefaultExecuteTask", StrVal)
                End If
                ' The same task list is split a second time, with an empty function name, so that
                ' each task also goes through FnExeCuteServerTasks.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw

        End Try

    End Function
    ''' <summary>
    ''' Returns a fixed XML document that maps each control or column name in PageCtlName to its
    ''' display text in PageCtlCaption. It includes PGCaption for the page title and "Select " with
    ''' its trailing space, matching the TBLCONTROL column.
    ''' </summary>
    Public Function FnXMLforCaption() As String

        Try
            Return "<DETAIL>  " &
"<Table>    " &
"<PageCtlName>AccountDetails</PageCtlName>    " &
"<PageCtlCaption>AccountDetails</PageCtlCaption>  " &
"</Table>  " &
"<Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctRealzAmt</PageCtlName>    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMT</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSAcctID</PageCtlName>    <PageCtlCaption>BRS Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSPrdId</PageCtlName>    <PageCtlCaption>BRS ProductID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CommAmt</PageCtlName>    <PageCtlCaption>Commission Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawnBnk</PageCtlName>    <PageCtlCaption>Drawn Bank </PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawnBr</PageCtlName>    <PageCtlCaption>Drawn Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdActDet</PageCtlName>    <PageCtlCaption>GrdActDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdStatUpd</PageCtlName>    <PageCtlCaption>GrdStatUpd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdnaccdet</PageCtlName>    <PageCtlCaption>hdnaccdet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrAmt</PageCtlName>    <PageCtlCaption>Instrument Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrDepDt</PageCtlName>    <PageCtlCaption>Deposit Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Instrument No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrRealzAmt</PageCtlName>    <PageCtlCaption>InstrRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStat</PageCtlName>    <PageCtlCaption>Instrument Status</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStatDt</PageCtlName>    <PageCtlCaption>Instrument status Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrTypCd</PageCtlName>    <PageCtlCaption>Instrument Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrumentDetails</PageCtlName>    <PageCtlCaption>InstrumentDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MultiSelect</PageCtlName>    <PageCtlCaption>MultiSelect</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NetTransAmt</PageCtlName>    <PageCtlCaption>NetTransAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpBrId</PageCtlName>    <PageCtlCaption>OpBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnID</PageCtlName>    <PageCtlCaption>Operation ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OthBnkChrg</PageCtlName>    <PageCtlCaption>Other Bank Charges</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Bills Receivable Status Updation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PRDID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RealAmt</PageCtlName>    <PageCtlCaption>RealAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Select </PageCtlName>    <PageCtlCaption>Select Records</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransDate</PageCtlName>    <PageCtlCaption>Transaction Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>UptoDate</PageCtlName>    <PageCtlCaption>UptoDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>WaiveOthBnkChrg</PageCtlName>    <PageCtlCaption>WaiveOthBnkChrg</PageCtlCaption>  </Table></DETAIL>"

        Catch ex As Exception
            Throw
        End Try

    End Function
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function


End Class
