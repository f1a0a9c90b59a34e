' Stand-in for the outside grid library "lightbox" (LboxGrid, LboxGridRow, LboxColumnType), which
' is not to be had here. It does the real work on a DataGridView, with only the members that the
' program calls.
Namespace Global.lightbox

    Public Enum LboxColumnType
        Text
        CheckBox
    End Enum

    ''' <summary>
    ''' The row type of LboxGrid: every row that the grid makes is one, through its RowTemplate.
    ''' </summary>
    Public Class LboxGridRow
        Inherits DataGridViewRow
    End Class

    ''' <summary>
    ''' A list grid: rows are added by AddRow, not by the user, so there is no new-row line at the
    ''' end and the last row is always the last one added. A click selects the whole row, which is
    ''' what the callers act on through SelectedRows.
    ''' </summary>
    Public Class LboxGrid
        Inherits DataGridView

        ' Connection settings and margins that designers set; nothing reads them.
        Public Property DbServer As String
        Public Property DbDatabase As String
        Public Property DbDriver As String
        Public Property DbUser As String
        Public Property DbPassword As String
        Public Property SizeTop As Integer
        Public Property SizeBottom As Integer
        Public Property SizeLeft As Integer
        Public Property SizeRight As Integer

        Public Sub New()
            MyBase.New()
            Me.RowTemplate = New LboxGridRow
            Me.AllowUserToAddRows = False
            Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End Sub

        Public Sub AddColumn(ByVal name As String, ByVal headerText As String, Optional ByVal type As LboxColumnType = LboxColumnType.Text)
            Dim column As DataGridViewColumn
            If type = LboxColumnType.CheckBox Then
                column = New DataGridViewCheckBoxColumn
            Else
                column = New DataGridViewTextBoxColumn
            End If
            column.Name = name
            column.HeaderText = headerText
            Me.Columns.Add(column)
        End Sub

        Public Sub AddRow()
            Me.Rows.Add()
        End Sub

        Public Function GetRowCount() As Integer
            Return Me.Rows.Count
        End Function

        ''' <summary>
        ''' The cell's text; "" for an empty cell. column is a column name or index.
        ''' </summary>
        Public Function GetColumnText(ByVal row As Integer, ByVal column As Object) As String
            Dim value As Object = Me.Rows(row).Cells(column).Value
            If value Is Nothing Then
                Return ""
            End If
            Return value.ToString
        End Function

        Public Sub SetColumnText(ByVal row As Integer, ByVal column As Object, ByVal text As String)
            Me.Rows(row).Cells(column).Value = text
        End Sub

        Public Sub SetColumnValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            Me.Rows(row).Cells(column).Value = value
        End Sub

    End Class

End Namespace
