Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test on one UI thread, as the program runs (My.Forms keeps its default instances per
''' thread), with the main window over a database made by MDB_CRTDATABASE in the output folder.
''' </summary>
Public Module Harness

    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread
    Private ReadOnly scratches As New List(Of String)

    Public Sub OnUI(ByVal body As Action)
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each a As Action In work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
        End If
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             For Each d As String In scratches
                                 Directory.Delete(d, True)
                             Next
                             scratches.Clear()
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' The main window, as My.Forms makes it, shown over a new database (or, with fresh False,
    ''' over the database and layout that the last window left); closed afterwards.
    ''' </summary>
    Public Sub WithWindow(ByVal body As Action(Of Explorer1), Optional ByVal fresh As Boolean = True)
        OnUI(Sub()
                 Dim w As Explorer1 = Global.Zenvalin.My.MyProject.Forms.Explorer1
                 If fresh Then
                     RemoveData()
                     Assert.True(w.MDB_CRTDATABASE(Application.StartupPath & "\Zenvalin.mdb"))
                 End If
                 w.Show()
                 Try
                     body(w)
                 Finally
                     If Not w.IsDisposed Then w.Close()
                 End Try
             End Sub)
    End Sub

    ''' <summary>
    ''' Removes the database and the XML files that the program keeps beside it.
    ''' </summary>
    Public Sub RemoveData()
        For Each f As String In Directory.GetFiles(Application.StartupPath, "*.xml").Concat(Directory.GetFiles(Application.StartupPath, "Zenvalin.mdb*"))
            File.Delete(f)
        Next
    End Sub

    ''' <summary>
    ''' Runs body; each modal dialog that opens meanwhile goes, in turn, to the next handler. Returns
    ''' what each dialog said: a message box's text, or a form's caption. A dialog beyond the
    ''' handlers is cancelled and fails the test.
    ''' </summary>
    Public Function Dialogs(ByVal body As Action, ByVal ParamArray handlers() As Action(Of Form)) As List(Of String)
        Dim said As New List(Of String)
        Dim last As Form = Nothing
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If top Is Nothing OrElse top Is last Then Return
                                   last = top
                                   Dim text As FieldInfo = top.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   said.Add(If(text Is Nothing, top.Text, CStr(text.GetValue(top))))
                                   If said.Count > handlers.Length Then
                                       top.DialogResult = DialogResult.Cancel
                                   Else
                                       ' Posted, so that the timer ticks again for a dialog that the handler opens.
                                       top.BeginInvoke(handlers(said.Count - 1), top)
                                   End If
                               End Sub
        timer.Start()
        Try
            body()
        Finally
            timer.Dispose()
        End Try
        Assert.Equal(handlers.Length, said.Count)
        Return said
    End Function

    ''' <summary>
    ''' A dialog handler that closes the dialog with the given answer.
    ''' </summary>
    Public Function Answer(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>
    ''' Calls a handler of the window that only a mouse or a drag raises.
    ''' </summary>
    Public Sub Raise(ByVal target As Object, ByVal handler As String, ByVal e As EventArgs, Optional ByVal sender As Object = Nothing)
        target.GetType.GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {sender, e})
    End Sub

    ''' <summary>
    ''' A new folder in the system's temp folder with the given entries, each file holding its own
    ''' name; a name ending in / is a folder. It is removed after the test.
    ''' </summary>
    Public Function Scratch(ByVal ParamArray entries() As String) As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "zv" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(root)
        scratches.Add(root)
        For Each entry As String In entries
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(root, entry)))
            If Not entry.EndsWith("/") Then
                File.WriteAllText(Path.Combine(root, entry), entry)
            End If
        Next
        Return root
    End Function

    ''' <summary>
    ''' The left tree's node of a real folder, reached by expanding the tree down to it.
    ''' </summary>
    Public Function RealNode(ByVal w As Explorer1, ByVal folder As String) As TreeNode
        Dim node As TreeNode = w.TreeView.Nodes(0).Nodes(0)
        For Each part As String In folder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
        Next
        Return node
    End Function

    ''' <summary>
    ''' The virtual tree's node at a tree path such as "Zenvalin\A".
    ''' </summary>
    Public Function VNode(ByVal w As Explorer1, ByVal fullPath As String) As TreeNode
        Return AllNodes(w.V_TreeView.Nodes).First(Function(n) n.FullPath = fullPath)
    End Function

    Private Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>
    ''' A left click on a node of either tree, as the mouse gives it.
    ''' </summary>
    Public Sub Click(ByVal w As Explorer1, ByVal node As TreeNode)
        Dim handler As String = If(node.TreeView Is w.TreeView, "TreeView_NodeMouseClick", "V_TreeView_NodeMouseClick")
        Raise(w, handler, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0), node.TreeView)
    End Sub

    Public Function LeftGrid(ByVal w As Explorer1) As lightbox.LboxGrid
        Return CType(w.TabControl.SelectedTab.Controls(0), lightbox.LboxGrid)
    End Function

    Public Function RightGrid(ByVal w As Explorer1) As lightbox.LboxGrid
        Return CType(w.V_TabControl.SelectedTab.Controls(0), lightbox.LboxGrid)
    End Function

    ''' <summary>
    ''' A column's text in every row of a grid.
    ''' </summary>
    Public Function Texts(ByVal grid As lightbox.LboxGrid, ByVal column As String) As List(Of String)
        Return Enumerable.Range(0, grid.GetRowCount).Select(Function(i) grid.GetColumnText(i, column)).ToList
    End Function

    ''' <summary>
    ''' Selects the rows whose FileName is one of names, as clicks do: the first a plain click on
    ''' its name, the others with Ctrl.
    ''' </summary>
    Public Sub SelectRows(ByVal grid As lightbox.LboxGrid, ByVal ParamArray names() As String)
        Dim rows As List(Of Integer) = names.Select(Function(n) Texts(grid, "FileName").IndexOf(n)).ToList
        grid.CurrentCell = grid("FileName", rows(0))
        For Each row As Integer In rows.Skip(1)
            grid.Rows(row).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' A column of every row that sql selects from the program's database, through DbAccess.
    ''' </summary>
    Public Function Column(ByVal sql As String, ByVal name As String) As List(Of String)
        Dim db As New DbAccess(Application.StartupPath & "\Zenvalin.mdb")
        Dim values As New List(Of String)
        Assert.True(db.Connect())
        Assert.True(db.Query(sql), db.myError)
        While db.Read()
            values.Add(db.GetValue(name))
        End While
        db.Close()
        Return values
    End Function

    ''' <summary>
    ''' Runs statements on the program's database through DbAccess.
    ''' </summary>
    Public Sub Execute(ByVal ParamArray statements() As String)
        Dim db As New DbAccess(Application.StartupPath & "\Zenvalin.mdb")
        Assert.True(db.Connect())
        For Each sql As String In statements
            Assert.True(db.Execute(sql) >= 0, db.myError)
        Next
        db.Close()
    End Sub

End Module
