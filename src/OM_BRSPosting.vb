Namespace OM_BRS
    ''' <summary>
    ''' Object manager of BRS Posting (UL_BRSPosting_Add): N lists the realised, unposted bills of a
    ''' BRS account up to the business date (GRDGrdStatUpd, the ones named in Select chosen) with
    ''' their accounts (GRDGrdActDet); confirming posts the chosen bills under a new journal number
    ''' (JVNo), which a bill can carry only once; rejecting the posting takes the number back.
    ''' </summary>
    Public Class OM_BRSPosting
        Inherits OM_Record

        ''' <summary>
        ''' BRS_tBRSPosting is the posting's header table; the pending-row updates in FnAfterConfirm
        ''' write the journal number into it directly.
        ''' </summary>
        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tBRSPosting"
            End Get
        End Property

        ''' <summary>
        ''' A posting is named by branch, BRS period, BRS account and InstrDepDt. FnOnNew uses
        ''' InstrDepDt as the business date up to which realised bills are listed.
        ''' </summary>
        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "BRSPrdId", "BRSAcctID", "InstrDepDt"}
            End Get
        End Property

        ''' <summary>
        ''' Each entry gives the form table, the field holding the grid XML and the detail table the
        ''' rows are stored in. Entry 0 is the bills grid and entry 1 is the accounts grid; the
        ''' rules below always index them in that order.
        ''' </summary>
        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "GrdStatUpd_GrdXml", "BRS_tBRSPostingDtl"}, _
                    New String() {"TBLCONTROL", "GrdActDet_GrdXml", "BRS_tBRSPostingSplit"}}
            End Get
        End Property

#Region "Rules"
        Protected Overrides Function FnOnNew() As String
            Try
                ' Every bill starts unchosen ('N'), with an empty JVNo column. Only active,
                ' realised bills with no journal number (null and '' both count), status-dated on
                ' or before InstrDepDt, are listed, oldest status date first.
                Dim dtBills As DataTable = ObjWELNONO.FnGetDataTable("SELECT 'N' AS [Select], BRDID, InstrTypCd, InstrNo, InstrDt, InstrAmt, DrawnBnk, DrawnBr, InstrStat, " & _
                    "InstrStatDt, InstrRealzAmt, CommAmt, OthBnkChrg, WaiveOthBnkChrg, NetTransAmt, '' AS JVNo FROM BRS_tBillsReceivDet " & _
                    "WHERE RecStatus = 'A' AND InstrStat = 'Realised' AND IFNULL(JVNo, '') = '' AND BrID = @BrID AND BRSPrdId = @Prd AND BRSAcctID = @Acct " & _
                    "AND InstrStatDt <= @BusnsDt ORDER BY InstrStatDt, BRDID", _
                    "@BrID", FnFldVal("BrID"), "@Prd", FnFldVal("BRSPrdId"), "@Acct", FnFldVal("BRSAcctID"), "@BusnsDt", FnFldVal("InstrDepDt"))
                ' With no bills, the message is returned and neither grid is filled.
                If dtBills.Rows.Count = 0 Then Return "No realised bills to post for this account up to this date."
                ' Spaces are removed before splitting, so a Select field of "12, 15" gives {"12",
                ' "15"}.
                Dim ArrChosen() As String = Split(Replace(FnFldVal("Select"), " ", ""), ",")
                For Each rowBill As DataRow In dtBills.Rows
                    ' An empty Select field chooses every listed bill. Otherwise only bills whose
                    ' BRDID is in the list become 'Y'. With "12,15", bill 17 stays 'N'.
                    If FnFldVal("Select") = "" OrElse ArrChosen.Contains(CStr(rowBill("BRDID"))) Then rowBill("Select") = "Y"
                Next
                FnDsRow("TBLCONTROL")("GrdStatUpd_GrdXml") = FnGridXml(dtBills, ArrGrids(0))
                ' The subquery repeats the bill filter, so the accounts grid holds the links of
                ' every listed bill, chosen or not. FnValidate later drops the links of bills left
                ' out.
                FnDsRow("TBLCONTROL")("GrdActDet_GrdXml") = FnGridXml(ObjWELNONO.FnGetDataTable("SELECT BRDID_BRS_tInstrAcctLink, BRID_BRS_tInstrAcctLink, PRDID, AcctID, AMT, " & _
                    "OprtnID, AcctRealzAmt, Remarks FROM BRS_tInstrAcctLink WHERE RecStatus = 'A' AND BRDID IN (SELECT BRDID FROM BRS_tBillsReceivDet " & _
                    "WHERE RecStatus = 'A' AND InstrStat = 'Realised' AND IFNULL(JVNo, '') = '' AND BrID = @BrID AND BRSPrdId = @Prd AND BRSAcctID = @Acct AND InstrStatDt <= @BusnsDt)", _
                    "@BrID", FnFldVal("BrID"), "@Prd", FnFldVal("BRSPrdId"), "@Acct", FnFldVal("BRSAcctID"), "@BusnsDt", FnFldVal("InstrDepDt")), ArrGrids(1))
                ' Each pair is a TBLCONTROL field and its value. Both branch fields take the
                ' user's branch from the entry variables.
                For Each ArrOpr As String() In {New String() {"OprType", "BRS"}, New String() {"OptnID", "POST"}, New String() {"OptnName", "BRS Posting"}, _
                        New String() {"OptnType", "T"}, New String() {"PrdType", "BRS"}, New String() {"OprtngBrID", FnEnt("evBrId")}, New String() {"OprBrID", FnEnt("evBrId")}}
                    FnDsRow("TBLCONTROL")(ArrOpr(0)) = ArrOpr(1)
                Next
                ' An empty result means N succeeded; every other return in this method is a
                ' message for the user.
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>A posting read back holds only its chosen bills.</summary>
        Protected Overrides Sub FnAfterLoad(ByVal StrStatus As String)
            ' The stored detail rows have no Select column. It is added as the first column, where
            ' the N query puts it, so the grid has the same layout as in N.
            Dim dtBills As DataTable = FnGridRows(ArrGrids(0))
            dtBills.Columns.Add("Select").SetOrdinal(0)
            For Each rowBill As DataRow In dtBills.Rows
                rowBill("Select") = "Y"
            Next
            FnDsRow("TBLCONTROL")("GrdStatUpd_GrdXml") = FnGridXml(dtBills, ArrGrids(0))
        End Sub

        ''' <summary>The posting keeps only the chosen bills, which must still be realised and unposted (or posted by this posting), and their accounts.</summary>
        Protected Overrides Function FnValidate() As String
            Try
                Dim dtBills As DataTable = FnGridRows(ArrGrids(0))
                ' Select returns an array, so rows can be removed from the table while the loop
                ' walks that array.
                For Each rowBill As DataRow In dtBills.Select("[Select] <> 'Y'")
                    dtBills.Rows.Remove(rowBill)
                Next
                If dtBills.Rows.Count = 0 Then Return "Choose at least one bill to post."
                For Each rowBill As DataRow In dtBills.Rows
                    ' The list starts with the bill parameter; the key condition from FnKeyWhere
                    ' is appended to the query, and the finished list supplies all of its
                    ' parameters.
                    Dim LstParams As New List(Of Object)({"@BRDID", rowBill("BRDID")})
                    ' A bill passes if it is active, realised, and either has no journal number or
                    ' carries the number of an active posting with this key. This lets a posting
                    ' that already stamped its bills be validated again.
                    If CInt(ObjWELNONO.FnExecuteScalar("SELECT COUNT(*) FROM BRS_tBillsReceivDet WHERE RecStatus = 'A' AND BRDID = @BRDID AND InstrStat = 'Realised' " & _
                            "AND (IFNULL(JVNo, '') = '' OR JVNo IN (SELECT JVNo FROM BRS_tBRSPosting WHERE RecStatus = 'A'" & FnKeyWhere(LstParams) & "))", LstParams.ToArray)) = 0 Then
                        Return "Bill " & CStr(rowBill("BRDID")) & " is not a realised, unposted bill."
                    End If
                Next
                Dim dtAccts As DataTable = FnGridRows(ArrGrids(1))
                ' A link is kept only if its bill is still in the trimmed bills grid. Quotes are
                ' stripped so the filter expression stays well formed. With bills 12 and 15 kept,
                ' a link of bill 17 is removed.
                For Each rowAcct As DataRow In dtAccts.Select().Where(Function(r) dtBills.Select("BRDID = '" & Convert.ToString(r("BRDID_BRS_tInstrAcctLink")).Replace("'", "") & "'").Length = 0)
                    dtAccts.Rows.Remove(rowAcct)
                Next
                ' Both trimmed grids are written back, so the saved posting holds only the chosen
                ' bills and their links.
                FnDsRow("TBLCONTROL")("GrdStatUpd_GrdXml") = FnGridXml(dtBills, ArrGrids(0))
                FnDsRow("TBLCONTROL")("GrdActDet_GrdXml") = FnGridXml(dtAccts, ArrGrids(1))
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>Posts the chosen bills under a new journal number, which BRS_tJVNo keeps so that it is never given again.</summary>
        Protected Overrides Function FnAfterConfirm() As String
            Try
                ' The number is "JV", today in yyyyMMdd, then the row count of BRS_tJVNo plus one,
                ' padded to four digits. With 41 rows, the suffix is "0042".
                Dim StrJVNo As String = "JV" & Format(Now.Date, "yyyyMMdd") & CStr(CInt(ObjWELNONO.FnExecuteScalar("SELECT COUNT(*) FROM BRS_tJVNo")) + 1).PadLeft(4, "0"c)
                ' Recording the number raises the count, so the next posting gets a higher suffix.
                ObjWELNONO.FnExecuteNonQuery("INSERT INTO BRS_tJVNo (JVNo) VALUES (@JVNo)", "@JVNo", StrJVNo)
                Dim LstKeys As New List(Of Object)({"@JVNo", StrJVNo})
                Dim StrKeys As String = FnKeyWhere(LstKeys)
                For Each rowBill As DataRow In FnGridRows(ArrGrids(0)).Rows
                    ' After FnValidate, the grid holds only the chosen bills, so only they are
                    ' stamped with the number.
                    ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsReceivDet SET JVNo = @JVNo WHERE RecStatus = 'A' AND BRDID = @BRDID", "@JVNo", StrJVNo, "@BRDID", rowBill("BRDID"))
                Next
                ' The pending ('U') header and detail rows of this posting get the number too.
                ' FnBeforeStatus reads each bill's number back from the detail rows.
                ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBRSPosting SET JVNo = @JVNo WHERE RecStatus = 'U'" & StrKeys, LstKeys.ToArray)
                ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBRSPostingDtl SET JVNo = @JVNo WHERE RecStatus = 'U'" & StrKeys, LstKeys.ToArray)
                FnDsRow("BRS_tBillsReceivDet")("JVNo") = StrJVNo
                ' The returned text carries the new number.
                Return "Journal number " & StrJVNo & "."
            Catch
                Throw
            End Try
        End Function

        ''' <summary>The posting set aside takes its journal number off the bills; those of the posting that stands get its number back.</summary>
        Protected Overrides Sub FnBeforeStatus(ByVal StrTag As String)
            Try
                ' Table 0 holds the detail rows of the posting set aside and table 1 those of the
                ' posting that stands. The third argument adds no extra condition.
                Dim ArrRows As DataTable() = FnStatusRows(StrTag, "BRS_tBRSPostingDtl", "")
                For Each rowBill As DataRow In ArrRows(0).Rows
                    ' Setting JVNo to '' meets the IFNULL(JVNo, '') = '' filters, so these bills
                    ' can be listed by N again.
                    ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsReceivDet SET JVNo = '' WHERE RecStatus = 'A' AND BRDID = @BRDID", "@BRDID", rowBill("BRDID"))
                Next
                For Each rowBill As DataRow In ArrRows(1).Rows
                    ' The number comes from the detail row, where FnAfterConfirm stored it.
                    ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tBillsReceivDet SET JVNo = @JVNo WHERE RecStatus = 'A' AND BRDID = @BRDID", "@JVNo", rowBill("JVNo"), "@BRDID", rowBill("BRDID"))
                Next
            Catch
                Throw
            End Try
        End Sub
#End Region
    End Class
End Namespace
