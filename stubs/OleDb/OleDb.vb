' Stand-in for SQL Server behind OLE DB (Provider=SQLOLEDB.1), compiled into talriTec off Windows,
' where there is neither SQL Server nor a working OLE DB provider (Mono's own System.Data.OleDb
' throws NotImplementedException). It holds only the members that clsMain calls and hands the work
' on to MySqlConnector and a local MariaDB server: the OLE DB keys Data Source, Initial Catalog,
' User ID and Pwd become MariaDB's server, database, user and password, and the [name] quoting of
' the given SQL becomes `name`. Backslashes in string literals stay plain, as in SQL Server.
Imports MySqlConnector

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Friend Inner As MySqlConnection

        Public Property ConnectionString As String = ""

        Public Sub Open()
            Dim ole As New Global.System.Data.Common.DbConnectionStringBuilder()
            Dim maria As New MySqlConnectionStringBuilder()

            If ConnectionString = "" Then Throw New InvalidOperationException("The ConnectionString property has not been initialized.")
            ole.ConnectionString = ConnectionString
            maria.Server = CStr(If(ole.ContainsKey("Data Source"), ole("Data Source"), ""))
            maria.Database = CStr(If(ole.ContainsKey("Initial Catalog"), ole("Initial Catalog"), ""))
            maria.UserID = CStr(If(ole.ContainsKey("User ID"), ole("User ID"), ""))
            maria.Password = CStr(If(ole.ContainsKey("Pwd"), ole("Pwd"), ""))

            Inner = New MySqlConnection(maria.ConnectionString)
            Inner.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode = CONCAT(@@sql_mode, ',NO_BACKSLASH_ESCAPES')", Inner)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction With {.Inner = Inner.BeginTransaction()}
        End Function

        ''' <summary>
        ''' [name] becomes `name` outside string literals; a doubled quote inside a literal flips
        ''' the state twice and so leaves it as it was.
        ''' </summary>
        Friend Shared Function Translate(ByVal Sql As String) As String
            Dim chars() As Char = Sql.ToCharArray()
            Dim inString As Boolean = False

            For i As Integer = 0 To chars.Length - 1
                If chars(i) = "'"c Then
                    inString = Not inString
                ElseIf Not inString AndAlso (chars(i) = "["c OrElse chars(i) = "]"c) Then
                    chars(i) = "`"c
                End If
            Next
            Return New String(chars)
        End Function

    End Class

    Public Class OleDbTransaction

        Friend Inner As MySqlTransaction

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub

    End Class

    Public Class OleDbCommand

        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public Property CommandText As String = ""

        Public Function ExecuteNonQuery() As Integer
            Using cmd As New MySqlCommand(OleDbConnection.Translate(CommandText), Connection.Inner)
                If Transaction IsNot Nothing Then cmd.Transaction = Transaction.Inner
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

    End Class

    Public Class OleDbDataAdapter

        Private m_Sql As String
        Private m_Connection As OleDbConnection

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            m_Sql = selectCommandText
            m_Connection = selectConnection
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As New MySqlDataAdapter(OleDbConnection.Translate(m_Sql), m_Connection.Inner)
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function

    End Class

End Namespace
