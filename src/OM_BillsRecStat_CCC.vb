Namespace BRS_OM
    ''' <summary>Object manager of the status update for a branch range and date range (UL_BRSBilRecStatUpd_Add_CCC), with a reason per bill.</summary>
    Public Class OM_BillsRecStat_CCC
        Inherits OM_BillsRecStat

        Protected Overrides ReadOnly Property ArrKeyCols As String()
            Get
                Return New String() {"BrID", "FrmBrID", "ToBrID", "BRSPrdId", "BRSAcctID", "UptoDate", "FromDate", "ToDate"}
            End Get
        End Property

        Protected Overrides Function FnBillFilter(ByVal LstParams As List(Of Object)) As String
            LstParams.AddRange({"@FrmBrID", FnFldVal("FrmBrID"), "@ToBrID", FnFldVal("ToBrID"), "@FromDate", FnFldVal("FromDate"), "@ToDate", FnFldVal("ToDate")})
            Return " AND BrID BETWEEN @FrmBrID AND @ToBrID AND InstrDt BETWEEN @FromDate AND @ToDate"
        End Function
    End Class
End Namespace
