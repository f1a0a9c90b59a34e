Imports System.IO

''' <summary>
''' Jobs 6, 7, 8 and 9: drag and drop, browsing and editing virtual folders, copying them out.
''' </summary>
Public Class VirtualPaneTests

    ''' <summary>
    ''' Virtual folder F with subfolder S, and in F a file x.txt of root and a file that is gone.
    ''' </summary>
    Private Shared Sub MakeFolders(ByVal w As Explorer1, ByVal root As String)
        ' The values follow FolderName, ParentsFolder, FolderID, FolderPath. An empty
        ' ParentsFolder puts F at the top, and S hangs under F1. x.txt and y.txt point into root,
        ' while gone.txt points to a path that does not exist.
        Execute("insert into [FolderList] values ('F', '', 'F1', 'Zenvalin\F')",
                "insert into [FolderList] values ('S', 'F1', 'S1', 'Zenvalin\F\S')",
                "insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('x.txt', '" & root & "/x.txt', 'F1')",
                "insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('y.txt', '" & root & "/y.txt', 'S1')",
                "insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('gone.txt', '/nowhere/gone.txt', 'F1')")
        ' The rows are inserted directly, so V_再表示 is needed before the virtual tree shows them.
        w.V_再表示.PerformClick()
    End Sub

    ''' <summary>
    ''' A drag's event data with the pointer over node.
    ''' </summary>
    Private Shared Function DragOnto(ByVal node As TreeNode, ByVal data As DataObject) As DragEventArgs
        ' The point is two pixels inside the node's bounds, converted to screen coordinates,
        ' because DragEventArgs carries its position in screen coordinates. The key state is 0,
        ' all effects are allowed, and Copy is proposed.
        Dim p As Point = node.TreeView.PointToScreen(New Point(node.Bounds.X + 2, node.Bounds.Y + 2))
        Return New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.All, DragDropEffects.Copy)
    End Function

    <Fact>
    Public Sub TreeClickListsSubfoldersThenFilesAndMarksMissingOnes()
        WithWindow(Sub(w)
                       MakeFolders(w, Scratch("x.txt"))
                       Click(w, VNode(w, "Zenvalin\F"))
                       Dim grid As lightbox.LboxGrid = RightGrid(w)
                       ' Subfolders come before files. Among the files x.txt precedes gone.txt,
                       ' which is not alphabetical.
                       Assert.Equal({"S", "x.txt", "gone.txt"}, Texts(grid, "FileName"))
                       ' A missing file shows " - " as its extension, "ファイルが存在しない" as its date,
                       ' and a red row. A present file keeps the default Color.Empty.
                       Assert.Equal({"<DIR>", ".txt", " - "}, Texts(grid, "Extention"))
                       Assert.Equal(" ファイルが存在しない ", grid.GetColumnText(2, "UpDate"))
                       Assert.Equal(Color.Red, grid.Rows(2).DefaultCellStyle.ForeColor)
                       Assert.Equal(Color.Empty, grid.Rows(1).DefaultCellStyle.ForeColor)

                       ' Row 0 is S. Double-clicking it lists S in the same grid and names the tab
                       ' after it.
                       Raise(w, "V_Grid_CellDoubleClick", New DataGridViewCellEventArgs(1, 0), grid)
                       Assert.Equal("S", w.V_TabControl.SelectedTab.Text)
                       Assert.Equal({"y.txt"}, Texts(grid, "FileName"))
                       w.V_上へ.PerformClick()
                       Assert.Equal("F", w.V_TabControl.SelectedTab.Text)
                       ' The second 上へ leaves F for the top of the set, whose only entry is F.
                       w.V_上へ.PerformClick()
                       Assert.Equal({"F"}, Texts(grid, "FileName"))
                       ' After a second click on the selected node, a move by the keyboard lists the node moved to.
                       Click(w, VNode(w, "Zenvalin\F"))
                       Click(w, VNode(w, "Zenvalin\F"))
                       w.V_TreeView.SelectedNode = VNode(w, "Zenvalin\F\S")
                       Assert.Equal({"y.txt"}, Texts(grid, "FileName"))

                       Click(w, VNode(w, "Zenvalin\F"))
                       ' The new tab opens on F with its three rows. The second V_TabClose must
                       ' keep the last tab.
                       w.新しいタブで開く.PerformClick()
                       Assert.Equal(2, w.V_TabControl.TabCount)
                       Assert.Equal(3, RightGrid(w).GetRowCount)
                       w.V_TabClose.PerformClick()
                       w.V_TabClose.PerformClick()
                       Assert.Equal(1, w.V_TabControl.TabCount)
                   End Sub)
    End Sub

    <Fact>
    Public Sub DroppingRegistersFilesFoldersAndRealTreeNodes()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("a.txt", "d/b.txt", "t/u/c.txt", "t/e.txt")
                       Dim files As New DataObject(DataFormats.FileDrop, {Path.Combine(root, "a.txt"), Path.Combine(root, "d")})
                       ' Dropping the paths of a file and a folder on the grid registers both in
                       ' the folder shown, here the top of the set. The folder's row comes before
                       ' the file's.
                       Raise(w, "lboxG_DragDrop", New DragEventArgs(files, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                       Assert.Equal({"d", "a.txt"}, Texts(RightGrid(w), "FileName"))
                       ' Only b.txt, from inside d, has a FolderID. a.txt was dropped at the top
                       ' and is stored with an empty one.
                       Assert.Equal({"b.txt"}, Column("select * from [FileList] where [FolderID] <> ''", "FileName"))

                       Dim top As TreeNode = w.V_TreeView.Nodes(0)
                       Dim plainFile As DragEventArgs = DragOnto(top, New DataObject(DataFormats.FileDrop, {Path.Combine(root, "a.txt")}))
                       Raise(w, "V_TreeView_DragOver", plainFile, w.V_TreeView)
                       ' Over the virtual tree a plain file is refused with None; only folders are
                       ' accepted there.
                       Assert.Equal(DragDropEffects.None, plainFile.Effect)
                       ' Mono delivers the drop all the same; the file is passed over, with no error.
                       Dialogs(Sub() Raise(w, "V_TreeView_DragDrop", plainFile, w.V_TreeView))
                       Dim folder As DragEventArgs = DragOnto(top, New DataObject(DataFormats.FileDrop, {Path.Combine(root, "t")}))
                       Raise(w, "V_TreeView_DragOver", folder, w.V_TreeView)
                       Assert.Equal(DragDropEffects.Copy, folder.Effect)
                       Raise(w, "V_TreeView_DragDrop", folder, w.V_TreeView)
                       Assert.Equal("Zenvalin\t\u", VNode(w, "Zenvalin\t\u").FullPath)

                       ' The data holds a node of the real tree rather than file paths. Dropping
                       ' it registers root under its own folder name, with everything inside it.
                       Dim node As New DataObject(RealNode(w, root))
                       Raise(w, "V_TreeView_DragDrop", DragOnto(w.V_TreeView.Nodes(0), node), w.V_TreeView)
                       Dim name As String = Path.GetFileName(root)
                       Assert.Equal({"Zenvalin\" & name & "\t\u"}, Column("select * from [FolderList] where [FolderName] = 'u' and [FolderPath] like '%" & name & "%'", "FolderPath"))
                       ' The virtual node's Tag holds the FolderID used in FileList, so the files
                       ' of u can be looked up through it.
                       Dim u As String = VNode(w, "Zenvalin\" & name & "\t\u").Tag.ToString
                       Assert.Equal({"c.txt"}, Column("select * from [FileList] where [FolderID] = '" & u & "'", "FileName"))
                       ' a.txt appears exactly once under the folder named after root.
                       Assert.Equal(1, Column("select * from [FileList] where [FileName] = 'a.txt' and [FolderID] = '" & VNode(w, "Zenvalin\" & name).Tag.ToString & "'", "ID").Count)

                       ' The same node again is stored as name(1), with paths of its own.
                       Raise(w, "V_TreeView_DragDrop", DragOnto(w.V_TreeView.Nodes(0), node), w.V_TreeView)
                       Assert.Equal({"Zenvalin\" & name & "(1)\t\u"}, Column("select * from [FolderList] where [FolderName] = 'u' and [FolderPath] like '%(1)%'", "FolderPath"))
                       Assert.Equal(name & "(1)", w.V_TreeView.SelectedNode.Text)

                       ' A node whose folder is gone since the tree listed it is reported.
                       Dim gone As New DataObject(RealNode(w, Path.Combine(root, "d")))
                       Directory.Delete(Path.Combine(root, "d"), True)
                       Dim said As List(Of String) = Dialogs(Sub() Raise(w, "V_TreeView_DragDrop", DragOnto(w.V_TreeView.Nodes(0), gone), w.V_TreeView), Answer(DialogResult.OK))
                       Assert.Contains(Path.Combine(root, "d"), said(0))
                   End Sub)
    End Sub

    <Fact>
    Public Sub AddingFoldersNumbersTheNewNames()
        WithWindow(Sub(w)
                       ' The toolbar button and the menu item both add a folder at the top. The
                       ' second name gets "(2)" rather than "(1)".
                       w.フォルダ追加1.PerformClick()
                       w.フォルダの追加ToolStripMenuItem.PerformClick()
                       Assert.Equal({"新規フォルダ", "新規フォルダ(2)"}, Column("select * from [FolderList] where [ParentsFolder] = '' order by [FolderName]", "FolderName"))
                       Assert.Equal("Zenvalin\新規フォルダ(2)", VNode(w, "Zenvalin\新規フォルダ(2)").FullPath)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RenamingInTheListRefusesANameInUseAndRenamesTheFolderTree()
        WithWindow(Sub(w)
                       MakeFolders(w, Scratch("x.txt"))
                       ' G is a sibling of F at the top, so renaming either one to the other's
                       ' name can be tested.
                       Execute("insert into [FolderList] values ('G', '', 'G1', 'Zenvalin\G')")
                       w.V_再表示.PerformClick()
                       Dim grid As lightbox.LboxGrid = RightGrid(w)
                       Dim name As Integer = grid.Columns("FileName").Index
                       ' The helper makes the FileName cell of the given row current, edits the
                       ' text in the editing control, and commits it with EndEdit, which goes
                       ' through the grid's own edit handling.
                       Dim rename As Action(Of Integer, String) =
                           Sub(row, text)
                               grid.CurrentCell = grid(name, row)
                               grid.BeginEdit(True)
                               grid.EditingControl.Text = text
                               grid.EndEdit()
                           End Sub
                       ' Row 1 is G. Renaming it to its sibling's name F is refused with a
                       ' message, and both the grid and the database keep G.
                       Dim said As List(Of String) = Dialogs(Sub() rename(1, "F"), Answer(DialogResult.OK))
                       Assert.StartsWith("G の名前を変更できません。", said(0))
                       Assert.Equal({"F", "G"}, Texts(grid, "FileName"))
                       Assert.Equal({"G"}, Column("select * from [FolderList] where [FolderID] = 'G1'", "FolderName"))

                       rename(0, "H")
                       Assert.Equal({"H", "G"}, Texts(grid, "FileName"))
                       ' Renaming F to H also rewrites the stored path of its subfolder S.
                       Assert.Equal({"Zenvalin\H"}, Column("select * from [FolderList] where [FolderID] = 'F1'", "FolderPath"))
                       Assert.Equal({"Zenvalin\H\S"}, Column("select * from [FolderList] where [FolderID] = 'S1'", "FolderPath"))

                       Raise(w, "V_Grid_CellDoubleClick", New DataGridViewCellEventArgs(1, 0), grid)
                       Assert.Equal({"S", "x.txt", "gone.txt"}, Texts(grid, "FileName"))
                       ' Row 1 of H's list is x.txt. Renaming it changes only FileName, since
                       ' FileAddress still ends in x.txt.
                       rename(1, "z.txt")
                       Assert.Equal({"z.txt"}, Column("select * from [FileList] where [FileAddress] like '%x.txt'", "FileName"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub RenamingATreeNodeRefusesBlankAndSiblingNames()
        WithWindow(Sub(w)
                       MakeFolders(w, Scratch())
                       Execute("insert into [FolderList] values ('G', '', 'G1', 'Zenvalin\G')")
                       w.V_再表示.PerformClick()
                       ' ToolStripMenuItem2 starts a label edit on the selected node. The edit box
                       ' is the one TextBox inside the tree, and EndEdit(False) commits the typed
                       ' label.
                       Dim rename As Action(Of String, String) =
                           Sub(node, label)
                               Click(w, VNode(w, node))
                               w.ToolStripMenuItem2.PerformClick()
                               w.V_TreeView.Controls.OfType(Of TextBox).Single.Text = label
                               w.V_TreeView.SelectedNode.EndEdit(False)
                           End Sub
                       rename("Zenvalin\F", "  ")
                       rename("Zenvalin\F", "G")
                       ' Neither the blank label nor the sibling name G is accepted. The node text
                       ' and the stored name stay F.
                       Assert.Equal("F", VNode(w, "Zenvalin\F").Text)
                       Assert.Equal({"F"}, Column("select * from [FolderList] where [FolderID] = 'F1'", "FolderName"))

                       rename("Zenvalin\F", "K")
                       Assert.Equal({"Zenvalin\K"}, Column("select * from [FolderList] where [FolderID] = 'F1'", "FolderPath"))
                       Assert.Equal({"Zenvalin\K\S"}, Column("select * from [FolderList] where [FolderID] = 'S1'", "FolderPath"))
                       Assert.Equal("S", VNode(w, "Zenvalin\K\S").Text)
                       ' The last rename clicked F, so the right grid lists F's contents, where S
                       ' can be selected and deleted.
                       SelectRows(RightGrid(w), "S")
                       w.V_削除.PerformClick()
                       Assert.Empty(Column("select * from [FolderList] where [FolderID] = 'S1'", "FolderName"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAFolderTakesItsSubfoldersAndTheirFiles()
        WithWindow(Sub(w)
                       MakeFolders(w, Scratch())
                       ' r.txt has an empty FolderID, so it sits at the top next to F and G.
                       Execute("insert into [FolderList] values ('G', '', 'G1', 'Zenvalin\G')",
                               "insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('r.txt', '/nowhere/r.txt', '')")
                       w.V_再表示.PerformClick()
                       ' S is opened from F's list; the click that opens its node's menu leaves the selection.
                       Click(w, VNode(w, "Zenvalin\F"))
                       Raise(w, "V_Grid_CellDoubleClick", New DataGridViewCellEventArgs(1, 0), RightGrid(w))
                       Click(w, VNode(w, "Zenvalin\F\S"))
                       ' Deleting S moves the selection and the tab back to its parent F, which is
                       ' listed again without S. S's file y.txt leaves FileList.
                       w.フォルダ削除.PerformClick()
                       Assert.Equal("Zenvalin\F", w.V_TreeView.SelectedNode.FullPath)
                       Assert.Equal("F", w.V_TabControl.SelectedTab.Text)
                       Assert.Equal({"x.txt", "gone.txt"}, Texts(RightGrid(w), "FileName"))
                       Assert.Empty(Column("select * from [FileList] where [FolderID] = 'S1'", "FileName"))

                       Click(w, w.V_TreeView.Nodes(0))
                       SelectRows(RightGrid(w), "F", "r.txt")
                       ' Deleting F from the list also removes its subfolder and all their files.
                       ' Together with r.txt, only G remains and FileList ends up empty.
                       w.V_削除.PerformClick()
                       Assert.Equal({"G"}, Texts(RightGrid(w), "FileName"))
                       Assert.Equal({"G"}, Column("select * from [FolderList]", "FolderName"))
                       Assert.Empty(Column("select * from [FileList]", "FileName"))

                       Click(w, w.V_TreeView.Nodes(0))
                       ' The top node of the set cannot be deleted, and a message says so.
                       Dim said As List(Of String) = Dialogs(Sub() w.フォルダ削除.PerformClick(), Answer(DialogResult.OK))
                       Assert.Equal("このフォルダは削除することができません", said(0))
                       Click(w, VNode(w, "Zenvalin\G"))
                       w.フォルダ削除.PerformClick()
                       Assert.Empty(Column("select * from [FolderList]", "FolderName"))
                       ' Deleting the last folder leaves the top node with no children.
                       Assert.Equal(0, w.V_TreeView.Nodes(0).Nodes.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CopyingOutRecreatesFoldersAndKeepsExistingFiles()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("x.txt", "y.txt", "dest/F/x.txt")
                       MakeFolders(w, root)
                       ' The real pane's current folder, dest, is where copies go, and F, selected
                       ' in the virtual tree, is what コピー copies.
                       Click(w, RealNode(w, Path.Combine(root, "dest")))
                       Click(w, VNode(w, "Zenvalin\F"))
                       w.コピー.PerformClick()
                       ' dest/F/x.txt existed beforehand and still holds its own text instead of
                       ' x.txt's, so an existing file is not overwritten. y.txt is copied into the
                       ' recreated subfolder S.
                       Assert.Equal("dest/F/x.txt", File.ReadAllText(Path.Combine(root, "dest/F/x.txt")))
                       Assert.Equal("y.txt", File.ReadAllText(Path.Combine(root, "dest/F/S/y.txt")))

                       SelectRows(RightGrid(w), "x.txt", "S")
                       ' 再現 copies only the selected rows, and it copies them straight into dest
                       ' rather than under F. The virtual selection stays on F.
                       w.再現ToolStripMenuItem.PerformClick()
                       Assert.Equal("x.txt", File.ReadAllText(Path.Combine(root, "dest/x.txt")))
                       Assert.Equal("y.txt", File.ReadAllText(Path.Combine(root, "dest/S/y.txt")))
                       Assert.Equal("Zenvalin\F", w.V_TreeView.SelectedNode.FullPath)
                   End Sub)
    End Sub

End Class
