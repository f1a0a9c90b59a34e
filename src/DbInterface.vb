''' <summary>
''' Declares a database access contract: connect, run a query and step through its rows, execute
''' statements, read column values as strings, and then close.
''' </summary>
Friend Interface DbInterface
    ReadOnly Property myError() As String
    ReadOnly Property myConnectString() As String
    ReadOnly Property SqlString() As String
    '作成
    Function Connect() As Boolean
    Function Query(ByVal SQL As String) As Boolean
    Function Read() As Boolean
    Function QueryAndRead(ByVal SQL As String) As Boolean
    ''' <summary>
    ''' Returns an Integer rather than a success flag, unlike the query methods.
    ''' </summary>
    Function Execute(ByVal SQL As String) As Integer
    '取得する
    Function GetValue(ByVal ColumnName As String) As String
    ''' <summary>
    ''' Dates come back as String, like other column values here.
    ''' </summary>
    Function GetDate(ByVal ColumnName As String) As String
    '解放
    Sub Close()
End Interface
