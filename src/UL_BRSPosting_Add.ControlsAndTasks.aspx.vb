' Holds the control-state and server round-trip routines of the UL_BRSPosting_Add page.
' FnShowNonKeyFlds drives the screen mode: it enables the key controls and the detail controls as
' opposites, styles the TTF lookup buttons to match, and then moves focus. Each round trip follows
' the same order: optionally FnAssignToDataset, stamp evDateTime, serialize dsFlds through
' objXmlMsg, send it to objOMan, load the reply back into dsFlds, and finally run FnExecuteTask on
' the returned evTaskName. FnClearDataset keeps a blank first row in each dsFlds table, and other
' code reads those rows by index 0. FnXMLforCaption supplies a fixed map from control names to
' captions.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Sql
Imports WELNONO.OM_BRS
Imports WELNONO.DataFilter
Imports System.Math

Partial Public Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Blanks every key input and its D-prefixed companion, TXTSelect and the GRDGrdStatUpd grid
    ''' together, so no key value from the previous entry stays on screen. Like the other untyped
    ''' Functions here it assigns no result, so callers get Nothing.
    ''' </summary>
    Public Function FnClearKeyCtls() ' To Clear the Key Controls Value
        Try
            DTXTBrID.Text = ""
            TXTBrID.Text = ""
            DTXTBRSPrdId.Text = ""
            TXTBRSPrdId.Text = ""
            DTXTBRSAcctID.Text = ""
            TXTBRSAcctID.Text = ""
            TTDInstrDepDt.Text = ""
            TXTSelect.Text = ""
            GRDGrdStatUpd.ClearGrid()
        Catch
            ' A bare Throw rethrows the same exception with its original stack trace, so this
            ' Try/Catch, like every one in this class, passes errors to the caller unchanged.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both IsChildPage branches behave the same way: focus goes to TTNCommAmt only while it is
    ''' enabled. That way focus is never placed on a control that FnEnableCtls has turned off.
    ''' FnShowNonKeyFlds calls this when the detail area is shown.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If TTNCommAmt.Enabled Then
                    SetFocus("TTNCommAmt")
                End If
            Else
                If TTNCommAmt.Enabled Then
                    SetFocus("TTNCommAmt")
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The Try block is empty, so calling this hook changes no control. FnShowNonKeyFlds still
    ''' calls it, and the other ParentFrm hooks, in a fixed order before the page's own controls.
    ''' </summary>
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets Enabled to the same value on every non-key detail control: the instrument labels, the
    ''' commission and realization inputs, the status combo, the waive checkbox, the dates, the
    ''' GRDGrdActDet grid and its account-link fields. FnShowNonKeyFlds passes the opposite value to
    ''' FnEnableKeyCtls, so the detail area and the key area are never editable together.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            Me.LBLInstrTypCd.Enabled = Enabled
            Me.LBLInstrNo.Enabled = Enabled
            Me.LBLInstrAmt.Enabled = Enabled
            Me.TTNCommAmt.Enabled = Enabled
            Me.CBOInstrStat.Enabled = Enabled
            Me.CHKWaiveOthBnkChrg.Enabled = Enabled
            Me.LBLNetTransAmt.Enabled = Enabled
            Me.TTDInstrStatDt.Enabled = Enabled
            Me.TTNInstrRealzAmt.Enabled = Enabled
            Me.LBLOthBnkChrg.Enabled = Enabled
            Me.LBLDrawnBnk.Enabled = Enabled
            Me.LBLDrawnBr.Enabled = Enabled
            Me.LBLBRDID_BRS_tBillsReceivDet.Enabled = Enabled
            Me.LBLInstrDt.Enabled = Enabled
            Me.GRDGrdActDet.Enabled = Enabled
            ' btnAddToGRDGrdActDet exposes Disabled rather than Enabled, so the flag is inverted
            ' here. Passing Enabled=True gives Disabled=False.
            Me.btnAddToGRDGrdActDet.Disabled = Not (Enabled)
            Me.LBLBRID_BRS_tInstrAcctLink.Enabled = Enabled
            Me.LBLPRDID.Enabled = Enabled
            Me.LBLAcctID.Enabled = Enabled
            Me.LBLAMT.Enabled = Enabled
            Me.TXTOprtnID.Enabled = Enabled
            Me.TXTAcctRealzAmt.Enabled = Enabled
            Me.MULRemarks.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Like the other empty-bodied hooks in this class, this only rethrows, and calling it leaves
    ''' every control unchanged.
    ''' </summary>
    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the key area: branch, product, account, deposit date, the TXTSelect field, the
    ''' GRDGrdStatUpd grid and its add button. FnShowNonKeyFlds calls this with Not ShwNonKeyflds,
    ''' so the key area is editable exactly when the detail area is not.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            Me.TXTBrID.Enabled = Enabled
            Me.TXTBRSPrdId.Enabled = Enabled
            Me.TXTBRSAcctID.Enabled = Enabled
            Me.TTDInstrDepDt.Enabled = Enabled
            Me.TXTSelect.Enabled = Enabled
            Me.GRDGrdStatUpd.Enabled = Enabled
            ' Same inversion as the detail add button: the HTML button takes Disabled, so
            ' Enabled=False yields Disabled=True.
            Me.btnAddToGRDGrdStatUpd.Disabled = Not (Enabled)
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the four TTF lookup buttons next to the key fields on or off. It also swaps their
    ''' CSS class so that how they look matches their state.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not (Enabled)
            TTFTXTBRSAcctID.Disabled = Not (Enabled)
            TTFTXTSelect.Disabled = Not (Enabled)
            TTFTXTBRSPrdId.Disabled = Not (Enabled)
            ' The Class attribute is removed before it is re-added. Each call therefore leaves
            ' exactly one class value on each button, whatever the previous call set.
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBRSAcctID.Attributes.Remove("Class")
            TTFTXTSelect.Attributes.Remove("Class")
            TTFTXTBRSPrdId.Attributes.Remove("Class")

            ' Example: Enabled=False makes each button Disabled=True with class finddisabled, and
            ' Enabled=True makes it Disabled=False with class find.
            If Enabled = True Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBRSAcctID.Attributes.Add("Class", "find")
                TTFTXTSelect.Attributes.Add("Class", "find")
                TTFTXTBRSPrdId.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSAcctID.Attributes.Add("Class", "finddisabled")
                TTFTXTSelect.Attributes.Add("Class", "finddisabled")
                TTFTXTBRSPrdId.Attributes.Add("Class", "finddisabled")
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
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only the set direction does anything. With SetXml True, the value of column CtlName in row 0
    ''' of table TableName is copied into the Hdnxml hidden field. With SetXml False, nothing
    ''' changes. Row 0 and the column must exist, or the lookup throws and the exception propagates.
    ''' FnClearDataset keeps row 0 present for the tables it handles.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resets dsFlds for a fresh entry. For each of BRS_tBillsReceivDet, TBLCONTROL,
    ''' BRS_tInstrAcctLink and TBLCONTROLDEF, it makes sure row 0 exists and then overwrites its
    ''' columns. Only row 0 is touched; any further rows keep their values.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim drowfindBRS_tBillsReceivDet, drowfindTBLCONTROL, drowBillsReceivDetRow, drowfindBRS_tInstrAcctLink, drowfindTBLCONTROLDEF, drowfindTBLOMTASK As DataRow

            ' When a table has no rows, a new empty row is added first. Without it, the Rows(0)
            ' access below would throw on an empty table.
            If (dsFlds.Tables("BRS_tBillsReceivDet").Rows.Count <= 0) Then
                drowfindBRS_tBillsReceivDet = dsFlds.Tables("BRS_tBillsReceivDet").NewRow
                dsFlds.Tables("BRS_tBillsReceivDet").Rows.Add(drowfindBRS_tBillsReceivDet)
            End If

            drowBillsReceivDetRow = dsFlds.Tables("BRS_tBillsReceivDet").Rows(0)
            drowBillsReceivDetRow("DBrID") = ""
            drowBillsReceivDetRow("BrID") = ""
            drowBillsReceivDetRow("DBRSPrdId") = ""
            drowBillsReceivDetRow("BRSPrdId") = ""
            drowBillsReceivDetRow("DBRSAcctID") = ""
            drowBillsReceivDetRow("BRSAcctID") = ""
            drowBillsReceivDetRow("InstrDepDt") = ""
            drowBillsReceivDetRow("JVNo") = ""
            drowBillsReceivDetRow("InstrTypCd") = ""
            drowBillsReceivDetRow("InstrNo") = ""
            drowBillsReceivDetRow("InstrAmt") = ""
            ' CommAmt and InstrRealzAmt are reset to 0 rather than to an empty string, unlike
            ' their neighbouring columns. The same applies to the two GridRecCnt columns in
            ' TBLCONTROL.
            drowBillsReceivDetRow("CommAmt") = 0
            drowBillsReceivDetRow("InstrStat") = ""
            drowBillsReceivDetRow("WaiveOthBnkChrg") = ""
            drowBillsReceivDetRow("NetTransAmt") = ""
            drowBillsReceivDetRow("InstrStatDt") = ""
            drowBillsReceivDetRow("InstrRealzAmt") = 0
            drowBillsReceivDetRow("OthBnkChrg") = ""
            drowBillsReceivDetRow("DrawnBnk") = ""
            drowBillsReceivDetRow("DrawnBr") = ""
            drowBillsReceivDetRow("BRDID_BRS_tBillsReceivDet") = ""
            drowBillsReceivDetRow("InstrDt") = ""

            ' Setting the variable to Nothing only drops the local reference; the row stays in its
            ' table.
            drowBillsReceivDetRow = Nothing
            If (dsFlds.Tables("TBLCONTROL").Rows.Count <= 0) Then
                drowfindTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drowfindTBLCONTROL)
            End If

            drowfindTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
            drowfindTBLCONTROL("hdnaccdet") = ""
            drowfindTBLCONTROL("Select") = ""
            drowfindTBLCONTROL("MultiSelect") = ""
            drowfindTBLCONTROL("OprBrID") = ""
            ' The grid XML, totals, deleted-row and record-count columns for GrdStatUpd and
            ' GrdActDet are reset together. This leaves both grids' stored state with no rows
            ' recorded.
            drowfindTBLCONTROL("GrdStatUpd_GrdXml") = ""
            drowfindTBLCONTROL("GrdStatUpd_TotXml") = ""
            drowfindTBLCONTROL("GrdStatUpd_DelRows") = ""
            drowfindTBLCONTROL("GrdStatUpd_GridRecCnt") = 0
            drowfindTBLCONTROL("OprType") = ""
            drowfindTBLCONTROL("OptnID") = ""
            drowfindTBLCONTROL("OptnName") = ""
            drowfindTBLCONTROL("GrdActDet_GrdXml") = ""
            drowfindTBLCONTROL("GrdActDet_TotXml") = ""
            drowfindTBLCONTROL("GrdActDet_DelRows") = ""
            drowfindTBLCONTROL("GrdActDet_GridRecCnt") = 0
            drowfindTBLCONTROL("OptnType") = ""
            drowfindTBLCONTROL("PrdType") = ""
            drowfindTBLCONTROL("OprtngBrID") = ""
            drowfindTBLCONTROL = Nothing
            If (dsFlds.Tables("BRS_tInstrAcctLink").Rows.Count <= 0) Then
                drowfindBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").NewRow
                dsFlds.Tables("BRS_tInstrAcctLink").Rows.Add(drowfindBRS_tInstrAcctLink)
            End If

            drowfindBRS_tInstrAcctLink = dsFlds.Tables("BRS_tInstrAcctLink").Rows(0)
            drowfindBRS_tInstrAcctLink("BRID_BRS_tInstrAcctLink") = ""
            drowfindBRS_tInstrAcctLink("PRDID") = ""
            drowfindBRS_tInstrAcctLink("AcctID") = ""
            drowfindBRS_tInstrAcctLink("AMT") = ""
            drowfindBRS_tInstrAcctLink("OprtnID") = ""
            drowfindBRS_tInstrAcctLink("AcctRealzAmt") = ""
            drowfindBRS_tInstrAcctLink("Remarks") = ""
            drowfindBRS_tInstrAcctLink("BRDID") = ""

            drowfindBRS_tInstrAcctLink = Nothing
            If (dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0) Then
                drowfindTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drowfindTBLCONTROLDEF)
            End If

            drowfindTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drowfindTBLCONTROLDEF("HDU_PK_ID") = ""
            drowfindTBLCONTROLDEF("URL") = ""
            drowfindTBLCONTROLDEF("DynTlBrChange") = ""
            drowfindTBLCONTROLDEF("DisableAll") = ""
            drowfindTBLCONTROLDEF = Nothing
            ' TBLOMTASK only gets its row guaranteed here. Its values are left to
            ' ProcClearOMTaskDS, which receives the whole dataset.
            If (dsFlds.Tables("TBLOMTASK").Rows.Count <= 0) Then
                drowfindTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drowfindTBLOMTASK)
            End If

            Call ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the screen between key entry and detail entry. It calls the ParentFrm hooks first,
    ''' then the page's own control groups, then sets focus if asked. Example: with
    ''' ShwNonKeyflds=True on a non-child page, the detail controls are enabled, the key controls
    ''' are disabled, the lookup buttons get finddisabled, and focus goes to TTNCommAmt.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page, every ParentFrm hook receives False, whatever ShwNonKeyflds is.
            ' Otherwise the parent detail hooks follow ShwNonKeyflds and the parent key hooks get
            ' its opposite.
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

            ' IsSetFocus defaults to True. Passing False toggles the controls but leaves focus
            ' where it was.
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
    ''' Key-mode counterpart of FnFocusToFirstCtl. Both IsChildPage branches focus TXTBrID, and only
    ''' while it is enabled.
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

    ''' <summary>
    ''' Sends the page data to objOMan through FnSetToDB and returns the first element of the reply.
    ''' The order matters: FnAssignToDataset runs before serialization, the evDateTime stamp is set
    ''' before the XML is built, and FnExecuteTask runs only after the reply has been loaded back
    ''' into dsFlds.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim StrXMLSpltErr() As String

            FnAssignToDataset()
            ' evDateTime is the date formatted with Global_asax.DateFormat, then two spaces, then
            ' Now.TimeOfDay.ToString. That last part is hours, minutes and seconds, plus
            ' fractional seconds when they are nonzero.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            ' FnSetToDB must return at least two elements. Element 1 is parsed back into dsFlds on
            ' the next line, and element 0 becomes this function's result; a shorter array throws
            ' IndexOutOfRangeException.
            StrXMLSpltErr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrXMLSpltErr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrXMLSpltErr(0)
            ' This runs after FuncGetXMLString, so evTaskName is read from the dataset as the
            ' server returned it, not as it was sent.
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the same sequence as FnExecuteValues and makes the same FnSetToDB call, so the server
    ''' sees the same request shape for both. Only the function name by which the page calls it
    ''' differs.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim StrXMLSpltErr() As String

            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            StrXMLSpltErr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrXMLSpltErr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrXMLSpltErr(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same round trip, but sent through FnCallFrmUIEvent with the name of the control and the
    ''' event that triggered it, so the server can react to that specific UI event. Element 0 of the
    ''' reply is returned as the string result.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim StrXMLSpltErr() As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            StrXMLSpltErr = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrXMLSpltErr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrXMLSpltErr(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other round trips, this does not call FnAssignToDataset first. The FnInitPage
    ''' request therefore carries whatever dsFlds already holds, plus the fresh evDateTime stamp.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim StrXMLSpltErr() As String

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            StrXMLSpltErr = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrXMLSpltErr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrXMLSpltErr(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a "|"-separated task list and handles it in one of two ways. With a function name, it
    ''' builds one JavaScript call per part: for example, Value "A|B" with FnName "FnExecuteTasks"
    ''' returns "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty FnName, it passes each
    ''' part to FnExeCuteServerTasks and builds no string.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim ArrRtn() As String
            ArrRtn = Split(Value, "|")

            For i As Integer = 0 To ArrRtn.Length - 1
                If FnName <> "" Then
                    ' The return variable starts as Nothing, and & treats Nothing as an empty
                    ' string, so the first part needs no special case. Each part is placed between
                    ' single quotes as is, without escaping.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & ArrRtn(i) & "');"
                Else
                    FnExeCuteServerTasks(ArrRtn(i))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the evTaskName column into work. The list is stored in ViewState, emitted once as
    ''' client script, and then passed through the server-side task path.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim StrtName As String
            ' Keeping the list in ViewState("ScrTaskName") makes it survive the postback. If
            ' evTaskName is empty, or compares equal to "" under Option Strict Off, no script is
            ' registered and the storage step is skipped.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                StrtName = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' RegisterStartupScript keeps only the first script per key in a request. Using
                ' DefaultExecuteTask when IsFromPB is True lets that script appear alongside one
                ' registered under ExecuteTask.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", StrtName)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrtName)
                End If
                ' The same task list is walked a second time with an empty function name. That
                ' pass sends each task to FnExeCuteServerTasks before AsgnEntColintoStorage runs.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnXMLforCaption() As String
        'Created For Multilingual Support
        Try
            ' Each Table element pairs a PageCtlName with its PageCtlCaption, and most captions
            ' simply repeat the name. The exceptions are BrID, BRSAcctID, BRSPrdId, InstrDepDt,
            ' PGCaption and Select, plus BRDID_BRS_tBillsReceivDet and BRID_BRS_tInstrAcctLink,
            ' whose captions drop the table suffix. A new captioned control needs its own Table
            ' element here.
            FnXMLforCaption = "<DETAIL>" &
                                "  <Table>" &
                                "    <PageCtlName>AccountDetails</PageCtlName>" &
                                "    <PageCtlCaption>AccountDetails</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>AcctID</PageCtlName>" &
                                "    <PageCtlCaption>AcctID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>AcctRealzAmt</PageCtlName>" &
                                "    <PageCtlCaption>AcctRealzAmt</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>AMT</PageCtlName>" &
                                "    <PageCtlCaption>AMT</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>BRDID</PageCtlName>" &
                                "    <PageCtlCaption>BRDID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>BRDID_BRS_tBillsReceivDet</PageCtlName>" &
                                "    <PageCtlCaption>BRDID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>BrID</PageCtlName>" &
                                "    <PageCtlCaption>Branch ID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>BRID_BRS_tInstrAcctLink</PageCtlName>" &
                                "    <PageCtlCaption>BRID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>BRSAcctID</PageCtlName>" &
                                "    <PageCtlCaption>BRS Account ID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>BRSPrdId</PageCtlName>" &
                                "    <PageCtlCaption>BRS Product ID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>CommAmt</PageCtlName>" &
                                "    <PageCtlCaption>CommAmt</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>DrawnBnk</PageCtlName>" &
                                "    <PageCtlCaption>DrawnBnk</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>DrawnBr</PageCtlName>" &
                                "    <PageCtlCaption>DrawnBr</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>GrdActDet</PageCtlName>" &
                                "    <PageCtlCaption>GrdActDet</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>GrdStatUpd</PageCtlName>" &
                                "    <PageCtlCaption>GrdStatUpd</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>hdnaccdet</PageCtlName>" &
                                "    <PageCtlCaption>hdnaccdet</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrAmt</PageCtlName>" &
                                "    <PageCtlCaption>InstrAmt</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrDepDt</PageCtlName>" &
                                "    <PageCtlCaption>Busn Date</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrDt</PageCtlName>" &
                                "    <PageCtlCaption>InstrDt</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrNo</PageCtlName>" &
                                "    <PageCtlCaption>InstrNo</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrRealzAmt</PageCtlName>" &
                                "    <PageCtlCaption>InstrRealzAmt</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrStat</PageCtlName>" &
                                "    <PageCtlCaption>InstrStat</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrStatDt</PageCtlName>" &
                                "    <PageCtlCaption>InstrStatDt</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrTypCd</PageCtlName>" &
                                "    <PageCtlCaption>InstrTypCd</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>InstrumentDetails</PageCtlName>" &
                                "    <PageCtlCaption>InstrumentDetails</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>JVNo</PageCtlName>" &
                                "    <PageCtlCaption>JVNo</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>MultiSelect</PageCtlName>" &
                                "    <PageCtlCaption>MultiSelect</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>NetTransAmt</PageCtlName>" &
                                "    <PageCtlCaption>NetTransAmt</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OprBrID</PageCtlName>" &
                                "    <PageCtlCaption>OprBrID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OprtngBrID</PageCtlName>" &
                                "    <PageCtlCaption>OprtngBrID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OprtnID</PageCtlName>" &
                                "    <PageCtlCaption>OprtnID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OprType</PageCtlName>" &
                                "    <PageCtlCaption>OprType</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OptnID</PageCtlName>" &
                                "    <PageCtlCaption>OptnID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OptnName</PageCtlName>" &
                                "    <PageCtlCaption>OptnName</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OptnType</PageCtlName>" &
                                "    <PageCtlCaption>OptnType</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>OthBnkChrg</PageCtlName>" &
                                "    <PageCtlCaption>OthBnkChrg</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>PGCaption</PageCtlName>" &
                                "    <PageCtlCaption>BRS Posting</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>PRDID</PageCtlName>" &
                                "    <PageCtlCaption>PRDID</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>PrdType</PageCtlName>" &
                                "    <PageCtlCaption>PrdType</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>Remarks</PageCtlName>" &
                                "    <PageCtlCaption>Remarks</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>Select</PageCtlName>" &
                                "    <PageCtlCaption>Select Records</PageCtlCaption>" &
                                "  </Table>" &
                                "  <Table>" &
                                "    <PageCtlName>WaiveOthBnkChrg</PageCtlName>" &
                                "    <PageCtlCaption>WaiveOthBnkChrg</PageCtlCaption>" &
                                "  </Table>" &
                                "</DETAIL>"
        Catch
            ' The concatenation cannot realistically fail, so this rethrow only keeps the method
            ' in line with the class-wide pattern.
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Receives one task name at a time from the server-side pass of FnSplitTaskGrp. It has no
    ''' statements, so that pass leaves both the page and dsFlds unchanged.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function

End Class
