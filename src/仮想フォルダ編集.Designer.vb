<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 仮想フォルダ編集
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.V_FolderListGrid = New lightbox.LboxGrid()
        Me.削除 = New System.Windows.Forms.Button()
        Me.閉じる = New System.Windows.Forms.Button()
        Me.追加 = New System.Windows.Forms.Button()
        Me.切り替え = New System.Windows.Forms.Button()
        CType(Me.V_FolderListGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'V_FolderListGrid
        '
        Me.V_FolderListGrid.AllowUserToAddRows = False
        Me.V_FolderListGrid.AllowUserToDeleteRows = False
        Me.V_FolderListGrid.AllowUserToOrderColumns = True
        Me.V_FolderListGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.V_FolderListGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.V_FolderListGrid.ColumnHeadersHeight = 20
        Me.V_FolderListGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.V_FolderListGrid.DbDatabase = Nothing
        Me.V_FolderListGrid.DbDriver = Nothing
        Me.V_FolderListGrid.DbPassword = Nothing
        Me.V_FolderListGrid.DbServer = Nothing
        Me.V_FolderListGrid.DbUser = Nothing
        Me.V_FolderListGrid.Location = New System.Drawing.Point(10, 27)
        Me.V_FolderListGrid.MultiSelect = False
        Me.V_FolderListGrid.Name = "V_FolderListGrid"
        Me.V_FolderListGrid.ReadOnly = True
        Me.V_FolderListGrid.RowHeadersVisible = False
        Me.V_FolderListGrid.RowTemplate.Height = 21
        Me.V_FolderListGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.V_FolderListGrid.Size = New System.Drawing.Size(342, 193)
        Me.V_FolderListGrid.SizeBottom = 0
        Me.V_FolderListGrid.SizeLeft = 0
        Me.V_FolderListGrid.SizeRight = 0
        Me.V_FolderListGrid.SizeTop = 0
        Me.V_FolderListGrid.TabIndex = 1
        '
        '削除
        '
        Me.削除.Location = New System.Drawing.Point(280, 226)
        Me.削除.Name = "削除"
        Me.削除.Size = New System.Drawing.Size(72, 24)
        Me.削除.TabIndex = 3
        Me.削除.Text = "削除"
        Me.削除.UseVisualStyleBackColor = True
        '
        '閉じる
        '
        Me.閉じる.Location = New System.Drawing.Point(281, 290)
        Me.閉じる.Name = "閉じる"
        Me.閉じる.Size = New System.Drawing.Size(72, 24)
        Me.閉じる.TabIndex = 4
        Me.閉じる.Text = "閉じる"
        Me.閉じる.UseVisualStyleBackColor = True
        '
        '追加
        '
        Me.追加.Location = New System.Drawing.Point(202, 226)
        Me.追加.Name = "追加"
        Me.追加.Size = New System.Drawing.Size(72, 24)
        Me.追加.TabIndex = 5
        Me.追加.Text = "追加"
        Me.追加.UseVisualStyleBackColor = True
        '
        '切り替え
        '
        Me.切り替え.Location = New System.Drawing.Point(124, 226)
        Me.切り替え.Name = "切り替え"
        Me.切り替え.Size = New System.Drawing.Size(72, 24)
        Me.切り替え.TabIndex = 6
        Me.切り替え.Text = "切り替え"
        Me.切り替え.UseVisualStyleBackColor = True
        '
        '仮想フォルダ編集
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 326)
        Me.Controls.Add(Me.切り替え)
        Me.Controls.Add(Me.追加)
        Me.Controls.Add(Me.閉じる)
        Me.Controls.Add(Me.削除)
        Me.Controls.Add(Me.V_FolderListGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "仮想フォルダ編集"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "仮想フォルダの編集"
        CType(Me.V_FolderListGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents V_FolderListGrid As lightbox.LboxGrid
    Friend WithEvents 削除 As System.Windows.Forms.Button
    Friend WithEvents 閉じる As System.Windows.Forms.Button
    Friend WithEvents 追加 As System.Windows.Forms.Button
    Friend WithEvents 切り替え As System.Windows.Forms.Button

End Class
