Imports System.IO

''' <summary>
''' Jobs 3, 4 and 5: browsing the real file system, searching it, registering from it.
''' </summary>
Public Class RealPaneTests

    ''' <summary>
    ''' The steps share one window and one grid and build on each other: tree click, a folder
    ''' double-click, 上へ, 再表示, then moves of the tree selection. Each assert depends on where the
    ''' previous step left the listing.
    ''' </summary>
    <Fact>
    Public Sub TreeClickListsFoldersThenFilesAndRowsAndButtonsNavigate()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("b.log", "a.txt", "sub/c.txt")
                       Click(w, RealNode(w, root))
                       Dim grid As lightbox.LboxGrid = LeftGrid(w)
                       ' The first row is kept where it is and the rest are sorted, so the folder
                       ' must come first while the order among the files stays free. Here the
                       ' assert compares {"sub"} followed by {"a.txt", "b.log"}.
                       Assert.Equal({"sub", "a.txt", "b.log"}, Texts(grid, "FileName").Take(1).Concat(Texts(grid, "FileName").Skip(1).OrderBy(Function(n) n)))
                       ' Row 0 is the folder row, whose Extention column reads "<DIR>" instead of
                       ' an extension. The column name is used with the spelling the grid gives
                       ' it.
                       Assert.Equal("<DIR>", grid.GetColumnText(0, "Extention"))
                       ' The row is found by name, so the Size and Extention checks do not depend
                       ' on the order of the files.
                       Dim a As Integer = Texts(grid, "FileName").IndexOf("a.txt")
                       Assert.Equal("5 バイト", grid.GetColumnText(a, "Size"))
                       Assert.Equal(".txt", grid.GetColumnText(a, "Extention"))

                       ' Column 1 of row 0 is the "sub" row. Double-clicking a folder row lists
                       ' that folder in the same grid and names the selected tab after it.
                       Raise(w, "Grid_CellDoubleClick", New DataGridViewCellEventArgs(1, 0), grid)
                       Assert.Equal({"c.txt"}, Texts(grid, "FileName"))
                       Assert.Equal("sub", w.TabControl.SelectedTab.Text)

                       w.上へ.PerformClick()
                       ' 上へ goes back to root, which lists its three entries again.
                       Assert.Equal(3, grid.GetRowCount)
                       ' d.txt is written after root was listed, so it can show up only because
                       ' 再表示 reads the folder from disk again.
                       File.WriteAllText(Path.Combine(root, "d.txt"), "d")
                       w.再表示.PerformClick()
                       Assert.Contains("d.txt", Texts(LeftGrid(w), "FileName"))

                       ' Node 0 is the computer node. Its only entry is "/", the one drive under
                       ' it.
                       Click(w, w.TreeView.Nodes(0))
                       Assert.Equal({"/"}, Texts(LeftGrid(w), "FileName"))

                       ' 上へ from a drive reaches the root, which has no folder to list; a move by the
                       ' keyboard then lists again, and so it does after a click on the selected node.
                       Click(w, w.TreeView.Nodes(0).Nodes(0))
                       w.上へ.PerformClick()
                       ' Setting SelectedNode from code stands in for a keyboard move. Root is
                       ' listed even though the previous 上へ left the grid on the root node, which
                       ' has no folder.
                       w.TreeView.SelectedNode = RealNode(w, root)
                       Assert.Contains("d.txt", Texts(LeftGrid(w), "FileName"))
                       ' The click lands on the node that is already selected. The following
                       ' change of selection still has to list sub.
                       Click(w, RealNode(w, root))
                       w.TreeView.SelectedNode = RealNode(w, Path.Combine(root, "sub"))
                       Assert.Equal({"c.txt"}, Texts(LeftGrid(w), "FileName"))
                   End Sub)
    End Sub

    ''' <summary>
    ''' The new tab opens on the folder shown in the current tab. The second TabClose must leave the
    ''' last tab in place, so the count stays at one.
    ''' </summary>
    <Fact>
    Public Sub NewTabOpensTheFolderAndCloseKeepsTheLastTab()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("a.txt")
                       Click(w, RealNode(w, root))
                       w.新規タブ追加.PerformClick()
                       Assert.Equal(2, w.TabControl.TabCount)
                       Assert.Equal({"a.txt"}, Texts(LeftGrid(w), "FileName"))
                       w.TabClose.PerformClick()
                       w.TabClose.PerformClick()
                       Assert.Equal(1, w.TabControl.TabCount)
                   End Sub)
    End Sub

    <Fact>
    Public Sub FileListAndFolderPaneCanBeHiddenAndShown()
        WithWindow(Sub(w)
                       ' Hiding the file list hides the tabs and the 登録 button, and lets the
                       ' folder tree take the whole area with DockStyle.Fill.
                       w.ファイル一覧ToolStripMenuItem.PerformClick()
                       Assert.False(w.TabControl.Visible)
                       Assert.False(w.登録.Visible)
                       Assert.Equal(DockStyle.Fill, w.TreeView.Dock)
                       ' The list is shown again through a different control than the one that hid
                       ' it. The menu item's check mark must follow either way.
                       w.ファイル一覧の表示.PerformClick()
                       Assert.True(w.TabControl.Visible)
                       Assert.True(w.ファイル一覧ToolStripMenuItem.Checked)

                       ' Collapsing the folder pane also disables コピー and clears the toolbar
                       ' button's check. Showing the pane from the button must check the menu item
                       ' again, so both controls stay in step.
                       w.FoldersToolStripMenuItem.PerformClick()
                       Assert.True(w.SplitContainer.Panel1Collapsed)
                       Assert.False(w.コピー.Enabled)
                       Assert.False(w.FoldersToolStripButton.Checked)
                       w.FoldersToolStripButton.PerformClick()
                       Assert.False(w.SplitContainer.Panel1Collapsed)
                       Assert.True(w.FoldersToolStripMenuItem.Checked)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SearchFindsNamesAndTextInThisFolderOrBelow()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("needle.txt", "hay.txt", "sub/needle.txt", "sub/x.log")
                       Click(w, RealNode(w, root))
                       ' The helper returns a handler for the 検索 dialog that fills in the name
                       ' pattern and the text "needle", then presses OK. The pattern can hold
                       ' several wildcards separated by commas.
                       Dim search As Func(Of String, Action(Of Form)) =
                           Function(name) Sub(f)
                                              Dim s As 検索 = CType(f, 検索)
                                              s.ファイル名.Text = name
                                              s.検索文字.Text = "needle"
                                              s.OK_Button.PerformClick()
                                          End Sub
                       ' このフォルダを検索 looks only in root. Even with *.log allowed, the single hit is
                       ' root's needle.txt: sub's needle.txt lies below the folder, and hay.txt is
                       ' not among the results.
                       Dialogs(Sub() w.このフォルダを検索ToolStripMenuItem.PerformClick(), search("*.txt,*.log"))
                       Assert.Equal("検索結果", w.TabControl.SelectedTab.Text)
                       ' The results tab is titled 検索結果. The results are compared by FilePath,
                       ' since their folders differ.
                       Assert.Equal({Path.Combine(root, "needle.txt")}, Texts(LeftGrid(w), "FilePath"))

                       Dialogs(Sub() w.以下のフォルダを検索ToolStripMenuItem.PerformClick(), search("*.txt"))
                       ' 以下のフォルダを検索 goes down into sub as well. The two hits are sorted before
                       ' comparing, so the search order is left free. Each search opened a tab of
                       ' its own, which makes three tabs in all.
                       Assert.Equal({Path.Combine(root, "needle.txt"), Path.Combine(root, "sub/needle.txt")}, Texts(LeftGrid(w), "FilePath").OrderBy(Function(p) p))
                       Assert.Equal(3, w.TabControl.TabCount)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SearchWithoutAFileNameSaysItIsRequired()
        WithWindow(Sub(w)
                       Click(w, RealNode(w, Path.GetTempPath()))
                       ' The dialog is confirmed with no file name, the warning is answered OK,
                       ' and the dialog is then cancelled. said(1) holds the warning. Only the
                       ' starting tab remains, because nothing was searched.
                       Dim said As List(Of String) = Dialogs(Sub() w.このフォルダを検索ToolStripMenuItem.PerformClick(),
                                                             Sub(f) CType(f, 検索).OK_Button.PerformClick(),
                                                             Answer(DialogResult.OK),
                                                             Sub(f) CType(f, 検索).Cancel_Button.PerformClick())
                       Assert.Equal("必須入力です", said(1))
                       Assert.Equal(1, w.TabControl.TabCount)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RegisterPutsFilesAndWholeFoldersIntoTheVirtualFolder()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("f1.txt", "f2.txt", "docs/d.txt", "docs/inner/i.txt")
                       Dim deep As String = Scratch("tree/a/a1/", "tree/b/b1/", "tree/c/c1/", "tree/d/d1/", "tree/e/e1/", "tree/f/f1/", "gone/")
                       Click(w, RealNode(w, root))
                       ' One file and one folder are selected. The folder brings its whole
                       ' subtree: inner becomes a virtual folder, and d.txt and i.txt become
                       ' files.
                       SelectRows(LeftGrid(w), "f1.txt", "docs")
                       w.登録.PerformClick()
                       Assert.Equal({"docs", "f1.txt"}, Texts(RightGrid(w), "FileName"))
                       ' The virtual path starts with the name of the set, Zenvalin, and follows
                       ' the real nesting of docs\inner.
                       Assert.Equal({"Zenvalin\docs\inner"}, Column("select * from [FolderList] where [FolderName] = 'inner'", "FolderPath"))
                       ' FileList holds the two files from inside docs next to f1.txt, sorted by
                       ' name.
                       Assert.Equal({"d.txt", "f1.txt", "i.txt"}, Column("select * from [FileList] order by [FileName]", "FileName"))
                       Assert.True(VNode(w, "Zenvalin\docs\inner") IsNot Nothing)

                       w.全て登録.PerformClick()
                       ' 全て登録 registers everything in the listing again. A file already there is
                       ' added as a second f1.txt, while the folder is renamed docs(1), because a
                       ' folder name may not repeat under one parent.
                       Assert.Equal({"docs", "docs(1)", "f1.txt", "f1.txt", "f2.txt"}, Texts(RightGrid(w), "FileName").OrderBy(Function(n) n))

                       SelectRows(LeftGrid(w), "f2.txt", "docs")
                       w.登録ToolStripMenuItem.PerformClick()
                       Assert.Equal(2, Texts(RightGrid(w), "FileName").Where(Function(n) n = "f2.txt").Count)
                       ' A third docs under the same parent becomes docs(2), and its subfolder's
                       ' path follows the new name.
                       Assert.Equal({"Zenvalin\docs(2)\inner"}, Column("select * from [FolderList] where [FolderPath] like '%(2)%inner'", "FolderPath"))
                       ' A registered folder is stored only in FolderList; no FileList row carries
                       ' its name.
                       Assert.Empty(Column("select * from [FileList] where [FileName] = 'docs'", "FileName"))
                       Assert.True(VNode(w, "Zenvalin\docs(2)\inner") IsNot Nothing)

                       ' Six folders with a folder each all keep IDs of their own; a folder gone since
                       ' it was listed is reported, and the other rows are still registered.
                       Click(w, RealNode(w, deep))
                       Directory.Delete(Path.Combine(deep, "gone"))
                       Dim said As List(Of String) = Dialogs(Sub() w.全て登録.PerformClick(), Answer(DialogResult.OK))
                       Assert.Contains(Path.Combine(deep, "gone"), said(0))
                       Assert.Equal(13, Column("select * from [FolderList] where [FolderPath] like 'Zenvalin\tree%'", "FolderID").Count)
                       ' f1, the deepest folder of the last branch, is reachable in the virtual
                       ' tree by its full path.
                       Assert.Equal("Zenvalin\tree\f\f1", VNode(w, "Zenvalin\tree\f\f1").FullPath)
                   End Sub)
    End Sub

End Class
