Partial Class Explorer1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Explorer1))
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.仮想フォルダ追加 = New System.Windows.Forms.ToolStripMenuItem
        Me.仮想フォルダの切り替え = New System.Windows.Forms.ToolStripMenuItem
        Me.仮想フォルダの編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.外部アプリケーションの編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ファイル一覧ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.TreeView = New System.Windows.Forms.TreeView
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ファイル一覧の表示 = New System.Windows.Forms.ToolStripButton
        Me.上へ = New System.Windows.Forms.ToolStripButton
        Me.再表示 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.登録 = New System.Windows.Forms.ToolStripButton
        Me.全て登録 = New System.Windows.Forms.ToolStripButton
        Me.TabClose = New System.Windows.Forms.ToolStripButton
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.V_TabControl = New System.Windows.Forms.TabControl
        Me.Splitter5 = New System.Windows.Forms.Splitter
        Me.V_TreeView = New System.Windows.Forms.TreeView
        Me.V_TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter4 = New System.Windows.Forms.Splitter
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.FoldersToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.V_上へ = New System.Windows.Forms.ToolStripButton
        Me.V_再表示 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.コピー = New System.Windows.Forms.ToolStripButton
        Me.V_TabClose = New System.Windows.Forms.ToolStripButton
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.新しいタブで開く = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.フォルダ削除 = New System.Windows.Forms.ToolStripMenuItem
        Me.フォルダの再現ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CellMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.フォルダの追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.V_削除 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.再現ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ファイルを含むフォルダを開く = New System.Windows.Forms.ToolStripMenuItem
        Me.プロパティToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NoCellSMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.フォルダ追加1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TreeMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.新規タブ追加 = New System.Windows.Forms.ToolStripMenuItem
        Me.検索ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.このフォルダを検索ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.以下のフォルダを検索ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GridMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.外部アプリで開く1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ファイルを含むフォルダを開く1 = New System.Windows.Forms.ToolStripMenuItem
        Me.プロパティ1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ICO = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.CellMenu.SuspendLayout()
        Me.NoCellSMenu.SuspendLayout()
        Me.TreeMenuStrip.SuspendLayout()
        Me.GridMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(810, 22)
        Me.StatusStrip.TabIndex = 6
        Me.StatusStrip.Text = "StatusStrip"
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Black
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        Me.TreeNodeImageList.Images.SetKeyName(2, "icon_Drive_CDROM.ico")
        Me.TreeNodeImageList.Images.SetKeyName(3, "icon_Drive_Floppy.ico")
        Me.TreeNodeImageList.Images.SetKeyName(4, "icon_Drive_HDD.ico")
        Me.TreeNodeImageList.Images.SetKeyName(5, "icon_Drive_Network.ico")
        Me.TreeNodeImageList.Images.SetKeyName(6, "icon_System.ico")
        Me.TreeNodeImageList.Images.SetKeyName(7, "コンピュータ.png")
        '
        'MenuStrip
        '
        Me.MenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(810, 24)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator3, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.FileToolStripMenuItem.Text = "ファイル(&F)"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.SaveAsToolStripMenuItem.Text = "現在の状態を保存"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(185, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ExitToolStripMenuItem.Text = "アプリケーションの終了(&X)"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator4, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator5, Me.SelectAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.EditToolStripMenuItem.Text = "編集(&E)"
        Me.EditToolStripMenuItem.Visible = False
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Image = CType(resources.GetObject("UndoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UndoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.UndoToolStripMenuItem.Text = "元に戻す(&U)"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Image = CType(resources.GetObject("RedoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RedoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.RedoToolStripMenuItem.Text = "やり直し(&R)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(174, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CutToolStripMenuItem.Text = "切り取り(&T)"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CopyToolStripMenuItem.Text = "コピー(&C)"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.PasteToolStripMenuItem.Text = "貼り付け(&P)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(174, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.SelectAllToolStripMenuItem.Text = "すべて選択(&A)"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.仮想フォルダ追加, Me.仮想フォルダの切り替え, Me.仮想フォルダの編集ToolStripMenuItem, Me.外部アプリケーションの編集ToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ToolsToolStripMenuItem.Text = "ツール(&T)"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.OptionsToolStripMenuItem.Text = "オプション(&O)"
        Me.OptionsToolStripMenuItem.Visible = False
        '
        '仮想フォルダ追加
        '
        Me.仮想フォルダ追加.Name = "仮想フォルダ追加"
        Me.仮想フォルダ追加.Size = New System.Drawing.Size(221, 22)
        Me.仮想フォルダ追加.Text = "仮想フォルダの新規作成"
        '
        '仮想フォルダの切り替え
        '
        Me.仮想フォルダの切り替え.Name = "仮想フォルダの切り替え"
        Me.仮想フォルダの切り替え.Size = New System.Drawing.Size(221, 22)
        Me.仮想フォルダの切り替え.Text = "仮想フォルダの切り替え"
        '
        '仮想フォルダの編集ToolStripMenuItem
        '
        Me.仮想フォルダの編集ToolStripMenuItem.Name = "仮想フォルダの編集ToolStripMenuItem"
        Me.仮想フォルダの編集ToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.仮想フォルダの編集ToolStripMenuItem.Text = "仮想フォルダの編集"
        '
        '外部アプリケーションの編集ToolStripMenuItem
        '
        Me.外部アプリケーションの編集ToolStripMenuItem.Name = "外部アプリケーションの編集ToolStripMenuItem"
        Me.外部アプリケーションの編集ToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.外部アプリケーションの編集ToolStripMenuItem.Text = "外部アプリケーション一覧の編集"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FoldersToolStripMenuItem, Me.ファイル一覧ToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.ViewToolStripMenuItem.Text = "表示(&V)"
        '
        'FoldersToolStripMenuItem
        '
        Me.FoldersToolStripMenuItem.Checked = True
        Me.FoldersToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FoldersToolStripMenuItem.Name = "FoldersToolStripMenuItem"
        Me.FoldersToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FoldersToolStripMenuItem.Text = "フォルダ"
        '
        'ファイル一覧ToolStripMenuItem
        '
        Me.ファイル一覧ToolStripMenuItem.Checked = True
        Me.ファイル一覧ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ファイル一覧ToolStripMenuItem.Name = "ファイル一覧ToolStripMenuItem"
        Me.ファイル一覧ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ファイル一覧ToolStripMenuItem.Text = "ファイル一覧"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.HelpToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AboutToolStripMenuItem.Text = "バージョン情報(&A)..."
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.StatusStrip)
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
        Me.ToolStripContainer.ContentPanel.Margin = New System.Windows.Forms.Padding(2)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(810, 457)
        Me.ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer.Margin = New System.Windows.Forms.Padding(2)
        Me.ToolStripContainer.Name = "ToolStripContainer"
        Me.ToolStripContainer.Size = New System.Drawing.Size(810, 503)
        Me.ToolStripContainer.TabIndex = 7
        Me.ToolStripContainer.Text = "ToolStripContainer1"
        '
        'ToolStripContainer.TopToolStripPanel
        '
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.MenuStrip)
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer.Panel1.Controls.Add(Me.Splitter2)
        Me.SplitContainer.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer.Panel1.Controls.Add(Me.Splitter1)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.Panel4)
        Me.SplitContainer.Panel2.Controls.Add(Me.Splitter4)
        Me.SplitContainer.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainer.Size = New System.Drawing.Size(810, 457)
        Me.SplitContainer.SplitterDistance = 395
        Me.SplitContainer.TabIndex = 0
        Me.SplitContainer.Text = "SplitContainer1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl)
        Me.Panel2.Controls.Add(Me.Splitter3)
        Me.Panel2.Controls.Add(Me.TreeView)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1, 33)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(394, 424)
        Me.Panel2.TabIndex = 5
        '
        'TabControl
        '
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.Location = New System.Drawing.Point(201, 0)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(2)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(193, 424)
        Me.TabControl.TabIndex = 2
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(198, 0)
        Me.Splitter3.Margin = New System.Windows.Forms.Padding(2)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 424)
        Me.Splitter3.TabIndex = 1
        Me.Splitter3.TabStop = False
        '
        'TreeView
        '
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView.HideSelection = False
        Me.TreeView.ImageIndex = 0
        Me.TreeView.ImageList = Me.TreeNodeImageList
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Margin = New System.Windows.Forms.Padding(2)
        Me.TreeView.MinimumSize = New System.Drawing.Size(198, 4)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TreeView.SelectedImageIndex = 1
        Me.TreeView.Size = New System.Drawing.Size(198, 424)
        Me.TreeView.TabIndex = 0
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(1, 32)
        Me.Splitter2.Margin = New System.Windows.Forms.Padding(2)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(394, 1)
        Me.Splitter2.TabIndex = 4
        Me.Splitter2.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(1, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 32)
        Me.Panel1.TabIndex = 3
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイル一覧の表示, Me.上へ, Me.再表示, Me.ToolStripSeparator7, Me.登録, Me.全て登録, Me.TabClose})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(394, 32)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ファイル一覧の表示
        '
        Me.ファイル一覧の表示.Checked = True
        Me.ファイル一覧の表示.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ファイル一覧の表示.Image = CType(resources.GetObject("ファイル一覧の表示.Image"), System.Drawing.Image)
        Me.ファイル一覧の表示.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ファイル一覧の表示.Name = "ファイル一覧の表示"
        Me.ファイル一覧の表示.Size = New System.Drawing.Size(83, 29)
        Me.ファイル一覧の表示.Text = "ファイル一覧"
        '
        '上へ
        '
        Me.上へ.Image = CType(resources.GetObject("上へ.Image"), System.Drawing.Image)
        Me.上へ.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.上へ.ImageTransparentColor = System.Drawing.Color.Black
        Me.上へ.Name = "上へ"
        Me.上へ.Size = New System.Drawing.Size(47, 29)
        Me.上へ.Text = "上へ"
        '
        '再表示
        '
        Me.再表示.Image = CType(resources.GetObject("再表示.Image"), System.Drawing.Image)
        Me.再表示.ImageTransparentColor = System.Drawing.Color.Black
        Me.再表示.Name = "再表示"
        Me.再表示.Size = New System.Drawing.Size(61, 29)
        Me.再表示.Text = "再表示"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 32)
        '
        '登録
        '
        Me.登録.Image = CType(resources.GetObject("登録.Image"), System.Drawing.Image)
        Me.登録.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.登録.Name = "登録"
        Me.登録.Size = New System.Drawing.Size(49, 29)
        Me.登録.Text = "登録"
        '
        '全て登録
        '
        Me.全て登録.Image = CType(resources.GetObject("全て登録.Image"), System.Drawing.Image)
        Me.全て登録.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.全て登録.Name = "全て登録"
        Me.全て登録.Size = New System.Drawing.Size(70, 29)
        Me.全て登録.Text = "全て登録"
        '
        'TabClose
        '
        Me.TabClose.Image = CType(resources.GetObject("TabClose.Image"), System.Drawing.Image)
        Me.TabClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TabClose.Name = "TabClose"
        Me.TabClose.Size = New System.Drawing.Size(55, 29)
        Me.TabClose.Text = "閉じる"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Margin = New System.Windows.Forms.Padding(2)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1, 457)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.V_TabControl)
        Me.Panel4.Controls.Add(Me.Splitter5)
        Me.Panel4.Controls.Add(Me.V_TreeView)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 35)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(411, 422)
        Me.Panel4.TabIndex = 5
        '
        'V_TabControl
        '
        Me.V_TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_TabControl.Location = New System.Drawing.Point(174, 0)
        Me.V_TabControl.Margin = New System.Windows.Forms.Padding(2)
        Me.V_TabControl.Multiline = True
        Me.V_TabControl.Name = "V_TabControl"
        Me.V_TabControl.SelectedIndex = 0
        Me.V_TabControl.Size = New System.Drawing.Size(237, 422)
        Me.V_TabControl.TabIndex = 2
        '
        'Splitter5
        '
        Me.Splitter5.Location = New System.Drawing.Point(171, 0)
        Me.Splitter5.Margin = New System.Windows.Forms.Padding(2)
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter5.Size = New System.Drawing.Size(3, 422)
        Me.Splitter5.TabIndex = 3
        Me.Splitter5.TabStop = False
        '
        'V_TreeView
        '
        Me.V_TreeView.AllowDrop = True
        Me.V_TreeView.Dock = System.Windows.Forms.DockStyle.Left
        Me.V_TreeView.HideSelection = False
        Me.V_TreeView.ImageIndex = 3
        Me.V_TreeView.ImageList = Me.V_TreeNodeImageList
        Me.V_TreeView.LabelEdit = True
        Me.V_TreeView.Location = New System.Drawing.Point(0, 0)
        Me.V_TreeView.Margin = New System.Windows.Forms.Padding(2)
        Me.V_TreeView.Name = "V_TreeView"
        Me.V_TreeView.SelectedImageIndex = 4
        Me.V_TreeView.Size = New System.Drawing.Size(171, 422)
        Me.V_TreeView.TabIndex = 1
        '
        'V_TreeNodeImageList
        '
        Me.V_TreeNodeImageList.ImageStream = CType(resources.GetObject("V_TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.V_TreeNodeImageList.TransparentColor = System.Drawing.Color.Black
        Me.V_TreeNodeImageList.Images.SetKeyName(0, "VSProject_database.bmp")
        Me.V_TreeNodeImageList.Images.SetKeyName(1, "V_XPfolder_closed.bmp")
        Me.V_TreeNodeImageList.Images.SetKeyName(2, "V_XPfolder_Open.bmp")
        Me.V_TreeNodeImageList.Images.SetKeyName(3, "VSFolder_closed_virtual.bmp")
        Me.V_TreeNodeImageList.Images.SetKeyName(4, "VSFolder_open_virtual.bmp")
        '
        'Splitter4
        '
        Me.Splitter4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter4.Location = New System.Drawing.Point(0, 34)
        Me.Splitter4.Margin = New System.Windows.Forms.Padding(2)
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(411, 1)
        Me.Splitter4.TabIndex = 4
        Me.Splitter4.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ToolStrip)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(411, 34)
        Me.Panel3.TabIndex = 3
        '
        'ToolStrip
        '
        Me.ToolStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FoldersToolStripButton, Me.V_上へ, Me.V_再表示, Me.ToolStripSeparator8, Me.コピー, Me.V_TabClose})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(411, 34)
        Me.ToolStrip.TabIndex = 0
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'FoldersToolStripButton
        '
        Me.FoldersToolStripButton.Checked = True
        Me.FoldersToolStripButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FoldersToolStripButton.Image = CType(resources.GetObject("FoldersToolStripButton.Image"), System.Drawing.Image)
        Me.FoldersToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FoldersToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.FoldersToolStripButton.Name = "FoldersToolStripButton"
        Me.FoldersToolStripButton.Size = New System.Drawing.Size(68, 31)
        Me.FoldersToolStripButton.Text = "フォルダ"
        Me.FoldersToolStripButton.ToolTipText = "フォルダ ビュー の切り替え"
        '
        'V_上へ
        '
        Me.V_上へ.Image = CType(resources.GetObject("V_上へ.Image"), System.Drawing.Image)
        Me.V_上へ.ImageTransparentColor = System.Drawing.Color.Black
        Me.V_上へ.Name = "V_上へ"
        Me.V_上へ.Size = New System.Drawing.Size(47, 31)
        Me.V_上へ.Text = "上へ"
        '
        'V_再表示
        '
        Me.V_再表示.Image = CType(resources.GetObject("V_再表示.Image"), System.Drawing.Image)
        Me.V_再表示.ImageTransparentColor = System.Drawing.Color.Black
        Me.V_再表示.Name = "V_再表示"
        Me.V_再表示.Size = New System.Drawing.Size(61, 31)
        Me.V_再表示.Text = "再表示"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 34)
        '
        'コピー
        '
        Me.コピー.Image = CType(resources.GetObject("コピー.Image"), System.Drawing.Image)
        Me.コピー.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.コピー.Name = "コピー"
        Me.コピー.Size = New System.Drawing.Size(74, 31)
        Me.コピー.Text = "左へコピー"
        '
        'V_TabClose
        '
        Me.V_TabClose.Image = CType(resources.GetObject("V_TabClose.Image"), System.Drawing.Image)
        Me.V_TabClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.V_TabClose.Name = "V_TabClose"
        Me.V_TabClose.Size = New System.Drawing.Size(55, 31)
        Me.V_TabClose.Text = "閉じる"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新しいタブで開く, Me.ToolStripMenuItem2, Me.フォルダ削除, Me.フォルダの再現ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(164, 92)
        '
        '新しいタブで開く
        '
        Me.新しいタブで開く.Name = "新しいタブで開く"
        Me.新しいタブで開く.Size = New System.Drawing.Size(163, 22)
        Me.新しいタブで開く.Text = "新しいタブで開く"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem2.Text = "名前の変更"
        '
        'フォルダ削除
        '
        Me.フォルダ削除.Name = "フォルダ削除"
        Me.フォルダ削除.Size = New System.Drawing.Size(163, 22)
        Me.フォルダ削除.Text = "仮想フォルダ削除"
        '
        'フォルダの再現ToolStripMenuItem
        '
        Me.フォルダの再現ToolStripMenuItem.Name = "フォルダの再現ToolStripMenuItem"
        Me.フォルダの再現ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.フォルダの再現ToolStripMenuItem.Text = "フォルダを左へコピー"
        '
        'CellMenu
        '
        Me.CellMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.フォルダの追加ToolStripMenuItem, Me.V_削除, Me.ToolStripMenuItem1, Me.再現ToolStripMenuItem, Me.ファイルを含むフォルダを開く, Me.プロパティToolStripMenuItem})
        Me.CellMenu.Name = "GridMenu"
        Me.CellMenu.Size = New System.Drawing.Size(198, 136)
        '
        'フォルダの追加ToolStripMenuItem
        '
        Me.フォルダの追加ToolStripMenuItem.Name = "フォルダの追加ToolStripMenuItem"
        Me.フォルダの追加ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.フォルダの追加ToolStripMenuItem.Text = "フォルダの追加"
        '
        'V_削除
        '
        Me.V_削除.Name = "V_削除"
        Me.V_削除.Size = New System.Drawing.Size(197, 22)
        Me.V_削除.Text = "削除"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(197, 22)
        Me.ToolStripMenuItem1.Text = "アプリケーションで開く"
        '
        '再現ToolStripMenuItem
        '
        Me.再現ToolStripMenuItem.Name = "再現ToolStripMenuItem"
        Me.再現ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.再現ToolStripMenuItem.Text = "左へコピー"
        '
        'ファイルを含むフォルダを開く
        '
        Me.ファイルを含むフォルダを開く.Name = "ファイルを含むフォルダを開く"
        Me.ファイルを含むフォルダを開く.Size = New System.Drawing.Size(197, 22)
        Me.ファイルを含むフォルダを開く.Text = "ファイルを含むフォルダを開く"
        '
        'プロパティToolStripMenuItem
        '
        Me.プロパティToolStripMenuItem.Name = "プロパティToolStripMenuItem"
        Me.プロパティToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.プロパティToolStripMenuItem.Text = "プロパティ"
        '
        'NoCellSMenu
        '
        Me.NoCellSMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.フォルダ追加1})
        Me.NoCellSMenu.Name = "GridMenu"
        Me.NoCellSMenu.Size = New System.Drawing.Size(140, 26)
        '
        'フォルダ追加1
        '
        Me.フォルダ追加1.Name = "フォルダ追加1"
        Me.フォルダ追加1.Size = New System.Drawing.Size(139, 22)
        Me.フォルダ追加1.Text = "フォルダの追加"
        '
        'TreeMenuStrip
        '
        Me.TreeMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新規タブ追加, Me.検索ToolStripMenuItem})
        Me.TreeMenuStrip.Name = "TreeMenuStrip"
        Me.TreeMenuStrip.Size = New System.Drawing.Size(147, 48)
        '
        '新規タブ追加
        '
        Me.新規タブ追加.Name = "新規タブ追加"
        Me.新規タブ追加.Size = New System.Drawing.Size(146, 22)
        Me.新規タブ追加.Text = "新しいタブで開く"
        '
        '検索ToolStripMenuItem
        '
        Me.検索ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.このフォルダを検索ToolStripMenuItem, Me.以下のフォルダを検索ToolStripMenuItem})
        Me.検索ToolStripMenuItem.Name = "検索ToolStripMenuItem"
        Me.検索ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.検索ToolStripMenuItem.Text = "検索"
        '
        'このフォルダを検索ToolStripMenuItem
        '
        Me.このフォルダを検索ToolStripMenuItem.Name = "このフォルダを検索ToolStripMenuItem"
        Me.このフォルダを検索ToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.このフォルダを検索ToolStripMenuItem.Text = "このフォルダを検索"
        '
        '以下のフォルダを検索ToolStripMenuItem
        '
        Me.以下のフォルダを検索ToolStripMenuItem.Name = "以下のフォルダを検索ToolStripMenuItem"
        Me.以下のフォルダを検索ToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.以下のフォルダを検索ToolStripMenuItem.Text = "以下のフォルダを検索"
        '
        'GridMenuStrip
        '
        Me.GridMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.登録ToolStripMenuItem, Me.外部アプリで開く1, Me.ファイルを含むフォルダを開く1, Me.プロパティ1})
        Me.GridMenuStrip.Name = "GridMenuStrip"
        Me.GridMenuStrip.Size = New System.Drawing.Size(198, 92)
        '
        '登録ToolStripMenuItem
        '
        Me.登録ToolStripMenuItem.Name = "登録ToolStripMenuItem"
        Me.登録ToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.登録ToolStripMenuItem.Text = "登録"
        '
        '外部アプリで開く1
        '
        Me.外部アプリで開く1.Name = "外部アプリで開く1"
        Me.外部アプリで開く1.Size = New System.Drawing.Size(197, 22)
        Me.外部アプリで開く1.Text = "外部アプリケーションで開く"
        '
        'ファイルを含むフォルダを開く1
        '
        Me.ファイルを含むフォルダを開く1.Name = "ファイルを含むフォルダを開く1"
        Me.ファイルを含むフォルダを開く1.Size = New System.Drawing.Size(197, 22)
        Me.ファイルを含むフォルダを開く1.Text = "ファイルを含むフォルダを開く"
        '
        'プロパティ1
        '
        Me.プロパティ1.Name = "プロパティ1"
        Me.プロパティ1.Size = New System.Drawing.Size(197, 22)
        Me.プロパティ1.Text = "プロパティ"
        '
        'ICO
        '
        Me.ICO.ImageStream = CType(resources.GetObject("ICO.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ICO.TransparentColor = System.Drawing.Color.Transparent
        Me.ICO.Images.SetKeyName(0, "DocumentHS.bmp")
        Me.ICO.Images.SetKeyName(1, "XPfolder_closed.bmp")
        Me.ICO.Images.SetKeyName(2, "DocumentHS2.bmp")
        Me.ICO.Images.SetKeyName(3, "XPfolder_closed2.bmp")
        Me.ICO.Images.SetKeyName(4, "delfile.bmp")
        '
        'Explorer1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(810, 503)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Explorer1"
        Me.Text = "Explorer1"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.CellMenu.ResumeLayout(False)
        Me.NoCellSMenu.ResumeLayout(False)
        Me.TreeMenuStrip.ResumeLayout(False)
        Me.GridMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
End Class
