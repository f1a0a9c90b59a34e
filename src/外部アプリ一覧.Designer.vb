<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 外部アプリ一覧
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
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.AppliList = New lightbox.LboxGrid
        Me.No = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.appliName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.appliPath = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NameBox = New System.Windows.Forms.TextBox
        Me.PathTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.追加 = New System.Windows.Forms.Button
        Me.参照 = New System.Windows.Forms.Button
        Me.入力 = New System.Windows.Forms.GroupBox
        Me.ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.削除ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.削除 = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.AppliList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.入力.SuspendLayout()
        Me.ContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(570, 241)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "保存"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'AppliList
        '
        Me.AppliList.AllowUserToAddRows = False
        Me.AppliList.AllowUserToDeleteRows = False
        Me.AppliList.AllowUserToOrderColumns = True
        Me.AppliList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.AppliList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AppliList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.No, Me.appliName, Me.appliPath})
        Me.AppliList.DbDatabase = Nothing
        Me.AppliList.DbDriver = Nothing
        Me.AppliList.DbPassword = Nothing
        Me.AppliList.DbServer = Nothing
        Me.AppliList.DbUser = Nothing
        Me.AppliList.Location = New System.Drawing.Point(12, 12)
        Me.AppliList.MultiSelect = False
        Me.AppliList.Name = "AppliList"
        Me.AppliList.ReadOnly = True
        Me.AppliList.RowHeadersVisible = False
        Me.AppliList.RowTemplate.Height = 21
        Me.AppliList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AppliList.Size = New System.Drawing.Size(408, 256)
        Me.AppliList.SizeBottom = 0
        Me.AppliList.SizeLeft = 0
        Me.AppliList.SizeRight = 0
        Me.AppliList.SizeTop = 0
        Me.AppliList.TabIndex = 1
        '
        'No
        '
        Me.No.HeaderText = "番号"
        Me.No.Name = "No"
        Me.No.ReadOnly = True
        Me.No.Visible = False
        '
        'appliName
        '
        Me.appliName.HeaderText = "名前"
        Me.appliName.Name = "appliName"
        Me.appliName.ReadOnly = True
        '
        'appliPath
        '
        Me.appliPath.HeaderText = "パス"
        Me.appliPath.Name = "appliPath"
        Me.appliPath.ReadOnly = True
        '
        'NameBox
        '
        Me.NameBox.Location = New System.Drawing.Point(45, 28)
        Me.NameBox.Name = "NameBox"
        Me.NameBox.Size = New System.Drawing.Size(100, 19)
        Me.NameBox.TabIndex = 2
        '
        'PathTextBox
        '
        Me.PathTextBox.Location = New System.Drawing.Point(45, 61)
        Me.PathTextBox.Name = "PathTextBox"
        Me.PathTextBox.Size = New System.Drawing.Size(162, 19)
        Me.PathTextBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "パス"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "名前"
        '
        '追加
        '
        Me.追加.Location = New System.Drawing.Point(204, 90)
        Me.追加.Name = "追加"
        Me.追加.Size = New System.Drawing.Size(61, 23)
        Me.追加.TabIndex = 6
        Me.追加.Text = "追加"
        Me.追加.UseVisualStyleBackColor = True
        '
        '参照
        '
        Me.参照.Location = New System.Drawing.Point(213, 61)
        Me.参照.Name = "参照"
        Me.参照.Size = New System.Drawing.Size(52, 23)
        Me.参照.TabIndex = 9
        Me.参照.Text = "参照"
        Me.参照.UseVisualStyleBackColor = True
        '
        '入力
        '
        Me.入力.Controls.Add(Me.NameBox)
        Me.入力.Controls.Add(Me.参照)
        Me.入力.Controls.Add(Me.PathTextBox)
        Me.入力.Controls.Add(Me.Label1)
        Me.入力.Controls.Add(Me.Label2)
        Me.入力.Controls.Add(Me.追加)
        Me.入力.Location = New System.Drawing.Point(435, 12)
        Me.入力.Name = "入力"
        Me.入力.Size = New System.Drawing.Size(278, 179)
        Me.入力.TabIndex = 10
        Me.入力.TabStop = False
        Me.入力.Text = "入力"
        '
        'ContextMenuStrip
        '
        Me.ContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.編集ToolStripMenuItem, Me.削除ToolStripMenuItem1})
        Me.ContextMenuStrip.Name = "ContextMenuStrip"
        Me.ContextMenuStrip.Size = New System.Drawing.Size(95, 48)
        '
        '編集ToolStripMenuItem
        '
        Me.編集ToolStripMenuItem.Name = "編集ToolStripMenuItem"
        Me.編集ToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.編集ToolStripMenuItem.Text = "編集"
        '
        '削除ToolStripMenuItem1
        '
        Me.削除ToolStripMenuItem1.Name = "削除ToolStripMenuItem1"
        Me.削除ToolStripMenuItem1.Size = New System.Drawing.Size(94, 22)
        Me.削除ToolStripMenuItem1.Text = "削除"
        '
        '削除
        '
        Me.削除.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.削除.Location = New System.Drawing.Point(435, 244)
        Me.削除.Name = "削除"
        Me.削除.Size = New System.Drawing.Size(67, 21)
        Me.削除.TabIndex = 11
        Me.削除.Text = "削除"
        '
        '外部アプリ一覧
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(728, 287)
        Me.Controls.Add(Me.削除)
        Me.Controls.Add(Me.入力)
        Me.Controls.Add(Me.AppliList)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "外部アプリ一覧"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "外部アプリケーション一覧"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.AppliList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.入力.ResumeLayout(False)
        Me.入力.PerformLayout()
        Me.ContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents AppliList As lightbox.LboxGrid
    Friend WithEvents NameBox As System.Windows.Forms.TextBox
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents 追加 As System.Windows.Forms.Button
    Friend WithEvents 参照 As System.Windows.Forms.Button
    Friend WithEvents 入力 As System.Windows.Forms.GroupBox
    Friend WithEvents No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents appliName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents appliPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents 削除 As System.Windows.Forms.Button

End Class
