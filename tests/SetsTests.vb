''' <summary>
''' Job 14: virtual folder sets.
''' </summary>
Public Class SetsTests

    ''' <summary>
    ''' A second set, Work, as 新規グループ作成 makes it.
    ''' </summary>
    Private Shared Sub MakeWork()
        ' The two tables copy the shape of FileList and FolderList under the prefix Work_. The
        ' Information row ties the set name to its two tables, with NowTable 0, so Zenvalin stays
        ' the set in use.
        Execute("create table [Work_FileList] ([FileName] VARCHAR(50),[FileAddress] VARCHAR(150),[FolderID] VARCHAR(50),[Explanation] VARCHAR(90),[ID] COUNTER,primary key([ID]))",
                "create table [Work_FolderList] ([FolderName] VARCHAR(50),[ParentsFolder] VARCHAR(50),[FolderID] VARCHAR(50),[FolderPath] VARCHAR(100),primary key([FolderID]))",
                "insert into [Information] ([TopName],[FileTableName],[FolderTableName],[NowTable]) values('Work','Work_FileList','Work_FolderList',0)")
    End Sub

    ''' <summary>
    ''' A handler that types name into 新規グループ作成 and clicks 追加.
    ''' </summary>
    Private Shared Function Named(ByVal name As String) As Action(Of Form)
        ' The handler is applied to the form the dialog helper passes in, which must be a
        ' 新規グループ作成.
        Return Sub(f)
                   Dim g As 新規グループ作成 = CType(f, 新規グループ作成)
                   g.グループ名.Text = name
                   g.OK_Button.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub NewSetRefusesEmptyAndExistingNamesAndMakesItsTables()
        WithWindow(Sub(w)
                       ' One 仮想フォルダ追加 session tries three names, and each try is followed by an OK
                       ' for its message. A single space is refused like an empty name, Zenvalin
                       ' is refused as already taken, and Work is accepted.
                       Dim said As List(Of String) = Dialogs(Sub() w.仮想フォルダ追加.PerformClick(),
                                                             Named(" "), Answer(DialogResult.OK),
                                                             Named("Zenvalin"), Answer(DialogResult.OK),
                                                             Named("Work"), Answer(DialogResult.OK))
                       Assert.StartsWith("グループ名が入力されていません", said(1))
                       Assert.StartsWith("入力されたグループ名は既に存在しています。", said(3))
                       Assert.StartsWith("追加が完了しました", said(5))
                       ' The new set is recorded with both table names, and NowTable is 0, so
                       ' adding a set does not switch to it.
                       Assert.Equal({"0"}, Column("select * from [Information] where [TopName] = 'Work' and [FileTableName] = 'Work_FileList' and [FolderTableName] = 'Work_FolderList'", "NowTable"))
                       ' Both new tables exist and are empty.
                       Assert.Equal({"0"}, Column("select count(*) as n from [Work_FileList]", "n"))
                       Assert.Equal({"0"}, Column("select count(*) as n from [Work_FolderList]", "n"))
                       ' The switch menu lists the sets in the order they were made.
                       Assert.Equal({"Zenvalin", "Work"}, w.仮想フォルダの切り替え.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                   End Sub)
    End Sub

    <Fact>
    Public Sub EditListsSetsWithCountsAndRefusesDeletingNoneAllOrTheSetInUse()
        WithWindow(Sub(w)
                       MakeWork()
                       ' Zenvalin gets one folder and one file so that its counts read 1 and 1,
                       ' while Work stays empty.
                       Execute("insert into [FolderList] values ('A', '', 'A1', 'Zenvalin\A')",
                               "insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('a.txt', '/nowhere/a.txt', 'A1')")
                       ' The grid is captured by the first handler and reused by the later ones,
                       ' which only set its check boxes.
                       Dim grid As lightbox.LboxGrid = Nothing
                       Dim counts As New List(Of String)
                       Dim inUseLocked As Boolean
                       ' The set in use has a read-only check box; its rows are checked here as the
                       ' grid does while it loads, past the guard that warns of the set in use.
                       Dim check As Action(Of Form, Integer, Boolean) =
                           Sub(f, row, value)
                               ' For row 0, the set in use, Load_Flg is False while the value is
                               ' written; for any other row it is True. Load_Flg is set back to
                               ' True afterwards.
                               CType(f, 仮想フォルダ編集).Load_Flg = row <> 0
                               grid.Rows(row).Cells("delete").Value = value
                               CType(f, 仮想フォルダ編集).Load_Flg = True
                           End Sub
                       Dim delete As Action(Of Form) = Sub(f) CType(f, 仮想フォルダ編集).削除.PerformClick()
                       ' The handlers run in order as the dialogs appear. First, 削除 is pressed
                       ' with nothing checked. Next, both sets are checked. Then only Work stays
                       ' checked and the confirmation is answered Yes. Last, the remaining rows
                       ' are read and the dialog is closed.
                       Dim said As List(Of String) = Dialogs(
                           Sub() w.仮想フォルダの編集ToolStripMenuItem.PerformClick(),
                           Sub(f)
                               grid = CType(f, 仮想フォルダ編集).V_FolderListGrid
                               For i As Integer = 0 To grid.GetRowCount - 1
                                   counts.Add(String.Join(" ", {"FolderName", "FolderCount", "FileCount", "Now"}.Select(Function(c) grid.GetColumnText(i, c))))
                               Next
                               ' The row of the set in use must be read-only and the other row
                               ' must not be.
                               inUseLocked = grid.Rows(0).Cells("delete").ReadOnly And Not grid.Rows(1).Cells("delete").ReadOnly
                               delete(f)
                           End Sub, Answer(DialogResult.OK),
                           Sub(f)
                               check(f, 0, True)
                               check(f, 1, True)
                               delete(f)
                           End Sub, Answer(DialogResult.OK),
                           Sub(f)
                               check(f, 0, False)
                               delete(f)
                           End Sub, Answer(DialogResult.Yes), Answer(DialogResult.OK),
                           Sub(f)
                               counts.Add(grid.GetColumnText(0, "FolderName") & " " & grid.GetRowCount)
                               CType(f, 仮想フォルダ編集).閉じる.PerformClick()
                           End Sub)
                       ' Each entry reads name, folder count, file count and in-use mark: ○ for
                       ' the set in use, - otherwise. The last entry is the name in row 0 and the
                       ' row count after the deletion.
                       Assert.Equal({"Zenvalin 1 1 ○", "Work 0 0 -", "Zenvalin 1"}, counts)
                       Assert.True(inUseLocked)
                       ' The two refusals keep the full-width spaces at their ends, exactly as the
                       ' dialog shows them.
                       Assert.Equal({"一件以上選択してください　　　", "グループはひとつ以上、残してください　　　"}, {said(1), said(3)})
                       ' The confirmation counts the checked rows: only Work, so 1件.
                       Assert.StartsWith("1件削除します。", said(5))
                       Assert.Equal({"Zenvalin"}, Column("select * from [Information]", "TopName"))
                       ' The check opens a connection of its own. Query returning False means the
                       ' statement failed, which shows that Work's folder table was dropped along
                       ' with its Information row.
                       Dim db As New DbAccess(Application.StartupPath & "\Zenvalin.mdb")
                       db.Connect()
                       Assert.False(db.Query("select * from [Work_FolderList]"))
                       db.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub SwitchingSavesTheLayoutAndRebuildsBothPanesOnTheNewSet()
        WithWindow(Sub(w)
                       Dim root As String = Scratch("docs/d.txt")
                       Click(w, RealNode(w, root))
                       ' A set added in 仮想フォルダの編集 is offered by the menu once the dialog closes.
                       Dialogs(Sub() w.仮想フォルダの編集ToolStripMenuItem.PerformClick(),
                               Sub(f) CType(f, 仮想フォルダ編集).追加.PerformClick(),
                               Named("Work"), Answer(DialogResult.OK),
                               Sub(f) CType(f, 仮想フォルダ編集).閉じる.PerformClick())
                       ' Item 1 is Work, since the menu lists Zenvalin first. Switching writes
                       ' Zenvalin.xml, rebuilds the virtual tree and tab under the new name, moves
                       ' the check mark and sets NowTable to 1.
                       w.仮想フォルダの切り替え.DropDownItems(1).PerformClick()
                       Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Zenvalin.xml")))
                       Assert.Equal("Work", w.V_TreeView.Nodes(0).Text)
                       Assert.Equal("Work", w.V_TabControl.SelectedTab.Text)
                       Assert.True(CType(w.仮想フォルダの切り替え.DropDownItems(1), ToolStripMenuItem).Checked)
                       Assert.Equal({"1"}, Column("select * from [Information] where [TopName] = 'Work'", "NowTable"))

                       ' A folder registered twice under the same parent gets "(1)", in the set in use.
                       Click(w, RealNode(w, root))
                       SelectRows(LeftGrid(w), "docs")
                       w.登録.PerformClick()
                       w.登録.PerformClick()
                       ' The second registration of docs under the same parent becomes docs(1).
                       ' Both copies bring their own d.txt.
                       Assert.Equal({"docs", "docs(1)"}, Column("select * from [Work_FolderList] order by [FolderName]", "FolderName"))
                       Assert.Equal({"d.txt", "d.txt"}, Column("select * from [Work_FileList]", "FileName"))
                       w.フォルダ追加1.PerformClick()
                       ' A new folder's path starts with the name of the current set.
                       Assert.Equal({"Work\新規フォルダ"}, Column("select * from [Work_FolderList] where [FolderName] = '新規フォルダ'", "FolderPath"))

                       Dialogs(Sub() w.仮想フォルダの編集ToolStripMenuItem.PerformClick(),
                               Sub(f)
                                   Dim edit As 仮想フォルダ編集 = CType(f, 仮想フォルダ編集)
                                   ' Row 0 is Zenvalin. 切り替え switches to the selected row, and 閉じる
                                   ' closes the dialog.
                                   edit.V_FolderListGrid.Rows(0).Selected = True
                                   edit.切り替え.PerformClick()
                                   edit.閉じる.PerformClick()
                               End Sub)
                       Assert.Equal("Zenvalin", w.V_TreeView.Nodes(0).Text)
                       ' Zenvalin's FolderList is still empty, so the registrations made while
                       ' Work was in use did not touch it.
                       Assert.Empty(Column("select * from [FolderList]", "FolderName"))
                   End Sub)
    End Sub

End Class
