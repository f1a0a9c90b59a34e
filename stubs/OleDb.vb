' Stand-in for the Jet 4.0 OLE DB provider behind System.Data.OleDb, which is not to be had here
' (Mono's OleDb classes throw NotImplementedException). It keeps the database, the file named by
' "Data Source=" in the connection string, in SQLite through Mono.Data.Sqlite, with only the
' members that DbAccess calls. Declared in this compilation, these types are taken before the ones
' of the same name in System.Data.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection

        ''' <summary>
        ''' The file named by Data Source=, with the backslashes of Windows paths turned into this
        ''' system's separator.
        ''' </summary>
        Friend Shared Function DataSource(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split("="c)
                If pair.Length = 2 AndAlso String.Equals(pair(0).Trim, "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return pair(1).Trim.Replace("\"c, Path.DirectorySeparatorChar)
                End If
            Next
            Throw New ArgumentException("Data Source がありません: " & connectionString)
        End Function

        ''' <summary>
        ''' Like Jet, opening a file that does not exist fails: only ADOX.Catalog.Create makes one.
        ''' WAL lets a reader stay open on one connection while another connection writes.
        ''' </summary>
        Public Sub Open()
            Dim file As String = DataSource(ConnectionString)
            If Not IO.File.Exists(file) Then
                Throw New FileNotFoundException("Could not find file '" & file & "'.", file)
            End If
            Sqlite = New SqliteConnection("Data Source=" & file & ";Journal Mode=WAL")
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Close()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        ''' <summary>
        ''' Jet SQL as SQLite takes it: "double" quoted strings become 'single' quoted ones, and a
        ''' COUNTER column becomes an INTEGER key, which SQLite numbers 1, 2, 3... by itself.
        ''' </summary>
        Private Function Translate() As SqliteCommand
            Dim sql As New StringBuilder
            Dim quote As Char = Nothing
            Dim i As Integer = 0
            While i < CommandText.Length
                Dim c As Char = CommandText(i)
                If quote = Nothing Then
                    If c = "'"c Or c = """"c Then
                        quote = c
                        c = "'"c
                    ElseIf c = "["c Then
                        quote = "]"c
                    End If
                    sql.Append(c)
                ElseIf c = quote Then
                    If quote <> "]"c AndAlso i + 1 < CommandText.Length AndAlso CommandText(i + 1) = quote Then
                        sql.Append(If(quote = "'"c, "''", """"))
                        i += 1
                    Else
                        sql.Append(If(quote = "]"c, "]"c, "'"c))
                        quote = Nothing
                    End If
                ElseIf c = "'"c AndAlso quote = """"c Then
                    sql.Append("''")
                Else
                    sql.Append(c)
                End If
                i += 1
            End While
            Dim text As String = Regex.Replace(sql.ToString, "\bCOUNTER\b", "INTEGER", RegexOptions.IgnoreCase)
            Return New SqliteCommand(text, Connection.Sqlite)
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim command As SqliteCommand = Translate()
            Return New OleDbDataReader(command, command.ExecuteReader())
        End Function

        ''' <summary>
        ''' The number of rows changed; a statement that fails throws.
        ''' </summary>
        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = Translate()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ' Each statement has a command of its own, which ends with it or with its reader.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class OleDbDataReader
        Private ReadOnly command As SqliteCommand
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal command As SqliteCommand, ByVal reader As SqliteDataReader)
            Me.command = command
            Me.reader = reader
        End Sub

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return reader.IsClosed
            End Get
        End Property

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Sub Close()
            reader.Close()
            command.Dispose()
        End Sub

        ''' <summary>
        ''' An unknown column throws, as it does through OLE DB; SQLite's reader gives -1.
        ''' </summary>
        Public Function GetOrdinal(ByVal name As String) As Integer
            Dim i As Integer = reader.GetOrdinal(name)
            If i < 0 Then
                Throw New IndexOutOfRangeException(name)
            End If
            Return i
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return reader.IsDBNull(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            Return reader.GetValue(i)
        End Function

        Public Function GetDateTime(ByVal i As Integer) As Date
            Return reader.GetDateTime(i)
        End Function

    End Class

End Namespace
