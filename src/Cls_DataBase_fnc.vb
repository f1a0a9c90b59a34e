' Wraps three ADO.NET providers (System.Data.OracleClient, ODBC and OLE DB) behind the same
' DbInterface, so callers can connect, run SQL, step through rows and read columns as strings
' without touching provider types. Each class builds its connection string in the constructor.
' Connect opens a connection and binds it to a shared command. Query reuses that command to open
' one forward-only reader kept in a field, and Read, GetValue and GetDate work on that reader,
' while Execute runs non-query SQL through its own short-lived command on the same connection.
' Connect, Query, Read and Execute report failure by return value and leave text in myError. Calls
' must follow the order Connect, then Query or QueryAndRead, then Read before any column access,
' and Close releases everything.
Option Explicit On 
Option Strict Off

Imports System
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.OracleClient

'要　System.Data.dll'

#Region "DB接続基礎部"

'****************************************'
'　　　　各DBごとのSystem.Classmsをこの中で管理'
'****************************************'

'****************************************'
'　　　以下DBごとに'
'****************************************'

'　ORALCE Database　用　'
Public Class DbOracle
    Implements DbInterface
    ''' <summary>
    ''' Set only by the constructor in this class and read by Connect; for example sv "db1", user
    ''' "u", pass "p" gives "Server=db1;User ID=u;Password=p;".
    ''' </summary>
    Public _myConnectString As String = Nothing        '接続文字列
    Public myCon As OracleConnection = Nothing         'コネクション
    ''' <summary>
    ''' Created with the instance and reused by every Query; its Connection is set only after a
    ''' successful Connect, so a Query before that fails inside ExecuteReader and returns False.
    ''' </summary>
    Public myCommand As New OracleCommand              'コマンド
    ''' <summary>
    ''' Only one reader is held at a time, because Query closes the previous one before replacing
    ''' it.
    ''' </summary>
    Public myReader As OracleDataReader = Nothing      'データリーダー
    ''' <summary>
    ''' Holds only the latest failure text; successful calls leave it unchanged, so read it right
    ''' after a call that returned False or -2.
    ''' </summary>
    Public _myError As String = ""                     '直近のエラーメッセージ
    ''' <summary>
    ''' Query and Execute record the statement before running it, so this shows the failing SQL
    ''' after an error.
    ''' </summary>
    Public _SqlString As String = ""                   '実行したSQL文

    '読取り専用プロパティ '
    Public ReadOnly Property myConnectString() As String Implements DbInterface.myConnectString
        Get
            Return _myConnectString
        End Get
    End Property

    Public ReadOnly Property myError() As String Implements DbInterface.myError
        Get
            Return _myError
        End Get
    End Property


    Public ReadOnly Property SqlString() As String Implements DbInterface.SqlString
        Get
            Return _SqlString
        End Get
    End Property

    'コンストラクタ'
    Sub New(ByVal sv As String, ByVal user As String, ByVal pass As String)
        'データベース接続文字列の設定'
        _myConnectString = "Server=" & sv & ";User ID=" & user & ";Password=" & pass & ";"
    End Sub

    '
    '機能：データベース接続'
    '戻り：成否(True=0K False=NG)
    '
    Public Function Connect() As Boolean Implements DbInterface.Connect
        ' A fresh connection object is made on each call, and the connection string is copied in
        ' before Open.
        myCon = New OracleConnection()          'コネクションオブジェクトのインスタンス作成'
        myCon.ConnectionString = myConnectString  'データベース接続文字列の設定'

        Try
            '接続'
            myCon.Open()
            ' The shared command gets the connection only after Open succeeds.
            myCommand.Connection = myCon                            'コマンドオブジェクトのコネクション設定'
            Return True                                         '成功'
        Catch exp As Exception
            ' Clearing the reference makes Close skip the connection and command disposal after a
            ' failed connect.
            myCon = Nothing
            ' The message has three lines joined by vbCrLf: a header, the connection string with
            ' the password value replaced (e.g. "Password=p;" becomes "Password=****;"), and the
            ' provider's own message.
            _myError = "接続エラーです" & vbCrLf
            ' The password is masked, since this message may be shown or logged.
            _myError = _myError & "接続文字列=" & System.Text.RegularExpressions.Regex.Replace(myConnectString, "Password=[^;]*", "Password=****") & vbCrLf
            _myError = _myError & "システムのメッセージ=" & exp.Message & vbCrLf
            Return False                                            '失敗'
        End Try
    End Function

    '
    '機能：SQL文の実行'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function Query(ByVal SQL As String) As Boolean Implements DbInterface.Query

        ' Stored before any other step, so even a failing statement is visible through SqlString.
        _SqlString = SQL

        ' The previous reader is closed first so the shared command and connection are free for
        ' the new one; its remaining rows can no longer be read.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                myReader.Close()
            End If
        End If

        myCommand.CommandText = SQL     'コマンドオブジェクトにSQL文設定'
        Try
            ' If this throws, myReader still points at the old, now closed reader, so a following
            ' Read returns False with the closed-reader message.
            myReader = myCommand.ExecuteReader()        'クエリ実行'
            Return True
        Catch exp As Exception
            _myError = exp.Message
            Return False
        End Try
    End Function

    '
    '機能：データリーダの順読み'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function Read() As Boolean Implements DbInterface.Read
        ' There are three outcomes: never queried gives False with a message, a closed reader
        ' gives False with a message, and otherwise the reader's own result is returned, where
        ' False just means no more rows and myError is untouched.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                Return myReader.Read()
            Else
                _myError = "Reader は閉じられています"
                Return False
            End If
        Else
            _myError = "Query が一度も実行されていません"
            Return False
        End If

    End Function

    '
    '機能：SQL文を実行後データリーダーをアクセス可能にする'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function QueryAndRead(ByVal SQL As String) As Boolean Implements DbInterface.QueryAndRead
        Dim ret As Boolean

        ' True only when the query ran and a first row exists; an empty result also gives False
        ' without updating myError, so a False here may mean either failure or no rows.
        ret = Query(SQL)
        If ret = True Then
            ret = Read()
        End If
        Return ret
    End Function

    '
    '機能：非検索系のSQL文を実行する'
    '戻り：影響を受けた行数(-2=エラー)'
    '
    Public Function Execute(ByVal SQL As String) As Integer Implements DbInterface.Execute
        Dim cmd As OracleCommand
        _SqlString = SQL        'SQL文字列保存'
        ' A separate command leaves myCommand's text and the reader it produced as they are.
        cmd = New OracleCommand
        cmd.CommandText = SQL
        cmd.Connection = myCon

        Try
            ' Assigning to the function name sets the result, e.g. an UPDATE touching 3 rows
            ' returns 3, while any exception yields -2.
            Execute = cmd.ExecuteNonQuery()
        Catch exp As Exception
            Execute = -2
            _myError = exp.Message
        End Try
        ' Reached on both paths because the Catch block does not return.
        cmd.Dispose()
    End Function

    '
    '機能：列名を指定してデータリーダーから情報を得る'
    '戻り：列情報'
    '
    Public Function GetValue(ByVal ColumnName As String) As String Implements DbInterface.GetValue
        Dim item As Integer                 '列名から列番'
        Dim val As String                   '取り出した値'

        val = ""
        item = 0
        ' Needs a current row from Read; GetOrdinal turns the column name into its index.
        item = myReader.GetOrdinal(ColumnName)
        ' Database NULL becomes "", so the caller cannot tell NULL from an empty string.
        If myReader.IsDBNull(item) Then
            val = ""
        Else
            ' Non-string values are turned into text with ToString, so numbers and dates follow
            ' the current culture.
            val = myReader.GetValue(item).ToString
        End If
        Return val
    End Function

    '
    '機能：列名を指定してデータリーダーから情報を得る'
    '戻り：列情報'
    '
    Public Function GetDate(ByVal ColumnName As String) As String Implements DbInterface.GetDate
        Dim item As Integer                 '列名から列番'
        Dim val As String                   '取り出した値'
        Dim exp As Exception

        val = ""
        item = 0
        item = myReader.GetOrdinal(ColumnName)
        If myReader.IsDBNull(item) Then
            val = ""
        Else
            Try
                ' "d" is the short date pattern of the current culture, so the time part is
                ' dropped; a column that is not a date throws inside GetDateTime and ends as ""
                ' with the message kept.
                val = myReader.GetDateTime(item).ToString("d")
            Catch exp
                val = ""
                _myError = exp.Message
            End Try
        End If
        Return val
    End Function

    '
    '機能：データベースの切断'
    '戻り：'
    '
    Public Sub Close() Implements DbInterface.Close
        ' The order is reader, then connection, then command; a second call finds myCon Nothing
        ' and skips the disposal part.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                myReader.Close()
            End If
        End If
        If Not myCon Is Nothing Then
            myCon.Close()
            myCon.Dispose()
            myCommand.Dispose()
            myCon = Nothing
        End If
    End Sub

