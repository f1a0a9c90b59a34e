' Drives a two-pane file browser: a real folder tree with tabbed file grids, and a second "V_"
' tree whose folders and files live in database tables. Menu handlers act on the selected grid
' rows. They open the containing folder, show file properties, start external programs, or insert
' the files into the file table on one db connection. Search results and Redisplay refill the
' grids and the tree. While they do, load_flg is False, and the splitter handlers ignore events.
' MainClass.Main writes tree expansion, open tabs, splitter positions and window size as FormInfo
' XML.
Imports System.IO
Imports lightbox
Imports System.Xml.Serialization
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives whatever TreeView_ItemDrag's DoDragDrop returns; typed Object, so any value fits.
    ''' </summary>
    Public copyNode As Object

    ''' <summary>
    ''' SplitterDistance saved when the file list is hidden and put back when it is shown again;
    ''' meaningful only after the list has been hidden once.
    ''' </summary>
    Public splitlocation As Integer
    ''' <summary>
    ''' Splitter3's X saved at the same moment as splitlocation and restored as its SplitPosition.
    ''' </summary>
    Public split3X As Integer



    ''' <summary>
    ''' Searches only the selected folder itself: the subfolder box is cleared before the dialog
    ''' opens, though the user may tick it again.
    ''' </summary>
    Private Sub このフォルダを検索ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このフォルダを検索ToolStripMenuItem.Click
        Dim S As New 検索
        S.検索場所.Text = GetPathFromNode(TreeView.SelectedNode)
        S.サブフォルダ.Checked = False
        If S.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The third argument is FindInFiles' ignoreCase, so False makes the text match
            ' case-sensitive; folder, text, subfolder option and name patterns all come from the
            ' dialog's fields.
            Dim A As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
            My.Computer.FileSystem.FindInFiles(S._SFiled, S._InText, False, S._Subfolder, S._SFileName)
            Search_List(A)

        End If

        ' Runs whether or not OK was pressed; a form closed after ShowDialog is only hidden, so
        ' Dispose is what frees it.
        S.Dispose()

    End Sub

    ''' <summary>
    ''' Same search as the handler above, but the subfolder box keeps the dialog's own setting, so
    ''' the search can descend.
    ''' </summary>
    Private Sub 以下のフォルダを検索ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 以下のフォルダを検索ToolStripMenuItem.Click
        Dim S As New 検索
        S.検索場所.Text = GetPathFromNode(TreeView.SelectedNode)
        If S.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim A As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
            My.Computer.FileSystem.FindInFiles(S._SFiled, S._InText, False, S._Subfolder, S._SFileName)
            Search_List(A)
        End If

        S.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the search-result tab with one row per found file. load_flg stays False while rows are
    ''' added. If any file cannot be read, for example because it was removed after the search,
    ''' listing stops at that row.
    ''' </summary>
    Private Sub Search_List(ByVal file As System.Collections.ObjectModel.ReadOnlyCollection(Of String))
        ' The grid comes from the 検索結果 tab; its rows are cleared next, so each search replaces the
        ' previous results instead of appending.
        Dim grid As LboxGrid = Load_Add_List(Me.TabControl, "検索結果", "", "", False)
        Try
            load_flg = False
            grid.Rows.Clear()
            Me.TabControl.SelectedTab.Text = "検索結果"
            ' No is the index of the row just added: the grid starts empty and AddRow appends, so
            ' the third file lands in row 2.
            Dim No As Integer = 0
            For Each str As String In file
                grid.AddRow()
                grid.SetColumnText(No, "FileName", System.IO.Path.GetFileName(str))
                grid.SetColumnText(No, "FilePath", str)
                ' FileInfo.Length throws if the file no longer exists, which ends the loop in the
                ' Catch below.
                Dim cfi As New System.IO.FileInfo(str)
                grid.SetColumnText(No, "Size", cfi.Length.ToString & " バイト")
                grid.SetColumnText(No, "Extention", System.IO.Path.GetExtension(str))
                grid.SetColumnText(No, "UpDate", System.IO.File.GetLastWriteTime(str).ToString)
                ' Gives search rows the same context menu as folder listings, so open, properties,
                ' external app and register work on them too.
                grid.Rows(No).ContextMenuStrip = GridMenuStrip
                No += 1
            Next
            load_flg = True
        Catch ex As Exception
            ' Restores load_flg on failure as well, otherwise the splitter handlers would stay
            ' disabled.
            load_flg = True
        End Try

    End Sub

    Private Sub 再表示_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 再表示.Click
        Redisplay()
    End Sub

    Private Sub TreeView_ItemDrag(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.ItemDragEventArgs)
        Dim tv As System.Windows.Forms.TreeView

        'Cast the sender to a TreeView.
        tv = CType(sender, System.Windows.Forms.TreeView)

        'Select the node the user is dragging.
        tv.SelectedNode = CType(e.Item, System.Windows.Forms.TreeNode)
        tv.Focus()

        'Begin dragging the node.
        ' DoDragDrop blocks until the drop ends and returns the DragDropEffects that were
        ' performed, not the node. copyNode therefore receives that effect value, which is None if
        ' the drag was cancelled.
        copyNode = tv.DoDragDrop(e.Item, DragDropEffects.All)

    End Sub

    ''' <summary>
    ''' Rebuilds the folder tree, reopens the nodes that were expanded, then refills the selected
    ''' tab for the node its tooltip names, or for clickNode when one is given.
    ''' </summary>
    Private Sub Redisplay(Optional ByVal clickNode As TreeNodeEx = Nothing)
        ' ToArray copies the remembered paths first because ExpandNode is cleared before the nodes
        ' are expanded again.
        Dim exp() As Object = ExpandNode.ToArray
        ExpandNode.Clear()
        ' Keeps the splitter handlers idle while the tree and grid are rebuilt; set back to True
        ' at the end.
        load_flg = False
        RefreshTreeView()

        For Each d As Object In exp
            ' Each remembered path is looked up again in the new tree and expanded in the order it
            ' was stored.
            SelectNode(CStr(d), TreeView).Expand()
        Next
        ' The selected tab's ToolTipText holds the path its listing was made from, so it locates
        ' the node to redisplay.
        Dim node As TreeNodeEx = CType(SelectNode(TabControl.SelectedTab.ToolTipText, TreeView), TreeNodeEx)

        If Not clickNode Is Nothing Then
            node = clickNode
        End If

        Dim grid As Object = TabControl.SelectedTab.Controls.Item(0)

        ' A node without a parent is a tree root; for it the tab shows the drive list instead of a
        ' folder listing.
        If node.Parent Is Nothing Then
            TabControl.SelectedTab.Text = node.Text
            Drive_List(Nothing)
        Else
            New_F_list(CType(grid, LboxGrid), GetPathFromNode(node), node.Text)

        End If
        load_flg = True

    End Sub

    Private Sub ファイル一覧の表示_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ファイル一覧の表示.Click
        ' Layout is suspended so the visibility, splitter and dock changes are laid out once at
        ' ResumeLayout.
        Me.SuspendLayout()
        ファイル一覧の表示.Checked = Not ファイル一覧の表示.Checked
        ' Keeps the menu item's check mark in step with the toolbar button's.
        Me.ファイル一覧ToolStripMenuItem.Checked = Not Me.ファイル一覧ToolStripMenuItem.Checked
        Me.TabControl.Visible = ファイル一覧の表示.Checked
        登録.Visible = TabControl.Visible
        TabClose.Visible = TabControl.Visible
        全て登録.Visible = TabControl.Visible
        Splitter3.Visible = TabControl.Visible
        If TabControl.Visible = True Then
            ' Showing the list: restore the splitter positions saved when it was hidden.
            SplitContainer.SplitterDistance = splitlocation
            Splitter3.SplitPosition = split3X
            TreeView.Dock = DockStyle.Left

        Else
            ' Hiding the list: save both positions before they are overwritten below.
            splitlocation = SplitContainer.SplitterDistance
            split3X = Splitter3.Location.X

            ' Collapses the right pane to Splitter3's X plus 2, the same limit SplitterMoving
            ' enforces, and lets the tree fill it.
            SplitContainer.SplitterDistance = Splitter3.Location.X + 2
            TreeView.Dock = DockStyle.Fill
        End If
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Delegates to the toolbar button, so both check marks and the layout are changed in one
    ''' place.
    ''' </summary>
    Private Sub ファイル一覧ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ファイル一覧ToolStripMenuItem.Click
        ファイル一覧の表示.PerformClick()
    End Sub


    ''' <summary>
    ''' Inserts each selected file into the file table, under the folder whose ID is the Tag of the
    ''' selected virtual tab; a folder row is registered with its whole tree, as 登録 does. All
    ''' inserts share one connection, and the virtual pane is redisplayed after it closes.
    ''' </summary>
    Private Sub 登録ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 登録ToolStripMenuItem.Click
        ' One connection serves every insert and folder registration in the loop and is closed
        ' only after it.
        db.Connect()
        Dim sql As String = ""
        Dim grid As LboxGrid = CType(Me.TabControl.SelectedTab.Controls.Item(0), LboxGrid)
        For Each d As DataGridViewRow In grid.SelectedRows
            ' The grid marks folders with "<DIR>" in the Extention column; those go to
            ' FolderRegistration instead of a single insert.
            If grid.GetColumnText(d.Index, "Extention") <> "<DIR>" Then
                ' FolderID is the Tag of the selected virtual tab, written as a quoted string.
                sql = "insert into " & Bracketed(Table.File) & " ([FileName],[FileAddress],[FolderID]) values ( " & _
                   SingleQuoted(grid.GetColumnText(d.Index, "FileName")) & "," & _
                   SingleQuoted(grid.GetColumnText(d.Index, "FilePath")) & "," & SingleQuoted(CStr(V_TabControl.SelectedTab.Tag)) & ")"
                db.Execute(sql)
                ' Echoes each statement to the console as it is executed.
                Console.WriteLine(sql)
            Else
                FolderRegistration(grid.GetColumnText(d.Index, "FilePath"))
            End If
        Next
        db.Close()
        ' Redisplayed after Close, so the virtual pane reads the new rows on its own access.
        V_Redisplay(Nothing)
    End Sub

    Private Sub ファイルを含むフォルダを開く1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ファイルを含むフォルダを開く1.Click
        Dim grid As LboxGrid = CType(TabControl.SelectedTab.Controls.Item(0), LboxGrid)
        For Each d As LboxGridRow In grid.SelectedRows
            Try
                ' Explorer's "/select," switch opens the containing folder with the file
                ' highlighted, one window per selected row; an error on one row is shown and the
                ' loop goes on.
                System.Diagnostics.Process.Start("EXPLORER.EXE", "/select," + d.Cells("FilePath").Value.ToString)
            Catch ex As Exception
                'エラーが発生した場合はメッセージを表示する
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

            End Try

        Next
    End Sub

    Private Sub プロパティ1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles プロパティ1.Click
        Dim grid As LboxGrid = CType(TabControl.SelectedTab.Controls.Item(0), LboxGrid)
        For Each d As LboxGridRow In grid.SelectedRows
            Try
                ' Shows the properties dialog for each selected path in turn; a failure on one row
                ' is reported and the next row is still tried.
                Call GarraDor.Tips.ShowFilePropertiesDialog.PropertiesDialog.Main(CStr(d.Cells("FilePath").Value))
            Catch ex As Exception
                'エラーが発生した場合はメッセージを表示する
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the 外部アプリで開く1 submenu from CONclass; clearing first keeps repeated calls from
    ''' duplicating items. When CONclass is Nothing, only the separator and 一覧の表示 remain.
    ''' </summary>
    Public Sub ConTextMenuInsert1()

        Dim I As ApplicationList
        Dim ToolItem As ToolStripMenuItem
        Dim item1 As ToolStripSeparator
        Dim 項目1 As ToolStripMenuItem

        Me.外部アプリで開く1.DropDownItems.Clear()
        If CONclass IsNot Nothing Then
            For Each I In CONclass
                ToolItem = New ToolStripMenuItem
                ToolItem.Text = I.Name
                ' The Tag carries the program path that 外部アプリ starts when the item is clicked.
                ToolItem.Tag = I.Path
                AddHandler ToolItem.Click, AddressOf 外部アプリ
                Me.外部アプリで開く1.DropDownItems.Add(ToolItem)

            Next
        End If
        item1 = New ToolStripSeparator
        外部アプリで開く1.DropDownItems.Add(item1)

        項目1 = New ToolStripMenuItem
        項目1.Name = "一覧の表示"
        項目1.Text = "一覧の表示"
        ' The last item always opens the list of registered applications, after the separator.
        AddHandler 項目1.Click, AddressOf 一覧の表示ToolStripMenuItem_Click

        外部アプリで開く1.DropDownItems.Add(項目1)
    End Sub
    ''' <summary>
    ''' Starts the program stored in the clicked item's Tag, passing each selected row's FilePath, in
    ''' double quotes, as its argument.
    ''' </summary>
    Private Sub 外部アプリ(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim grid As LboxGrid = CType(TabControl.SelectedTab.Controls.Item(0), LboxGrid)
        For Each d As LboxGridRow In grid.SelectedRows
            If d.Cells("Extention").Value.ToString <> "<DIR>" Then

            End If
            Try
                ' Quoted, as 外部アプリで開く does, so that a path with spaces stays one argument.
                System.Diagnostics.Process.Start(CStr(item.Tag), DoubleQuoted(d.Cells("FilePath").Value.ToString))
            Catch ex As Exception
                'エラーが発生した場合はメッセージを表示する
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Refuses a move that would put the main splitter left of Splitter3. For example, with
    ''' Splitter3 at X = 200 and the list visible, 201 is cancelled and 202 allowed.
    ''' </summary>
    Private Sub SplitContainer_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer.SplitterMoving
        ' During a rebuild no limit is applied.
        If load_flg = False Then Exit Sub

        If (Splitter3.Location.X + 2) > e.SplitX And TabControl.Visible = True Then
            e.Cancel = True

        Else
            ' With the list hidden, the tree may not be narrowed below its own minimum width.
            If TabControl.Visible = False And TreeView.MinimumSize.Width > e.SplitX Then
                e.Cancel = True
            End If
        End If


    End Sub


    ''' <summary>
    ''' If the splitter still ended left of the limit, it is snapped back to Splitter3's
    ''' SplitPosition.
    ''' </summary>
    Private Sub SplitContainer_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer.SplitterMoved
        If load_flg = False Then Exit Sub

        If (Splitter3.Location.X + 2) > e.SplitX And TabControl.Visible = True Then
            SplitContainer.SplitterDistance = Splitter3.SplitPosition
        End If

        SplitContainer.Refresh()

    End Sub

    ''' <summary>
    ''' Returns a folder name not yet used under ParentsID. With "Docs" and "Docs(1)" taken, it
    ''' tries "Docs(1)", then "Docs(2)", and returns "Docs(2)"; a free name is returned unchanged.
    ''' </summary>
    Private Function FolderReName(ByVal oldname As String, ByVal ParentsID As String) As String

        Dim sql As String = "select *  from " & Bracketed(Table.Folder) & " where [ParentsFolder] = " & SingleQuoted(ParentsID) & " and [FolderName] = " & SingleQuoted(oldname)

        ' QueryAndRead returns False when the query yields no row, meaning the name is free.
        If db.QueryAndRead(sql) = False Then
            Return oldname
        End If
        Dim s As Boolean = True
        Dim NewF As String = ""
        Dim ic As Integer = 1
        While s = True
            NewF = oldname & "(" & CStr(ic) & ")"
            sql = "select *  from  " & Bracketed(Table.Folder) & " where [ParentsFolder] = " & SingleQuoted(ParentsID) & " and [FolderName] = " & SingleQuoted(NewF)

            If db.QueryAndRead(sql) = False Then
                s = False
            End If
            ' ic advances after every try, so the counter tried next is always one past the last
            ' taken name.
            ic += 1
        End While
        Return NewF
    End Function

    ''' <summary>
    ''' Each drive kind maps to a fixed integer; the values are not in declaration order, so refer
    ''' to them by name.
    ''' </summary>
    Private Enum TreeIcon As Integer
        Info = 6
        FDD = 3
        HDD = 4
        CDROM = 2
        Network = 5
        MyComputer = 7
    End Enum

End Class

Class MainClass

    Public Shared Sub Main()
        ' The settings file sits in the program folder and is named after Table.TopName;
        ' FileMode.Create below overwrites it each time.
        Dim FileName As String = Application.StartupPath & "\" & Explorer1.Table.TopName & ".xml"

        Dim FI As New FormInfo
        FI.ExpNode.AddRange(Explorer1.ExpandNode)
        FI.V_ExpNode.AddRange(Explorer1.V_ExpandNode)

        For Each tabP As TabPage In Explorer1.TabControl.TabPages
            ' Only file tabs with a path in ToolTipText are saved, which leaves out tabs such as
            ' search results; every virtual tab is saved.
            If tabP.ToolTipText <> "" Then
                FI.TabList.Add(tabP.ToolTipText)

            End If
        Next
        For Each tabP As TabPage In Explorer1.V_TabControl.TabPages
            FI.V_TabList.Add(tabP.ToolTipText)
        Next


        FI.centerSpritter = Explorer1.SplitContainer.SplitterDistance
        ' Splitter3's X position is saved here, while ファイル一覧の表示 restores it through SplitPosition.
        FI.spritter = Explorer1.Splitter3.Location.X
        FI.V_spritter = Explorer1.Splitter5.Location.X
        ' Both trees need a selected node here, since FullPath is read straight from SelectedNode.
        FI.selectnode = Explorer1.TreeView.SelectedNode.FullPath
        FI.V_selectnode = Explorer1.V_TreeView.SelectedNode.FullPath
        FI.selectTab = Explorer1.TabControl.SelectedIndex
        FI.V_selectTab = Explorer1.V_TabControl.SelectedIndex
        FI.FormWidth = Explorer1.Width
        FI.FormHeight = Explorer1.Height
        FI.FolderVisible = Explorer1.FoldersToolStripButton.Checked
        FI.FileVisible = Explorer1.ファイル一覧の表示.Checked

        Dim serializer As New XmlSerializer(GetType(FormInfo))
        Dim st As New FileStream(FileName, FileMode.Create)

        ' XmlSerializer writes FormInfo's public fields as elements named after them.
        serializer.Serialize(st, FI)
        st.Close()
    End Sub

End Class

''' <summary>
''' Plain field holder for the saved window state; renaming a field changes the element names in the
''' XML file.
''' </summary>
Public Class FormInfo
    Public ExpNode As New ArrayList
    Public V_ExpNode As New ArrayList
    Public TabList As New ArrayList
    Public V_TabList As New ArrayList
    Public centerSpritter As Integer
    Public spritter As Integer
    Public V_spritter As Integer
    Public selectnode As String
    Public V_selectnode As String
    Public selectTab As Integer
    Public V_selectTab As Integer
    Public FormWidth As Integer
    Public FormHeight As Integer
    Public FolderVisible As Boolean
    Public FileVisible As Boolean


End Class
''' <summary>
''' Tree node whose Tag is a string and whose SubFoldersAdded flag starts False, recording whether
''' child folders have been loaded.
''' </summary>
Public Class TreeNodeEx
    Inherits System.Windows.Forms.TreeNode
    Public Sub New(ByVal text As String, Optional ByVal Tag As String = "")
        MyBase.New(text)
        Me.Tag = Tag
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.isSubFoldersAdded = False
    End Sub

    Public Property SubFoldersAdded() As Boolean
        Get
            Return Me.isSubFoldersAdded
        End Get
        Set(ByVal Value As Boolean)
            Me.isSubFoldersAdded = Value
        End Set
    End Property
    Private isSubFoldersAdded As Boolean
End Class

''' <summary>
''' Holds table names: TopName names the settings file, and Folder and File are the tables used in
''' the SQL above.
''' </summary>
Public Class TableName

    Public TopName As String
    Public Folder As String
    Public File As String

End Class

Public Class Form1

End Class

Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        ''' <summary>
        ''' Created lazily on first use of ResourceManager and then reused.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' Resources are looked up under the base name "Zenvalin.Resources" in this
                    ' assembly.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zenvalin.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースに対し、
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Nothing means lookups use the current thread's UI culture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property GoToParentFolderHS() As System.Drawing.Bitmap
            Get
                ' The bitmap is fetched by key for the chosen culture and cast to Bitmap.
                Dim obj As Object = ResourceManager.GetObject("GoToParentFolderHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UP", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the shared instance so its members lock on access from several
        ''' threads.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings 自動保存機能"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Saves only when the application is set to save settings on exit.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   ' Double-checked locking attaches the Shutdown handler once, even if Default is
                   ' first read from several threads.
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Zenvalin.My.MySettings
            Get
                ' My.Settings always returns the single shared Default instance.
                Return Global.Zenvalin.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
