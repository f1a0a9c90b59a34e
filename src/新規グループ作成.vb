''' <summary>
''' Dialog that takes a group name and either renames an existing row in the Information table or
''' creates a new group with its own file and folder tables. It opens Zenvalin.mdb beside the
''' executable, rejects blank names and names already stored in TopName, and then branches on
''' changeName. For a rename, callers set changeName and ID before showing the dialog and read
''' newname afterwards.
''' </summary>
Public Class 新規グループ作成
    ''' <summary>
    ''' When True, OK updates TopName on the row whose ID matches instead of creating tables.
    ''' </summary>
    Public changeName As Boolean = False
    ''' <summary>
    ''' Concatenated unquoted into the update's where clause, so it must hold a numeric ID.
    ''' </summary>
    Public ID As String

    ''' <summary>
    ''' Set only on a rename, to the trimmed name that was stored.
    ''' </summary>
    Public newname As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        '入力されたグループ名でテーブル作成
        Dim db_path As String = Application.StartupPath & "\Zenvalin.mdb"
        Dim my_DB As DbAccess = New DbAccess(db_path)
        If Trim(グループ名.Text) = "" Then
            MessageBox.Show("グループ名が入力されていません" & vbNewLine & "グループ名を入力してください　　　", "確認", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            Return
        End If
        If Not my_DB.Connect() Then
            MessageBox.Show("データベースの接続に失敗しました   ", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            my_DB.Close()
            Return
        End If
        ' Single quotes are doubled, so O'Neil becomes O''Neil inside the literal, and the trimmed
        ' text is what gets compared and stored.
        Dim SQL As String = "select * from [Information] where [TopName] = '" & Replace(Trim(グループ名.Text), "'", "''") & "'"
        If my_DB.QueryAndRead(SQL) Then
            MessageBox.Show("入力されたグループ名は既に存在しています。　　　", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            my_DB.Close()
            Return
        End If
        ' Setting DialogResult on a form shown modally ends the dialog once this handler returns,
        ' which is why the rename branch needs no Close call.
        DialogResult = Windows.Forms.DialogResult.OK
        If changeName Then
            SQL = "update [Information] set [TopName] = '" & Replace(Trim(グループ名.Text), "'", "''") & "' where [ID] = " & ID
            my_DB.Execute(SQL)
            newname = Trim(グループ名.Text)
        Else
            ' Each group gets two tables named from it, so Sales gives Sales_FileList and
            ' Sales_FolderList.
            Dim FL_TName As String = Trim(グループ名.Text) & "_FileList"
            Dim FoL_TName As String = Trim(グループ名.Text) & "_FolderList"
            SQL = "create table [" & FL_TName & "] ([FileName] VARCHAR(50),[FileAddress] VARCHAR(150),[FolderID] VARCHAR(50),[Explanation] VARCHAR(90),[ID] COUNTER,primary key([ID]))"
            my_DB.Execute(SQL)
            SQL = "create table [" & FoL_TName & "] ([FolderName] VARCHAR(50),[ParentsFolder] VARCHAR(50),[FolderID] VARCHAR(50),[FolderPath] VARCHAR(100),primary key([FolderID]))"
            my_DB.Execute(SQL)
            ' The Information row records both table names and starts NowTable at 0.
            SQL = "insert into [Information] ([TopName],[FileTableName],[FolderTableName],[NowTable]) values('" & Replace(Trim(グループ名.Text), "'", "''") & "','" & Replace(FL_TName, "'", "''") & "','" & Replace(FoL_TName, "'", "''") & "',0)"
            my_DB.Execute(SQL)
            MessageBox.Show("追加が完了しました   ", "確認", MessageBoxButtons.OK, MessageBoxIcon.None)
            Me.Close()
        End If

        ' Reached on both branches after the duplicate check, so the connection is released even
        ' after Me.Close.
        my_DB.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub 新規グループ作成_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        グループ名.Focus()
    End Sub
End Class
