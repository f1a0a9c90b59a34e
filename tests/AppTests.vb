Imports System.IO

''' <summary>
''' Jobs 10 to 13: external applications, the containing folder, properties, opening a file.
''' </summary>
Public Class AppTests

    ''' <summary>
    ''' An executable script in folder that appends its arguments to log, a line each (one empty
    ''' line for none).
    ''' </summary>
    Private Shared Function Recorder(ByVal folder As String, ByVal name As String, ByVal log As String) As String
        ' The script goes in folder under name and appends to log, which is written into it inside
        ' single quotes so a path with spaces stays one word for sh.
        Dim script As String = Path.Combine(folder, name)
        ' The format string holds a literal line break, so printf '%s' prints each argument on its
        ' own line; with no arguments printf still applies the format once and writes one empty
        ' line.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "printf '%s
' ""$@"" >> '" & log & "'" & vbLf)
        ' The script must be executable so that it can be started directly through its #!/bin/sh
        ' line, and WaitForExit makes sure the mode is set before the caller uses it.
        Process.Start("chmod", "+x """ & script & """").WaitForExit()
        Return script
    End Function

    ''' <summary>
    ''' The lines of log, once the programs that write it have written count lines.
    ''' </summary>
    Private Shared Function Recorded(ByVal log As String, Optional ByVal count As Integer = 1) As String()
        ' The program starts applications as separate processes and does not wait for them, so
        ' this polls 201 times, 50 ms apart (about ten seconds), and stops early once count lines
        ' are there; if time runs out, a missing log makes the final read throw and a short log
        ' fails the caller's assertion.
        For waited As Integer = 0 To 200
            If File.Exists(log) AndAlso File.ReadAllLines(log).Length >= count Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Return File.ReadAllLines(log)
    End Function

    ''' <summary>
    ''' Lists folder in the left pane and root's files a.txt and b.txt in the right one.
    ''' </summary>
    Private Shared Sub ListBoth(ByVal w As Explorer1, ByVal root As String)
        ' Two FileList rows with an empty FolderID, which the tests below then find in the right
        ' grid after V_再表示: a.txt points at the real scratch file, and gone.txt points at a path
        ' that does not exist, for the properties error case.
        Execute("insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('a.txt', '" & root & "/a.txt', '')",
                "insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('gone.txt', '/nowhere/gone.txt', '')")
        w.V_再表示.PerformClick()
        ' Clicking root's real node fills the left grid with the files of that folder.
        Click(w, RealNode(w, root))
    End Sub

    <Fact>
    Public Sub ApplicationListIsEditedSavedAndOpensTheSelectedFiles()
        WithWindow(Sub(w)
                       ' The space in "c d.txt" checks that a path with a space reaches the
                       ' application as a single argument, which becomes one log line.
                       Dim root As String = Scratch("a.txt", "c d.txt")
                       Dim app As String = Recorder(root, "rec.sh", Path.Combine(root, "rec.log"))
                       ListBoth(w, root)
                       ' Starting at -1 makes the row assertion fail if the handler never ran.
                       Dim rows As Integer = -1
                       ' Three 追加 clicks: a name with no path, a name with a path, then a blank
                       ' name. Only one row may result, and any refusal must open no dialog,
                       ' because Dialogs cancels a dialog beyond its handlers and the test fails.
                       Dialogs(Sub() w.外部アプリケーションの編集ToolStripMenuItem.PerformClick(),
                               Sub(f)
                                   Dim list As 外部アプリ一覧 = CType(f, 外部アプリ一覧)
                                   list.NameBox.Text = "rec"
                                   list.追加.PerformClick()
                                   list.PathTextBox.Text = app
                                   list.追加.PerformClick()
                                   list.NameBox.Text = " "
                                   list.追加.PerformClick()
                                   rows = list.AppliList.GetRowCount
                                   list.OK_Button.PerformClick()
                               End Sub)
                       Assert.Equal(1, rows)
                       ' OK writes the list to ApplicationList.xml in the startup folder, with the
                       ' executable's path in a Path element.
                       Assert.Contains("<Path>" & app & "</Path>", File.ReadAllText(Path.Combine(Application.StartupPath, "ApplicationList.xml")))
                       Assert.Equal("rec", w.ToolStripMenuItem1.DropDownItems(0).Text)

                       SelectRows(RightGrid(w), "a.txt")
                       w.ToolStripMenuItem1.DropDownItems(0).PerformClick()
                       Assert.Equal({Path.Combine(root, "a.txt")}, Recorded(Path.Combine(root, "rec.log")))
                       ' The log is removed so the next Recorded call counts only the second
                       ' launch; an old line would satisfy its one-line wait at once.
                       File.Delete(Path.Combine(root, "rec.log"))
                       SelectRows(LeftGrid(w), "c d.txt")
                       w.外部アプリで開く1.DropDownItems(0).PerformClick()
                       Assert.Equal({Path.Combine(root, "c d.txt")}, Recorded(Path.Combine(root, "rec.log")))

                       ' Three dialogs in order: the list form, the confirmation that 削除 opens
                       ' (answered Yes), then the list form again. Once the message box closes,
                       ' the list is the top modal form again but is no longer the last one seen,
                       ' so it counts as the third dialog.
                       Dialogs(Sub() w.ToolStripMenuItem1.DropDownItems("一覧の表示").PerformClick(),
                               Sub(f)
                                   Dim list As 外部アプリ一覧 = CType(f, 外部アプリ一覧)
                                   list.AppliList.Rows(0).Selected = True
                                   list.削除.PerformClick()
                               End Sub,
                               Answer(DialogResult.Yes),
                               Sub(f) CType(f, 外部アプリ一覧).OK_Button.PerformClick())
                       ' With the only application deleted, the menus go back to their fixed
                       ' items.
                       Assert.Equal("一覧の表示", w.ToolStripMenuItem1.DropDownItems(1).Text)
                       Assert.Equal(2, w.外部アプリで開く1.DropDownItems.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ContainingFolderIsOpenedThroughExplorerSelect()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("a.txt", "bin/")
                       Recorder(Path.Combine(root, "bin"), "EXPLORER.EXE", Path.Combine(root, "explorer.log"))
                       Dim search As String = Environment.GetEnvironmentVariable("PATH")
                       ' bin is put first on PATH, with ':' as the separator, so that a launch of
                       ' EXPLORER.EXE found through PATH reaches the recording script; Finally
                       ' restores PATH for later tests.
                       Environment.SetEnvironmentVariable("PATH", Path.Combine(root, "bin") & ":" & search)
                       Try
                           ListBoth(w, root)
                           SelectRows(RightGrid(w), "a.txt")
                           w.ファイルを含むフォルダを開く.PerformClick()
                           SelectRows(LeftGrid(w), "a.txt")
                           w.ファイルを含むフォルダを開く1.PerformClick()
                           Dim line As String = "/select," & Path.Combine(root, "a.txt")
                           ' Both menu items, one per pane, must pass the same "/select,"
                           ' argument, so the wait is for two lines.
                           Assert.Equal({line, line}, Recorded(Path.Combine(root, "explorer.log"), 2))
                       Finally
                           Environment.SetEnvironmentVariable("PATH", search)
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub PropertiesShowTheFileAndAMissingFileGivesAnError()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("a.txt")
                       ListBoth(w, root)
                       Dim shown As New List(Of String)
                       Dim read As Action(Of Form) = Sub(f)
                                                         shown.Add(CType(f, GarraDor.Tips.ShowFilePropertiesDialog.PropertiesDialog).内容.Text)
                                                         f.DialogResult = DialogResult.OK
                                                     End Sub
                       SelectRows(RightGrid(w), "a.txt")
                       Dialogs(Sub() w.プロパティToolStripMenuItem.PerformClick(), read)
                       SelectRows(LeftGrid(w), "a.txt")
                       Dialogs(Sub() w.プロパティ1.PerformClick(), read)
                       Assert.All(shown, Sub(text)
                                             Assert.Contains("名前: a.txt", text)
                                             Assert.Contains("場所: " & root, text)
                                             ' The size is 5 bytes because Scratch writes each
                                             ' file's own name into it, and "a.txt" is five
                                             ' characters.
                                             Assert.Contains("サイズ: 5 バイト", text)
                                         End Sub)

                       SelectRows(RightGrid(w), "gone.txt")
                       ' For a file that does not exist, a message box opens instead of the
                       ' properties form; Dialogs returns its text, which must name the missing
                       ' path.
                       Dim said As List(Of String) = Dialogs(Sub() w.プロパティToolStripMenuItem.PerformClick(), Answer(DialogResult.OK))
                       Assert.Contains("/nowhere/gone.txt", said(0))
                   End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickingAFileRowOpensIt()
        WithWindow(Sub(w)
                       Dim root As String = Scratch()
                       Dim script As String = Recorder(root, "run.sh", Path.Combine(root, "ran.log"))
                       ' This is the only FileList row, so it is row 0 of the right grid.
                       Execute("insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('run.sh', '" & script & "', '')")
                       w.V_再表示.PerformClick()
                       Raise(w, "V_Grid_CellDoubleClick", New DataGridViewCellEventArgs(1, 0), RightGrid(w))
                       Click(w, RealNode(w, root))
                       ' The left row is looked up by name, not taken as row 0, because the first
                       ' run may already have created ran.log in the folder that this click lists.
                       Raise(w, "Grid_CellDoubleClick", New DataGridViewCellEventArgs(1, Texts(LeftGrid(w), "FileName").IndexOf("run.sh")), LeftGrid(w))
                       ' Each launch passes no arguments, so each writes one empty line.
                       Assert.Equal({"", ""}, Recorded(Path.Combine(root, "ran.log"), 2))
                   End Sub)
    End Sub

End Class
