' Builds the reading views and handles the main menu for this form: it lists the commentary data
' files, fills BibleTree for the Bibles, Commentaries and Books modes, lays out the panels, copies
' a whole book to the clipboard and resets reference highlights. settings.LastRead holds the
' current mode and decides which layout and which table queries apply. Each tree loader comes as a
' pair: a wrapper opens SysDB on the item selected in BibleVersion, passes it to an overload that
' rebuilds the nodes, then closes it. treeloading is raised while nodes are rebuilt and lowered
' once the rebuild completes. Menu handlers that touch data files close dbh and save settings
' before their dialog, then reopen dbh or reapply settings afterwards.
#Region "Imports"
Imports LordeLor.DataAccess
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.IO
#End Region

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Procedures "

    ''' <summary>
    ''' Fills BibleVersion with one DataDetail per *.cdb file in the current directory and reselects
    ''' the previous entry by short name. If there is none, it selects the first entry. Returns True
    ''' when at least one file was found and False when none were found. When an exception is shown
    ''' through ErrorForm, the function returns its default value, False. LastRead becomes
    ''' "Commentaries" only after files were found.
    ''' </summary>
    Private Function LoadCommentaries() As Boolean
        Dim version As DataDetail
        Dim db As SysDB
        Dim di As DirectoryInfo
        Dim fi As FileInfo()
        Dim fiv As FileInfo
        Dim lastv As String
        Dim dd As DataDetail
        Dim sfile As String
        Dim frmError As ErrorForm
        Dim ex As Exception
        Try
            version = Nothing
            lastv = ""
            db = New SysDB
            ' The old selection is read before Items.Clear() discards it.
            If BibleVersion.SelectedItem IsNot Nothing Then
                version = CType(BibleVersion.SelectedItem, DataDetail)
                lastv = version.ShortName
            End If
            BibleVersion.Items.Clear()
            di = New DirectoryInfo(".\")
            fi = di.GetFiles("*.cdb")
            For Each fiv In fi
                ' The short name is the upper-cased text before the first dot, so "abc.v2.cdb"
                ' gives "ABC".
                sfile = fiv.Name.Substring(0, fiv.Name.IndexOf(".")).ToUpper
                ' The entry matching settings.DefaultVersion is marked by wrapping its volume name
                ' in "* ... *".
                If settings.DefaultVersion = sfile Then
                    dd = New DataDetail(sfile, "* " & db.GetVolumeName(fiv.Name) & " *", fiv.Name)
                Else
                    dd = New DataDetail(sfile, db.GetVolumeName(fiv.Name), fiv.Name)
                End If
                BibleVersion.Items.Add(dd)
            Next
            If BibleVersion.Items.Count = 0 Then
                MessageBox.Show("No commentaries found!")
                Return False
            End If

            settings.LastRead = "Commentaries"
            ' And evaluates both sides; when nothing was selected, lastv is "". The loop reuses
            ' the version variable and sets SelectedItem for each match, so the last matching item
            ' wins.
            If version IsNot Nothing And BibleVersion.FindStringExact(lastv) >= 0 Then
                For Each version In BibleVersion.Items
                    If version.ShortName = lastv Then
                        BibleVersion.SelectedItem = version
                    End If
                Next
            Else
                BibleVersion.SelectedIndex = 0
            End If
            Return True
        Catch ex
            frmError = New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Function

    ''' <summary>
    ''' Stacks SearchGroup under BibleGroup plus CopyGroup and stretches it to the form height, less
    ''' a 60 px margin and less the task panel when it is shown. SearchResults takes the group
    ''' height minus 184, plus 26 outside Bibles mode. For example, Height 700 and Top 300 with no
    ''' tasks give a group of 340 and results of 156, or 182 in Commentaries.
    ''' </summary>
    Private Sub SizeForm()
        SearchGroup.Top = BibleGroup.Top + BibleGroup.Height + CopyGroup.Height + 2
        ReferenceAtEnd.Top = 15
        ' And does not short-circuit, but pnlTasks.Height is read only inside the branch, after
        ' both tests pass.
        If settings.ShowTaskList And pnlTasks IsNot Nothing Then
            SearchGroup.Height = Me.Height - SearchGroup.Top - 60 - pnlTasks.Height
            SearchResults.Height = SearchGroup.Height - 184
        Else
            SearchGroup.Height = Me.Height - SearchGroup.Top - 60
            SearchResults.Height = SearchGroup.Height - 184
        End If

        If settings.LastRead <> "Bibles" Then
            SearchResults.Height += 26
        End If

        ' An empty CompareView shows one text pane. Otherwise Me.Height - 56 is split between
        ' Panel5 and Panel6, with 2 px less for Panel6: 656 gives 300 and 298. Each text box
        ' starts 24 px below its panel's top.
        If settings.CompareView = "" Then
            Panel6.Visible = False
            Panel5.Height = Me.Height - 56
            BibleText.Top = 24
            BibleText.Left = 0
            BibleText.Width = Panel5.Width
            BibleText.Height = Panel5.Height - 24
        Else
            Panel6.Visible = True
            Panel6.Height = (Me.Height - 56) / 2 - 2
            Panel5.Height = (Me.Height - 56) / 2
            BibleText.Top = 24
            BibleText.Left = 0
            BibleText.Width = Panel5.Width
            BibleText.Height = Panel5.Height - 24
            CompareText.Top = 24
            CompareText.Left = 0
            CompareText.Width = Panel6.Width
            CompareText.Height = Panel6.Height - 24
        End If
    End Sub

    ''' <summary>
    ''' Two connections on the same data file are needed because the overload keeps the book reader
    ''' open while it queries paragraphs on the second one.
    ''' </summary>
    Private Sub LoadCommentaryTree()
        Dim db As SysDB
        Dim db2 As SysDB

        Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)

        db = New SysDB(dd)
        db2 = New SysDB(dd)
        LoadCommentaryTree(db, db2)

        db.CloseConnection()
        db2.CloseConnection()
    End Sub

    Private Sub LoadCommentaryTree(ByRef db As SysDB, ByRef db2 As SysDB)
        Dim dd As DataDetail
        Dim rbooks As OleDb.OleDbDataReader
        Dim rparagraphs As OleDb.OleDbDataReader
        Dim sql As String
        Dim CName As String

        Dim ntBook As System.Windows.Forms.TreeNode
        Dim ntChapter As System.Windows.Forms.TreeNode
        Dim ntNote As System.Windows.Forms.TreeNode
        Dim selTag As String
        Dim ex As Exception

        Dim t As Integer
        Dim frmError As ErrorForm
        Try
            dd = db.GetDDX
            ' With no node selected, SelectedNode is Nothing and reading Tag throws, which falls
            ' back to "".
            Try
                selTag = BibleTree.SelectedNode.Tag
            Catch ex
                selTag = ""
            End Try

            treeloading = True
            BibleTree.Nodes.Clear()
            BibleTree.Nodes.Add("Copyright/Preface")

            sql = "select id, book, chapters from books order by id"
            rbooks = db.GetReader(sql)
            While rbooks.Read
                ntBook = New System.Windows.Forms.TreeNode(CType(rbooks("book"), String))
                For t = 1 To Convert.ToInt32(rbooks("chapters"))
                    ntChapter = New System.Windows.Forms.TreeNode(t.ToString)
                    ntChapter.Tag = rbooks("id") & ":" & t.ToString & ":0"
                    ntBook.Nodes.Add(ntChapter)

                    ' This query runs once per chapter on db2, so a book with 50 chapters issues
                    ' 50 queries. Ids are concatenated as numbers.
                    rparagraphs = db2.GetReader("select [book id], chapter, [start verse] as sv, [end verse] as ev, comments from commentary where [book id] = " & rbooks("id") & " and chapter = " & t)
                    While rparagraphs.Read()
                        ' A row whose start and end verse are equal is labelled "Verse 3";
                        ' otherwise it is labelled "Verses 3-5".
                        If rparagraphs("sv") = rparagraphs("ev") Then
                            CName = "Verse " & rparagraphs("sv")
                        Else
                            CName = "Verses " & rparagraphs("sv") & "-" & rparagraphs("ev")
                        End If
                        ntNote = New System.Windows.Forms.TreeNode(CName)
                        ntNote.Tag = rbooks("id") & ":" & t.ToString & ":" & rparagraphs("sv")
                        ntChapter.Nodes.Add(ntNote)
                    End While
                    rparagraphs.Close()
                Next
                ntBook.Tag = rbooks("id") & ":1:0"
                BibleTree.Nodes.Add(ntBook)
            End While
            rbooks.Close()
            treeloading = False
        Catch ex
            frmError = New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub
    ''' <summary>
    ''' Opens one connection on the selected item for the Books-mode tree and closes it afterwards.
    ''' </summary>
    Private Sub LoadBookTree()
        Dim db As SysDB
        Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)

        db = New SysDB(dd)
        LoadBookTree(db)
        db.CloseConnection()
    End Sub

    ''' <summary>
    ''' Builds one root node titled with the file's FullName, with one child per chapters row in
    ''' f_order order. Rows flagged ischapter get the text "chapternum - chapter"; other rows show
    ''' only the chapter text. Every child's tag is "bookid:chapternum". The root is expanded and
    ''' its first child selected. With no rows, Nodes(0).Nodes(0) throws and the error goes to
    ''' ErrorForm.
    ''' </summary>
    Private Sub LoadBookTree(ByRef db As SysDB)
        Dim dd As DataDetail
        Try
            dd = db.GetDDX
            Dim rbooks As OleDb.OleDbDataReader
            Dim selTag As String
            Dim sql As String
            Dim ntChapter As System.Windows.Forms.TreeNode

            Dim CName As String
            Dim vName As String
            Dim ex As Exception

            Try
                selTag = BibleTree.SelectedNode.Tag
            Catch ex
                selTag = ""
            End Try
            treeloading = True
            BibleTree.Nodes.Clear()
            Dim ntBook As New System.Windows.Forms.TreeNode(dd.FullName)
            ' The short name is compared in lower case, so "EDB" and "edb" both get the "1:20"
            ' root tag.
            If dd.ShortName.ToLower = "edb" Then
                ntBook.Tag = "1:20"
            Else
                ntBook.Tag = "1:1"
            End If
            sql = "select chapter, chapternum, ischapter, bookid from chapters order by f_order"
            rbooks = db.GetReader(sql)
            While rbooks.Read
                If Convert.ToBoolean(rbooks("ischapter")) Then
                    CName = rbooks("chapternum").ToString & " - " & rbooks("chapter").ToString
                    vName = rbooks("bookid").ToString & ":" & rbooks("chapternum").ToString
                Else
                    CName = rbooks("chapter").ToString
                    vName = rbooks("bookid").ToString & ":*" & rbooks("chapternum").ToString
                End If
                ntChapter = New System.Windows.Forms.TreeNode(CName)
                ntChapter.Tag = rbooks("bookid").ToString & ":" & rbooks("chapternum").ToString
                ntBook.Nodes.Add(ntChapter)
            End While
            BibleTree.Nodes.Add(ntBook)
            BibleTree.Nodes.Item(0).Expand()
            ' The first child is selected while treeloading is still True.
            BibleTree.SelectedNode = BibleTree.Nodes(0).Nodes(0)
            rbooks.Close()
            treeloading = False
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Opens one connection on the selected item for the Bibles-mode tree and closes it afterwards.
    ''' </summary>
    Private Sub LoadBibleTree()
        Dim db As SysDB
        Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)

        db = New SysDB(dd)
        LoadBibleTree(db)
        db.CloseConnection()
    End Sub
    Private Sub LoadBibleTree(ByRef db As SysDB)
        Dim rbooks As OleDb.OleDbDataReader
        Dim selTag As String
        Dim sql As String
        Dim t As Integer
        Dim ntBook As System.Windows.Forms.TreeNode
        Dim ntChapter As System.Windows.Forms.TreeNode
        Dim ex As Exception
        Dim frmError As ErrorForm
        Try
            Try
                selTag = BibleTree.SelectedNode.Tag
            Catch ex
                selTag = "1:1"
            End Try
            treeloading = True
            BibleTree.Nodes.Clear()
            BibleTree.Nodes.Add("Copyright/Preface")

            sql = "select id, book, chapters from books order by id"
            rbooks = db.GetReader(sql)
            While rbooks.Read
                ntBook = New System.Windows.Forms.TreeNode(CType(rbooks("book"), String))
                ' A chapters value of 0 leaves the book node without children.
                For t = 1 To Convert.ToInt32(rbooks("chapters"))
                    ntChapter = New System.Windows.Forms.TreeNode(t.ToString)
                    ntChapter.Tag = rbooks("id") & ":" & t.ToString
                    ntBook.Nodes.Add(ntChapter)
                Next
                ntBook.Tag = rbooks("id") & ":1"
                BibleTree.Nodes.Add(ntBook)
            End While
            rbooks.Close()
            ' The previous selection is restored before treeloading is lowered.
            SelectTreeNode(selTag)
            treeloading = False
        Catch ex
            frmError = New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Gathers the ids of every bible row in the named book in book, chapter and verse order.
    ''' LoadBibleText renders them into the hidden tmpBibleText, whose text is copied to the
    ''' clipboard. The hidden box is then cleared.
    ''' </summary>
    Private Sub CopyFullBook(ByVal bookname As String)
        Try
            Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim db As New SysDB(dd)
            Dim vlist As New System.Collections.ArrayList
            Dim dr As OleDb.OleDbDataReader
            Dim sql As String
            Dim cnt As Integer

            ' Quotes in the name are doubled, so O'Neil becomes 'O''Neil' inside the literal.
            sql = "select b.id from (bible b inner join books as x on x.id = b.[book id]) where x.book = '" & Replace(bookname, "'", "''") & "' order by b.[book id], b.chapter, b.verse"
            dr = db.GetReader(sql)
            While dr.Read
                vlist.Add(Convert.ToInt32(dr("id")))
            End While
            dr.Close()
            LoadBibleText(vlist, tmpBibleText)
            ' The clipboard can be busy, so up to 10 attempts are made. Each failure only
            ' increments cnt, and after the tenth failure the copy is abandoned without a message.
            ' The text is trimmed, each LF becomes CRLF, and m_vbCrLf is appended.
            cnt = 0
            While (cnt < 10)
                Try
                    Clipboard.SetDataObject(New DataObject())
                    Clipboard.SetDataObject(tmpBibleText.Text.Trim.Replace(vbLf, vbCrLf) & m_vbCrLf)
                    Exit While
                Catch ex As Exception
                    cnt += 1
                End Try
            End While
            tmpBibleText.Clear()
            db.CloseConnection()
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the highlights for the verses kept in the form's hlrange list.
    ''' </summary>
    Private Sub ClearHLRange()
        ClearHLRange(hlrange)
    End Sub

    ''' <summary>
    ''' Resets the reference heading of the listed verse ids in BibleText to a white background and
    ''' settings.ReferenceColor. The ids are joined into a list such as "12,13,14" and queried from
    ''' the table for the current mode. For each row, the text "book chapter:verse" is located and
    ''' recoloured.
    ''' </summary>
    Private Sub ClearHLRange(ByVal VerseList As System.Collections.ArrayList)
        Dim vid As Integer
        Dim bkname As String
        Dim chapter As String
        Dim lastchapter As String
        Dim ver As String
        Dim vName As String
        Dim repVerse As String
        Dim dd As DataDetail
        Dim db As SysDB
        Dim dr As OleDb.OleDbDataReader
        Dim first As Boolean
        Dim cList As String
        Dim v As String
        Dim frmerror As ErrorForm
        Dim ex As Exception
        Try
            dr = Nothing
            dd = CType(BibleVersion.SelectedItem, DataDetail)
            db = New SysDB(dd)
            bkname = ""
            chapter = ""
            lastchapter = ""
            repVerse = ""
            ver = ""
            first = True

            ' An empty list closes the connection and returns early, before Substring(1) would run
            ' on an empty string.
            If VerseList.Count = 0 Then db.CloseConnection() : Exit Sub

            cList = ""
            For Each v In VerseList
                cList &= "," & v
            Next
            ' Substring(1) drops the leading comma: ",12,13" becomes "12,13".
            cList = cList.Substring(1)
            ' Commentaries mode uses the start verse and Books mode uses the paragraph as the
            ' verse column. For a LastRead outside these three values, dr stays Nothing, and
            ' dr.Read() then throws into ErrorForm.
            Select Case settings.LastRead
                Case "Bibles"
                    dr = db.GetReader("select b.id, o.id as bid, o.book, b.chapter, b.verse, b.scripture from bible b inner join books o on o.id = b.[book id] where b.id in (" & cList & ") order by b.[book id], b.chapter, b.verse")
                Case "Commentaries"
                    dr = db.GetReader("select b.id, o.id as bid, o.book, b.chapter, b.[start verse] as verse, b.comments as scripture from commentary b inner join books o on o.id = b.[book id] where b.id in (" & cList & ") order by b.[book id], b.chapter, b.[start verse]")
                Case "Books"
                    dr = db.GetReader("select b.id, o.id as bid, o.book, b.chapter, b.paragraph as verse, b.comments as scripture from commentary b inner join books o on o.id = b.[book id] where b.id in (" & cList & ") order by b.[book id], b.chapter, b.paragraph")
            End Select
            BibleText.BeginUpdate()
            While dr.Read()
                ' Book id, name, chapter and verse are taken from the first row only.
                If first Then
                    vid = dr("bid")
                    bkname = dr("book")
                    chapter = dr("chapter")
                    repVerse = dr("verse")
                End If
                lastchapter = dr("chapter")
                ver = dr("verse")
                vName = bkname & " " & chapter & ":" & repVerse
                ' Find with NoHighlight returns the match position, and that range is selected so
                ' it can be recoloured.
                BibleText.Select(BibleText.Find(vName, RichTextBoxFinds.NoHighlight), vName.Length)
                BibleText.SelectionBackColor = Color.White
                BibleText.SelectionColor = settings.ReferenceColor
                first = False
            End While
            ' The selection is collapsed to the start so the last recoloured range does not stay
            ' selected.
            BibleText.Select(0, 0)
            BibleText.EndUpdate()
            dr.Close()
            db.CloseConnection()
        Catch ex
            frmerror = New ErrorForm(ex, "")
            frmerror.ShowDialog()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Saves settings and closes dbh, then releases the OLE DB pool before the backup dialog runs.
    ''' Afterwards the chosen folder and backup-on-exit flag are stored, overwrite is forced on,
    ''' settings are saved again, and dbh is reopened on the short name captured before the dialog.
    ''' </summary>
    Private Sub MMBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMBackup.Click
        Try
            Dim BackupDlg As New BackupRestore
            Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)

            settings.SaveSettings()
            dbh.CloseConnection()
            ' ReleaseObjectPool lets pooled connections go once they are closed, so the data files
            ' are not still held by the pool.
            OleDb.OleDbConnection.ReleaseObjectPool()

            BackupDlg.BRType = "backup"
            BackupDlg.StartPosition = FormStartPosition.CenterParent
            BackupDlg.SetOptions(settings.LastBackupDirectory, settings.LastBackupOverwrite, settings.LastBackupAppSetting)
            BackupDlg.ShowDialog(Me)
            settings.LastBackupAppSetting = BackupDlg.GetBackupOnExit
            settings.LastBackupDirectory = BackupDlg.GetInitialDir
            BackupDlg.Dispose()
            settings.LastBackupOverwrite = True
            settings.SaveSettings()
            dbh.OpenDB(dd.ShortName)
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Closes dbh and releases the OLE DB pool in the same way as a backup. Afterwards, instead of
    ''' reopening dbh directly, it calls ApplySettings(True) to rebuild the form.
    ''' </summary>
    Private Sub MMRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMRestore.Click
        Try
            Dim BackupDlg As New BackupRestore

            settings.SaveSettings()
            dbh.CloseConnection()
            OleDb.OleDbConnection.ReleaseObjectPool()

            BackupDlg.BRType = "restore"
            BackupDlg.StartPosition = FormStartPosition.CenterParent
            BackupDlg.SetOptions(settings.LastBackupDirectory, settings.LastBackupOverwrite, settings.LastBackupAppSetting)
            BackupDlg.ShowDialog(Me)
            ' The settings are reloaded after the dialog, since a restore can replace them. The
            ' Version, Commentary and Book indexes are then reset to 0 and saved, since
            ' ApplySettings reloads them before everything is reapplied.
            settings.LoadSettings()
            settings.LastBackupAppSetting = BackupDlg.GetBackupOnExit
            settings.LastBackupDirectory = BackupDlg.GetInitialDir
            BackupDlg.Dispose()
            settings.LastBackupOverwrite = True
            settings.Version = 0
            settings.Commentary = 0
            settings.Book = 0
            settings.SaveSettings()
            ApplySettings(True)
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' alertmenu is set before the thread starts, so DoAlertWindow can read it from the new thread.
    ''' </summary>
    Private Sub MMActionAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        alertmenu = True
        Dim t As New System.Threading.Thread(AddressOf DoAlertWindow)
        t.Start()
    End Sub

    ''' <summary>
    ''' The mode strings passed to ViewSwitch are the same values that settings.LastRead is compared
    ''' against.
    ''' </summary>
    Private Sub MMViewBibles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMViewBibles.Click
        ViewSwitch("Bibles")
    End Sub

    Private Sub MMViewBooks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMViewBooks.Click
        ViewSwitch("Books")
    End Sub

    Private Sub MMViewCommentaries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMViewCommentaries.Click
        ViewSwitch("Commentaries")
    End Sub

    ''' <summary>
    ''' Switches to Books mode only when it is not already active. It then selects the entry whose
    ''' text exactly equals the fixed title; if that title is absent, the selection is left
    ''' unchanged.
    ''' </summary>
    Private Sub MMFreeBook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMFreeBook.Click
        Try
            If settings.LastRead <> "Books" Then
                ViewSwitch("Books")
            End If
            Dim idx As Integer
            idx = BibleVersion.FindStringExact("Even the Demons Believe")
            If idx >= 0 Then
                BibleVersion.SelectedIndex = idx
            End If
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    Private Sub MMWelcome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMWelcome.Click
        Try
            Dim wc As New Welcome

            wc.StartPosition = FormStartPosition.CenterParent
            wc.ShowDialog(Me)
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    Private Sub MMFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMFileExit.Click
        Me.Close()
    End Sub

#Region "Options"

    ''' <summary>
    ''' Settings are saved before the dialog opens. ApplySettings(False) runs only when the dialog
    ''' returns OK.
    ''' </summary>
    Private Sub MMOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMOptions.Click
        Try
            Dim dlg As OptionsForm

            settings.SaveSettings()
            dlg = New OptionsForm()
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ApplySettings(False)
            End If
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub
#End Region

    Private Sub MenuItem13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        ShowNoteForm("Journal", "")
    End Sub

    ''' <summary>
    ''' Opens the Journal browser with VerseID -1.
    ''' </summary>
    Private Sub MenuItem14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim bnd As BrowseNotes

        bnd = New BrowseNotes("Journal")
        bnd.VerseID = -1
        bnd.StartPosition = FormStartPosition.CenterParent
        bnd.ShowDialog(Me)
        bnd.Dispose()
    End Sub

    ''' <summary>
    ''' A ReferenceStudy created with -1 is shown. Both study menus are then reloaded, since the
    ''' dialog can change the list of studies.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Dim rnd As ReferenceStudy

        rnd = New ReferenceStudy(-1)
        rnd.StartPosition = FormStartPosition.CenterParent
        rnd.ShowDialog()
        LoadActiveStudies()
        LoadReferenceStudies()
    End Sub

    ''' <summary>
    ''' After the Documents browser closes, the active-study menu is rebuilt.
    ''' </summary>
    Private Sub MenuItem15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Dim bnd As BrowseNotes

        bnd = New BrowseNotes("Documents")
        bnd.StartPosition = FormStartPosition.CenterParent
        bnd.ShowDialog(Me)
        bnd.Dispose()
        LoadActiveStudies()
    End Sub

    Private Sub MenuItem22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        Dim dlg As New About

        dlg.StartPosition = FormStartPosition.CenterParent
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        ' Mono's Help.ShowHelp does nothing; the desktop's opener shows the help file.
        Process.Start("xdg-open", "LordeLor.chm")
    End Sub

    Private Sub MenuItem29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
    End Sub

    ''' <summary>
    ''' PersonalXRef works on the shared dbh, so dbh is reopened after the dialog and the topics
    ''' menu is rebuilt.
    ''' </summary>
    Private Sub MIPCR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIPCR.Click
        Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
        Dim ctvf As New PersonalXRef(dbh, dd, "")
        ctvf.StartPosition = FormStartPosition.CenterParent
        ctvf.ShowDialog(Me)
        dbh.ReOpen()
        LoadTopicsMenu()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it must be attached when the study menu items are
    ''' created. The clicked item's text becomes the active study; "None" is stored as an empty
    ''' string. The menu is then rebuilt.
    ''' </summary>
    Private Sub ActiveStudy_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim mmi As MenuItem
            mmi = CType(sender, MenuItem)
            If mmi.Text <> "None" Then
                settings.ActiveStudy = mmi.Text
            Else
                settings.ActiveStudy = ""
            End If
            settings.SaveSettings()
            LoadActiveStudies()
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Finds the BibleList entry whose FullName equals the menu text and opens SysDB on its short
    ''' name. It then selects the matching BibleVersion item, with noaction raised around that
    ''' assignment. If the selected search result is a Scripture, it scrolls to the same verse in
    ''' the new version.
    ''' </summary>
    Private Sub ShowVersionFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim mmiitem As MenuItem
            mmiitem = CType(sender, MenuItem)

            Dim db As SysDB
            Dim dd As DataDetail
            Dim bibleset As String = ""
            For Each dd In BibleList
                If dd.FullName = mmiitem.Text Then
                    bibleset = dd.ShortName
                    Exit For
                End If
            Next

            db = New SysDB(bibleset)

            For Each dd In BibleVersion.Items
                If dd.ShortName = bibleset Then
                    noaction = True
                    BibleVersion.SelectedItem = dd
                    noaction = False
                    Exit For
                End If
            Next

            ' AndAlso skips reading SelectedItem when nothing is selected. The type-name test
            ' guards the CType to Scripture.
            If SearchResults.SelectedIndex <> -1 AndAlso SearchResults.SelectedItem.GetType.ToString.IndexOf("Scripture") >= 0 Then
                Dim scr As Scripture
                Dim vidx As Integer

                scr = CType(SearchResults.SelectedItem, Scripture)
                If scr.BookName IsNot Nothing Then
                    hlrange.Clear()
                    ' A negative id means the verse does not exist in the chosen version. hlrange
                    ' is cleared before scrolling.
                    vidx = db.GetVerseID(scr.BookName, scr.Chapter, scr.Verse, settings.LastRead)
                    If vidx >= 0 Then
                        ScrollToVerse(vidx)
                    Else
                        MessageBox.Show("The Scripture verse does not exist in that version", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
            db.CloseConnection()
        Catch ex As Exception
            Dim frmError As New ErrorForm(ex, "")
            frmError.ShowDialog()
        End Try
    End Sub

End Class
