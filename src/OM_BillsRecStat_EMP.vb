Namespace BRS_OM
    ''' <summary>Object manager of the status update of a company's bills (UL_BRSBilRecStatUpd_Add_EMP); without a company, all the branch's bills.</summary>
    Public Class OM_BillsRecStat_EMP
        Inherits OM_BillsRecStat

        Protected Overrides Function FnBillFilter(ByVal LstParams As List(Of Object)) As String
            LstParams.AddRange({"@BrID", FnFldVal("BrID"), "@CmpID", If(FnFldVal("CMPID"), "")})
            Return " AND BrID = @BrID AND (@CmpID = '' OR CMPID = @CmpID)"
        End Function
    End Class
End Namespace
