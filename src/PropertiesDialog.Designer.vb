Namespace GarraDor.Tips.ShowFilePropertiesDialog

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class PropertiesDialog
        Inherits System.Windows.Forms.Form

        'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Windows フォーム デザイナで必要です。
        Private components As System.ComponentModel.IContainer

        'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
        'Windows フォーム デザイナを使用して変更できます。  
        'コード エディタを使って変更しないでください。
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.内容 = New System.Windows.Forms.Label
            Me.OK_Button = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            '内容
            '
            Me.内容.Location = New System.Drawing.Point(12, 12)
            Me.内容.Name = "内容"
            Me.内容.Size = New System.Drawing.Size(360, 108)
            Me.内容.TabIndex = 0
            '
            'OK_Button
            '
            Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.OK_Button.Location = New System.Drawing.Point(305, 128)
            Me.OK_Button.Name = "OK_Button"
            Me.OK_Button.Size = New System.Drawing.Size(67, 21)
            Me.OK_Button.TabIndex = 1
            Me.OK_Button.Text = "OK"
            '
            'PropertiesDialog
            '
            Me.AcceptButton = Me.OK_Button
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.CancelButton = Me.OK_Button
            Me.ClientSize = New System.Drawing.Size(384, 161)
            Me.Controls.Add(Me.OK_Button)
            Me.Controls.Add(Me.内容)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "PropertiesDialog"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "プロパティ"
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents 内容 As System.Windows.Forms.Label
        Friend WithEvents OK_Button As System.Windows.Forms.Button

    End Class

End Namespace
