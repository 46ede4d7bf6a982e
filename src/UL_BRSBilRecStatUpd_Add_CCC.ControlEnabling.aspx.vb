Imports System.Data.SqlClient
Imports System.xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTDBCom.DBCon
Imports TTControlServer
Imports TTControlServer.clsCRTBase
Imports TTControlServer.clsFnDwnGrd

Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

#Region "Page Level Events"

#Region "<< Clear Functioanlity >>"

    ''' <summary>
    ''' Clear the contents of the Screen if Factory Page and Child Grid if Child screen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Function FnClearCtls()
        ' Clears only detail fields, grids and hidden values. The key fields are cleared
        ' separately by FnClearKeyCtls.
        Try
            '<-- Clearing Pagination Controls -->
            datagrid1.AllowCustomPaging = True    'pagination
            ' The page index goes back to 0 before the rebind so the grid does not stay on a page
            ' number from the earlier result set.
            datagrid1.CurrentPageIndex = 0        'pagination
            TXTSelect.Text = ""                   'pagination
            HDNMultiSelect.Value = ""             'pagination
            HDNRealAmt.Value = ""                 'pagination
            ' An empty string enumerates no items, so binding it leaves the grid with no rows.
            ' This is how the previous result set is cleared.
            datagrid1.DataSource = ""             'pagination
            datagrid1.DataBind()                  'pagination

            '<-- Clearing Child's Screen Hidden Values -->
            HDNGrdValid.Value = ""

            '<-- Clearing Controls -->
            CBOInstrStat.ClearSelection()
            TTDInstrStatDt.Text = ""
            TTNInstrRealzAmt.Text = ""
            TTNCommAmt.Text = ""
            CBOReason.ClearSelection()
            FnSetBlnValue(CHKWaiveOthBnkChrg, False)
            LBLOthBnkChrg.Text = ""
            LBLInstrNo.Text = ""
            LBLInstrTypCd.Text = ""
            LBLBRDID.Text = ""
            LBLDrawnBnk.Text = ""
            LBLDrawnBr.Text = ""
            LBLInstrAmt.Text = ""
            LBLInstrDepDt.Text = ""
            LBLNetTransAmt.Text = ""
            'GrdActDet
            HDNhdnaccdet.Value = ""
            GRDGrdActDet.ClearGrid()
            HDNBRDID_BRS_tInstrAcctLink.Value = ""
            LBLBRID_BRS_tInstrAcctLink.Text = ""
            LBLPRDID.Text = ""
            LBLAcctID.Text = ""
            LBLAMT.Text = ""
            LBLOprtnID.Text = ""
            TTNAcctRealzAmt.Text = ""
            MULRemarks.Text = objEncoder.Decode("")

            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
            btnHidden.Value = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clear the Child Screen Keys
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Controls Manipulation In Child Screen
    ''' Keys Manipulation In Child Screen
    ''' </remarks>
    Function FnClearParentFrmKeyCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clear the screen keys if Factory Page and not clear(protected) if child page
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Controls Manipulation In Factory Screen
    ''' Keys Manipulation In Factory Screen
    ''' </remarks>
    Function FnClearKeyCtls()
        ' Clears the key fields and the selection totals, leaving detail fields to FnClearCtls.
        Try

            '<-- Clearing Keys -->
            DTXTBrID.Text = ""
            TXTBrID.Text = ""
            DTXTBRSPrdId.Text = ""
            TXTBRSPrdId.Text = ""
            DTXTBRSAcctID.Text = ""
            TXTBRSAcctID.Text = ""
            TTDUptoDate.Text = ""
            TTDFromDate.Text = ""
            TTDToDate.Text = ""
            TTDValueDate.Text = ""
            TTNTotalChequeAmount.Text = ""
            TTNToChequeNo.Text = ""
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "<< Set Focus Functioanlity >>"

    ''' <summary>
    ''' If Child Screen Sets Focus to Parnet's First Control 
    ''' If Factory Screen Sets Focus to its First Control
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnFocusToFirstCtl()
        Try
            ' Both branches do the same thing. Focus goes to TXTSelect only while it is enabled;
            ' otherwise no focus is set.
            If Me.IsChildPage Then
                If TXTSelect.Enabled Then
                    SetFocus("TXTSelect")
                End If
            Else
                If TXTSelect.Enabled Then
                    SetFocus("TXTSelect")
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "<< Enable Controls Functioanlity >>"

    ''' <summary>
    ''' Enables Parent Screen Controls
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' This Function Should Be Defined Both In Parent And Child Screens
    ''' But The Functionality Changes Based On Calling 
    ''' </remarks>
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables Fields (Controls) Which are defined in Factory Screen But Displayed in Child Screen
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try

            '<-- Enabling Controls Only If It Child Page Except Child's Key -->
            TXTSelect.Enabled = Enabled 'pagination
            CBOInstrStat.Enabled = Enabled
            TTDInstrStatDt.Enabled = Enabled
            TTNInstrRealzAmt.Enabled = Enabled
            TTNCommAmt.Enabled = Enabled
            CBOReason.Enabled = Enabled
            CHKWaiveOthBnkChrg.Enabled = Enabled
            LBLOthBnkChrg.Enabled = Enabled
            LBLInstrNo.Enabled = Enabled
            LBLInstrTypCd.Enabled = Enabled
            LBLBRDID.Enabled = Enabled
            LBLDrawnBnk.Enabled = Enabled
            LBLDrawnBr.Enabled = Enabled
            LBLInstrAmt.Enabled = Enabled
            LBLInstrDepDt.Enabled = Enabled
            LBLNetTransAmt.Enabled = Enabled
            GRDGrdActDet.Enabled = Enabled
            ' This button is set through Disabled rather than Enabled, so the value is inverted.
            btnAddToGRDGrdActDet.Disabled = Not Enabled
            LBLBRID_BRS_tInstrAcctLink.Enabled = Enabled
            LBLPRDID.Enabled = Enabled
            LBLAcctID.Enabled = Enabled
            LBLAMT.Enabled = Enabled
            LBLOprtnID.Enabled = Enabled
            TTNAcctRealzAmt.Enabled = Enabled
            MULRemarks.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables Factory Panel Screen Buttons
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables Child Action Buttons
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables Parnet Screen Keys
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables Factory Screen Keys
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try

            '<-- Enabling Keys Only If It Factory Page -->
            TXTBrID.Enabled = Enabled
            TXTFrmBrID.Enabled = Enabled
            TXTToBrID.Enabled = Enabled
            TXTBRSPrdId.Enabled = Enabled
            TXTBRSAcctID.Enabled = Enabled
            TTDUptoDate.Enabled = Enabled
            TTDFromDate.Enabled = Enabled
            TTDToDate.Enabled = Enabled
            TTDValueDate.Enabled = Enabled


        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables Parent Screen Sub Screen Keys
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enables Factory Screen Key Image Buttons
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try

            '<-- Enabling FTXTs Only If It Factory Page -->
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBRSPrdId.Disabled = Not Enabled
            TTFTXTBRSAcctID.Disabled = Not Enabled
            '<-- Changing FTXTs Class Based On Disable Condition -->
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSPrdId.Attributes.Remove("Class")
            TTFTXTBRSAcctID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBRSPrdId.Attributes.Add("Class", "find")
                TTFTXTBRSAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSPrdId.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSAcctID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Function Should Be Written In Child Page
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks>This Function Should Be Defined Both In Parent And Child Screens
    ''' But The Functionality Changes Based On Calling </remarks>
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    '''    Parnt Page: Enables Image Button, Controls Array Buttons
    '''    Child Page: Enables Image Button, Split Button Or Controls Array Buttons
    '''         If Grid Is There In Screen Based On Navigation It Will Enable 
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try

            '<-- Enabling FTXTs Only If It Factory Page -->
            TTFTXTSelect.Disabled = Not Enabled
            '<-- Changing FTXTs Class Based On Disable Condition -->
            TTFTXTSelect.Attributes.Remove("Class")
            ' Same rule as the key finders: the class follows the disabled state.
            If Enabled Then
                TTFTXTSelect.Attributes.Add("Class", "find")
            Else
                TTFTXTSelect.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "<< Get Or Set Additional Details Functioanlity >>"

    ''' <summary>
    ''' Get Or Set Additional Details Fields
    ''' </summary>
    ''' <param name="CtlName"></param>
    ''' <param name="TableName"></param>
    ''' <param name="SetXml"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try

            If SetXml Then
                ' Only the SetXml case does anything: it copies one cell from row 0 of TableName
                ' into Hdnxml. An empty table throws on Rows(0), and a DBNull cell fails the
                ' conversion to string.
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "<< Clear DataSet Functioanlity >>"

    ''' <summary>
    ''' Initialize DataRows(Empty Dataset)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnClearDataset()
        Try
            ' Every table gets a row before its columns are written, because the code below always
            ' writes to Rows(0) and an empty table would throw there. An existing first row is
            ' reused, not replaced.
            If dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(dr)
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
                .Item("InstrStat") = ""
                .Item("InstrStatDt") = ""
                ' The amount fields here, AcctRealzAmt and GrdActDet_GridRecCnt are reset to 0,
                ' while the other fields get an empty string.
                .Item("InstrRealzAmt") = 0
                .Item("CommAmt") = 0
                .Item("Reason") = ""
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
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("UptoDate") = ""
                .Item("FromDate") = ""
                .Item("ToDate") = ""
                .Item("ValueDate") = ""
                .Item("OpBrId") = ""
                ' The column name "Select " ends in a space and must be written exactly so, as it
                ' is in FnXMLforCaption.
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
                Dim dr As DataRow
                dr = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(dr)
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
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dr As DataRow
                dr = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If
            ' TBLOMTASK is given a row like the other tables, but its values are left to
            ' ProcClearOMTaskDS.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function


#End Region

#Region "<< Show Data Based On Key Fields >>"

    ''' <summary>
    ''' Calls Different Functations To Enable Both Screen's Controls And Keys Based upon Conditions
    ''' </summary>
    ''' <param name="ShwNonKeyflds"></param>
    ''' <param name="IsSetFocus"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' A child page keeps every parent-form control disabled whatever ShwNonKeyflds says;
            ' only a factory page toggles them.
            If Me.IsChildPage Then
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
            ' Detail fields and their finder follow ShwNonKeyflds, while keys and their finders
            ' take the opposite value. So this page's details and keys are never editable at the
            ' same time.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Focus goes to the first detail field when details are shown, otherwise to a key
            ' field. Pass False to leave focus untouched.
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

