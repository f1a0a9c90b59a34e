Namespace GarraDor.Tips.ShowFilePropertiesDialog

    ''' <summary>
    ''' A file's properties: name, folder, size, times and attributes. The shell's own properties
    ''' sheet is not to be had here, so this dialog shows them.
    ''' </summary>
    Public Class PropertiesDialog

        ''' <summary>
        ''' Shows the properties of the file or folder at path, modally. A path that does not exist
        ''' throws, and the callers show the message.
        ''' </summary>
        Public Shared Sub Main(ByVal path As String)
            Dim info As IO.FileSystemInfo = New IO.FileInfo(path)
            If Not info.Exists Then
                info = New IO.DirectoryInfo(path)
            End If
            If Not info.Exists Then
                Throw New IO.FileNotFoundException("ファイルが見つかりません: " & path, path)
            End If
            ' A folder has no size of its own.
            Dim size As String = "-"
            If TypeOf info Is IO.FileInfo Then
                size = CType(info, IO.FileInfo).Length & " バイト"
            End If

            Dim dlg As New PropertiesDialog
            dlg.Text = info.Name & " のプロパティ"
            dlg.内容.Text = "名前: " & info.Name & vbNewLine & _
                            "場所: " & IO.Path.GetDirectoryName(info.FullName) & vbNewLine & _
                            "サイズ: " & size & vbNewLine & _
                            "作成日時: " & info.CreationTime.ToString & vbNewLine & _
                            "更新日時: " & info.LastWriteTime.ToString & vbNewLine & _
                            "アクセス日時: " & info.LastAccessTime.ToString & vbNewLine & _
                            "属性: " & info.Attributes.ToString
            dlg.ShowDialog()
            dlg.Dispose()
        End Sub

    End Class

End Namespace
