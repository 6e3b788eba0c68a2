Public Class copyright

  Public CopyrightText As String

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Me.DialogResult = DialogResult.OK
  End Sub

  Private Sub copyright_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    RichTextBox1.Rtf = "{" + Chr(&H5C) + "rtf1" + Chr(&H5C) + "ansi" + Chr(&H5C) + " " + CopyrightText + "}"

  End Sub

  Private Sub RichTextBox1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked

    If e.LinkText.IndexOf("@"c) >= 0 And e.LinkText.IndexOf("://") < 0 And Not e.LinkText.StartsWith("www.") Then
      System.Diagnostics.Process.Start("xdg-open", If(e.LinkText.StartsWith("mailto:"), "", "mailto:") + e.LinkText)
    ElseIf e.LinkText.StartsWith("http://") Or e.LinkText.StartsWith("https://") Then
      System.Diagnostics.Process.Start("xdg-open", e.LinkText)
    ElseIf e.LinkText.StartsWith("www.") Then
      System.Diagnostics.Process.Start("xdg-open", "http://" + e.LinkText)
    End If

  End Sub

End Class
