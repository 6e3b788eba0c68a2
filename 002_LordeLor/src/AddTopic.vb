''' <summary>
''' Asks for the name of a new topic. After OK, NewTopic holds it; the callers trim it, check that
''' it is new and insert it.
''' </summary>
Public Class AddTopic

    Sub New()
        InitializeComponent()
    End Sub

    Public Property NewTopic() As String
        Get
            Return txtTopic.Text
        End Get
        Set(ByVal Value As String)
            txtTopic.Text = Value
        End Set
    End Property

    Private Sub txtTopic_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTopic.TextChanged
        ' A blank name can't be a topic.
        btnOK.Enabled = txtTopic.Text.Trim <> ""
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
