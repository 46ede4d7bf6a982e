Imports System.Configuration
Imports System.IO
Imports Mono.Data.Sqlite

Namespace DAL_WELNONO
    ''' <summary>
    ''' The data access of the application: opens connections to the SQLite database named by the
    ''' connection string "WELNONO" in web.config and runs parameterised SQL. On first use the
    ''' database file is created from the scripts in App_Data (*.sql).
    ''' </summary>
    Public Class clsWELNONO
        ''' <summary>
        ''' Shared by every instance, so requests in the same process that reach the database at the
        ''' same moment cannot both see the file missing and both run the creation scripts.
        ''' </summary>
        Private Shared ReadOnly ObjLock As New Object

#Region "Connection"
        Public Function FnGetConnection() As SqliteConnection
            Try
                Dim StrConn As String = ConfigurationManager.ConnectionStrings("WELNONO").ConnectionString
                Dim StrDataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data")
                ' Turns the placeholder into the App_Data folder with a trailing separator, so the
                ' data source resolves to a file inside App_Data.
                StrConn = StrConn.Replace("|DataDirectory|", StrDataDir & Path.DirectorySeparatorChar)
                SyncLock ObjLock
                    Dim StrFile As String = New SqliteConnectionStringBuilder(StrConn).DataSource
                    ' Opening a connection to a missing file creates it, and each *.sql script
                    ' then runs as one command. If a script fails, the exception propagates but
                    ' the file already exists, so later calls skip creation.
                    If Not File.Exists(StrFile) Then
                        Using conNew As New SqliteConnection(StrConn)
                            conNew.Open()
                            For Each StrScript As String In Directory.GetFiles(StrDataDir, "*.sql")
                                Using cmdNew As New SqliteCommand(File.ReadAllText(StrScript), conNew)
                                    cmdNew.ExecuteNonQuery()
                                End Using
                            Next
                        End Using
                    End If
                End SyncLock
                ' The caller owns this open connection and must dispose it; the execution methods
                ' below do so with Using.
                Dim conRtn As New SqliteConnection(StrConn)
                conRtn.Open()
                Return conRtn
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' The loop runs to UBound minus one in steps of two. With no parameters UBound is -1 and
        ''' nothing is added; with three items, index 0 is the only pair and the trailing name is
        ''' ignored.
        ''' </summary>
        Private Function FnGetCommand(ByVal conData As SqliteConnection, ByVal StrSql As String, ByVal ArrParams() As Object) As SqliteCommand
            Dim cmdRtn As New SqliteCommand(StrSql, conData)
            ' The parameters come as name/value pairs: "@Name", value, "@Other", value ...
            For IntIdx As Integer = 0 To UBound(ArrParams) - 1 Step 2
                ' A Nothing value is sent as DBNull.Value, so it reaches the SQL as NULL.
                cmdRtn.Parameters.AddWithValue(CStr(ArrParams(IntIdx)), IIf(ArrParams(IntIdx + 1) Is Nothing, DBNull.Value, ArrParams(IntIdx + 1)))
            Next
            Return cmdRtn
        End Function
#End Region

#Region "Execution"
        Public Function FnGetDataTable(ByVal StrSql As String, ByVal ParamArray ArrParams() As Object) As DataTable
            Try
                Using conData As SqliteConnection = FnGetConnection()
                    Dim dtRtn As New DataTable("Table")
                    ' The adapter copies the rows into memory, so the table stays usable after the
                    ' connection is disposed.
                    Using daData As New SqliteDataAdapter(FnGetCommand(conData, StrSql, ArrParams))
                        daData.Fill(dtRtn)
                    End Using
                    Return dtRtn
                End Using
            Catch
                Throw
            End Try
        End Function

        Public Function FnExecuteNonQuery(ByVal StrSql As String, ByVal ParamArray ArrParams() As Object) As Integer
            Try
                Using conData As SqliteConnection = FnGetConnection()
                    ' Returns the count of affected rows; the connection closes as the Using ends.
                    Return FnGetCommand(conData, StrSql, ArrParams).ExecuteNonQuery()
                End Using
            Catch
                Throw
            End Try
        End Function

        Public Function FnExecuteScalar(ByVal StrSql As String, ByVal ParamArray ArrParams() As Object) As Object
            Try
                Using conData As SqliteConnection = FnGetConnection()
                    ' Gives the first column of the first row, or Nothing when no rows match.
                    Return FnGetCommand(conData, StrSql, ArrParams).ExecuteScalar()
                End Using
            Catch
                Throw
            End Try
        End Function
#End Region
    End Class
End Namespace
