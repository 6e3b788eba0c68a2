Imports System.IO

''' <summary>
''' Shows the message from Minister Harlow, read from welcome.txt beside the program.
''' </summary>
Public Class Welcome

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub Welcome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim file As String = Path.Combine(New AppSettings().ExecutingDirectory, "welcome.txt")
        If IO.File.Exists(file) Then
            ' The text box breaks lines only at CR LF.
            txtMessage.Text = IO.File.ReadAllText(file).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End If
        txtMessage.Select(0, 0)
    End Sub

End Class
