Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class UL_BillColnEntry_Add
    Inherits System.Web.UI.Page

    '--------------------------------------------------------------------
    'Table(s) Used          : BRS_tBillColnDet (an outward bill for collection)
    'Purpose                : Add/Edit/Delete/View of an outward bill for collection
    '--------------------------------------------------------------------

#Region "Dataset Functions"
    '----------------------------------------------------------------------------------------------
    'Purpose                :  Initializes dataset with column names
    '----------------------------------------------------------------------------------------------
    Public Function FnInitDataset()
        ' Builds dsFlds anew with three tables, each holding exactly one blank row. Every other
        ' dataset method here reads and writes only row 0 of these tables. Calling this again
        ' replaces the whole DataSet, so any values already held in dsFlds are dropped.
        Try
            Dim drwNew As DataRow
            Dim cols As DataColumnCollection

            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            ''##########################################################################################
            ''BRS_tBillColnDet: one column per data control; D<col> holds a lookup's description
            ''##########################################################################################
            dsFlds.Tables.Add("BRS_tBillColnDet")
            ' The row is added before its columns exist. Columns added afterwards still appear on
            ' that row, but they hold DBNull until something is assigned. This is why
            ' FnRetriveFromDs sends every item through FnChkDBNull.
            drwNew = dsFlds.Tables("BRS_tBillColnDet").NewRow()
            dsFlds.Tables("BRS_tBillColnDet").Rows.Add(drwNew)

            cols = dsFlds.Tables("BRS_tBillColnDet").Columns
            With cols
                ' Every column is a String, dates and amounts included, so control text goes into
                ' the row and back out unconverted. The names here are the keys used by
                ' FnAssignToDataset, FnRetriveFromDs and FnClearDataset. A column renamed or added
                ' here must match in all three.
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("BCID", Type.GetType("System.String"))
                .Add("DPrdID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("DAcctID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("DraweeName", Type.GetType("System.String"))
                .Add("DraweeBnk", Type.GetType("System.String"))
                .Add("DraweeBr", Type.GetType("System.String"))
                .Add("BnkAddr1", Type.GetType("System.String"))
                .Add("BnkAddr2", Type.GetType("System.String"))
                .Add("BnkPinCode", Type.GetType("System.String"))
                .Add("InstrNo", Type.GetType("System.String"))
                .Add("InstrDt", Type.GetType("System.String"))
                .Add("InstrAmt", Type.GetType("System.String"))
                .Add("Tenure", Type.GetType("System.String"))
                .Add("DueDt", Type.GetType("System.String"))
                .Add("LRNo", Type.GetType("System.String"))
                .Add("LRDt", Type.GetType("System.String"))
                .Add("TransOprName", Type.GetType("System.String"))
                .Add("Condition", Type.GetType("System.String"))
                .Add("Narration", Type.GetType("System.String"))
                .Add("Purpose", Type.GetType("System.String"))
                .Add("RealizedAmt", Type.GetType("System.String"))
                .Add("RealizedDt", Type.GetType("System.String"))
                .Add("CommissionAmt", Type.GetType("System.String"))
            End With

            ' TBLCONTROLDEF has one column per hidden field on the page (HDN_HDU_PK_ID, HDN_URL,
            ' HDNDynTlBrChange, HDNDisableAll). FnAssignToDataset copies those fields into the
            ' row, and FnRetriveFromDs copies them back.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            drwNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwNew)

            cols = dsFlds.Tables("TBLCONTROLDEF").Columns
            With cols
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                'Disable All fields
                .Add("DisableAll", Type.GetType("System.String"))
            End With

            ' TBLOMTASK gets one blank row and seven String columns. The same dataset is then
            ' passed to ProcClearOMTaskDS and FnGetOMTaskGroup.
            dsFlds.Tables.Add("TBLOMTASK")
            drwNew = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(drwNew)

            cols = dsFlds.Tables("TBLOMTASK").Columns
            With cols
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    '----------------------------------------------------------------------------------------------
    'Purpose                :  Assigns the values from the aspx page to the dataset
    '----------------------------------------------------------------------------------------------
    Public Function FnAssignToDataset()
        ' Copies the current control values into row 0 of each table. A table with no rows first
        ' gets one, so this works even if the rows were removed. It still needs the three tables
        ' to exist: Tables(name) returns Nothing for an unknown name, and the next member access
        ' then throws.
        Try
            Dim drKey As DataRow
            If dsFlds.Tables("BRS_tBillColnDet").Rows.Count <= 0 Then
                drKey = dsFlds.Tables("BRS_tBillColnDet").NewRow()
                dsFlds.Tables("BRS_tBillColnDet").Rows.Add(drKey)
            End If
            With dsFlds.Tables("BRS_tBillColnDet").Rows(0)
                ' Each DTXT description is stored next to its id (DBrID with BrID, DPrdID with
                ' PrdID, DAcctID with AcctID). This lets FnRetriveFromDs restore the description
                ' text together with the id.
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("BCID") = TXTBCID.Text.ToString
                .Item("DPrdID") = DTXTPrdID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("DraweeName") = TXTDraweeName.Text.ToString
                .Item("DraweeBnk") = TXTDraweeBnk.Text.ToString
                .Item("DraweeBr") = TXTDraweeBr.Text.ToString
                .Item("BnkAddr1") = TXTBnkAddr1.Text.ToString
                .Item("BnkAddr2") = TXTBnkAddr2.Text.ToString
                .Item("BnkPinCode") = TXTBnkPinCode.Text.ToString
                .Item("InstrNo") = TXTInstrNo.Text.ToString
                .Item("InstrDt") = TTDInstrDt.Text.ToString
                .Item("InstrAmt") = TTNInstrAmt.Text.ToString
                ' SelectedValue is "" while the list is empty or on <Select>.
                .Item("Tenure") = CBOTenure.SelectedValue.ToString
                .Item("DueDt") = TTDDueDt.Text.ToString
                .Item("LRNo") = TXTLRNo.Text.ToString
                .Item("LRDt") = TTDLRDt.Text.ToString
                .Item("TransOprName") = TXTTransOprName.Text.ToString
                .Item("Condition") = MULCondition.Text.ToString
                .Item("Narration") = MULNarration.Text.ToString
                .Item("Purpose") = TXTPurpose.Text.ToString
                .Item("RealizedAmt") = TTNRealizedAmt.Text.ToString
                .Item("RealizedDt") = TTDRealizedDt.Text.ToString
                .Item("CommissionAmt") = TTNCommissionAmt.Text.ToString
            End With

            Dim drControlDef As DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drControlDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' An empty hidden field gives "" here, never DBNull. After this call, therefore,
                ' no column of this row holds DBNull.
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HDNDynTlBrChange.Value.ToString
                'Disable All fields
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With

            Dim drOmTask As DataRow
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drOmTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOmTask)
            End If
            ' The task table gets only its row here; unlike the other two tables, no control
            ' values are copied into it. The whole dataset is then handed to ProcClearOMTaskDS,
            ' after the page values are already stored.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    '----------------------------------------------------------------------------------------------
    'Purpose                :  Shows the dataset values in the page controls
    '----------------------------------------------------------------------------------------------
    Public Function FnRetriveFromDs()
        ' Mirror of FnAssignToDataset: each control receives the column of the same name. A field
        ' added to the page needs a line in both methods, and for entry fields also in FnClearCtls
        ' and FnEnableCtls.
        Try
            ' These four status texts come from FnRtnColValue with ev-prefixed names, not from
            ' dsFlds. So they are refreshed even when the detail row is blank.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim dr_BRS_tBillColnDet As DataRow
            ' If the row is missing, a new blank one is added. Its columns are all DBNull, so
            ' every control below is set from FnChkDBNull applied to DBNull.
            If dsFlds.Tables("BRS_tBillColnDet").Rows.Count <= 0 Then
                dr_BRS_tBillColnDet = dsFlds.Tables("BRS_tBillColnDet").NewRow()
                dsFlds.Tables("BRS_tBillColnDet").Rows.Add(dr_BRS_tBillColnDet)
            End If
            With dsFlds.Tables("BRS_tBillColnDet").Rows(0)
                ' FnChkDBNull is called with "String" for every column. Columns read before any
                ' assignment still hold DBNull, for example right after FnInitDataset.
                DTXTBrID.Text = FnChkDBNull(.Item("DBrID"), "String")
                TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
                TXTBCID.Text = FnChkDBNull(.Item("BCID"), "String")
                DTXTPrdID.Text = FnChkDBNull(.Item("DPrdID"), "String")
                TXTPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                DTXTAcctID.Text = FnChkDBNull(.Item("DAcctID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                TXTDraweeName.Text = FnChkDBNull(.Item("DraweeName"), "String")
                TXTDraweeBnk.Text = FnChkDBNull(.Item("DraweeBnk"), "String")
                TXTDraweeBr.Text = FnChkDBNull(.Item("DraweeBr"), "String")
                TXTBnkAddr1.Text = FnChkDBNull(.Item("BnkAddr1"), "String")
                TXTBnkAddr2.Text = FnChkDBNull(.Item("BnkAddr2"), "String")
                TXTBnkPinCode.Text = FnChkDBNull(.Item("BnkPinCode"), "String")
                TXTInstrNo.Text = FnChkDBNull(.Item("InstrNo"), "String")
                TTDInstrDt.Text = FnChkDBNull(.Item("InstrDt"), "String")
                TTNInstrAmt.Text = FnChkDBNull(.Item("InstrAmt"), "String")
                ' A tenure that is not an item of the list leaves <Select> chosen.
                CBOTenure.ClearSelection()
                ' ClearSelection just above runs first, so after this lookup at most one item is
                ' marked selected. FindByValue needs an exact match on the item value. For
                ' example, a stored tenure of "" or of a value not in the list finds Nothing and
                ' leaves the selection cleared.
                Dim itmTenure As ListItem = CBOTenure.Items.FindByValue(FnChkDBNull(.Item("Tenure"), "String"))
                If Not itmTenure Is Nothing Then itmTenure.Selected = True
                TTDDueDt.Text = FnChkDBNull(.Item("DueDt"), "String")
                TXTLRNo.Text = FnChkDBNull(.Item("LRNo"), "String")
                TTDLRDt.Text = FnChkDBNull(.Item("LRDt"), "String")
                TXTTransOprName.Text = FnChkDBNull(.Item("TransOprName"), "String")
                MULCondition.Text = FnChkDBNull(.Item("Condition"), "String")
                MULNarration.Text = FnChkDBNull(.Item("Narration"), "String")
                TXTPurpose.Text = FnChkDBNull(.Item("Purpose"), "String")
                TTNRealizedAmt.Text = FnChkDBNull(.Item("RealizedAmt"), "String")
                TTDRealizedDt.Text = FnChkDBNull(.Item("RealizedDt"), "String")
                TTNCommissionAmt.Text = FnChkDBNull(.Item("CommissionAmt"), "String")
            End With

            Dim dr_TBLCONTROLDEF As DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dr_TBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr_TBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HDNDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With

            Dim dr_TBLOMTASK As DataRow
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dr_TBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr_TBLOMTASK)
            End If
            ' The row is created before FnGetOMTaskGroup runs, so that call always receives a task
            ' table with at least one row.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Blanks row 0 of every table; an empty table first gets its row.
    ''' </summary>
    Public Function FnClearDataset()
        ' The detail table is blanked by looping over its Columns, so a column added in
        ' FnInitDataset is cleared automatically. TBLCONTROLDEF lists its four columns by name, so
        ' a column added there must also be added below. Values become "" rather than DBNull.
        Try
            Dim RowDet As DataRow
            Dim RowCtlDef As DataRow
            Dim RowTask As DataRow
            Dim colDet As DataColumn
            If dsFlds.Tables("BRS_tBillColnDet").Rows.Count <= 0 Then
                RowDet = dsFlds.Tables("BRS_tBillColnDet").NewRow()
                dsFlds.Tables("BRS_tBillColnDet").Rows.Add(RowDet)
            End If
            ' Sets each column by name on row 0. With the 27 detail columns this writes 27 empty
            ' strings, including the DBrID, DPrdID and DAcctID descriptions.
            For Each colDet In dsFlds.Tables("BRS_tBillColnDet").Columns
                dsFlds.Tables("BRS_tBillColnDet").Rows(0).Item(colDet.ColumnName) = ""
            Next

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                RowCtlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(RowCtlDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' As in FnAssignToDataset, the task table only gets its row ensured here; its reset is
            ' left to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                RowTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(RowTask)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Form Control Functions"

    Public Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears every non-key field and the hidden definition fields.
    ''' </summary>
    Public Function FnClearCtls()
        ' Leaves TXTBrID, DTXTBrID and TXTBCID as they are; FnClearKeyCtls clears those. A full
        ' reset of the form needs both calls. The DTXTPrdID and DTXTAcctID descriptions are
        ' cleared here, together with their ids.
        Try
            DTXTPrdID.Text = ""
            TXTPrdID.Text = ""
            DTXTAcctID.Text = ""
            TXTAcctID.Text = ""
            TXTDraweeName.Text = ""
            TXTDraweeBnk.Text = ""
            TXTDraweeBr.Text = ""
            TXTBnkAddr1.Text = ""
            TXTBnkAddr2.Text = ""
            TXTBnkPinCode.Text = ""
            TXTInstrNo.Text = ""
            TTDInstrDt.Text = ""
            TTNInstrAmt.Text = ""
            CBOTenure.ClearSelection()
            TTDDueDt.Text = ""
            TXTLRNo.Text = ""
            TTDLRDt.Text = ""
            TXTTransOprName.Text = ""
            MULCondition.Text = ""
            MULNarration.Text = ""
            TXTPurpose.Text = ""
            TTNRealizedAmt.Text = ""
            TTDRealizedDt.Text = ""
            TTNCommissionAmt.Text = ""
            ' The four hidden definition fields are also cleared here. The next FnAssignToDataset
            ' therefore stores "" in every TBLCONTROLDEF column.
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HDNDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears both key fields (branch and OBC id) and the branch description.
    ''' </summary>
    Public Function FnClearKeyCtls()
        ' Clears the key text boxes and the branch description. The non-key fields and hidden
        ' fields are untouched, so a caller that wants a blank form also calls FnClearCtls.
        Try
            TXTBrID.Text = ""
            DTXTBrID.Text = ""
            TXTBCID.Text = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' SetFocus takes the control id. Focus is requested only while TXTPrdID is enabled, so after
    ''' FnEnableCtls(False) no focus call is made.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage = True Then
                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")
            Else
                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the non-key entry fields; the DTXT descriptions are not touched.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        ' Only the enabled state changes; values stay as they are. The key boxes TXTBrID and
        ' TXTBCID are switched by FnEnableKeyCtls. The find controls for PrdID, AcctID, DraweeBnk
        ' and BnkPinCode are switched by FnEnableSubCtls. Locking a field fully may therefore need
        ' more than one of these calls.
        Try
            TXTPrdID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
            TXTDraweeName.Enabled = Enabled
            TXTDraweeBnk.Enabled = Enabled
            TXTDraweeBr.Enabled = Enabled
            TXTBnkAddr1.Enabled = Enabled
            TXTBnkAddr2.Enabled = Enabled
            TXTBnkPinCode.Enabled = Enabled
            TXTInstrNo.Enabled = Enabled
            TTDInstrDt.Enabled = Enabled
            TTNInstrAmt.Enabled = Enabled
            CBOTenure.Enabled = Enabled
            TTDDueDt.Enabled = Enabled
            TXTLRNo.Enabled = Enabled
            TTDLRDt.Enabled = Enabled
            TXTTransOprName.Enabled = Enabled
            MULCondition.Enabled = Enabled
            MULNarration.Enabled = Enabled
            TXTPurpose.Enabled = Enabled
            TTNRealizedAmt.Enabled = Enabled
            TTDRealizedDt.Enabled = Enabled
            TTNCommissionAmt.Enabled = Enabled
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

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            ' Switches only the two key text boxes. Their find controls TTFTXTBrID and TTFTXTBCID
            ' follow separately through FnEnableSubKeyCtls.
            TXTBrID.Enabled = Enabled
            TXTBCID.Enabled = Enabled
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

    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            ' Disabled and the "find"/"finddisabled" class go together.
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTBCID.Disabled = Not Enabled
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTBCID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTBCID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTBCID.Attributes.Add("Class", "finddisabled")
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
            ' Same pattern as FnEnableSubKeyCtls, applied to the four non-key find controls. Entry
            ' fields without a find control (such as DraweeName or the date and amount boxes) are
            ' handled only by FnEnableCtls.
            TTFTXTPrdID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled
            TTFTXTDraweeBnk.Disabled = Not Enabled
            TTFTXTBnkPinCode.Disabled = Not Enabled

            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTXTAcctID.Attributes.Remove("Class")
            TTFTXTDraweeBnk.Attributes.Remove("Class")
            TTFTXTBnkPinCode.Attributes.Remove("Class")
            ' For example, Enabled = False gives each of the four controls Disabled = True and
            ' class "finddisabled". Enabled = True gives Disabled = False and class "find".
            If Enabled Then
                TTFTXTPrdID.Attributes.Add("Class", "find")
                TTFTXTAcctID.Attributes.Add("Class", "find")
                TTFTXTDraweeBnk.Attributes.Add("Class", "find")
                TTFTXTBnkPinCode.Attributes.Add("Class", "find")
            Else
                TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
                TTFTXTDraweeBnk.Attributes.Add("Class", "finddisabled")
                TTFTXTBnkPinCode.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
