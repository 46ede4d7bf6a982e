' Partial page class that manages an editing screen. It toggles which groups of input controls are
' usable, resets the shared dataset dsFlds to one blank row per table, and drives each server
' round trip. A round trip copies the form into dsFlds, stamps evDateTime, serialises the dataset
' through objXmlMsg, and hands it to objOMan for a save, a control event or page initialisation.
' It then loads the reply back into dsFlds and returns the reply's message. FnExecuteTask runs
' only after that reload, so the evTaskName it reads reflects the reply; it turns the
' "|"-separated task list into a client script and also passes each task through the server-side
' task method.
Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page

#Region " Page Level Declarations & Default Functions"


    'This Method is used to Enable/Disable Sub Parent Key Controls 
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        ' The Disabled property is set to the inverse of Enabled, and the CSS class is kept in
        ' step with it. Removing Class first and then adding it leaves each key field with exactly
        ' one class value: "find" when editable and "finddisabled" when locked.
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBRSPrdID.Disabled = Not Enabled
            TTFTXTBRSAcctId.Disabled = Not Enabled
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdID.Attributes.Remove("Class")
            TTFTXTBRSAcctId.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBRSPrdID.Attributes.Add("Class", "find")
                TTFTXTBRSAcctId.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSAcctId.Attributes.Add("Class", "finddisabled")
            End If

        Catch
            ' A bare Throw rethrows the original exception with its stack intact, so callers see
            ' the real failure point; every method in this class follows the same pattern.
            Throw
        End Try
    End Function

    'This Method is used to Enable/Disable Parent Form Sub Controls 
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        ' The body is empty, so calling this changes nothing for either value of Enabled, even
        ' though FnShowNonKeyFlds calls it on every pass.
        Try
        Catch
            Throw
        End Try
    End Function

    'This Method is used to Enable/Disable Sub Controls 
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            ' The Select control follows the same rule as the key fields: its disabled flag is the
            ' inverse of Enabled, and its class is replaced rather than appended.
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

    ''This Method is used to Get/Set values from hidden Controls
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            ' Nothing happens when SetXml is False. When it is True, column CtlName of the first
            ' row of table TableName is copied into the hidden Hdnxml field. That table therefore
            ' needs at least one row, which FnClearDataset guarantees, or the Rows(0) access
            ' fails.
            If SetXml Then
                Me.Hdnxml.Value = dsFlds.Tables(TableName).Rows(0)(CtlName)
            End If

        Catch
            Throw
        End Try

    End Function

    ''This Function is used for clear the dataset table values
    Function FnClearDataset()
        Dim Rowval As DataRow
        Dim Rowval1 As DataRow
        Dim RowVal6 As DataRow
        Dim RowVal7 As DataRow
        Dim RowVal8 As DataRow

        Try
            ' Adding a row only when the table is empty lets the With block below address Rows(0)
            ' even on a fresh dataset. Repeated calls never add a second row.
            If dsFlds.Tables("BRS_tBillsPayableDet").Rows.Count <= 0 Then
                Rowval = dsFlds.Tables("BRS_tBillsPayableDet").NewRow()
                dsFlds.Tables("BRS_tBillsPayableDet").Rows.Add(Rowval)
            End If
            ' Only row 0 is blanked. Any further rows already in the table keep their values.
            With dsFlds.Tables("BRS_tBillsPayableDet").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DBRSPrdID") = ""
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
                Rowval1 = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(Rowval1)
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
                ' The two grid record counts are reset to 0, while every other control column gets
                ' an empty string.
                .Item("GrdPayDet_GridRecCnt") = 0
                .Item("GrdAccDet_GrdXml") = ""
                .Item("GrdAccDet_TotXml") = ""
                .Item("GrdAccDet_DelRows") = ""
                .Item("GrdAccDet_GridRecCnt") = 0
            End With

            If dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0 Then
                RowVal6 = dsFlds.Tables("BRS_tInstrAcctLink").NewRow()
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(RowVal6)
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
                RowVal7 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(RowVal7)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' TBLOMTASK is only given a row here. Its columns are reset by ProcClearOMTaskDS,
            ' which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                RowVal8 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(RowVal8)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function

    'This Function is used to Enable Disable all the Control including Sub ,key control
    'Parameters  - Enable/Disable
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page every parent-form group is locked, whatever ShwNonKeyflds says.
            ' Otherwise the parent's non-key groups follow the flag and its key groups get the
            ' opposite. For example, True unlocks the editable fields and locks the keys.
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

            ' The page's own four groups use the same inversion whether or not it is a child page,
            ' so key and non-key fields are never editable together.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Focus is moved only when IsSetFocus is True (the default). It goes to the first
            ' control of whichever group was just enabled.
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

    ' This Funtion is used as SetFocus() at the Start of the Page & While the exceution of the Function KeyList
    Function FnFocusToFirstKCtl()
        Try
            ' In both branches focus goes to TXTBrID, and only when that control is enabled, so
            ' the outcome does not depend on IsChildPage.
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


