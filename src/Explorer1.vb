' A form that keeps virtual folders in an Access database in the application folder and shows
' folder contents in tabbed grids. On load it connects to Zenvalin.mdb, offering to create it
' through MDB_CRTDATABASE, and reads the current table names from the Information row into Table.
' It then builds the virtual tree and either restores a saved layout or opens default tabs.
' V_RefreshTreeView builds the tree top-down, while AddSubNode and HasSubFolder recurse over
' ParentsFolder links on their own connections. Grid double-clicks, tree clicks and selections
' record the current node in TrNode, TrNodepath and PTrnodepath and call V_FileList with its text
' and Tag.
Imports lightbox

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents 仮想フォルダの編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 仮想フォルダ追加 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 仮想フォルダの切り替え As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 外部アプリケーションの編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ファイル一覧ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プロパティToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ファイルを含むフォルダを開く1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プロパティ1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 外部アプリで開く1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Holds the grid most recently built by Load_Add_List, which reassigns it on every call, so it
    ''' points at the newest tab's grid rather than the selected one.
    ''' </summary>
    Public WithEvents lboxG As lightbox.LboxGrid

    ''' <summary>
    ''' False while V_RefreshTreeView rebuilds the virtual tree, so any AfterSelect raised during
    ''' the rebuild does not load a file list.
    ''' </summary>
    Public load_flg As Boolean
    ''' <summary>
    ''' Path of Zenvalin.mdb in the startup folder; AddSubNode and HasSubFolder open separate
    ''' connections with it while the shared db reader is busy.
    ''' </summary>
    Public dbpath As String
    Public db As DbAccess

    'ConTextMenuStrip1
    Public CONclass() As ApplicationList
    'データ格納
    Public Table As New TableName
    Public V_nodeclick As Boolean
    ''' <summary>
    ''' Last virtual node chosen by a grid double-click, node click or selection, with its full path
    ''' and its parent's full path (Nothing for the root).
    ''' </summary>
    Private TrNode As TreeNodeEx
    Private TrNodepath As String
    Private PTrnodepath As String

    ''' <summary>
    ''' Full paths of expanded virtual-tree nodes; collapsing a node removes only its own path, so
    ''' paths of its expanded descendants stay listed.
    ''' </summary>
    Public V_ExpandNode As New ArrayList

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Connects or creates the database, reads the Information row, builds the trees, then restores
    ''' the layout or opens default tabs before wiring drag handlers and context menus.
    ''' </summary>
    Private Sub Explorer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'タイトル名の初期化
        Me.Text = "Zenvalin"

        'データベースが存在するか調べる
        Dim MdbCreated As Boolean = False
        ' Stays False when the database was just created, so the default tabs below are always
        ' built for a new file.
        Dim LayoutRestored As Boolean = False

        dbpath = Application.StartupPath
        dbpath = dbpath + "\Zenvalin.mdb"
        db = New DbAccess(dbpath)
        'データベースが存在しなければ生成
        If db.Connect = False Then
            ' The connection error only goes to the console; the user sees the create prompt
            ' instead.
            Dim msg As String = db.myError
            Console.WriteLine(msg)
            ' A database that cannot be created closes the program, as No does.
            If MessageBox.Show("データベースが存在しません。" & vbNewLine & "MDBファイルを作成しますか？" & "　　　", "エラー", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes _
               AndAlso MDB_CRTDATABASE(Application.StartupPath + "\Zenvalin.mdb") Then
                ' Reconnects to the file just created, since the first DbAccess failed to connect.
                dbpath = Application.StartupPath + "\Zenvalin.mdb"
                db = New DbAccess(dbpath)
                db.Connect()
            Else
                ' Nothing is loaded, so there is no layout to save on closing.
                RemoveHandler Me.FormClosing, AddressOf Explorer1_FormClosing
                Me.Close()
                ' Exit Sub stops the rest of Load from querying a database that is not there.
                Exit Sub
            End If
            MdbCreated = True
        End If

        ' Only the row flagged NowTable = 1 supplies the table names; MDB_CRTDATABASE seeds
        ' exactly one such row.
        Dim sql As String = "select * from [Information] where [NowTable] = 1 "

        ' When no such row exists, the connection is closed and no tree, tab, drag handler or
        ' context menu is set up.
        If db.QueryAndRead(sql) Then
            Table.TopName = db.GetValue("TopName")
            Table.File = db.GetValue("FileTableName")
            Table.Folder = db.GetValue("FolderTableName")
            ' Closed here because V_RefreshTreeView calls Connect on this same shared object.
            db.Close()
            'TopNodeの名前取得
            V_RefreshTreeView()
            RefreshTreeView()
            If MdbCreated = False Then
                LayoutRestored = Form_Reproduction(XML_Read())
            End If
            ' Default layout: one real-file tab for "マイコンピュータ" and one virtual tab named after
            ' Table.TopName. Each list is filled into Controls(0) of the tab Load_Add_List just
            ' added and selected, and the matching root node is found by path, because a root's
            ' FullPath is just its text.
            If LayoutRestored = False Then
                Me.Load_Add_List(Me.TabControl, "マイコンピュータ", "")
                Drive_List(Nothing)
                Me.TreeView.SelectedNode = SelectNode("マイコンピュータ", TreeView)
                TabControl.SelectedTab.ToolTipText = TreeView.SelectedNode.FullPath
                ' VCON True gives this grid the editable, drop-accepting handler set used for
                ' virtual folders.
                Me.Load_Add_List(Me.V_TabControl, Table.TopName, "", , True)
                V_FolderList("", CType(V_TabControl.SelectedTab.Controls.Item(0), LboxGrid), 0, True)
                Me.V_TreeView.SelectedNode = SelectNode(Table.TopName, V_TreeView)
                Me.V_TabControl.SelectedTab.ToolTipText = V_TreeView.SelectedNode.FullPath
            End If
            AddHandler TreeView.ItemDrag, AddressOf Me.TreeView_ItemDrag
            AddHandler V_TreeView.DragOver, AddressOf Me.V_TreeView_DragOver
            AddHandler V_TreeView.DragDrop, AddressOf Me.V_TreeView_DragDrop
            ' The list read here is stored in CONclass before the two ConTextMenuInsert calls use
            ' it.
            CONclass = XMLread_ConText()
            ConTextMenuInsert()
            ConTextMenuInsert1()
            V_FolderChangeList()
        Else
            db.Close()
        End If

    End Sub


    ''' <summary>
    ''' Creates a Jet 4.0 database (Engine Type=5) with three tables. It seeds the Information row
    ''' that the load step requires. Any exception is shown and gives False, and tables created
    ''' before the failure stay in the file.
    ''' </summary>
    Public Function MDB_CRTDATABASE(ByVal PistrMakPath As String) As Boolean
        ' Stays False unless every step up to the final Close succeeds.
        Dim blnRet As Boolean
        blnRet = False
        Dim Dbcatalog As ADOX.Catalog
        Dim db As DbAccess = Nothing
        Dim strCnnctAccessDB As String = _
            "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & PistrMakPath & _
            ";Jet OLEDB:Engine Type=5;"

        Try

            'データベース作成
            Dbcatalog = New ADOX.Catalog
            ' Creates the empty MDB file itself; the tables are added next through a normal
            ' DbAccess connection.
            Dbcatalog.Create(strCnnctAccessDB)

            'テーブル作成
            Dim strSql As String
            ' FileList.ID is an autonumber, and each file row refers to its folder through
            ' FolderID.
            strSql = "create table [FileList] ([FileName] VARCHAR(50),[FileAddress] VARCHAR(150),[FolderID] VARCHAR(50),[Explanation] VARCHAR(90),[ID] COUNTER,primary key([ID]))"
            db = New DbAccess(PistrMakPath)
            db.Connect()
            db.Execute(strSql)
            ' FolderList is keyed by FolderID; a folder whose ParentsFolder is '' is top-level,
            ' which is what V_RefreshTreeView queries for.
            strSql = "create table [FolderList] ([FolderName] VARCHAR(50),[ParentsFolder] VARCHAR(50),[FolderID] VARCHAR(50),[FolderPath] VARCHAR(100),primary key([FolderID]))"
            db.Execute(strSql)
            strSql = "create table [Information] ([TopName] VARCHAR(20),[FileTableName] VARCHAR(20),[FolderTableName] VARCHAR(20),[NowTable] INT,[ID] COUNTER,primary key([ID]))"
            db.Execute(strSql)
            ' The seeded TopName 'Zenvalin' becomes the root node text, and the two table names
            ' point at the tables created above.
            strSql = "insert into [Information] ([TopName],[FileTableName] ,[FolderTableName] ,[NowTable] ,[ID] )values('Zenvalin','FileList','FolderList',1,1)"
            db.Execute(strSql)

            db.Close()
            blnRet = True

        Catch objEx As Exception
            ' db is still Nothing when Catalog.Create or the DbAccess constructor throws, hence
            ' the check before closing.
            If db IsNot Nothing Then db.Close()
            MessageBox.Show(objEx.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

        'ADOXオブジェクト開放
        Dbcatalog = Nothing
        Return blnRet

    End Function


    ''' <summary>
    ''' Clears and rebuilds the whole virtual tree. The root node is given an empty folder ID, the
    ''' same value top-level rows hold in ParentsFolder. Each top-level row is added under the root
    ''' and then expanded recursively through AddSubNode.
    ''' </summary>
    Private Sub V_RefreshTreeView() '仮想フォルダの更新
        load_flg = False
        V_TreeView.Nodes.Clear()

        db.Connect()
        ' order by FolderID sorts siblings by their ID text, not by folder name.
        db.Query("select * from " & Bracketed(Table.Folder) & " where ParentsFolder = '' order by FolderID")
        Dim ttn As New TreeNodeEx(Table.TopName, "")
        ttn.ImageIndex = 0
        ttn.SelectedImageIndex = 0
        Dim idx As Integer = 0

        ' The shared db reader stays open through this loop. HasSubFolder and AddSubNode therefore
        ' open their own DbAccess connections.
        While db.Read()
            ' Nodes.Add returns the new node's index, which is used to reach that node for the
            ' menu and recursion.
            idx = ttn.Nodes.Add(New TreeNodeEx(db.GetValue("FolderName"), db.GetValue("FolderID")))
            ttn.Nodes(idx).ContextMenuStrip = Me.ContextMenuStrip1
            If HasSubFolder(db.GetValue("FolderID")) = True Then
                AddSubNode(db.GetValue("FolderID"), ttn.Nodes(idx))
            End If
        End While

        ttn.SubFoldersAdded = True
        V_TreeView.Nodes.Add(ttn)
        ' Expanding the root shows the top-level folders right after each rebuild.
        V_TreeView.TopNode.Expand()
        V_TreeView.Nodes(0).ContextMenuStrip = Me.ContextMenuStrip1

        db.Close()
        load_flg = True
    End Sub
    ''' <summary>
    ''' Adds the children of folder id under tlv and recurses depth-first into each child that has
    ''' children. Each level opens its own connection while the parent level's reader stays open, so
    ''' the number of open connections equals the current depth. For example, A containing B
    ''' containing C holds three readers open while C is read. Recursion ends only when a folder has
    ''' no child rows. Quotes in id are doubled, so O'K is queried as 'O''K'.
    ''' </summary>
    Private Sub AddSubNode(ByVal id As String, ByRef tlv As TreeNodeEx)

        Dim db As New DbAccess(dbpath)
        Dim idx As Integer
        db.Connect()
        db.Query("select * from " & Bracketed(Table.Folder) & " where ParentsFolder = '" & Replace(id, "'", "''") & "' order by FolderID")

        While db.Read()
            idx = tlv.Nodes.Add(New TreeNodeEx(db.GetValue("FolderName"), db.GetValue("FolderID")))
            tlv.Nodes(idx).ContextMenuStrip = Me.ContextMenuStrip1
            If HasSubFolder(db.GetValue("FolderID")) = True Then
                AddSubNode(db.GetValue("FolderID"), tlv.Nodes(idx))
            End If
        End While
        db.Close()

    End Sub
    ''' <summary>
    ''' MR is QueryAndRead's result, which callers treat as "at least one row has this folder as
    ''' ParentsFolder". The connection is closed before returning.
    ''' </summary>
    Private Function HasSubFolder(ByVal id As String) As Boolean 'フォルダが存在してるかどうか
        Dim db As New DbAccess(dbpath)
        Dim MR As Boolean
        db.Connect()
        MR = db.QueryAndRead("select * from " & Bracketed(Table.Folder) & " where ParentsFolder = '" & Replace(id, "'", "''") & "'")
        db.Close()
        Return MR
    End Function

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The menu item's checked state drives the toggle: the toolbar button mirrors it, the folder
    ''' panel collapses when it is unchecked, and three menu items are enabled only while the panel
    ''' shows. Both click handlers call this so the menu item and button never disagree.
    ''' </summary>
    Private Sub ToggleFoldersVisible()

        Me.FoldersToolStripMenuItem.Checked = Not Me.FoldersToolStripMenuItem.Checked
        Me.FoldersToolStripButton.Checked = Me.FoldersToolStripMenuItem.Checked

        Me.SplitContainer.Panel1Collapsed = Not Me.FoldersToolStripMenuItem.Checked

        Me.コピー.Enabled = Me.FoldersToolStripMenuItem.Checked
        Me.フォルダの再現ToolStripMenuItem.Enabled = Me.FoldersToolStripMenuItem.Checked
        Me.再現ToolStripMenuItem.Enabled = Me.FoldersToolStripMenuItem.Checked

    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click
        Me.ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripButton.Click
        Me.ToggleFoldersVisible()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        MainClass.Main()
    End Sub

    ''' <summary>
    ''' Adds a tab containing a new LboxGrid and selects that tab, which is why callers can reach
    ''' the grid as SelectedTab.Controls(0). The visible text is the plain name; the key is the
    ''' current time plus the name, made unique. For example, if key K exists the loop tries K0, and
    ''' then K01, because each pass appends r to the already extended key.
    ''' </summary>
    Private Function Load_Add_List(ByVal Load_Tabcontrol As System.Windows.Forms.TabControl, ByVal name As String, ByVal path As String, Optional ByVal tag As String = "", Optional ByVal VCON As Boolean = False) As LboxGrid
        Dim NAME1 As String = name
        name = Now & name


        Dim r As Integer = 0
        While (Load_Tabcontrol.TabPages.ContainsKey(name))
            name = name & r
            r += 1
        End While

        Load_Tabcontrol.TabPages.Add(name)
        Load_Tabcontrol.TabPages(Load_Tabcontrol.TabCount - 1).Name = name
        ' The path goes into the tab tooltip and tag into Tag; both may be empty.
        Load_Tabcontrol.TabPages.Item(name).ToolTipText = path
        Load_Tabcontrol.TabPages.Item(name).Text = NAME1
        Load_Tabcontrol.TabPages.Item(name).Tag = tag

        Me.SuspendLayout()

        lboxG = New LboxGrid
        Load_Tabcontrol.TabPages.Item(name).Controls.Add(lboxG)
        '各列の設定


        lboxG.AllowDrop = True
        lboxG.Dock = DockStyle.Fill
        lboxG.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        lboxG.MultiSelect = True


        lboxG.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        ' Built from the current time, like the tab key.
        lboxG.Name = Date.Now.ToString() + "_LGrid"
        Me.ResumeLayout()

        lboxG.RowHeadersVisible = False
        lboxG.ReadOnly = False
        lboxG.AllowUserToResizeRows = False
        lboxG.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing

        ' Leading image column whose default image, used for cells without a value, is entry 2 of
        ' the ICO image list.
        Dim ColumnSuppl As New DataGridViewImageColumn
        ColumnSuppl.Name = ""
        ColumnSuppl.ValuesAreIcons = False
        ColumnSuppl.Image = New Bitmap(Me.ICO.Images.Item(2))
        ColumnSuppl.ImageLayout = DataGridViewImageCellLayout.Zoom
        ColumnSuppl.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        ColumnSuppl.Description = "イメージ"
        lboxG.Columns.Add(ColumnSuppl)

        ' Other code reads cells by these column names, such as "Extention" with "<DIR>" and
        ' "FilePath", so renaming any of them breaks those lookups.
        lboxG.AddColumn("FileName", "ファイル名")
        lboxG.AddColumn("FilePath", "ファイルパス")
        lboxG.AddColumn("FID", "ファイルID")
        lboxG.AddColumn("Size", "サイズ")
        lboxG.AddColumn("Extention", "拡張子")
        lboxG.AddColumn("UpDate", "更新日")

        lboxG.Columns.Item("Size").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        lboxG.Columns.Item("FilePath").ReadOnly = True
        lboxG.Columns.Item("Size").ReadOnly = True
        lboxG.Columns.Item("Extention").ReadOnly = True
        lboxG.Columns.Item("UpDate").ReadOnly = True
        ' FID and FilePath are hidden but stay readable; the double-click handlers and SelectNode
        ' rely on FilePath.
        lboxG.Columns.Item("FID").Visible = False

        lboxG.Columns.Item("FilePath").Visible = False

        ' Virtual grids leave FileName editable and get edit, click, hover and drop handlers;
        ' other grids make FileName read-only and only handle double-click and mouse-click.
        If VCON = True Then
            AddHandler lboxG.CellDoubleClick, AddressOf Me.V_Grid_CellDoubleClick
            AddHandler lboxG.CellMouseClick, AddressOf Me.lboxG_CellMouseClick
            AddHandler lboxG.CellMouseEnter, AddressOf Me.lboxG_CellMouseEnter
            AddHandler lboxG.CellMouseLeave, AddressOf Me.lboxG_CellMouseLeave
            AddHandler lboxG.MouseClick, AddressOf Me.lboxG_MouseClick
            AddHandler lboxG.CellBeginEdit, AddressOf Me.lboxG_CellBeginEdit
            AddHandler lboxG.CellEndEdit, AddressOf Me.lboxG_CellEndEdit
            AddHandler lboxG.CellClick, AddressOf Me.lboxG_CellClick
            AddHandler lboxG.DragEnter, AddressOf Me.lboxG_DragEnter
            AddHandler lboxG.DragDrop, AddressOf Me.lboxG_DragDrop
        Else
            lboxG.Columns.Item("FileName").ReadOnly = True
            AddHandler lboxG.CellDoubleClick, AddressOf Me.Grid_CellDoubleClick
            AddHandler lboxG.CellMouseClick, AddressOf Me.Grid_CellMouseClick
        End If

        Load_Tabcontrol.SelectTab(Load_Tabcontrol.TabCount - 1)

        Return lboxG

    End Function

    ''' <summary>
    ''' Works on the grid of the selected virtual tab rather than on sender. A "&lt;DIR&gt;" row is
    ''' a folder: its hidden FilePath is matched against tree node full paths, and that node is
    ''' selected, expanded and listed. Any other row is opened as a file.
    ''' </summary>
    Private Sub V_Grid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)


        'ヘッダーのクリックでは発動しない
        If e.RowIndex = -1 Then
            Return
        End If
        Dim Grid As LboxGrid
        Grid = V_TabControl.SelectedTab.Controls.Item(0)

        If Grid.GetColumnText(e.RowIndex, "Extention") = "<DIR>" Then
            Dim tn As TreeNode
            tn = SelectNode(Me.V_TreeView, Grid, e.RowIndex)
            TrNode = tn

            TrNodepath = tn.FullPath
            ' Reads the parent's path, so the row's node must not be a root node.
            PTrnodepath = tn.Parent.FullPath
            Me.V_TreeView.SelectedNode.Expand()
            V_TabControl.SelectedTab.ToolTipText = V_TreeView.SelectedNode.FullPath

            V_FileList(tn.Text, tn.Tag)
        Else
            Dim FileName As String = Grid.GetColumnText(e.RowIndex, "FilePath")

            Try
                ' Process.Start opens the file with its associated application; any exception,
                ' such as a missing file or no association, is dropped and nothing is shown.
                System.Diagnostics.Process.Start(FileName)
            Catch ex As Exception
                Exit Sub
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Scans the flattened tree in pre-order and selects and focuses the first node whose FullPath
    ''' equals the row's FilePath, so with duplicate paths the first one found wins.
    ''' </summary>
    Private Function SelectNode(ByVal TreeView As TreeView, ByVal Grid As LboxGrid, ByVal RowIndex As Integer) As TreeNode
        Dim tn As TreeNode = Nothing
        For Each tn In GetAllNodes(TreeView.Nodes)
            If tn.FullPath = Grid.GetColumnText(RowIndex, "FilePath") Then
                '選択されたノードを選択状態にする
                TreeView.SelectedNode = tn
                'ノードが選択されるようにフォーカスを当てる
                TreeView.Focus()
                Exit For
            End If
        Next
        Return tn

    End Function
    ''' <summary>
    ''' Same search by a path string; FullPath joins node texts with the tree's PathSeparator, so a
    ''' root's path is its own text. An empty tree returns Nothing.
    ''' </summary>
    Private Function SelectNode(ByVal path As String, ByVal Tree As TreeView) As TreeNode
        Dim tn As TreeNode = Nothing
        Dim ar As ArrayList = GetAllNodes(Tree.Nodes)
        For Each tn In ar
            If tn.FullPath = path Then
                '選択されたノードを選択状態にする
                Tree.SelectedNode = tn
                'ノードが選択されるようにフォーカスを当てる
                Tree.Focus()
                Exit For
            End If
        Next
        Return tn

    End Function

    ''' <summary>
    ''' Flattens the tree in pre-order, each node before its descendants and before its next
    ''' sibling. For a root R with children A (holding A1) and B, the result is R, A, A1, B.
    ''' </summary>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList

        Dim ar As ArrayList = New ArrayList()

        Dim tnode As TreeNode
        For Each tnode In Nodes
            ar.Add(tnode)
            If tnode.GetNodeCount(False) > 0 Then
                ar.AddRange(GetAllNodes(tnode.Nodes))
            End If
        Next
        Return ar

    End Function

    Private Sub V_TreeView_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles V_TreeView.BeforeCollapse

        ' ArrayList.Remove does nothing when the path is absent.
        V_ExpandNode.Remove(e.Node.FullPath)


    End Sub
    Private Sub V_TreeView_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles V_TreeView.BeforeExpand

        ' Removing first and then adding keeps each path listed once, at the end as the latest
        ' expansion.
        If V_ExpandNode.Contains(e.Node.FullPath) Then
            V_ExpandNode.Remove(e.Node.FullPath)
        End If

        V_ExpandNode.Add(e.Node.FullPath)

    End Sub

    ''' <summary>
    ''' Set before the selection change below, so that the AfterSelect it raises skips loading the
    ''' file list a second time. It is cleared right after, since no AfterSelect comes when the
    ''' node was already selected.
    ''' </summary>
    Private Sub V_TreeView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles V_TreeView.NodeMouseClick
        V_nodeclick = True
        TrNode = e.Node
        TrNodepath = e.Node.FullPath
        ' A root node has no parent, so PTrnodepath becomes Nothing.
        If e.Node.Parent IsNot Nothing Then
            PTrnodepath = e.Node.Parent.FullPath
        Else
            PTrnodepath = Nothing
        End If
        V_TreeView.SelectedNode = e.Node
        V_nodeclick = False

        ' Clicking a root node also renames the tab to the root text; other nodes only update the
        ' tooltip.
        If e.Node.Parent Is Nothing Then
            V_TabControl.SelectedTab.Text = e.Node.Text
            V_TabControl.SelectedTab.ToolTipText = e.Node.FullPath
            Me.V_FileList(e.Node.Text, e.Node.Tag)
        Else
            Me.V_FileList(e.Node.Text, e.Node.Tag)
            V_TabControl.SelectedTab.ToolTipText = e.Node.FullPath
        End If

    End Sub

    ''' <summary>
    ''' Handles selections not made by a node click, such as keyboard moves or code that sets
    ''' SelectedNode, but only after the tree has finished loading.
    ''' </summary>
    Private Sub V_TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles V_TreeView.AfterSelect
        If load_flg And (V_nodeclick = False) Then
            TrNode = e.Node
            TrNodepath = e.Node.FullPath
            If e.Node.Parent IsNot Nothing Then
                PTrnodepath = e.Node.Parent.FullPath
            Else
                PTrnodepath = Nothing
            End If
            V_TreeView.SelectedNode = e.Node
            V_FileList(e.Node.Text, e.Node.Tag)
            V_TabControl.SelectedTab.ToolTipText = e.Node.FullPath
        End If
        ' Cleared on every AfterSelect so a stale flag never blocks a later selection.
        V_nodeclick = False
    End Sub

End Class
