Imports System.Reflection

''' <summary>
''' Copying passages and searching, through the main window's controls and menus.
''' </summary>
Public Class CopySearchTests

    <Fact>
    Public Sub CopyPutsThePassageOnTheClipboardInTheChosenFormat()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 Using d As New Dialogs()
                     cp.CopyFormat.Text = "Reference Format"
                     cp.AbbrBookNames.Checked = True
                     Copy(cp, "Ps 23:1-2")
                     Assert.Equal("(Ps 23:1 KJV) The LORD is my shepherd; I shall not want." & vbCrLf &
                                  "(Ps 23:2 KJV) He maketh me to lie down in green pastures: he leadeth me beside the still waters.", Clipboard.GetText())
                     cp.CopyFormat.Text = "Paragraph Format"
                     cp.AbbrBookNames.Checked = False
                     cp.VerseNumbers.Checked = True
                     cp.ParaRefAtEnd.Checked = True
                     Copy(cp, "Psalm 23:1-2")
                     Assert.Equal("The LORD is my shepherd; I shall not want. (2) He maketh me to lie down in green pastures: he leadeth me beside the still waters.  (Psalm 23:1-2 KJV)", Clipboard.GetText())
                     cp.CopyFormat.Text = "Separate Line"
                     cp.SepLineNum.Text = "1"
                     Copy(cp, "John 3:16-17")
                     Assert.StartsWith("John 3:16 KJV" & vbCrLf & "For God so loved the world", Clipboard.GetText())
                     Assert.Contains("everlasting life." & vbCrLf & vbCrLf & "John 3:17 KJV" & vbCrLf & "For God sent not", Clipboard.GetText())
                     ' The copied passage is shown in the reading pane.
                     Assert.StartsWith("John 3:1 ", cp.BibleText.Text)
                     Assert.Empty(d.Seen)
                     cp.ParaRefAtEnd.Checked = False
                     cp.CopyFormat.Text = "Paragraph Format"
                 End Using
             End Sub)
    End Sub

    Private Shared Sub Copy(ByVal cp As CopyPassage, ByVal reference As String)
        cp.CopyBox.Text = reference
        cp.CopyButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Answers the dialogs that the program opens while a test runs: each goes to answer, or is
    ''' closed, and its type and title are kept, so that a test fails instead of waiting.
    ''' </summary>
    Private NotInheritable Class Dialogs
        Implements IDisposable

        Public ReadOnly Seen As New List(Of String)
        Private ReadOnly m_answer As Action(Of Form)
        Private ReadOnly m_timer As New Timer With {.Interval = 100}

        Public Sub New(Optional ByVal answer As Action(Of Form) = Nothing)
            m_answer = answer
            AddHandler m_timer.Tick, AddressOf Look
            m_timer.Start()
        End Sub

        Private Sub Look(ByVal sender As Object, ByVal e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If f.Modal AndAlso f.Visible Then
                    Seen.Add(f.GetType().Name & ": " & f.Text)
                    If m_answer IsNot Nothing Then m_answer(f) Else f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_timer.Dispose()
        End Sub
    End Class

End Class