#End Region

#Region "<< Set Focus To Keyfield Fucntion>>"

    ''' <summary>
    ''' If Child Screen Sets Focus to Parnet's First Key 
    ''' If Factory Screen Sets Focus to its First Key
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Function FnFocusToFirstKCtl()
        Try
            ' SetFocus keeps only its last call in a request. When several key fields are enabled,
            ' focus ends on the last enabled one, checked in the order TXTBrID, TXTFrmBrID,
            ' TXTToBrID. Child and factory pages take the same path here.
            If Me.IsChildPage Then
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                End If
            End If
            If Me.IsChildPage Then
                If TXTFrmBrID.Enabled Then
                    SetFocus("TXTFrmBrID")
                End If
            Else
                If TXTFrmBrID.Enabled Then
                    SetFocus("TXTFrmBrID")
                End If
            End If

            If Me.IsChildPage Then
                If TXTToBrID.Enabled Then
                    SetFocus("TXTToBrID")
                End If
            Else
                If TXTToBrID.Enabled Then
                    SetFocus("TXTToBrID")
                End If
            End If

        Catch
            Throw
        End Try
    End Function

#End Region

#End Region

#Region "PageBase Events"

    ''' <summary>
    ''' Execute Events
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FnExecuteValues()
        Try

            FnAssignToDataset()
            ' The timestamp is the current date in the server culture's format, two spaces, then
            ' the time of day as hh:mm:ss with fractional seconds when present.
            FnChangeColValues("evDateTime", System.DateTime.Now.Date & "  " & System.DateTime.Now.TimeOfDay.ToString)
            Dim arrData As String()
            'Set DataSet Values into xml values
            arrData = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply is mapped back into dsFlds before FnExecuteTask runs, so the task list it
            ' looks up comes from this reply.
            objXmlMsg.FuncGetXMLString(arrData(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)       'Set back the resultant DataSet values into xml Msg values
            FnExecuteValues = arrData(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Identical to FnExecuteValues in every step, including the FnSetToDB call and the task run
    ''' afterwards.
    ''' </summary>
    Function FnPrintValues()
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", System.DateTime.Now.Date & "  " & System.DateTime.Now.TimeOfDay.ToString)
            Dim arrData As String()
            'Set DataSet Values into xml values
            arrData = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrData(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)       'Set back the resultant DataSet values into xml Msg values
            FnPrintValues = arrData(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    '''   Execute Events
    ''' </summary>
    ''' <param name="CtlName"></param>
    ''' <param name="EventName"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''   User Defined Events
    '''    Page Based Events
    ''' </remarks>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", System.DateTime.Now.Date & "  " & System.DateTime.Now.TimeOfDay.ToString)
            Dim arrData As String()
            'Set DataSet Values into xml values
            arrData = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrData(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)       'Set back the resultant DataSet values into xml Msg values
            FnUIEventRtnFuncs = arrData(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Execute Events
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    '''   User Defined Events
    '''   Execute Server Side Validations 
    '''   Set "Y" to False If Server Task Is Not There
    ''' </remarks>
    Function FnPageInitFuncs() As String
        Try
            ' Unlike the other round trips, FnAssignToDataset is not called here, so the dataset
            ' goes out as it already stands.
            FnChangeColValues("evDateTime", System.DateTime.Now.Date & "  " & System.DateTime.Now.TimeOfDay.ToString)
            Dim arrData As String()
            'Set DataSet Values into xml values
            arrData = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrData(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)       'Set back the resultant DataSet values into xml Msg values
            FnPageInitFuncs = arrData(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function


#Region "Execute Multiple Tasks"
    ''' <summary>
    ''' This Function Splits the Task Group(s)(Value) and Task(s)(FnName) by "|".
    ''' It Executes the Resultant Tasks And returns 2 Grid's TaskValues Or Single TaskGroup And Task Value... 
    ''' Based On Which case it is called.It Executes Parent Tasks And Child Tasks...
    ''' </summary>
    ''' <param name="Value">Holds Tasks</param>
    ''' <param name="FnName">Holds either Empty value or Function Name("ExecuteTasks")</param>
    ''' <returns>It Executes Parent Tasks(Child Page) And Child Tasks(Child Grid)</returns>
    ''' <remarks></remarks>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim iCnt As Integer
            Dim arr As String()
            ' VB Split on "" yields one empty element, so an empty list would still give one call
            ' with an empty name. FnExecuteTask avoids this by checking for "" first.
            arr = Split(Value, "|")
            For iCnt = 0 To arr.Length - 1
                ' With a function name, nothing runs here and the calls are only concatenated into
                ' the return value. Without one, each name is executed at once and the return
                ' value stays Nothing.
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & arr(iCnt) & "');"
                Else
                    'Calls executer server tasks
                    FnExeCuteServerTasks(arr(iCnt))
                End If
            Next
            Return FnSplitTaskGrp
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Execute Events
    ''' </summary>
    ''' <param name="IsFromPB">Holds Boolean Value</param>
    ''' <returns></returns>
    ''' <remarks>Execute Javascript User Defined Events</remarks>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' A missing value compares equal to "" in VB, so nothing is registered and no task
            ' runs when the server returns no task list.
            If ViewState("ScrTaskName") <> "" Then
                Dim Script As String
                ' Each task becomes one client call. For a task list "A|B" the block holds
                ' FnExecuteTasks('A');FnExecuteTasks('B'); inside a single script tag.
                Script = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' RegisterStartupScript keeps only the first script per key in a request. Calls
                ' with IsFromPB set use a separate key, so the two scripts cannot hide each other.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", Script)
                Else
                    RegisterStartupScript("DefaultExecuteTask", Script)
                End If
                ' The same list is walked a second time with an empty function name, which sends
                ' each task name to FnExeCuteServerTasks instead of building script. The client
                ' calls run only once the response reaches the browser, so these server-side calls
                ' come first.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()             '' 16.10.2007 for Mapping Data From Enterprise Cols into xml structures
            End If
        Catch
            Throw
        End Try
    End Function


    Function FnXMLforCaption() As String
        Try
            ' PageCtlName entries match the control and column names used on this page, including
            ' the trailing space in "Select ". A renamed field needs its entry renamed too, or it
            ' loses its caption.
            Return "<DETAIL>  <Table>    <PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctRealzAmt</PageCtlName>    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AMT</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRDID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>BRDID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table><Table>    <PageCtlName>FrmBrID</PageCtlName>    <PageCtlCaption>From Branch ID</PageCtlCaption>  </Table><Table>    <PageCtlName>ToBrID</PageCtlName>    <PageCtlCaption>To Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSAcctID</PageCtlName>    <PageCtlCaption>BRS Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BRSPrdId</PageCtlName>    <PageCtlCaption>BRS ProductID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CommAmt</PageCtlName>    <PageCtlCaption>Commission Amount</PageCtlCaption>  </Table> <Table>    <PageCtlName>Reason</PageCtlName>    <PageCtlCaption>Reason</PageCtlCaption>  </Table> <Table>    <PageCtlName>DrawnBnk</PageCtlName>    <PageCtlCaption>Drawn Bank </PageCtlCaption>  </Table>  <Table>    <PageCtlName>DrawnBr</PageCtlName>    <PageCtlCaption>Drawn Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdActDet</PageCtlName>    <PageCtlCaption>GrdActDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdStatUpd</PageCtlName>    <PageCtlCaption>GrdStatUpd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdValid</PageCtlName>    <PageCtlCaption>GridValid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>hdnaccdet</PageCtlName>    <PageCtlCaption>hdnaccdet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrAmt</PageCtlName>    <PageCtlCaption>Instrument Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrDepDt</PageCtlName>    <PageCtlCaption>Deposit Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrNo</PageCtlName>    <PageCtlCaption>Instrument No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrRealzAmt</PageCtlName>    <PageCtlCaption>InstrRealzAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStat</PageCtlName>    <PageCtlCaption>Instrument Status</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrStatDt</PageCtlName>    <PageCtlCaption>Instrument status Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrTypCd</PageCtlName>    <PageCtlCaption>Instrument Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstrumentDetails</PageCtlName>    <PageCtlCaption>InstrumentDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MultiSelect</PageCtlName>    <PageCtlCaption>MultiSelect</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NetTransAmt</PageCtlName>    <PageCtlCaption>NetTransAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpBrId</PageCtlName>    <PageCtlCaption>OpBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnID</PageCtlName>    <PageCtlCaption>Operation ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OthBnkChrg</PageCtlName>    <PageCtlCaption>Other Bank Charges</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Bills Receivable Status Updation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PRDID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RealAmt</PageCtlName>    <PageCtlCaption>RealAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Select </PageCtlName>    <PageCtlCaption>Select Records</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TransDate</PageCtlName>    <PageCtlCaption>Transaction Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>UptoDate</PageCtlName>    <PageCtlCaption>UptoDate</PageCtlCaption>  </Table><Table>    <PageCtlName>FromDate</PageCtlName>    <PageCtlCaption>FromDate</PageCtlCaption>  </Table><Table>    <PageCtlName>ToDate</PageCtlName>    <PageCtlCaption>ToDate</PageCtlCaption>  </Table> <Table>    <PageCtlName>ValueDate</PageCtlName>    <PageCtlCaption>ValueDate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>WaiveOthBnkChrg</PageCtlName>    <PageCtlCaption>WaiveOthBnkChrg</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Function to Execute the Tasks which are Fired from the Client Side
    ''' </summary>
    ''' <param name="TaskName">Name of the Task</param>
    ''' <returns>Returns the Result of the Functionality Executed</returns>
    ''' <remarks></remarks>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        ' A task name that matches no Case label passes through without action or error.
        Select Case TaskName
            Case Else
        End Select
    End Function

#End Region
End Class
