''' <summary>
''' Small window beside the main window that shows one footnote of the text. The main window
''' puts the note's RTF in FootText and sets the title; PrepFootnotes reuses the window while it
''' is open and makes a new one once it has been closed.
''' </summary>
Public Class Footnotes

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub Footnotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, FootText.KeyDown
        ' Escape closes the note, as it would a dialog.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

End Class
