' Handles the form's context-menu commands for bookmarks, search results, version comparison,
' commentary, audio and web links. Most handlers follow one path: they resolve verse IDs through a
' SysDB opened on the selected version, render them with LoadBibleText into the off-screen
' tmpBibleText box, and then either copy that text to the clipboard or send it to PrintSpecial
' through PrintDlg. Shared form state links the handlers. CurrentBM holds bookmark references
' whose order matches the bookmark submenus. BibleList is rebuilt by PrintContext_Popup and later
' read by the compare and copy-from handlers. PrintScriptures is cleared and refilled before each
' print.
Imports System.IO
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Web
Imports Microsoft.win32
Imports LordeLor.DataAccess

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the commands on the bookmark menu that act on all bookmarks: copy them, print them, or
    ''' clear them. The sender's Index picks the command, so the order of these menu items must
    ''' match the Case values.
    ''' </summary>
    Private Sub BookmarkFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim bd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim s As New SysDB(bd)
            Dim mi As System.Windows.Forms.MenuItem = CType(sender, MenuItem)
            ' Holds verse IDs resolved from the bookmark reference strings. The IDs depend on the
            ' version selected now and on settings.LastRead.
            Dim idlist As New ArrayList

            For Each vs As String In CurrentBM
                idlist.Add(s.GetScripture(vs, settings.LastRead).ID)
            Next

            Select Case mi.Index
                Case 0 'Copy
                    ' Output never uses format index 0. The selection moves to 1 and stays there
                    ' after the copy, so the user sees the change in the combo box.
                    If CopyFormat.SelectedIndex = 0 Then
                        CopyFormat.SelectedIndex = 1
                    End If
                    LoadBibleText(idlist, tmpBibleText)
                    ' The clipboard can be held by another process, and then SetDataObject throws.
                    ' Each failure is ignored and retried, up to ten attempts. If all ten fail,
                    ' nothing is copied and no message is shown.
                    For i As Integer = 0 To 9
                        Try
                            Clipboard.SetDataObject(New DataObject)
                            ' Each line feed becomes a blank-line break, and one CRLF is added at
                            ' the end. For example, "A" LF "B" becomes "A" CRLF CRLF "B" CRLF. The
                            ' True argument keeps the data on the clipboard after the program
                            ' exits.
                            Clipboard.SetDataObject(tmpBibleText.Text.Trim.Replace(ControlChars.Lf, vbCrLf & vbCrLf) & vbCrLf, True)
                            Exit For
                        Catch ex As Exception
                            'try again
                        End Try
                    Next
                Case 1 'print
                    ' PrintScriptures is shared with the other print handlers, so it is emptied
                    ' first. The title is also set before LoadBibleText, which receives the
                    ' collection as its target.
                    PrintScriptures.Clear()
                    For Each id As Integer In idlist
                        PrintScriptures.Add(s.GetScripture(id, settings.LastRead))
                    Next
                    If CopyFormat.SelectedIndex = 0 Then
                        CopyFormat.SelectedIndex = 1
                    End If
                    PrintScriptures.DocumentTitle = "Bookmarked Scriptures"
                    ' The same collection is passed twice: GetAllVerses supplies the verse list,
                    ' and the collection itself is passed as the print target.
                    LoadBibleText(PrintScriptures.GetAllVerses, tmpBibleText, bd.ShortName, PrintScriptures)
                    PrintSpecial.DocumentName = "LordeLor Scripture"
                    PrintDlg.Document = PrintSpecial
                    If PrintDlg.ShowDialog(Me) = DialogResult.OK Then
                        PrintSpecial.Print()
                    End If
                Case 2 'clear -- prompt
                    ' Button2 is the default, so pressing Enter answers No and keeps the
                    ' bookmarks.
                    If MessageBox.Show("Are you sure you want to delete all your bookmarks?", "LordeLor™", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        CurrentBM.Clear()
                        idlist.Clear()
                        ' The bookmark menu is rebuilt from the now-empty CurrentBM, so no stale
                        ' submenus remain.
                        LoadBMMenu()
                    End If
            End Select
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Sends the passage now in CopyBox to the overlay program and then starts it. The text goes
    ''' through a per-user registry value, not through a command-line argument.
    ''' </summary>
    Private Sub ActionOverlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIOverlay.Click
        Try
            Dim mi As System.Windows.Forms.MenuItem = CType(sender, MenuItem)
            Dim txt As String = ""

            txt = GetCopyPassage(CopyBox.Text).Trim

            Dim regkey As RegistryKey
            ' CreateSubKey opens the key if it exists and creates it otherwise, so the first run
            ' works with no setup.
            regkey = Registry.CurrentUser.CreateSubKey("SOFTWARE\QuataNo\ActionOverlay")
            regkey.SetValue("Text", txt)
            regkey.Close()

            Try
                ' The relative path is resolved against the process's current working directory. A
                ' launch failure gets its own message instead of the general ErrorForm.
                Process.Start(".\ActionOverlay.exe")
            Catch ex As Exception
                MessageBox.Show("Could not open ActionOverlay.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the commands on one bookmark's submenu: go to it, overlay it, copy it, print it, or
    ''' remove it.
    ''' </summary>
    Private Sub BookmarkItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim bd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim s As New SysDB(bd)
            Dim mi As System.Windows.Forms.MenuItem = CType(sender, MenuItem)
            Dim parent As System.Windows.Forms.MenuItem = CType(mi.Parent, MenuItem)
            ' The position of the parent submenu, minus four, gives the bookmark's position in
            ' CurrentBM. For example, the submenu at index 4 maps to CurrentBM(0). Four entries
            ' must therefore come before the bookmark submenus in their menu.
            Dim vs As String = CType(CurrentBM.Item(parent.Index - 4), String)
            Dim scr As DataAccess.Scripture = Nothing
            ' Marks a commentary entry for a whole chapter. LoadBibleText and ScrollToVerse
            ' receive this flag so they can treat such an entry differently from a verse.
            Dim isChapterNote As Boolean = False
            scr = s.GetScripture(vs, settings.LastRead)
            ' With Bibles, or any other LastRead value, isChapterNote stays False. With Commentaries
            ' it is True only for a verse-0 entry.
            Select Case settings.LastRead
                Case "Bibles"
                    isChapterNote = False
                Case "Commentaries"
                    If scr.Verse = 0 Then
                        isChapterNote = True
                    Else
                        isChapterNote = False
                    End If
            End Select
            Select Case mi.Index
                Case 0 'GoTo
                    ' Existing highlight ranges are cleared before scrolling, so the jump does not
                    ' keep a previous selection's highlighting.
                    hlrange.Clear()
                    ScrollToVerse(scr.ID, isChapterNote)
                    BibleText.Focus()
                Case 1 'OverlayPassage
                    ' This one Try covers the clipboard loop, the registry write and the launch. A
                    ' failure in any of them shows the same "Could not open" message.
                    Try
                        Dim idlist As New ArrayList
                        idlist.Add(scr.ID)
                        ' LoadBibleText is called without isChapterNote here, unlike the Copy and
                        ' Print cases.
                        LoadBibleText(idlist, tmpBibleText)
                        For i As Integer = 0 To 9
                            Try
                                Clipboard.SetDataObject(New DataObject)
                                Clipboard.SetDataObject(tmpBibleText.Text.Trim.Replace(ControlChars.Lf, vbCrLf & vbCrLf) & vbCrLf, True)
                                Exit For
                            Catch ex As Exception
                                'try again
                            End Try
                        Next
                        Dim regkey As RegistryKey
                        regkey = Registry.CurrentUser.CreateSubKey("SOFTWARE\QuataNo\ActionOverlay")
                        ' The overlay receives the trimmed text with its original line feeds. Only
                        ' the clipboard copy has its line feeds doubled into CRLF pairs.
                        regkey.SetValue("Text", tmpBibleText.Text.Trim)
                        regkey.Close()
                        Process.Start(".\ActionOverlay.exe")
                    Catch ex As Exception
                        MessageBox.Show("Could not open ActionOverlay.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Case 2 'Copy
                    Dim txtl As New ArrayList
                    If CopyFormat.SelectedIndex = 0 Then
                        CopyFormat.SelectedIndex = 1
                    End If
                    txtl.Add(scr.ID)
                    LoadBibleText(txtl, tmpBibleText, isChapterNote)
                    For i As Integer = 0 To 9
                        Try
                            Clipboard.SetDataObject(New DataObject)
                            Clipboard.SetDataObject(tmpBibleText.Text.Trim.Replace(ControlChars.Lf, vbCrLf & vbCrLf) & vbCrLf, True)
                            Exit For
                        Catch ex As Exception
                            'try again
                        End Try
                    Next
                Case 3 'print
                    If CopyFormat.SelectedIndex = 0 Then
                        CopyFormat.SelectedIndex = 1
                    End If
                    PrintScriptures.Clear()
                    PrintScriptures.Add(scr)
                    ' The print title is the bookmark submenu's own caption.
                    PrintScriptures.DocumentTitle = parent.Text
                    LoadBibleText(PrintScriptures.GetAllVerses, tmpBibleText, bd.ShortName, PrintScriptures, isChapterNote)
                    PrintSpecial.DocumentName = "LordeLor Printout"
                    PrintDlg.Document = PrintSpecial
                    If PrintDlg.ShowDialog(Me) = DialogResult.OK Then
                        PrintSpecial.Print()
                    End If
                Case 4
                    ' The same index arithmetic used for the lookup removes the entry. LoadBMMenu
                    ' then rebuilds the submenus so that later positions still line up with
                    ' CurrentBM.
                    CurrentBM.RemoveAt(parent.Index - 4)
                    LoadBMMenu()
            End Select
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the commentary window at the verse under the caret. It acts only for the one
    ''' commentary caption it checks, and other captions do nothing.
    ''' </summary>
    Private Sub CommentaryFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Show the commentary
        Try
            Dim mi As System.Windows.Forms.MenuItem = CType(sender, MenuItem)

            If mi.Text = "The Treasury of David" Then
                ' DispText maps a character offset in BibleText to the Scripture shown there.
                ' SelectionStart is the caret position, even when nothing is selected.
                Dim n As DataAccess.Scripture = DispText.GetScriptureFromChar(BibleText.SelectionStart)
                m_Commentaries = PrepCommentary(m_Commentaries)
                showcommentary = True
                ' PrepCommentary may return a new or reused form, so its result replaces
                ' m_Commentaries. The form must be shown before ShowComments runs, and setting
                ' Owner keeps it above this form.
                m_Commentaries.Owner = Me
                m_Commentaries.Show()
                m_Commentaries.ShowComments(n)
            End If

        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selected verses as they appear in another version. The version is chosen by the
    ''' menu caption, which must equal a FullName in BibleList.
    ''' </summary>
    Private Sub CompareFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim mi As System.Windows.Forms.MenuItem = CType(sender, MenuItem)
            Dim o As ArrayList = GetSelectedVersesSC()
            Dim txtl As New ArrayList
            Dim idlist As New ArrayList

            Dim bd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim s As New SysDB(bd)

            Dim otherVersion As String = ""
            ' BibleList is filled by PrintContext_Popup. If no entry matches the menu caption,
            ' otherVersion stays "".
            For Each da As DataDetail In BibleList
                If da.FullName = mi.Text Then
                    otherVersion = da.ShortName
                    Exit For
                End If
            Next

            For Each v As Scripture In o
                ' The verse is re-read from the current version by book, chapter and verse. This
                ' gives txtl full Scripture objects whose references can be looked up in the other
                ' version.
                Dim va As Scripture = s.GetScripture(s.GetVerseID(v.BookName, v.Chapter, v.Verse, settings.LastRead), settings.LastRead)
                txtl.Add(va)
            Next
            ' The first connection is closed before s is replaced with one on the other version,
            ' so it is not left open.
            s.CloseConnection()
            s = New SysDB(otherVersion)
            For Each v As Scripture In txtl
                Dim id As Integer = s.GetVerseID(v.BookName, v.Chapter, v.Verse, settings.LastRead)
                ' A negative ID means the reference does not exist in the other version. Such
                ' verses are skipped, so the comparison can show fewer verses than were selected.
                If id >= 0 Then
                    idlist.Add(id)
                End If
            Next
            s.CloseConnection()
            If idlist.Count > 0 Then
                ' CompareForm is reused. Its caption, text and CompVer are overwritten on each
                ' call before Show.
                CompareForm.Text = "Comparing " & bd.ShortName & " to " & otherVersion
                LoadBibleText(idlist, CompareForm.CompareText, otherVersion, CompareForm.CompText)
                CompareForm.CompVer = otherVersion
                CompareForm.Show()
            Else
                MessageBox.Show("The Scripture verse(s) do not exist in that version", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected verses as they read in another version. It maps references the same way
    ''' CompareFunction_Click does, but sends the result to the clipboard.
    ''' </summary>
    Private Sub CopyFromFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim mi As System.Windows.Forms.MenuItem = CType(sender, MenuItem)
            Dim o As ArrayList = GetSelectedVersesSC()
            Dim txtl As New ArrayList
            Dim idlist As New ArrayList

            Dim bd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim s As New SysDB(bd)

            Dim otherVersion As String = ""
            For Each da As DataDetail In BibleList
                If da.FullName = mi.Text Then
                    otherVersion = da.ShortName
                    Exit For
                End If
            Next

            For Each v As Scripture In o
                Dim va As Scripture = s.GetScripture(s.GetVerseID(v.BookName, v.Chapter, v.Verse, settings.LastRead), settings.LastRead)
                txtl.Add(va)
            Next
            s.CloseConnection()
            s = New SysDB(otherVersion)
            For Each v As Scripture In txtl
                Dim id As Integer = s.GetVerseID(v.BookName, v.Chapter, v.Verse, settings.LastRead)
                If id >= 0 Then
                    idlist.Add(id)
                End If
            Next
            s.CloseConnection()
            If idlist.Count > 0 Then
                ' q is passed as Nothing, so no print collection is filled, and only tmpBibleText
                ' receives the rendered text.
                Dim q As Scriptures = Nothing
                LoadBibleText(idlist, tmpBibleText, otherVersion, q)
                For i As Integer = 0 To 9
                    Try
                        Clipboard.SetDataObject(New DataObject)
                        Clipboard.SetDataObject(tmpBibleText.Text.Trim.Replace(ControlChars.Lf, vbCrLf & vbCrLf) & vbCrLf, True)
                        Exit For
                    Catch ex As Exception
                        'try again
                    End Try
                Next
            Else
                MessageBox.Show("The Scripture verse(s) do not exist in that version", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Before the menu opens, this shows the first two items only when a default highlight colour
    ''' is set (a nonzero ARGB value) and BibleText has a selection. Otherwise it hides and disables
    ''' them.
    ''' </summary>
    Private Sub BookContext_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles BookContext.Popup
        Dim scrl As ArrayList = GetSelectedVersesSC()
        Dim scr As DataAccess.Scripture
        scr = CType(scrl.Item(0), Scripture)

        If settings.DefaultHighlight.ToArgb <> 0 And (BibleText.SelectionLength > 0) Then
            BookContext.MenuItems(0).Visible = True
            BookContext.MenuItems(1).Visible = True
            BookContext.MenuItems(0).Enabled = True
            BookContext.MenuItems(1).Enabled = True
        Else
            BookContext.MenuItems(0).Visible = False
            BookContext.MenuItems(1).Visible = False
            BookContext.MenuItems(0).Enabled = False
            BookContext.MenuItems(1).Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the version submenu and BibleList each time the print menu opens, from the *.adb
    ''' files in the working directory. A file added or removed while the program runs is picked up
    ''' on the next popup.
    ''' </summary>
    Private Sub PrintContext_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintContext.Popup
        Try
            'bad hard-coded menu
            Dim bd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim dir As New DirectoryInfo(".\")
            Dim txtF() As FileInfo = dir.GetFiles("*.adb")
            Dim f As FileInfo
            Dim s As New SysDB
            ' The submenu is found by its fixed position, index 3. Moving items in the designer
            ' would make this code rebuild the wrong submenu.
            Dim mc As MenuItem = PrintContext.MenuItems(3)
            mc.MenuItems.Clear()
            BibleList.Clear()
            For Each f In txtF
                ' The short name is the part of the file name before the first dot, in upper case.
                ' For example, "abc.adb" gives "ABC", and "a.b.adb" gives "A".
                Dim bn As String = f.Name.Substring(0, f.Name.IndexOf(".")).ToUpper
                Dim dd As DataDetail = New DataDetail(bn, s.GetVolumeName(f.Name), f.Name)
                BibleList.Add(dd)
                ' Every file goes into BibleList, but the version selected now is left out of the
                ' submenu, so users cannot pick it as the "other" version.
                If bn <> bd.ShortName Then
                    mc.MenuItems.Add(dd.FullName, AddressOf ShowVersionFunction_Click)
                End If
            Next
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Prints only the selected search result. The title records the search text and the total
    ''' number of results.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Try
            If Me.SearchResults.SelectedIndex >= 0 Then
                Dim t As String = Me.CopyFormat.Text
                If t = "Paragraph Format" Then
                    t = "Reference Format"
                End If
                PrintScriptures.Clear()
                PrintScriptures.Add(CType(SearchResults.SelectedItem, DataAccess.Scripture))
                Dim bd As DataDetail = CType(Me.BibleVersion.SelectedItem, DataDetail)
                Dim rl As String
                ' The count wording matches the other search handlers. Over 1000 gives "more than
                ' 1000 results", exactly 1 gives "1 result", and any other count gives "N
                ' results", including 1000 itself.
                If Me.SearchResults.Items.Count > 1000 Then
                    rl = "more than 1000 results"
                ElseIf Me.SearchResults.Items.Count = 1 Then
                    rl = "1 result"
                Else
                    rl = Me.SearchResults.Items.Count.ToString & " results"
                End If
                PrintScriptures.DocumentTitle = "Searched For: """ & SearchBox.Text & """, " & rl
                ' The format is passed as the literal "Reference Format", so the local t does not
                ' affect this printout.
                LoadBibleText(PrintScriptures.GetAllVerses, tmpBibleText, bd.ShortName, PrintScriptures, False, "Reference Format")
                PrintSpecial.DocumentName = "LordeLor """ & SearchBox.Text & """"
                PrintDlg.Document = PrintSpecial
                If PrintDlg.ShowDialog(Me) = DialogResult.OK Then
                    PrintSpecial.Print()
                End If
            Else
                MessageBox.Show("No scripture is selected!")
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Prints up to the first 1000 search results. The title reports the true total.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Try
            If SearchResults.Items.Count > 0 Then
                Dim t As String = Me.CopyFormat.Text
                If t = "Paragraph Format" Then
                    t = "Reference Format"
                End If
                ' Capping c at 1000 limits the loop, so a list of 1500 items prints items 0 to
                ' 999.
                Dim c As Integer = SearchResults.Items.Count
                If c > 1000 Then
                    c = 1000
                End If
                Dim i As Integer
                PrintScriptures.Clear()
                For i = 0 To c - 1
                    ' Non-Scripture entries in the results list are skipped, so fewer than c
                    ' verses can be printed.
                    If TypeOf (SearchResults.Items(i)) Is DataAccess.Scripture Then
                        Dim o As DataAccess.Scripture = CType(SearchResults.Items(i), DataAccess.Scripture)
                        If Not o Is Nothing Then
                            PrintScriptures.Add(o)
                        End If
                    End If
                Next
                Dim bd As DataDetail = CType(Me.BibleVersion.SelectedItem, DataDetail)
                Dim rl As String
                If SearchResults.Items.Count > 1000 Then
                    rl = "more than 1000 results"
                ElseIf SearchResults.Items.Count = 1 Then
                    rl = "1 result"
                Else
                    rl = SearchResults.Items.Count.ToString & " results"
                End If
                PrintScriptures.DocumentTitle = "Searched For: """ & SearchBox.Text & """, " & rl
                ' t is the chosen copy format, except that "Paragraph Format" is replaced by
                ' "Reference Format". The final True argument is passed only by this print
                ' handler.
                LoadBibleText(PrintScriptures.GetAllVerses, tmpBibleText, bd.ShortName, PrintScriptures, False, t, True)
                PrintSpecial.DocumentName = "LordeLor """ & SearchBox.Text & """"
                PrintDlg.Document = PrintSpecial
                If PrintDlg.ShowDialog(Me) = DialogResult.OK Then
                    PrintSpecial.Print()
                End If
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    Private Sub MenuItem43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem43.Click
        For i As Integer = 0 To 9
            Try
                Clipboard.SetDataObject(New DataObject)
                ' Copies the raw selection from BibleText, with each line feed turned into one
                ' CRLF. It uses the same ten-attempt retry as the other clipboard copies.
                Clipboard.SetDataObject(BibleText.SelectedText.Trim.Replace(ControlChars.Lf, vbCrLf), True)
                Exit For
            Catch ex As Exception
                'try again
            End Try
        Next
    End Sub

    Private Sub MenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem46.Click
        ' Opens the note form with the "Notes" caption and an empty second argument.
        ShowNoteForm("Notes", "")
    End Sub

    ''' <summary>
    ''' Copies up to the first 1000 search results to the clipboard, using the same collection and
    ''' format rules as the print-all handler.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Try
            If SearchResults.Items.Count > 0 Then
                Dim t As String = Me.CopyFormat.Text
                If t = "Paragraph Format" Then
                    t = "Reference Format"
                End If
                Dim c As Integer = SearchResults.Items.Count
                If c > 1000 Then
                    c = 1000
                End If
                Dim i As Integer
                PrintScriptures.Clear()
                For i = 0 To c - 1
                    ' Entries are chosen by type name: any type whose name contains "Scripture"
                    ' passes. This is looser than the TypeOf test in MenuItem7_Click.
                    If SearchResults.Items(i).GetType().ToString.IndexOf("Scripture") >= 0 Then 'scripture
                        Dim o As DataAccess.Scripture = CType(SearchResults.Items(i), DataAccess.Scripture)
                        If Not o Is Nothing Then
                            PrintScriptures.Add(o)
                        End If
                    End If
                Next
                Dim bd As DataDetail = CType(Me.BibleVersion.SelectedItem, DataDetail)
                Dim rl As String
                If SearchResults.Items.Count > 1000 Then
                    rl = "more than 1000 results"
                ElseIf SearchResults.Items.Count = 1 Then
                    rl = "1 result"
                Else
                    rl = SearchResults.Items.Count.ToString & " results"
                End If
                LoadBibleText(PrintScriptures.GetAllVerses, Me.tmpBibleText, bd.ShortName, PrintScriptures, False, t)
                For j As Integer = 0 To 9
                    Try
                        Clipboard.SetDataObject(New DataObject)
                        ' Line feeds become a single CRLF here, not the doubled break used when
                        ' copying passages.
                        Clipboard.SetDataObject(Me.tmpBibleText.Text.Trim.Replace(ControlChars.Lf, vbCrLf), True)
                        Exit For
                    Catch ex As Exception
                        'Try again
                    End Try
                Next
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The shell handles the mailto URI by opening the default mail client, with the subject
        ' filled in.
        Process.Start("mailto:support@vendor.example?subject=Support")
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        ' Hands the web address to xdg-open, which opens it in the desktop's default browser.
        Process.Start("xdg-open", "http://www.vendor.example")
    End Sub

    ''' <summary>
    ''' Plays audio for the verse at the caret, using DispText's character-to-Scripture mapping.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        'listen
        RunAudio(DispText.GetScriptureFromCharP(BibleText.SelectionStart))
    End Sub

    Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        ' An empty AudioMark means no saved position, so nothing plays. Otherwise the saved
        ' reference text is parsed back into a Scripture first.
        If settings.AudioMark <> "" Then
            RunAudio(TextToScripture(settings.AudioMark))
        End If
    End Sub

End Class