End Class


'ODBC database '
Public Class DbOdbc
    Implements DbInterface
    ''' <summary>
    ''' For example driver "D", sv "s", db "n", user "u", pass "p" gives
    ''' "Driver={D};SERVER=s;DATABASE=n;UID=u;PWD=p;"; the braces let driver names contain spaces.
    ''' </summary>
    Public _myConnectString As String = Nothing        '接続文字列
    Public myCon As OdbcConnection = Nothing         'コネクション
    Public myCommand As New OdbcCommand              'コマンド
    Public myReader As OdbcDataReader = Nothing      'データリーダー
    Public _myError As String = ""                     '直近のエラーメッセージ
    Public _SqlString As String = ""                   '実行したSQL文

    '読取り専用プロパティ '
    Public ReadOnly Property myConnectString() As String Implements DbInterface.myConnectString
        Get
            Return _myConnectString
        End Get
    End Property

    Public ReadOnly Property myError() As String Implements DbInterface.myError
        Get
            Return _myError
        End Get
    End Property

    Public ReadOnly Property SqlString() As String Implements DbInterface.SqlString
        Get
            Return _SqlString
        End Get
    End Property

    'コンストラクタ'
    Sub New(ByVal driver As String, ByVal sv As String, ByVal db As String, ByVal user As String, ByVal pass As String)
        'データベース接続文字列の設定'
        _myConnectString = "Driver={" & driver & "};" & _
                        "SERVER=" & sv & ";" & _
                        "DATABASE=" & db & ";" & _
                        "UID=" & user & ";" & _
                        "PWD=" & pass & ";"
    End Sub

    '
    '機能：データベース接続'
    '戻り：成否(True=0K False=NG)
    '
    Public Function Connect() As Boolean Implements DbInterface.Connect
        ' Same flow as DbOracle.Connect, with OdbcConnection as the provider type.
        myCon = New OdbcConnection()          'コネクションオブジェクトのインスタンス作成'
        myCon.ConnectionString = myConnectString  'データベース接続文字列の設定'

        Try
            '接続'
            myCon.Open()
            myCommand.Connection = myCon                            'コマンドオブジェクトのコネクション設定'
            Return True                                         '成功'
        Catch exp As Exception
            myCon = Nothing
            ' The connection string in the message has the PWD value hidden, e.g. "PWD=p;" becomes
            ' "PWD=****;".
            _myError = "接続エラーです" & vbCrLf
            ' The password is masked, since this message may be shown or logged.
            _myError = _myError & "接続文字列=" & System.Text.RegularExpressions.Regex.Replace(myConnectString, "PWD=[^;]*", "PWD=****") & vbCrLf
            _myError = _myError & "システムのメッセージ=" & exp.Message & vbCrLf
            Return False                                            '失敗'
        End Try
    End Function

    '
    '機能：SQL文の実行'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function Query(ByVal SQL As String) As Boolean Implements DbInterface.Query

        ' Recorded first so SqlString reflects this statement even if execution fails.
        _SqlString = SQL

        ' The previous reader is closed so the shared command can open a new one.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                myReader.Close()
            End If
        End If

        myCommand.CommandText = SQL     'コマンドオブジェクトにSQL文設定'
        Try
            myReader = myCommand.ExecuteReader()        'クエリ実行'
            Return True
        Catch exp As Exception
            _myError = exp.Message
            Return False
        End Try
    End Function

    '
    '機能：データリーダの順読み'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function Read() As Boolean Implements DbInterface.Read
        ' The same three outcomes as DbOracle.Read: never queried, closed, or the reader's own row
        ' result.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                Return myReader.Read()
            Else
                _myError = "Reader は閉じられています"
                Return False
            End If
        Else
            _myError = "Query が一度も実行されていません"
            Return False
        End If

    End Function

    '
    '機能：SQL文を実行後データリーダーをアクセス可能にする'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function QueryAndRead(ByVal SQL As String) As Boolean Implements DbInterface.QueryAndRead
        Dim ret As Boolean

        ' An empty result gives False with myError unchanged, just as in the other classes.
        ret = Query(SQL)
        If ret = True Then
            ret = Read()
        End If
        Return ret
    End Function

    '
    '機能：非検索系のSQL文を実行する'
    '戻り：影響を受けた行数(-2=エラー)'
    '
    Public Function Execute(ByVal SQL As String) As Integer Implements DbInterface.Execute

        _SqlString = SQL        'SQL文字列保存'
        ' A command local to this call, so the shared reader and command text stay as they are.
        Dim cmd As New OdbcCommand
        cmd.CommandText = SQL
        cmd.Connection = myCon

        Try
            ' Returns the affected-row count, or -2 after any exception; Dispose below runs in
            ' both cases.
            Execute = cmd.ExecuteNonQuery()
        Catch exp As Exception
            Execute = -2
            _myError = exp.Message
        End Try
        cmd.Dispose()
    End Function

    '
    '機能：列名を指定してデータリーダーから情報を得る'
    '戻り：列情報'
    '
    Public Function GetValue(ByVal ColumnName As String) As String Implements DbInterface.GetValue
        Dim item As Integer                 '列名から列番'
        Dim val As String                   '取り出した値'

        val = ""
        item = 0
        ' Requires that Read has returned True, so the reader sits on a row.
        item = myReader.GetOrdinal(ColumnName)
        ' NULL is reported as an empty string.
        If myReader.IsDBNull(item) Then
            val = ""
        Else
            val = myReader.GetValue(item).ToString
        End If
        Return val
    End Function

    '
    '機能：列名を指定してデータリーダーから日付情報を得る'
    '戻り：列情報'
    '
    Public Function GetDate(ByVal ColumnName As String) As String Implements DbInterface.GetDate
        Dim item As Integer                 '列名から列番'
        Dim val As String                   '取り出した値'
        Dim exp As Exception

        val = ""
        item = 0
        item = myReader.GetOrdinal(ColumnName)
        If myReader.IsDBNull(item) Then
            val = ""
        Else
            Try
                ' The short date of the current culture; values that are not dates end as "" with
                ' the message stored.
                val = myReader.GetDateTime(item).ToString("d")
            Catch exp
                val = ""
                _myError = exp.Message
            End Try
        End If
        Return val
    End Function

    '
    '機能：データベースの切断'
    '戻り：'
    '
    Public Sub Close() Implements DbInterface.Close
        ' Reader first, then connection and command; after the first call myCon is Nothing, so a
        ' repeat only rechecks the reader.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                myReader.Close()
            End If
        End If
        If Not myCon Is Nothing Then
            myCon.Close()
            myCon.Dispose()
            myCommand.Dispose()
            myCon = Nothing
        End If
    End Sub

