Namespace BRS_OM
    ''' <summary>
    ''' Object manager of ECS / PDC processing (UL_ECSPrcs_Add): N loads the receivable records of
    ''' the purpose (instrument type PDC or ECS) due on the value date at the branch that are not yet
    ''' processed, with their total amount and number. Confirming processes them (BRS_tECSPrcs, rows
    ''' in BRS_tECSPrcsDtl) and marks them processed; rejecting takes the mark back.
    ''' </summary>
    Public Class OM_ECSPrcs
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tECSPrcs"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "ValueDate", "CBOPurpose"}
            End Get
        End Property

        ''' <summary>
        ''' With no fourth entry, the grid XML table is named "Table"; the grid rows saved to
        ''' BRS_tECSPrcsDtl keep BRDID, which FnValidate and FnBeforeStatus read back.
        ''' </summary>
        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "DataGrid1", "BRS_tECSPrcsDtl"}}
            End Get
        End Property

#Region "Rules"
        Protected Overrides ReadOnly Property StrExistsMsg As String
            Get
                Return "Nothing is left due on this date for this purpose: it is processed."
            End Get
        End Property

        ''' <summary>
        ''' Replaces the base empty grid: the grid is filled with the due bills, and N is refused
        ''' when there are none.
        ''' </summary>
        Protected Overrides Function FnOnNew() As String
            Try
                ' A null Processed counts as not processed; only authorised bills of the branch
                ' whose instrument type equals the purpose and whose date equals the value date
                ' qualify.
                Dim dtDue As DataTable = ObjWELNONO.FnGetDataTable("SELECT BRDID, InstrNo, InstrTypCd, InstrDt, InstrAmt, DrawnBnk, DrawnBr FROM BRS_tBillsReceivDet " & _
                    "WHERE RecStatus = 'A' AND BrID = @BrID AND InstrTypCd = @Purpose AND InstrDt = @ValueDate AND IFNULL(Processed, 'N') <> 'Y' ORDER BY BRDID", _
                    "@BrID", FnFldVal("BrID"), "@Purpose", FnFldVal("CBOPurpose"), "@ValueDate", FnFldVal("ValueDate"))
                If dtDue.Rows.Count = 0 Then Return "No records of this purpose are due on this date."
                FnDsRow("TBLCONTROL")("DataGrid1") = FnGridXml(dtDue, ArrGrids(0))
                ' Val turns each amount into a number, e.g. 1500 and 250.5 give a TotAmt of
                ' 1750.5; a text Val cannot read adds 0.
                FnDsRow("BRS_tBillsReceivDet")("TotAmt") = dtDue.Rows.Cast(Of DataRow).Sum(Function(r) Val(r("InstrAmt")))
                FnDsRow("BRS_tBillsReceivDet")("TotRecords") = CStr(dtDue.Rows.Count)
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' A grid bill already marked processed is refused unless this record's own authorised or
        ''' pending detail rows hold it, so modifying a processing does not trip over the marks it
        ''' set itself.
        ''' </summary>
        Protected Overrides Function FnValidate() As String
            Try
                For Each rowDue As DataRow In FnGridRows(ArrGrids(0)).Rows
                    Dim LstParams As New List(Of Object)({"@BRDID", rowDue("BRDID")})
                    If CInt(ObjWELNONO.FnExecuteScalar("SELECT COUNT(*) FROM BRS_tBillsReceivDet WHERE RecStatus = 'A' AND BRDID = @BRDID AND IFNULL(Processed, 'N') = 'Y' " & _
                            "AND BRDID NOT IN (SELECT BRDID FROM BRS_tECSPrcsDtl WHERE RecStatus IN ('A', 'U')" & FnKeyWhere(LstParams) & ")", LstParams.ToArray)) > 0 Then
                        Return "Record " & CStr(rowDue("BRDID")) & " is already processed."
                    End If
                Next
                If FnGridRows(ArrGrids(0)).Rows.Count = 0 Then Return "Load the records due before processing."
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Runs after the pending (U) rows are saved, so the bills are marked while the processing
        ''' still waits; a rejection takes the marks back through FnBeforeStatus.
        ''' </summary>
        Protected Overrides Function FnAfterConfirm() As String
            For Each rowDue As DataRow In FnGridRows(ArrGrids(0)).Rows
                FnMarkProcessed(rowDue("BRDID"), "Y")
            Next
            Return FnDsVal("BRS_tBillsReceivDet", "TotRecords") & " records processed."
        End Function

        ''' <summary>The records of the processing set aside are due again, but for those of the processing that stands.</summary>
        Protected Overrides Sub FnBeforeStatus(ByVal StrTag As String)
            ' For A, index 0 is the authorised version set aside and 1 the pending one; for R the
            ' other way round. Unmarking first and re-marking second leaves a bill found in both
            ' versions marked Y. While deleting, the pass for the authorised rows finds no
            ' standing version, so every bill ends unmarked.
            Dim ArrRows As DataTable() = FnStatusRows(StrTag, "BRS_tECSPrcsDtl", "")
            For Each rowDue As DataRow In ArrRows(0).Rows
                FnMarkProcessed(rowDue("BRDID"), "N")
            Next
            For Each rowDue As DataRow In ArrRows(1).Rows
                FnMarkProcessed(rowDue("BRDID"), "Y")
            Next
        End Sub

        ''' <summary>
        ''' Matches the bill by BRDID alone among authorised rows, whatever its branch.
        ''' </summary>
        Private Sub FnMarkProcessed(ByVal StrBRDID As Object, ByVal StrProcessed As String)
            ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsReceivDet SET Processed = @Processed WHERE RecStatus = 'A' AND BRDID = @BRDID", "@Processed", StrProcessed, "@BRDID", StrBRDID)
        End Sub
#End Region
    End Class
End Namespace
