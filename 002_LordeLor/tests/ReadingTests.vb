Imports System.IO
Imports System.Reflection
Imports LordeLor.DataAccess

''' <summary>
''' Reading and navigating in the main window (jobs 1-6): start and close, the tree, versions and
''' reading modes, footnotes, Compare and the commentary.
''' </summary>
Public Class ReadingTests

    ''' <summary>
    ''' Reflection here reaches non-public instance members: ApplySettings, the mouse handlers of
    ''' RichTextBoxEx, ContextMenu.OnPopup and a dialog's msgbox_text field.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    <Fact>
    Public Sub AStartRestoresTheWindowAndTheLastPlaceAndClosingSavesThem()
        ' The returned window is not used here; the test builds its own CopyPassage below.
        MainWindow()
        Assert.Empty(ClosingDialogs(
            Sub()
                ' before holds the settings as they were, and the Finally saves them back so the
                ' geometry and place written here do not carry into later tests.
                Dim before As New AppSettings
                before.LoadSettings()
                Dim s As New AppSettings
                s.LoadSettings()
                ' These are the values the new window must pick up on start. Its bounds become 70,
                ' 50, 950, 640, LastUsed "19:23" is expected to open it at Psalm 23:1, and font
                ' size 14 goes to both the search box and the copy box.
                s.WindowLeft = 70 : s.WindowTop = 50 : s.WindowWidth = 950 : s.WindowHeight = 640
                s.LastUsed = "19:23" : s.SearchBoxFontSize = 14
                s.SaveSettings()
                Dim fresh As New CopyPassage()
                Try
                    fresh.Show()
                    ' Lets the window's pending show and layout messages run before its Bounds are
                    ' read.
                    Application.DoEvents()
                    Assert.Equal(New Rectangle(70, 50, 950, 640), fresh.Bounds)
                    Assert.StartsWith("Psalm 23:1 The LORD is my shepherd", fresh.BibleText.Text)
                    Assert.Equal({14.0F, 14.0F}, {fresh.SearchBox.Font.Size, fresh.CopyBox.Font.Size})
                    ' A move and a new chapter, Nodes(1).Nodes(1), which the next test shows as
                    ' Genesis 2, are what closing must save; the height stays at 640 to show that
                    ' unchanged values survive.
                    fresh.Left = 90
                    fresh.BibleTree.SelectedNode = fresh.BibleTree.Nodes(1).Nodes(1)
                    fresh.Close()
                    ' Reloaded from the store, s sees what Close wrote: Left 90 and LastUsed "1:2"
                    ' for the chosen chapter.
                    s.LoadSettings()
                    Assert.Equal(90, s.WindowLeft)
                    Assert.Equal(640, s.WindowHeight)
                    Assert.Equal("1:2", s.LastUsed)
                Finally
                    fresh.Dispose()
                    before.SaveSettings()
                End Try
            End Sub))
    End Sub

    <Fact>
    Public Sub ATreeChapterShowsItsTextWithHighlightsNoteMarksAndTheCopyright()
        ' The highlight goes straight into the KJV store before the chapter is drawn, so the pane
        ' must read it back. It covers seven characters from offset 0 of the verse id that the
        ' checks below pair with Genesis 2:7.
        Dim hl As New HighlightDB(DataFolder)
        hl.SetVersion = "KJV"
        hl.AddHighlight(1002007, 0, 7, "Yellow")
        ' A note file named for Genesis 2:7 is what makes that verse's reference underlined.
        Dim note As String = Path.Combine(DataFolder, "Notes", "Genesis2_7.rtf")
        File.WriteAllText(note, "{\rtf1 A note.}")
        Try
            Dim dialogs As List(Of String) = Reading(
                Sub(cp)
                    cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(1)
                    Dim text As String = cp.BibleText.Text
                    Assert.StartsWith("Genesis 2:1 Thus the heavens", text)
                    ' The footnote mark appears in the text as "[1]" straight after its word.
                    Assert.Contains("ground[1], and breathed", text)
                    ' One character at the start of the reference, where the note's underline
                    ' goes.
                    cp.BibleText.Select(text.IndexOf("Genesis 2:7"), 1)
                    Assert.True(cp.BibleText.SelectionFont.Underline)
                    ' Two characters into the verse text, inside the 7-character highlight.
                    cp.BibleText.Select(text.IndexOf("And the LORD God formed") + 2, 1)
                    Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb(), cp.BibleText.SelectionBackColor.ToArgb())
                    cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(0)
                End Sub)
            Assert.Equal(1, dialogs.Count)
            Assert.Contains("copyright", dialogs(0))
            Assert.Contains("The Holy Bible, King James Version", dialogs(0))
        Finally
            ' Cleanup runs even when an assertion fails, so the note and the highlight never reach
            ' other tests.
            File.Delete(note)
            hl.DeleteHighlight(1002007)
            hl.CloseConnection()
        End Try
    End Sub

    <Fact>
    Public Sub AnotherVersionKeepsThePlaceAndTheViewMenuSwitchesToBooksAndCommentaries()
        Assert.Empty(Reading(
            Sub(cp)
                ' Copy brings Genesis 2:9 to the top of the pane, so the version switch can be
                ' checked against that place.
                Copy(cp, "Genesis 2:9")
                ' Index 1 of the version list is the WEB, as the description then shows; the top
                ' verse must still be 9.
                cp.BibleVersion.SelectedIndex = 1
                Assert.Equal("Genesis (WEB)", cp.BibleDescription.Text)
                Assert.Equal("9", TopVerse(cp).Verse)
                Assert.StartsWith("Out of the ground Yahweh God", TopVerse(cp).ScriptureText)

                ' The Books and Commentaries views reuse BibleVersion for their own titles.
                ' Reading switches back to Bibles afterwards, because LastRead is then no longer
                ' "Bibles".
                cp.MMViewBooks.PerformClick()
                Assert.Equal("Even the Demons Believe", cp.BibleVersion.Text)
                Assert.StartsWith("Placeholder text for chapter one.", cp.BibleText.Text)
                cp.MMViewCommentaries.PerformClick()
                Assert.Equal("The Treasury of David", cp.BibleVersion.Text)
                Assert.StartsWith("Placeholder introduction to Psalm 1.", cp.BibleText.Text)
            End Sub))
    End Sub

    <Fact>
    Public Sub AFootnoteLinkOpensTheFootnoteAndABooksLinkShowsTheEndnote()
        Dim dialogs As List(Of String) = Reading(
            Sub(cp)
                Copy(cp, "Genesis 2:7")
                ' The first "[1]" in Genesis 2 is the footnote of verse 7. The Footnotes window is
                ' not modal, so it is found in OpenForms and closed here rather than by
                ' ClosingDialogs.
                ClickLink(cp, "[1]")
                Dim notes As Footnotes = Application.OpenForms.OfType(Of Footnotes)().Single()
                Assert.Equal("Genesis 2:7, Note 1", notes.Text)
                Assert.Contains("sounds like the word for ground, adamah.", notes.FootText.Text)
                notes.Close()

                ' In the Books view the same mark shows the endnote as a modal dialog, the one
                ' dialog counted below.
                cp.MMViewBooks.PerformClick()
                ClickLink(cp, "[1]")
            End Sub)
        Assert.Equal(1, dialogs.Count)
        Assert.Contains("James 2:19: You believe that God is one.", dialogs(0))
    End Sub

    <Fact>
    Public Sub TheCopyrightsWebAndEmailLinksAndABooksWebLinkAreHandedToTheOpener()
        ' record is read back by ToolsTests.Opened once three links have been handed to the
        ' opener.
        Dim record As String = ToolsTests.Opener()
        Dim main As CopyPassage = MainWindow()
        OnUi(Sub() ToolsTests.Modal(Sub() main.BibleTree.SelectedNode = main.BibleTree.Nodes(0),
                                    Sub(f)
                                        Dim box As RichTextBoxEx = CType(f, copyright).RichTextBox1
                                        Click(box, box.Text.IndexOf("www."))
                                        Click(box, box.Text.IndexOf("editor@"))
                                        f.Close()
                                    End Sub))
        Assert.Empty(Reading(
            Sub(cp)
                cp.MMViewBooks.PerformClick()
                ' "[3]" in the Books view is a web link, the third address expected.
                ClickLink(cp, "[3]")
            End Sub))
        ' Each link starts its own opener, so they may write in any order.
        Assert.Equal({"http://www.demons.example/", "http://www.kingjames.example", "mailto:editor@kingjames.example"}, ToolsTests.Opened(record, 3).OrderBy(Function(l) l, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub CompareShowsTheVerseInTheChosenVersion()
        Assert.Empty(Reading(
            Sub(cp)
                Copy(cp, "Genesis 2:9")
                ' MenuItems(7) is the Compare submenu by position, so adding items above it in the
                ' context menu changes this index.
                Dim compare As MenuItem = Popup(cp, "Genesis 2:9").MenuItems(7)
                compare.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "World English Bible").PerformClick()
                Assert.True(cp.CompareForm.Visible)
                Assert.Equal("Comparing KJV to WEB", cp.CompareForm.Text)
                Assert.StartsWith("Genesis 2:9 Out of the ground Yahweh God", cp.CompareForm.CompareText.Text.Trim())
                ' Hidden rather than closed, leaving the form held by cp as it was.
                cp.CompareForm.Hide()
            End Sub))
    End Sub

    <Fact>
    Public Sub TheTreasuryOfDavidShowsTheCommentaryOnThePsalmVerse()
        Assert.Empty(Reading(
            Sub(cp)
                Copy(cp, "Psalm 23:4")
                ' Popup puts the mouse over the verse and raises the menu's Popup event; for a
                ' Psalm verse the Commentaries item must then be visible.
                Popup(cp, "Psalm 23:4")
                Assert.True(cp.MICommentaries.Visible)
                cp.MICommentaries.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "The Treasury of David").PerformClick()
                Dim comments As Commentary = Application.OpenForms.OfType(Of Commentary)().Single()
                Assert.Equal("The Treasury of David - Psalm 23:4", comments.Text)
                Assert.Contains("Placeholder note on Psalm 23:4. The valley is walked through", comments.CommentText.Text)
                comments.Close()
            End Sub))
    End Sub

    <Fact>
    Public Sub TheCompareViewAndTheCommentaryAreReadAlsoFromAnotherWorkingFolder()
        ' The working folder is moved to the temporary folder for the steps and put back in the
        ' Finally, so the steps pass only if the files are found without relying on the working
        ' folder.
        Dim folder As String = Environment.CurrentDirectory
        Assert.Empty(Reading(
            Sub(cp)
                Environment.CurrentDirectory = Path.GetTempPath()
                ' The compare view is set to the shown version, so the chapter is read with
                ' compare on.
                cp.settings.CompareView = "KJV"
                Try
                    cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(1)
                    Assert.StartsWith("Genesis 2:1 Thus the heavens", cp.BibleText.Text)
                    ' Compare is cleared before the commentary part, so only the commentary lookup
                    ' is exercised there.
                    cp.settings.CompareView = ""
                    Copy(cp, "Psalm 23:4")
                    Popup(cp, "Psalm 23:4")
                    cp.MICommentaries.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "The Treasury of David").PerformClick()
                    Dim comments As Commentary = Application.OpenForms.OfType(Of Commentary)().Single()
                    Assert.Contains("Placeholder note on Psalm 23:4", comments.CommentText.Text)
                    comments.Close()
                Finally
                    cp.settings.CompareView = ""
                    Environment.CurrentDirectory = folder
                End Try
            End Sub))
    End Sub

    <Fact>
    Public Sub ACopiedPassageComesToTheTopOfTheReadingPane()
        Assert.Empty(Reading(
            Sub(cp)
                Copy(cp, "Genesis 2:9")
                ' TopVerse reads the verse under the pane's top-left corner, so this passes only
                ' if Copy scrolled the verse to the top.
                Assert.Equal("Genesis 2:9", TopVerse(cp).GetReference())
            End Sub))
    End Sub

    <Fact>
    Public Sub TheShownVersionStaysInTheReadingPaneWhenItIsAlsoTheCompareView()
        Assert.Empty(Reading(
            Sub(cp)
                ' KJV is both the shown version and the compare view, and the pane must still hold
                ' the chapter.
                cp.settings.CompareView = "KJV"
                Try
                    cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(1)
                    Assert.StartsWith("Genesis 2:1 Thus the heavens", cp.BibleText.Text)
                Finally
                    cp.settings.CompareView = ""
                End Try
            End Sub))
    End Sub

    <Fact>
    Public Sub TheCompareViewShowsItsOwnVersionsHighlightsOnItsText()
        ' The highlight is stored under WEB only, three characters from offset 0 of the verse the
        ' compare text shows as Genesis 2:9. Only a compare pane that reads WEB's highlights can
        ' show it.
        Dim hl As New HighlightDB(DataFolder)
        hl.SetVersion = "WEB"
        hl.AddHighlight(1002009, 0, 3, "Yellow")
        Try
            Assert.Empty(Reading(
                Sub(cp)
                    cp.settings.CompareView = "WEB"
                    Try
                        cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(1)
                        ' Three characters at the start of the WEB verse text, the same span the
                        ' highlight covers.
                        cp.CompareText.Select(cp.CompareText.Text.IndexOf("Out of the ground Yahweh"), 3)
                        Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb(), cp.CompareText.SelectionBackColor.ToArgb())
                    Finally
                        cp.settings.CompareView = ""
                    End Try
                End Sub))
        Finally
            hl.DeleteHighlight(1002009)
            hl.CloseConnection()
        End Try
    End Sub

    <Fact>
    Public Sub ApplyingSettingsTakesTheCommentaryIndexFromTheCommentarySetting()
        ' These are the settings as they were. The Finally saves them back and reloads them into
        ' cp.settings, so the window's copy in memory matches the store again.
        Dim before As New AppSettings
        before.LoadSettings()
        Assert.Empty(Reading(
            Sub(cp)
                Dim s As New AppSettings
                s.LoadSettings()
                ' A Commentaries start with Version 0 and Commentary 3 is written to the store;
                ' after ApplySettings(False) reads it, LastRead is expected to be back at
                ' "Bibles".
                s.LastRead = "Commentaries" : s.Version = 0 : s.Commentary = 3
                s.SaveSettings()
                Try
                    ' ApplySettings is not public, so it is invoked through reflection with its
                    ' one Boolean argument.
                    GetType(CopyPassage).GetMethod("ApplySettings", Flags).Invoke(cp, New Object() {False})
                    Assert.Equal("Bibles", cp.settings.LastRead)
                Finally
                    before.SaveSettings()
                    cp.settings.LoadSettings()
                End Try
            End Sub))
    End Sub

    ''' <summary>
    ''' Types the reference and presses Copy.
    ''' </summary>
    Private Shared Sub Copy(ByVal cp As CopyPassage, ByVal reference As String)
        cp.CopyBox.Text = reference
        cp.CopyButton.PerformClick()
    End Sub

    ''' <summary>
    ''' The verse on the first shown line of the reading pane.
    ''' </summary>
    Private Shared Function TopVerse(ByVal cp As CopyPassage) As Scripture
        ' Point (4,4) lies just inside the pane's top-left corner; DispText maps its character
        ' index to the verse whose line holds it.
        Return cp.DispText.GetScriptureFromCharP(cp.BibleText.GetCharIndexFromPosition(New Point(4, 4)))
    End Function

    ''' <summary>
    ''' Puts the mouse over the reading pane's character at index, where the handlers read it.
    ''' </summary>
    Private Shared Function PointAt(ByVal cp As CopyPassage, ByVal index As Integer) As Point
        ' The point is moved 2 right and 4 down from the character's top-left corner, so it falls
        ' inside the glyph rather than on its edge.
        Dim p As Point = cp.BibleText.GetPositionFromCharIndex(index)
        p.Offset(2, 4)
        Cursor.Position = cp.BibleText.PointToScreen(p)
        Dim wait As Stopwatch = Stopwatch.StartNew()
        ' Handlers read the mouse position, so this waits, for at most 5 seconds, until the moved
        ' cursor is reported back. The loop ends either way and returns the point.
        While Control.MousePosition <> Cursor.Position AndAlso wait.ElapsedMilliseconds < 5000
            Application.DoEvents()
        End While
        Return p
    End Function

    ''' <summary>
    ''' A left click on the first link of this text in the reading pane, with the mouse over it.
    ''' </summary>
    Private Shared Sub ClickLink(ByVal cp As CopyPassage, ByVal link As String)
        ' One past the link's start puts the click inside the link: for "[1]" at index 100 it
        ' lands on the "1" at 101. A missing link gives -1 + 1, which is index 0.
        Dim index As Integer = cp.BibleText.Text.IndexOf(link) + 1
        PointAt(cp, index)
        Click(cp.BibleText, index)
    End Sub

    ''' <summary>
    ''' A left click on the right part of the box's character at index: the mouse moves there, goes down and up. Mono
    ''' finds the web addresses that it makes links as it draws the box.
    ''' </summary>
    Private Shared Sub Click(ByVal box As RichTextBoxEx, ByVal index As Integer)
        ' The box is drawn first, so the links found while drawing exist before the click.
        box.Refresh()
        Dim p As Point = box.GetPositionFromCharIndex(index)
        ' The point sits three quarters across the character. With the character at X 40 and the
        ' next at 48, the point is at 46, and 4 below the line's top.
        p.Offset((box.GetPositionFromCharIndex(index + 1).X - p.X) * 3 \ 4, 4)
        ' A move with no button, then a left press and release, all at the same point, raised
        ' through the box's own protected handlers.
        For Each name As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(RichTextBoxEx).GetMethod(name, Flags).Invoke(box, {New MouseEventArgs(If(name = "OnMouseMove", MouseButtons.None, MouseButtons.Left), 1, p.X, p.Y, 0)})
        Next
    End Sub

    ''' <summary>
    ''' Opens the reading pane's context menu over the verse with this reference, as a right click
    ''' does, and gives the menu.
    ''' </summary>
    Private Shared Function Popup(ByVal cp As CopyPassage, ByVal reference As String) As ContextMenu
        ' Three past the end of the reference puts the mouse in the verse text: "Psalm 23:4" at
        ' index 0 gives index 13.
        PointAt(cp, cp.BibleText.Text.IndexOf(reference) + reference.Length + 3)
        ' Invoking OnPopup raises the menu's Popup event, as a right click would, without showing
        ' the menu.
        GetType(ContextMenu).GetMethod("OnPopup", Flags).Invoke(cp.BibleContext, New Object() {EventArgs.Empty})
        Return cp.BibleContext
    End Function

    ''' <summary>
    ''' Runs steps on the main window (see ClosingDialogs), then puts the window back to the
    ''' start's place: Bibles, KJV, Genesis 1.
    ''' </summary>
    Private Shared Function Reading(ByVal steps As Action(Of CopyPassage)) As List(Of String)
        Dim cp As CopyPassage = MainWindow()
        Try
            ' Returns the dialogs the steps opened; the Finally still puts the window back when a
            ' step throws.
            Return ClosingDialogs(Sub() steps(cp))
        Finally
            ClosingDialogs(Sub()
                               ' Order matters: first the Bibles view, then the first version in
                               ' it, then chapter Nodes(1).Nodes(0). This also runs inside
                               ' ClosingDialogs, so a dialog raised by switching back is closed.
                               If cp.settings.LastRead <> "Bibles" Then cp.MMViewBibles.PerformClick()
                               cp.BibleVersion.SelectedIndex = 0
                               cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(0)
                           End Sub)
        End Try
    End Function

    ''' <summary>
    ''' Runs action on the window thread while a timer closes each modal dialog it opens; gives
    ''' each dialog's kind and texts.
    ''' </summary>
    Private Shared Function ClosingDialogs(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        OnUi(Sub()
                 ' The timer is made and started on the window thread, so its Tick runs there even
                 ' while a modal dialog runs its own message loop. That is how a dialog opened by
                 ' action gets closed.
                 Dim closer As New Timer With {.Interval = 200}
                 AddHandler closer.Tick, Sub()
                                             ' ToArray copies the list first, because closing a
                                             ' form changes Application.OpenForms while it is
                                             ' walked.
                                             For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToArray()
                                                 ' Only forms whose type has a msgbox_text field add
                                                 ' that text; other forms add an empty string in its
                                                 ' place.
                                                 Dim message As FieldInfo = f.GetType().GetField("msgbox_text", Flags)
                                                 ' Each entry is the type name, a colon, the message
                                                 ' text, then the texts of all child controls.
                                                 seen.Add(f.GetType().Name & ": " & If(message Is Nothing, "", message.GetValue(f)) & Texts(f))
                                                 f.Close()
                                             Next
                                         End Sub
                 closer.Start()
                 Try
                     action()
                 Finally
                     ' Disposed in the Finally, so no timer keeps closing the dialogs of later
                     ' tests.
                     closer.Dispose()
                 End Try
             End Sub)
        Return seen
    End Function

    Private Shared Function Texts(ByVal c As Control) As String
        ' Depth first: each child gives its own Text and a space, then its children's texts. A
        ' control with no children gives an empty string.
        Return String.Join(" ", c.Controls.Cast(Of Control)().Select(Function(x) x.Text & " " & Texts(x)))
    End Function

End Class
