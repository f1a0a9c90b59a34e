''' <summary>
''' The version dialog: the program's name and version, from the assembly through My.Application.
''' </summary>
Public Class バージョンダイアログ

    Private Sub バージョンダイアログ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.製品名.Text = My.Application.Info.ProductName
        Me.バージョン.Text = "バージョン " & My.Application.Info.Version.ToString
    End Sub
End Class
