Namespace BRS_OM
    ''' <summary>
    ''' Object manager of Bills Payable Status Updation (UL_BRS_BillsPayStatUpd_Add and _View): N
    ''' lists the payable instruments of a BRS account issued in a period (GRDGrdPayDet) with their
    ''' debited accounts (GRDGrdAccDet); each instrument takes a status, a status date and a value
    ''' date. The update is the record (BRS_tBillsPayStat, rows in BRS_tBillsPayStatDtl and
    ''' BRS_tBillsPayStatAcc); confirming writes the statuses to the instruments, keeping on its rows
    ''' what the instruments held (PrevStat, PrevStatDt, PrevValueDt), which rejecting puts back.
    ''' </summary>
    Public Class OM_BillsPayStat
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsPayStat"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRSPrdID", "BRSAcctId", "FromDate", "ToDate"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                ' The fourth entry names the page grid each XML field belongs to. Index 0 holds
                ' the instruments and index 1 their debited accounts.
                Return New String()() {New String() {"TBLCONTROL", "GrdPayDet_GrdXml", "BRS_tBillsPayStatDtl", "GrdPayDet"}, _
                    New String() {"TBLCONTROL", "GrdAccDet_GrdXml", "BRS_tBillsPayStatAcc", "GrdAccDet"}}
            End Get
        End Property

