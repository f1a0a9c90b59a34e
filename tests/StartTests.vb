Imports System.IO

''' <summary>
''' Jobs 1, 2 and 15: the start, the saved layout, the version dialog.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartWithoutDatabaseAsksAndYesCreatesItNoCloses()
        ' The test runs without the usual window helper because the start itself is under test,
        ' including the case where no database file exists.
        OnUI(Sub()
                 RemoveData()
                 ' A My.Forms default instance is created again after it has been disposed, so
                 ' each later read of Explorer1 gets a new window.
                 Dim w As Explorer1 = Global.Zenvalin.My.MyProject.Forms.Explorer1
                 ' Answering No to the missing database closes the window without creating
                 ' Zenvalin.mdb.
                 Dim said As List(Of String) = Dialogs(Sub() w.Show(), Answer(DialogResult.No))
                 Assert.StartsWith("データベースが存在しません。", said(0))
                 Assert.True(w.IsDisposed)
                 Assert.False(File.Exists(Path.Combine(Application.StartupPath, "Zenvalin.mdb")))

                 ' A database that cannot be created, here for a folder in its place, is reported and closes.
                 Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Zenvalin.mdb"))
                 Try
                     w = Global.Zenvalin.My.MyProject.Forms.Explorer1
                     Dialogs(Sub() w.Show(), Answer(DialogResult.Yes), Answer(DialogResult.OK))
                     Assert.True(w.IsDisposed)
                 Finally
                     ' The folder is removed even if an assert fails, so that the next step and
                     ' the other tests can create the database file.
                     Directory.Delete(Path.Combine(Application.StartupPath, "Zenvalin.mdb"))
                 End Try

                 w = Global.Zenvalin.My.MyProject.Forms.Explorer1
                 ' Yes on a clean start creates the database with the set Zenvalin as the only set
                 ' in use, and the window opens on it.
                 Dialogs(Sub() w.Show(), Answer(DialogResult.Yes))
                 Assert.Equal({"Zenvalin"}, Column("select * from [Information] where [FileTableName] = 'FileList' and [FolderTableName] = 'FolderList' and [NowTable] = 1", "TopName"))
                 Assert.Equal("Zenvalin", w.V_TabControl.SelectedTab.Text)
                 w.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub StartBuildsBothTreesTabsAndMenus()
        WithWindow(Sub(w)
                       ' The real tree starts at マイコンピュータ with "/" below it, and the first left
                       ' tab lists that root.
                       Assert.Equal("マイコンピュータ", w.TreeView.Nodes(0).Text)
                       Assert.Equal("/", w.TreeView.Nodes(0).Nodes(0).Text)
                       Assert.Equal("Zenvalin", w.V_TreeView.Nodes(0).Text)
                       Assert.Equal("マイコンピュータ", w.TabControl.SelectedTab.Text)
                       Assert.Equal({"/"}, Texts(LeftGrid(w), "FileName"))
                       Assert.Equal("Zenvalin", w.V_TabControl.SelectedTab.Text)
                       ' The first set in the switch menu is Zenvalin, and it is checked as the
                       ' set in use.
                       Dim sets As ToolStripMenuItem = CType(w.仮想フォルダの切り替え.DropDownItems(0), ToolStripMenuItem)
                       Assert.Equal("Zenvalin", sets.Text)
                       Assert.True(sets.Checked)
                       ' Item 1 of both menus reads 一覧の表示.
                       Assert.Equal("一覧の表示", w.ToolStripMenuItem1.DropDownItems(1).Text)
                       Assert.Equal("一覧の表示", w.外部アプリで開く1.DropDownItems(1).Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ClosingSavesTheLayoutAndTheNextStartRestoresIt()
        ' folder is set in the first window and checked in the second, so it is declared outside
        ' both.
        Dim folder As String = Nothing
        WithWindow(Sub(w)
                       ' The first left tab on the output folder's parent; a second one opened there walks down to the output folder.
                       Dim node As TreeNode = RealNode(w, Application.StartupPath)
                       Click(w, node.Parent)
                       w.新規タブ追加.PerformClick()
                       Click(w, node)
                       ' FullPath of the node in the real tree is kept for comparing the tab
                       ' tooltips and the selection after the restart.
                       folder = node.FullPath
                       Execute("insert into [FolderList] values ('A', '', 'A1', 'Zenvalin\A')",
                               "insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('f.txt', '/nowhere/f.txt', 'A1')")
                       ' V_再表示 makes the inserted rows appear in the virtual tree before A is
                       ' clicked.
                       w.V_再表示.PerformClick()
                       Click(w, VNode(w, "Zenvalin\A"))
                       w.新しいタブで開く.PerformClick()
                       ' Saving writes the layout at once, so Zenvalin\A is already in the file
                       ' before the window closes.
                       w.SaveAsToolStripMenuItem.PerformClick()
                       Assert.Contains("Zenvalin\A", File.ReadAllText(Path.Combine(Application.StartupPath, "Zenvalin.xml")))
                       ' The file list is hidden just before exit, so the file written on close
                       ' must record FileVisible as false.
                       w.ファイル一覧の表示.PerformClick()
                       w.ExitToolStripMenuItem.PerformClick()
                       Assert.True(w.IsDisposed)
                   End Sub)
        Assert.Contains("<FileVisible>false</FileVisible>", File.ReadAllText(Path.Combine(Application.StartupPath, "Zenvalin.xml")))
        ' With fresh:=False the files written by the first window are kept, so this start reads
        ' the saved layout.
        WithWindow(Sub(w)
                       ' Clicking A listed it in the first tab, and 新しいタブで開く opened it in a second.
                       Assert.Equal({"A", "A"}, w.V_TabControl.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
                       Assert.Equal("Zenvalin\A", w.V_TabControl.TabPages(1).ToolTipText)
                       Assert.Equal({"f.txt"}, Texts(RightGrid(w), "FileName"))
                       Assert.False(w.TabControl.Visible)
                       Assert.False(w.ファイル一覧の表示.Checked)
                       ' Each left tab reopens on the folder it showed, and the last one's folder is selected again.
                       Dim tabs As List(Of TabPage) = w.TabControl.TabPages.Cast(Of TabPage).ToList
                       ' The tabs are titled with the last folder name of their paths. Here the
                       ' output folder is net48 inside Debug.
                       Assert.Equal({"Debug", "net48"}, tabs.Select(Function(t) t.Text))
                       ' The tooltips hold full paths. The first is folder cut at its last
                       ' backslash, for example "...\Debug\net48" gives "...\Debug".
                       Assert.Equal({folder.Substring(0, folder.LastIndexOf("\")), folder}, tabs.Select(Function(t) t.ToolTipText))
                       Assert.Equal(folder, w.TreeView.SelectedNode.FullPath)
                       ' Each restored tab lists its own folder: the parent shows net48, and net48
                       ' shows the test assembly.
                       Assert.Contains("net48", Texts(CType(tabs(0).Controls(0), lightbox.LboxGrid), "FileName"))
                       Assert.Contains("Zenvalin.Tests.dll", Texts(CType(tabs(1).Controls(0), lightbox.LboxGrid), "FileName"))
                   End Sub, fresh:=False)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsNameAndVersion()
        WithWindow(Sub(w)
                       Dim shown As String = Nothing
                       Dialogs(Sub() w.AboutToolStripMenuItem.PerformClick(),
                               Sub(f)
                                   Dim about As バージョンダイアログ = CType(f, バージョンダイアログ)
                                   shown = about.製品名.Text & " " & about.バージョン.Text
                                   about.OK_Button.PerformClick()
                               End Sub)
                       Assert.Equal("Zenvalin バージョン 1.0.0.0", shown)
                   End Sub)
    End Sub

End Class
