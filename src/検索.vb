''' <summary>
''' Search dialog that gathers comma-separated file names, a folder, text to look for and a
''' subfolder option into public fields. The caller reads them after DialogResult OK. The folder can
''' be typed or picked through a folder browser.
''' </summary>
Public Class 検索
    Public _SFiled As String
    Public _SFileName() As String 'ファイル名
    ''' <summary>
    ''' Subfolders are included unless the box is unchecked; it is never set back on the same
    ''' instance.
    ''' </summary>
    Public _Subfolder As Integer = FileIO.SearchOption.SearchAllSubDirectories
    Public _InText As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only the file name is required; the folder and search text may be left empty.
        If Not Trim(ファイル名.Text) = "" Then
            ' Split on commas without trimming, so "a.txt, b.txt" yields "a.txt" and " b.txt".
            _SFileName = ファイル名.Text.Split(","c)
            _SFiled = 検索場所.Text
            _InText = 検索文字.Text
            If Not サブフォルダ.Checked Then
                _Subfolder = FileIO.SearchOption.SearchTopLevelOnly
            End If
        Else
            MessageBox.Show("必須入力です", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub 参照_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 参照.Click
        Dim fbd As New FolderBrowserDialog()
        fbd.Description = "フォルダを指定してください。"
        fbd.RootFolder = Environment.SpecialFolder.Desktop
        ' The browser opens at C:\ under the Desktop root, and the path is copied only when the
        ' user confirms.
        fbd.SelectedPath = "C:\"
        fbd.ShowNewFolderButton = True
        If fbd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            検索場所.Text = fbd.SelectedPath
        End If
    End Sub
End Class
