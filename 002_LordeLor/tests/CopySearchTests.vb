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

    <Fact>
    Public Sub CopySelectedTextFormattedVersesAnotherVersionAndTheWholeBook()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 Using d As New Dialogs()
                     cp.CopyFormat.Text = "Reference Format"
                     Copy(cp, "John 3:16-17")
                     Clipboard.Clear()
                     cp.MenuItemCopyVerse.PerformClick()
                     Assert.StartsWith("(John 3:16 KJV) For God so loved the world", Clipboard.GetText())

                     ' The context menu lists the other versions under Copy From as it opens.
                     GetType(ContextMenu).GetMethod("OnPopup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cp.BibleContext, {EventArgs.Empty})
                     Dim start As Integer = cp.BibleText.Text.IndexOf("John 3:16 ")
                     cp.BibleText.Select(start, cp.BibleText.Text.IndexOf("John 3:17 ") + 9 - start)
                     cp.MenuItemCopySel.PerformClick()
                     Assert.Equal("John 3:16 For God so loved the world, that he gave his only begotten Son, that whosoever believeth in him should not perish, but have everlasting life." & vbCrLf & "John 3:17", Clipboard.GetText())
                     Assert.True(cp.MenuItem36.Visible And cp.MenuItem36.Enabled)
                     Dim web As MenuItem = cp.MenuItem36.MenuItems.Cast(Of MenuItem).Single()
                     Assert.Equal("World English Bible", web.Text)
                     web.PerformClick()
                     Assert.Equal("(John 3:16 WEB) For God so loved the world, that he gave his one and only Son, that whoever believes in him should not perish, but have eternal life." & vbCrLf & vbCrLf &
                                  "(John 3:17 WEB) For God didn't send his Son into the world to judge the world, but that the world should be saved through him." & vbCrLf, Clipboard.GetText())

                     ' Ctrl+W copies the book shown; the copy ends with one CR LF.
                     cp.MenuItem50.PerformClick()
                     Assert.StartsWith("(John 3:1 KJV) There was a man of the Pharisees", Clipboard.GetText())
                     Assert.EndsWith("(John 3:36 KJV) He that believeth on the Son hath everlasting life: and he that believeth not the Son shall not see life; but the wrath of God abideth on him." & vbCrLf, Clipboard.GetText())
                     Assert.Empty(d.Seen)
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
