' Builds and refreshes the form's menus (overlay verses, default topic, reference studies,
' bookmarks, active study), opens or reuses three kinds of note windows, and fills the version
' selector from volume files on disk. Note windows live in the fields m_notesformSC, m_notesformJN
' and m_notesformGN; ShowNoteForm drops a window that is no longer visible, and PrepNoteForm
' builds a new one when the old one cannot be updated. The topic handlers write the default flag
' through dbh, then call ReOpen and LoadTopicsMenu so the checkmarks reflect the database.
' StringToFileName turns a reference or date into the .rtf name that a note window's Reload opens.
' Most failures go to an ErrorForm, but the topic and reference-study loaders ignore them.
Imports System.IO
Imports LordeLor.DataAccess

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes every "[...]" whose content converts to an Int32 and keeps any other bracketed text.
    ''' For example, "In [12] the [a]" finds "[" at 3 and "]" at 6, converts "12" and removes 4
    ''' characters, giving "In  the [a]". The next search from index 3 finds "[a]"; "a" fails to
    ''' convert, so it stays.
    ''' </summary>
    Private Function RemoveBrackets(ByVal instring As String) As String
        Dim mystring As String = instring
        Dim num As Integer
        Dim numstring As String
        Dim startpos As Integer
        Dim endpos As Integer

        startpos = mystring.IndexOf("[")

        While startpos >= 0
            endpos = mystring.IndexOf("]", startpos)
            Try
                numstring = mystring.Substring(startpos + 1, endpos - (startpos + 1))
                num = Convert.ToInt32(numstring)
                ' startpos is not advanced after a removal, because the text after it has shifted
                ' left; this lets adjacent groups such as "[1][2]" both go.
                mystring = mystring.Remove(startpos, (endpos - startpos) + 1)
            Catch ex As Exception
                ' Reached when the content is not a number, is empty, or no "]" follows (endpos -1
                ' gives a negative Substring length). Stepping past this "[" keeps the loop from
                ' finding it again forever.
                startpos += 1
            End Try
            startpos = mystring.IndexOf("[", startpos)
        End While

        Return mystring
    End Function

    ''' <summary>
    ''' The verse is highlighted and scrolled to first, but the Notes branch of ShowNoteForm picks
    ''' its verse from BibleText's selection start, not from verseid.
    ''' </summary>
    Public Sub ShowScriptureNote(ByVal notetype As String, ByVal notefile As String, ByVal verseid As Integer)
        hlrange.Clear()
        hlrange.Add(verseid)
        ScrollToVerse(hlrange, False)
        ShowNoteForm(notetype, notefile, "")
    End Sub

    ''' <summary>
    ''' Same as the three-argument form, with no text to add.
    ''' </summary>
    Public Sub ShowNoteForm(ByVal notetype As String, ByVal notefile As String)
        ShowNoteForm(notetype, notefile, "")
    End Sub

    ''' <summary>
    ''' notetype picks one of the three windows. notefile is used by Journal (a name starting
    ''' MMDDYYYY) and General, and ignored by Notes; AddText reaches only General's Reload. mystring
    ''' records the last step reached, so the ErrorForm can show where a failure happened.
    ''' </summary>
    Public Sub ShowNoteForm(ByVal notetype As String, ByVal notefile As String, ByVal AddText As String)

        Dim curcharp As Integer
        Dim cscripture As Scripture
        Dim mystring As String = ""
        Dim ex As Exception

        Try

            mystring = "ShowNoteForm(): 1"
            ' A closed or hidden window stays referenced but is not visible. Clearing the field
            ' lets PrepNoteForm create a fresh window instead of reusing it.
            If Not m_notesformSC Is Nothing Then
                If Not m_notesformSC.Visible Then
                    m_notesformSC = Nothing
                End If
            End If
            If Not m_notesformJN Is Nothing Then
                If Not m_notesformJN.Visible Then
                    m_notesformJN = Nothing
                End If
            End If
            If Not m_notesformGN Is Nothing Then
                If Not m_notesformGN.Visible Then
                    m_notesformGN = Nothing
                End If

            End If
            Dim myfont As Font = Nothing
            Dim mycolor As Color = Color.Empty
            Select Case notetype
                Case "Notes"
                    mystring = "ShowNoteForm(): 2"
                    ' The verse under the caret decides which note file opens.
                    curcharp = BibleText.SelectionStart
                    cscripture = DispText.GetItemFromCharP(curcharp)
                    m_notesformSC = PrepNoteForm(m_notesformSC, notetype)

                    With m_notesformSC
                        .parentwin = Me
                        .FullVerse = cscripture.GetPlainFullScripture
                        ' Shown before the note is loaded, as Mono gives the whole text the box's
                        ' font when the window is made.
                        .Show()
                        ' When reading Bibles, each verse has its own note file, for example "John
                        ' 3:16" becomes "John3_16.rtf". Otherwise one file serves the whole
                        ' chapter, with spaces removed from "Name - Chapter 3".
                        If settings.LastRead = "Bibles" Then
                            .Text = "Notes for " & cscripture.GetReference
                            .Reload(StringToFileName(cscripture.GetReference, True, notetype))
                        Else
                            .Text = "Notes for " & cscripture.BookName & " - Chapter " & cscripture.Chapter
                            .Reload(StringToFileName(cscripture.BookName & " - Chapter " & cscripture.Chapter, True, notetype))
                        End If
                        ' Set after the title: Mono writes a shown window's state anew when its title
                        ' changes, without the state that keeps it on top.
                        .TopMost = settings.NotesPinSC()
                        ' Set after Reload, whose save of the note shown before marks that note's verse.
                        .cScripture = cscripture
                        .Focus()
                    End With

                Case "Journal"
                    mystring = "ShowNoteForm(): 3"
                    m_notesformJN = PrepNoteForm(m_notesformJN, notetype)
                    mystring = "ShowNoteForm(): 3a"
                    With m_notesformJN
                        .parentwin = Me
                        mystring = "ShowNoteForm(): 3b"
                        ' For Journal and General windows, TopMost and StartPosition are set
                        ' before Show, unlike the Notes window.
                        .TopMost = settings.NotesPinJN()
                        mystring = "ShowNoteForm(): 3c"
                        .StartPosition = FormStartPosition.CenterParent

                        If Not notefile = "" Then
                            'Daily Journal file
                            Try
                                ' Rebuilds "MM/DD/YYYY" from the file name's first eight
                                ' characters and parses it with the current culture. A short name
                                ' or an unparsable date only changes the title; the file is still
                                ' loaded.
                                .Text = "Daily Journal - " & Convert.ToDateTime(notefile.Substring(0, 2) & "/" & notefile.Substring(2, 2) & "/" & notefile.Substring(4, 4))
                            Catch ex
                                .Text = "Daily Journal - (Unknown Date)"
                            End Try
                            .Show()
                            mystring = "ShowNoteForm(): 3d"
                            .Reload(notefile)
                        Else
                            'Today's Journal file
                            .Text = "Daily Journal - " & Date.Today
                            .Show()
                            mystring = "ShowNoteForm(): 3e"
                            ' Today's file is named month and day padded to two digits plus the
                            ' four-digit year, which is the layout that the title code above reads
                            ' back.
                            .Reload(Date.Now.Month.ToString("00") & Date.Now.Day.ToString("00") & Date.Now.Year.ToString & ".rtf")
                        End If
                        ' The journal font and colour are applied to all loaded text, so
                        ' formatting saved in the file is overridden. The caret is then put at the
                        ' end for appending.
                        .NotesText.SelectAll()
                        mystring = "ShowNoteForm(): 3f"
                        myfont = New Font(settings.NJournalFontFace, settings.NJournalFontSize, GraphicsUnit.Point)
                        mycolor = settings.NJournalFontColor
                        .NotesText.SelectionFont = myfont
                        .NotesText.Font = myfont
                        .NotesText.SelectionColor = mycolor
                        .NotesText.ForeColor = mycolor
                        .NotesText.Select(.NotesText.Text.Length, 0)
                        .Focus()
                    End With

                Case "General"
                    mystring = "ShowNoteForm(): 4"
                    m_notesformGN = PrepNoteForm(m_notesformGN, notetype)
                    With m_notesformGN
                        .parentwin = Me
                        .TopMost = settings.NotesPinGN()
                        .StartPosition = FormStartPosition.CenterParent
                        ' The title is reset each time; any title for a named note is left to
                        ' Reload.
                        .Text = "Notes - Untitled"
                        ' A new window gets the default font before the note is loaded, so that a
                        ' saved note keeps its own.
                        If Not .Visible Then
                            myfont = New Font(settings.NGeneralFontFace, settings.NGeneralFontSize, FontStyle.Regular, GraphicsUnit.Point)
                            mycolor = settings.NGeneralFontColor
                            .NotesText.SelectionFont = myfont
                            .NotesText.Font = myfont
                            .NotesText.SelectionColor = mycolor
                            .NotesText.ForeColor = mycolor
                        End If
                        .Show()
                        .Reload(notefile, AddText)
                        .Focus()
                    End With

            End Select

        Catch ex
            ' mystring names the step that was reached before the exception.
            Dim myerror As New ErrorForm(ex, mystring)
            myerror.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the caller's variable through ByRef when it is Nothing or has no Owner. A kept
    ''' window is reused only if its Owner was set.
    ''' </summary>
    Private Sub PrepFootnotes(ByRef noteform As Footnotes)
        Try
            If noteform Is Nothing Then
                noteform = New Footnotes
            Else
                If noteform.Owner Is Nothing Then
                    noteform = New Footnotes
                End If
            End If
        Catch ex As Exception
            Dim myerror As New ErrorForm(ex, "")
            myerror.ShowDialog()

        End Try
    End Sub

    ''' <summary>
    ''' Update on Nothing throws, and any exception from Update leads to a new Notes of the given
    ''' type. Callers therefore pass a cleared field to get a new window.
    ''' </summary>
    Private Function PrepNoteForm(ByVal noteform As Notes, ByVal notetype As String) As Notes
        Try
            noteform.Update()
        Catch ex As Exception
            noteform = New Notes(notetype)
        End Try
        Return noteform
    End Function

    ''' <summary>
    ''' Same rule as PrepFootnotes, returning the form instead of writing through ByRef.
    ''' </summary>
    Private Function PrepCommentary(ByVal commform As Commentary) As Commentary
        If commform Is Nothing Then
            commform = New Commentary
        Else
            If commform.Owner Is Nothing Then
                commform = New Commentary
            End If
        End If
        Return commform
    End Function

    ''' <summary>
    ''' Rebuilds the overlay menu with "Current Selection" first, then a separator and at most the
    ''' first three saved entries. All items share ActionOverlay_Click, so only their text sets them
    ''' apart.
    ''' </summary>
    Public Sub LoadOverlayVerses()
        Dim mystring As String

        Try
            MIOverlay.MenuItems.Clear()
            MIOverlay.MenuItems.Add("Current Selection", New EventHandler(AddressOf ActionOverlay_Click))
            If Not settings.ActionOverlayList Is Nothing AndAlso settings.ActionOverlayList.Count > 0 Then
                MIOverlay.MenuItems.Add("-")
                Dim i As Integer = 0
                For Each mystring In settings.ActionOverlayList
                    ' i counts entries added, and the loop leaves on the fourth.
                    If i < 3 Then
                        MIOverlay.MenuItems.Add(mystring, New EventHandler(AddressOf ActionOverlay_Click))
                        i += 1
                    Else
                        Exit For
                    End If

                Next
            End If

        Catch ex As Exception
            Dim myerror As New ErrorForm(ex, "")
            myerror.ShowDialog()

        End Try
    End Sub

    ''' <summary>
    ''' First clears every topic's default flag, then sets the one whose topic equals the clicked
    ''' text. "None" leaves all flags at 0. Apostrophes are doubled so a name such as "God's Word"
    ''' stays a valid SQL literal. The database is reopened and the menu rebuilt so the checkmark
    ''' follows the stored value.
    ''' </summary>
    Private Sub DefaultTopic_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mymenu As MenuItem = CType(sender, MenuItem)
        Dim mystring As String

        dbh.Execute("update topics set [default] = 0")

        If mymenu.Text <> "None" Then
            mystring = "update topics set [default] = 1 where topic = '" & mymenu.Text.Replace("'", "''") & "'"
            dbh.Execute(mystring)
        End If
        dbh.ReOpen()
        LoadTopicsMenu()
    End Sub

    ''' <summary>
    ''' GetTopicList returns "id^name" entries joined by "|". For example, "3^Faith|7^Hope" gives
    ''' the items Faith (Tag "3") and Hope (Tag "7"). At most ten topics are listed, and the one
    ''' whose id equals GetDefaultTopicID is checked.
    ''' </summary>
    Private Sub LoadTopicsMenu()
        Dim mystring As String
        Dim defaultid As Integer
        Dim i As Integer
        Dim nodefault As Boolean = False
        Dim detail() As String
        Dim aString As String
        Dim topicList() As String
        Dim aMenuItem As MenuItem
        Dim ex As Exception

        Try
            MenuItem60.MenuItems.Clear()
            mystring = dbh.GetTopicList
            defaultid = dbh.GetDefaultTopicID
            topicList = mystring.Split("|")

            MenuItem60.MenuItems.Clear()
            MenuItem60.MenuItems.Add("None", New EventHandler(AddressOf DefaultTopic_Click))
            MenuItem60.MenuItems.Add("-")
            i = 0
            For Each aString In topicList
                detail = aString.Split("^")
                ' The id string is converted to Boolean, so an id of "0" skips the entry. An empty
                ' or non-numeric id throws, and the Catch below leaves the menu as built so far.
                If detail(0) Then
                    aMenuItem = New MenuItem(detail(1), New EventHandler(AddressOf DefaultTopic_Click))
                    i += 1
                    aMenuItem.Tag = detail(0)
                    If Convert.ToInt32(detail(0)) = defaultid Then
                        aMenuItem.Checked = True
                        ' nodefault turns True when the default topic is found. It staying False
                        ' is what makes "None" checked below.
                        nodefault = True
                    End If
                    MenuItem60.MenuItems.Add(aMenuItem)
                    If i = 10 Then Exit For
                End If
            Next

            ' This always holds once the two fixed items are added, so the menu is enabled
            ' whenever the loop finishes.
            If MenuItem60.MenuItems.Count > 0 Then
                MenuItem60.Enabled = True
                If Not nodefault Then
                    MenuItem60.MenuItems.Item(0).Checked = True
                End If
            End If

            ' i reaches 10 only by the Exit For, so exactly ten topics also add "More Topics...".
            If i >= 10 Then
                MenuItem60.MenuItems.Add("-")
                MenuItem60.MenuItems.Add("More Topics...", New EventHandler(AddressOf ShowMoreTopics_Click))
            End If

        Catch ex
            'Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads every topic, without the ten-item limit, into the MoreTopics dialog. On OK it writes
    ''' the default by topicid, and a negative TopicID means none. The dialog is disposed by hand,
    ''' since ShowDialog does not dispose a form when it closes.
    ''' </summary>
    Private Sub ShowMoreTopics_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim topicsForm As New MoreTopics
        Dim defaultid As String
        Dim mystring As String
        Dim detail() As String
        Dim topicText As String
        Dim aString As String
        Dim topicList() As String

        defaultid = dbh.GetDefaultTopic

        topicText = dbh.GetTopicList
        topicList = topicText.Split("|")
        For Each aString In topicList
            detail = aString.Split("^")
            topicsForm.AddTopic(Convert.ToInt32(detail(0)), detail(1))
        Next

        topicsForm.LoadTopics(defaultid)

        If topicsForm.ShowDialog() = DialogResult.OK Then
            dbh.Execute("update topics set [default] = 0")
            If topicsForm.TopicID >= 0 Then
                mystring = "update topics set [default] = 1 where topicid = " & topicsForm.TopicID
                dbh.Execute(mystring)
            End If
            dbh.ReOpen()
            LoadTopicsMenu()
        End If
        topicsForm.Dispose()

        Return

    End Sub

    Private Sub ReferenceTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mymenu As MenuItem = CType(sender, MenuItem)
        ' The Tag holds the ReferenceTitle that LoadReferenceStudies stored, and its ReferenceID
        ' opens a modal study window.
        Dim reference As ReferenceTitle = CType(mymenu.Tag, ReferenceTitle)
        Dim myform As ReferenceStudy

        myform = New ReferenceStudy(reference.ReferenceID)
        myform.StartPosition = FormStartPosition.CenterParent
        myform.ShowDialog()

    End Sub

    Private Sub LoadReferenceStudies()

        Try
            Dim myStudies As ReferenceDB
            ' With convergence on, studies are read from the configured shared folder; otherwise
            ' ReferenceDB's default location is used.
            If settings.EnableConvergence Then
                myStudies = New ReferenceDB(settings.ConvergeFolder)
            Else
                myStudies = New ReferenceDB()
            End If
            ' The recent documents follow the Documents menu's three fixed items, each opening its
            ' document through ReferenceTitle_Click.
            While MenuItem64.MenuItems.Count > 3
                MenuItem64.MenuItems.RemoveAt(3)
            End While
            For Each tag As ReferenceTitle In myStudies.GetTitles
                ' The separator is added only before the first title, while the count is still
                ' exactly 3.
                If MenuItem64.MenuItems.Count = 3 Then MenuItem64.MenuItems.Add("-")
                MenuItem64.MenuItems.Add(New MenuItem(tag.Title, New EventHandler(AddressOf ReferenceTitle_Click)) With {.Tag = tag})
            Next
        Catch ex As Exception
            'Fine, do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the bookmarks menu: three "All" actions, then one submenu per bookmark with five
    ''' actions. Each bookmark item's Tag keeps the raw bookmark string for BookmarkItem_Click. When
    ''' CurrentBM is Nothing, the three actions are disabled and nothing more is added.
    ''' </summary>
    Private Sub LoadBMMenu()
        Dim bms() As MenuItem
        Dim mystring As String
        Dim bookmarkItem As MenuItem
        Dim dispstring As String
        Dim array() As String
        Dim i As Integer
        Dim ex As Exception

        Try
            MIBookmarks.MenuItems.Clear()
            MIBookmarks.MenuItems.Add("Copy All", New EventHandler(AddressOf BookmarkFunction_Click))
            MIBookmarks.MenuItems.Add("Print All", New EventHandler(AddressOf BookmarkFunction_Click))
            MIBookmarks.MenuItems.Add("Delete All", New EventHandler(AddressOf BookmarkFunction_Click))

            If CurrentBM Is Nothing Then
                MIBookmarks.MenuItems.Item(0).Enabled = False
                MIBookmarks.MenuItems.Item(1).Enabled = False
                MIBookmarks.MenuItems.Item(2).Enabled = False
                Exit Sub
            End If

            MIBookmarks.MenuItems.Add("-")

            If CurrentBM.Count > 0 Then

                For Each mystring In CurrentBM
                    'make copy
                    dispstring = mystring
                    ' A new array is made for each bookmark, because a MenuItem can belong to only
                    ' one parent menu.
                    ReDim bms(4)
                    bms(0) = New MenuItem("Go to", New EventHandler(AddressOf BookmarkItem_Click))
                    bms(1) = New MenuItem("To ActionOverlay", New EventHandler(AddressOf BookmarkItem_Click))
                    bms(2) = New MenuItem("Copy", New EventHandler(AddressOf BookmarkItem_Click))
                    bms(3) = New MenuItem("Print", New EventHandler(AddressOf BookmarkItem_Click))
                    bms(4) = New MenuItem("Delete", New EventHandler(AddressOf BookmarkItem_Click))
                    ' Commentary bookmarks are read as colon-separated fields. For example,
                    ' "x:23:0" shows "Psalm 23 Intro" and "x:23:4" shows "Psalm 23:4". Sending
                    ' them to the overlay is disabled.
                    If settings.LastRead = "Commentaries" Then
                        array = mystring.Split(":")
                        dispstring = "Psalm " & array(1)
                        If array(2) = "0" Then
                            dispstring &= " Intro"
                        Else
                            dispstring += ":" & array(2)
                        End If
                        bms(1).Enabled = False
                    End If
                    bookmarkItem = New MenuItem(dispstring, bms)
                    bookmarkItem.Tag = mystring
                    MIBookmarks.MenuItems.Add(bookmarkItem)
                Next
            Else
                MIBookmarks.MenuItems.Item(0).Enabled = False
                MIBookmarks.MenuItems.Item(1).Enabled = False
                MIBookmarks.MenuItems.Item(2).Enabled = False
                ' The menu was just cleared, so the only item past the three actions is the
                ' separator. The loop bound is fixed at 4, so RemoveAt(3) runs once.
                If MIBookmarks.MenuItems.Count > 3 Then
                    For i = 4 To MIBookmarks.MenuItems.Count
                        MIBookmarks.MenuItems.RemoveAt(i - 1)
                    Next

                End If
            End If

        Catch ex
            Dim myerror As New ErrorForm(ex, "")
            myerror.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Lists every reference study under MenuItem23 after "None", checking the one whose title
    ''' equals settings.ActiveStudy.
    ''' </summary>
    Public Sub LoadActiveStudies()
        Dim myStudies As ReferenceDB
        Dim myArray As ArrayList
        Dim found As Boolean
        Dim tag As ReferenceTitle
        Dim itm As MenuItem
        Dim ex As Exception
        Dim parentMenu As MenuItem

        Try
            parentMenu = MenuItem23
            found = False
            If settings.EnableConvergence Then
                myStudies = New ReferenceDB(settings.ConvergeFolder)
            Else
                myStudies = New ReferenceDB()
            End If
            myArray = myStudies.GetTitles

            parentMenu.MenuItems.Clear()
            parentMenu.MenuItems.Add("None", New EventHandler(AddressOf ActiveStudy_Click))
            parentMenu.MenuItems.Add("-")

            If myArray.Count > 0 Then
                parentMenu.Enabled = True

                For Each tag In myArray
                    itm = New MenuItem(tag.Title, New EventHandler(AddressOf ActiveStudy_Click))
                    If tag.Title = settings.ActiveStudy Then
                        itm.Checked = True
                        found = True
                    Else
                        itm.Checked = False
                    End If
                    itm.Tag = tag
                    parentMenu.MenuItems.Add(itm)
                Next

                ' An empty or unmatched ActiveStudy checks "None" and clears and saves the
                ' setting, so a study no longer in the database stops being active. With no titles
                ' at all, the menu is disabled and the setting is left unchanged.
                If settings.ActiveStudy = "" Or (Not found) Then
                    parentMenu.MenuItems.Item(0).Checked = True
                    settings.ActiveStudy = ""
                    settings.SaveSettings()
                Else
                    parentMenu.MenuItems.Item(0).Checked = False
                End If
            Else
                parentMenu.Enabled = False
            End If
        Catch ex
            Dim myerror As New ErrorForm(ex, "")
            myerror.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text before the last ".", for example "Notes.rtf" gives "Notes". A name without
    ''' "." makes Substring throw.
    ''' </summary>
    Private Function FileNameToString(ByVal filename As String) As String

        Return filename.Substring(0, filename.LastIndexOf("."))

    End Function

    Private Function StringToFileName(ByVal mystring As String) As String
        Return StringToFileName(mystring, False, Nothing)
    End Function

    ''' <summary>
    ''' Note names: Notes removes spaces and turns ":" into "_"; Journal turns "M/D/YYYY" into
    ''' MMDDYYYY.rtf, padding month and day; General adds ".rtf"; any other type returns the text
    ''' unchanged without an extension. For non-note names, a leading "*" is dropped, for example
    ''' "*Name" gives "Name.rtf". A Journal string with fewer than three parts throws, which shows
    ''' the ErrorForm and returns "".
    ''' </summary>
    Private Function StringToFileName(ByVal mystring As String, ByVal Notes As Boolean, ByVal NotesType As String) As String

        Dim filename As String
        Dim date_array() As String

        Try
            If Notes Then
                Select Case NotesType
                    Case "Notes"
                        filename = mystring.Replace(" ", "").Replace(":", "_") & ".rtf"
                    Case "Journal"
                        date_array = mystring.Split("/")
                        filename = date_array(0).PadLeft(2, "0") & date_array(1).PadLeft(2, "0") & date_array(2) & ".rtf"
                    Case "General"
                        filename = mystring & ".rtf"
                    Case Else
                        filename = mystring
                End Select
            Else
                If mystring.StartsWith("*") Then
                    filename = mystring.Substring(1)
                Else
                    filename = mystring
                End If
                filename &= ".rtf"
            End If

            Return filename

        Catch ex As Exception
            Dim myerror As New ErrorForm(ex, "")
            myerror.ShowDialog()
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fills both version combos with the same DataDetail objects, one per .adb file, and marks the
    ''' default version's display name with "* ... *". Setting LastRead to "Bibles" changes how
    ''' ShowNoteForm names note files and how LoadBMMenu labels bookmarks. Only BibleVersion is
    ''' sorted.
    ''' </summary>
    Private Sub LoadBibleVersions()
        Dim bdir As IO.DirectoryInfo
        Dim bibles() As IO.FileInfo
        Dim bible As IO.FileInfo
        Dim currentVersion As String
        Dim dt As DataDetail
        Dim bibleName As String
        Dim currentBook As DataDetail
        Dim ex As Exception
        Dim volumeDB As SysDB

        Try
            currentVersion = ""
            volumeDB = New SysDB
            settings.LastRead = "Bibles"
            If Not BibleVersion.SelectedItem Is Nothing Then
                currentBook = CType(BibleVersion.SelectedItem, DataDetail)
                currentVersion = currentBook.ShortName
            End If
            BibleVersion.Items.Clear()
            TransitionVersion.Items.Clear()
            ' Searches the folder of the calling assembly, whereas LoadBooks uses the working
            ' directory.
            bdir = New IO.DirectoryInfo(Path.GetDirectoryName(System.Reflection.Assembly.GetCallingAssembly.Location))
            bibles = bdir.GetFiles("*.*")
            For Each bible In bibles
                ' The extension is compared in lower case, so ".ADB" also matches.
                If bible.Extension.ToLower = ".adb" Then
                    ' The short name is the upper-cased text before the first ".", for example
                    ' "abc.adb" gives "ABC". It is compared against settings.DefaultVersion.
                    bibleName = bible.Name.Substring(0, bible.Name.IndexOf(".")).ToUpper()
                    If settings.DefaultVersion = bibleName Then
                        dt = New DataDetail(bibleName, "* " & volumeDB.GetVolumeName(bible.FullName) & " *", bible.Name)
                    Else
                        dt = New DataDetail(bibleName, volumeDB.GetVolumeName(bible.FullName), bible.Name)
                    End If
                    BibleVersion.Items.Add(dt)
                    TransitionVersion.Items.Add(dt)
                End If
            Next
            BibleVersion.Sorted = True
        Catch ex
            Dim myerror As New ErrorForm(ex, "")
            myerror.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Lists .bdb files from the working directory, sets LastRead to "Books", and restores the
    ''' previous selection. It returns False when no files are found or when an exception occurs,
    ''' because the Catch falls through to the function's default result.
    ''' </summary>
    Private Function LoadBooks() As Boolean
        Dim dt As DataDetail = Nothing
        Dim bdir As IO.DirectoryInfo
        Dim books() As IO.FileInfo
        Dim book As IO.FileInfo
        Dim currentVersion As String
        Dim bookName As String
        Dim currentBook As DataDetail = Nothing
        Dim ex As Exception
        Dim volumeDB As SysDB

        Try
            currentVersion = ""
            volumeDB = New SysDB
            settings.LastRead = "Books"
            If Not BibleVersion.SelectedItem Is Nothing Then
                currentBook = CType(BibleVersion.SelectedItem, DataDetail)
                currentVersion = currentBook.ShortName
            End If
            BibleVersion.Items.Clear()

            bdir = New IO.DirectoryInfo(".\")
            books = bdir.GetFiles("*.bdb")
            For Each book In books
                bookName = book.Name.Substring(0, book.Name.IndexOf(".")).ToUpper
                If settings.DefaultVersion = bookName Then
                    ' Unlike LoadBibleVersions, GetVolumeName receives the bare file name, which
                    ' is relative to the working directory.
                    dt = New DataDetail(bookName, "* " & volumeDB.GetVolumeName(book.Name) & " *", book.Name)
                Else
                    dt = New DataDetail(bookName, volumeDB.GetVolumeName(book.Name), book.Name)
                End If

                BibleVersion.Items.Add(dt)
            Next
            If BibleVersion.Items.Count = 0 Then
                MessageBox.Show("No books found!")
                Return False
            Else
                ' When the previous selection is kept, the loop reselects the item whose ShortName
                ' matches it. Otherwise the index comes from settings.Book, and an out-of-range
                ' index throws into the Catch.
                If Not currentBook Is Nothing And BibleVersion.FindStringExact(currentVersion) >= 0 Then
                    For Each dt In BibleVersion.Items
                        If dt.ShortName = currentVersion Then
                            BibleVersion.SelectedItem = dt
                        End If
                    Next
                Else
                    BibleVersion.SelectedIndex = settings.Book
                End If
            End If

            Return True

        Catch ex
            Dim myerror As New ErrorForm(ex, "")
            myerror.ShowDialog()
        End Try


    End Function


End Class
