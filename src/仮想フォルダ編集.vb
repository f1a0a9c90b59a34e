' Lists each virtual folder group recorded in the Information table of Zenvalin.mdb, which sits in
' the application folder, and shows the row counts of each group's folder table and file table.
' The grid can be used to delete, add, rename or switch groups. V_FolderList rebuilds the grid
' from the database and is run again after each change. Load_Flg stays false while rows are being
' filled, so the edit and value-changed handlers ignore the rows being added. Deleting a group
' removes its Information row and drops both tables named in its hidden columns.
Imports lightbox

Public Class 仮想フォルダ編集
    Public dbpath As String
    Public db As DbAccess
    Public Load_Flg As Boolean = False
    Public Beginstr As String = ""
    Private Sub 仮想フォルダ編集_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.V_FolderListGrid.AddColumn("delete", "削除", LboxColumnType.CheckBox)
        Me.V_FolderListGrid.AddColumn("FolderName", "仮想フォルダ名")
        Me.V_FolderListGrid.AddColumn("FolderCount", "フォルダ総数")
        Me.V_FolderListGrid.AddColumn("FileCount", "ファイル総数")
        Me.V_FolderListGrid.AddColumn("Now", "使用中")
        Me.V_FolderListGrid.AddColumn("ID", "ID")
        Me.V_FolderListGrid.AddColumn("FolderTableName", "テーブル名")
        Me.V_FolderListGrid.AddColumn("FileTableName", "ファイルテーブル名")
        ' These columns are hidden, but they carry the values that deleting, renaming and
        ' switching read back from each row.
        Me.V_FolderListGrid.Columns("ID").Visible = False
        Me.V_FolderListGrid.Columns("FolderTableName").Visible = False
        Me.V_FolderListGrid.Columns("FileTableName").Visible = False

        ' The grid is editable so the delete checkbox can be ticked; V_FolderList locks the other
        ' cells of each row as it fills them.
        Me.V_FolderListGrid.ReadOnly = False
        
        '一覧グリッドに表示
        Call V_FolderList()


    End Sub
    'グループ一覧表示
    Private Sub V_FolderList()
        Load_Flg = False
        'DBファイルパス設定
        dbpath = Application.StartupPath & "\" & "Zenvalin.mdb"
        'グリッドクリア
        Me.V_FolderListGrid.Rows.Clear()

        ' db is kept as a field because 削除_Click connects it again later. db2 is a second
        ' connection, so the count queries can run while db is still reading Information rows.
        db = New DbAccess(dbpath)
        Dim db2 As New DbAccess(dbpath)
        'Dbファイルオープン
        db.Connect()
        db2.Connect()
        Dim sql = "select * from " & "[" & "Information" & "] "
        db.Query(sql)
        ' cnt is the index of the row just added by AddRow. It must go up once per Information
        ' record to stay aligned with the grid rows.
        Dim cnt As Integer
        cnt = 0
        While db.Read()

            Me.V_FolderListGrid.AddRow()

            Me.V_FolderListGrid.SetColumnText(cnt, "FolderName", db.GetValue("TopName"))
            Me.V_FolderListGrid.Rows(cnt).Cells("FolderName").ReadOnly = True
            'フォルダー数取得
            sql = "select count(FolderName) as [" & "FolCount" & "] from " & "[" & db.GetValue("FolderTableName") & "]"
            db2.Query(sql)
            If db2.Read Then
                Me.V_FolderListGrid.SetColumnText(cnt, "FolderCount", db2.GetValue("FolCount"))
                Me.V_FolderListGrid.Rows(cnt).Cells("FolderCount").ReadOnly = True
            End If
            'ファイル数取得
            sql = "select count(FileName) as FileCount from " & "[" & db.GetValue("FileTableName") & "]"

            If db2.QueryAndRead(sql) Then

                Me.V_FolderListGrid.SetColumnText(cnt, "FileCount", db2.GetValue("FileCount"))
                Me.V_FolderListGrid.Rows(cnt).Cells("FileCount").ReadOnly = True
            End If
            Dim nowdata As String = "-"
            ' A NowTable value of "1" marks the group in use. That row shows ○ and its delete
            ' checkbox becomes read-only; any other value shows "-".
            If db.GetValue("NowTable") = "1" Then
                nowdata = "○"
                Me.V_FolderListGrid.Rows(cnt).Cells("delete").ReadOnly = True
            End If
            Me.V_FolderListGrid.SetColumnText(cnt, "Now", nowdata)
            Me.V_FolderListGrid.Rows(cnt).Cells("Now").ReadOnly = True
            Me.V_FolderListGrid.SetColumnText(cnt, "ID", db.GetValue("ID"))
            Me.V_FolderListGrid.SetColumnText(cnt, "FolderTableName", db.GetValue("FolderTableName"))
            Me.V_FolderListGrid.SetColumnText(cnt, "FileTableName", db.GetValue("FileTableName"))

            cnt = cnt + 1
        End While
        'Dbファイルクローズ 
        db.Close()
        db2.Close()
        ' This is set only after the grid is full, so the handlers below react to user edits and
        ' not to loading.
        Load_Flg = True
    End Sub

    Private Sub V_FolderListGrid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles V_FolderListGrid.CellBeginEdit
        If Load_Flg Then
            ' Keeps the cell's text from before the edit; this happens only once loading is
            ' finished.
            Beginstr = CStr(V_FolderListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)

        End If

    End Sub
    Private Sub V_FolderListGrid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles V_FolderListGrid.CellEndEdit

    End Sub


    Private Sub DataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, _
     ByVal e As EventArgs) Handles V_FolderListGrid.CurrentCellDirtyStateChanged
        ' Column 0 is the delete checkbox. Committing at once makes a tick raise CellValueChanged
        ' right away, instead of when the cell loses focus.
        If V_FolderListGrid.CurrentCellAddress.X = 0 AndAlso _
             V_FolderListGrid.IsCurrentCellDirty Then
            'コミットする
            V_FolderListGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub
    Private Sub DataGridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles V_FolderListGrid.CellValueChanged

        ' This runs on the commit above. For a row marked ○, the tick is undone so that row can
        ' never be deleted.
        If e.ColumnIndex = 0 AndAlso _
            Load_Flg = True AndAlso _
                V_FolderListGrid.Rows(e.RowIndex).Cells("Now").Value = "○" Then
            'チェックした瞬間画面に反応するイベント
            MessageBox.Show("使用中のグループは削除できません　　　", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            V_FolderListGrid.Rows(e.RowIndex).Cells("delete").Value = False

        End If
    End Sub

    
    Private Sub 閉じる_Click(sender As Object, e As EventArgs) Handles 閉じる.Click
        Me.Close()
    End Sub

  

    Private Sub 追加_Click(sender As Object, e As EventArgs) Handles 追加.Click
        Dim frm5 As New 新規グループ作成
        ' The grid is reloaded only when the creation dialog returns OK.
        If frm5.ShowDialog(Me) = DialogResult.OK Then
            Call V_FolderList()

        End If
        frm5.Dispose()


    End Sub


    Private Sub 削除_Click(sender As Object, e As EventArgs) Handles 削除.Click
        Dim chklist As Integer = 0
        For Each csr As LboxGridRow In Me.V_FolderListGrid.Rows
            'チェックボックスがオンなら
            If CBool(csr.Cells("delete").Value) = True Then
                chklist = chklist + 1
            End If
        Next
        If chklist <= 0 Then
            MessageBox.Show("一件以上選択してください　　　", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        ' Ticking every row is refused, so at least one group remains. For example, with three
        ' rows, three ticks stop here and two go through.
        If chklist >= Me.V_FolderListGrid.RowCount Then
            MessageBox.Show("グループはひとつ以上、残してください　　　", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The default button is No, so pressing Enter cancels the deletion.
        If MessageBox.Show(CStr(chklist) & "件削除します。" & vbCrLf & "よろしいですか?　　　", "削除", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        Dim sql As String = ""
        ' This reopens the connection created by V_FolderList. Each ticked row has its Information
        ' record deleted, then its folder table and file table dropped, using the names in the
        ' hidden columns.
        db.Connect()
        For Each csr As LboxGridRow In Me.V_FolderListGrid.Rows
            'チェックボックスがオンなら
            If CBool(csr.Cells("delete").Value) = True Then
                sql = "delete from " & "[" & "Information" & "] where " & "[ID] = " & csr.Cells("ID").Value.ToString
                db.Execute(sql)
                sql = "drop table " & "[" & csr.Cells("FolderTableName").Value.ToString & "]"
                db.Execute(sql)
                sql = "drop table " & "[" & csr.Cells("FileTableName").Value.ToString & "]"
                db.Execute(sql)

            End If
        Next

        MessageBox.Show("削除しました。　　　", "確認", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        'Dbファイルクローズ
        db.Close()
        ' Rebuilding the grid also creates and connects new DbAccess objects.
        Call V_FolderList()

    End Sub


    Private Sub 名前の変更_Click(sender As Object, e As EventArgs)

        Dim frm5 As New 新規グループ作成
        ' Takes the first selected row. changeName and ID tell the dialog this is a rename of that
        ' group.
        Dim oldname As String = CStr(Me.V_FolderListGrid.SelectedRows(0).Cells("FolderName").Value)
        frm5.グループ名.Text = oldname
        frm5.OK_Button.Text = "変更"
        frm5.changeName = True
        frm5.ID = CStr(Me.V_FolderListGrid.SelectedRows(0).Cells("ID").Value)
        If frm5.ShowDialog(Me) = DialogResult.OK Then
            Dim baseXml As String = Application.StartupPath & "\" & oldname & ".xml"
            Dim newxml As String = Application.StartupPath & "\" & frm5.newname & ".xml"
            ' The xml file named after the group is moved to the new name only if no file with the
            ' new name exists. Otherwise it stays under the old name.
            If System.IO.File.Exists(newxml) = False Then
                System.IO.File.Move(baseXml, newxml)
            End If
            Call V_FolderList()

        End If
        frm5.Dispose()

    End Sub

    Private Sub 切り替え_Click(sender As Object, e As EventArgs) Handles 切り替え.Click
        ' Only a group that is not already in use is switched. Its ID goes to
        ' Explorer1.change_V_Folder, and the grid is reloaded so ○ moves to that row.
        If Not (Me.V_FolderListGrid.SelectedRows(0).Cells("Now").Value = "○") Then
            Explorer1.change_V_Folder(CType(Me.V_FolderListGrid.SelectedRows(0).Cells("ID").Value, String))
            Call V_FolderList()
        End If
    End Sub
End Class
