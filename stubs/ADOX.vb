' Stand-in for ADOX, the COM library that creates Jet databases, which is not to be had here.
' Catalog.Create makes the empty database file that the System.Data.OleDb stand-in (OleDb.vb) then
' opens; MDB_CRTDATABASE creates its tables through DbAccess.
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Public Class Catalog

        ''' <summary>
        ''' Creates the file named by Data Source=; like ADOX, it refuses one that already exists.
        ''' </summary>
        Public Sub Create(ByVal connectString As String)
            Dim file As String = System.Data.OleDb.OleDbConnection.DataSource(connectString)
            If System.IO.File.Exists(file) Then
                Throw New System.IO.IOException("Database already exists: " & file)
            End If
            SqliteConnection.CreateFile(file)
        End Sub

    End Class

End Namespace
