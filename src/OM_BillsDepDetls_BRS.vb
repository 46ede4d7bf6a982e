Namespace BRS_OM
    ''' <summary>
    ''' Object manager of Bills Deposit Details (UL_BRSBillsDepDetails_Add_BRS): N lists the
    ''' undeposited receivable cheques of a branch range dated up to a date; each row chooses the bank
    ''' it is deposited with. The deposit is the record (BRS_tBillsDepRun, rows in
    ''' BRS_tBillsDepRunDtl); confirming it marks the cheques deposited on the deposit date, rejecting
    ''' it takes that back.
    ''' </summary>
    Public Class OM_BillsDepDetls_BRS
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBillsDepRun"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"FrmBrID", "ToBrID", "UptoDate", "DtOfDep"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "DataGrid1", "BRS_tBillsDepRunDtl"}}
            End Get
        End Property

        ''' <summary>The first and last branch of the cheques listed.</summary>
        Protected Overridable Function FnBranches() As String()
            Return New String() {FnFldVal("FrmBrID"), FnFldVal("ToBrID")}
        End Function

#Region "Rules"
        Protected Overrides Function FnOnNew() As String
            Try
                Dim ArrBranches() As String = FnBranches()
                Dim dtCheques As DataTable = ObjWELNONO.FnGetDataTable("SELECT BRDID, InstrNo, InstrDt, DrawnBnk, InstrAmt, '' AS Deposited, BrID FROM BRS_tBillsReceivDet " & _
                    "WHERE RecStatus = 'A' AND IFNULL(Deposited, 'N') = 'N' AND InstrDt <= @Upto AND BrID BETWEEN @FrmBrID AND @ToBrID ORDER BY BrID, InstrDt, BRDID", _
                    "@Upto", FnFldVal("UptoDate"), "@FrmBrID", ArrBranches(0), "@ToBrID", ArrBranches(1))
                If dtCheques.Rows.Count = 0 Then Return "No undeposited cheques dated up to this date."
                FnDsRow("TBLCONTROL")("DataGrid1") = FnGridXml(dtCheques, ArrGrids(0))
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>A deposit needs its date and one cheque with a bank; the control totals, when given, must match the chosen cheques.</summary>
        Protected Overrides Function FnValidate() As String
            Try
                If FnFldVal("DtOfDep") = "" Then Return "Enter the date of deposit."
                Dim ArrChosen() As DataRow = FnGridRows(ArrGrids(0)).Select("Deposited <> ''")
                If ArrChosen.Length = 0 Then Return "Choose the bank of deposit for at least one cheque."
                Dim DecTotal As Decimal = ArrChosen.Sum(Function(r) CDec(Val(r("InstrAmt"))))
                If Val(FnFldVal("TotalChequeAmount")) <> 0 AndAlso CDec(Val(FnFldVal("TotalChequeAmount"))) <> DecTotal Then
                    Return "The chosen cheques add up to " & DecTotal.ToString("0.00") & ", not to the control total."
                End If
                If FnFldVal("ToChequeNo") <> "" AndAlso Val(FnFldVal("ToChequeNo")) <> ArrChosen.Length Then
                    Return "The number of chosen cheques is " & ArrChosen.Length & ", not the control number."
                End If
                Return ""
            Catch
                Throw
            End Try
        End Function

        Protected Overrides Function FnAfterConfirm() As String
            For Each rowCheque As DataRow In FnGridRows(ArrGrids(0)).Select("Deposited <> ''")
                FnMarkCheque(rowCheque, Convert.ToString(rowCheque("Deposited")), FnFldVal("DtOfDep"))
            Next
            Return ""
        End Function

        ''' <summary>The cheques of the deposit set aside are undeposited again, and those of the deposit that stands deposited as it set them.</summary>
        Protected Overrides Sub FnBeforeStatus(ByVal StrTag As String)
            Dim ArrRows As DataTable() = FnStatusRows(StrTag, ArrGrids(0)(2), " AND Deposited <> ''")
            For Each rowCheque As DataRow In ArrRows(0).Rows
                FnMarkCheque(rowCheque, "N", "")
            Next
            For Each rowCheque As DataRow In ArrRows(1).Rows
                FnMarkCheque(rowCheque, Convert.ToString(rowCheque("Deposited")), FnFldVal("DtOfDep"))
            Next
        End Sub

        Private Sub FnMarkCheque(ByVal rowCheque As DataRow, ByVal StrDeposited As String, ByVal StrDepDt As String)
            ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsReceivDet SET Deposited = @Deposited, InstrDepDt = @DepDt WHERE RecStatus = 'A' AND BrID = @BrID AND BRDID = @BRDID", _
                "@Deposited", StrDeposited, "@DepDt", StrDepDt, "@BrID", rowCheque("BrID"), "@BRDID", rowCheque("BRDID"))
        End Sub
#End Region
    End Class
End Namespace
