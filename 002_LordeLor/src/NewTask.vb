''' <summary>
''' Asks for the text of a task in the main window's task list, for a new task or, with TaskText
''' set first, for editing one. After OK, TaskText holds the text.
''' </summary>
Public Class NewTask

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The task text, trimmed.
    ''' </summary>
    Public Property TaskText() As String
        Get
            Return txtTask.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtTask.Text = Value
            Me.Text = "Edit Task"
        End Set
    End Property

    Private Sub txtTask_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTask.TextChanged
        ' An empty task is not added.
        btnOK.Enabled = txtTask.Text.Trim <> ""
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
