Imports System.Reflection

''' <summary>
''' Copying passages and searching, through the main window's controls and menus.
''' </summary>
Public Class CopySearchTests

    <Fact>
    Public Sub CopyPutsThePassageOnTheClipboardInTheChosenFormat()
        ' The three copy formats are tried on one window, and each clipboard text is checked in
        ' full or by its ends. Settings set here stay set for the next step unless a later line
        ' changes them, as ParaRefAtEnd is cleared before Separate Line. OnMain puts back only the
        ' copy format and the chapter.
        OnMain(Sub(cp, d)
                   ' In Reference Format each verse is its own line, "(reference KJV) text", and
                   ' lines are joined by CR LF. With AbbrBookNames checked, the typed "Ps 23:1-2"
                   ' comes out as "Ps 23:1" and "Ps 23:2".
                   cp.CopyFormat.Text = "Reference Format"
                   cp.AbbrBookNames.Checked = True
                   Copy(cp, "Ps 23:1-2")
                   Assert.Equal("(Ps 23:1 KJV) The LORD is my shepherd; I shall not want." & vbCrLf &
                                "(Ps 23:2 KJV) He maketh me to lie down in green pastures: he leadeth me beside the still waters.", Clipboard.GetText())
                   ' In Paragraph Format the first verse has no number and the next has "(2)".
                   ' With ParaRefAtEnd checked, the whole range, "(Psalm 23:1-2 KJV)", follows the
                   ' text after two spaces.
                   cp.CopyFormat.Text = "Paragraph Format"
                   cp.AbbrBookNames.Checked = False
                   cp.VerseNumbers.Checked = True
                   cp.ParaRefAtEnd.Checked = True
                   Copy(cp, "Psalm 23:1-2")
                   Assert.Equal("The LORD is my shepherd; I shall not want. (2) He maketh me to lie down in green pastures: he leadeth me beside the still waters.  (Psalm 23:1-2 KJV)", Clipboard.GetText())
                   cp.ParaRefAtEnd.Checked = False
                   ' Separate Line puts the reference on its own line above the verse. Consecutive
                   ' verses are parted by a blank line, the two CR LF pairs checked at 28.
                   cp.CopyFormat.Text = "Separate Line"
                   cp.SepLineNum.Text = "1"
                   Copy(cp, "John 3:16-17")
                   Assert.StartsWith("John 3:16 KJV" & vbCrLf & "For God so loved the world", Clipboard.GetText())
                   Assert.Contains("everlasting life." & vbCrLf & vbCrLf & "John 3:17 KJV" & vbCrLf & "For God sent not", Clipboard.GetText())
                   ' The copied passage is shown in the reading pane.
                   Assert.StartsWith("John 3:1 ", cp.BibleText.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub CopySelectedTextFormattedVersesAnotherVersionAndTheWholeBook()
        OnMain(Sub(cp, d)
                   cp.CopyFormat.Text = "Reference Format"
                   Copy(cp, "John 3:16-17")
                   ' The clipboard is emptied first, so the check at 41 can only pass if
                   ' MenuItemCopyVerse wrote the text itself.
                   Clipboard.Clear()
                   cp.MenuItemCopyVerse.PerformClick()
                   Assert.StartsWith("(John 3:16 KJV) For God so loved the world", Clipboard.GetText())

                   ' The context menu lists the other versions under Copy From as it opens.
                   Popup(cp.BibleContext)
                   Dim start As Integer = cp.BibleText.Text.IndexOf("John 3:16 ")
                   cp.BibleText.Select(start, cp.BibleText.Text.IndexOf("John 3:17 ") + 9 - start)
                   cp.MenuItemCopySel.PerformClick()
                   Assert.Equal("John 3:16 For God so loved the world, that he gave his only begotten Son, that whosoever believeth in him should not perish, but have everlasting life." & vbCrLf & "John 3:17", Clipboard.GetText())
                   ' Popup has filled MenuItem36 with the other versions. Single also proves that
                   ' exactly one other version is installed.
                   Assert.True(cp.MenuItem36.Visible And cp.MenuItem36.Enabled)
                   Dim web As MenuItem = cp.MenuItem36.MenuItems.Cast(Of MenuItem).Single()
                   Assert.Equal("World English Bible", web.Text)
                   web.PerformClick()
                   ' The copy from the other version uses Reference Format with its own
                   ' abbreviation. Verses are parted by a blank line and the copy ends with CR LF.
                   Assert.Equal("(John 3:16 WEB) For God so loved the world, that he gave his one and only Son, that whoever believes in him should not perish, but have eternal life." & vbCrLf & vbCrLf &
                                "(John 3:17 WEB) For God didn't send his Son into the world to judge the world, but that the world should be saved through him." & vbCrLf, Clipboard.GetText())

                   ' Ctrl+W copies the book shown; the copy ends with one CR LF.
                   cp.MenuItem50.PerformClick()
                   Assert.StartsWith("(John 3:1 KJV) There was a man of the Pharisees", Clipboard.GetText())
                   Assert.EndsWith("(John 3:36 KJV) He that believeth on the Son hath everlasting life: and he that believeth not the Son shall not see life; but the wrath of God abideth on him." & vbCrLf, Clipboard.GetText())
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchFindsInTheChosenBiblesAndTheResultsMenuActsOnTheHits()
        OnMain(Sub(cp, d)
                   ' Search takes indexes into the SearchType and SearchWhat lists. Found gives
                   ' the hits as "Book C:V" joined by ", ".
                   Search(cp, 1, 3, "light darkness")
                   Assert.Equal("Genesis 1:4, Genesis 1:5, Genesis 1:18", Found(cp))
                   Search(cp, 2, 2, "shepherd Nicodemus")
                   Assert.Equal("John 3:1, John 3:4, John 3:9", Found(cp))
                   ' A doubled or trailing space adds no word.
                   Search(cp, 2, 2, "shepherd  Nicodemus ")
                   Assert.Equal("John 3:1, John 3:4, John 3:9", Found(cp))
                   ' Scope 1 is searched with CopyBox on a Psalm reference, and only Psalm 23 hits
                   ' come back.
                   cp.CopyBox.Text = "Psalm 23:1"
                   Search(cp, 0, 1, "the LORD")
                   Assert.Equal("Psalm 23:1, Psalm 23:6", Found(cp))

                   ' Transition from: another version's words find the verse in this one.
                   cp.TransitionOption.Checked = True
                   cp.TransitionVersion.Text = "World English Bible"
                   Search(cp, 0, 0, "one and only Son")
                   Assert.Equal("John 3:16, John 3:18", Found(cp))
                   ' Selecting a hit puts its reference in CopyBox and shows the verse in the
                   ' reading pane.
                   cp.SearchResults.SelectedIndex = 0
                   Assert.Equal("John 3:16", cp.CopyBox.Text)
                   Assert.Contains("John 3:16 For God so loved the world, that he gave his only begotten Son", cp.BibleText.Text)
                   cp.TransitionOption.Checked = False

                   ' Additional Bibles...
                   ChooseBothBibles(cp, d)
                   Search(cp, 0, 0, "For God so loved the world")
                   Assert.Equal("John 3:16 KJV, John 3:16 WEB", Found(cp))
                   ' Selecting the WEB hit switches BibleVersion to that version.
                   cp.SearchResults.SelectedIndex = 1
                   Assert.Equal("World English Bible", cp.BibleVersion.Text)
                   Assert.Contains("John 3:16 For God so loved the world, that he gave his one and only Son", cp.BibleText.Text)

                   ' The results menu; the print dialogs are cancelled.
                   d.Answer = Sub(f) f.Close()
                   Popup(cp.PrintContext)
                   ' The results menu's MenuItem33 lists the versions. Choosing King James shows
                   ' the hit in that version, and BibleVersion is marked with asterisks.
                   cp.MenuItem33.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "King James Version").PerformClick()
                   Assert.Equal("* King James Version *", cp.BibleVersion.Text)
                   Assert.Contains("John 3:16 For God so loved the world, that he gave his only begotten Son", cp.BibleText.Text)
                   cp.CopyFormat.Text = "Reference Format"
                   cp.MenuItem2.PerformClick()
                   Assert.StartsWith("(John 3:16 KJV) For God so loved the world", Clipboard.GetText())
                   ' MenuItem6 prints only the selected hit, yet the document title counts all 2
                   ' results. MenuItem7 prints every hit, laid out as separate lines joined by LF.
                   cp.SearchResults.SelectedIndex = 0
                   cp.MenuItem6.PerformClick()
                   Assert.Equal("(John 3:16 KJV) For God so loved the world, that he gave his only begotten Son, that whosoever believeth in him should not perish, but have everlasting life.", cp.tmpBibleText.Text.Trim())
                   Assert.Equal("Searched For: ""For God so loved the world"", 2 results", cp.PrintScriptures.DocumentTitle)
                   cp.MenuItem7.PerformClick()
                   Assert.Equal(2, cp.PrintScriptures.Count)
                   Assert.StartsWith("John 3:16 KJV" & vbLf & "For God so loved", cp.tmpBibleText.Text)
                   ' Seen holds, in order, the Search dialog from ChooseBothBibles and the two
                   ' Print dialogs. It is cleared so that OnMain's empty check passes.
                   Assert.Equal({"Search: Search Options", "DialogForm: Print", "DialogForm: Print"}, d.Seen)
                   d.Seen.Clear()
                   ' Back to searching the version read.
                   cp.TransitionOption.Checked = True
                   cp.TransitionOption.Checked = False
               End Sub)
    End Sub

    <Fact>
    Public Sub TooManyResultsEndTheSearchInEveryBibleChosen()
        ' The recursive query adds 1000 verses, John 100:1 to 100:1000, with ids 43100001 to
        ' 43101000 and the same text. Every one of them matches "beginning".
        Dim kjv As String = IO.Path.Combine(DataFolder, "KJV.adb")
        Dim db As New SysDB()
        db.Execute("insert into bible (id, [book id], chapter, verse, scripture) with recursive n(i) as (select 1 union all select i + 1 from n where i < 1000) " &
                   "select 43100000 + i, 43, 100, i, 'In the beginning was the Word.' from n", kjv)
        Try
            OnMain(Sub(cp, d)
                       ChooseBothBibles(cp, d)
                       d.Seen.Clear()
                       Try
                           ' For every search type the list stops at 1001 items and holds no WEB
                           ' hit. The added KJV verses alone fill it before the second Bible is
                           ' reached.
                           For type As Integer = 0 To 2
                               Search(cp, type, 0, "beginning")
                               Assert.Equal(1001, cp.SearchResults.Items.Count)
                               Assert.DoesNotContain(" WEB", Found(cp))
                           Next
                       Finally
                           ' Checking and then clearing TransitionOption brings searching back to
                           ' the version read, even when an assertion fails.
                           cp.TransitionOption.Checked = True
                           cp.TransitionOption.Checked = False
                       End Try
                   End Sub)
        Finally
            ' The added rows are removed by book and chapter, so the data file is restored even if
            ' the test fails.
            db.Execute("delete from bible where [book id] = 43 and chapter = 100", kjv)
        End Try
    End Sub

    <Fact>
    Public Sub AParagraphCopyKeepsAWordInBrackets()
        Dim kjv As String = IO.Path.Combine(DataFolder, "KJV.adb")
        Dim db As New SysDB()
        db.Execute("update bible set scripture = 'The LORD [is] my shepherd; I shall not want.' where id = 19023001", kjv)
        Try
            OnMain(Sub(cp, d)
                       ' OnMain restored Paragraph Format after the last test, so the reference
                       ' comes first, followed by two spaces, and the brackets are kept.
                       Copy(cp, "Psalm 23:1")
                       Assert.Equal("(Psalm 23:1 KJV)  The LORD [is] my shepherd; I shall not want.", Clipboard.GetText())
                   End Sub)
        Finally
            db.Execute("update bible set scripture = 'The LORD is my shepherd; I shall not want.' where id = 19023001", kjv)
        End Try
    End Sub

    <Fact>
    Public Sub ReferenceAboveTextIsKeptUnderItsOwnSetting()
        OnMain(Sub(cp, d)
                   cp.ParaRefAtEnd.Checked = False
                   ' Checking ParaRefAbove sets ParagraphReferenceAbove alone. The unchecked
                   ' ParagraphRefAtEnd stays false.
                   cp.ParaRefAbove.Checked = True
                   Assert.True(cp.settings.ParagraphReferenceAbove)
                   Assert.False(cp.settings.ParagraphRefAtEnd)
                   cp.ParaRefAbove.Checked = False
               End Sub)
    End Sub

    <Fact>
    Public Sub EverySearchTypeFindsAWordWithAnApostrophe()
        OnMain(Sub(cp, d)
                   ' Each of the three search types must find the apostrophe word in the same two
                   ' verses.
                   For type As Integer = 0 To 2
                       Search(cp, type, 0, "name's sake")
                       Assert.Equal("Psalm 23:3, 1 John 2:12", Found(cp))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub TheSearchedWordIsHighlightedAlsoWhereTheTextBeginsWithIt()
        OnMain(Sub(cp, d)
                   Search(cp, 0, 0, "John")
                   cp.SearchResults.SelectedIndex = 0
                   Assert.StartsWith("John 3:1 ", cp.BibleText.Text)
                   ' Range 0 to 4 is "John" at the very start of the text. Adding 4 to "And John
                   ' also" skips "And ", and adding 5 to "unto John," skips "unto ", so each
                   ' selection covers just the name.
                   cp.BibleText.Select(0, 4)
                   Assert.Equal(cp.settings.HighlightColor.ToArgb(), cp.BibleText.SelectionBackColor.ToArgb())
                   cp.BibleText.Select(cp.BibleText.Text.IndexOf("And John also") + 4, 4)
                   Assert.Equal(cp.settings.HighlightColor.ToArgb(), cp.BibleText.SelectionBackColor.ToArgb())
                   ' Also a word that punctuation follows.
                   cp.BibleText.Select(cp.BibleText.Text.IndexOf("unto John,") + 5, 4)
                   Assert.Equal(cp.settings.HighlightColor.ToArgb(), cp.BibleText.SelectionBackColor.ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub ACommentarySearchInTheCurrentBookFindsItsNotes()
        OnMain(Sub(cp, d)
                   ' The Commentaries view is left in Finally, so later tests read Bibles again.
                   cp.MMViewCommentaries.PerformClick()
                   Try
                       cp.CopyBox.Text = "Psalm 23:4"
                       Search(cp, 0, 1, "shepherd")
                       Assert.Equal("Psalm 23:1, Psalm 23:2, Psalm 23:4", Found(cp))
                   Finally
                       cp.MMViewBibles.PerformClick()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub CancellingAdditionalBiblesKeepsTheBiblesSearched()
        OnMain(Sub(cp, d)
                   ' The dialog answer checks the second Bible and then cancels. The search that
                   ' follows still finds only the KJV hit, with no version shown.
                   d.Answer = Sub(f)
                                  Dim s As Search = CType(f, Search)
                                  s.lbCheckedBibles.SetItemChecked(1, True)
                                  s.btnCancel.PerformClick()
                              End Sub
                   cp.Button1.PerformClick()
                   Assert.Equal({"Search: Search Options"}, d.Seen)
                   d.Seen.Clear()
                   Search(cp, 0, 0, "For God so loved the world")
                   Assert.Equal("John 3:16", Found(cp))
               End Sub)
    End Sub

    Private Shared Sub Copy(ByVal cp As CopyPassage, ByVal reference As String)
        cp.CopyBox.Text = reference
        cp.CopyButton.PerformClick()
    End Sub

    Private Shared Sub Search(ByVal cp As CopyPassage, ByVal type As Integer, ByVal scope As Integer, ByVal words As String)
        cp.SearchType.SelectedIndex = type
        cp.SearchWhat.SelectedIndex = scope
        cp.SearchBox.Text = words
        cp.SearchButton.PerformClick()
    End Sub

    ''' <summary>
    ''' The references in the results list, with their versions when several Bibles were searched.
    ''' </summary>
    Private Shared Function Found(ByVal cp As CopyPassage) As String
        ' Only Scripture items count. The version is added when the item's ShowVersion is set,
        ' giving "John 3:16 KJV".
        Return String.Join(", ", cp.SearchResults.Items.OfType(Of DataAccess.Scripture).Select(
            Function(s) s.BookName & " " & s.Chapter & ":" & s.Verse & If(s.ShowVersion, " " & s.Version, "")))
    End Function

    ''' <summary>
    ''' Additional Bibles...: both Bibles are chosen in the Search dialog.
    ''' </summary>
    Private Shared Sub ChooseBothBibles(ByVal cp As CopyPassage, ByVal d As Dialogs)
        ' Answer is run by the Dialogs timer once Button1 has opened the Search dialog modally. It
        ' checks the first two Bibles and confirms with OK.
        d.Answer = Sub(f)
                       Dim s As Search = CType(f, Search)
                       s.lbCheckedBibles.SetItemChecked(0, True)
                       s.lbCheckedBibles.SetItemChecked(1, True)
                       s.btnOK.PerformClick()
                   End Sub
        cp.Button1.PerformClick()
    End Sub

    ''' <summary>
    ''' Raises the menu's Popup as opening it does.
    ''' </summary>
    Private Shared Sub Popup(ByVal menu As ContextMenu)
        ' OnPopup is protected, so it is called by reflection. This runs the menu's Popup handlers
        ' without showing the menu.
        GetType(ContextMenu).GetMethod("OnPopup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(menu, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs steps on the main window's thread with its dialogs watched, then puts back the copy
    ''' format and the chapter read. A dialog that steps leave in Seen fails the test.
    ''' </summary>
    Private Shared Sub OnMain(ByVal steps As Action(Of CopyPassage, Dialogs))
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 Using d As New Dialogs()
                     ' The chapter read is kept as the selected node's Tag, or "1:1" when no node
                     ' is selected.
                     Dim place As String = CStr(If(cp.BibleTree.SelectedNode?.Tag, "1:1"))
                     Try
                         steps(cp, d)
                     Finally
                         cp.CopyFormat.Text = "Paragraph Format"
                         ' The node is looked for among the children of the top-level nodes. If no
                         ' Tag matches, FirstOrDefault gives Nothing and the selection is cleared.
                         cp.BibleTree.SelectedNode = cp.BibleTree.Nodes.Cast(Of TreeNode).SelectMany(Function(b) b.Nodes.Cast(Of TreeNode)).FirstOrDefault(Function(n) CStr(n.Tag) = place)
                     End Try
                     ' This runs only when the steps did not throw. A dialog that the steps did
                     ' not clear from Seen fails the test.
                     Assert.Empty(d.Seen)
                 End Using
             End Sub)
    End Sub

    ''' <summary>
    ''' Answers the dialogs that the program opens while a test runs: each goes to Answer, or is
    ''' closed, and its type and title are kept, so that a test fails instead of waiting.
    ''' </summary>
    Private NotInheritable Class Dialogs
        Implements IDisposable

        Public ReadOnly Seen As New List(Of String)
        Public Answer As Action(Of Form)
        ''' <summary>
        ''' This is a Windows Forms timer, so Look runs on the window thread, and it also runs while
        ''' a modal dialog's message loop is running.
        ''' </summary>
        Private ReadOnly m_timer As New Timer With {.Interval = 100}

        Public Sub New()
            AddHandler m_timer.Tick, AddressOf Look
            m_timer.Start()
        End Sub

        Private Sub Look(ByVal sender As Object, ByVal e As EventArgs)
            ' OpenForms is copied first, because closing a form while enumerating it would change
            ' the collection.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If f.Modal AndAlso f.Visible Then
                    Seen.Add(f.GetType().Name & ": " & f.Text)
                    ' Answer stays set for the rest of this OnMain call, so it answers every later
                    ' dialog too.
                    If Answer IsNot Nothing Then Answer(f) Else f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_timer.Dispose()
        End Sub
    End Class

End Class
