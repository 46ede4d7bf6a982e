' Stand-in for the maker's audit trail (WELNONOFRW.FRW.TTAuditTrail): records one row per
' screen action in the site's SQLite database (connection string "WELNONO" in web.config).
Imports System.Configuration
Imports Mono.Data.Sqlite

Namespace WELNONOFRW.FRW.TTAuditTrail
    Public Class DAL_AuditTrial
        Public Function FnCallFrmUIInsertAudit(ByVal StrUnqId As Object, ByVal StrType As Object, ByVal StrUsrId As Object, ByVal StrMnuId As Object, ByVal StrDate As Object, ByVal StrAction As Object) As Boolean
            Dim cnsAudit As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("WELNONO")
            If cnsAudit Is Nothing Then Return False
            Using conAudit As New SqliteConnection(cnsAudit.ConnectionString)
                conAudit.Open()
                Using cmdAudit As New SqliteCommand("INSERT INTO SAM_tAuditTrail (UnqID, AudType, UsrID, MnuID, AudDate, AudAction, AudTime) VALUES (@UnqID, @AudType, @UsrID, @MnuID, @AudDate, @AudAction, @AudTime)", conAudit)
                    cmdAudit.Parameters.AddWithValue("@UnqID", Convert.ToString(StrUnqId))
                    cmdAudit.Parameters.AddWithValue("@AudType", Convert.ToString(StrType))
                    cmdAudit.Parameters.AddWithValue("@UsrID", Convert.ToString(StrUsrId))
                    cmdAudit.Parameters.AddWithValue("@MnuID", Convert.ToString(StrMnuId))
                    cmdAudit.Parameters.AddWithValue("@AudDate", Convert.ToString(StrDate))
                    cmdAudit.Parameters.AddWithValue("@AudAction", Convert.ToString(StrAction))
                    cmdAudit.Parameters.AddWithValue("@AudTime", Now.ToString("HH:mm:ss"))
                    cmdAudit.ExecuteNonQuery()
                End Using
            End Using
            Return True
        End Function
    End Class
End Namespace
