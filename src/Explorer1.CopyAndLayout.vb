' Registers real folders into a database-backed virtual folder tree and copies virtual folders or
' grid selections back out to a real folder. It also refreshes the virtual tree, restores a saved
' window layout and builds the external-application menu. Registration writes one folder row per
' tree node, keyed by the node's FullPath, plus one file row per file. filecopy later finds the
' files again through that FullPath. The shared load_flg is held False while nodes are selected
' from code and set True when done, and each virtual tab's ToolTipText holds the tree path used to
' find its node again.
Imports System.Xml
Imports System.IO
Imports System.Security
Imports Microsoft.Win32
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports lightbox

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

#Region "登録処理"
    ''' <summary>
    ''' Adds tarnode's real folder, with every subfolder below it, to the virtual tree as a new
    ''' child of target, and writes a folder row and the file rows for each node it creates. One
    ''' connection serves all inserts; the error path exits before connecting.
    ''' </summary>
    Private Sub AddsubNodes(ByVal target As TreeNodeEx, ByVal tarnode As TreeNodeEx)
        Dim ID As String
        Dim Directorys As New ArrayList

        ' A folder that cannot be read is reported, and nothing is registered.
        Try
            Directorys.AddRange(Directory.GetDirectories(GetPathFromNode(tarnode), "*", SearchOption.AllDirectories))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
        Dim path As String
        path = GetPathFromNode(tarnode)

        db.Connect()
        ' The new node starts with the real folder's text, and DB_insert_Folder may replace it
        ' with a free name before any subfolder is matched.
        Dim addnode As New TreeNodeEx(tarnode.Text, "")

        ' The folder row and its files share one ID.
        ID = Create_ID()
        addnode.Tag = ID
        addnode.ContextMenuStrip = Me.ContextMenuStrip1
        ' The node is attached before DB_insert_Folder runs, because that method reads
        ' target.Parent and target.FullPath.
        target.Nodes.Add(addnode)
        DB_insert_Folder(addnode, addnode.Text, addnode.Tag, addnode)
        DB_insert_File(GetPathFromNode(tarnode), ID)
        Dim num As Integer = 0
        For Each i As String In Directorys
            Dim home As String = i
            ' Strips the registered root so only the relative part is walked: with path C:\data,
            ' the entry C:\data\a\b becomes a\b, which splits into a and b.
            i = i.Replace(path & IO.Path.DirectorySeparatorChar, "")

            Dim curr As TreeNodeEx = addnode
            Dim C_check As Boolean
            ' Walks down from addnode one name at a time, reusing a child with the same text and
            ' creating a node only where none exists, so a deeper path met first still builds its
            ' missing parents.
            For Each item As String In i.Split(IO.Path.DirectorySeparatorChar)
                C_check = True
                ' If several children share the text, the last match becomes curr.
                For Each item2 As System.Windows.Forms.TreeNode In curr.Nodes
                    If item2.Text = item Then
                        curr = item2
                        C_check = False
                    End If
                Next
                If C_check = True Then
                    Dim addnode2 As New TreeNodeEx(item, "")
                    ' Appends a running counter, so IDs made in this loop differ from each other
                    ' even when Create_ID returns the same text twice.
                    ID = Create_ID() & num
                    num = num + 1
                    addnode2.Tag = ID
                    addnode2.ContextMenuStrip = ContextMenuStrip1
                    curr.Nodes.Add(addnode2)
                    curr = addnode2
                    ' addnode is passed as root, so every call from this method takes the same
                    ' DB_insert_Folder branch, the one chosen by whether addnode has a parent.
                    DB_insert_Folder(addnode2, item, ID, addnode)
                    DB_insert_File(home, ID)
                End If
            Next
        Next

        db.Close()
        Call SelectNode(addnode.FullPath, V_TreeView)
        addnode.Expand()

    End Sub

    ''' <summary>
    ''' Inserts one row per file directly inside FolderPath, with its name, full path and the
    ''' folder's ID, on the connection AddsubNodes has opened; files in subfolders come from that
    ''' folder's own call.
    ''' </summary>
    Private Sub DB_insert_File(ByVal FolderPath As String, ByVal FolderID As String)
        Dim get_F() As String = Directory.GetFiles(FolderPath, "*", SearchOption.TopDirectoryOnly)
        For Each item As String In get_F

            Dim insert_File As String = "insert into " & Bracketed(Table.File) & " ([FileName],[FileAddress],[FolderID]) values ( " & SingleQuoted(System.IO.Path.GetFileName(item)) & "," & SingleQuoted(item) & "," & SingleQuoted(FolderID) & " )"
            Call db.Execute(insert_File)

        Next

    End Sub

    ''' <summary>
    ''' Writes the folder row for target. When root has a parent, the name goes through FolderReName
    ''' with target.Parent.Tag and that tag is stored as ParentsFolder; otherwise FolderReName gets
    ''' an empty parent key and no parent column is written. FolderPath stores the tree FullPath,
    ''' the value filecopy searches by.
    ''' </summary>
    Private Sub DB_insert_Folder(ByVal target As TreeNode, ByVal FolName As String, ByVal ID As String, ByVal root As TreeNode)
        Dim insert_Folder As String
        If root.Parent IsNot Nothing Then
            FolName = FolderReName(FolName, target.Parent.Tag)
            ' The node takes the free name, so that its FullPath, and its subfolders', carry it.
            target.Text = FolName
            insert_Folder = "insert into " & Bracketed(Table.Folder) & " ([FolderName],[ParentsFolder],[FolderID],[FolderPath])" & _
                          "values(" & SingleQuoted(FolName) & ",'" & target.Parent.Tag & "','" & ID & "', " & DoubleQuoted(target.FullPath) & ")"
        Else
            FolName = FolderReName(FolName, "")
            insert_Folder = "insert into " & Bracketed(Table.Folder) & " ([FolderName],[FolderID],[FolderPath])" & _
                           "values(" & SingleQuoted(FolName) & ",'" & ID & "', " & DoubleQuoted(target.FullPath) & ")"
        End If
        Call db.Execute(insert_Folder)
    End Sub

    ''' <summary>
    ''' True when parentNode is any ancestor, not only the direct parent: for a grandchild the first
    ''' test fails and one recursive call on its parent succeeds. Reaching a root without a match
    ''' gives False.
    ''' </summary>
    Private Shared Function IsChildNode(ByVal parentNode As TreeNode, ByVal childNode As TreeNode) As Boolean
        If childNode.Parent Is parentNode Then
            Return True
        ElseIf childNode.Parent Is Nothing Then
            Return False
        Else
            Return IsChildNode(parentNode, childNode.Parent)
        End If
    End Function
#End Region

#Region "TRee右クリックメニュー"
    ''' <summary>
    ''' Rebuilds the selected virtual folder and all its descendants as real directories under the
    ''' folder selected in the real tree, copying each one's registered files. A drive root (a node
    ''' without a parent) and the search-results tab are refused.
    ''' </summary>
    Private Sub コピー_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピー.Click
        If (TreeView.SelectedNode.Parent IsNot Nothing) And TabControl.SelectedTab.Text <> "検索結果" Then

            Dim All_node As New ArrayList
            All_node.Add(V_TreeView.SelectedNode)
            Call All_node.AddRange(GetAllNodes(V_TreeView.SelectedNode.Nodes))

            For Each item As TreeNodeEx In All_node
                Dim P1 As String
                ' Re-roots each path: with virtual selection Sets\Photos (parent Sets), item
                ' Sets\Photos\2020 and real target D:\Backup, P1 is D:\Backup\Photos\2020. Replace
                ' swaps every occurrence of the parent path, not only the leading one.
                P1 = item.FullPath.Replace(V_TreeView.SelectedNode.Parent.FullPath, GetPathFromNode(TreeView.SelectedNode))
                'ディレクトリ作成
                IO.Directory.CreateDirectory(P1)
                ' filecopy finds the source files by the virtual FullPath, not by P1.
                Call filecopy(item.FullPath, P1)

            Next
            Redisplay(Nothing)
        Else

            MessageBox.Show("このフォルダにはコピーできません   ", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End If
    End Sub

    ''' <summary>
    ''' Runs the same steps as コピー_Click.
    ''' </summary>
    Private Sub フォルダの再現ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダの再現ToolStripMenuItem.Click
        If (TreeView.SelectedNode.Parent IsNot Nothing) And TabControl.SelectedTab.Text <> "検索結果" Then
            Dim All_node As New ArrayList
            All_node.Add(V_TreeView.SelectedNode)
            Call All_node.AddRange(GetAllNodes(V_TreeView.SelectedNode.Nodes))
            For Each item As TreeNodeEx In All_node
                Dim P1 As String
                P1 = item.FullPath.Replace(V_TreeView.SelectedNode.Parent.FullPath, GetPathFromNode(TreeView.SelectedNode))
                'ディレクトリ作成
                IO.Directory.CreateDirectory(P1)
                Call filecopy(item.FullPath, P1)
            Next
            Redisplay(Nothing)
        Else

            MessageBox.Show("このフォルダにはコピーできません   ", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Copies the rows selected in the current virtual tab's grid into the real folder selected in
    ''' the real tree, behind a progress dialog that can be cancelled. Folder rows are copied as
    ''' whole virtual subtrees; file rows are copied one by one and never overwrite an existing
    ''' file.
    ''' </summary>
    Private Sub 再現ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 再現ToolStripMenuItem.Click
        If (TreeView.SelectedNode.Parent IsNot Nothing) And TabControl.SelectedTab.Text <> "検索結果" Then
            Dim grid As LboxGrid = CType(V_TabControl.SelectedTab.Controls(0), LboxGrid)

            Dim selectnode2 As TreeNodeEx
            Dim ProgDialog As New ProgressDialog
            selectnode2 = TreeView.SelectedNode
            ProgDialog.Title = "ファイルコピー中・・・"
            ProgDialog.Message = "ファイルコピー中..."
            '進行状況ダイアログを表示する
            ProgDialog.Show(Me)
            ' SelectNode selects a folder row's node; load_flg keeps AfterSelect from relisting the
            ' grid whose rows this loop walks, and the tab's own node is selected again after it.
            load_flg = False
            For Each item As LboxGridRow In grid.SelectedRows
                ' A <DIR> row's FilePath is a virtual-tree path, so it is resolved with SelectNode
                ' rather than opened on disk.
                If item.Cells("Extention").Value.ToString = "<DIR>" Then
                    Dim target As TreeNodeEx
                    target = SelectNode(item.Cells("FilePath").Value.ToString, V_TreeView)

                    Dim All_node As New ArrayList
                    All_node.Add(target)
                    Call All_node.AddRange(GetAllNodes(target.Nodes))
                    For Each item1 As TreeNodeEx In All_node
                        Dim P1 As String
                        ' Same re-rooting as in コピー_Click, relative to the parent of the row's
                        ' node.
                        P1 = item1.FullPath.Replace(target.Parent.FullPath, GetPathFromNode(TreeView.SelectedNode))
                        'ディレクトリ作成
                        IO.Directory.CreateDirectory(P1)
                        Call filecopy(item1.FullPath, P1)
                    Next
                Else

                    Dim SourcePath, CopyPath As String
                    SourcePath = item.Cells("FilePath").Value.ToString
                    ' The destination name comes from the grid's FileName, and a name with no
                    ' extension gets the source's: FileName report with source C:\x\report.pdf
                    ' gives ...\report.pdf.
                    CopyPath = GetPathFromNode(TreeView.SelectedNode) & "\" & item.Cells("FileName").Value.ToString
                    If System.IO.Path.HasExtension(CopyPath) = False Then
                        CopyPath = CopyPath & System.IO.Path.GetExtension(SourcePath)
                    End If
                    ' Existing files are skipped, and copy errors go only to the console, so the
                    ' remaining rows are still copied.
                    If IO.File.Exists(CopyPath) = False Then
                        Try

                            IO.File.Copy(SourcePath, CopyPath)
                        Catch ex As Exception
                            Console.WriteLine(ex.Message)
                        End Try
                    End If
                End If
                ' Cancel is checked only after a row is done, so a folder row's whole subtree is
                ' copied before the loop stops.
                If ProgDialog.canceled = True Then
                    '中断されたとき
                    Exit For
                End If

            Next
            ProgDialog.Close()
            SelectNode(V_TabControl.SelectedTab.ToolTipText, V_TreeView)
            Redisplay(selectnode2)
        Else

            MessageBox.Show("このフォルダにはコピーできません   ", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
    End Sub
    ''' <summary>
    ''' Copies the files registered for the virtual folder whose stored FolderPath equals path into
    ''' copypath. The FolderID comes from the row QueryAndRead leaves current, and the second
    ''' query's rows are then read in turn. It opens and closes its own connection on each call,
    ''' once per folder.
    ''' </summary>
    Private Sub filecopy(ByVal path As String, ByVal copypath As String)
        Dim sql_Folder As String
        Dim sql_F As String
        sql_Folder = "select * from " & Bracketed(Table.Folder) & " where FolderPath = " & SingleQuoted(path)
        db.Connect()
        db.QueryAndRead(sql_Folder)
        Dim Fol_ID As String
        Fol_ID = db.GetValue("FolderID").ToString
        sql_F = "select * from " & Bracketed(Table.File) & " where FolderID = " & SingleQuoted(Fol_ID)
        db.Query(sql_F)
        While db.Read
            Dim SourcePath As String
            SourcePath = db.GetValue("FileAddress").ToString

            Dim DestPath As String
            ' Same extension rule as for file rows in 再現ToolStripMenuItem_Click.
            DestPath = copypath & "\" & db.GetValue("FileName")
            If System.IO.Path.HasExtension(DestPath) = False Then
                DestPath = DestPath & System.IO.Path.GetExtension(SourcePath)
            End If
            ' Existing destinations are skipped, and copy failures are dropped without any
            ' message.
            If IO.File.Exists(DestPath) = False Then
                Try
                    IO.File.Copy(SourcePath, DestPath)
                Catch ex As Exception
                End Try
            End If
        End While

        db.Close()
    End Sub
#End Region

#Region "再表示"
    '再表示処理
    Private Sub V_再表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V_再表示.Click
        V_Redisplay(V_TreeView.SelectedNode)
    End Sub

    ''' <summary>
    ''' Rebuilds the virtual tree and file list while keeping the user's expanded folders. The
    ''' expanded paths are copied to an array before V_ExpandNode is cleared, then reopened by path
    ''' after the refresh. The file list shows clickNode when one is given, otherwise the tab's node
    ''' found by its ToolTipText; SelectNode runs in both cases.
    ''' </summary>
    Private Sub V_Redisplay(Optional ByVal clickNode As TreeNodeEx = Nothing)
        Dim OLD_ExpandNode() As Object = V_ExpandNode.ToArray

        V_ExpandNode.Clear()
        load_flg = False
        '再表示
        V_RefreshTreeView()
        ' load_flg stays False through the refresh, re-expansion and selection, and becomes True
        ' only after V_FileList.
        load_flg = False
        '展開ノードを展開する
        For Each item As String In OLD_ExpandNode
            SelectNode(item, V_TreeView).Expand()
        Next
        Dim currnode As TreeNodeEx
        currnode = SelectNode(V_TabControl.SelectedTab.ToolTipText, V_TreeView)
        If clickNode IsNot Nothing Then
            currnode = clickNode
        End If
        V_FileList(currnode.Text, currnode.Tag)
        load_flg = True
    End Sub
#End Region

    '閉じる処理
    Private Sub Explorer1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call MainClass.Main()

    End Sub
    '再現
    Public Function Form_Reproduction(ByVal cls As FormInfo) As Boolean
        ' Applies a saved FormInfo: size, splitters, expanded nodes in both trees, real and
        ' virtual tabs, selections and panel visibility. When cls is Nothing, which XML_Read
        ' returns on any read error, nothing changes and the result is False.
        If cls Is Nothing = False Then
            load_flg = False
            Dim ExpPath As String = ""
            Dim newnode As TreeNodeEx = Nothing
            Me.Width = cls.FormWidth
            Me.Height = cls.FormHeight

            Me.Splitter5.SplitPosition = cls.V_spritter

            Me.Splitter3.SplitPosition = cls.spritter
            'TreeView展開処理
            For Each item As String In cls.ExpNode
                ExpPath = item
                ' The expansion is applied to whichever node SelectNode returns for the saved
                ' path.
                SelectNode(ExpPath, TreeView).Expand()
            Next
            For Each item As String In cls.V_ExpNode
                ExpPath = item
                SelectNode(ExpPath, V_TreeView).Expand()
            Next

            For Each item As String In cls.TabList
                ExpPath = item
                ' A saved real tab is a tree path. One whose node is not in the tree, or whose folder
                ' no longer exists, opens on the first root node instead. New_F_list leaves load_flg
                ' True, so it is set False again before each lookup selects the node.
                load_flg = False
                newnode = SelectNode(ExpPath, TreeView)
                If newnode.FullPath <> ExpPath OrElse Not IO.Directory.Exists(GetPathFromNode(newnode)) Then
                    newnode = TreeView.Nodes.Item(0)
                End If

                'タブの作成
                Dim grid As LboxGrid = Load_Add_List(TabControl, newnode.Text, newnode.FullPath, newnode.Tag, False)
                New_F_list(grid, GetPathFromNode(newnode), newnode.Text)
                ' A root node's tab gets the drive list in its grid as well.
                If newnode.Parent Is Nothing Then
                    Drive_List(grid)
                End If
                TabControl.SelectedTab.ToolTipText = newnode.FullPath
            Next
            load_flg = False
            ' The saved selection is kept only when SelectNode finds exactly that path and its
            ' folder exists; otherwise the first root node is selected.
            If SelectNode(cls.selectnode, TreeView).FullPath <> cls.selectnode OrElse Not IO.Directory.Exists(GetPathFromNode(TreeView.SelectedNode)) Then
                TreeView.SelectedNode = TreeView.Nodes.Item(0)
            End If
            Try
                ' Selecting by name throws for a missing or unmatched name, and the first tab is
                ' used instead.
                TabControl.SelectTab(cls.selectTab)
            Catch ex As Exception
                TabControl.SelectedIndex = 0
            End Try
            For Each item As String In cls.V_TabList
                ExpPath = item
                newnode = SelectNode(ExpPath, V_TreeView)
                ' Virtual tabs are added with an empty path and filled by V_FileList from the
                ' node's tag. Their ToolTipText gets the tree path, which V_Redisplay and
                ' 再現ToolStripMenuItem_Click read back to find the tab's node.
                Load_Add_List(V_TabControl, newnode.Text, "", newnode.Tag, True)
                V_FileList(newnode.Text, newnode.Tag)
                V_TabControl.SelectedTab.ToolTipText = newnode.FullPath
            Next
            Call SelectNode(cls.V_selectnode, V_TreeView)
            V_TabControl.SelectTab(cls.V_selectTab)
            ' The button is clicked unless both the saved flag and its current Checked state are
            ' True.
            If (cls.FileVisible And ファイル一覧の表示.Checked) = False Then
                ファイル一覧の表示.PerformClick()
            End If
            If (cls.FolderVisible And FoldersToolStripButton.Checked) = False Then
                FoldersToolStripButton.PerformClick()
            End If
            Me.SplitContainer.SplitterDistance = cls.centerSpritter
            load_flg = True
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the saved layout from TopName.xml beside the executable into a new FormInfo with a
    ''' forward-only XmlReader. Any exception, including a missing file or a value that will not
    ''' convert to its field, closes the reader and returns Nothing.
    ''' </summary>
    Public Function XML_Read() As FormInfo
        Dim FF As FormInfo = New FormInfo
        Dim reader As System.Xml.XmlReader = Nothing

        Try
            reader = System.Xml.XmlReader.Create(Application.StartupPath & "\" & Table.TopName & ".xml")
            While reader.Read()
                ' Each list's inner loop adds the text of every anyType element and stops on the
                ' element that opens the next list, leaving the reader there so the next If in the
                ' same pass picks it up. The lists must come in the order ExpNode, V_ExpNode,
                ' TabList, V_TabList, centerSpritter. If the stop element is absent, the loop
                ' reads to the end and later anyType items land in this list.
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "ExpNode" Then

                    While reader.Read()

                        If reader.NodeType = XmlNodeType.Element And reader.LocalName = "anyType" Then
                            FF.ExpNode.Add(reader.ReadString())
                        ElseIf reader.NodeType = XmlNodeType.Element And reader.LocalName = "V_ExpNode" Then
                            Exit While
                        End If
                    End While
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "V_ExpNode" Then

                    While reader.Read()

                        If reader.NodeType = XmlNodeType.Element And reader.LocalName = "anyType" Then
                            FF.V_ExpNode.Add(reader.ReadString())
                        ElseIf reader.NodeType = XmlNodeType.Element And reader.LocalName = "TabList" Then
                            Exit While
                        End If
                    End While
                End If

                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "TabList" Then
                    While reader.Read()
                        If reader.NodeType = XmlNodeType.Element And reader.LocalName = "anyType" Then
                            FF.TabList.Add(reader.ReadString())
                        ElseIf reader.NodeType = XmlNodeType.Element And reader.LocalName = "V_TabList" Then
                            Exit While
                        End If
                    End While
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "V_TabList" Then
                    While reader.Read()
                        If reader.NodeType = XmlNodeType.Element And reader.LocalName = "anyType" Then
                            FF.V_TabList.Add(reader.ReadString())
                        ElseIf reader.NodeType = XmlNodeType.Element And reader.LocalName = "centerSpritter" Then
                            Exit While
                        End If
                    End While
                End If

                ' The remaining single values are matched by element name wherever they appear, in
                ' any order.
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "centerSpritter" Then
                    FF.centerSpritter = reader.ReadString
                End If

                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "spritter" Then
                    FF.spritter = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "V_spritter" Then
                    FF.V_spritter = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "selectnode" Then
                    FF.selectnode = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "V_selectnode" Then
                    FF.V_selectnode = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "selectTab" Then
                    FF.selectTab = reader.ReadString
                End If

                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "V_selectTab" Then
                    FF.V_selectTab = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "FormWidth" Then
                    FF.FormWidth = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "FormHeight" Then
                    FF.FormHeight = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "FolderVisible" Then
                    FF.FolderVisible = reader.ReadString
                End If
                If reader.NodeType = XmlNodeType.Element And reader.LocalName = "FileVisible" Then
                    FF.FileVisible = reader.ReadString
                End If
            End While
            reader.Close() '閉じる
        Catch e As Exception
            FF = Nothing
            If reader IsNot Nothing Then reader.Close()
        End Try
        Return FF
    End Function

    ''' <summary>
    ''' Disposing the selected page removes it from the control; the last remaining tab is never
    ''' closed.
    ''' </summary>
    Private Sub V_TabClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V_TabClose.Click
        If V_TabControl.TabCount > 1 Then
            V_TabControl.SelectedTab.Dispose()
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Handler for the 一覧の表示 item that ConTextMenuInsert adds at run time, so it has no Handles
    ''' clause. On OK the list is reread from ApplicationList.xml and both menus are rebuilt; the
    ''' dialog is disposed either way.
    ''' </summary>
    Private Sub 一覧の表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim One As New 外部アプリ一覧
        One.contextclass = CONclass
        '使ったら破棄する
        If One.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            CONclass = XMLread_ConText()
            ConTextMenuInsert()
            ConTextMenuInsert1()
        End If
        One.Dispose()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same steps as 一覧の表示ToolStripMenuItem_Click, started from the fixed menu item.
    ''' </summary>
    Private Sub 外部アプリケーションの編集ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 外部アプリケーションの編集ToolStripMenuItem.Click
        Dim One As New 外部アプリ一覧
        One.contextclass = CONclass
        '使ったら破棄する
        If One.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            CONclass = XMLread_ConText()
            ConTextMenuInsert()
            ConTextMenuInsert1()
        End If
        One.Dispose()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Deserializes the external-application list from ApplicationList.xml beside the executable,
    ''' or returns Nothing when that file does not exist. The stream is closed in Finally, but a
    ''' deserialize error still reaches the caller.
    ''' </summary>
    Private Function XMLread_ConText() As ApplicationList()

        If File.Exists(Application.StartupPath & "\ApplicationList.xml") Then
            Dim ser As XmlSerializer = New XmlSerializer(GetType(ApplicationList()))
            Dim fs As FileStream = New FileStream(Application.StartupPath & "\ApplicationList.xml", FileMode.Open)
            Dim Applist() As ApplicationList
            '読み込んで逆シリアル化する
            Try
                Applist = CType(ser.Deserialize(fs), ApplicationList())
            Finally
                fs.Close()
            End Try
            Return Applist
        Else

            Return Nothing
        End If


    End Function
    ''' <summary>
    ''' Rebuilds the external-application submenu from CONclass: one item per entry, with its Tag
    ''' holding the program path for 外部アプリで開く, then a separator and the 一覧の表示 item. Clearing first
    ''' keeps repeated calls from duplicating items; with CONclass Nothing, only the separator and
    ''' 一覧の表示 remain.
    ''' </summary>
    Public Sub ConTextMenuInsert()
        ToolStripMenuItem1.DropDownItems.Clear()
        If CONclass IsNot Nothing Then
            For Each i As ApplicationList In CONclass
                Dim SubItem As New ToolStripMenuItem
                SubItem.Text = i.Name
                SubItem.Tag = i.Path
                AddHandler SubItem.Click, AddressOf 外部アプリで開く
                ToolStripMenuItem1.DropDownItems.Add(SubItem)

            Next
        End If
        Dim btnSeparator As New ToolStripSeparator()
        ToolStripMenuItem1.DropDownItems.Add(btnSeparator)
        Dim List As New ToolStripMenuItem

        List.Name = "一覧の表示"
        List.Text = "一覧の表示"
        AddHandler List.Click, AddressOf 一覧の表示ToolStripMenuItem_Click
        ToolStripMenuItem1.DropDownItems.Add(List)

    End Sub

    ''' <summary>
    ''' Starts the program named in the clicked item's Tag once for each selected row of the current
    ''' virtual tab, passing the row's FilePath through DoubleQuoted as the argument. A failure is
    ''' shown for that row, and the loop goes on.
    ''' </summary>
    Private Sub 外部アプリで開く(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim NowContext As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        Dim grid As LboxGrid = CType(Me.V_TabControl.SelectedTab.Controls(0), LboxGrid)
        For Each item As LboxGridRow In grid.SelectedRows
            Try
                Diagnostics.Process.Start(NowContext.Tag, DoubleQuoted(item.Cells("FilePath").Value.ToString))
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        Next

    End Sub
    ''' <summary>
    ''' Opens Windows Explorer with the /select, switch, one window per selected row, showing each
    ''' file's folder with the file highlighted.
    ''' </summary>
    Private Sub ファイルを含むフォルダを開く_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ファイルを含むフォルダを開く.Click
        Dim grid As LboxGrid = CType(Me.V_TabControl.SelectedTab.Controls(0), LboxGrid)
        For Each item As LboxGridRow In grid.SelectedRows
            Try
                Diagnostics.Process.Start("EXPLORER.EXE", "/select," & item.Cells("FilePath").Value.ToString)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try

        Next
    End Sub

    Private Sub 仮想フォルダの編集ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 仮想フォルダの編集ToolStripMenuItem.Click

        Dim vir As New 仮想フォルダ編集
        ' The dialog's result is not checked.
        vir.ShowDialog(Me)
        ' Sets may have been added or deleted in the dialog, so the switch menu is rebuilt.
        V_FolderChangeList()
        vir.Dispose()
    End Sub

    ''' <summary>
    ''' Unlike the edit command, the switch list is rebuilt only when the new-group dialog returns
    ''' OK.
    ''' </summary>
    Private Sub 仮想フォルダの追加_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 仮想フォルダ追加.Click
        Dim NEWGROUP As New 新規グループ作成
        If NEWGROUP.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            V_FolderChangeList()
        End If
        NEWGROUP.Dispose()
    End Sub

End Class
