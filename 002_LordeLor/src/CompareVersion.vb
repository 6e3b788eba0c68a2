''' <summary>
''' Window that shows the selected verses in another version. The main window makes one at start
''' and reuses it: it fills CompareText and CompText through LoadBibleText, sets CompVer and the
''' title, then shows it. Closing only hides it.
''' </summary>
Public Class CompareVersion

    ''' <summary>
    ''' The verses shown in CompareText, in display order. A field, because LoadBibleText takes it
    ''' ByRef.
    ''' </summary>
    Public CompText As Scriptures
    ''' <summary>
    ''' The short name of the version shown, e.g. "WEB".
    ''' </summary>
    Public CompVer As String = ""

    Sub New(ByVal displayFormat As DataAccess.Format)
        InitializeComponent()
        CompText = New Scriptures(displayFormat)
    End Sub

    Private Sub CompareVersion_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The user's close hides the window for the next comparison. Closing the main window or
        ' the program still ends it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
