Imports LordeLor.DataAccess

''' <summary>
''' Window beside the main window that shows what The Treasury of David (tod.cdb) says on the
''' verse at the caret. It covers the Psalms only. The main window calls ShowComments again each
''' time the caret moves while its showcommentary flag is set, also after this window was closed.
''' </summary>
Public Class Commentary

    Private m_db As SysDB
    Private m_lastKey As String = ""
    Private m_settings As New AppSettings

    Sub New()
        InitializeComponent()
        m_settings.LoadSettings()
    End Sub

    ''' <summary>
    ''' Shows the comment whose verse span covers sc, or the chapter's notes when no comment does.
    ''' Outside the Psalms it says that there is none. Nothing, or a closed window, is ignored.
    ''' </summary>
    Public Sub ShowComments(ByVal sc As Scripture)
        If Me.IsDisposed Or sc Is Nothing Then Return
        Try
            Dim key As String = sc.BookName & " " & sc.Chapter & ":" & sc.Verse
            ' A click on the same verse again does not read the file again.
            If key = m_lastKey Then Return

            If Not sc.BookName.StartsWith("Psalm", StringComparison.OrdinalIgnoreCase) Then
                m_lastKey = key
                Me.Text = VolumeName()
                ShowText(key, "The Treasury of David comments on the Psalms only.")
                Return
            End If

            If m_db Is Nothing Then
                m_db = New SysDB("tod", "Commentaries")
            End If

            ' SysDB reads a commentary reference as "book:chapter:verse" and always takes the
            ' Psalms; verse 0 gives the chapter's notes.
            Dim found As Scripture = m_db.GetScripture(sc.BookID & ":" & sc.Chapter & ":" & sc.Verse, "Commentaries")
            Dim header As String = "Psalm " & sc.Chapter & ":" & sc.Verse
            If found Is Nothing Then
                found = m_db.GetScripture(sc.BookID & ":" & sc.Chapter & ":0", "Commentaries")
                header = "Psalm " & sc.Chapter & " (Chapter Notes)"
            End If

            m_lastKey = key
            Me.Text = VolumeName() & " - " & key
            If found Is Nothing Then
                ShowText(header, "There are no comments on this verse.")
            Else
                ' The comments are stored as RTF text, as the reading pane shows them.
                ShowRtf(header, found.ScriptureText)
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "Commentary.ShowComments()")
            ef.ShowDialog()
        End Try
    End Sub

    Private Function VolumeName() As String
        If m_db Is Nothing OrElse m_db.GetDDX Is Nothing Then Return "The Treasury of David"
        Return m_db.GetDDX.FullName
    End Function

    Private Sub ShowText(ByVal header As String, ByVal text As String)
        ShowRtf(header, text.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}"))
    End Sub

    ''' <summary>
    ''' Writes the header in bold above the body, in the reading pane's font.
    ''' </summary>
    Private Sub ShowRtf(ByVal header As String, ByVal body As String)
        ' RTF \fs counts half-points.
        CommentText.Rtf = "{\rtf1\ansi{\fonttbl{\f0\fnil\fcharset0 " & m_settings.ScriptureFont & ";}}\f0\fs" & (m_settings.ScriptureSize * 2).ToString & _
            " {\b " & header.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}") & "}\par\par " & body & "\par}"
        CommentText.Select(0, 0)
    End Sub

    Private Sub Commentary_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If m_db IsNot Nothing Then
            m_db.CloseConnection()
            m_db = Nothing
        End If
    End Sub

End Class
