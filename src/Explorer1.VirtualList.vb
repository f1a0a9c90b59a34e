' Lists a folder tree's folders and files in the selected tab's grid, and keeps the database's
' Folder and File tables in step with the user's edits in that grid and in the tree. The list,
' navigation and new-tab handlers fill the grid from SQL built with Bracketed, SingleQuoted and
' DoubleQuoted. The add, delete, rename and drag-and-drop handlers change the tables and then
' relist through V_FileList or V_Redisplay. Each method opens db with Connect and closes it with
' Close around its own queries; V_FileList calls V_FolderList before opening its own connection.
' The tab's Tag holds the listed folder's ID and its ToolTipText the tree path, and later handlers
' read both back to find the current folder.
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by lboxG_CellMouseEnter and lboxG_CellMouseLeave and read in lboxG_MouseClick; it is
    ''' True while the pointer is over no data row, which includes the header row.
    ''' </summary>
    Dim nocell As Boolean           '空き領域でのクリックを判定
    ''' <summary>
    ''' Holds a cell's name as it was when editing began; lboxG_CellBeginEdit sets it, and
    ''' lboxG_CellEndEdit compares against it and restores it when the new name clashes.
    ''' </summary>
    Dim fname As String             'ファイル名
    ''' <summary>
    ''' The last ID Create_ID returned; a new ID is compared only with this one value.
    ''' </summary>
    Dim lastID As String            '最後に作成したID
    ''' <summary>
    ''' Reset to 0 in lboxG_DragDrop before the FolderRegistration calls; lboxG_CellEndEdit declares
    ''' a local of the same name, which hides this field there.
    ''' </summary>
    Public index As Integer

    ''' <summary>
    ''' ファイル・フォルダ一覧をリスト表示
    ''' </summary>
    ''' <param name="text"> タブ名 </param>
    ''' <param name="Tag"> 階層フォルダID </param>
    Private Sub V_FileList(ByVal text As String, ByVal Tag As String)
        Dim grid As lightbox.LboxGrid
        grid = V_TabControl.SelectedTab.Controls(0)
        ' Subfolder rows are written first, starting at row 0, and V_FolderList returns the next
        ' free row. With three subfolders, i is 3 and the first file goes to row 3.
        grid.Rows.Clear()
        Dim i As Integer = 0
        i = V_FolderList(Tag, grid, i)

        ' The count query only sizes the progress dialog; the rows come from the second query
        ' below. Tag is wrapped in double quotes, with any embedded double quote doubled.
        Dim sql As String = "select count(*) as countrow from " & Bracketed(Table.File) & " where FolderID = " & DoubleQuoted(Tag)
        Dim num As Integer
        db.Connect()
        db.QueryAndRead(sql)
        num = db.GetValue("countrow")
        Dim prg As New ProgressDialog   'プログレスバー
        prg.Title = "表示中．．．"
        prg.Message = "ファイル検索中・・・"
        prg.Minimum = 0
        ' The rows count the folder rows listed above as well as the files, so Value, the row
        ' index, stays within Maximum.
        prg.Maximum = num + i
        prg.Value = 0

        Try
            ' The dialog is shown only for more than 150 files; for fewer, it is updated in the
            ' loop but not displayed.
            If num > 150 Then
                prg.Show(Me)    'キャンセル
            End If

            sql = "select * from " & Bracketed(Table.File) & " where FolderID = " & DoubleQuoted(Tag)
            db.Query(sql)
            V_TabControl.SelectedTab.Text = text
            V_TabControl.SelectedTab.Tag = Tag
            Dim file_info As FileInfo
            ' i is both the grid row being written and the progress value, so a cancel leaves
            ' every row added so far in the grid.
            While db.Read()
                prg.Value = i
                prg.Message = prg.Maximum & "件中　" & i.ToString & "番目を処理中...　　　"
                If prg.canceled Then
                    Exit While
                End If


                ' Name, path and ID are set before the file on disk is touched, so a failing
                ' record still shows them in the Catch branch.
                Try

                    grid.AddRow()
                    grid.SetColumnText(i, "FileName", db.GetValue("FileName"))
                    grid.SetColumnText(i, "FilePath", db.GetValue("FileAddress"))
                    grid.SetColumnText(i, "FID", db.GetValue("ID"))
                    ' FileInfo.Length throws FileNotFoundException when the path no longer exists,
                    ' which sends the row to the Catch below.
                    file_info = New System.IO.FileInfo(db.GetValue("FileAddress"))
                    grid.SetColumnText(i, "Size", file_info.Length & " バイト")
                    grid.SetColumnText(i, "Extention", Path.GetExtension(db.GetValue("FileAddress")))
                    grid.SetColumnText(i, "UpDate", File.GetLastWriteTime(db.GetValue("FileAddress")).ToString)

                Catch ex As Exception
                    ' The failed row gets the ICO image at index 4 in column 0, placeholders in
                    ' the disk-based columns, and red text.
                    grid.SetColumnValue(i, 0, ICO.Images(4))
                    grid.SetColumnText(i, "Size", " - ")
                    grid.SetColumnText(i, "Extention", " - ")
                    grid.SetColumnText(i, "UpDate", " ファイルが存在しない ")
                    grid.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                End Try

                i = i + 1
            End While
            prg.Close()
        Catch ex As Exception
            ' The rows listed so far stay; the dialog is closed and the failure is shown.
            prg.Close()
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
        ' One connection serves both the count query and the row query; it is closed whether the
        ' loop ended, was cancelled or failed.
        db.Close()
    End Sub

    '階層フォルダ一覧をテーブル表示

    ''' <summary>
    ''' 階層フォルダ一覧をリストに表示
    ''' </summary>
    ''' <param name="FdID">       挿入するフォルダID</param>
    ''' <param name="grid">       データグリッドコントロール</param>
    ''' <param name="i">          表示を開始するデータグリッドの行 </param>
    ''' <param name="PFOLD">      親フォルダのみ表示</param>
    ''' <returns> i </returns>
    Private Function V_FolderList(ByVal FdID As String, ByRef grid As lightbox.LboxGrid, ByVal i As Integer, Optional ByVal PFOLD As Boolean = False) As Integer
        ' With PFOLD set, the grid is cleared and only folders with an empty ParentsFolder (the
        ' top level) are listed, and FdID is not used. Otherwise the children of FdID are appended
        ' from row i onward.
        db.Connect()

        Dim sql As String
        If PFOLD Then
            grid.Rows.Clear()
            sql = "select * from " & Bracketed(Table.Folder) & " where [ParentsFolder]  = ''"
        Else
            sql = "select * from " & Bracketed(Table.Folder) & " where [ParentsFolder] = " & SingleQuoted(FdID)
        End If
        db.Query(sql)
        ' Each folder record becomes one row, and the return value is the next free row: starting
        ' at i = 0 with two child folders, the function returns 2.
        While db.Read()
            grid.AddRow()
            grid.SetColumnValue(i, 0, V_TreeNodeImageList.Images(3))
            grid.SetColumnText(i, "FileName", db.GetValue("FolderName"))
            grid.SetColumnText(i, "FilePath", db.GetValue("FolderPath"))
            grid.SetColumnText(i, "FID", db.GetValue("FolderID"))
            grid.SetColumnText(i, "Size", " - ")
            ' "<DIR>" in Extention is the marker that the context menu, delete and rename handlers
            ' test to tell folder rows from file rows.
            grid.SetColumnText(i, "Extention", "<DIR>")
            grid.SetColumnText(i, "UpDate", " - ")
            i = i + 1
        End While
        db.Close()
        Return i
    End Function

    ''' <summary>
    ''' 被らないID作成
    ''' </summary>
    ''' <returns> 一意なID </returns>
    Private Function Create_ID() As String
        ' A lookup table of 35 characters, the digits 1 to 9 followed by A to Z, indexed by the
        ' month, day and hour values below.
        Dim str(34) As String
        str(0) = "1"
        str(1) = "2"
        str(2) = "3"
        str(3) = "4"
        str(4) = "5"
        str(5) = "6"
        str(6) = "7"
        str(7) = "8"
        str(8) = "9"
        str(9) = "A"
        str(10) = "B"
        str(11) = "C"
        str(12) = "D"
        str(13) = "E"
        str(14) = "F"
        str(15) = "G"
        str(16) = "H"
        str(17) = "I"
        str(18) = "J"
        str(19) = "K"
        str(20) = "L"
        str(21) = "M"
        str(22) = "N"
        str(23) = "O"
        str(24) = "P"
        str(25) = "Q"
        str(26) = "R"
        str(27) = "S"
        str(28) = "T"
        str(29) = "U"
        str(30) = "V"
        str(31) = "W"
        str(32) = "X"
        str(33) = "Y"
        str(34) = "Z"

        Dim dt As DateTime
        Dim tempID As String = ""

        ' The year is converted implicitly to its decimal digits, so the ID begins with those
        ' digits. At 09:05:07.042, for example, the hour adds A and the remaining fields add
        ' 0507042.
        dt = DateTime.Now
        '年
        tempID = dt.Year
        ' Month, day and hour each become one character, using the value as an index into str:
        ' month 1–12 gives "2"–"C", day 1–31 gives "2"–"W", hour 0–23 gives "1"–"O". Minute,
        ' second and millisecond follow at a fixed width, so two times never give the same text.
        tempID = tempID & str(dt.Month)
        tempID = tempID & str(dt.Day)
        tempID = tempID & str(dt.Hour)
        tempID = tempID & dt.Minute.ToString("00")
        tempID = tempID & dt.Second.ToString("00")
        tempID = tempID & dt.Millisecond.ToString("000")
        ' A second call within the same millisecond waits for the next one.
        If tempID = lastID Then
            Threading.Thread.Sleep(1)
            ' The recursion repeats until the clock reaches a new millisecond; lastID changes only
            ' on the call that returns.
            Return Create_ID()
        End If
        lastID = tempID
        Return tempID
    End Function

    ''' <summary>
    ''' リストアイテ削除 (選択したアイテム)
    ''' </summary>
    Private Sub 削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each selected row's record is deleted from the File table by its FID. The current folder
        ' is then relisted from the tab's Text and Tag.
        Dim del_source As String = ""
        Dim grid As lightbox.LboxGrid = V_TabControl.SelectedTab.Controls(0)

        db.Connect()
        For Each item As DataGridViewRow In grid.SelectedRows
            ' FID goes into the statement unquoted, unlike folder IDs, which pass through
            ' SingleQuoted.
            del_source = "delete from " & Bracketed(Table.File) & " where [ID] = " & grid.GetColumnText(item.Index, "FID")
            ' Each delete statement is echoed to the console before it runs.
            Console.WriteLine(del_source)
            db.Execute(del_source)
        Next
        db.Close()

        ' Relisting rebuilds the whole grid, so the deleted rows disappear without being removed
        ' one by one.
        V_FileList(V_TabControl.SelectedTab.Text, V_TabControl.SelectedTab.Tag)
    End Sub

    ''' <summary>
    ''' フォルダ1件削除
    ''' </summary>
    Private Sub FolderDel(ByVal folpath As String)
        ' Two connections are open at once: pdb holds the reader over the matching folder IDs
        ' while db runs the deletes inside that loop.
        db.Connect()
        Dim pdb As New DbAccess(dbpath)
        pdb.Connect()

        Dim del_source As String = ""

        Dim num As Integer = 0
        'フォルダ内の要素削除
        del_source = "select [FolderID] from " & Bracketed(Table.Folder) & " where [FolderPath] = " & DoubleQuoted(folpath) & " or  [FolderPath] like " & DoubleQuoted(folpath & "\%")
        pdb.Query(del_source)
        While (pdb.Read())
            ' Files are removed folder by folder before the folders themselves, because the folder
            ' IDs are read from the Folder rows that the next statement deletes.
            del_source = "delete from " & Bracketed(Table.File) & " where [FolderID] = " & SingleQuoted(pdb.GetValue("FolderID"))
            db.Execute(del_source)
            num += 1
        End While
        'フォルダ削除
        del_source = "delete from " & Bracketed(Table.Folder) & " where [FolderPath] Like " & SingleQuoted(folpath & "\%")
        del_source = del_source & " OR [FolderPath] = " & SingleQuoted(folpath)
        db.Execute(del_source)
        db.Close()
        pdb.Close()
    End Sub

    ''' <summary>
    ''' ファイル削除
    ''' </summary>
    Private Sub FileDel(ByVal FID As String)
        Dim del_source As String

        db.Connect()
        ' Removes the one File record whose ID is FID; V_削除_Click removes the grid row itself.
        del_source = "delete from " & Bracketed(Table.File) & " where [ID] = " & FID
        db.Execute(del_source)
        db.Close()

    End Sub

    ''' <summary>
    ''' リストにコンテキストメニューを表示
    ''' </summary>
    Private Sub lboxG_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        'マウスクリック
        If e.Button = MouseButtons.Right AndAlso e.RowIndex > -1 Then
            Dim grid As lightbox.LboxGrid = V_TabControl.SelectedTab.Controls(0)
            ' With one row or none selected, the clicked row becomes the only selection and the
            ' current cell. A larger selection is kept, so the menu acts on all of it.
            If grid.SelectedRows.Count <= 1 Then
                grid.ClearSelection()
                grid.Rows(e.RowIndex).Selected = True
                grid.CurrentCell = grid(0, e.RowIndex)
            End If
            ファイルを含むフォルダを開く.Visible = True
            プロパティToolStripMenuItem.Visible = True
            ToolStripMenuItem1.Visible = True

            ' The three file-only items are made visible first and hidden again if any selected
            ' row is a folder, so each right click starts from a visible state.
            For Each item As lightbox.LboxGridRow In grid.SelectedRows
                If item.Cells("Extention").Value.ToString = "<DIR>" Then
                    ファイルを含むフォルダを開く.Visible = False
                    プロパティToolStripMenuItem.Visible = False
                    ToolStripMenuItem1.Visible = False
                    Exit For
                End If
            Next
            CellMenu.Show(Cursor.Position)
        End If
    End Sub

    ''' <summary>
    ''' フォルダ追加
    ''' </summary>
    Private Sub フォルダ追加_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダの追加ToolStripMenuItem.Click, フォルダ追加1.Click
        Dim grid As lightbox.LboxGrid = V_TabControl.SelectedTab.Controls(0)
        ' The new folder's ID comes from Create_ID and is used for both the grid row and the
        ' database row.
        Dim FID As String = Create_ID() '一意のID
        Dim FolderName As String = "新規フォルダ"
        Dim count As Integer = 0
        Dim flag As Boolean = True
        Dim sql As String

        Dim i As Integer
        ' Scans the rows until no name clashes, and each clash moves on to the next numbered name.
        ' With rows holding the default name and its (2) form, pass one gives (2), pass two gives
        ' (3), and pass three finds no clash and ends.
        If grid.GetRowCount > 0 Then
            While flag
                For i = 0 To grid.GetRowCount - 1
                    If FolderName = grid.GetColumnText(i, "FileName") = True Then
                        FolderName = "新規フォルダ(" & count + 2 & ")"
                        flag = True
                        Exit For
                    End If
                    flag = False
                Next
                count += 1
            End While
        End If
        ' The row is added to the grid before the insert, with FilePath shown as " - " until the
        ' list is filled again.
        grid.AddRow()
        grid.SetColumnValue(grid.Rows.Count - 1, 0, ICO.Images(3))
        grid.SetColumnText(grid.Rows.Count - 1, "FileName", FolderName)
        grid.SetColumnText(grid.Rows.Count - 1, "FilePath", " - ")
        grid.SetColumnText(grid.Rows.Count - 1, "FID", FID)
        grid.SetColumnText(grid.Rows.Count - 1, "Size", " - ")
        grid.SetColumnText(grid.Rows.Count - 1, "Extention", "<DIR>")
        grid.SetColumnText(grid.Rows.Count - 1, "UpDate", " - ")

        '*****************************************************************
        '                   フォルダをデータベースに登録
        '*****************************************************************
        db.Connect()
        ' The root tree node has no Parent. Any other selection reads the parent's path from the
        ' folder whose ID is the tab's Tag.
        If V_TreeView.SelectedNode.Parent IsNot Nothing Then
            '選択中のフォルダが親フォルダでない場合
            sql = "select [FolderPath] from " & _
                Bracketed(Table.Folder) & _
                " where [FolderID] = " & _
                SingleQuoted(V_TabControl.SelectedTab.Tag)

            ' QueryAndRead leaves the reader on the first row, so GetValue below reads that
            ' FolderPath. A parent at A\B with the name X gives A\B\X.
            db.QueryAndRead(sql)
            sql = "insert into " & _
                Bracketed(Table.Folder) & _
                " ([FolderName],[ParentsFolder],[FolderID],[FolderPath])values(" & _
                SingleQuoted(FolderName) & ",'" & _
                V_TabControl.SelectedTab.Tag & "','" & _
                FID & "', " & _
                SingleQuoted(db.GetValue("FolderPath") & "\" & FolderName) & _
                ")"
        Else
            ' Top-level folders get an empty ParentsFolder, which is what V_FolderList looks for
            ' with PFOLD, and a path under the set's TopName, the root node's text.
            sql = "insert into " & _
                Bracketed(Table.Folder) & _
                " ([FolderName],[ParentsFolder],[FolderID],[FolderPath])values(" & _
                SingleQuoted(FolderName) & _
                ",'','" & _
                FID & _
                "', " & _
                SingleQuoted(Table.TopName & "\" & FolderName) & _
                ")"
        End If
        db.Execute(sql)
        Console.WriteLine(sql)
        db.Close()

        V_Redisplay(Nothing)
    End Sub

    Private Sub V_削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V_削除.Click
        Dim grid As lightbox.LboxGrid = V_TabControl.SelectedTab.Controls(0)
        Dim flag As Boolean = False

        ' Folder rows go to FolderDel by their path, which also removes the folders and files
        ' beneath them; file rows go to FileDel by ID. Each row leaves the grid right away.
        For Each item As lightbox.LboxGridRow In grid.SelectedRows
            If item.Cells("Extention").Value = "<DIR>" Then
                FolderDel(item.Cells("FilePath").Value)
                flag = True
            Else
                FileDel(item.Cells("FID").Value)
            End If
            grid.Rows.Remove(item)
        Next

        ' V_Redisplay runs only when at least one folder row was deleted; file deletions end with
        ' the row removals above.
        If flag = True Then
            V_Redisplay(Nothing)
        End If
    End Sub

    Private Sub フォルダ削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダ削除.Click

        ' The root node (no Parent) is refused. Any other node is removed by its tree path
        ' TrNodepath, together with all folders beneath it.
        If V_TreeView.SelectedNode.Parent IsNot Nothing Then
            FolderDel(TrNodepath)
            ' The tab shows the parent from now on, which V_Redisplay selects and lists.
            V_TabControl.SelectedTab.ToolTipText = PTrnodepath
            V_Redisplay(Nothing)
        Else
            MessageBox.Show("このフォルダは削除することができません", "STOP", MessageBoxButtons.OK, _
                       MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
        Return
    End Sub

    Private Sub 新しいタブで開く_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新しいタブで開く.Click
        ' Both branches open a new tab for TrNode through Load_Add_List. The root then lists only
        ' the top-level folders, while other nodes list their subfolders and files through
        ' V_FileList.
        If V_TreeView.SelectedNode.Parent Is Nothing Then
            Load_Add_List(V_TabControl, TrNode.Text, "", CStr(TrNode.Tag), True)
            V_FolderList("", V_TabControl.SelectedTab.Controls(0), 0, True)
            V_TabControl.SelectedTab.ToolTipText = TrNodepath
        Else
            Load_Add_List(V_TabControl, TrNode.Text, "", CStr(TrNode.Tag), True)
            V_FileList(TrNode.Text, CStr(TrNode.Tag))
            V_TabControl.SelectedTab.ToolTipText = TrNodepath
        End If
    End Sub
    Private Function DoubleQuoted(ByVal str As String) As String
        ' Each embedded double quote is doubled before wrapping: for ab"c the result is "ab""c".
        Dim ctr = """" & Replace(str, """", """""") & """"
        Return ctr
    End Function
    'シングルコーテーション囲み
    Private Function SingleQuoted(ByVal str As String) As String
        ' Each embedded single quote is doubled before wrapping: for it's the result is 'it''s'.
        Dim ctr = "'" & Replace(str, "'", "''") & "'"
        Return ctr
    End Function
    'ブレス
    Private Function Bracketed(ByVal str As String) As String
        ' Wraps a table name in square brackets, the form the SQL in these methods uses for table
        ' and column names.
        Dim ctr = "[" & str & "]"
        Return ctr
    End Function

    Private Sub lboxG_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' RowIndex -1 is the column header row, which counts as empty area just like the space
        ' below the rows.
        If e.RowIndex > -1 Then
            nocell = False
            Console.WriteLine("false")
        Else
            nocell = True
            Console.WriteLine("true")
        End If
    End Sub

    Private Sub lboxG_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Leaving any cell sets the flag; entering the next data cell clears it again, so it stays
        ' True only over blank area or headers.
        nocell = True
        Console.WriteLine("true")
    End Sub

    Private Sub lboxG_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A right click on blank area shows NoCellSMenu; right clicks on data rows are handled by
        ' lboxG_CellMouseClick.
        If e.Button = MouseButtons.Right AndAlso nocell = True Then
            NoCellSMenu.Show(Cursor.Position)
        End If
    End Sub

    Private Sub lboxG_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        Dim Tlbxg As lightbox.LboxGrid = sender
        ' The name before editing is kept so that lboxG_CellEndEdit can tell whether it changed
        ' and can put it back after a clash.
        fname = Tlbxg.GetColumnText(e.RowIndex, "FileName")
    End Sub

    ''' <summary>
    ''' アイテ名を変更した場合にファイルアドレス・アイテ名を更新
    ''' </summary>
    Private Sub lboxG_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        '編集後アイテム名
        Dim tempgrid As lightbox.LboxGrid = sender
        Dim index As Integer = 0
        ' Nothing is written unless the name actually changed.
        If tempgrid.GetColumnText(e.RowIndex, "FileName") <> fname Then
            ' Every other row is checked for the same name. A clash shows an error, puts the old
            ' name back and returns before anything is written to the database.
            While tempgrid.GetRowCount > index
                If tempgrid.GetColumnText(e.RowIndex, "FileName") = tempgrid.GetColumnText(index, "FileName") And index <> e.RowIndex Then
                    MessageBox.Show(fname & " の名前を変更できません。指定されたファイル名は既に存在します。別の名前を指定してください。", _
                      "ファイルまたはフォルダ名の変更エラー", _
                      MessageBoxButtons.OK, _
                      MessageBoxIcon.Error, _
                      MessageBoxDefaultButton.Button1)


                    tempgrid.SetColumnText(e.RowIndex, "FileName", fname)
                    Return
                End If
                index += 1
            End While

            If tempgrid.GetColumnText(e.RowIndex, "Extention") = "<DIR>" Then
                ' ***** フォルダ名を変更した場合の処理 *****

                ' フォルダ名の取得
                Dim array() As String = (tempgrid.GetColumnText(e.RowIndex, "FilePath")).Split("\")
                Dim folname As String = String.Join("\", array, 0, array.Length - 1)
                folname = folname & "\" & tempgrid.GetColumnText(e.RowIndex, "FileName")
                Dim sql As String

                ' フォルダ名の変更
                sql = "update " & Bracketed(Table.Folder) & _
                      " set [FolderName] = " & _
                       SingleQuoted(tempgrid.GetColumnText(e.RowIndex, "FileName")) & "," & _
                      "[FolderPath] = " & SingleQuoted(folname) & _
                      " where [FolderID] = " & _
                      SingleQuoted(tempgrid.GetColumnText(e.RowIndex, "FID"))

                ' The renamed folder's own row gets both its new name and its new path in one
                ' update.
                db.Connect()
                db.Execute(sql)
                db.Close()

                '       *****階層フォルダ ツリーのNode名を変更　*****

                'フォルダの更新
                V_RefreshTreeView()
                ' The grid is still ending this edit, so the selections below must not relist it:
                ' load_flg keeps AfterSelect from listing until the tab's node is selected again.
                load_flg = False

                '   *****　変更によって移動する場合　*****
                '移動先ノードの取得
                Dim node As TreeNodeEx = SelectNode(folname, V_TreeView)
                db.Connect()

                ' Each node below the renamed folder gets its FolderPath set to the node's
                ' FullPath, keyed by its Tag as FolderID. FullPath joins node texts with the
                ' tree's PathSeparator, a backslash by default, matching the stored paths.
                For Each nodess As TreeNode In GetAllNodes(node.Nodes)
                    sql = "update " & Bracketed(Table.Folder) & _
                          " set [FolderPath] = " & _
                          SingleQuoted(nodess.FullPath) & _
                          " where [FolderID] = " & _
                          SingleQuoted(nodess.Tag)
                    db.Execute(sql)
                Next

                db.Close()
                'フォルダの選択
                V_TreeView.SelectedNode = SelectNode(TrNodepath, V_TreeView)
                V_TreeView.Focus()
                load_flg = True
                ' The row stays in the list; it takes the folder's new path.
                tempgrid.SetColumnText(e.RowIndex, "FilePath", folname)
            Else
                '　ファイル名を変更した場合の処理
                Dim sqlstr As String
                ' Only FileName changes; FileAddress, the path on disk, keeps its old value, so
                ' the file on disk keeps its old name.
                sqlstr = "update " & Bracketed(Table.File) & _
                         " set [FileName] = " & _
                          SingleQuoted(tempgrid.GetColumnText(e.RowIndex, "FileName")) & _
                         " where [ID] = " & tempgrid.GetColumnText(e.RowIndex, "FID")
                db.Connect()
                db.Execute(sqlstr)
                db.Close()
            End If
        End If
    End Sub

    Private Sub lboxG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' A click on a cell selects its whole row; header clicks (RowIndex -1) are ignored.
        If e.RowIndex >= 0 Then
            Dim grid As lightbox.LboxGrid = sender
            grid.Rows(e.RowIndex).Selected = True
        End If
    End Sub

    Private Sub V_上へ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V_上へ.Click
        ' Moves the tree selection to the parent and brings TrNode, TrNodepath and PTrnodepath in
        ' line with it. The tab is then relisted: the root shows the top-level folders, other
        ' nodes their subfolders and files.
        If V_TreeView.SelectedNode.Parent IsNot Nothing Then
            V_TreeView.SelectedNode = V_TreeView.SelectedNode.Parent
            TrNode = CType(V_TreeView.SelectedNode, TreeNodeEx)
            TrNodepath = V_TreeView.SelectedNode.FullPath
            If V_TreeView.SelectedNode.Parent IsNot Nothing Then
                PTrnodepath = V_TreeView.SelectedNode.Parent.FullPath
            Else
                ' The root has no parent path, so PTrnodepath becomes Nothing.
                PTrnodepath = Nothing
            End If
            If V_TreeView.SelectedNode.Parent Is Nothing Then
                V_FolderList("", V_TabControl.SelectedTab.Controls(0), 0, True)
                V_TabControl.SelectedTab.Text = V_TreeView.SelectedNode.Text
                V_TabControl.SelectedTab.ToolTipText = V_TreeView.SelectedNode.FullPath
            Else
                V_FileList(V_TreeView.SelectedNode.Text, V_TreeView.SelectedNode.Tag)
                V_TabControl.SelectedTab.ToolTipText = V_TreeView.SelectedNode.FullPath
            End If
        Else
            ' Already at the root: the three values are only brought in line with the selected
            ' node, and nothing is relisted.
            TrNode = CType(V_TreeView.SelectedNode, TreeNodeEx)
            TrNodepath = V_TreeView.SelectedNode.FullPath
            PTrnodepath = Nothing
        End If

    End Sub
    Private Sub V_TabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V_TabControl.SelectedIndexChanged
        ' Each tab's ToolTipText holds its folder's tree path, and switching tabs passes that path
        ' to SelectNode along with V_TreeView.
        SelectNode(V_TabControl.SelectedTab.ToolTipText, V_TreeView)
    End Sub

#Region "リストDnD"
    Private Sub lboxG_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' ファイル以外の項目がドロップされた時
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.None
            Return
        End If

        'ユーザーがドロップしたファイルを取得する() 
        Dim files() As String
        files = CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' ArrayListを用意
        Dim fileList As ArrayList = New ArrayList
        Dim fileList2 As ArrayList = New ArrayList
        ' Dropped paths are sorted: existing files go to fileList, existing directories go to
        ' fileList2, and paths that are neither are skipped.
        For Each droppedFile As String In files
            ' 各ファイルがファイルの場合は処理を続行
            If System.IO.File.Exists(droppedFile) Then
                'ファイルの場合の処理 
                fileList.Add(droppedFile)
            End If

            ' 各ファイルがフォルダの場合
            If System.IO.Directory.Exists(droppedFile) Then
                'フォルダの場合の処理
                fileList2.Add(droppedFile)
            End If
        Next droppedFile

        '選択したノードのタグ取得
        Dim tempnode As TreeNodeEx = SelectNode(V_TabControl.SelectedTab.ToolTipText, V_TreeView)
        Dim folid As String = tempnode.Tag
        Dim sql As String

        db.Connect()
        ' ファイル時
        '*****************************************************************
        '               データベースにファイルの登録
        '*****************************************************************

        For Each p As String In fileList
            ' Each file is recorded by name, full path and folder ID; the insert writes database
            ' rows and does not copy the files.
            Dim sqls() As String = {"insert into ", Bracketed(Table.File), " ([FileName],[FileAddress],[FolderID]) values ( ", _
                                    SingleQuoted(Path.GetFileName(p)), ",", SingleQuoted(p), ",", SingleQuoted(folid), " )"}
            sql = String.Concat(sqls)
            db.Execute(sql)
        Next

        ' フォルダ時
        'フォルダ情報表示
        index = 0
        For Each fd As String In fileList2
            FolderRegistration(fd)
        Next
        db.Close()
        V_Redisplay(Nothing)
    End Sub

    Private Sub lboxG_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only file-system drops are accepted here, as a copy.
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

#End Region


#Region "icon手法"

    Private Sub V_TreeView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        '注意:TreeViewコントロールと同じ
        'であることを確認する
        If e.Data.GetDataPresent(GetType(TreeNodeEx)) Then
            e.Effect = DragDropEffects.Copy
            V_TreeView.Focus()
        Else
            e.Effect = DragDropEffects.None
        End If

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
            V_TreeView.Focus()
        End If

        If e.Effect <> DragDropEffects.None Then
            Dim tree As TreeView = CType(sender, TreeView)
            Dim targetNode As TreeNode = tree.GetNodeAt(tree.PointToClient(New Point(e.X, e.Y)))
            Dim sourceNode As TreeNodeEx = e.Data.GetData(GetType(TreeNodeEx))
            ' A drop target must be a node, must not be the dragged node, and must not make
            ' IsChildNode(sourceNode, targetNode) True. A valid target is selected while the
            ' pointer hovers over it.
            If targetNode IsNot Nothing AndAlso targetNode IsNot sourceNode AndAlso IsChildNode(sourceNode, targetNode) = False Then
                If targetNode.IsSelected = False Then
                    tree.SelectedNode = targetNode
                End If
            ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
                Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' Every dropped path must be an existing directory; a single plain file makes the
                ' whole drop None.
                For Each fname As String In files
                    If Not Directory.Exists(fname) Then
                        e.Effect = DragDropEffects.None
                    End If
                Next
                ' Hovering outside any node also refuses the drop.
                If Not targetNode Is Nothing Then
                    If targetNode.IsSelected = False Then
                        tree.SelectedNode = targetNode
                    End If
                Else
                    e.Effect = DragDropEffects.None
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub V_TreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' A node drag is handed to AddsubNodes with the target and source nodes, and the target is
        ' then expanded. Drops on the dragged node itself, or where IsChildNode is True, are
        ' refused.
        If e.Data.GetDataPresent(GetType(TreeNodeEx)) Then
            Dim tree As TreeView = CType(sender, TreeView)
            Dim sourceNode As TreeNodeEx = e.Data.GetData(GetType(TreeNodeEx))
            Dim targetNode As TreeNodeEx = tree.GetNodeAt(tree.PointToClient(New Point(e.X, e.Y)))
            If targetNode IsNot Nothing AndAlso targetNode IsNot sourceNode AndAlso IsChildNode(sourceNode, targetNode) = False Then
                AddsubNodes(targetNode, sourceNode)
                targetNode.ExpandAll()
            Else
                e.Effect = DragDropEffects.None
            End If

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim tree As TreeView = CType(sender, TreeView)
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim targetNode As TreeNodeEx = tree.GetNodeAt(tree.PointToClient(New Point(e.X, e.Y)))
            ' e.Effect arrives as DragOver last set it, and is set to None again here if any
            ' dropped path is not a directory.
            For Each fname As String In files
                If Not Directory.Exists(fname) Then
                    e.Effect = DragDropEffects.None
                End If
            Next
            ' Folders are only registered when the drop lands on a node and holds no plain file,
            ' the same rule as in DragOver.
            If targetNode IsNot Nothing AndAlso e.Effect <> DragDropEffects.None Then
                db.Connect()

                ' Each dropped directory goes to FolderRegistration while db is open, and
                ' V_Redisplay runs once after all of them.
                For Each fname As String In files
                    FolderRegistration(fname)
                Next

                db.Close()
                V_Redisplay(Nothing)
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


#End Region

End Class
