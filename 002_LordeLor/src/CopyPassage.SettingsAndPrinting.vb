' Handles the CopyPassage form's chapter audio playback, the push of stored settings into its
' controls, tray minimize and restore, bookmarks, printing a whole Bible chapter by chapter, and a
' task list panel. For audio, the Scripture overload of RunAudio builds a pipe-separated list of
' file name patterns, and the String overload tries them in order against the audio folder.
' Printing runs through PrintEntireBible, then PrintTmpText's BeginPrint, PrintPage and EndPrint
' handlers, which share the print_* fields. BeginPrint fills those fields, PrintPage advances them
' page by page, and EndPrint resets them. The task list handlers keep lbxTasks and
' settings.TaskList in the same order and save settings after each change.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Web
Imports System.IO

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the candidate names from most to least specific, then passes them to the String
    ''' overload. Example for book "1 John", chapter "3", 5 chapters: the list starts "03
    ''' 1John3.mp3|IJohn03.mp3|*_I_John03*.mp3|*1John3*.mp3|IJohn3.mp3|...". Because "1", "2" and
    ''' "3" are replaced in that order, a leading book number becomes a Roman numeral before later
    ''' replacements run.
    ''' </summary>
    Private Sub RunAudio(ByVal sc As DataAccess.Scripture)
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        s1 = sc.Chapter.PadLeft(2, "0"c) & " " & sc.BookName.Replace(" ", "") & sc.Chapter & ".mp3"
        s1 &= "|" & sc.BookName.Replace(" ", "").Replace("1", "I").Replace("2", "II").Replace("3", "III")
        s2 = "*" & sc.BookName.Replace(" ", "").Replace("1", "_I_").Replace("2", "_II_").Replace("3", "_III_")
        ' The number of chapter digits follows the book size. A book of more than 99 chapters pads
        ' to three digits, so Psalms 5 gives "Psalms005". Books of 2 to 99 chapters pad to two.
        If sc.TotalChapters > 99 Then
            s1 &= sc.Chapter.PadLeft(3, "0"c)
            s2 &= sc.Chapter.PadLeft(3, "0"c) & "*"
        ElseIf sc.TotalChapters > 9 Then
            s1 &= sc.Chapter.PadLeft(2, "0"c)
            s2 &= sc.Chapter.PadLeft(2, "0"c) & "*"
        ElseIf sc.TotalChapters > 1 Then
            s1 &= sc.Chapter.PadLeft(2, "0"c)
            s2 &= sc.Chapter.PadLeft(2, "0"c) & "*"
            s3 = "|" & sc.BookName.Replace(" ", "").Replace("1", "I").Replace("2", "II").Replace("3", "III") & sc.Chapter & ".mp3"
            s3 &= "|" & sc.BookName.Replace(" ", "").Replace("1", "I").Replace("2", "II").Replace("3", "III") & " .mp3"
            s3 &= "|*" & sc.BookName.Trim().Replace(" ", "_").Replace("1", "_I").Replace("2", "_II").Replace("3", "_III") & "*.mp3"
            s3 &= "|" & sc.BookName.Trim().Replace(" ", "_").Replace("1", "I").Replace("2", "II").Replace("3", "III") & sc.Chapter.PadLeft(2, "0"c) & ".mp3"
            s3 &= "|" & sc.BookName.Replace(" ", "_").Replace("1", "I").Replace("2", "II").Replace("3", "III") & "_" & sc.Chapter.PadLeft(2, "0"c) & ".mp3"
        Else
            s3 = "|" & sc.BookName.Replace(" ", "").Replace("1", "I").Replace("2", "II").Replace("3", "III") & sc.Chapter & ".mp3"
            s3 &= "|" & sc.BookName.Replace(" ", "_").Replace("1", "I").Replace("2", "II").Replace("3", "III") & " .mp3"
            s3 &= "|*" & sc.BookName.Trim().Replace(" ", "_").Replace("1", "_I").Replace("2", "_II").Replace("3", "_III") & "*.mp3"
            s3 &= "|" & sc.BookName.Trim().Replace(" ", "_").Replace("1", "I").Replace("2", "II").Replace("3", "III") & ".mp3"
            s3 &= "|" & sc.BookName.Replace(" ", "_").Replace("1", "I").Replace("2", "II").Replace("3", "III") & ".mp3"
        End If
        s2 &= ".mp3|*" & sc.BookName.Replace(" ", "") & sc.Chapter & "*.mp3"
        s1 &= ".mp3|" & s2 & "|" & s3
        ' Appends a lowercased copy of the whole list with "solomon" and "songs" swapped. This
        ' lets that book be found under either name, and the swapped copy is tried only after
        ' every original pattern.
        If s1.ToLower.IndexOf("solomon") >= 0 Then
            s1 &= "|" & s1.ToLower.Replace("solomon", "songs")
        ElseIf s1.ToLower.IndexOf("songs") >= 0 Then
            s1 &= "|" & s1.ToLower.Replace("songs", "solomon")
        End If
        RunAudio(s1)
    End Sub

    ''' <summary>
    ''' Splits on "|" and drops empty entries, so the empty s3 of larger books adds nothing. Each
    ''' pattern is searched in Audio1Folder and all its subfolders. The first pattern with any match
    ''' wins, and the first file GetFiles returns for it is opened.
    ''' </summary>
    Private Sub RunAudio(ByVal filename As String)
        Dim files() As IO.FileInfo
        Dim names() = filename.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim txt As String = ""
        Dim di As New IO.DirectoryInfo(settings.Audio1Folder)
        Dim found As Boolean = False
        For idx As Integer = names.GetLowerBound(0) To names.GetUpperBound(0)
            files = di.GetFiles(names(idx), SearchOption.AllDirectories)
            If files.Length > 0 Then
                ' Opens the file with the program the desktop associates with it.
                Process.Start("xdg-open", """" & files(0).FullName & """")
                found = True
                Exit For
            End If
        Next
        If Not found Then
            MessageBox.Show("Could not find the audio file. Please check the path and try again", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Clears the saved audio mark. ApplySettings enables these two menu items only while AudioMark
    ''' is non-empty, so they are disabled here to match.
    ''' </summary>
    Private Sub MenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem37.Click
        settings.AudioMark = ""
        MenuItem37.Enabled = False
        MenuItem38.Enabled = False
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the window from the tray. Setting windowshown back to True lets
    ''' CopyPassage_SizeChanged hide the form again on the next minimize.
    ''' </summary>
    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click, TrayIcon.DoubleClick
        Me.WindowState = FormWindowState.Normal
        Me.Show()
        windowshown = True
        TrayIcon.Visible = False
    End Sub

    ''' <summary>
    ''' Hides to the tray only when the form is marked shown, is minimized, and MinimizeToTray is
    ''' set. Clearing windowshown first stops later size changes from repeating this until the form
    ''' is restored.
    ''' </summary>
    Private Sub CopyPassage_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If windowshown And Me.WindowState = FormWindowState.Minimized And settings.MinimizeToTray Then
            windowshown = False
            Me.Hide()
            TrayIcon.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' A bookmark is added only when commentaries are being read. The selected tree node's Tag is
    ''' stored, and the bookmark menu is rebuilt so it shows the new entry.
    ''' </summary>
    Private Sub MIAddBookmark1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIAddBookmark1.Click
        Select Case settings.LastRead
            Case "Commentaries"
                CurrentBM.Add(BibleTree.SelectedNode.Tag.ToString)
                LoadBMMenu()
            Case "Books"

        End Select

    End Sub

    ''' <summary>
    ''' Reloads settings and recreates the compare form and both Scriptures holders with the current
    ''' display format. It then loads the list that matches LastRead and copies every stored option
    ''' into its control. When complete is True it also opens the version database and restores the
    ''' window geometry. loading stays True until just before DoSearch and LoadBibleText, so those
    ''' run once with the final settings.
    ''' </summary>
    Private Sub ApplySettings(ByVal complete As Boolean)
        settings.LoadSettings()
        loading = True
        CompareForm = New CompareVersion(settings.DisplayFormat)
        DispText = New Scriptures(settings.DisplayFormat)
        CompareBlock = New Scriptures(settings.DisplayFormat)
        CompareForm.Owner = Me
        Select Case settings.LastRead
            Case "Bibles"
                Me.LoadBibleVersions()
                ' A stored index past the loaded list falls back to the first entry. For example,
                ' a stored Version of 7 with 5 versions loaded selects index 0.
                If settings.Version < BibleVersion.Items.Count Then
                    BibleVersion.SelectedIndex = settings.Version
                Else
                    BibleVersion.SelectedIndex = 0
                End If
                ResetDefaultVersion()
            Case "Commentaries"
                Me.LoadCommentaries()
                If settings.Commentary < BibleVersion.Items.Count Then
                    BibleVersion.SelectedIndex = settings.Commentary
                Else
                    BibleVersion.SelectedIndex = 0
                End If
            Case "Books"
                Me.LoadBooks()
                If settings.Book < BibleVersion.Items.Count Then
                    BibleVersion.SelectedIndex = settings.Book
                Else
                    BibleVersion.SelectedIndex = 0
                End If
        End Select

        ' The database helper is reopened on ConvergeFolder before the search and text loads at
        ' the end of this method use it.
        dbh.ReOpen(settings.ConvergeFolder)
        'do settings
        MenuItem53.Checked = settings.ShowTaskList
        pnlTasks.Visible = settings.ShowTaskList
        CopyBox.Text = settings.CopyText
        CopyFormat.SelectedIndex = settings.CopyFormat
        AbbrBookNames.Checked = settings.AbbrBookName
        VerseNumbers.Checked = settings.VerseNumbers
        SepLineNum.SelectedIndex = settings.SeparateLines
        ReferenceAtEnd.Checked = settings.ReferenceAtEnd
        SearchType.SelectedIndex = settings.SearchType
        SearchBox.Font = New Font(SearchBox.Font.Name, settings.SearchBoxFontSize, GraphicsUnit.Point)
        SearchBox.Text = settings.SearchPhrase
        SearchWhat.SelectedIndex = settings.SearchWhat
        ParaRefAbove.Checked = settings.ParagraphReferenceAbove
        ParaRefAtEnd.Checked = settings.ParagraphRefAtEnd
        BibleTree.BackColor = settings.BackColorTree
        BibleText.BackColor = settings.BackColorText
        CompareText.BackColor = settings.BackColorText
        SearchResults.BackColor = settings.BackColorSearch
        BibleText.SetPadding(settings.TextPadding)
        CompareText.SetPadding(settings.TextPadding)
        CompareForm.CompareText.SetPadding(settings.TextPadding)
        SearchResults.Font = New Font(settings.SearchFontName, settings.SearchFont, GraphicsUnit.Point)
        CopyBox.Font = New Font(CopyBox.Font.Name, settings.SearchBoxFontSize, GraphicsUnit.Point)
        BibleTree.Font = New Font(settings.BibleListFontFace, settings.BibleListFontSize, GraphicsUnit.Point)
        DispText.FormatStyle = settings.DisplayFormat
        ' The audio menu is shown only when audio is enabled. The two mark items are usable only
        ' when a mark has been saved.
        If settings.Audio1Enabled Then
            MIAudio.Enabled = True
            MIAudio.Visible = True
            If settings.AudioMark <> "" Then
                MenuItem37.Enabled = True
                MenuItem38.Enabled = True
            Else
                MenuItem37.Enabled = False
                MenuItem38.Enabled = False
            End If
        Else
            MIAudio.Enabled = False
            MIAudio.Visible = False
        End If
        ' These checks read the CopyFormat text selected just above from settings.CopyFormat. The
        ' verse number option appears only for "Paragraph Format", and the separate-line count and
        ' its label appear only for "Separate Line".
        If CopyFormat.Text = "Paragraph Format" Then
            VerseNumbers.Enabled = True
            VerseNumbers.Show()
        Else
            VerseNumbers.Enabled = False
            VerseNumbers.Hide()
        End If
        If CopyFormat.Text = "Separate Line" Then
            SepLineNum.Enabled = True
            Label7.Enabled = True
            SepLineNum.Show()
            Label7.Show()
        Else
            SepLineNum.Enabled = False
            Label7.Enabled = False
            SepLineNum.Hide()
            Label7.Hide()
        End If

        ' A partial apply (complete = False) leaves the open version database and the window
        ' position and size as they are.
        If complete Then
            dbh.OpenDB(CStr(settings.Version))
            BibleTree.Width = settings.LeftDock
            SearchPanel.Width = settings.RightDock
            Me.Top = settings.WindowTop
            Me.Left = settings.WindowLeft
            Me.Width = settings.WindowWidth
            Me.Height = settings.WindowHeight
        End If
        ' ViewSwitch returning False means no source could be shown, so the user is told and the
        ' application exits.
        If Not ViewSwitch(settings.LastRead) Then
            MessageBox.Show("No Bibles were found. Please install a Bible to use this program.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End If
        lbxTasks.Items.Clear()
        For Each s As String In settings.TaskList
            lbxTasks.Items.Add(s)
        Next
        ' Some font faces have no bold style, and creating a bold Font for them throws. The catch
        ' then retries with the regular style.
        Try
            BibleVersion.Font = New Font(settings.VersionFontFace, settings.VersionFontSize, FontStyle.Bold, GraphicsUnit.Point)
        Catch ex As Exception
            BibleVersion.Font = New Font(settings.VersionFontFace, settings.VersionFontSize, FontStyle.Regular, GraphicsUnit.Point)

        End Try
        TransitionOption.Checked = settings.TransitionOption
        ' A non-numeric stored value makes CInt throw, and an index past the list makes
        ' SelectedIndex throw. Either case leaves no transition version selected.
        Try
            TransitionVersion.SelectedIndex = CInt(settings.TransitionVersion)
        Catch ex As Exception
            TransitionVersion.SelectedIndex = -1
        End Try

        LoadBMMenu()
        LoadTopicsMenu()
        LoadActiveStudies()
        LoadReferenceStudies()
        SizeForm()
        SearchResults.Invalidate()
        ResizeSearchControls()
        loading = False
        DoSearch()
        LoadBibleText()
        hlrange.Clear()
        ' The view scrolls only when the copy box text yields a non-empty passage.
        If GetCopyPassage(CopyBox.Text) <> "" Then
            ScrollToVerse(hlrange, False)
        End If
    End Sub

    Private Sub lblMultipleBibles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Stores the trimmed passage from the copy box as the "Text" value under a current-user
    ''' registry key, creating the key if needed. Any failure is shown in ErrorForm.
    ''' </summary>
    Private Sub MenuItem45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem45.Click
        Try
            Dim txt As String = ""
            Dim regKey2 As Microsoft.Win32.RegistryKey
            txt = GetCopyPassage(CopyBox.Text).Trim
            regKey2 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\QuataNo\AB VerseView")

            regKey2.SetValue("Text", txt)
            regKey2.Close()
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the gadget file from the program folder through the shell. Any failure to start it is
    ''' reported as the gadget not being found.
    ''' </summary>
    Private Sub MenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        Try
            Process.Start(settings.ExecutingDirectory & "\AB VerseView.gadget")
        Catch ex As Exception
            MessageBox.Show("Could not find the gadget.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears tmpBibleText, names the document after the selected version, and shows the print
    ''' dialog. Print raises PrintTmpText's BeginPrint, PrintPage and EndPrint events, which do all
    ''' the work.
    ''' </summary>
    Private Sub PrintEntireBible()
        Try
            Dim ldt As DataDetail = BibleVersion.SelectedItem
            tmpBibleText.Clear()
            PrintTmpText.DocumentName = ldt.FullName
            PrintDlg.Document = PrintTmpText
            If PrintDlg.ShowDialog(Me) = DialogResult.OK Then
                PrintTmpText.PrinterSettings = PrintDlg.PrinterSettings
                PrintTmpText.Print()
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Maps the platform and version numbers to a short label. Any combination not listed falls out
    ''' of the inner Select and returns "Unknown". For example, Win32NT with Major 6 returns "Vista"
    ''' for any Minor, while Major 10 returns "Unknown".
    ''' </summary>
    Private Function GetOSVersion() As String
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S
                Return "Win 3.1"
            Case PlatformID.Win32Windows
                Select Case Environment.OSVersion.Version.Minor
                    Case 0
                        Return "Win95"
                    Case 10
                        Return "Win98"
                    Case 90
                        Return "WinME"
                End Select
            Case PlatformID.Win32NT
                Select Case Environment.OSVersion.Version.Major
                    Case 3
                        Return "NT 3.51"
                    Case 4
                        Return "NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                Return "Win2000"
                            Case 1
                                Return "WinXP"
                            Case 2
                                Return "Win2003"
                        End Select
                    Case 6
                        Return "Vista"
                End Select
            Case PlatformID.WinCE
                Return "Win CE"
        End Select
        Return "Unknown"
    End Function

    ''' <summary>
    ''' Copies the whole book of the first displayed verse, so DispText must hold at least one item.
    ''' </summary>
    Private Sub MenuItem50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        CopyFullBook(DispText.Item(0).BookName)
    End Sub

    Private Sub MenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        PrintEntireBible()
    End Sub

    ''' <summary>
    ''' Releases the FormatRange state tmpBibleText holds once this document has printed.
    ''' </summary>
    Private Sub PrintRich_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintRich.EndPrint
        tmpBibleText.FormatRangeDone()
    End Sub

    Private Sub PrintSpecial_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintSpecial.EndPrint
        tmpBibleText.FormatRangeDone()
    End Sub

    ''' <summary>
    ''' Opens a separate SysDB for the selected version and reads every book in id order into
    ''' print_books. It then loads chapter 1 of the first book into print_bbl. This expects at least
    ''' one book, because print_books(0) is read. print_override is True from here until EndPrint.
    ''' </summary>
    Private Sub PrintTmpText_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintTmpText.BeginPrint
        Dim ldt As DataDetail = BibleVersion.SelectedItem
        print_db = New SysDB(ldt)
        print_al = New ArrayList
        print_books = New ArrayList
        Dim s As String = "select id, book, chapters from books order by id"
        Dim dr As OleDb.OleDbDataReader = print_db.GetReader(s)
        While dr.Read
            print_books.Add(New BookInfo(Convert.ToInt32(dr("id")), CStr(dr("book")), Convert.ToInt32(dr("chapters"))))
        End While
        dr.Close()
        print_override = False
        print_lastbook = 0
        print_lastchapter = 1
        print_al.Clear()
        Dim bi As BookInfo = print_books(print_lastbook)
        ' Single quotes in the book name are doubled so the name stays inside the SQL string
        ' literal.
        s = "select b.id from (bible b inner join books as x on x.id = b.[book id]) where x.book = '" & bi.BookName.Replace("'", "''") & "' and b.chapter = " & print_lastchapter.ToString & " order by b.[book id], b.chapter, b.verse"
        dr = print_db.GetReader(s)
        While dr.Read
            print_al.Add(Convert.ToInt32(dr("id")))
        End While
        dr.Close()
        print_override = True
        LoadBibleText(print_al, print_bbl)
        PrintTmpText.DocumentName = print_db.GetDDX.FullName
    End Sub

    ''' <summary>
    ''' Each page gets a rule and a title of book, chapter and version drawn above the top margin,
    ''' then as much of print_bbl as fits. When a chapter ends, the next one is loaded here, so the
    ''' next page's title shows the new book and chapter.
    ''' </summary>
    Private Sub PrintTmpText_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintTmpText.PrintPage
        Try
            Dim bi As BookInfo = print_books(print_lastbook)
            ' The rule sits 10 units and the title box 35 units above MarginBounds.Top. This
            ' places both in the top margin, clear of the text that FormatRange draws.
            e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, e.MarginBounds.Top - 10, e.MarginBounds.Right, e.MarginBounds.Top - 10)
            e.Graphics.DrawString(bi.BookName & " " & print_lastchapter & " - " & print_db.GetDDX.FullName, New Font(settings.PrintFontName, 12, FontStyle.Regular), Brushes.Black, New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top - 35, e.MarginBounds.Width, 30))
            ' print_nextchar carries the position returned by FormatRange into the next page; while
            ' it is short of TextLength the same chapter continues.
            print_nextchar = print_bbl.FormatRange(False, e, print_nextchar, print_bbl.TextLength)
            If print_nextchar < print_bbl.TextLength Then
                e.HasMorePages = True
            Else
                ' A finished chapter resets print_nextchar to 0, so every chapter starts on a fresh
                ' page from its beginning.
                print_nextchar = 0
                If print_lastbook < print_books.Count Then
                    e.HasMorePages = True
                    print_al.Clear()
                    ' After a book's last chapter, the next book starts with print_lastchapter at
                    ' 0, so the increment below makes it 1. For example, after chapter 3 of a
                    ' 3-chapter book the next book prints from chapter 1. Past the last book,
                    ' printing stops.
                    If print_lastchapter >= bi.Chapters Then
                        print_lastbook += 1
                        If print_lastbook < print_books.Count Then
                            bi = print_books(print_lastbook)
                            print_lastchapter = 0
                        Else
                            e.HasMorePages = False
                        End If
                    End If
                    If e.HasMorePages Then
                        ' The previous chapter's FormatRange state is released before print_bbl is
                        ' refilled with the next chapter's verses.
                        print_bbl.FormatRangeDone()
                        print_lastchapter += 1
                        Dim s As String = "select b.id from (bible b inner join books as x on x.id = b.[book id]) where x.book = '" & bi.BookName.Replace("'", "''") & "' and b.chapter = " & print_lastchapter.ToString & " order by b.[book id], b.chapter, b.verse"
                        Dim dr As OleDb.OleDbDataReader = print_db.GetReader(s)
                        While dr.Read
                            print_al.Add(Convert.ToInt32(dr("id")))
                        End While
                        dr.Close()
                        LoadBibleText(print_al, print_bbl)
                    End If
                Else
                    e.HasMorePages = False
                End If
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Frees the render state, closes the print connection, and clears the shared lists and flags,
    ''' so the next BeginPrint starts from book 0.
    ''' </summary>
    Private Sub PrintTmpText_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintTmpText.EndPrint
        print_bbl.FormatRangeDone()
        print_bbl.Clear()
        print_db.CloseConnection()
        print_al.Clear()
        print_books.Clear()
        print_lastbook = 0
        print_override = False
    End Sub

    ''' <summary>
    ''' Toggles the task panel, saves the choice so ApplySettings restores it, and lays the form out
    ''' again for the changed panel.
    ''' </summary>
    Private Sub MenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        If MenuItem53.Checked Then
            MenuItem53.Checked = False
        Else
            MenuItem53.Checked = True
        End If
        settings.ShowTaskList = MenuItem53.Checked
        pnlTasks.Visible = MenuItem53.Checked
        settings.SaveSettings()
        SizeForm()
    End Sub

    ''' <summary>
    ''' Builds the task panel docked at the bottom of SearchPanel, hidden until the menu or settings
    ''' show it. Because these fields are bound with Handles, assigning the new instances here wires
    ''' their event handlers. lbxTasks is added before btnTasks, so under WinForms docking order the
    ''' top-docked button takes its strip and the filled list takes the rest.
    ''' </summary>
    Private Sub CreateTaskListPanel()
        pnlTasks = New Panel()
        btnTasks = New Button()
        lbxTasks = New ListBox()
        ctxTasks = New ContextMenu()
        'pnlTasks
        pnlTasks.BackColor = SystemColors.Window
        pnlTasks.BorderStyle = BorderStyle.Fixed3D
        pnlTasks.Controls.Add(lbxTasks)
        pnlTasks.Controls.Add(btnTasks)
        pnlTasks.Dock = DockStyle.Bottom
        pnlTasks.Font = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        pnlTasks.Location = New Point(619, 44)
        pnlTasks.Name = "pnlTasks"
        pnlTasks.Size = New Size(200, 230)
        pnlTasks.Visible = False
        SearchPanel.Controls.Add(pnlTasks)
        'lbxTasks
        lbxTasks.Dock = DockStyle.Fill
        ' OwnerDrawVariable makes lbxTasks_MeasureItem and lbxTasks_DrawItem size and paint every
        ' item.
        lbxTasks.DrawMode = DrawMode.OwnerDrawVariable
        lbxTasks.Font = New Font("Tahoma", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        lbxTasks.FormattingEnabled = True
        lbxTasks.IntegralHeight = False
        lbxTasks.Location = New Point(0, 23)
        lbxTasks.Name = "lbxTasks"
        lbxTasks.Size = New Size(196, 141)
        lbxTasks.TabIndex = 1
        'btnTasks
        btnTasks.BackColor = SystemColors.ButtonFace
        btnTasks.Dock = DockStyle.Top
        btnTasks.FlatStyle = FlatStyle.Flat
        btnTasks.Location = New Point(0, 0)
        btnTasks.Name = "btnTasks"
        btnTasks.Size = New Size(196, 23)
        btnTasks.TabIndex = 0
        btnTasks.Text = "New Task..."
        btnTasks.UseVisualStyleBackColor = False
        'ctxTasks
        ctxTasks.MenuItems.Add("Edit", New EventHandler(AddressOf miTasksEdit_Click))
        ctxTasks.MenuItems.Add("Delete", New EventHandler(AddressOf miTasksDelete_Click))
        lbxTasks.ContextMenu = ctxTasks
        'prnTasks
        prnTasks = New System.Drawing.Printing.PrintDocument
    End Sub

    ''' <summary>
    ''' Edit and Delete, at positions 0 and 1 in the order they were added, are enabled only while
    ''' the list has items.
    ''' </summary>
    Private Sub ctxTasks_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxTasks.Popup
        If lbxTasks.Items.Count > 0 Then
            ctxTasks.MenuItems(0).Enabled = True
            ctxTasks.MenuItems(1).Enabled = True
        Else
            ctxTasks.MenuItems(0).Enabled = False
            ctxTasks.MenuItems(1).Enabled = False
        End If
    End Sub

    Private Sub miTasksEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EditTask()
    End Sub

    Private Sub miTasksDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveTask()
    End Sub

    Private Sub lbxTasks_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxTasks.MouseDoubleClick
        EditTask()
    End Sub

    Private Sub lbxTasks_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lbxTasks.DrawItem
        ' Index is -1 when there is no item to draw, so nothing is painted.
        If e.Index < 0 Then Return

        'center the text vertically within the item height
        Dim VertOffset As Single = (24 - e.Graphics.MeasureString(lbxTasks.Items(e.Index).ToString, lbxTasks.Font).Height) / 2
        Dim UseTop As Single = VertOffset + e.Bounds.Top


        ' White is painted first, then DrawBackground overlays the selection highlight when the
        ' item is selected.
        e.Graphics.FillRectangle(Brushes.White, e.Bounds)
        e.DrawBackground()

        ' The 10-unit square at offset 7 leaves 7 units above and below within the 24-unit item,
        ' so it is centred vertically.
        e.Graphics.FillRectangle(Brushes.DarkBlue, New Rectangle(3, 7 + e.Bounds.Top, 10, 10))
        e.Graphics.DrawString(lbxTasks.Items(e.Index).ToString, e.Font, New SolidBrush(e.ForeColor), New PointF(16, UseTop))
    End Sub

    Private Sub lbxTasks_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles lbxTasks.MeasureItem
        e.ItemWidth = lbxTasks.Width
        e.ItemHeight = 24
    End Sub

    ''' <summary>
    ''' Tooltips show only while an item is selected. m_lastttidx stops the tooltip from being reset
    ''' on every move over the same item.
    ''' </summary>
    Private Sub lbxTasks_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxTasks.MouseMove
        If lbxTasks.SelectedIndex >= 0 Then
            ToolTip1.Active = True
            Dim mp As Point = Control.MousePosition
            Dim cp As Point = lbxTasks.PointToClient(mp)
            Dim Idx As Integer = lbxTasks.IndexFromPoint(cp)
            If (m_lastttidx <> Idx) And Idx >= 0 Then
                ToolTip1.SetToolTip(lbxTasks, lbxTasks.Items(Idx).ToString)
                m_lastttidx = Idx
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any mouse button selects the item under the pointer, so a right click makes the context
    ''' menu's Edit and Delete act on that item.
    ''' </summary>
    Private Sub lbxTasks_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxTasks.MouseDown
        Dim pt As Point = lbxTasks.PointToClient(Control.MousePosition())
        ' A point outside every item gives -1, which clears the selection.
        Dim Idx As Integer = lbxTasks.IndexFromPoint(pt)
        lbxTasks.SelectedIndex = Idx
    End Sub

    ''' <summary>
    ''' A new task is appended to both the list box and settings.TaskList, keeping their indexes
    ''' aligned, and then saved.
    ''' </summary>
    Private Sub btnTasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTasks.Click
        Dim nt As New NewTask
        nt.StartPosition = FormStartPosition.CenterParent
        If nt.ShowDialog() = DialogResult.OK Then
            lbxTasks.Items.Add(nt.TaskText)
            settings.TaskList.Add(nt.TaskText)
            settings.SaveSettings()
        End If
    End Sub

    ''' <summary>
    ''' Relies on lbxTasks and settings.TaskList sharing the same order, which ApplySettings and
    ''' btnTasks_Click both keep. With no selection, nothing happens.
    ''' </summary>
    Private Sub EditTask()
        If lbxTasks.SelectedIndex >= 0 Then
            Dim et As New NewTask
            et.StartPosition = FormStartPosition.CenterParent
            et.TaskText = lbxTasks.Items(lbxTasks.SelectedIndex).ToString
            If et.ShowDialog() = DialogResult.OK Then
                lbxTasks.Items(lbxTasks.SelectedIndex) = et.TaskText
                settings.TaskList(lbxTasks.SelectedIndex) = et.TaskText
                settings.SaveSettings()
            End If
        End If
    End Sub

End Class
