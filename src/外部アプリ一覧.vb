''' <summary>
''' A dialog for keeping a list of external applications as name and path pairs in a grid. On load
''' the grid is filled from contextclass when the caller has set it. Rows can be added from the name
''' and path boxes, edited in place, or removed with the Delete key, the delete button or the
''' right-click menu. OK builds an ApplicationList array from the grid rows in order and writes it
''' as XML to ApplicationList.xml in the startup folder. Cancel closes without writing anything.
''' </summary>
Public Class 外部アプリ一覧
    Public selectRow As Integer
    Public contextclass() As ApplicationList
    Private cellvalue As String
    Public clickrowindex As Integer
    Public clickcolumnindex As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

        'ApplicationList.xmlに上書き保存
        Dim xmlmax As Integer = AppliList.RowCount - 1
        ' xmlmax is the last row index, so the array has RowCount elements: 3 rows give xmlmax 2
        ' and indices 0 to 2, while an empty grid gives -1 and an empty array.
        Dim applicationList(xmlmax) As ApplicationList

        For i As Integer = 0 To xmlmax
            applicationList(i) = New ApplicationList()
            applicationList(i).Name = Me.AppliList.GetColumnText(i, "appliName")
            applicationList(i).Path = Me.AppliList.GetColumnText(i, "appliPath")
        Next

        'XMLシリアライザ作成
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(ApplicationList()))

        'ファイルを開く
        Dim fs As New System.IO.FileStream(System.Windows.Forms.Application.StartupPath + "\ApplicationList.xml", System.IO.FileMode.Create) 'ファイル、作成、上書き

        'シリアル化し、XMLファイルに保存する
        xs.Serialize(fs, applicationList)

        '閉じる
        fs.Close()
        ' FileMode.Create replaces any earlier file, so the saved list is exactly the grid's
        ' current rows.
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub 追加_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 追加.Click

        ' Both boxes must hold more than whitespace, but the untrimmed text is what gets stored,
        ' and an existing name or path is not checked for.
        If Trim(Me.NameBox.Text) <> "" And Trim(Me.PathTextBox.Text) <> "" Then
            ' AddRow appends at the end, so RowCount - 1 addresses the new row in the next two
            ' lines.
            Me.AppliList.AddRow()
            Me.AppliList.SetColumnText(Me.AppliList.RowCount - 1, "appliName", Me.NameBox.Text)
            Me.AppliList.SetColumnText(Me.AppliList.RowCount - 1, "appliPath", Me.PathTextBox.Text)
        End If

    End Sub

    Private Sub 参照_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 参照.Click
        Dim ofd As OpenFileDialog = New OpenFileDialog()

        '[ファイルの種類]に表示される選択肢を指定する
        ofd.FileName = ""
        ofd.InitialDirectory = "C:\"
        ofd.Filter = "実行ファイル(*.exe)|*.exe|すべてのファイル(*.*)|*.*"
        ' FilterIndex counts from 1, so 2 opens the dialog with the all-files choice rather than
        ' the exe filter.
        ofd.FilterIndex = 2
        ofd.Title = "実行ファイルを選択してください"
        ofd.RestoreDirectory = True
        ' With these checks, the dialog returns OK only for an existing file.
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True

        'ダイアログを表示する
        If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Only the path box is filled; the row is created later by the 追加 button.
            PathTextBox.Text = ofd.FileName
        End If

    End Sub

    Private Sub 外部アプリ一覧_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When contextclass is Nothing, the grid starts empty and saving on OK writes whatever
        ' rows are added.
        If contextclass IsNot Nothing Then
            For Each aplic As ApplicationList In contextclass
                Me.AppliList.AddRow()
                Me.AppliList.SetColumnText(Me.AppliList.RowCount - 1, "appliName", aplic.Name)
                Me.AppliList.SetColumnText(Me.AppliList.RowCount - 1, "appliPath", aplic.Path)
            Next
        End If

        ' Both columns and the grid are made editable, so cell edits go through the begin/end edit
        ' handlers below.
        Me.AppliList.Columns(0).ReadOnly = False
        Me.AppliList.Columns(1).ReadOnly = False
        Me.AppliList.ReadOnly = False
        '行幅変更不可
        Me.AppliList.AllowUserToResizeRows = False
    End Sub

    Private Sub AppliList_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles AppliList.CellBeginEdit
        ' The text is saved before the edit so that CellEndEdit can put it back.
        cellvalue = AppliList.GetColumnText(e.RowIndex, e.ColumnIndex)
    End Sub
    Private Sub AppliList_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles AppliList.CellEndEdit
        ' An edit that leaves the cell blank or whitespace restores the saved text, so editing
        ' cannot empty a name or path.
        If Trim(AppliList.GetColumnText(e.RowIndex, e.ColumnIndex)) = "" Then
            Me.AppliList.SetColumnText(e.RowIndex, e.ColumnIndex, cellvalue)
        End If
    End Sub


    Private Sub AppliList_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AppliList.KeyDown
        Dim gridrow As lightbox.LboxGridRow
        'deleteキー
        If e.KeyData = Keys.Delete Then
            If Me.AppliList.SelectedRows IsNot Nothing Then
                For Each gridrow In Me.AppliList.SelectedRows
                    Me.AppliList.Rows.Remove(gridrow)
                Next
            End If
        End If
    End Sub


    Private Sub AppliList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AppliList.SelectionChanged
    End Sub

    Private Sub AppliList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles AppliList.CellMouseClick
        ' Clicks on header cells report an index of -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Exit Sub
        End If
        AppliList.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Selected = True
        '右クリックのみ
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The row is saved for the context menu's delete item, which acts on this index rather
            ' than on the current selection.
            clickrowindex = e.RowIndex
            clickcolumnindex = e.ColumnIndex
            'メニューを表示
            Me.ContextMenuStrip.Show(System.Windows.Forms.Cursor.Position)
        End If
    End Sub

    Private Sub 削除ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem1.Click
        If MessageBox.Show("削除してもよろしいですか？　　　", "確認", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ' Removes the row recorded at the last right-click.
            Me.AppliList.Rows.RemoveAt(clickrowindex)
        End If
    End Sub

    Private Sub 編集ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 編集ToolStripMenuItem.Click
        ' BeginEdit(True) selects the whole cell text when editing starts.
        Me.AppliList.BeginEdit(True)
    End Sub

    Private Sub 削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除.Click
        Dim gridrow As lightbox.LboxGridRow
        ' Button2 as the default means pressing Enter answers No.
        If MessageBox.Show("削除してもよろしいですか？　　　", "確認", _
           MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
           MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

            ' Every selected row is removed only after Yes is chosen.
            For Each gridrow In Me.AppliList.SelectedRows
                Me.AppliList.Rows.Remove(gridrow)
            Next
        End If
    End Sub
End Class
