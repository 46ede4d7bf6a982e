Imports System.IO

Namespace BRS_OM
    ''' <summary>
    ''' Object manager of Bills Receivable Status Updation (UL_BRSBilRecStatUpd_Add and its View):
    ''' N lists the deposited, pending bills of a BRS account dated up to a date; each row takes a
    ''' status (Realised, Returned), commission, bank charges and waive flag, and a realised bill's
    ''' net amount is split to accounts in the GRDGrdActDet grid. The update is the record
    ''' (BRS_tRecStatRun, rows in BRS_tRecStatRunDtl, splits in BRS_tRecStatRunSplit); authorising
    ''' it writes the statuses, amounts and splits to the bills.
    ''' </summary>
    Public Class OM_BillsRecStat
        Inherits OM_Record

        ''' <summary>
        ''' BRS_tRecStatRun is the header table of an update.
        ''' </summary>
        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tRecStatRun"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                ' An update is named by branch, BRS period, BRS account and the date the bills are
                ' dated up to.
                Return New String() {"BrID", "BRSPrdId", "BRSAcctID", "UptoDate"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                ' Index 0 is the bills grid, kept as DataGrid1 and built by FnSetStatGrid. Index 1
                ' is the account splits grid, with the page grid name ITEMDET.
                Return New String()() {New String() {"TBLCONTROL", "DataGrid1", "BRS_tRecStatRunDtl"}, _
                    New String() {"TBLCONTROL", "GrdActDet_GrdXml", "BRS_tRecStatRunSplit", "ITEMDET"}}
            End Get
        End Property

        Protected Overrides ReadOnly Property blnByScreen As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>The branch (and company or date) condition of the bills listed.</summary>
        Protected Overridable Function FnBillFilter(ByVal LstParams As List(Of Object)) As String
            ' The base filter adds the branch parameter to the caller's list and returns its
            ' condition. An override can add other parameters and conditions the same way.
            LstParams.AddRange({"@BrID", FnFldVal("BrID")})
            Return " AND BrID = @BrID"
        End Function

#Region "Rules"
        Protected Overrides Function FnOnNew() As String
            Try
                ' ValueDate becomes every listed bill's default status date (or '' when it is
                ' null).
                Dim LstParams As New List(Of Object)({"@Prd", FnFldVal("BRSPrdId"), "@Acct", FnFldVal("BRSAcctID"), "@Upto", FnFldVal("UptoDate"), "@StatDt", FnFldVal("ValueDate")})
                ' A deposited bill is one whose Deposited flag is set and not 'N'; null counts as
                ' 'N'. Rows start with a blank status, zero commission and charges, waive 'N', and
                ' realised and net amounts equal to the bill amount.
                Dim dtBills As DataTable = ObjWELNONO.FnGetDataTable("SELECT BRDID, InstrNo, InstrTypCd, DrawnBnk, DrawnBr, InstrAmt, IFNULL(InstrDepDt, '') AS InstrDepDt, " & _
                    "'' AS Instrstat, IFNULL(@StatDt, '') AS InstrStatDt, '0' AS CommAmt, '0' AS BankCharges, 'N' AS WaiveOthBnkChrg, InstrAmt AS InstrRealzAmt, " & _
                    "InstrAmt AS NetTransAmt, '' AS Reason FROM BRS_tBillsReceivDet WHERE RecStatus = 'A' AND IFNULL(Deposited, 'N') <> 'N' AND InstrStat = 'Pending' " & _
                    "AND BRSPrdId = @Prd AND BRSAcctID = @Acct AND InstrDt <= @Upto" & FnBillFilter(LstParams) & " ORDER BY InstrDt, BRDID", LstParams.ToArray)
                If dtBills.Rows.Count = 0 Then Return "No deposited bills of this account up to this date."
                ' This builds the bills grid together with the bills' current account links.
                FnSetStatGrid(dtBills)
                ' The splits grid starts with no rows.
                FnDsRow("TBLCONTROL")("GrdActDet_GrdXml") = FnGridXml(FnEmptyGrid(ArrGrids(1)), ArrGrids(1))
                Return ""
            Catch
                Throw
            End Try
        End Function

        Protected Overrides Sub FnAfterLoad(ByVal StrStatus As String)
            ' The stored rows go through the same builder, so a loaded update shows the bills'
            ' current account links.
            FnSetStatGrid(FnGridRows(ArrGrids(0)))
        End Sub

        ''' <summary>A status needs a commission within the bill's amount; a realised bill's accounts add up to its net amount.</summary>
        Protected Overrides Function FnValidate() As String
            Try
                ' Rows left with a blank status are ignored.
                Dim ArrMarked() As DataRow = FnGridRows(ArrGrids(0)).Select("Instrstat IN ('Realised', 'Returned')")
                If ArrMarked.Length = 0 Then Return "Set the status of at least one bill."
                Dim dtSplit As DataTable = FnGridRows(ArrGrids(1))
                For Each rowBill As DataRow In ArrMarked
                    ' Val reads text that is not a number as 0. A commission of 0 up to the full
                    ' bill amount passes.
                    If Val(rowBill("CommAmt")) < 0 OrElse Val(rowBill("CommAmt")) > Val(rowBill("InstrAmt")) Then
                        Return "The commission of bill " & CStr(rowBill("BRDID")) & " must lie between 0 and its amount."
                    End If
                    If CStr(rowBill("Instrstat")) <> "Realised" Then Continue For
                    Dim DecSplit As Decimal = 0
                    ' When the split grid has no BRDID column, the sum stays 0. A realised bill
                    ' with a nonzero net amount then fails.
                    If dtSplit.Columns.Contains("BRDID_BRS_tInstrAcctLink") Then
                        ' Quotes are stripped so the filter expression stays well formed.
                        DecSplit = dtSplit.Select("BRDID_BRS_tInstrAcctLink = '" & CStr(rowBill("BRDID")).Replace("'", "") & "'").Sum(Function(r) CDec(Val(r("AMT"))))
                    End If
                    ' With net 1000 and splits of 600 and 300, the sum is 900, so the bill is
                    ' refused.
                    If DecSplit <> CDec(Val(rowBill("NetTransAmt"))) Then
                        Return "The accounts of bill " & CStr(rowBill("BRDID")) & " add up to " & DecSplit.ToString("0.00") & ", not to its net amount " & CDec(Val(rowBill("NetTransAmt"))).ToString("0.00") & "."
                    End If
                Next
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>Authorising writes each updated bill's status and amounts, and a realised bill's accounts.</summary>
        Protected Overrides Sub FnBeforeStatus(ByVal StrTag As String)
            Try
                ' Only authorising ("A") writes to the bills; other tags change nothing here.
                If StrTag <> "A" Then Exit Sub
                ' Only the pending detail rows with a status are written.
                For Each rowBill As DataRow In FnPendingRows("BRS_tRecStatRunDtl", " AND Instrstat IN ('Realised', 'Returned')").Rows
                    Dim blnRealised As Boolean = (CStr(rowBill("Instrstat")) = "Realised")
                    ' A realised bill's realised amount is its net amount; a returned bill's is
                    ' "0".
                    ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsReceivDet SET InstrStat = @Stat, InstrStatDt = @StatDt, CommAmt = @Comm, OthBnkChrg = @Chrg, " & _
                        "WaiveOthBnkChrg = @Waive, NetTransAmt = @Net, InstrRealzAmt = @Realz, Reason = @Reason WHERE RecStatus = 'A' AND BRDID = @BRDID", _
                        "@Stat", rowBill("Instrstat"), "@StatDt", rowBill("InstrStatDt"), "@Comm", rowBill("CommAmt"), "@Chrg", rowBill("BankCharges"), _
                        "@Waive", rowBill("WaiveOthBnkChrg"), "@Net", rowBill("NetTransAmt"), "@Realz", IIf(blnRealised, rowBill("NetTransAmt"), "0"), _
                        "@Reason", rowBill("Reason"), "@BRDID", rowBill("BRDID"))
                    If Not blnRealised Then Continue For
                    ' The bill's branch and version are read for the link rows; the bill is
                    ' expected to exist and be active.
                    Dim rowKey As DataRow = ObjWELNONO.FnGetDataTable("SELECT BrID, Version FROM BRS_tBillsReceivDet WHERE RecStatus = 'A' AND BRDID = @BRDID", "@BRDID", rowBill("BRDID")).Rows(0)
                    ' The bill's active links are deleted first, so the splits of this update
                    ' replace them rather than add to them.
                    ObjWELNONO.FnExecuteNonQuery("DELETE FROM BRS_tInstrAcctLink WHERE RecStatus = 'A' AND BRDID = @BRDID", "@BRDID", rowBill("BRDID"))
                    For Each rowSplit As DataRow In FnPendingRows("BRS_tRecStatRunSplit", " AND BRDID_BRS_tInstrAcctLink = @BRDID", "@BRDID", rowBill("BRDID")).Rows
                        ' An empty or missing operation id becomes "CR", and each link's realised
                        ' amount equals its amount.
                        ObjWELNONO.FnExecuteNonQuery("INSERT INTO BRS_tInstrAcctLink (RecStatus, Version, BrID, BRDID, BRID_BRS_tInstrAcctLink, BRDID_BRS_tInstrAcctLink, PRDID, AcctID, AMT, OprtnID, AcctRealzAmt, Remarks) " & _
                            "VALUES ('A', @Version, @BrID, @BRDID, @BrID, @BRDID, @PRDID, @AcctID, @AMT, @OprtnID, @AMT, @Remarks)", _
                            "@Version", rowKey("Version"), "@BrID", rowKey("BrID"), "@BRDID", rowBill("BRDID"), "@PRDID", rowSplit("PRDID"), "@AcctID", rowSplit("AcctID"), _
                            "@AMT", rowSplit("AMT"), "@OprtnID", IIf(IsDBNull(rowSplit("OprtnID")) OrElse CStr(rowSplit("OprtnID")) = "", "CR", rowSplit("OprtnID")), "@Remarks", rowSplit("Remarks"))
                    Next
                Next
            Catch
                Throw
            End Try
        End Sub
