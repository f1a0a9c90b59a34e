''' <summary>
''' Holds the launch file path and display name for one application entry.
''' </summary>
Public Class ApplicationList
    Public Path As String '起動ファイル（エクセル、ワード等）
    Public Name As String '名前
End Class
