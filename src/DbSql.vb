' Wraps one SQL Server connection behind DbInterface, holding a connection, a reusable command and
' at most one open reader as state shared by every method. The expected order is to construct with
' the server details, call Connect, run Query or QueryAndRead, step rows with Read, fetch columns
' of the current row with GetValue or GetDate, use Execute for non-query statements, and call
' Close last. Most failures come back as False, -2 or an empty string, with the text left in
' myError instead of an exception.
Imports System.Data.SqlClient

Public Class DbSql
    Implements DbInterface
    Public _myConnectString As String = Nothing
    Public myCon As SqlConnection = Nothing
    Public myCommand As SqlCommand = New SqlCommand()
    Public myReader As SqlDataReader = Nothing

    Public _myError As String = ""
    ' 再設計を行う際にはクラスを越えてメンバー変数を参照することは悪習なので辞め!
    Public _SqlString As String = ""
    ' インターフェイスで必要なメンバー変数の定義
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

    ' コンストラクタ
    Public Sub New(ByVal sv As String, ByVal db As String, ByVal user As String, ByVal pass As String)
        ' Built by plain concatenation, so server "srv" and database "sales" give "Data
        ' Source=srv;Initial Catalog=sales;User ID=...;Password=...;".
        Me._myConnectString = "Data Source=" & sv & ";Initial Catalog=" & db & ";User ID=" & user & ";Password=" & pass & ";"

    End Sub
    ' SQLServer に接続する
    Public Function Connect() As Boolean Implements DbInterface.Connect
        ' Each call makes a fresh connection, and a failed Open sets it back to Nothing so that
        ' Close skips it.
        myCon = New SqlConnection()
        myCon.ConnectionString = Me.myConnectString
        Try
            myCon.Open()
            ' The shared command is bound only after Open succeeds, so Query always runs on the
            ' connection that is open.
            myCommand.Connection = myCon
            Return True
        Catch ex As Exception
            myCon = Nothing
            ' ex.messageにはsystem.dataのエラーメッセージ
            Me._myError = "接続エラーです" & vbCrLf
            ' The password is masked, since this message may be shown or logged.
            Me._myError = Me._myError & "接続文字列=" & System.Text.RegularExpressions.Regex.Replace(Me.myConnectString, "Password=[^;]*", "Password=****") & vbCrLf
            Me._myError = Me._myError & "システムのメッセージ=" & ex.Message & vbCrLf
            Return False
        End Try
    End Function
    ' コマンド（通常は SELECT 文）を実行する 
    Public Function Query(ByVal SQL As String) As Boolean Implements DbInterface.Query
        Me._SqlString = SQL         ' デバッグ用
        '２つめのコマンドの前にコマンドの消去が必要 2006/11/13
        If Me.myReader IsNot Nothing AndAlso _
           Me.myReader.IsClosed = False Then
            Me.myReader.Close()
        End If
        myCommand.CommandText = SQL
        Try
            ' The new reader sits before the first row, so Read must succeed before GetValue or
            ' GetDate can be used.
            myReader = myCommand.ExecuteReader()
            Return True
        Catch ex As Exception
            Me._myError = ex.Message
            Return False
        End Try
    End Function
    ' レコードセットを一行進める
    Public Function Read() As Boolean Implements DbInterface.Read
        ' A reader is closed here after a later Execute or Close, which lets the message tell that
        ' case apart from never having queried.
        If (Me.myReader Is Nothing) Then
            Me._myError = "Query が一度も実行されていません"
            Return False
        ElseIf (Me.myReader.IsClosed = True) Then
            Me._myError = "Reader は閉じられています"
            Return False
        End If

        Return myReader.Read()
    End Function
    ' コマンドの実行と、レコードセットを一行進める
    Public Function QueryAndRead(ByVal SQL As String) As Boolean Implements DbInterface.QueryAndRead
        Dim ret As Boolean
        ret = Me.Query(SQL)
        If (ret = True) Then
            ' An empty result also returns False, but Read sets no myError then, so the old
            ' message stays in place.
            ret = Me.Read()
        End If
        Return ret
    End Function
    '以下の関数を解してinsert int delete int updateを実施 2006/11/13
    Public Function Execute(ByVal SQL As String) As Integer Implements DbInterface.Execute
        Me._SqlString = SQL         ' デバッグ用
        Dim cmdNonQuery As SqlCommand
        Dim ret As Integer

        ' This uses its own command but shares myCon, so a reader left open by Query is closed
        ' first, as Query does before its own command.
        If Me.myReader IsNot Nothing AndAlso _
           Me.myReader.IsClosed = False Then
            Me.myReader.Close()
        End If
        cmdNonQuery = New SqlCommand
        cmdNonQuery.CommandText = SQL
        cmdNonQuery.Connection = myCon
        Try
            ' This gives the affected row count, for example 3 for an UPDATE touching three rows,
            ' and -1 for statements such as CREATE TABLE, so -2 marks failure separately.
            ret = cmdNonQuery.ExecuteNonQuery
        Catch ex As Exception
            ret = -2
            Me._myError = ex.Message
        End Try
        ' The exception is caught above, so disposal runs on both paths.
        cmdNonQuery.Dispose()
        Return ret
    End Function
    '指定データの取り出し
    Public Function GetValue(ByVal ColumnName As String) As String Implements DbInterface.GetValue
        Dim ret As String = ""
        Dim columnI As Integer = 0
        ' GetOrdinal throws for an unknown column name, and nothing here catches it.
        columnI = myReader.GetOrdinal(ColumnName)
        ' A database NULL and an empty string both come back as "".
        If (myReader.IsDBNull(columnI)) Then
            ret = ""
        Else
            ret = myReader.GetValue(columnI).ToString
        End If
        Return ret
    End Function
    '指定データの取り出し
    Public Function GetDate(ByVal ColumnName As String) As String Implements DbInterface.GetDate
        Dim ret As String = ""
        Dim columnI As Integer = 0
        columnI = myReader.GetOrdinal(ColumnName)
        If (myReader.IsDBNull(columnI)) Then
            ret = ""
        Else
            Try
                ' "d" is the current culture's short date pattern, and a column that is not a date
                ' throws a cast error that ends here as "" with the message kept.
                ret = myReader.GetDateTime(columnI).ToString("d")
            Catch ex As Exception
                ret = ""
                ' システムのエラーメッセをスタックする 2006/12/3
                Me._myError = ex.Message
            End Try
        End If
        Return ret
    End Function
    '切断
    Public Sub Close() Implements DbInterface.Close
        ' The reader is closed before the connection, and setting myCon to Nothing makes a second
        ' Close do nothing.
        If Me.myReader IsNot Nothing AndAlso _
           Me.myReader.IsClosed = False Then
            Me.myReader.Close()
        End If
        If Me.myCon IsNot Nothing Then
            myCon.Close()
            Me.myCon.Dispose()
            Me.myCommand.Dispose()
            myCon = Nothing
        End If
    End Sub
End Class
