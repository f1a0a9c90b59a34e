' Drives a two-pane file manager: one side lists real drives and folders on disk, the other shows
' virtual folders stored in database tables named by Table. Tree clicks, tab switches and grid
' double-clicks all end in New_F_list or Drive_List, which fill the current tab's grid from disk.
' The shared fields _selectNode, _selectNodePath and _selectNodeP_Path hold the last real-tree
' selection for the tab and grid handlers. Registration copies chosen files and whole folder trees
' from the real grid into the virtual tables, and load_flg stops AfterSelect from relisting while
' code changes the selection.
Imports lightbox
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Runtime
Imports System.Collections
Imports System.Windows.Forms
Imports Zenvalin.GarraDor

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    '##################################################################################################
    Private Sub V_FolderChangeList()
        ' If the connection fails the menu keeps its old items.
        If db.Connect() = False Then
            Exit Sub
        End If

        仮想フォルダの切り替え.DropDownItems.Clear()

        ' Each Information row becomes one menu item with TopName as text and ID as tag; the row
        ' whose NowTable is "1" is checked.
        Dim Query As String = "select * from [Information]"
        db.Query(Query)
        While db.Read
            Dim s As New System.Windows.Forms.ToolStripMenuItem
            s.Text = db.GetValue("TopName")
            s.Tag = db.GetValue("ID")
            If db.GetValue("NowTable") = "1" Then
                s.Checked = True
            End If
            ' The click handler skips checked items, so choosing the current set does nothing.
            AddHandler s.Click, AddressOf 仮想フォルダ切り替え_Click
            仮想フォルダの切り替え.DropDownItems.Add(s)
        End While
        db.Close()
    End Sub

    ''' <summary>
    ''' Switches the active virtual folder set to the Information row with this ID and rebuilds both
    ''' panes for it.
    ''' </summary>
    Public Sub change_V_Folder(ByVal ID As String)
        ' load_flg stays False during the rebuild so AfterSelect does not list folders while trees
        ' and tabs are replaced.
        load_flg = False
        db.Connect()
        Dim Query As String = "select * from [Information] where [NowTable] = 1 "
        ' When no row is marked current, the method returns without switching.
        If db.QueryAndRead(Query) Then
            Query = "update [Information] set [NowTable] = 0 where [ID] = " & db.GetValue("ID")
        Else
            db.Close()
            Exit Sub
        End If
        ' The old row is unmarked before the new one is marked, so at most one row has NowTable =
        ' 1 afterwards.
        db.Execute(Query)
        Query = "update [Information] set [NowTable] = 1 where [ID] = " & ID
        db.Execute(Query)
        MainClass.Main()

        ' Table's TopName, Folder and File are reloaded from the chosen row, and the virtual tree,
        ' grids and registration code use these table names after this.
        Query = "select * from [Information] where [ID] = " & ID
        db.QueryAndRead(Query)
        Table.TopName = db.GetValue("TopName")
        Table.Folder = db.GetValue("FolderTableName")
        Table.File = db.GetValue("FileTableName")
        db.Close()

        V_RefreshTreeView()
        RefreshTreeView()
        ' Each handler is detached while its pages are cleared, so clearing does not call a
        ' handler that reads SelectedTab.ToolTipText when no tab is left.
        RemoveHandler TabControl.SelectedIndexChanged, AddressOf Me.TabControl_SelectedIndexChanged
        TabControl.TabPages.Clear()
        AddHandler TabControl.SelectedIndexChanged, AddressOf Me.TabControl_SelectedIndexChanged
        RemoveHandler V_TabControl.SelectedIndexChanged, AddressOf Me.V_TabControl_SelectedIndexChanged
        V_TabControl.TabPages.Clear()
        AddHandler V_TabControl.SelectedIndexChanged, AddressOf Me.V_TabControl_SelectedIndexChanged

        Dim rep As Boolean
        ' Form_Reproduction tries to restore tabs from the XML_Read result; when it returns False,
        ' one default tab is made for each pane.
        rep = Form_Reproduction(XML_Read())

        If rep = False Then
            ' The default real tab shows the drive list under the root node, and its tooltip holds
            ' the node path that TabControl_SelectedIndexChanged uses later.
            Load_Add_List(TabControl, "マイコンピュータ", "", "", False)
            Drive_List()
            TreeView.SelectedNode = SelectNode("マイコンピュータ", TreeView)
            TabControl.SelectedTab.ToolTipText = TreeView.SelectedNode.FullPath
            Load_Add_List(V_TabControl, Table.TopName, "", "", True)
            V_FolderList("", V_TabControl.SelectedTab.Controls(0), 0, True)
            V_TreeView.SelectedNode = SelectNode(Table.TopName, V_TreeView)
            V_TabControl.SelectedTab.ToolTipText = V_TreeView.SelectedNode.FullPath
        End If
        ' The switch menu is rebuilt last, so the new set shows as checked.
        V_FolderChangeList()
        load_flg = True
    End Sub
    Private Sub 仮想フォルダ切り替え_Click(sender As Object, e As EventArgs)
        Dim o As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        If o.Checked = False Then
            change_V_Folder(o.Tag)
        End If
    End Sub
    ''' <summary>
    ''' Runs FolderReName on a fixed name with an empty parent tag and shows the result.
    ''' </summary>
    Private Sub test_Click(sender As Object, e As EventArgs)
        db.Connect()
        Dim aaa As String = "TeraPad"
        aaa = FolderReName(aaa, "")
        MsgBox(aaa)
        db.Close()
    End Sub
    ''' <summary>
    ''' Opens a properties dialog for the FilePath of each selected row in the virtual grid, and
    ''' reports each failure on its own without stopping the loop.
    ''' </summary>
    Private Sub プロパティToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles プロパティToolStripMenuItem.Click
        Dim grid As lightbox.LboxGrid
        grid = V_TabControl.SelectedTab.Controls(0)
        Dim row As lightbox.LboxGridRow
        For Each row In grid.SelectedRows
            Try
                GarraDor.Tips.ShowFilePropertiesDialog.PropertiesDialog.Main(row.Cells("FilePath").Value)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        Next
    End Sub
    Private Sub タブを閉じるToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        ' Passes the request on to V_TabClose's click handler.
        V_TabClose.PerformClick()
    End Sub
    ''' <summary>
    ''' Starts label editing of the selected virtual node; the top node is never renamed.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        If V_TreeView.SelectedNode Is V_TreeView.Nodes(0) Then
            Exit Sub
        Else
            V_TreeView.SelectedNode.BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Node text saved before a label edit, used to restore the name when the edit is rejected.
    ''' </summary>
    Public _Label As String

    Private Sub V_TreeView_BeforeLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles V_TreeView.BeforeLabelEdit
        ' The top node is the virtual set itself, so edits to it are cancelled here as well.
        If e.Node Is V_TreeView.Nodes(0) Then
            e.CancelEdit = True
        End If
        _Label = e.Node.Text
    End Sub
    ''' <summary>
    ''' Applies a rename of a virtual folder by storing the new name and path, then rewriting the
    ''' stored paths of every folder below it.
    ''' </summary>
    Private Sub V_TreeView_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles V_TreeView.AfterLabelEdit
        ' If the user leaves the text unchanged, e.Label is Nothing and Trim gives "", so that
        ' case is rejected together with blank and unchanged names.
        If Trim(e.Label) = _Label Or Trim(e.Label) = "" Then
            e.CancelEdit = True
            e.Node.Text = _Label
            Exit Sub
        End If

        Dim newPath As String

        ' The sibling list includes the edited node, but it still holds the old text, which
        ' already failed the first test.
        For Each n As TreeNode In e.Node.Parent.Nodes
            If n.Text = Trim(e.Label) Then
                e.CancelEdit = True
                e.Node.Text = _Label
                Exit Sub
            End If
        Next

        Dim sql As String
        Dim s As String
        s = e.Node.FullPath()
        ' The path is rebuilt by swapping the last segment, e.g. FullPath "Top\A\B" renamed to "C"
        ' gives "Top\A" and then "Top\A\C"; this relies on the tree's "\" separator.
        Dim parts As String() = s.Split("\")
        newPath = String.Join("\", parts, 0, parts.Length - 1)
        newPath = newPath & "\" & Trim(e.Label)
        ' FolderID is matched against the node's Tag, which holds the folder's ID.
        sql = "update " & Bracketed(Table.Folder) & " set " & "[FolderName] = " & SingleQuoted(Trim(e.Label)) & ",[FolderPath] = " & SingleQuoted(newPath) & " where [FolderID] = " & SingleQuoted(e.Node.Tag)

        db.Connect()
        db.Execute(sql)
        db.Close()

        ' The tree is reloaded from the database first, so each descendant's FullPath already
        ' carries the new parent name. The descendant FolderPath rows are then rewritten from
        ' those paths. Selecting the renamed folder listed the old paths, so it is listed again.
        Dim NewNode As TreeNodeEx
        V_RefreshTreeView()
        ' Selection goes back to the node SelectNode finds for TrNodepath, because the reload
        ' replaces all node objects.
        V_TreeView.SelectedNode = SelectNode(TrNodepath, V_TreeView)
        V_TreeView.Focus()
        NewNode = SelectNode(newPath, V_TreeView)
        Dim n2 As TreeNode
        ' Each descendant update opens and closes its own connection.
        For Each n2 In GetAllNodes(NewNode.Nodes)
            sql = "update " & Bracketed(Table.Folder) & " set " & "[FolderPath] = " & SingleQuoted(n2.FullPath) & " where [FolderID] = " & SingleQuoted(n2.Tag)
            db.Connect()
            db.Execute(sql)
            db.Close()
        Next
        V_FileList(NewNode.Text, NewNode.Tag)

    End Sub
#Region "Explorer_Control"

    ''' <summary>
    ''' Shows the version dialog modally and disposes it when it closes.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim ver As New バージョンダイアログ
        ver.ShowDialog(Me)
        ver.Dispose()
    End Sub
    ''' <summary>
    ''' Set while NodeMouseClick changes the selection, so AfterSelect leaves the listing to the
    ''' click handler.
    ''' </summary>
    Public nodeclick As Boolean
    ''' <summary>
    ''' Full paths of expanded real-tree nodes, kept in the order they were last expanded.
    ''' </summary>
    Public ExpandNode As New ArrayList


    Private Sub TreeView_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView.NodeMouseClick
        ' Setting SelectedNode below raises AfterSelect. The flag makes that handler skip a second
        ' listing. It is cleared right after, since no AfterSelect comes when the node was already
        ' selected.
        nodeclick = True
        TreeView.SelectedNode = e.Node
        nodeclick = False
        ' The tab tooltip stores the node path; switching tabs later reselects the node from it.
        TabControl.SelectedTab.ToolTipText = TreeView.SelectedNode.FullPath
        _selectNode = e.Node
        _selectNodePath = e.Node.FullPath
        ' The root node is not a directory, so it shows drives instead of a folder listing.
        If e.Node.Parent Is Nothing Then
            _selectNodeP_Path = Nothing
            TabControl.SelectedTab.Text = TreeView.SelectedNode.Text
            Drive_List()
        Else
            _selectNodeP_Path = e.Node.Parent.FullPath
            Dim obj As Object = TabControl.SelectedTab.Controls(0)
            ' GetPathFromNode turns the tree path into a disk path that New_F_list can read.
            New_F_list(obj, GetPathFromNode(e.Node), e.Node.Text)
        End If
        If e.Button = MouseButtons.Right Then
            ' A right click selects the node first and then shows the tree menu at the cursor.
            TreeMenuStrip.Show(Windows.Forms.Cursor.Position)
        End If
    End Sub

    ''' <summary>
    ''' Lists the folder for selections made by keyboard or code; it does nothing while load_flg is
    ''' False or while a mouse click is being handled.
    ''' </summary>
    Private Sub TreeView_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView.AfterSelect
        If load_flg And nodeclick = False Then
            If Not TreeView.SelectedNode Is Nothing Then
                TabControl.SelectedTab.ToolTipText = TreeView.SelectedNode.FullPath
                _selectNode = e.Node
                _selectNodePath = e.Node.FullPath
                If e.Node.Parent Is Nothing Then
                    _selectNodeP_Path = Nothing
                    TabControl.SelectedTab.Text = TreeView.SelectedNode.Text
                    Drive_List()
                Else
                    _selectNodeP_Path = e.Node.Parent.FullPath
                    Dim obj As Object = TabControl.SelectedTab.Controls(0)
                    New_F_list(obj, GetPathFromNode(e.Node), e.Node.Text)
                End If
            End If
        End If
        ' Resets the flag in case the click handler's own reset has not run yet.
        nodeclick = False
    End Sub

    ''' <summary>
    ''' Fills a grid with one row per logical drive, using the selected tab's grid when none is
    ''' passed.
    ''' </summary>
    Private Sub Drive_List(Optional ByVal obj As lightbox.LboxGrid = Nothing)
        Dim _grid As lightbox.LboxGrid = Nothing
        If obj Is Nothing Then
            _grid = TabControl.SelectedTab.Controls(0)
        Else
            _grid = obj
        End If

        ' Rows are cleared first, so row i of the grid matches drive i of the loop.
        _grid.Rows.Clear()
        Dim Drives As String() = IO.Directory.GetLogicalDrives
        Dim name As String
        Dim i As Integer = 0
        For Each name In Drives
            _grid.AddRow()
            _grid.SetColumnValue(i, 0, ICO.Images(3))
            _grid.SetColumnText(i, "FileName", name)
            _grid.SetColumnText(i, "FilePath", name)
            _grid.SetColumnText(i, "FID", " - ")
            _grid.SetColumnText(i, "Size", " - ")
            _grid.SetColumnText(i, "Extention", "<DIR>")
            _grid.SetColumnText(i, "UpDate", " - ")
            i = i + 1
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the real tree as one root node with one child per logical drive.
    ''' </summary>
    Private Sub RefreshTreeView()
        TreeView.Nodes.Clear()
        Dim root As New TreeNodeEx("マイコンピュータ", "")
        root.ImageIndex = TreeIcon.MyComputer
        root.SelectedImageIndex = TreeIcon.MyComputer

        Dim drives As String() = IO.Directory.GetLogicalDrives()
        Dim s As String
        For Each s In drives
            Dim nCur As Integer = root.Nodes.Add(New TreeNodeEx(s, ""))
            Dim info As New IO.DriveInfo(s)

            ' The icon follows the drive type; any type not listed keeps the node's default image.
            Select Case info.DriveType
                Case IO.DriveType.CDRom
                    root.Nodes(nCur).ImageIndex = TreeIcon.CDROM
                    root.Nodes(nCur).SelectedImageIndex = TreeIcon.CDROM
                Case IO.DriveType.Fixed
                    root.Nodes(nCur).ImageIndex = TreeIcon.HDD
                    root.Nodes(nCur).SelectedImageIndex = TreeIcon.HDD
                Case IO.DriveType.Network
                    root.Nodes(nCur).ImageIndex = TreeIcon.Network
                    root.Nodes(nCur).SelectedImageIndex = TreeIcon.Network
                Case IO.DriveType.NoRootDirectory
                    root.Nodes(nCur).ImageIndex = TreeIcon.HDD
                    root.Nodes(nCur).SelectedImageIndex = TreeIcon.HDD
                Case IO.DriveType.Ram
                    root.Nodes(nCur).ImageIndex = TreeIcon.HDD
                    root.Nodes(nCur).SelectedImageIndex = TreeIcon.HDD
                Case IO.DriveType.Removable
                    root.Nodes(nCur).ImageIndex = TreeIcon.FDD
                    root.Nodes(nCur).SelectedImageIndex = TreeIcon.FDD
            End Select
        Next

        ' Marks the root's own level as loaded; expanding it raises BeforeExpand, which loads each
        ' drive's subfolders one level ahead.
        root.SubFoldersAdded = True
        TreeView.Nodes.Add(root)
        TreeView.TopNode.Expand()
    End Sub
#End Region

    ''' <summary>
    ''' Last node chosen in the real tree, its full path, and its parent's full path (Nothing for
    ''' the root); the tab, grid and Up handlers read these.
    ''' </summary>
    Public _selectNode As TreeNode
    Public _selectNodePath As String
    Public _selectNodeP_Path As String

    ''' <summary>
    ''' Opens a new real-pane tab for the current selection, showing drives for the root and the
    ''' folder contents otherwise.
    ''' </summary>
    Private Sub 新規タブ追加_Click(sender As Object, e As EventArgs) Handles 新規タブ追加.Click
        Dim obj As lightbox.LboxGrid = Load_Add_List(TabControl, _selectNode.Text, _selectNode.FullPath, _selectNode.Tag, False)
        If TreeView.SelectedNode.Parent Is Nothing Then
            Drive_List(obj)
        Else
            New_F_list(obj, GetPathFromNode(_selectNode), _selectNode.Text)
        End If

        TabControl.SelectedTab.ToolTipText = _selectNodePath
    End Sub

    ''' <summary>
    ''' Lists one directory into the grid, folders first and then files, and sets the tab's text to
    ''' the name.
    ''' </summary>
    Private Sub New_F_list(ByVal obj As lightbox.LboxGrid, ByVal dpath As String, Optional ByVal name As String = "デフォルト")
        Dim file As String()
        Dim folder As String()
        Dim i As Integer
        Dim p As ProgressDialog
        Try
            load_flg = False
            obj.Rows.Clear()
            TabControl.SelectedTab.Text = name
            i = 0
            file = IO.Directory.GetFiles(dpath, "*.*")
            folder = IO.Directory.GetDirectories(dpath, "*")
            p = New ProgressDialog
            p.Title = "表示中...."
            p.Minimum = 0
            ' The range covers folders and files, e.g. 3 folders and 2 files give Maximum 5,
            ' folder rows 0 to 2 and file rows 3 to 4.
            p.Maximum = file.Length + folder.Length
            p.Value = 0
            p.canceled = False
            ' The progress dialog only appears for more than 200 entries; smaller folders load
            ' without it.
            If p.Maximum > 200 Then
                p.Show(Me)
            End If
            ' Folder_List adds the folder rows starting at row 0 and returns the next free row
            ' index, which the file rows continue from.
            i = Folder_List(obj, dpath, i, p)
            For Each f As String In file
                p.Value = i
                p.Message = p.Maximum & "件中　" & i.ToString & "番目を処理中...　　　"
                ' Cancelling stops adding files; folders are already added by then.
                If p.canceled Then
                    Exit For
                End If
                obj.AddRow()
                ' Row i matches the row just added because the grid was cleared and rows are only
                ' appended.
                obj.SetColumnText(i, "FileName", System.IO.Path.GetFileName(f))
                obj.SetColumnText(i, "FilePath", f)

                Dim file_info As New System.IO.FileInfo(f)
                obj.SetColumnText(i, "Size", file_info.Length.ToString + " バイト")
                obj.SetColumnText(i, "Extention", System.IO.Path.GetExtension(f))
                obj.SetColumnText(i, "UpDate", System.IO.File.GetLastWriteTime(f).ToString)
                i = i + 1
            Next f
            load_flg = True
            p.Dispose()
        Catch ex As Exception
            ' After a folder that cannot be listed, such as the root, tree selections list again and
            ' the dialog is closed.
            load_flg = True
            If p IsNot Nothing Then p.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Adds one &lt;DIR&gt; row per subdirectory of FolderPath starting at row i, and returns the
    ''' index after the last row added.
    ''' </summary>
    Private Function Folder_List(ByVal Grid As lightbox.LboxGrid, ByVal FolderPath As String, ByVal i As Integer, Optional ByVal pd As ProgressDialog = Nothing) As Integer
        Dim s As String

        For Each s In System.IO.Directory.GetDirectories(FolderPath, "*")
            pd.Value = i
            pd.Message = pd.Maximum & "件中　" & i.ToString & "番目を処理中..."
            Grid.AddRow()
            Grid.SetColumnValue(i, 0, ICO.Images(3))
            ' The display name is the path with the parent path and separators removed, e.g.
            ' "C:\Data\Logs" under "C:\Data" gives "Logs".
            Grid.SetColumnText(i, "FileName", s.Replace(FolderPath, "").Replace(IO.Path.DirectorySeparatorChar, ""))
            Grid.SetColumnText(i, "FilePath", s)
            Grid.SetColumnText(i, "FID", " - ")
            Grid.SetColumnText(i, "Size", " - ")
            Grid.SetColumnText(i, "Extention", "<DIR>")
            Grid.SetColumnText(i, "UpDate", " - ")
            i = i + 1
        Next

        Return i
    End Function

#Region "オートスクロール機能用"
    ''' <summary>
    ''' Loads folders one level ahead: when a node expands, each child that has not been loaded yet
    ''' gets its subfolders, so children show an expand sign only when they have folders.
    ''' </summary>
    Private Sub treeView1_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView.BeforeExpand
        ' Removing and then adding again moves a re-expanded path to the end, so the list keeps no
        ' duplicates.
        If (ExpandNode.Contains(e.Node.FullPath)) Then
            ExpandNode.Remove(e.Node.FullPath)
        End If
        ExpandNode.Add(e.Node.FullPath)

        Dim n As TreeNodeEx = e.Node
        Dim tn As TreeNodeEx
        For Each tn In n.Nodes
            If tn.SubFoldersAdded = False Then
                'サブフォルダーを追加する
                Dim path As String = GetPathFromNode(tn)
                ' A folder that cannot be read is skipped with its flag still False, so a later
                ' expand tries it again.
                Try
                    Dim dirInfo As New IO.DirectoryInfo(path)
                    If dirInfo.Exists Then
                        Dim dirs As IO.DirectoryInfo() = dirInfo.GetDirectories()

                        Dim d As IO.DirectoryInfo
                        For Each d In dirs
                            Dim child As New TreeNodeEx(d.Name, "")
                            tn.Nodes.Add(child)
                        Next
                        'サブフォルダーが追加されたことを記憶する
                        tn.SubFoldersAdded = True
                    End If
                Catch ex As Exception
                    'Nothing.
                End Try
            End If
        Next
    End Sub
    Private Sub TreeView_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView.BeforeCollapse
        ExpandNode.Remove(e.Node.FullPath)
    End Sub
    ''' <summary>
    ''' Builds a disk path from the tree; the root's text comes first, but Path.Combine drops it
    ''' when the next part is rooted, e.g. root, "C:\", "Data" gives "C:\Data".
    ''' </summary>
    Private Function GetPathFromNode(node As TreeNode) As String
        If node.Parent Is Nothing Then
            Return node.Text
        Else
            Return System.IO.Path.Combine(GetPathFromNode(node.Parent), node.Text)
        End If
    End Function
#End Region

    ''' <summary>
    ''' Double-clicking a folder row moves into it in the tree and grid, and double-clicking a file
    ''' opens it through the shell.
    ''' </summary>
    Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header clicks have row index -1 and are ignored.
        If e.RowIndex <= -1 Then
            Exit Sub
        End If
        ' load_flg is False while the selection moves, so AfterSelect does not list the folder
        ' again.
        load_flg = False
        Dim _grid As lightbox.LboxGrid = TabControl.SelectedTab.Controls(0)
        If _grid.GetColumnText(e.RowIndex, "Extention") = "<DIR>" Then
            ' The child node is found by adding the row's name to the stored selection path, so
            ' the grid must show the folder of _selectNodePath.
            Dim node As TreeNode = SelectNode(_selectNodePath & "\" & _grid.GetColumnText(e.RowIndex, "FileName"), TreeView)
            _selectNode = node
            _selectNodePath = node.FullPath
            _selectNodeP_Path = node.Parent.FullPath
            TabControl.SelectedTab.ToolTipText = TreeView.SelectedNode.FullPath
            New_F_list(_grid, _grid.GetColumnText(e.RowIndex, "FilePath"), _grid.GetColumnText(e.RowIndex, "FileName"))
        Else
            Dim FileName As String
            FileName = _grid.GetColumnText(e.RowIndex, "FilePath")
            Try
                ' Files are opened with their associated program; a failure to start one is
                ' ignored.
                Process.Start(FileName)
            Catch ex As Exception

            End Try
        End If
        load_flg = True
    End Sub
    ''' <summary>
    ''' On a right click on a data row, keeps a multi-row selection, otherwise selects only the
    ''' clicked row, then shows the grid menu.
    ''' </summary>
    Private Sub Grid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button = MouseButtons.Right Then
            If e.RowIndex <= -1 Then
            Else
                Dim _grid As lightbox.LboxGrid = TabControl.SelectedTab.Controls(0)
                If _grid.SelectedRows.Count <= 1 Then
                    _grid.ClearSelection()
                    _grid.Rows(e.RowIndex).Selected = True
                    _grid.CurrentCell = _grid(0, e.RowIndex)
                End If
                プロパティ1.Visible = True
                ' The property item shows only when exactly one row is selected.
                If _grid.SelectedRows.Count > 1 Or _grid.SelectedRows.Count <= 0 Then
                    プロパティ1.Visible = False
                End If
                GridMenuStrip.Show(Windows.Forms.Cursor.Position)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the selected real-grid rows to the virtual folder of the current virtual tab; file rows
    ''' are inserted directly and folder rows are copied with their whole tree.
    ''' </summary>
    Private Sub ファイル登録_Click(sender As Object, e As EventArgs) Handles 登録.Click
        If db.Connect() = True Then
            Dim Queue As String = ""
            Dim _grid As lightbox.LboxGrid = TabControl.SelectedTab.Controls(0)
            Dim row As DataGridViewRow
            For Each row In _grid.SelectedRows
                If row.Cells("Extention").Value.ToString <> "<DIR>" Then
                    ' The virtual tab's Tag is used as the FolderID, so files go into the folder
                    ' that tab shows.
                    Queue = "insert into " & Bracketed(Table.File) & " ([FileName],[FileAddress],[FolderID]) values ( " & SingleQuoted(_grid.GetColumnText(row.Index, "FileName")) & "," & SingleQuoted(_grid.GetColumnText(row.Index, "FilePath")) & "," & SingleQuoted(V_TabControl.SelectedTab.Tag) & ")"
                    db.Execute(Queue)
                    Console.WriteLine(Queue)
                Else
                    '再帰である
                    FolderRegistration(row.Cells("FilePath").Value)
                End If
            Next
            db.Close()
            ' The virtual pane is redisplayed once after all rows are stored.
            V_Redisplay(Nothing)
        Else
            MessageBox.Show("データベースに接続できませんでした", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            db.Close()
        End If

    End Sub
    ''' <summary>
    ''' Does the same as the selected-rows handler but for every row of the real grid, and resets
    ''' the shared index used in folder IDs to 0 first.
    ''' </summary>
    Private Sub 全てのファイルを登録_Click(sender As Object, e As EventArgs) Handles 全て登録.Click
        db.Connect()
        Dim Queue As String = ""
        Dim _grid As lightbox.LboxGrid = TabControl.SelectedTab.Controls(0)
        Dim row As DataGridViewRow
        index = 0
        For Each row In _grid.Rows
            If row.Cells("Extention").Value.ToString <> "<DIR>" Then
                Queue = "insert into " & Bracketed(Table.File) & " ([FileName],[FileAddress],[FolderID]) values ( " & SingleQuoted(_grid.GetColumnText(row.Index, "FileName")) & "," & SingleQuoted(_grid.GetColumnText(row.Index, "FilePath")) & "," & SingleQuoted(V_TabControl.SelectedTab.Tag) & ")"
                db.Execute(Queue)
                Console.WriteLine(Queue)
            Else
                '再帰である
                FolderRegistration(row.Cells("FilePath").Value)
            End If
        Next
        db.Close()
        V_Redisplay(Nothing)
    End Sub

    ''' <summary>
    ''' Copies one disk folder and all its subfolders into the folder table under the virtual node
    ''' shown by the current virtual tab, adding each folder's files through DB_insert_File.
    ''' </summary>
    Private Function FolderRegistration(ByVal folderpath As String) As Integer
        Dim ary As String()
        Dim list As String()
        Dim s As String
        Dim i As Integer
        Dim name As String
        Dim nodeID As String
        ' A folder that cannot be read is reported, and the caller goes on with the next row and
        ' closes its connection.
        Try
            list = IO.Directory.GetDirectories(folderpath, "*", IO.SearchOption.TopDirectoryOnly)
            ' The virtual parent is found through the tab tooltip, which holds that node's path.
            Dim Node As TreeNodeEx = SelectNode(V_TabControl.SelectedTab.ToolTipText, V_TreeView)
            ' The top folder's ID is Create_ID() followed by the shared index, e.g. "X0" for index
            ' 0, and index moves on so that later IDs differ.
            nodeID = Create_ID() & index
            index += 1
            ary = folderpath.Split(IO.Path.DirectorySeparatorChar)
            name = ary(ary.Length - 1)
            ' The name is passed through FolderReName with the parent's tag before it is stored.
            name = FolderReName(name, Node.Tag)
            Dim Query As String
            ' FolderPath has the same form as the virtual tree's FullPath, which the rename code
            ' matches against.
            Query = "insert into " & Bracketed(Table.Folder) & " ([FolderName],[ParentsFolder],[FolderID],[FolderPath])values(" & SingleQuoted(name) & "," & SingleQuoted(Node.Tag) & "," & SingleQuoted(nodeID) & ", " & SingleQuoted(Node.FullPath & "\" & name) & ")"

            db.Execute(Query)
            DB_insert_File(folderpath, nodeID)

            ' Index grows after each subfolder's whole subtree, e.g. under "X0" the first
            ' subfolder is "X0-1", its child "X0-1-1", and the second subfolder "X0-3".
            For Each s In list
                SubFolderRegistration(s, nodeID, Node.FullPath & "\" & name)
                index += 1
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
        Return i
    End Function
    ''' <summary>
    ''' Stores one subfolder under ParID with path ParPath\name, adds its files, then does the same
    ''' for each of its own subfolders.
    ''' </summary>
    Private Function SubFolderRegistration(ByVal folderpath As String, ByVal ParID As String, ByVal ParPath As String) As Integer
        Dim ary As String()
        Dim list As String()
        Dim s As String
        Dim i As Integer
        Dim name As String
        Dim Query As String
        ' The child ID is the parent ID, "-" and the running index. For example, parent "X0" with
        ' index 1 gives "X0-1"; the "-" keeps it apart from parent "X01"'s children.
        Dim nodeID = ParID & "-" & index
        list = IO.Directory.GetDirectories(folderpath, "*", IO.SearchOption.TopDirectoryOnly)
        ary = folderpath.Split(IO.Path.DirectorySeparatorChar)
        name = ary(ary.Length - 1)
        Query = "insert into " & Bracketed(Table.Folder) & " ([FolderName],[ParentsFolder],[FolderID],[FolderPath])values(" & SingleQuoted(name) & "," & SingleQuoted(ParID) & "," & SingleQuoted(nodeID) & ", " & SingleQuoted(ParPath & "\" & name) & ")"
        DB_insert_File(folderpath, nodeID)
        db.Execute(Query)

        ' Sibling IDs always differ, because index grows at least once between siblings.
        For Each s In list
            SubFolderRegistration(s, nodeID, ParPath & "\" & name)
            index += 1
        Next
        Return i
    End Function

    ''' <summary>
    ''' Moves the real pane up one folder; nothing happens at the root.
    ''' </summary>
    Private Sub 上へ_Click(sender As Object, e As EventArgs) Handles 上へ.Click
        If TreeView.SelectedNode.Parent Is Nothing Then
            Exit Sub
        End If
        TreeView.SelectedNode = TreeView.SelectedNode.Parent
        Dim grid As lightbox.LboxGrid = TabControl.SelectedTab.Controls(0)
        New_F_list(grid, GetPathFromNode(TreeView.SelectedNode), TreeView.SelectedNode.Text)
        _selectNode = TreeView.SelectedNode
        _selectNodePath = TreeView.SelectedNode.FullPath
        ' When the new selection is the root, the grid is filled with drives and the tooltip holds
        ' the root's text.
        If TreeView.SelectedNode.Parent Is Nothing Then
            Drive_List()
            _selectNodeP_Path = Nothing
            TabControl.SelectedTab.ToolTipText = TreeView.SelectedNode.Text
        Else
            TabControl.SelectedTab.ToolTipText = TreeView.SelectedNode.FullPath
            _selectNodeP_Path = TreeView.SelectedNode.Parent.FullPath
        End If
    End Sub

    ''' <summary>
    ''' Each tab's tooltip holds its tree path, so switching tabs reselects the matching node.
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl.SelectedIndexChanged
        SelectNode(TabControl.SelectedTab.ToolTipText, TreeView)
    End Sub
    Private Sub TabClose_Click(sender As Object, e As EventArgs) Handles TabClose.Click
        ' The last tab is never closed.
        If TabControl.TabCount > 1 Then
            TabControl.SelectedTab.Dispose()
        End If
    End Sub
    Private Sub 検索_Click(sender As Object, e As EventArgs)

    End Sub
End Class
