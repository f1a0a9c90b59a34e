''' <summary>
''' Fixed dialog with a marquee progress bar and a cancel button.
''' </summary>
Public Class ProgressDialog

    ''' <summary>
    ''' True once キャンセル is clicked; the callers read it between rows.
    ''' </summary>
    Public canceled As Boolean

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    'キャプション
    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The label text. While the dialog is shown, setting it lets the dialog repaint and take the
    ''' click on キャンセル, since the callers fill their lists on the UI thread.
    ''' </summary>
    Public Property Message() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            Label1.Text = value
            If Me.Visible Then
                Application.DoEvents()
            End If
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return ProgressBar1.Minimum
        End Get
        Set(ByVal value As Integer)
            ProgressBar1.Minimum = value
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return ProgressBar1.Maximum
        End Get
        Set(ByVal value As Integer)
            ProgressBar1.Maximum = value
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal value As Integer)
            ProgressBar1.Value = value
        End Set
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        canceled = True
    End Sub
End Class