#Region "Rules"
        Protected Overrides Function FnOnNew() As String
            Try
                ' Both N queries take this one parameter array, so the accounts grid covers the
                ' same instruments as the instrument grid.
                Dim ArrParams() As Object = {"@BrID", FnFldVal("BrID"), "@Prd", FnFldVal("BRSPrdID"), "@Acct", FnFldVal("BRSAcctId"), "@From", FnFldVal("FromDate"), "@To", FnFldVal("ToDate")}
                ' BETWEEN includes both ends of the period.
                Const StrIssued As String = "FROM BRS_tBillsPayableDet p WHERE p.RecStatus = 'A' AND p.BrID = @BrID AND p.BRSPrdID = @Prd AND p.BRSAcctId = @Acct AND p.InstrDt BETWEEN @From AND @To"
                ' Rownum numbers the rows in list order, as text. A missing or blank status reads
                ' as 'Issued', and missing dates and journal numbers read as '', so untouched
                ' instruments show as Issued with empty cells.
                Dim dtInstr As DataTable = ObjWELNONO.FnGetDataTable("SELECT CAST(ROW_NUMBER() OVER (ORDER BY p.InstrDt, p.BRDID) AS TEXT) AS Rownum, p.BRDID, p.InstrTypCd, " & _
                    "p.InstrNo, p.InstrDt, p.InstrAmt, p.ToWhomIssued, p.IssuedBnk, p.IssuedBr, IFNULL(NULLIF(p.InstrStat, ''), 'Issued') AS InstrStat, " & _
                    "IFNULL(p.InstrStatDt, '') AS InstrStatDt, IFNULL(p.ValueDt, '') AS ValueDt, IFNULL(p.JVNo, '') AS JVNo " & StrIssued & " ORDER BY p.InstrDt, p.BRDID", ArrParams)
                ' When nothing was issued in the period, this message is returned and neither grid
                ' is filled.
                If dtInstr.Rows.Count = 0 Then Return "No payable instruments of this account were issued in this period."
                FnDsRow("TBLCONTROL")("GrdPayDet_GrdXml") = FnGridXml(dtInstr, ArrGrids(0))
                ' Links are matched to instruments on record status, version, branch, BRS period,
                ' account and the FrmDt/ToDt period. The BRDID shown for each link is taken from
                ' the instrument.
                FnDsRow("TBLCONTROL")("GrdAccDet_GrdXml") = FnGridXml(ObjWELNONO.FnGetDataTable("SELECT l.Rownum, p.BRDID AS BRDID_BRS_tInstrAcctLink, l.BrID AS BRID_BRS_tInstrAcctLink, " & _
                    "l.PRDID, l.AcctID, l.AMT, IFNULL(l.AcctRealzAmt, '') AS AcctRealzAmt FROM BRS_tInstrAcctLink l JOIN BRS_tBillsPayableDet p ON l.RecStatus = p.RecStatus " & _
                    "AND l.Version = p.Version AND l.BrID = p.BrID AND l.BRSPrdID = p.BRSPrdID AND l.BRSAcctId = p.BRSAcctId AND l.FrmDt = p.FrmDt AND l.ToDt = p.ToDt " & _
                    "WHERE p.RecStatus = 'A' AND p.BrID = @BrID AND p.BRSPrdID = @Prd AND p.BRSAcctId = @Acct AND p.InstrDt BETWEEN @From AND @To", ArrParams), ArrGrids(1))
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>A status is one of the list's, with a status date; one instrument at least has one.</summary>
        Protected Overrides Function FnValidate() As String
            Try
                ' The valid statuses are the SAM_tGeneral values with purpose PAYSTAT. An
                ' instrument left at 'Issued' passes only when 'Issued' is one of them.
                Dim LstStatus As New List(Of String)(ObjWELNONO.FnGetDataTable("SELECT Value FROM SAM_tGeneral WHERE Purpose = 'PAYSTAT'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
                Dim blnChanged As Boolean = False
                For Each rowInstr As DataRow In FnGridRows(ArrGrids(0)).Rows
                    Dim StrStatus As String = Convert.ToString(rowInstr("InstrStat"))
                    If Not LstStatus.Contains(StrStatus) Then Return "Instrument " & Convert.ToString(rowInstr("InstrNo")) & " has no valid status."
                    ' Only a status other than 'Issued' needs a status date.
                    If StrStatus <> "Issued" AndAlso Convert.ToString(rowInstr("InstrStatDt")) = "" Then Return "Enter the status date of instrument " & Convert.ToString(rowInstr("InstrNo")) & "."
                    ' Of three instruments, one set to any status other than 'Issued' is enough
                    ' for the update to pass.
                    blnChanged = blnChanged OrElse StrStatus <> "Issued"
                Next
                If Not blnChanged Then Return "Set the status of at least one instrument."
                Return ""
            Catch
                Throw
            End Try
        End Function

        Protected Overrides Function FnAfterConfirm() As String
            ' The list starts empty; FnKeyWhere fills it with the key parameters for the condition
            ' it returns.
            Dim LstKeys As New List(Of Object)
            ' This must run before the loop below. Each pending detail row copies the instrument's
            ' current status, status date and value date (matched on branch, account and BRDID)
            ' before they are overwritten; without it, rejecting would have nothing to put back.
            ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsPayStatDtl SET (PrevStat, PrevStatDt, PrevValueDt) = (SELECT p.InstrStat, p.InstrStatDt, p.ValueDt FROM BRS_tBillsPayableDet p " & _
                "WHERE p.RecStatus = 'A' AND p.BrID = BRS_tBillsPayStatDtl.BrID AND p.BRSAcctId = BRS_tBillsPayStatDtl.BRSAcctId AND p.BRDID = BRS_tBillsPayStatDtl.BRDID) " & _
                "WHERE RecStatus = 'U'" & FnKeyWhere(LstKeys), LstKeys.ToArray)
            ' Every grid row is written, including instruments left at 'Issued'.
            For Each rowInstr As DataRow In FnGridRows(ArrGrids(0)).Rows
                FnSetInstr(rowInstr("BRDID"), rowInstr("InstrStat"), rowInstr("InstrStatDt"), rowInstr("ValueDt"))
            Next
            Return ""
        End Function

        ''' <summary>A rejected update puts back what its instruments held before it.</summary>
        Protected Overrides Sub FnBeforeStatus(ByVal StrTag As String)
            ' Only the reject tag "R" puts values back; any other tag leaves the instruments as
            ' confirmed.
            If StrTag <> "R" Then Exit Sub
            ' The pending detail rows hold the Prev values that FnAfterConfirm saved.
            For Each rowInstr As DataRow In FnPendingRows("BRS_tBillsPayStatDtl", "").Rows
                FnSetInstr(rowInstr("BRDID"), rowInstr("PrevStat"), rowInstr("PrevStatDt"), rowInstr("PrevValueDt"))
            Next
        End Sub

        ''' <summary>
        ''' Branch and account come from the form fields, not the row, so only instruments of this
        ''' record's account are touched.
        ''' </summary>
        Private Sub FnSetInstr(ByVal StrBRDID As Object, ByVal StrStatus As Object, ByVal StrStatDt As Object, ByVal StrValueDt As Object)
            ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsPayableDet SET InstrStat = @Stat, InstrStatDt = @StatDt, ValueDt = @ValueDt " & _
                "WHERE RecStatus = 'A' AND BrID = @BrID AND BRSAcctId = @Acct AND BRDID = @BRDID", _
                "@Stat", StrStatus, "@StatDt", StrStatDt, "@ValueDt", StrValueDt, "@BrID", FnFldVal("BrID"), "@Acct", FnFldVal("BRSAcctId"), "@BRDID", StrBRDID)
        End Sub
#End Region
    End Class
End Namespace