End Class


'　Access Database　用　'
Public Class DbAccess
    Implements DbInterface
    ''' <summary>
    ''' Built from a fixed OLE DB provider and the file path passed to the constructor, in the form
    ''' "Provider=...;Data Source=&lt;dbpath&gt;;".
    ''' </summary>
    Public _myConnectString As String = Nothing        '接続文字列
    Public myCon As OleDbConnection = Nothing         'コネクション
    Public myCommand As New OleDbCommand              'コマンド
    Public myReader As OleDbDataReader = Nothing      'データリーダー
    Public _myError As String = ""                     '直近のエラーメッセージ
    Public _SqlString As String = ""                   '実行したSQL文

    '読取り専用プロパティ '
    Public ReadOnly Property myConnectString() As String Implements DbInterface.myConnectString
        Get
            Return _myConnectString
        End Get
    End Property

    Public ReadOnly Property myError() As String Implements DbInterface.myError
        Get
            Return _myError
        End Get
    End Property


    Public ReadOnly Property SqlString() As String Implements DbInterface.SqlString
        Get
            Return _SqlString
        End Get
    End Property

    'コンストラクタ'
    Sub New(ByVal dbpath As String)
        'データベース接続文字列の設定'
        _myConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                        "Data Source=" & dbpath & ";"
    End Sub

    '
    '機能：データベース接続'
    '戻り：成否(True=0K False=NG)
    '
    Public Function Connect() As Boolean Implements DbInterface.Connect
        ' A new OleDbConnection is made on each call, mirroring the other two classes.
        myCon = New OleDbConnection()          'コネクションオブジェクトのインスタンス作成'
        myCon.ConnectionString = myConnectString  'データベース接続文字列の設定'

        Try
            '接続'
            myCon.Open()
            myCommand.Connection = myCon                            'コマンドオブジェクトのコネクション設定'
            Return True                                         '成功'
        Catch exp As Exception
            myCon = Nothing
            _myError = "接続エラーです" & vbCrLf
            ' This connection string holds only the provider and the data source path.
            _myError = _myError & "接続文字列=" & myConnectString & vbCrLf
            _myError = _myError & "システムのメッセージ=" & exp.Message & vbCrLf
            Return False                                            '失敗'
        End Try
    End Function

    '
    '機能：SQL文の実行'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function Query(ByVal SQL As String) As Boolean Implements DbInterface.Query

        ' Saved before execution, as in the other Query methods.
        _SqlString = SQL

        ' Closing the old reader frees the shared command for the new statement.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                myReader.Close()
            End If
        End If

        myCommand.CommandText = SQL     'コマンドオブジェクトにSQL文設定'
        Try
            ' On failure the old closed reader stays in myReader, so Read then reports it as
            ' closed.
            myReader = myCommand.ExecuteReader()        'クエリ実行'
            Return True
        Catch exp As Exception
            _myError = exp.Message
            Return False
        End Try
    End Function

    '
    '機能：データリーダの順読み'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function Read() As Boolean Implements DbInterface.Read
        ' False can mean no more rows (myError untouched) or a missing or closed reader (myError
        ' set).
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                Return myReader.Read()
            Else
                _myError = "Reader は閉じられています"
                Return False
            End If
        Else
            _myError = "Query が一度も実行されていません"
            Return False
        End If

    End Function

    '
    '機能：SQL文を実行後データリーダーをアクセス可能にする'
    '戻り：成否(True=OK False=NG)'
    '
    Public Function QueryAndRead(ByVal SQL As String) As Boolean Implements DbInterface.QueryAndRead
        Dim ret As Boolean

        ' Read runs only when the query succeeded, so on failure myError keeps the query's
        ' message.
        ret = Query(SQL)
        If ret = True Then
            ret = Read()
        End If
        Return ret
    End Function

    '
    '機能：非検索系のSQL文を実行する'
    '戻り：影響を受けた行数(-2=エラー)'
    '
    Public Function Execute(ByVal SQL As String) As Integer Implements DbInterface.Execute
        Dim cmd As OleDbCommand

        _SqlString = SQL        'SQL文字列保存'
        ' A separate command bound to the same connection, disposed at the end of the call.
        cmd = New OleDbCommand
        cmd.CommandText = SQL
        cmd.Connection = myCon

        Try
            ' For example a DELETE removing 2 rows returns 2; any exception gives -2.
            Execute = cmd.ExecuteNonQuery()
        Catch exp As Exception
            Execute = -2
            _myError = exp.Message
        End Try
        cmd.Dispose()

    End Function

    '
    '機能：列名を指定してデータリーダーから情報を得る'
    '戻り：列情報'
    '
    Public Function GetValue(ByVal ColumnName As String) As String Implements DbInterface.GetValue
        Dim item As Integer                 '列名から列番'
        Dim val As String                   '取り出した値'

        val = ""
        item = 0
        ' An unknown column name is not caught here, unlike a conversion error in GetDate.
        item = myReader.GetOrdinal(ColumnName)
        If myReader.IsDBNull(item) Then
            val = ""
        Else
            ' The value's ToString is used, so formatting depends on the column type and current
            ' culture.
            val = myReader.GetValue(item).ToString
        End If
        Return val
    End Function

    '
    '機能：列名を指定してデータリーダーから情報を得る'
    '戻り：列情報'
    '
    Public Function GetDate(ByVal ColumnName As String) As String Implements DbInterface.GetDate
        Dim item As Integer                 '列名から列番'
        Dim val As String                   '取り出した値'
        Dim exp As Exception

        val = ""
        item = 0
        item = myReader.GetOrdinal(ColumnName)
        If myReader.IsDBNull(item) Then
            val = ""
        Else
            Try
                ' The short date of the current culture; a cast failure is caught and returns "".
                val = myReader.GetDateTime(item).ToString("d")
            Catch exp
                val = ""
                _myError = exp.Message
            End Try
        End If
        Return val
    End Function

    '
    '機能：データベースの切断'
    '戻り：'
    '
    Public Sub Close() Implements DbInterface.Close
        ' The reader is closed before the connection it reads from is closed and disposed.
        If Not myReader Is Nothing Then
            If Not myReader.IsClosed Then
                myReader.Close()
            End If
        End If
        If Not myCon Is Nothing Then
            myCon.Close()
            myCon.Dispose()
            myCommand.Dispose()
            myCon = Nothing
        End If
    End Sub

End Class


#End Region
