Namespace OM_BRS
    ''' <summary>
    ''' Object manager of Return Marking (UL_clrRetnMark_Add). BTNfilter finds the lodged outward
    ''' cheques (authorised batches of Outward Clearing Entry) by lodgement date, clearing type and
    ''' optionally amount, instrument number and bank; BTNupdate marks the ticked ones returned on
    ''' the cheques. The marking of a lodgement date and clearing type is the record
    ''' (BRS_tOWRetnMark, its cheques in BRS_tOWRetnMarkDtl); rejecting it takes the marks back.
    ''' </summary>
    Public Class OM_owclearing
        Inherits OM_Record

        Protected Overrides ReadOnly Property StrHdrTable As String
            Get
                Return "BRS_tOWRetnMark"
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"Lodgementdate", "Descr"}
            End Get
        End Property

        Protected Overrides ReadOnly Property ArrGrids As String()()
            Get
                Return New String()() {New String() {"TBLCONTROL", "DataGrid1", "BRS_tOWRetnMarkDtl", "ITEMDET"}}
            End Get
        End Property

#Region "Rules"
        ''' <summary>The record holds the cheques of its date and clearing type that are marked returned; it needs one.</summary>
        Protected Overrides Function FnValidate() As String
            Try
                Dim dtCheques As DataTable = FnCheques(True)
                If dtCheques.Rows.Count = 0 Then Return "Mark at least one cheque returned before confirming."
                FnDsRow("TBLCONTROL")("DataGrid1") = FnGridXml(dtCheques, ArrGrids(0))
                Return ""
            Catch
                Throw
            End Try
        End Function

        Protected Overrides Function FnUIEvent(ByVal StrCtlName As String) As String
            Try
                Select Case StrCtlName
                    Case "BTNfilter"
                        Dim dtCheques As DataTable = FnCheques(False)
                        If dtCheques.Rows.Count = 0 Then Return "No lodged cheques match the filter."
                        FnDsRow("TBLCONTROL")("DataGrid1") = FnGridXml(dtCheques, ArrGrids(0))
                    Case "BTNupdate"
                        If FnDsVal("BRS_tOWClrEntrydtl", "ReturnDate") = "" OrElse FnDsVal("BRS_tOWClrEntrydtl", "ReturnReason") = "" Then
                            Return "Enter the return date and the return reason."
                        End If
                        Dim dsGrid As DataSet = objTdll.FnXMLToDS(FnDsVal("TBLCONTROL", "DataGrid1"), "")
                        For Each rowCheque As DataRow In dsGrid.Tables("ITEMDET").Select("Returned = 'Y'")
                            rowCheque("ReturnDate") = FnDsVal("BRS_tOWClrEntrydtl", "ReturnDate")
                            rowCheque("ReturnReason") = FnDsVal("BRS_tOWClrEntrydtl", "ReturnReason")
                            rowCheque("ReturnCharge") = FnDsVal("TBLCONTROL", "returncharge")
                            rowCheque("Remarks") = FnDsVal("TBLCONTROL", "remarks")
                            FnMarkCheque(rowCheque, "Y")
                        Next
                        FnDsRow("TBLCONTROL")("DataGrid1") = FnGridXml(dsGrid.Tables("ITEMDET"), ArrGrids(0))
                End Select
                Return ""
            Catch
                Throw
            End Try
        End Function

        ''' <summary>The marking set aside takes the return marks of its cheques back, and the marking that stands puts back its own.</summary>
        Protected Overrides Sub FnBeforeStatus(ByVal StrTag As String)
            Try
                Dim ArrRows As DataTable() = FnStatusRows(StrTag, "BRS_tOWRetnMarkDtl", "")
                For Each rowCheque As DataRow In ArrRows(0).Rows
                    FnMarkCheque(rowCheque, "N")
                Next
                For Each rowCheque As DataRow In ArrRows(1).Rows
                    FnMarkCheque(rowCheque, "Y")
                Next
            Catch
                Throw
            End Try
        End Sub
#End Region

#Region "Cheques"
        ''' <summary>The lodged cheques of the filter (date, clearing type; amount, number and bank when given), or only those marked returned.</summary>
        Private Function FnCheques(ByVal blnReturnedOnly As Boolean) As DataTable
            Return ObjWELNONO.FnGetDataTable("SELECT Rownum, Lodgementdate, Type, BrID, BatchID, InstrType, InstrNo, IssueDate, TxnAmount, DrawBankCode, " & _
                "DrawBankBranchCode, Drawername, IFNULL(Returned, 'N') AS Returned, IFNULL(ReturnDate, '') AS ReturnDate, IFNULL(ReturnReason, '') AS ReturnReason, " & _
                "IFNULL(ReturnCharge, '') AS ReturnCharge, IFNULL(Remarks, '') AS Remarks FROM BRS_tOWClrEntrydtl " & _
                "WHERE RecStatus = 'A' AND Lodgementdate = @Date AND Type = @Type AND (@Returned = 'N' OR Returned = 'Y') " & _
                "AND (@Amount = '' OR CAST(TxnAmount AS REAL) = CAST(@Amount AS REAL)) AND (@InstrNo = '' OR InstrNo = @InstrNo) " & _
                "AND (@BnkID = '' OR DrawBankCode = @BnkID) ORDER BY BatchID, CAST(Rownum AS INTEGER)", _
                "@Date", FnFldVal("Lodgementdate"), "@Type", FnFldVal("Descr"), "@Returned", IIf(blnReturnedOnly, "Y", "N"), _
                "@Amount", IIf(blnReturnedOnly, "", FnFldVal("TxnAmount")), "@InstrNo", IIf(blnReturnedOnly, "", FnFldVal("InstrNo")), _
                "@BnkID", IIf(blnReturnedOnly, "", FnFldVal("BnkID")))
        End Function

        ''' <summary>Writes a cheque's return mark ("Y" with the row's date, reason, charge and remarks; "N" clears it).</summary>
        Private Sub FnMarkCheque(ByVal rowCheque As DataRow, ByVal StrReturned As String)
            Dim blnMark As Boolean = (StrReturned = "Y")
            ObjWELNONO.FnExecuteNonQuery("UPDATE BRS_tOWClrEntrydtl SET Returned = @Returned, ReturnDate = @Date, ReturnReason = @Reason, ReturnCharge = @Charge, Remarks = @Remarks " & _
                "WHERE RecStatus = 'A' AND Lodgementdate = @Lodged AND Type = @Type AND BrID = @BrID AND BatchID = @BatchID AND Rownum = @Rownum", _
                "@Returned", StrReturned, "@Date", IIf(blnMark, rowCheque("ReturnDate"), ""), "@Reason", IIf(blnMark, rowCheque("ReturnReason"), ""), _
                "@Charge", IIf(blnMark, rowCheque("ReturnCharge"), ""), "@Remarks", IIf(blnMark, rowCheque("Remarks"), ""), _
                "@Lodged", rowCheque("Lodgementdate"), "@Type", rowCheque("Type"), "@BrID", rowCheque("BrID"), "@BatchID", rowCheque("BatchID"), "@Rownum", rowCheque("Rownum"))
        End Sub
#End Region
    End Class
End Namespace
