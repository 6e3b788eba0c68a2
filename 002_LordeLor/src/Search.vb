''' <summary>
''' Dialog whose label names the kind of text given in TextType when it loads, and which closes with
''' OK when its OK button is clicked.
''' </summary>
Public Class Search
    Private m_type As String

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Search_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TextType must be set before the form loads, because the label is built only here.
        Me.Label1.Text = "Select the " & m_type & " you want to search:"
    End Sub

    Public Property TextType() As String
        Get
            Return m_type
        End Get
        Set(ByVal Value As String)
            m_type = Value
        End Set
    End Property
End Class
