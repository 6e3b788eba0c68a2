Imports System.IO
Imports LordeLor.DataAccess

''' <summary>
''' Marking and study from the main window: highlights, bookmarks, topics, notes, journal,
''' documents and the task list.
''' </summary>
Public Class StudyTests

    <Fact>
    Public Sub HighlightsAreStoredPerVersionShownAgainAndCleared()
        Run(Sub(cp)
                Dim start As Integer = cp.DispText.GetBeginOfLineP(2) + 20
                cp.BibleText.Select(start, 10)
                cp.HLMenuPink.PerformClick()
                ' The chapter is reloaded, so the colour checked next comes from the stored
                ' highlight and not from the selection just painted.
                cp.LoadBibleText("1:1")
                cp.BibleText.Select(start + 2, 1)
                Assert.Equal(Color.FromArgb(255, 189, 227).ToArgb, cp.BibleText.SelectionBackColor.ToArgb)
                ' The highlight is stored for KJV only; the WEB store has none for the same verse
                ' id.
                Assert.Equal(1, Highlights("KJV", 1001002).Count)
                Assert.Equal(0, Highlights("WEB", 1001002).Count)

                cp.BibleText.Select(start, 10)
                ' With the default colour at ARGB 0, the default menu item is expected to clear
                ' the verse's highlight and leave the pane's own back colour.
                cp.settings.DefaultHighlight = Color.FromArgb(0)
                cp.HLMenuDefault.PerformClick()
                Assert.Equal(0, Highlights("KJV", 1001002).Count)
                cp.BibleText.Select(start + 2, 1)
                Assert.Equal(cp.BibleText.BackColor.ToArgb, cp.BibleText.SelectionBackColor.ToArgb)
            End Sub)
    End Sub

    <Fact>
    Public Sub HighlightingTwoVersesKeepsEachVersesOwnHighlights()
        Run(Sub(cp)
                Dim line3 As Integer = cp.DispText.GetBeginOfLineP(3)
                cp.BibleText.Select(line3 + 20, 5)
                cp.HLMenuYellow.PerformClick()
                cp.BibleText.Select(line3 + 30, cp.DispText.GetBeginOfLineP(4) + 20 - line3 - 30)
                cp.HLMenuGreen.PerformClick()
                ' Verse 4 must get only its own part of the green selection, as one highlight.
                Dim later As ArrayList = Highlights("KJV", 1001004)
                Assert.Equal(1, later.Count)
                Assert.Equal("Green", CType(later(0), Highlight).HighlightColor)
                cp.BibleText.Select(line3, cp.DispText.GetBeginOfLineP(5) - line3)
                cp.HLMenuNone.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub TheDefaultHighlightBlueChosenInOptionsIsAppliedAndShownInOptions()
        Run(Sub(cp)
                ' Options stores its "Blue" as this colour.
                Dim blue As Color = Color.FromArgb(203, 255, 255)
                ' The old colour is saved back in the Finally, so the store is left as it was.
                Dim saved As Color = cp.settings.DefaultHighlight
                cp.settings.DefaultHighlight = blue
                ' Saved, so the OptionsForm built next reads the new colour from the store.
                cp.settings.SaveSettings()
                Dim options As New OptionsForm
                Try
                    options.Show()
                    Assert.Equal("Blue", options.DefaultHighlight.Text)
                    cp.BibleText.Select(cp.DispText.GetBeginOfLineP(6) + 20, 5)
                    cp.HLMenuDefault.PerformClick()
                    ' The highlight is stored under the colour's name, "Blue", and not under its
                    ' value.
                    Assert.Equal("Blue", CType(Highlights("KJV", 1001006)(0), Highlight).HighlightColor)
                    cp.HLMenuNone.PerformClick()
                Finally
                    options.Dispose()
                    cp.settings.DefaultHighlight = saved
                    cp.settings.SaveSettings()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub BookmarksAreAddedGoneToCopiedAndDeleted()
        Run(Sub(cp)
                cp.BibleText.Select(cp.DispText.GetBeginOfLineP(3) + 15, 0)
                cp.MIAddBookmark.PerformClick()
                cp.BibleText.Select(cp.DispText.GetBeginOfLineP(5) + 15, 0)
                cp.MIAddBookmark.PerformClick()
                Dim menu As Menu.MenuItemCollection = cp.MIBookmarks.MenuItems
                ' Bookmarks are listed in verse order from item 4 of the Bookmarks menu on; items
                ' 0 to 3 are the menu's own commands.
                Assert.Equal(New String() {"Genesis 1:3", "Genesis 1:5"}, {menu(4).Text, menu(5).Text})

                cp.LoadBibleText("1:2")
                ' Each bookmark has a submenu. Its entry 0 goes to the verse, entry 2 copies it
                ' and entry 4 deletes it, as the checks after each click show.
                GoesTo(cp, menu(4).MenuItems(0), "Genesis 1:3")
                Assert.Contains("Genesis 1:3", cp.BibleText.Text)
                menu(4).MenuItems(2).PerformClick()
                Assert.Contains("Let there be light", Clipboard.GetText)
                ' Item 0 puts text holding verse 5's words on the clipboard. Item 2, after a Yes
                ' to its question, removes the remaining bookmark, so the menu is down to three
                ' items.
                menu(0).PerformClick()
                Assert.Contains("called the light Day", Clipboard.GetText)
                menu(4).MenuItems(4).PerformClick()
                Assert.Equal("Genesis 1:5", menu(4).Text)
                ' The Yes is armed before the click, because the question is modal and
                ' PerformClick does not return until it is answered.
                AnswerMessage(DialogResult.Yes)
                menu(2).PerformClick()
                Assert.Equal(3, menu.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub TopicsAreMadeSetActiveFilledFromTheTextAndBrowsed()
        Run(Sub(cp)
                ' Answers are armed before the clicks that open their windows. Each one waits on
                ' its timer until a matching window shows, so AnswerTopic handles the AddTopic
                ' dialog whenever it appears, even from inside the topics window.
                AnswerTopic("Light")
                Answer(Of PersonalXRef)(Sub(f)
                                            Assert.Equal("Light", f.CBTopics.Text)
                                            f.Button4.PerformClick()
                                            f.Button3.PerformClick()
                                        End Sub)
                cp.MenuItem16.PerformClick()
                ' The new topic becomes the active one and is shown checked in MenuItem60's list.
                Assert.True(cp.MenuItem60.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Light").Checked)

                Dim line3 As Integer = cp.DispText.GetBeginOfLineP(3)
                ' Ten characters of Genesis 1:3 are selected and MenuItem61 adds the verse to the
                ' active topic. The context menu's item 18 then offers topics by name, and
                ' Salvation takes the same verse.
                cp.BibleText.Select(line3 + 15, 10)
                cp.MenuItem61.PerformClick()
                Popup(cp, line3 + 20)
                Dim toTopic As MenuItem = cp.BibleContext.MenuItems(18)
                toTopic.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Salvation").PerformClick()
                cp.MenuItem60.MenuItems(0).PerformClick()

                ' This answer is met when MIPCR opens the topics window below. It checks Light's
                ' first verse, selects topic index 1 and its first verse, copies it, then uses
                ' MenuItem1. After that the copy box is expected to hold Genesis 1:3.
                Answer(Of PersonalXRef)(Sub(f)
                                            Assert.Equal("Light", f.CBTopics.Text)
                                            ' Each listed verse reads as the reference, a space
                                            ' and a line feed, then the text.
                                            Assert.StartsWith("Genesis 1:3 " & vbLf & "And God said", f.LBVerses.Items(0).ToString)
                                            f.CBTopics.SelectedIndex = 1
                                            f.LBVerses.SelectedIndex = 0
                                            f.MenuItem2.PerformClick()
                                            Assert.Contains("Let there be light", Clipboard.GetText)
                                            f.MenuItem1.PerformClick()
                                        End Sub)
                cp.LoadBibleText("1:2")
                GoesTo(cp, cp.MIPCR, "Genesis 1:3")
                Assert.Contains("Let there be light", cp.BibleText.Text)
                cp.LoadBibleText("1:2")
                Answer(Of PersonalXRef)(Sub(f)
                                            f.CBTopics.SelectedIndex = 1
                                            f.LBVerses.SelectedIndex = 0
                                            ' OnDoubleClick is protected, so it is invoked through
                                            ' reflection. A double-click on the verse must go to
                                            ' it the same way the menu does.
                                            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.LBVerses, {EventArgs.Empty})
                                        End Sub)
                GoesTo(cp, cp.MIPCR, "Genesis 1:3")
                Assert.Contains("Let there be light", cp.BibleText.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddingVersesToTopicsLeavesTheReadingTextAsItWas()
        Run(Sub(cp)
                cp.MenuItem60.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Salvation").PerformClick()
                Dim text As String = cp.BibleText.Text
                Dim line7 As Integer = cp.DispText.GetBeginOfLineP(7)
                cp.BibleText.Select(line7 + 15, cp.DispText.GetBeginOfLineP(8) - line7)
                cp.MenuItem61.PerformClick()
                ' Adding verses to topics must not change the pane's text; this is checked after
                ' each way of adding.
                Assert.Equal(text, cp.BibleText.Text)
                Popup(cp, line7 + 20)
                cp.BibleContext.MenuItems(18).MenuItems(0).PerformClick()
                Assert.Equal(text, cp.BibleText.Text)
                ' Armed for the topics list that the submenu's last entry opens below. Button3 and
                ' Button2 are pressed in turn, with AnswerTopic ready to name "Creation" in the
                ' AddTopic dialog.
                Answer(Of ListTopics)(Sub(f)
                                          AnswerTopic("Creation")
                                          f.Button3.PerformClick()
                                          f.Button2.PerformClick()
                                      End Sub)
                Popup(cp, line7 + 20)
                cp.BibleContext.MenuItems(18).MenuItems.Cast(Of MenuItem).Last.PerformClick()
                Assert.Equal(text, cp.BibleText.Text)
                ' A separate connection checks the store: the Creation topic exists and holds one
                ' verse.
                Dim db As New HighlightDB(DataFolder)
                Assert.Contains("Creation", db.GetTopicList)
                Dim dr = db.GetReader("select count(*) from topicverses where topicid = " & db.GetTopicID("Creation"))
                dr.Read()
                Assert.Equal(1, CInt(dr(0)))
                dr.Close()
                db.CloseConnection()
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingTheFirstTopicSelectsTheNextOne()
        Run(Sub(cp)
                AnswerTopic("Aaron")
                Answer(Of PersonalXRef)(Sub(f)
                                            ' The topic just made is expected at index 0 and
                                            ' selected. After a Yes to the delete question, the
                                            ' item that was at index 1 must be selected.
                                            Assert.Equal(0, f.CBTopics.SelectedIndex)
                                            Dim nextTopic As Object = f.CBTopics.Items(1)
                                            AnswerMessage(DialogResult.Yes)
                                            f.Button2.PerformClick()
                                            Assert.Equal(nextTopic, f.CBTopics.SelectedItem)
                                            f.Button3.PerformClick()
                                        End Sub)
                ' MenuItem16 opens the topics window that the answer above handles.
                cp.MenuItem16.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub AddingTheActiveTopicAgainSelectsIt()
        Run(Sub(cp)
                cp.MenuItem60.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Salvation").PerformClick()
                Answer(Of PersonalXRef)(Sub(f)
                                            ' Adding the active topic's name again shows a
                                            ' message, answered OK. The existing topic is then
                                            ' selected, listed with the "* " that marks the active
                                            ' one.
                                            AnswerTopic("Salvation")
                                            AnswerMessage(DialogResult.OK)
                                            f.Button1.PerformClick()
                                            Assert.Equal("* Salvation", f.CBTopics.SelectedItem)
                                            f.Button3.PerformClick()
                                        End Sub)
                cp.MIPCR.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub TheTopicsWindowShowsItsCloseAndClearActiveButtons()
        Run(Sub(cp)
                Answer(Of PersonalXRef)(Sub(f)
                                            For Each b As Button In {f.Button3, f.Button5}
                                                ' Each button's centre must lie inside the window's
                                                ' client width, so at least half of the button is
                                                ' shown.
                                                Assert.InRange(b.Left + b.Width \ 2, 0, f.ClientSize.Width)
                                            Next
                                            f.Button3.PerformClick()
                                        End Sub)
                cp.MIPCR.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub NotesAreWrittenFormattedSavedMarkedReopenedAndBrowsed()
        Run(Sub(cp)
                ' Verse 9's note opens with the verse's reference and text at its start.
                Dim note As Notes = OpenNote(cp, 9)
                Assert.StartsWith("Genesis 1:9 And God said", note.NotesText.Text)
                note.NotesText.AppendText("Dry land.")
                ' "Dry " as a double-click selects it.
                note.NotesText.Select(note.NotesText.TextLength - 9, 4)
                ' Press raises the toolbar's button-click handler directly, so each style goes on
                ' the same selected "Dry ".
                For Each b As ToolBarButton In {note.TBBold, note.TBItalic, note.TBBUnderline, note.TBCenter}
                    Press(note, b)
                    ' The rest of the line is laid out again, not drawn over the wider word.
                    Assert.True(note.NotesText.GetPositionFromCharIndex(note.NotesText.TextLength - 4).X > note.NotesText.GetPositionFromCharIndex(note.NotesText.TextLength - 5).X, b.Name)
                Next
                ' All three styles stay together on the selection, with the paragraph centred.
                Assert.Equal(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, note.NotesText.SelectionFont.Style)
                Assert.Equal(HorizontalAlignment.Center, note.NotesText.SelectionAlignment)
                note.HLYellow.PerformClick()
                Assert.Equal(Color.Yellow.ToArgb, note.NotesText.SelectionBackColor.ToArgb)
                ' Four characters from TextLength - 5: the "land" of "Dry land.".
                note.NotesText.Select(note.NotesText.TextLength - 5, 4)
                ' Armed before TBFont opens the font dialog, this sets the picker's font while the
                ' dialog is shown; WhenShown then closes the dialog.
                WhenShown(Function(f) f.GetType.Name = "DialogForm", Sub(f) note.FontPicker.Font = New Font("DejaVu Serif", 14))
                Press(note, note.TBFont)
                ' A second line, "Seas.", is right aligned and followed by a rule.
                note.NotesText.AppendText(vbLf & "Seas.")
                Press(note, note.TBRight)
                Press(note, note.TBRule)
                ' A highlight that ends inside a line, before plain text in the same font.
                note.NotesText.Select(note.NotesText.Text.IndexOf("Seas."), 2)
                note.HLYellow.PerformClick()
                ' A new line typed after the rule, with the caret at the end as End puts it.
                note.NotesText.Select(note.NotesText.TextLength, 0)
                note.NotesText.AppendText(vbLf & "Land.")
                Press(note, note.TBCenter)
                ' The OK is armed for the message the spell check shows.
                AnswerMessage(DialogResult.OK)
                Press(note, note.TBSpell)
                Press(note, note.TBSave)
                ' Notes are saved in the Notes folder under the book, chapter and verse, with no
                ' spaces or colon: Genesis1_9.rtf here.
                Dim noteFile As String = Path.Combine(DataFolder, "Notes", "Genesis1_9.rtf")
                Assert.True(File.Exists(noteFile), "saved")
                Assert.True(Marked(cp, 9), "marked")
                ' Closing saves a second time.
                note.Close()
                ' This is the file as the second save wrote it, compared again after the reopened
                ' note is closed unchanged.
                Dim saved As String = File.ReadAllText(noteFile)

                note = OpenNote(cp, 9)
                Dim dry As Integer = note.NotesText.Text.IndexOf("Dry land.")
                ' Inside "Dry ", where the styles, the centring and the yellow went.
                note.NotesText.Select(dry + 1, 1)
                Assert.Equal(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, note.NotesText.SelectionFont.Style)
                Assert.Equal(HorizontalAlignment.Center, note.NotesText.SelectionAlignment)
                Assert.Equal(Color.Yellow.ToArgb, note.NotesText.SelectionBackColor.ToArgb)
                ' Five past the start of "Dry land." is the "a" of "land", which has the chosen
                ' font and no highlight.
                note.NotesText.Select(dry + 5, 1)
                Assert.Equal("DejaVu Serif", note.NotesText.SelectionFont.Name)
                Assert.Equal(note.NotesText.BackColor.ToArgb, note.NotesText.SelectionBackColor.ToArgb)
                ' In Text the rule reads as a tab: "Seas.", the rule, the line feed, then "Land.".
                Assert.Contains("Seas." & vbTab & vbLf & "Land.", note.NotesText.Text)
                ' Only "Se" was highlighted, so the third character is back to the box's colour.
                note.NotesText.Select(note.NotesText.Text.IndexOf("Seas.") + 1, 1)
                Assert.Equal(Color.Yellow.ToArgb, note.NotesText.SelectionBackColor.ToArgb)
                note.NotesText.Select(note.NotesText.Text.IndexOf("Seas.") + 2, 1)
                Assert.Equal(note.NotesText.BackColor.ToArgb, note.NotesText.SelectionBackColor.ToArgb)
                note.NotesText.Select(note.NotesText.Text.IndexOf("Seas."), 0)
                Assert.Equal(HorizontalAlignment.Right, note.NotesText.SelectionAlignment)
                note.NotesText.Select(note.NotesText.Text.IndexOf("Land."), 0)
                Assert.Equal(HorizontalAlignment.Center, note.NotesText.SelectionAlignment)
                ' Reopened and saved with no change, the note is written as it was read.
                note.Close()
                Assert.Equal(saved, File.ReadAllText(noteFile))
                Answer(Of BrowseNotes)(Sub(f)
                                           ' Armed for BrowseNotes, which the go-to below opens;
                                           ' it picks the note of Genesis 1:9 by its exact title
                                           ' and opens it.
                                           f.lbxNotes.SelectedIndex = f.lbxNotes.FindStringExact("Genesis 1:9")
                                           f.btnOpen.PerformClick()
                                       End Sub)
                cp.LoadBibleText("1:2")
                GoesTo(cp, cp.BrowseNotes, "Genesis 1:9")
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingTheNoteOfTheLastVerseRemovesItsFileAndMark()
        Run(Sub(cp)
                ' Verse 31 is the chapter's last verse.
                Dim note As Notes = OpenNote(cp, 31)
                note.NotesText.AppendText("Very good.")
                Press(note, note.TBSave)
                Assert.True(Marked(cp, 31), "marked")
                ' The Yes answers the question that the delete asks.
                AnswerMessage(DialogResult.Yes)
                Press(note, note.TBDelete)
                Assert.False(File.Exists(Path.Combine(DataFolder, "Notes", "Genesis1_31.rtf")), "deleted")
                Assert.False(Marked(cp, 31), "unmarked")
            End Sub)
    End Sub

    <Fact>
    Public Sub APictureAndARuleGoInAtTheCaretOfANoteAndAreSavedWithIt()
        ' A 30 by 20 red picture is saved for the scan to give. The variable points at it and is
        ' cleared in the Finally.
        Dim scan As String = Path.Combine(DataFolder, "note-picture.png")
        Using b As New Bitmap(30, 20)
            Graphics.FromImage(b).Clear(Color.Red)
            b.Save(scan, Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable("LORDELOR_SCAN_IMAGE", scan)
        Try
            Run(Sub(cp)
                    Dim note As Notes = OpenNote(cp, 16)
                    ' The caret goes before " lights" in verse 16's note, where the picture and
                    ' the rule must go.
                    Dim caret As Integer = note.NotesText.Text.IndexOf(" lights")
                    note.NotesText.Select(caret, 0)
                    ' ChooseInsert is answered by scanning and OK; the answer is armed before
                    ' TBImage opens the dialog.
                    Answer(Of ChooseInsert)(Sub(f)
                                                f.btnScan.PerformClick()
                                                f.btnOK.PerformClick()
                                            End Sub)
                    Press(note, note.TBImage)
                    Press(note, note.TBRule)
                    ' The picture and the rule each read as one tab in Text. "great" (5
                    ' characters), two tabs (2) and " lights" (7) make the 14 characters taken
                    ' from caret - 5.
                    Dim placed As String = "great" & vbTab & vbTab & " lights"
                    Assert.Equal(placed, note.NotesText.Text.Substring(caret - 5, 14))
                    Press(note, note.TBSave)
                    note.Close()

                    note = OpenNote(cp, 16)
                    Assert.Equal(placed, note.NotesText.Text.Substring(caret - 5, 14))
                    Dim saved As String = File.ReadAllText(Path.Combine(DataFolder, "Notes", "Genesis1_16.rtf"))
                    ' The RTF holds the picture as PNG data (\pngblip) and the rule as a
                    ' horizontal-rule shape property.
                    Assert.Contains("\pngblip", saved)
                    Assert.Contains("fHorizRule", saved)
                    ' The note printed onto bitmaps fits on one page, and its ink must include the
                    ' picture's red.
                    Dim page As Bitmap = PrintHelpTests.PrintOnBitmaps(note.NotePrinter).Single()
                    Assert.Contains(PrintHelpTests.Ink(page), Function(c) c.ToArgb() = Color.Red.ToArgb())
                    Assert.Contains(PrintHelpTests.Ink(page), Function(c) c.ToArgb() = Color.FromArgb(172, 168, 153).ToArgb())
                    note.Close()
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("LORDELOR_SCAN_IMAGE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ClickingTheNotesToolbarLeavesTheFocusInTheTextAndReturnBeforeARuleAtALineEndMovesTheRuleOn()
        Run(Sub(cp)
                Dim note As Notes = OpenNote(cp, 10)
                Dim box As RichTextBoxEx = note.NotesText
                ' Each letter is sent as a character message, as typing would be, so the box keeps
                ' the focus.
                For Each c As Char In "Seas."
                    Send(box, &H102, AscW(c))
                Next
                For Each b As ToolBarButton In {note.TBRight, note.TBRule}
                    ' The toolbar is clicked at the buttons' middles through mouse messages and
                    ' not through Press, so the focus handling of a real click is exercised.
                    Click(note.ToolBar1, Middle(b))
                Next
                ' The caret goes after the rule, in the text, which keeps the focus.
                Assert.True(box.Focused, "focused")
                Assert.Equal(box.TextLength, box.SelectionStart)
                ' So does a click at the end of the line, on the right part of the rule as it is drawn.
                box.Select(0, 0)
                ' The click is 8 pixels from the right edge and 3 below the top of the last line.
                Click(box, New Point(box.ClientSize.Width - 8, box.GetPositionFromCharIndex(box.TextLength - 1).Y + 3))
                Assert.Equal(box.TextLength, box.SelectionStart)
                ' A letter typed there goes after the rule, laid out past it.
                Send(box, &H102, AscW("x"c))
                ' The "x" lies 400 to 500 pixels right of the character before it, the width the
                ' rule takes in the layout.
                Assert.InRange(box.GetPositionFromCharIndex(box.TextLength - 1).X - box.GetPositionFromCharIndex(box.TextLength - 2).X, 400, 500)
                ' Return before the rule moves it onto a line of its own, which takes an alignment.
                box.Select(box.TextLength - 2, 0)
                ' 13 is the carriage return, sent two characters from the end, before the rule.
                Send(box, &H102, 13)
                Press(note, note.TBCenter)
                Assert.EndsWith("Seas." & vbLf & vbTab & "x", box.Text)
                Assert.Equal(HorizontalAlignment.Center, box.SelectionAlignment)
                note.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub BoldOnASelectionDraggedToTheEndOfAWrappedLineLeavesTheNextLineAsItWas()
        Run(Sub(cp)
                Dim note As Notes = OpenNote(cp, 15)
                Dim box As RichTextBoxEx = note.NotesText
                ' Twenty copies of the sentence wrap over several lines; the test works on the
                ' last two.
                box.AppendText(vbLf & String.Join(" ", Enumerable.Repeat("Lights in the firmament.", 20)))
                Dim last As Integer = box.GetLineFromCharIndex(box.TextLength)
                ' from is the start of the line before the last, and upTo is the start of the last
                ' line.
                Dim from As Integer = box.GetFirstCharIndexFromLine(last - 1)
                Dim upTo As Integer = box.GetFirstCharIndexFromLine(last)
                Dim p As Point = box.GetPositionFromCharIndex(from)
                Dim ends As New Point(box.ClientSize.Width - 30, p.Y + 4)
                ' Button down, a move with the button held (wParam 1), then button up: a drag
                ' selection that the box makes itself, ending 30 pixels from the right edge.
                Send(box, &H201, 1, New Point(p.X + 1, p.Y + 4))
                Send(box, &H200, 1, ends)
                Send(box, &H202, 0, ends)
                Press(note, note.TBBold)
                ' Two characters before the next line's start is still in the dragged line and
                ' must be bold; the next line's first character must not be.
                box.Select(upTo - 2, 1)
                Assert.True(box.SelectionFont.Bold, "bold")
                box.Select(upTo, 1)
                Assert.False(box.SelectionFont.Bold, "next line")
                note.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub AToolbarButtonWorksOnAnEmptyLineThatTheCaretReachedByKeysAfterABoldWord()
        Run(Sub(cp)
                Dim note As Notes = OpenNote(cp, 13)
                Dim box As RichTextBoxEx = note.NotesText
                box.Select(box.TextLength, 0)
                For Each c As Char In "Third day."
                    Send(box, &H102, AscW(c))
                Next
                ' The last four characters, "day.", are made bold through a toolbar click.
                box.Select(box.TextLength - 4, 4)
                Click(note.ToolBar1, Middle(note.TBBold))
                ' End moves the caret through a key-down message, and 13 starts an empty line,
                ' where italic is turned on from the toolbar.
                Send(box, &H100, Keys.End)
                Send(box, &H102, 13)
                Click(note.ToolBar1, Middle(note.TBItalic))
                Send(box, &H102, AscW("x"c))
                box.Select(box.TextLength - 1, 1)
                ' The letter typed there carries both the bold of the word before it and the
                ' italic.
                Assert.Equal(FontStyle.Bold Or FontStyle.Italic, box.SelectionFont.Style)
                note.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub WithoutConvergenceNotesAreKeptInTheWorkingFolderAndReopened()
        Run(Sub(cp)
                ' Convergence is turned off and saved; the Finally turns it back on and saves
                ' again.
                cp.settings.EnableConvergence = False
                cp.settings.SaveSettings()
                Try
                    cp.LoadBibleText("1:1")
                    Dim note As Notes = OpenNote(cp, 20)
                    note.NotesText.AppendText("Living creatures.")
                    ' Closing saves the note. The reopened note must hold the text, and the
                    ' reloaded chapter must mark verse 20.
                    note.Close()
                    Assert.Contains("Living creatures.", OpenNote(cp, 20).NotesText.Text)
                    ' OpenNote's result was not kept, so its form is found again to be closed.
                    Application.OpenForms.OfType(Of Notes).Single.Close()
                    cp.LoadBibleText("1:1")
                    Assert.True(Marked(cp, 20), "marked")
                Finally
                    cp.settings.EnableConvergence = True
                    cp.settings.SaveSettings()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub MovingTheOpenNoteToAnotherVerseMarksTheVerseWhoseNoteWasSaved()
        Run(Sub(cp)
                ' Verse 11's note is written but not closed. Opening verse 12's note must first
                ' save verse 11's note, which then shows as marked, and must leave verse 12
                ' unmarked.
                OpenNote(cp, 11).NotesText.AppendText("Grass.")
                Dim note As Notes = OpenNote(cp, 12)
                Assert.True(Marked(cp, 11), "saved note")
                Assert.False(Marked(cp, 12), "no note")
                note.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub AGeneralNoteRetitledAfterASaveKeepsOneFileAndTextAddedOnReopeningKeepsItsFormats()
        Run(Sub(cp)
                ' An empty file name gives a new note of the General kind.
                cp.ShowNoteForm("General", "")
                Dim note As Notes = Application.OpenForms.OfType(Of Notes).Single
                note.NotesTitle.Text = "Harvest"
                note.NotesText.AppendText("Sow in spring.")
                note.NotesText.Select(0, 3)
                Press(note, note.TBBold)
                Press(note, note.TBSave)
                ' The note is retitled after its first save, and closing must leave only the new
                ' title's file in the General folder.
                note.NotesTitle.Text = "Harvest plan"
                note.Close()
                Assert.False(File.Exists(Path.Combine(DataFolder, "General", "Harvest.rtf")), "old title's file")
                Assert.True(File.Exists(Path.Combine(DataFolder, "General", "Harvest plan.rtf")), "new title's file")
                ' Reopened with extra text, which goes after the saved text on a new line, while
                ' the saved bold stays on "Sow".
                cp.ShowNoteForm("General", "Harvest plan.rtf", "Genesis 8:22 Seedtime and harvest.")
                note = Application.OpenForms.OfType(Of Notes).Single
                Assert.Contains("Sow in spring." & vbCrLf & "Genesis 8:22 Seedtime and harvest.", note.NotesText.Text)
                note.NotesText.Select(1, 1)
                Assert.True(note.NotesText.SelectionFont.Bold, "bold kept")
                note.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ANoteShowsTheBackgroundAndPinChosenForNotesOwnsItsDialogsAndResettingItsFontGivesTheirColour()
        Run(Sub(cp)
                ' The colours are saved here and restored in the Finally, together with the pin.
                Dim saved As Color = cp.settings.NScriptureFontColor
                Dim savedBack As Color = cp.settings.NScriptureBGColor
                cp.settings.NScriptureFontColor = Color.DarkBlue
                cp.settings.NScriptureBGColor = Color.Honeydew
                cp.settings.NotesPinSC = True
                cp.settings.SaveSettings()
                Try
                    Dim note As Notes = OpenNote(cp, 14)
                    ' The note's background takes the notes background colour, and the pin button
                    ' shows pressed.
                    Assert.Equal(Color.Honeydew.ToArgb, note.NotesText.BackColor.ToArgb)
                    Assert.True(note.TBTop.Pushed)
                    ' A dialog that the pinned note does not own opens under it.
                    Answer(Of ChooseInsert)(Sub(f) Assert.Same(note, f.Owner))
                    Press(note, note.TBImage)
                    ' The font dialog's window, made before it is shown, is owned only through Owner.
                    WhenShown(Function(f) f.GetType.Name = "DialogForm", Sub(f) Assert.Contains(f, note.OwnedForms))
                    Press(note, note.TBFont)
                    note.NotesText.AppendText("Seaz")
                    ' The message box the spell check leads to must be owned by the note.
                    WhenShown(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f) Assert.Same(note, f.Owner))
                    Press(note, note.TBSpell)
                    ' The spelling window is found by the title its spell checker uses, and its
                    ' Ignore button ends the check.
                    Dim spelling As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = note.SpellCheck1.Texts.DialogTitleText)
                    Assert.Same(note, spelling.Owner)
                    spelling.Controls.OfType(Of Button).First(Function(b) b.Text = note.SpellCheck1.Texts.IgnoreButtonText).PerformClick()
                    note.NotesText.Select(3, 1)
                    ' A Yes answers the reset question; the fourth character then takes the notes
                    ' font colour.
                    AnswerMessage(DialogResult.Yes)
                    Press(note, note.TBReset)
                    note.NotesText.Select(3, 1)
                    Assert.Equal(Color.DarkBlue.ToArgb, note.NotesText.SelectionColor.ToArgb)
                    note.Close()
                Finally
                    cp.settings.NScriptureFontColor = saved
                    cp.settings.NScriptureBGColor = savedBack
                    cp.settings.NotesPinSC = False
                    cp.settings.SaveSettings()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub TheDailyJournalIsWrittenAndReopenedFromBrowseJournals()
        Run(Sub(cp)
                ' MenuItem13 opens the journal note, whose text starts with "Added at ".
                cp.MenuItem13.PerformClick()
                Dim journal As Notes = Application.OpenForms.OfType(Of Notes).Single
                Assert.StartsWith("Added at ", journal.NotesText.Text)
                journal.NotesText.AppendText("Walked by the river.")
                journal.Close()
                ' Armed for Browse Journals, which MenuItem14 opens; its Open button is pressed.
                ' DoEvents lets the opened note show before it is looked up.
                Answer(Of BrowseNotes)(Sub(f) f.btnOpen.PerformClick())
                cp.MenuItem14.PerformClick()
                Application.DoEvents()
                journal = Application.OpenForms.OfType(Of Notes).Single
                Assert.Contains("Walked by the river.", journal.NotesText.Text)
                journal.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DocumentsAreWrittenWithAScanThatOpensListedMadeActiveAndGivenVerses()
        ' record is read back by ToolsTests.Opened once one path has been handed to the opener.
        Dim record As String = ToolsTests.Opener()
        Dim file As String = Nothing
        Run(Sub(cp)
                ScanBlankPicture()
                ' Armed before MenuItem12 opens a new document. The document is titled, given
                ' notes, given a scan through the nested ReferenceScans answer, then saved and
                ' closed.
                Answer(Of ReferenceStudy)(Sub(f)
                                              f.txtTitle.Text = "Sermon"
                                              f.rtbNotes.Text = "Outline."
                                              ' Met when btnScan opens the scans window; "Page
                                              ' one" is entered between the two presses of
                                              ' Button1.
                                              Answer(Of ReferenceScans)(Sub(s)
                                                                            s.Button1.PerformClick()
                                                                            s.TextBox1.Text = "Page one"
                                                                            s.Button1.PerformClick()
                                                                        End Sub)
                                              f.btnScan.PerformClick()
                                              f.btnSave.PerformClick()
                                              f.btnClose.PerformClick()
                                          End Sub)
                cp.MenuItem12.PerformClick()
                ' The saved document is made active from MenuItem23's list.
                cp.MenuItem23.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Sermon").PerformClick()
                ' The context menu is raised over Genesis 1:5, the verse the document is expected
                ' to hold afterwards.
                Popup(cp, cp.DispText.GetBeginOfLineP(5) + 15)
                ' Met when MIActiveStudy opens the active document. The scan is listed by its name
                ' and opened through the opener, and its file path is kept for the final check.
                Answer(Of ReferenceStudy)(Sub(f)
                                              Assert.Equal("Page one", f.lvFiles.Items(0).Text)
                                              f.lvFiles.Items(0).Selected = True
                                              f.btnOpenFile.PerformClick()
                                              file = Path.Combine(DataFolder, "referencestudy", CType(f.lvFiles.Items(0).Tag, ReferenceFile).FileName)
                                              f.btnSave.PerformClick()
                                              f.btnClose.PerformClick()
                                          End Sub)
                cp.MIActiveStudy.PerformClick()
                ' Met when MenuItem64 opens Sermon.
                Answer(Of ReferenceStudy)(Sub(f)
                                              Assert.Contains("Genesis 1:5 And God called the light Day", f.rtbNotes.Text)
                                              f.btnClose.PerformClick()
                                          End Sub)
                cp.MenuItem64.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Sermon").PerformClick()
            End Sub)
        ' Only the scan's file was handed to the opener.
        Assert.Equal({file}, ToolsTests.Opened(record, 1))
    End Sub

    <Fact>
    Public Sub BrowseDocumentsListsTheSavedDocumentsAndOpensTheChosenOne()
        Run(Sub(cp)
                ' Two documents are saved, each answer armed before MenuItem12 opens a new one.
                For Each title As String In {"Harvest plan", "Psalm study"}
                    Answer(Of ReferenceStudy)(Sub(f)
                                                  f.txtTitle.Text = title
                                                  f.btnSave.PerformClick()
                                              End Sub)
                    cp.MenuItem12.PerformClick()
                Next
                Dim opened As String = ""
                Answer(Of BrowseNotes)(Sub(f)
                                           Dim titles As List(Of String) = f.lbxNotes.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList
                                           Assert.Contains("Psalm study", titles)
                                           Assert.Contains("Harvest plan", titles)
                                           f.lbxNotes.SelectedIndex = titles.IndexOf("Harvest plan")
                                           ' Armed before btnOpen, this keeps the title of the
                                           ' document that opens.
                                           Answer(Of ReferenceStudy)(Sub(d) opened = d.txtTitle.Text)
                                           f.btnOpen.PerformClick()
                                       End Sub)
                ' MenuItem15 opens the documents browser that is answered above.
                cp.MenuItem15.PerformClick()
                Assert.Equal("Harvest plan", opened)
            End Sub)
    End Sub

    <Fact>
    Public Sub DialogsClosedAfterTheirMessagesLeaveNothingForTheFinalizerToLayOut()
        Run(Sub(cp)
                ScanBlankPicture()
                ' Every dialog opened here is kept, so its finalizer can be run at the end.
                Dim forms As New List(Of Form)
                Answer(Of ReferenceStudy)(Sub(f)
                                              forms.Add(f)
                                              f.txtTitle.Text = "Closing"
                                              Answer(Of ReferenceScans)(Sub(s)
                                                                            forms.Add(s)
                                                                            s.Button1.PerformClick()
                                                                            AnswerMessage(DialogResult.OK)
                                                                            ' Button1 is pressed twice, the first time with an
                                                                            ' OK ready for the message it shows.
                                                                            s.Button1.PerformClick()
                                                                        End Sub)
                                              f.btnScan.PerformClick()
                                              AnswerMessage(DialogResult.Yes)
                                              f.btnClose.PerformClick()
                                          End Sub)
                cp.MenuItem12.PerformClick()
                ' A new contact and a reminder, each first without its text.
                Answer(Of AddContact)(Sub(f)
                                          forms.Add(f)
                                          AnswerMessage(DialogResult.OK)
                                          f.btnOK.PerformClick()
                                          f.btnCancel.PerformClick()
                                      End Sub)
                ' The address book is not modal, and its Button3 opens the AddContact dialog
                ' answered above.
                cp.MenuItem56.PerformClick()
                Dim ab As AddressBook = Application.OpenForms.OfType(Of AddressBook).Single
                ab.Button3.PerformClick()
                ab.Close()
                Answer(Of Reminders)(Sub(f)
                                         forms.Add(f)
                                         AnswerMessage(DialogResult.OK)
                                         f.btnAdd.PerformClick()
                                         f.btnClose.PerformClick()
                                     End Sub)
                cp.MenuItem58.PerformClick()
                ' A backup to a new folder, then a restore from a folder that holds none and from the backup.
                Dim backup As String = Path.Combine(DataFolder, "backup-" & Guid.NewGuid.ToString("N"))
                Answer(Of BackupRestore)(Sub(f)
                                             forms.Add(f)
                                             f.txtFolder.Text = backup
                                             AnswerMessage(DialogResult.Yes)
                                             f.btnOK.PerformClick()
                                         End Sub)
                cp.MMBackup.PerformClick()
                Answer(Of BackupRestore)(Sub(f)
                                             forms.Add(f)
                                             ' A folder holding no backup gives a message,
                                             ' answered OK; the second try restores from the
                                             ' backup after a Yes.
                                             f.txtFolder.Text = backup & "-none"
                                             AnswerMessage(DialogResult.OK)
                                             f.btnOK.PerformClick()
                                             f.txtFolder.Text = backup
                                             AnswerMessage(DialogResult.Yes)
                                             f.btnOK.PerformClick()
                                         End Sub)
                cp.MMRestore.PerformClick()
                ' At exit the finalizers run in any order: a form's font can go before the form.
                For Each f As Form In forms
                    ' The font is disposed before Finalize is invoked through reflection. A
                    ' finalizer that still lays the form out then meets a disposed font now, while
                    ' the test and its error guard are running.
                    f.Font.Dispose()
                    GetType(System.ComponentModel.Component).GetMethod("Finalize", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub TasksAreShownAddedEditedAndDeleted()
        Run(Sub(cp)
                ' MenuItem53 shows the task panel; it is clicked again at the end to put the panel
                ' back.
                cp.MenuItem53.PerformClick()
                Assert.True(cp.pnlTasks.Visible)
                ' Armed before btnTasks opens the new-task dialog.
                Answer(Of NewTask)(Sub(f)
                                       f.TaskText = "Read Psalm 23"
                                       f.btnOK.PerformClick()
                                   End Sub)
                cp.btnTasks.PerformClick()
                ' The new task is the last in the list, and selecting it sets what the edit item
                ' below acts on.
                cp.lbxTasks.SelectedIndex = cp.lbxTasks.Items.Count - 1
                Answer(Of NewTask)(Sub(f)
                                       f.TaskText = "Read Psalm 24"
                                       f.btnOK.PerformClick()
                                   End Sub)
                cp.ctxTasks.MenuItems(0).PerformClick()
                ' The edit must reach the stored task list at the same index as in the list box.
                Assert.Equal("Read Psalm 24", cp.settings.TaskList(cp.lbxTasks.SelectedIndex))
                ' A Yes to the delete question.
                AnswerMessage(DialogResult.Yes)
                cp.ctxTasks.MenuItems(1).PerformClick()
                Assert.DoesNotContain("Read Psalm 24", cp.lbxTasks.Items.Cast(Of String))
                cp.MenuItem53.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub ARightClickOnATaskSelectsIt()
        Run(Sub(cp)
                cp.MenuItem53.PerformClick()
                ' Items are put straight into the list box for this check and cleared at the end.
                cp.lbxTasks.Items.AddRange({"One", "Two"})
                Dim second As Rectangle = cp.lbxTasks.GetItemRectangle(1)
                ' The cursor goes over the second item, while the event itself carries 0,0, so the
                ' selection must come from the mouse position. With the item at Y 17, the cursor
                ' is at 22.
                Cursor.Position = cp.lbxTasks.PointToScreen(New Point(second.X + 5, second.Y + 5))
                ' OnMouseDown is protected, so the right press is raised through reflection.
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(cp.lbxTasks, New Object() {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                Assert.Equal(1, cp.lbxTasks.SelectedIndex)
                cp.lbxTasks.Items.Clear()
                cp.MenuItem53.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Opens its own connection for the version, reads the verse's highlights into the function's
    ''' result, then closes the connection.
    ''' </summary>
    Private Shared Function Highlights(ByVal version As String, ByVal verseid As Integer) As ArrayList
        Dim db As New HighlightDB(DataFolder)
        db.SetVersion = version
        Highlights = db.GetHighlights(verseid)
        db.CloseConnection()
    End Function
    ''' <summary>
    ''' Shared by Run and the timer handlers: the guard and WhenShown write a failure here, and Run
    ''' throws it once the steps are done.
    ''' </summary>
    Private Shared m_failure As Exception

    ''' <summary>
    ''' Runs the steps on the program's window thread, with Genesis 1 in the main window. An error
    ''' window fails the test instead of waiting for a click.
    ''' </summary>
    Private Shared Sub Run(ByVal steps As Action(Of CopyPassage))
        Dim cp As CopyPassage = MainWindow()
        ' Cleared first, so a failure left by an earlier test is not thrown again.
        m_failure = Nothing
        Try
            OnUi(Sub()
                     ' Every 100 ms, any error window is turned into a failure and disposed, so it
                     ' cannot block the steps while it waits for a click. A later error replaces
                     ' an earlier one.
                     Dim guard As New Timer With {.Interval = 100}
                     AddHandler guard.Tick, Sub()
                                                For Each f As ErrorForm In Application.OpenForms.OfType(Of ErrorForm).ToList
                                                    m_failure = New Exception(f.txtDetails.Text)
                                                    f.Dispose()
                                                Next
                                            End Sub
                     guard.Start()
                     Try
                         ' Chapter 1 is loaded first, so the line numbers that the steps pass to
                         ' GetBeginOfLineP match Genesis 1's verses.
                         cp.LoadBibleText("1:1")
                         steps(cp)
                     Finally
                         guard.Dispose()
                     End Try
                 End Sub)
        Finally
            ' Thrown after the work on the window thread ends, even when the steps themselves
            ' passed.
            If m_failure IsNot Nothing Then Throw m_failure
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the next window that isIt picks, as soon as it shows (a modal one included), and
    ''' closes it if act did not.
    ''' </summary>
    Private Shared Sub WhenShown(ByVal isIt As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' The timer polls every 50 ms for up to 200 ticks, about 10 seconds, then stops whether or
        ' not a window came.
        Dim timer As New Timer With {.Interval = 50}
        Dim ticks As Integer = 0
        ' The handler runs from timer ticks, so it still runs inside a modal dialog's own loop.
        ' That is why each answer must be armed before the call that opens the dialog.
        AddHandler timer.Tick, Sub()
                                   ticks += 1
                                   ' The last visible matching form in OpenForms is taken.
                                   Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso isIt(x))
                                   If f Is Nothing AndAlso ticks < 200 Then Return
                                   timer.Dispose()
                                   If f Is Nothing Then Return
                                   Try
                                       act(f)
                                   Catch ex As Exception
                                       m_failure = ex
                                   Finally
                                       ' A window still shown after act is closed, and it is
                                       ' disposed if closing did not hide it.
                                       If f.Visible Then f.Close()
                                       If f.Visible Then f.Dispose()
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    Private Shared Sub Answer(Of T As Form)(ByVal act As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>
    ''' Opens the reading pane's context menu with the mouse over character at.
    ''' </summary>
    Private Shared Sub Popup(ByVal cp As CopyPassage, ByVal at As Integer)
        ' Unlike the reading tests' PointAt, there is no offset and no wait for the mouse; the
        ' point is the character's top-left corner.
        Cursor.Position = cp.BibleText.PointToScreen(cp.BibleText.GetPositionFromCharIndex(at))
        GetType(ContextMenu).GetMethod("OnPopup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(cp.BibleContext, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Opens the note of a verse of the chapter shown, as context > Note... does.
    ''' </summary>
    Private Shared Function OpenNote(ByVal cp As CopyPassage, ByVal verse As Integer) As Notes
        ' Fifteen characters into the verse's line, past its reference, puts the caret in that
        ' verse.
        cp.BibleText.Select(cp.DispText.GetBeginOfLineP(verse) + 15, 0)
        cp.MenuItemNotes.PerformClick()
        Return Application.OpenForms.OfType(Of Notes).Single
    End Function

    ''' <summary>
    ''' Clicks item, which goes to the verse. Scrolling it to the top of the pane is left out: that
    ''' is the reading pane's part (a Windows call).
    ''' </summary>
    Private Shared Sub GoesTo(ByVal cp As CopyPassage, ByVal item As MenuItem, ByVal reference As String)
        ' ScrollToTop is off only for the click and is turned back on after it; the copy box must
        ' then show the verse that was gone to.
        cp.settings.ScrollToTop = False
        item.PerformClick()
        cp.settings.ScrollToTop = True
        Assert.Equal(reference, cp.CopyBox.Text)
    End Sub

    ''' <summary>
    ''' Whether the reference of a verse of the chapter shown is underlined as having a note.
    ''' </summary>
    Private Shared Function Marked(ByVal cp As CopyPassage, ByVal verse As Integer) As Boolean
        ' Two characters into the line is inside the reference, where the note's underline goes.
        cp.BibleText.Select(cp.DispText.GetBeginOfLineP(verse) + 2, 1)
        Return cp.BibleText.SelectionFont.Underline
    End Function

    ''' <summary>
    ''' Clicks control at a point, through the window messages of a click.
    ''' </summary>
    Private Shared Sub Click(ByVal control As Control, ByVal at As Point)
        ' Left button down with wParam 1, then up with 0, at the same point.
        Send(control, &H201, 1, at)
        Send(control, &H202, 0, at)
    End Sub

    ''' <summary>
    ''' The middle of a toolbar button, where a click presses it.
    ''' </summary>
    Private Shared Function Middle(ByVal b As ToolBarButton) As Point
        ' With a button at X 100 and width 24, the middle X is 112.
        Return New Point(b.Rectangle.X + b.Rectangle.Width \ 2, b.Rectangle.Y + b.Rectangle.Height \ 2)
    End Function

    ''' <summary>
    ''' Hands control a window message (a key's character as wParam, a point as the mouse's), as
    ''' Mono's message loop does.
    ''' </summary>
    Private Shared Sub Send(ByVal control As Control, ByVal msg As Integer, ByVal wParam As Integer, Optional ByVal at As Point = Nothing)
        ' lParam packs Y in the high 16 bits and X in the low 16: (10, 5) gives 5 << 16 Or 10,
        ' which is 327690. Key messages leave at as (0, 0).
        Dim m As Message = Message.Create(control.Handle, msg, New IntPtr(wParam), New IntPtr(at.Y << 16 Or at.X))
        ' WndProc is protected, so it is invoked directly, and the message is handled at once
        ' without going through the queue.
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, New Object() {m})
    End Sub

    Private Shared Sub Press(ByVal note As Notes, ByVal button As ToolBarButton)
        ' The handler is raised with the button, as a click on it would raise it, but without
        ' mouse messages, so the focus does not move.
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(note.ToolBar1, New Object() {New ToolBarButtonClickEventArgs(button)})
    End Sub

    ''' <summary>
    ''' Has the Twain stand-in scan a blank picture.
    ''' </summary>
    Private Shared Sub ScanBlankPicture()
        Dim picture As String = Path.Combine(DataFolder, "scan.png")
        Call New Bitmap(8, 8).Save(picture)
        ' The same variable that the picture test sets; it is left set after this call.
        Environment.SetEnvironmentVariable("LORDELOR_SCAN_IMAGE", picture)
    End Sub

    Private Shared Sub AnswerTopic(ByVal name As String)
        Answer(Of AddTopic)(Sub(f)
                                ' Answers the next AddTopic dialog with the name and OK.
                                f.NewTopic = name
                                f.btnOK.PerformClick()
                            End Sub)
    End Sub

    Private Shared Sub AnswerMessage(ByVal result As DialogResult)
        ' Setting DialogResult closes a modal message box with that answer.
        WhenShown(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f) f.DialogResult = result)
    End Sub

End Class
