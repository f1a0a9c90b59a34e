Imports System.IO

''' <summary>
''' The database classes behind DbInterface: DbAccess over the database that MDB_CRTDATABASE makes,
''' and DbOdbc through unixODBC (job 17).
''' </summary>
Public Class DbTests

    <Fact>
    Public Sub AccessNumbersNewRowsAndReportsFailures()
        WithWindow(Sub(w)
                       ' The path is written Windows-style, as the program writes it; the
                       ' connection turns the backslashes into this system's separator.
                       Dim db As DbInterface = New DbAccess(Application.StartupPath & "\Zenvalin.mdb")
                       Assert.True(db.Connect())
                       ' A double-quoted Jet string holding an apostrophe must be stored intact as
                       ' C:\it's, and Execute returns the number of rows changed.
                       Assert.Equal(1, db.Execute("insert into [FileList] ([FileName],[FileAddress],[FolderID]) values ('a', ""C:\it's"", '')"))
                       db.Execute("insert into [FileList] ([FileName],[FileAddress],[FolderID]) values ('b', 'b', '')")
                       Assert.True(db.QueryAndRead("select * from [FileList] where [FileAddress] like ""%"" order by [ID]"))
                       ' New rows are numbered from 1 in insert order, so the first row read has
                       ' ID 1 and the next has ID 2.
                       Assert.Equal("1 C:\it's", db.GetValue("ID") & " " & db.GetValue("FileAddress"))
                       Assert.True(db.Read())
                       Assert.Equal("2", db.GetValue("ID"))
                       Assert.Throws(Of IndexOutOfRangeException)(Function() db.GetValue("nothing"))

                       ' A failing statement returns -2 instead of throwing, and leaves a message
                       ' naming the table in myError.
                       Assert.Equal(-2, db.Execute("insert into [NoTable] values (1)"))
                       Assert.Contains("NoTable", db.myError)
                       db.Close()

                       Dim missing As String = Path.Combine(Application.StartupPath, "missing.mdb")
                       Dim none As New DbAccess(missing)
                       Assert.False(none.Connect())
                       Assert.StartsWith("接続エラーです", none.myError)
                       ' Connecting to a file that does not exist fails without creating the file.
                       Assert.False(File.Exists(missing))
                   End Sub)
    End Sub

    <Fact>
    Public Sub OdbcCreatesInsertsAndReadsBack()
        ' The file is deleted first so that create table starts on an empty database; deleting a
        ' missing file does nothing.
        Dim file As String = Path.Combine(Path.GetTempPath(), "zv-odbc.db")
        IO.File.Delete(file)
        Dim db As DbInterface = New DbOdbc("SQLite3", "", file, "", "")
        Assert.True(db.Connect(), db.myError)
        db.Execute("create table t (name varchar(10), n int)")
        Assert.Equal(1, db.Execute("insert into t values ('a', 7)"))
        Assert.True(db.QueryAndRead("select * from t"))
        Assert.Equal("a 7", db.GetValue("name") & " " & db.GetValue("n"))
        Assert.False(db.Read())
        db.Close()
        IO.File.Delete(file)

        ' A failed connection's message names the connection string without its password.
        Dim wrong As DbInterface = New DbOdbc("NoSuchDriver", "", file, "user", "secret")
        ' An unknown driver makes Connect return False instead of throwing.
        Assert.False(wrong.Connect())
        Assert.Contains("UID=user;PWD=****;", wrong.myError)
        Assert.DoesNotContain("secret", wrong.myError)
    End Sub

End Class
