''' <summary>
''' Job 16: the progress dialog while a long list fills, and its cancel.
''' </summary>
Public Class ProgressTests

    ''' <summary>
    ''' Runs body with a timer that, each time it ticks over a shown ProgressDialog, records what it
    ''' says and, with cancel, clicks its キャンセル.
    ''' </summary>
    Private Shared Function Watch(ByVal body As Action, ByVal cancel As Boolean) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Windows.Forms.Timer With {.Interval = 1}
        AddHandler timer.Tick, Sub()
                                   For Each p As ProgressDialog In Application.OpenForms.OfType(Of ProgressDialog).Where(Function(f) f.Visible)
                                       seen.Add(p.Title & " " & p.Message)
                                       If cancel Then p.Button1.PerformClick()
                                   Next
                               End Sub
        timer.Start()
        body()
        timer.Dispose()
        Return seen
    End Function

    <Fact>
    Public Sub AVirtualListOfMoreThan150FilesFillsCompletelyWithFoldersFirst()
        WithWindow(Sub(w)
                       Dim rows As New List(Of String) From {
                           "insert into [FolderList] values ('A', '', 'A1', 'Zenvalin\A')",
                           "insert into [FolderList] values ('B', '', 'B1', 'Zenvalin\B')"}
                       For i As Integer = 1 To 160
                           rows.Add("insert into [FileList] ([FileName], [FileAddress], [FolderID]) values ('f" & i & "', '/nowhere/f" & i & "', '')")
                       Next
                       Execute(rows.ToArray)
                       Dim seen As List(Of String) = Nothing
                       ' No error is shown on the way.
                       Dialogs(Sub() seen = Watch(Sub() w.V_再表示.PerformClick(), False))
                       Dim names As List(Of String) = Texts(RightGrid(w), "FileName")
                       Assert.Equal(162, names.Count)
                       Assert.Equal({"A", "B", "f1"}, names.Take(3))
                       Assert.Equal("f160", names.Last)
                       ' The count is of all the rows, folders as well as files.
                       Assert.Contains(seen, Function(s) s.StartsWith("表示中．．． 162件中　"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CancellingStopsARealListPartWay()
        WithWindow(Sub(w)
                       Dim root As String = Scratch(Enumerable.Range(1, 210).Select(Function(i) "f" & i).ToArray)
                       Dim seen As List(Of String) = Watch(Sub() Click(w, RealNode(w, root)), True)
                       Assert.NotEmpty(seen)
                       Assert.InRange(LeftGrid(w).GetRowCount, 0, 209)
                   End Sub)
    End Sub

End Class
