Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The Tools jobs (feed, address book, reminders, attachments, backup and restore, options, audio),
''' each through the main window's menu and the windows it opens.
''' </summary>
Public Class ToolsTests

    ''' <summary>
    ''' Flags reaches non-public instance members through reflection: the form handlers
    ''' ContactItems_DragDrop and ApplySettings, the protected OnMouseUp and OnPopup, the main
    ''' window's settings field, and a message box's msgbox_text field.
    ''' </summary>
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' A single-item RSS 2.0 document served by LocalProxy; the test expects the channel title and
    ''' description and the item title and description in the alert text, and clicking the item
    ''' title must open the item's own link.
    ''' </summary>
    Private Const Feed As String = "<?xml version=""1.0""?><rss version=""2.0""><channel>" &
        "<title>The Discerning Times</title><link>http://www.alertsfeed.example/</link><description>News for the week</description>" &
        "<item><title>A study of Psalm 23</title><link>http://www.alertsfeed.example/psalm23</link>" &
        "<pubDate>Mon, 02 Jun 2025 08:30:00 GMT</pubDate><description>Read it slowly.</description></item></channel></rss>"

    <Fact>
    Public Sub TheFeedShowsAtStartWhenDueAndFromTheMenu_AndAClickedItemOpensItsPage()
        ' MainWindow is called first so the program thread, the run's folder and its settings
        ' exist before they are edited; Opener then empties the record, so only the opens from
        ' this test are counted.
        Dim cp As CopyPassage = MainWindow()
        Dim record As String = Opener()
        Dim s As New AppSettings
        s.LoadSettings()
        ' A Daily alert whose date is two days back is due, so the next CopyPassage built reads
        ' these saved values and brings up the feed alert.
        s.GetFeed = True : s.AlertFreq = "Daily" : s.AlertDate = Date.Today.AddDays(-2).ToShortDateString
        s.SaveSettings()
        Using New DialogsTests.LocalProxy(Feed)
            ' A second start finds the feed due.
            Dim second As CopyPassage = Nothing
            ' The second window is only shown here; CloseWhenShown then polls from the test thread
            ' through OnUi, which leaves the program thread free to bring up the alert.
            OnUi(Sub()
                     second = New CopyPassage()
                     second.Show()
                 End Sub)
            CloseWhenShown(Of ActionAlert)(Nothing)
            OnUi(Sub() second.Dispose())
            ' GetFeed is turned off again on disk, so the menu path below and later starts of the
            ' main window do not depend on the due date.
            s.LoadSettings()
            s.GetFeed = False
            s.SaveSettings()

            OnUi(Sub() cp.MenuItem17.PerformClick())
            CloseWhenShown(Of ActionAlert)(
                Sub(alert)
                    Dim box As RichTextBoxEx = alert.AlertText
                    For Each part As String In {"The Discerning Times", "News for the week", "A study of Psalm 23", "Read it slowly."}
                        Assert.Contains(part, box.Text)
                    Next
                    ' The point is taken from the position of the item title's text, moved 2 right
                    ' and 4 down so it lands inside the characters; OnMouseUp is protected, so it
                    ' is invoked through Flags.
                    Dim at As Point = box.GetPositionFromCharIndex(box.Text.IndexOf("study of Psalm"))
                    GetType(RichTextBoxEx).GetMethod("OnMouseUp", Flags).Invoke(box, {New MouseEventArgs(MouseButtons.Left, 1, at.X + 2, at.Y + 4, 0)})
                End Sub)
        End Using
        ' Opened waits for one line; the item's link must be the only thing opened, so the channel
        ' link is not.
        Assert.Equal({"http://www.alertsfeed.example/psalm23"}, Opened(record, 1))
    End Sub

    <Fact>
    Public Sub TheAddressBookKeepsBooksAndContacts()
        Dim ab As AddressBook = OpenAddressBook()
        Dim record As String = Opener()
        Dim card As String = Path.Combine(DataFolder, "Carl Dunn.vcf")
        Dim book As String = Nothing
        ' A minimal vCard 2.1 with a name, a formatted name and a home phone, written to the data
        ' folder so it can be dropped on the contact list below.
        File.WriteAllText(card, "BEGIN:VCARD" & vbCrLf & "VERSION:2.1" & vbCrLf & "N:Dunn;Carl" & vbCrLf & "FN:Carl Dunn" & vbCrLf & "TEL;HOME;VOICE:555-0300" & vbCrLf & "END:VCARD" & vbCrLf)
        OnUi(Sub()
                 ' Each test makes a book with a fresh name, so contacts from other tests never
                 ' show in its list.
                 book = NewBook(ab)
                 NewContact(ab, "Ann", "Lee")
                 ab.txtEmail1.Text = "ann@example.org"
                 ab.txtHomeCity.Text = "Springfield"
                 ab.Button1.PerformClick()
                 ab.txtHomeCity.Text = "Elsewhere"
                 ' After Button2 the city reverts to the value that was current when Button1 was
                 ' clicked, so Button1 commits the edit and Button2 discards the later one.
                 ab.Button2.PerformClick()
                 Assert.Equal("Springfield", ab.txtHomeCity.Text)
                 ab.btnCopyHome.PerformClick()
                 ' The expected clipboard text is the name, an empty line and the city, each ended
                 ' by a line feed; carriage returns are stripped so either line ending passes.
                 Assert.Equal("Ann Lee" & vbLf & vbLf & "Springfield" & vbLf, Clipboard.GetText.Replace(vbCr, ""))
                 ' This choice leads to the single open checked at the end of the test: a mailto
                 ' address built from the first e-mail field.
                 ab.cbSendMail.SelectedIndex = 1

                 ' A vCard dropped on the list becomes a contact.
                 Dim drop As New DataObject(DataFormats.FileDrop, New String() {card})
                 ' The drop handler is private and is called with file-drop data holding the
                 ' card's path; the import brings up a message box, which Modal answers with OK.
                 Modal(Sub() GetType(AddressBook).GetMethod("ContactItems_DragDrop", Flags).Invoke(ab, {ab.ContactItems, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)}), Answer("OK"))
                 Assert.Equal({"Ann Lee", "Carl Dunn"}, Names(ab))
                 ' The imported contact becomes the current one, so its home phone is what the
                 ' form shows.
                 Assert.Equal("555-0300", ab.txtHomePhone.Text)

                 ' MenuItem4 removes the current contact, which is the imported one, after a Yes
                 ' confirmation.
                 Modal(Sub() ab.MenuItem4.PerformClick(), Answer("Yes"))
                 Assert.Equal({"Ann Lee"}, Names(ab))
                 ab.Close()
             End Sub)
        ' A fresh form is opened so the checks read what was saved, not what the closed form held
        ' in memory.
        ab = OpenAddressBook()
        OnUi(Sub()
                 ab.cbAddressBooks.SelectedIndex = ab.cbAddressBooks.FindStringExact(book)
                 ab.ContactItems.SelectedIndex = 0
                 Assert.Equal({"ann@example.org", "Springfield"}, {ab.txtEmail1.Text, ab.txtHomeCity.Text})
                 ' MenuItem9 deletes the whole current book after Yes, so its name leaves the book
                 ' list.
                 Modal(Sub() ab.MenuItem9.PerformClick(), Answer("Yes"))
                 Assert.DoesNotContain(book, ab.cbAddressBooks.Items.Cast(Of String))
                 ab.Close()
             End Sub)
        ' The mailto open may come after the form has closed, so Opened polls the record for it.
        Assert.Equal({"mailto:ann@example.org"}, Opened(record, 1))
    End Sub

    <Fact>
    Public Sub ARightClickSelectsTheContactUnderTheMouse()
        Dim ab As AddressBook = OpenAddressBook()
        OnUi(Sub()
                 NewBook(ab)
                 NewContact(ab, "Ann", "Lee")
                 NewContact(ab, "Bob", "Moss")
                 ' The cursor is put 20 pixels into the list, over its first row, while the
                 ' contact added last is current; OnPopup is protected on ContextMenu, so it is
                 ' invoked by reflection, and its handler must move the selection to row 0.
                 Cursor.Position = ab.ContactItems.PointToScreen(New Point(20, 20))
                 GetType(Menu).Assembly.GetType("System.Windows.Forms.ContextMenu").GetMethod("OnPopup", Flags).Invoke(ab.ContextMenu1, {EventArgs.Empty})
                 Assert.Equal(0, ab.ContactItems.SelectedIndex)
                 ab.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub AnEditMadeBeforeAddingAContactIsSavedToItsOwnContact_NotesIncluded()
        Dim ab As AddressBook = OpenAddressBook()
        OnUi(Sub()
                 NewBook(ab)
                 NewContact(ab, "Bob", "Moss")
                 ab.txtNotes.Text = "Owes a book"
                 ' Button1 being enabled shows that the note is a pending edit and has not yet
                 ' been saved.
                 Assert.True(ab.Button1.Enabled)
                 ' Ann sorts before Bob; the pending edit of Bob is saved on the way.
                 Modal(Sub() ab.Button3.PerformClick(), AddContactAnswer("Ann", "Lee"), Answer("Yes"))
                 Assert.Equal({"Ann Lee", "Bob Moss"}, Names(ab))
                 ' The added contact is current and its notes box is empty, so the pending note
                 ' did not follow it; index 1 is the earlier contact, which must hold the note.
                 Assert.Equal("", ab.txtNotes.Text)
                 ab.ContactItems.SelectedIndex = 1
                 Assert.Equal("Owes a book", ab.txtNotes.Text)
                 ab.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ContactsAreImportedFromOutlookWithTheirPhotos()
        ' The store is a folder tree: a folder per contact group, holding a key=value text file
        ' per contact and an image with the same base name as its photo.
        Dim store As String = Path.Combine(DataFolder, "outlook-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(store, "Friends"))
        File.WriteAllText(Path.Combine(store, "Friends", "dora.txt"), "FirstName=Dora" & vbLf & "LastName=Hale" & vbLf & "Email1Address=dora@example.org" & vbLf)
        Using b As New Bitmap(40, 30)
            b.Save(Path.Combine(store, "Friends", "dora.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        ' The import reads the store named by this variable; the variable is cleared in Finally so
        ' no other test sees this store.
        Environment.SetEnvironmentVariable("LORDELOR_OUTLOOK_STORE", store)
        Try
            Dim ab As AddressBook = OpenAddressBook()
            OnUi(Sub()
                     NewBook(ab)
                     ' MenuItem8 opens OutlookFolders modally, and OK with its default choice
                     ' imports the group.
                     Modal(Sub() ab.MenuItem8.PerformClick(), Sub(f) CType(f, OutlookFolders).btnOK.PerformClick())
                     Assert.Equal({"Dora Hale"}, Names(ab))
                     Assert.Equal("dora@example.org", ab.txtEmail1.Text)
                     ' The photo comes from the JPEG saved beside the contact's text file.
                     Assert.NotNull(ab.PictureBox1.Image)
                     ab.Close()
                 End Sub)
        Finally
            Environment.SetEnvironmentVariable("LORDELOR_OUTLOOK_STORE", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' MenuItem56 opens the address book without blocking; Single fails if another AddressBook is
    ''' open, so each test must close its own.
    ''' </summary>
    Private Shared Function OpenAddressBook() As AddressBook
        Dim cp As CopyPassage = MainWindow()
        Dim ab As AddressBook = Nothing
        OnUi(Sub()
                 cp.MenuItem56.PerformClick()
                 ab = Application.OpenForms.OfType(Of AddressBook).Single
             End Sub)
        Return ab
    End Function

    ''' <summary>
    ''' Address Book > New Address Book... with a new name; the new book is then the current one.
    ''' </summary>
    Private Shared Function NewBook(ByVal ab As AddressBook) As String
        ' Eight hex characters from a new GUID keep the names apart, so FindStringExact later
        ' finds only this book.
        Dim name As String = "Book" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' Choosing item 0 of the book list brings up NewAddrBook modally; its name is filled in
        ' and confirmed by the answer.
        Modal(Sub() ab.cbAddressBooks.SelectedIndex = 0,
              Sub(f)
                  CType(f, NewAddrBook).txtName.Text = name
                  CType(f, NewAddrBook).btnOK.PerformClick()
              End Sub)
        Assert.Equal(name, ab.cbAddressBooks.Text)
        Return name
    End Function

    Private Shared Sub NewContact(ByVal ab As AddressBook, ByVal first As String, ByVal last As String)
        ' Button3 opens AddContact; after OK the new contact must be current, which is checked
        ' through its first name.
        Modal(Sub() ab.Button3.PerformClick(), AddContactAnswer(first, last))
        Assert.Equal(first, ab.txtFirstName.Text)
    End Sub

    ''' <summary>
    ''' Returns an answer that fills in and confirms an AddContact window, so Modal can place it
    ''' before other answers in a sequence.
    ''' </summary>
    Private Shared Function AddContactAnswer(ByVal first As String, ByVal last As String) As Action(Of Form)
        Return Sub(f)
                   CType(f, AddContact).txtFirstName.Text = first
                   CType(f, AddContact).txtLastName.Text = last
                   CType(f, AddContact).btnOK.PerformClick()
               End Sub
    End Function

    Private Shared Function Names(ByVal ab As AddressBook) As String()
        ' The list holds ContactInfo objects, so the names come back in the list's shown order.
        Return ab.ContactItems.Items.Cast(Of ContactInfo).Select(Function(c) c.FullName).ToArray
    End Function

    <Fact>
    Public Sub AScannedAttachmentIsDescribedOpenedAndDeleted()
        Dim cp As CopyPassage = MainWindow()
        Dim record As String = Opener()
        Dim scan As String = Path.Combine(DataFolder, "scan.png")
        Using b As New Bitmap(60, 80)
            b.Save(scan, Imaging.ImageFormat.Png)
        End Using
        Dim tag As String = "Receipt " & Guid.NewGuid.ToString("N")
        Dim file As String = Nothing
        ' The scan reads the image named by this variable; it is cleared in Finally even when the
        ' test fails.
        Environment.SetEnvironmentVariable("LORDELOR_SCAN_IMAGE", scan)
        Try
            ' There are three answers in order: the Attachments window from MenuItem59, the
            ' ScanForm that btnScan opens while the first answer runs, and the Yes asked by
            ' btnDelete. Modal's timer keeps ticking inside each nested modal loop, so the later
            ' windows are still answered.
            OnUi(Sub() Modal(Sub() cp.MenuItem59.PerformClick(),
                             Sub(f)
                                 Dim a As Attachments = CType(f, Attachments)
                                 a.btnScan.PerformClick()
                                 ' The GUID in the tag makes Single match exactly one row, and the
                                 ' new row must be selected after the scan.
                                 Dim item As ListViewItem = a.lvFiles.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = tag)
                                 Assert.True(item.Selected)
                                 ' The row's Tag is a ScannedImage whose FileName is relative to
                                 ' the attachments folder.
                                 file = Path.Combine(DataFolder, "attachments", CType(item.Tag, ScannedImage).FileName)
                                 Assert.True(IO.File.Exists(file))
                                 ' btnOpen records the file through the opener, and btnDelete
                                 ' needs the third answer before it removes the row and the file.
                                 a.btnOpen.PerformClick()
                                 a.btnDelete.PerformClick()
                                 Assert.DoesNotContain(tag, a.lvFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                 a.Close()
                             End Sub,
                             Sub(f)
                                 Dim sf As ScanForm = CType(f, ScanForm)
                                 ' The tag typed between the two clicks becomes the row text that
                                 ' the first answer looks up.
                                 sf.Button1.PerformClick()
                                 sf.TextBox1.Text = tag
                                 sf.Button1.PerformClick()
                             End Sub,
                             Answer("Yes")))
        Finally
            Environment.SetEnvironmentVariable("LORDELOR_SCAN_IMAGE", Nothing)
        End Try
        ' Deleting an attachment removes its file from disk as well as its row.
        Assert.False(IO.File.Exists(file))
        Assert.Equal({file}, Opened(record, 1))
    End Sub

    <Fact>
    Public Sub DataFilesAreBackedUpAndRestored()
        Dim cp As CopyPassage = MainWindow()
        Dim backup As String = Path.Combine(DataFolder, "backup-" & Guid.NewGuid.ToString("N"))
        ' Files in three subfolders test that the backup keeps folders, not only files at the top
        ' level.
        Dim kept As String() = {Path.Combine("Notes", "Jude1_1.rtf"), Path.Combine("attachments", "scan1.png"), Path.Combine("referencestudy", "page1.png")}
        For Each name As String In kept
            Directory.CreateDirectory(Path.Combine(DataFolder, Path.GetDirectoryName(name)))
            File.WriteAllText(Path.Combine(DataFolder, name), "{\rtf1\ansi kept}")
        Next
        ' MMBackup opens BackupRestore modally; after its OK, a question comes up that is answered
        ' with Yes.
        OnUi(Sub() Modal(Sub() cp.MMBackup.PerformClick(),
                         Sub(f)
                             CType(f, BackupRestore).txtFolder.Text = backup
                             CType(f, BackupRestore).btnOK.PerformClick()
                         End Sub,
                         Answer("Yes")))
        ' Besides the subfolder files, the settings and the shipped data files that TestProgram
        ' copied into the folder must be in the backup under their own names.
        For Each name As String In kept.Concat({"settings.cfg", "KJV.adb", "data.hlt", "contacts.db", "data.rdb"})
            Assert.True(File.Exists(Path.Combine(backup, name)), name)
        Next

        ' The originals are deleted, so the checks below can pass only if the restore writes them
        ' back.
        For Each name As String In kept
            File.Delete(Path.Combine(DataFolder, name))
        Next
        OnUi(Sub() Modal(Sub() cp.MMRestore.PerformClick(),
                         Sub(f)
                             CType(f, BackupRestore).txtFolder.Text = backup
                             CType(f, BackupRestore).btnOK.PerformClick()
                         End Sub,
                         Answer("Yes")))
        For Each name As String In kept
            Assert.Equal("{\rtf1\ansi kept}", File.ReadAllText(Path.Combine(DataFolder, name)))
        Next
        ' The version box begins with the version title again, so the main window reloaded its
        ' data after the restore.
        OnUi(Sub() Assert.StartsWith("* King James Version *", cp.BibleVersion.Text))

        ' The restore's folder and Overwrite are kept, after a restart too.
        Dim saved As New AppSettings
        ' A fresh AppSettings reads from disk, which is how the restart is checked: the restore
        ' folder must have been saved.
        saved.LoadSettings()
        Assert.Equal(backup, saved.LastBackupDirectory)
        Dim shown As String = Nothing
        OnUi(Sub() Modal(Sub() cp.MMBackup.PerformClick(),
                         Sub(f)
                             ' The folder text and the Overwrite box are read, and the window is
                             ' closed without OK, so no second backup runs.
                             shown = CType(f, BackupRestore).txtFolder.Text & " " & CType(f, BackupRestore).chkOverwrite.Checked
                             f.Close()
                         End Sub))
        Assert.Equal(backup & " True", shown)
    End Sub

    <Fact>
    Public Sub APortableBackupIsRestoredWhereNoSettingsFolderIsYet()
        Dim backup As String = Path.Combine(DataFolder, "portable-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(backup)
        ' Its settings converge, so tasks.lst goes to the data folder, and the settings beside the program.
        Dim s As New AppSettings
        s.LoadSettings()
        ' The settings text is taken from the current settings, in which TestProgram turned
        ' convergence on.
        File.WriteAllText(Path.Combine(backup, "settings.cfg"), s.FormatConfigFile)
        File.WriteAllText(Path.Combine(backup, "appsettings.cfg"), "LordeLor")
        File.WriteAllText(Path.Combine(backup, "tasks.lst"), "Call Dan" & vbLf)
        Dim config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim fresh As String = Path.Combine(DataFolder, "config-" & Guid.NewGuid.ToString("N"))
        ' A restore writes settings.cfg beside the program, so that file is deleted in Finally to
        ' keep it from later starts.
        Dim beside As String = Path.Combine(s.ExecutingDirectory, "settings.cfg")
        ' The config home points to a folder that does not exist yet, which is the case this test
        ' covers.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", fresh)
        Try
            OnUi(Sub()
                     ' BRProgress is run directly with a path and the restore type; Modal with no
                     ' answers waits up to 30 s for it to close itself.
                     Dim progress As New BRProgress
                     progress.pathtext = backup
                     progress.brtype = "restore"
                     Modal(Sub() progress.ShowDialog())
             End Sub)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config)
            File.Delete(beside)
        End Try
        ' tasks.lst must have been written below the new config folder, which the restore had to
        ' create.
        Assert.Equal("Call Dan" & vbLf, File.ReadAllText(Path.Combine(fresh, "Northwind Works", "LordeLor", "tasks.lst")))
    End Sub

    <Fact>
    Public Sub OptionsFromEveryTabAreAppliedOnOK()
        Dim cp As CopyPassage = MainWindow()
        Dim audio As String = Path.Combine(DataFolder, "audio")
        Dim saved As New AppSettings
        saved.LoadSettings()
        Dim journalSize As String = Nothing
        Try
            OnUi(Sub() Modal(Sub() cp.MMOptions.PerformClick(),
                             Sub(f)
                                 Dim o As OptionsForm = CType(f, OptionsForm)
                                 o.PaddingUpDown.Value = 7
                                 o.ColorBkText.BackColor = Color.Ivory
                                 o.NotesTypeBox.SelectedIndex = 2
                                 ' The last journal font size is chosen, and its text is kept, so
                                 ' the check does not depend on which sizes the list offers.
                                 o.FontSizeBoxN.SelectedIndex = o.FontSizeBoxN.Items.Count - 1
                                 journalSize = o.FontSizeBoxN.Text
                                 ' Each flag is set to the opposite of its saved value, so a
                                 ' change shows whatever value the run starts with.
                                 o.ExtraLineCheck.Checked = Not saved.SearchSpaces
                                 o.AlertWeekly.Checked = True
                                 o.IgnoreDefault.Checked = Not saved.IgnoreDefault
                                 o.chkAudio1.Checked = True
                                 o.txtAudio1.Text = audio
                                 o.btnOkay.PerformClick()
                             End Sub))
            Dim s As New AppSettings
            s.LoadSettings()
            ' All values are compared as strings in one array, so a single failure message shows
            ' every setting that did not match.
            Assert.Equal({"7", journalSize, (Not saved.SearchSpaces).ToString, "Weekly", (Not saved.IgnoreDefault).ToString, audio},
                         {s.TextPadding.ToString, s.NJournalFontSize.ToString, s.SearchSpaces.ToString, s.AlertFreq, s.IgnoreDefault.ToString, s.Audio1Folder})
            OnUi(Sub()
                     ' The new background and the audio menu must show in the open main window at
                     ' once, not only after a restart.
                     Assert.Equal(Color.Ivory.ToArgb, cp.BibleText.BackColor.ToArgb)
                     Assert.True(cp.MIAudio.Visible)
                 End Sub)
        Finally
            ' The settings saved before the test are written back and loaded into the main window
            ' through the private ApplySettings, so later tests start from them.
            saved.SaveSettings()
            OnUi(Sub() GetType(CopyPassage).GetMethod("ApplySettings", Flags).Invoke(cp, {False}))
        End Try
    End Sub

    <Fact>
    Public Sub OptionsOKKeepsTheStartDateOfADailyOrWeeklyAlert()
        Dim cp As CopyPassage = MainWindow()
        Dim saved As New AppSettings
        saved.LoadSettings()
        ' A start date three days back differs from today, so a reset of the date on OK would show
        ' in the check.
        Dim started As String = Now.AddDays(-3).ToShortDateString
        Try
            For Each freq As String In {"Daily", "Weekly"}
                OnUi(Sub()
                         ' The alert fields are set in the main window's in-memory settings only;
                         ' after OK, the file must hold these same values.
                         Dim settings As AppSettings = CType(GetType(CopyPassage).GetField("settings", Flags).GetValue(cp), AppSettings)
                         settings.AlertFreq = freq
                         settings.AlertDate = started
                         Modal(Sub() cp.MMOptions.PerformClick(), Sub(f) CType(f, OptionsForm).btnOkay.PerformClick())
                     End Sub)
                Dim s As New AppSettings
                s.LoadSettings()
                Assert.Equal({freq, started}, {s.AlertFreq, s.AlertDate})
            Next
        Finally
            saved.SaveSettings()
            OnUi(Sub() GetType(CopyPassage).GetMethod("ApplySettings", Flags).Invoke(cp, {False}))
        End Try
    End Sub

    <Fact>
    Public Sub OptionsSaveNoneAsNoDefaultVersionAndResetTheChosenNotes()
        ' A random number in the name keeps the files apart from those left by other runs in the
        ' same folder.
        Dim name As String = "Obadiah1_" & (New Random).Next(1000, 9999) & ".rtf"
        ' The font table names a font called Bogus Sans; a notes file that is reset loses that
        ' name.
        Dim rtf As String = "{\rtf1\ansi{\fonttbl{\f0\fnil Bogus Sans;}}\f0\fs20 kept\par}"
        Dim files As New Dictionary(Of String, String)
        For Each folder As String In {"Notes", "Journal", "General"}
            files(folder) = Path.Combine(DataFolder, folder, name)
            Directory.CreateDirectory(Path.GetDirectoryName(files(folder)))
            File.WriteAllText(files(folder), rtf)
        Next
        Dim saved As New AppSettings
        saved.LoadSettings()
        Try
            OnUi(Sub()
                     Dim o As New OptionsForm
                     o.Show()
                     ' Item 0 of the version list must be saved as an empty default version.
                     o.DefaultVersion.SelectedIndex = 0
                     o.TabControl1.SelectedTab = o.TabNotes
                     ' With notes type 1, Button2 and Yes reset only the files in the Notes
                     ' folder, while Journal and General keep the font.
                     o.NotesTypeBox.SelectedIndex = 1
                     Modal(Sub() o.Button2.PerformClick(), Answer("Yes"))
                     o.btnOkay.PerformClick()
                     ' This OptionsForm is shown without a modal loop, so OK does not dispose it
                     ' and it is disposed here.
                     o.Dispose()
                 End Sub)
            Dim s As New AppSettings
            s.LoadSettings()
            Assert.Equal("", s.DefaultVersion)
            Assert.DoesNotContain("Bogus", File.ReadAllText(files("Notes")))
            Assert.Contains("Bogus", File.ReadAllText(files("Journal")))
            Assert.Contains("Bogus", File.ReadAllText(files("General")))
        Finally
            saved.SaveSettings()
            For Each f As String In files.Values
                File.Delete(f)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub TheReadingPaneStaysWrappedLeftOfItsScrollBarAfterOptionsOK()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(0)
                 Modal(Sub() cp.MMOptions.PerformClick(), Sub(f) CType(f, OptionsForm).btnOkay.PerformClick())
                 Dim box As RichTextBoxEx = cp.BibleText
                 ' The largest X of any character must stay left of the vertical scroll bar; Max
                 ' throws on an empty range, so the chapter text must also have loaded.
                 Assert.InRange(Enumerable.Range(0, box.TextLength).Max(Function(i) box.GetPositionFromCharIndex(i).X), 0, box.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 1)
             End Sub)
    End Sub

    <Fact>
    Public Sub TheChapterIsPlayedNowOrFromItsAudiomark()
        Dim cp As CopyPassage = MainWindow()
        Dim record As String = Opener()
        ' An empty file is enough, because playing goes through the opener, which only records the
        ' path; the audio folder is set two levels up from the file.
        Dim mp3 As String = Path.Combine(DataFolder, "audio-" & Guid.NewGuid.ToString("N"), "Old Testament", "Genesis01.mp3")
        Directory.CreateDirectory(Path.GetDirectoryName(mp3))
        File.WriteAllText(mp3, "")
        OnUi(Sub()
                 Dim settings As AppSettings = CType(GetType(CopyPassage).GetField("settings", Flags).GetValue(cp), AppSettings)
                 settings.Audio1Enabled = True
                 settings.Audio1Folder = Path.GetDirectoryName(Path.GetDirectoryName(mp3))
                 cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(0)
                 ' The caret is placed in the chapter text before OnPopup rebuilds the context
                 ' menu, which must fill MenuItem20 with the three listen items.
                 cp.BibleText.Select(30, 0)
                 GetType(Menu).Assembly.GetType("System.Windows.Forms.ContextMenu").GetMethod("OnPopup", Flags).Invoke(cp.BibleContext, {EventArgs.Empty})
                 Dim listen As MenuItem() = cp.MenuItem20.MenuItems.Cast(Of MenuItem).ToArray
                 Assert.Equal({"Listen now", "Audiomark and listen now", "Audiomark only"}, listen.Select(Function(m) m.Text))
                 ' Listen now and Audiomark and listen each open the file, which makes two opens;
                 ' Audiomark only sets the mark without opening, and MenuItem38 opens from the
                 ' mark, which makes the third.
                 listen(0).PerformClick()
                 listen(1).PerformClick()
                 Assert.Equal("Genesis 1:1", settings.AudioMark)
                 ' MenuItem37 clears the mark, and with no mark MenuItem38 is disabled.
                 cp.MenuItem37.PerformClick()
                 Assert.Equal("", settings.AudioMark)
                 Assert.False(cp.MenuItem38.Enabled)
                 listen(2).PerformClick()
                 Assert.Equal("Genesis 1:1", settings.AudioMark)
                 cp.MenuItem38.PerformClick()
                 ' With the file gone, Listen now brings up a message instead of opening, so three
                 ' opens are all the record should get.
                 File.Delete(mp3)
                 Modal(Sub() listen(0).PerformClick(), Sub(f)
                                                           Assert.Contains("Could not find the audio file", Shown(f))
                                                           Answer("OK")(f)
                                                       End Sub)
             End Sub)
        Assert.Equal({mp3, mp3, mp3}, Opened(record, 3))
    End Sub

    ''' <summary>
    ''' Runs open on the program's thread, where it waits in modal windows: each one that comes up
    ''' is handed to the next answer, which works in it and closes it. Once the answers are used up,
    ''' windows are left to close themselves; one still open after 30 s is closed and fails the test.
    ''' </summary>
    Friend Shared Sub Modal(ByVal open As Action, ByVal ParamArray answers() As Action(Of Form))
        ' Windows are answered in the order they first appear; handled keeps that order and guards
        ' against one window being answered twice.
        Dim handled As New List(Of Form)
        Dim failure As String = Nothing
        Dim ticks As Integer = 0
        ' A Forms timer ticks on the program's thread, including inside any modal loop that open
        ' starts; 600 ticks of 50 ms make the 30 s limit.
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                    ' Only visible modal windows are handled, so the main window and forms opened
                    ' without blocking are left alone.
                    If Not f.Modal OrElse Not f.Visible Then Continue For
                    If ticks > 600 Then
                        ' If() keeps the first failure, so later closings do not hide its cause.
                        failure = If(failure, "Still open: " & Shown(f))
                        f.Close()
                    ElseIf Not handled.Contains(f) AndAlso handled.Count < answers.Length Then
                        handled.Add(f)
                        Dim answer As Action(Of Form) = answers(handled.Count - 1)
                        ' The answer is posted rather than run here, so the tick returns first; an
                        ' answer that opens another modal window then runs while the timer still
                        ' ticks.
                        f.BeginInvoke(New MethodInvoker(
                            Sub()
                                Try
                                    answer(f)
                                Catch ex As Exception
                                    ' The window is closed on failure so that open can return, and
                                    ' the failure is thrown after it.
                                    failure = If(failure, Shown(f) & vbLf & ex.ToString)
                                    f.Close()
                                End Try
                            End Sub))
                    End If
                Next
            End Sub
        timer.Start()
        Try
            open()
        Finally
            ' The timer is disposed even when open throws; the count check then fails the test if
            ' any answer never got a window.
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New InvalidOperationException(failure)
        Assert.Equal(answers.Length, handled.Count)
    End Sub

    ''' <summary>
    ''' The window's title and texts, and a message box's message, for a failure report.
    ''' </summary>
    Private Shared Function Shown(ByVal f As Form) As String
        ' Controls are walked breadth first through a queue, so the texts of nested controls are
        ' included.
        Dim texts As New List(Of String) From {f.GetType.Name, f.Text}
        Dim all As New Queue(Of Control)(f.Controls.Cast(Of Control))
        While all.Count > 0
            Dim c As Control = all.Dequeue
            texts.Add(c.Text)
            For Each child As Control In c.Controls
                all.Enqueue(child)
            Next
        End While
        ' If the form's type has a field msgbox_text, its value is added to the texts.
        Dim message As FieldInfo = f.GetType.GetField("msgbox_text", Flags)
        If message IsNot Nothing Then texts.Add(CStr(message.GetValue(f)))
        Return String.Join(" | ", texts.Where(Function(t) t <> ""))
    End Function

    ''' <summary>
    ''' Clicks the message box button of this text.
    ''' </summary>
    Friend Shared Function Answer(ByVal button As String) As Action(Of Form)
        ' The ampersand marking a key letter is removed before comparing; Single fails when no
        ' button, or more than one, has this text.
        Return Sub(f) f.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Function

    ''' <summary>
    ''' Waits for a window that another thread shows, works in it on the program's thread and closes it.
    ''' </summary>
    Private Shared Sub CloseWhenShown(Of T As Form)(ByVal work As Action(Of T))
        ' The window is polled up to 300 times at 100 ms, about 30 s; the sleep is on the test
        ' thread, so the program thread keeps running.
        For i As Integer = 1 To 300
            Dim f As T = Nothing
            OnUi(Sub() f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible))
            If f IsNot Nothing Then
                OnUi(Sub()
                         Try
                             ' Finally closes the window even when work fails, so a failed check
                             ' does not leave it blocking later tests.
                             If work IsNot Nothing Then work(f)
                         Finally
                             f.Close()
                         End Try
                     End Sub)
                Return
            End If
            Thread.Sleep(100)
        Next
        ' On timeout, any modal windows still open are closed by posted calls, so the program
        ' thread is not left waiting in one.
        OnUi(Sub()
                 For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                     f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                 Next
             End Sub)
        Throw New TimeoutException(GetType(T).Name & " was not shown.")
    End Sub

    ''' <summary>
    ''' Puts a stand-in for the desktop's opener (xdg-open, which Mono starts for a file or address)
    ''' first on the PATH; it writes each thing it is asked to open as a line of the file returned.
    ''' </summary>
    Friend Shared Function Opener() As String
        ' The folder and script are made once per run, and PATH is only prepended then, so
        ' repeated calls do not lengthen it.
        Dim folder As String = Path.Combine(DataFolder, "opener")
        Dim record As String = Path.Combine(folder, "opened.txt")
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
            Dim script As String = Path.Combine(folder, "xdg-open")
            ' The script appends its first argument as a line to the record, whose path is quoted
            ' in single quotes.
            File.WriteAllText(script, "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" >> '" & record & "'" & vbLf)
            ' The wait ensures the script is executable before anything tries to run it.
            Process.Start("chmod", "+x """ & script & """").WaitForExit()
            Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        ' The record is emptied on each call, so only opens made after this call are counted.
        File.WriteAllText(record, "")
        Return record
    End Function

    ''' <summary>
    ''' The lines the opener wrote, once there are count of them (or after 10 s).
    ''' </summary>
    Friend Shared Function Opened(ByVal record As String, ByVal count As Integer) As String()
        ' The record is read up to 100 times at 100 ms; whatever was read last is returned, even
        ' if it has fewer lines than count, so the caller's Equal shows what was opened.
        Dim lines As String() = {}
        For i As Integer = 1 To 100
            lines = File.ReadAllLines(record)
            If lines.Length >= count Then Exit For
            Thread.Sleep(100)
        Next
        Return lines
    End Function

End Class