#End Region

#Region "Execute Task,Validate Function & Ui Event Functions"
    ''' <summary>
    ''' Save pipeline: the form is copied into dsFlds, the timestamp is stamped, the dataset is sent
    ''' to FnSetToDB, the reply is reloaded, and element 0 of the reply is returned to the client as
    ''' the message.
    ''' </summary>
    Function FnExecuteValues()
        Try
            'SET COLUMNS VALUES
            FnAssignToDataset()
            ' evDateTime is the date in Global_asax.DateFormat, two spaces, then
            ' TimeOfDay.ToString. For example, the time part looks like 14:05:09.1234567, with the
            ' fraction present when it is non-zero.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ''SET VALUES TO OM DS.
            Dim PV_Arr_Err() As String
            ' FnSetToDB returns a string array. Element 1 is the XML reloaded into dsFlds below,
            ' and element 0 is the message returned to the caller.
            PV_Arr_Err = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            'Populates objXmlMsg to Client DS
            objXmlMsg.FuncGetXMLString(PV_Arr_Err(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            'RETURN ERROR MESSAGE TO CLIENT SIDE
            FnExecuteValues = PV_Arr_Err(0)

            ' FnExecuteTask runs after the reload so that evTaskName comes from the server reply.
            ' Its script string return value is not used here.
            FnExecuteTask()


        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The print path uses the same sequence as FnExecuteValues, including the call to FnSetToDB.
    ''' Only the method's name and the value it returns differ.
    ''' </summary>
    Function FnPrintValues()
        Try


            'SET COLUMNS VALUES
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ''SET VALUES TO OM DS.
            Dim PV_Arr_Err() As String
            PV_Arr_Err = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            'Populates objXmlMsg to Client DS
            objXmlMsg.FuncGetXMLString(PV_Arr_Err(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            'RETURN ERROR MESSAGE TO CLIENT SIDE
            FnPrintValues = PV_Arr_Err(0)

            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The control name and event name are passed to FnCallFrmUIEvent alongside the serialised
    ''' dataset. The reply is then handled exactly as in the save path.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String

        Try
            'SET COLUMNS VALUES
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ''SET VALUES TO OM DS.
            Dim PV_Arr_Err() As String
            PV_Arr_Err = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            'Populates objXmlMsg to Client DS
            objXmlMsg.FuncGetXMLString(PV_Arr_Err(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            'RETURN ERROR MESSAGE TO CLIENT SIDE
            FnUIEventRtnFuncs = PV_Arr_Err(0)

            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other pipelines, FnAssignToDataset is not called here. dsFlds is sent as it
    ''' already stands, with only evDateTime refreshed.
    ''' </summary>
    Function FnPageInitFuncs() As String

        Try
            'SET COLUMNS VALUES
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ''SET VALUES TO OM DS.
            Dim PV_Arr_Err() As String
            PV_Arr_Err = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            'Populates objXmlMsg to Client DS
            objXmlMsg.FuncGetXMLString(PV_Arr_Err(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            'RETURN ERROR MESSAGE TO CLIENT SIDE
            FnPageInitFuncs = PV_Arr_Err(0)

            FnExecuteTask()

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Execute Tasks Functions"

    'Separate the each task in the task group and call the funtion
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        ' This method has two modes. With FnName set, it builds a script call per task; for
        ' example, "A|B" with "FnExecuteTasks" returns "FnExecuteTasks('A');FnExecuteTasks('B');".
        ' With FnName empty, each task is handed to FnExeCuteServerTasks and nothing is
        ' accumulated.
        Try

            Dim strstring() As String = Split(Value, "|")
            Dim intcount As Integer = strstring.Length - 1
            For cnt As Integer = 0 To intcount
                If FnName <> "" Then
                    ' The function's own return variable starts as Nothing, and VB string
                    ' concatenation treats Nothing as an empty string, so the first pass simply
                    ' starts the list.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & strstring(cnt) & "');"
                Else
                    FnExeCuteServerTasks(strstring(cnt))
                End If
            Next
            Return FnSplitTaskGrp
        Catch
            Throw
        End Try
    End Function

    'Funtion to execute Client Side tasks
    'Also executes the Server Side tasks after Add/Del/Upd Functions

    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        ' The task list is kept in ViewState as well as used here. An empty list skips script
        ' registration, the server pass and AsgnEntColintoStorage entirely.
        Try
            'Get the task values
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                'Call funtion to separate each task and call the function
                Dim strScrText As String = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' IsFromPB chooses between two script keys, so a default run and a normal run can
                ' both register a script in one response. A second registration under the same key
                ' is ignored.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strScrText)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScrText)
                End If
                ' This is the second pass over the same list, this time with an empty FnName, so
                ' each task goes to the server-side handler.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                ' Storage is refreshed only when a task list was present, after both the client
                ' and server passes have been prepared.
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns a fixed XML list of control names paired with display captions. Most captions repeat
    ''' the name. InstrDt, IssuedBnk, IssuedBr and PGCaption carry readable text, and the two
    ''' _BRS_tInstrAcctLink columns are captioned by their short names.
    ''' </summary>
    Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "AccountDetails" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "AccountDetails" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "AcctID" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "AcctID" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "AcctRealzAmt" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "AcctRealzAmt" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "AMT" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "AMT" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "BRDID" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "BRDID" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "BRDID_BRS_tInstrAcctLink" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "BRDID" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "BrID" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "BrID" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "BRID_BRS_tInstrAcctLink" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "BRID" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "BRSAcctId" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "BRSAcctId" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "BRSPrdID" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "BRSPrdID" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "FromDate" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "FromDate" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "GrdAccDet" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "GrdAccDet" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "GrdPayDet" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "GrdPayDet" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "hdnaccdet" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "hdnaccdet" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "InstrAmt" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "InstrAmt" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "InstrDt" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "Instrument Date" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "InstrNo" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "InstrNo" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "InstrStat" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "InstrStat" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "InstrStatDt" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "InstrStatDt" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "InstrTypCd" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "InstrTypCd" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "InstrumentDetails" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "InstrumentDetails" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "IssuedBnk" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "Issued Bank" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "IssuedBr" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "Issued Branch" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "JVNo" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "JVNo" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "MultiSelect" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "MultiSelect" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "OprBrId" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "OprBrId" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "PGCaption" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "Bills Payable Status Updation" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "PRDID" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "PRDID" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "Select" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "Select" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "ToDate" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "ToDate" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "ToWhomIssued" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "ToWhomIssued" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "  <Table>" _
            & "    <PageCtlName>" & "ValueDt" & "</PageCtlName>" _
            & "    <PageCtlCaption>" & "ValueDt" & "</PageCtlCaption>" _
            & "  </Table>" _
            & "</DETAIL>"
        Catch
            ' The string is built purely from literals, so no input affects the result.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body is empty, so every server task that FnSplitTaskGrp passes here has no effect and
    ''' returns Nothing.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

End Class