#End Region

#Region "Grid"
        ''' <summary>
        ''' The grid XML of the status page: the bills (Table), their current accounts (Table1) and
        ''' their ids (Table2), as the page reads them; the View page's status grid shows the same.
        ''' </summary>
        Private Sub FnSetStatGrid(ByVal dtBills As DataTable)
            Dim dsGrid As New DataSet
            dtBills.TableName = "Table"
            ' A DataTable belongs to at most one DataSet, so it is taken out of any current one
            ' before it is added here.
            If dtBills.DataSet IsNot Nothing Then dtBills.DataSet.Tables.Remove(dtBills)
            dsGrid.Tables.Add(dtBills)
            ' The ids are quoted with quotes stripped and joined, giving, for example, '12','15'
            ' for the IN list.
            Dim StrIds As String = String.Join(",", dtBills.Rows.Cast(Of DataRow).Select(Function(r) "'" & CStr(r("BRDID")).Replace("'", "") & "'").ToArray)
            ' Each link's realised amount is shown as '0', and missing text columns are shown as
            ' ''.
            Dim dtSplits As DataTable = ObjWELNONO.FnGetDataTable("SELECT BRDID_BRS_tInstrAcctLink, BRID_BRS_tInstrAcctLink, IFNULL(PRDID, '') AS PRDID, AcctID, AMT, " & _
                "IFNULL(OprtnID, '') AS OprtnID, '0' AS AcctRealzAmt, IFNULL(Remarks, '') AS Remarks FROM BRS_tInstrAcctLink WHERE RecStatus = 'A' AND BRDID IN (" & StrIds & ")")
            dtSplits.TableName = "Table1"
            dsGrid.Tables.Add(dtSplits)
            ' Table2 lists the bill ids in the same order as the bills.
            Dim dtIds As DataTable = dsGrid.Tables.Add("Table2")
            dtIds.Columns.Add("BRDID")
            For Each rowBill As DataRow In dtBills.Rows
                dtIds.Rows.Add(rowBill("BRDID"))
            Next
            ' Every null cell in the three tables becomes "". WriteXml leaves out null columns, so
            ' this keeps every column in each row's XML.
            For Each dtGrid As DataTable In dsGrid.Tables
                For Each rowGrid As DataRow In dtGrid.Rows
                    For Each colGrid As DataColumn In dtGrid.Columns
                        If IsDBNull(rowGrid(colGrid)) Then rowGrid(colGrid) = ""
                    Next
                Next
            Next
            Dim swGrid As New StringWriter
            ' The schema is written with the data, so the tables and columns can be read back as
            ' they are.
            dsGrid.WriteXml(swGrid, XmlWriteMode.WriteSchema)
            FnDsRow("TBLCONTROL")("DataGrid1") = swGrid.ToString
            ' The same XML also goes to GrdStatUpd_GrdXml when the form has that field.
            If dsFlds.Tables("TBLCONTROL").Columns.Contains("GrdStatUpd_GrdXml") Then FnDsRow("TBLCONTROL")("GrdStatUpd_GrdXml") = swGrid.ToString
        End Sub
#End Region
    End Class
End Namespace
