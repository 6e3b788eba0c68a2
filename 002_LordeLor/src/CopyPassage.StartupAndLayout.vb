' Runs the main passage-copy form's startup, single-instance handoff, control layout and its main
' event handlers. Load first calls CheckPrevious: a second launch broadcasts a registered window
' message, which the running instance receives in DefWndProc to restore itself, and the second
' launch then disposes its own form. Otherwise Load copies saved settings into the controls,
' creates the tray icon and display objects, fills the tree through ViewSwitch and may start
' background alert and update threads. Closing writes control state back to settings and saves it.
' The shared settings object, dbh, hlrange and the loading, treeloading and noaction flags link
' the handlers to the rest of the class.
Imports LordeLor.DataAccess
Imports System.CodeDom.Compiler
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports LordeLor.DAVersion
Imports System.Threading
Imports System.IO

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when another instance is already running, after it has broadcast MessageId to
    ''' it. When this is the first instance, no Return runs, so the function returns False.
    ''' </summary>
    Private Function CheckPrevious() As Boolean
        'check if previous instance to bring on top
        m_uniqueIdentifier = "3AA806B1-76F6-43D9-B3F4-D6ECFB2A4050"
        ' The mutex is created unowned and kept in a field, so the WaitOne below can take
        ' ownership and the handle stays alive while the form exists.
        m_Mutex = New Mutex(False, m_uniqueIdentifier)
        ' RegisterWindowMessage gives the same message number for the same string in every
        ' process, so both instances agree on MessageId without sharing anything else.
        MessageId = RegisterWindowMessage(m_uniqueIdentifier)
        ' WaitOne with a 1 ms wait returns False when another running instance already owns the
        ' mutex of the same name, which is how a second launch is detected. Mono's named mutex is
        ' seen only inside its own process, so a lock on a file of the same name in the temp folder,
        ' which every process sees, tells it too. The file is opened once a process: closing any
        ' other handle to it would give up the lock.
        Dim lockTaken As Boolean = False
        ' Only the first call in a process opens the file. A later call skips the file check and
        ' relies on the mutex alone.
        If m_InstanceLock Is Nothing Then
            m_InstanceLock = New FileStream(Path.Combine(Path.GetTempPath(), m_uniqueIdentifier), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
            Try
                ' Lock throws IOException when another process already holds the first byte.
                ' lockTaken then means the lock is held elsewhere, not by this process.
                m_InstanceLock.Lock(0, 1)
            Catch ex As IOException
                lockTaken = True
            End Try
        End If
        ' Because of OrElse, the mutex wait is skipped when the file lock has already shown
        ' another instance.
        If lockTaken OrElse m_Mutex.WaitOne(1, True) = False Then

            ' BSF_IGNORECURRENTTASK keeps this process from receiving its own broadcast, and
            ' BSF_POSTMESSAGE posts the message without waiting for receivers. Both parameters are
            ' 0, so the message number alone is the signal.
            Dim lpInfo As Integer = BSM_APPLICATIONS
            Dim flags As Integer = 0
            flags = flags Or BSF_IGNORECURRENTTASK
            flags = flags Or BSF_POSTMESSAGE
            BroadcastSystemMessage(flags, lpInfo, MessageId, 0, 0)
            Return True
        End If
    End Function
    ''' <summary>
    ''' Intercepts only the message registered in CheckPrevious and passes every other message to
    ''' the base window procedure.
    ''' </summary>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        If m.Msg = MessageId Then
            ' A minimized window is restored, shown again and its tray icon hidden
            ' before activation, so the window and the tray icon never both show.
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
                Me.Show()
                windowshown = True
                Me.TrayIcon.Visible = False

            End If
            ' Runs whether or not the window was minimized, so a window that is already visible is
            ' still brought to the front.
            Me.Activate()
            Me.Focus()
        Else
            MyBase.DefWndProc(m)
        End If
    End Sub 'DefWndProc


    ''' <summary>
    ''' Stacks the search rows under SearchBox, with each Top taken from the control already placed
    ''' above it, so the order of these lines must stay as it is. Both combo boxes get half of
    ''' SearchBox's width minus 4. "/" gives a Double that is rounded when it is stored: a width of
    ''' 261 gives 130.5 - 4 = 126.5, which rounds to 126.
    ''' </summary>
    Private Sub ResizeSearchControls()
        SearchType.Top = SearchBox.Top + SearchBox.Height + 5
        SearchType.Width = (SearchBox.Width / 2) - 4
        SearchType.Left = SearchBox.Left

        SearchWhat.Top = SearchBox.Top + SearchBox.Height + 5
        SearchWhat.Width = (SearchBox.Width / 2) - 4
        SearchWhat.Left = (SearchBox.Width / 2) + 12


        ' TransitionOption keeps its own width. Only TransitionVersion is sized to match the combo
        ' box above it.
        TransitionOption.Top = SearchType.Top + SearchType.Height + 6
        TransitionOption.Left = SearchType.Left
        TransitionVersion.Top = SearchWhat.Top + SearchWhat.Height + 5
        TransitionVersion.Width = SearchWhat.Width
        TransitionVersion.Left = SearchWhat.Left

        Button1.Top = TransitionVersion.Top + TransitionVersion.Height + 7
        Label6.Top = Button1.Top + Button1.Height + 7
        SearchButton.Top = TransitionVersion.Top + TransitionVersion.Height + 7
        SearchResults.Top = Label6.Top + Label6.Height + 2

    End Sub


    ''' <summary>
    ''' Startup handler. Either hands off to a running instance or builds the whole UI from
    ''' settings, with every failure reported through ErrorForm.
    ''' </summary>
    Private Sub CopyPassage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CheckPrevious() Then
            ' Mono fails when the form is disposed inside its own Load, so it is disposed as soon
            ' as Load has returned.
            BeginInvoke(New MethodInvoker(AddressOf Dispose))
        Else
            Try
                If settings.ShowSplash Then
                    ssplash = New Splash
                    ssplash.ShowSplash()
                End If
                Dim isregistered As Boolean = False
                Dim tickDay As Long
                Dim tickNow As Date = DateTime.Now
                Dim lastread As String
                Dim version As String
                Dim tickNum As Long
                Dim days As Long

                'set vars
                tickNum = tickNow.Ticks
                lastread = ""
                ' Ticks are 100 ns units, so dividing the difference from AppRoot by 10,000,000
                ' gives seconds, and the further divisions by 60, 60 and 24 give days. For
                ' example, 864,000,000,000 ticks is 86,400 seconds, which is 1 day.
                tickDay = (tickNum - settings.AppRoot) / 10000000
                days = (tickNum - settings.AppRoot) / 10000000 / 60 / 60 / 24


                'load version info
                Dim exeAssembly As Reflection.Assembly = _
                    Reflection.Assembly.GetExecutingAssembly()
                Dim titleAttr As System.Reflection.AssemblyTitleAttribute = _
                    Attribute.GetCustomAttribute(exeAssembly, _
                     GetType(System.Reflection.AssemblyTitleAttribute))
                Dim productAttr As System.Reflection.AssemblyProductAttribute = _
                    Attribute.GetCustomAttribute(exeAssembly, _
                     GetType(System.Reflection.AssemblyProductAttribute))
                Dim descAttr As System.Reflection.AssemblyDescriptionAttribute = _
                    Attribute.GetCustomAttribute(exeAssembly, _
                     GetType(System.Reflection.AssemblyDescriptionAttribute))

                ' GetCustomAttribute returns Nothing when the assembly lacks an attribute. Reading
                ' Title, Product or Description would then throw, and the outer Catch would show
                ' ErrorForm.
                Dim title As String = titleAttr.Title
                Dim product As String = productAttr.Product
                Dim desc As String = descAttr.Description

                Dim SourceFile As String = (System.Environment.GetEnvironmentVariable("UserProfile") & "\AppData\Local\Microsoft\Windows Sidebar\Gadgets\AB VerseView.gadget")
                Dim SourceFile2 As String = (My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\Windows Sidebar\Gadgets\AB VerseView.gadget")
                ' Keeps everything before the last path separator of the executable path;
                ' "C:\App\AB.exe" gives "C:\App".
                version = exeAssembly.Location.Substring(0, exeAssembly.Location.LastIndexOf(IO.Path.DirectorySeparatorChar))
                Dim DestFile As String = exeAssembly.Location.Substring(0, exeAssembly.Location.LastIndexOf(IO.Path.DirectorySeparatorChar)) & "\AB VerseView.gadget"
                exeAssembly = Nothing

                isregistered = True

                settings.SaveSettings()

                ' loading stays True from here until the tree and transition controls are filled.
                loading = True

                'open convergence
                If settings.EnableConvergence = True AndAlso Directory.Exists(settings.ConvergeFolder) Then
                    ' The convergence folder is reopened only when the option is on and the folder
                    ' exists. Otherwise dbh keeps its current source.
                    dbh.ReOpen(settings.ConvergeFolder)
                End If

                'patch for PDA withch SmartPhone resolution
                If settings.WindowTop < 0 Then settings.WindowTop = 0
                If settings.WindowLeft < 0 Then settings.WindowLeft = 0

                'set controls
                CopyBox.Text = settings.CopyText
                ' The version is set on dbh before ViewSwitch fills the tree below.
                dbh.SetVersion = settings.Version
                ' Setting SelectedIndex raises CopyFormat_SelectedIndexChanged when the index
                ' changes, which shows or hides the paragraph and separate-line options.
                CopyFormat.SelectedIndex = settings.CopyFormat
                AbbrBookNames.Checked = settings.AbbrBookName
                ParaRefAtEnd.Checked = settings.ParagraphRefAtEnd
                VerseNumbers.Checked = settings.VerseNumbers
                ParaRefAbove.Checked = settings.ParagraphReferenceAbove
                SepLineNum.Text = settings.SeparateLines
                ReferenceAtEnd.Checked = settings.ReferenceAtEnd
                SearchType.SelectedIndex = settings.SearchType
                SearchBox.Text = settings.SearchPhrase
                SearchWhat.SelectedIndex = settings.SearchWhat
                BibleTree.Width = settings.LeftDock
                SearchPanel.Width = settings.RightDock
                If settings.Audio1Enabled Then

                    MIAudio.Enabled = True
                    MIAudio.Visible = True
                    ' The two audio menu items are usable only when an audio mark has been saved.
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

                Me.MenuItem53.Checked = settings.ShowTaskList

                pnlTasks.Visible = settings.ShowTaskList

                ' Changing position and size here raises Resize, which calls SizeForm.
                Me.Top = settings.WindowTop
                Me.Left = settings.WindowLeft
                Me.Width = settings.WindowWidth
                Me.Height = settings.WindowHeight
                BibleTree.BackColor = settings.BackColorTree
                BibleText.BackColor = settings.BackColorText
                CompareText.BackColor = settings.BackColorText
                SearchResults.BackColor = settings.BackColorSearch
                ' All three display objects take the same DisplayFormat. As an owned form,
                ' CompareForm stays above this form and is minimized and closed with it.
                CompareForm = New LordeLor.CompareVersion(settings.DisplayFormat)
                DispText = New LordeLor.Scriptures(settings.DisplayFormat)
                CompareBlock = New LordeLor.Scriptures(settings.DisplayFormat)
                CompareForm.Owner = Me

                'clear highlights
                hlrange.Clear()

                'create tray icon
                TrayIcon = New NotifyIcon
                ' The window starts visible with its tray icon hidden. DefWndProc and the tray
                ' code keep windowshown and TrayIcon.Visible opposite.
                windowshown = True
                With TrayIcon
                    .Visible = False
                    .Icon = Me.Icon
                    .Text = "LordeLor™ - Double-click to open"
                    .ContextMenu = SysTrayContext
                End With

                'set access static controls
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


                'load Bibles in Tree
                If ViewSwitch(settings.LastRead) = False Then
                    MessageBox.Show("No Bibles were found. Please install a Bible to use this program.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                End If


                lbxTasks.Items.Clear()
                For Each newtask As String In settings.TaskList
                    lbxTasks.Items.Add(newtask)
                Next

                TransitionOption.Checked = settings.TransitionOption

                ' A saved index beyond the current item count throws, and the list is then left
                ' with no selection (-1).
                Try
                    TransitionVersion.SelectedIndex = settings.TransitionVersion
                Catch ex As Exception
                    TransitionVersion.SelectedIndex = -1
                End Try

                loading = False

                LoadBMMenu()
                LoadTopicsMenu()
                LoadActiveStudies()
                LoadReferenceStudies()
                SizeForm()

                ' Repeats the saved search at startup when that option is on.
                If settings.DoLastSearch = True Then
                    DoSearch()
                End If

                If lastread <> "" Then
                    SelectTreeNode(lastread)
                End If

                'set text padding
                BibleText.SetPadding(settings.TextPadding)
                CompareText.SetPadding(settings.TextPadding)
                CompareForm.CompareText.SetPadding(settings.TextPadding)

                ' The ".\" paths resolve against the current working directory, which is not
                ' necessarily the executable's folder.
                If Not Directory.Exists(".\Notes") Then
                    Directory.CreateDirectory(".\Notes")
                End If

                If Not Directory.Exists(".\Journal") Then
                    Directory.CreateDirectory(".\Journal")
                End If

                If Not Directory.Exists(".\General") Then
                    Directory.CreateDirectory(".\General")
                End If


                ' Any ".default" file left in the three data folders is removed at each start.
                If File.Exists(".\Notes\.default") Then
                    File.Delete(".\Notes\.default")
                End If

                If File.Exists(".\Journal\.default") Then
                    File.Delete(".\Journal\.default")
                End If

                If File.Exists(".\General\.default") Then
                    File.Delete(".\General\.default")
                End If

                Dim Searchfont = New Font(settings.SearchFontName, settings.SearchFont, FontStyle.Regular, GraphicsUnit.Point)
                SearchResults.Font = Searchfont

                Dim SearchBoxFont = New Font(SearchBox.Font.Name, settings.SearchBoxFontSize, FontStyle.Regular, GraphicsUnit.Point)
                SearchBox.Font = SearchBoxFont
                CopyBox.Font = New Font(CopyBox.Font.Name, settings.SearchBoxFontSize, GraphicsUnit.Point)

                Dim BibleListFont = New Font(settings.BibleListFontFace, settings.BibleListFontSize, FontStyle.Regular, GraphicsUnit.Point)
                BibleTree.Font = BibleListFont

                ' The Font constructor throws when a family has no Bold style, so the version list
                ' falls back to Regular.
                Try

                    BibleVersion.Font = New Font(settings.VersionFontFace, settings.VersionFontSize, FontStyle.Bold, GraphicsUnit.Point)

                Catch ex As Exception
                    BibleVersion.Font = New Font(settings.VersionFontFace, settings.VersionFontSize, FontStyle.Regular, GraphicsUnit.Point)
                End Try

                Dim mi As System.Windows.Forms.MenuItem = MICommentaries

                ' The commentary menu entry is added only when its database file exists in the
                ' working directory. Clicking it goes to CommentaryFunction_Click.
                If IO.File.Exists(".\tod.cdb") Then
                    mi.MenuItems.Add("The Treasury of David", New EventHandler(AddressOf Me.CommentaryFunction_Click))
                End If

                If supported = True Then
                    Me.Text = "LordeLor™ " & My.Resources.ABVersion & " — 1 Peter 1:13 — Supported Registration: " & settings.RegistrationName
                Else
                    If isregistered = True Then
                        Me.Text = "LordeLor™ " & My.Resources.ABVersion & " — 1 Peter 1:13 — Free Registration: " & settings.RegistrationName
                    Else
                        Me.Text = "LordeLor™ " & My.Resources.ABVersion & " — 1 Peter 1:13 — Unregistered"
                    End If
                End If

                Me.Text = "LordeLor™ " & My.Resources.ABVersion & " — 1 Peter 1:13"
                'close launcher
                If Process.GetProcessesByName("ABLaunch").Length > 0 Then
                    Dim launcher As Process = Process.GetProcessesByName("ablaunch")(0)
                    launcher.Kill()

                End If

                'validate date if needed
                If settings.GetFeed = True Then

                    Dim valid As Boolean = False
                    Dim adate As Date = New Date(2000, 1, 1)
                    ' Convert.ToDateTime and ToShortDateString both use the current culture, so a
                    ' saved date reads back correctly only under the same culture.
                    If settings.AlertDate <> "" Then adate = Convert.ToDateTime(settings.AlertDate)

                    Select Case settings.AlertFreq

                        Case "Daily"
                            Dim [cdate] As Date = DateTime.Now
                            Dim ts As TimeSpan = [cdate].Subtract(adate)
                            If ts.Days >= 1 Then
                                valid = True
                                settings.AlertDate = DateTime.Now.ToShortDateString
                            End If
                        Case "Weekly"
                            Dim [cdate] As Date = DateTime.Now
                            Dim ts As TimeSpan = [cdate].Subtract(adate)
                            If ts.Days >= 7 Then
                                valid = True
                                settings.AlertDate = DateTime.Now.ToShortDateString
                            End If

                        Case Else
                            valid = True

                    End Select
                    If valid = True Then
                        ' The alert window runs on its own thread, so Load does not wait for it.
                        Dim dowin As New ThreadStart(AddressOf DoAlertWindow)
                        Dim tdowin As New Thread(dowin)
                        tdowin.Start()
                    End If
                End If

                ' Runs after SearchBox gets its new font, because the font size changes
                ' SearchBox's height, and every Top in ResizeSearchControls is computed from it.
                ResizeSearchControls()

                If settings.CheckUpdates = True Then
                    ' The update check runs on a separate thread, so a slow network check does not
                    ' block startup.
                    Dim startcheck As New ThreadStart(AddressOf Updater.DoCheckUpdates)
                    Dim checkupdates As New Thread(startcheck)
                    checkupdates.Start()
                End If

                If ssplash IsNot Nothing Then ssplash.HideSplash()
            Catch ex As Exception
                'add error form
                If Process.GetProcessesByName("ABLaunch").Length > 0 Then
                    Dim launcher As Process = Process.GetProcessesByName("ablaunch")(0)
                    launcher.Kill()

                End If

                ' The empty second argument means no step label is given, unlike
                ' BibleTree_AfterSelect.
                Dim newerror = New ErrorForm(ex, "")
                newerror.ShowDialog()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the control state back into settings, saves it, releases the tray icon and
    ''' connection, and may run a forced backup.
    ''' </summary>
    Private Sub CopyPassage_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Try
            settings.CopyText = CopyBox.Text
            settings.CopyFormat = CopyFormat.SelectedIndex
            settings.AbbrBookName = AbbrBookNames.Checked
            settings.VerseNumbers = VerseNumbers.Checked
            settings.ParagraphReferenceAbove = ParaRefAbove.Checked
            settings.SeparateLines = SepLineNum.SelectedIndex
            settings.ReferenceAtEnd = ReferenceAtEnd.Checked
            settings.SearchType = SearchType.SelectedIndex
            settings.SearchPhrase = SearchBox.Text
            settings.SearchWhat = SearchWhat.SelectedIndex
            settings.SelectedVerse = SearchResults.SelectedIndex


            settings.LeftDock = BibleTree.Width
            settings.RightDock = SearchPanel.Width

            settings.WindowTop = Me.Top
            settings.WindowLeft = Me.Left
            settings.WindowWidth = Me.Width
            settings.WindowHeight = Me.Height

            ' A minimized window reports Top and Left as -32000 on Windows. Those values are saved
            ' as 0 instead.
            If Me.Top < 0 Then settings.WindowTop = 0
            If Me.Left < 0 Then settings.WindowLeft = 0

            settings.SaveSettings()
            ' Hiding the icon keeps it from staying in the notification area after the process
            ' ends.
            TrayIcon.Visible = False
            If Not dbh Is Nothing Then

                dbh.CloseConnection()
            End If

            'backup data if forced
            If settings.LastBackupAppSetting = True Then

                ' BRProgress receives its settings through public fields before it is shown. Using
                ' disposes it even when Exit Sub leaves the block.
                Using dlgBackupRestore As New BRProgress
                    dlgBackupRestore.Text = "Backup Up Data"
                    dlgBackupRestore.overwrite = True
                    dlgBackupRestore.pathtext = settings.LastBackupDirectory
                    dlgBackupRestore.brtype = "backup"


                    If dlgBackupRestore.ShowDialog(Me) = DialogResult.OK Then
                        If dlgBackupRestore.cancelled = True Then
                            MessageBox.Show("The backup was cancelled.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        ElseIf dlgBackupRestore.pathexists = False Then
                            MessageBox.Show("The backup path does not exist!", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        Else
                            Exit Sub
                        End If
                    End If
                End Using

            End If

        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, "")
            newerror.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the passage text for the reference in CopyBox, puts it on the clipboard and then
    ''' scrolls back to the highlighted range.
    ''' </summary>
    Friend Sub CopyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyButton.Click

        Try
            Dim passageText As String = GetCopyPassage(CopyBox.Text)
            If passageText <> "" Then

                Dim i As Integer = 0
                ' Clipboard calls throw while another process holds the clipboard, so the copy is
                ' tried up to 10 times. After 10 failures the passage is silently not copied.
                While i < 10
                    Try
                        ' The clipboard is emptied first. Passing True to the second call keeps
                        ' the text on the clipboard after the program exits, and bare line feeds
                        ' become CR LF.
                        Clipboard.SetDataObject(New DataObject())
                        Clipboard.SetDataObject(passageText.Trim.Replace(vbLf, vbCrLf), True)
                        Exit While
                    Catch ex As Exception
                        i = i + 1
                    End Try
                End While
                'copy to clipboard

                ScrollToVerse(hlrange, False)

            End If
        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, "")
            newerror.ShowDialog()
        End Try

    End Sub
    ''' <summary>
    ''' Shows the paragraph options only for "Paragraph Format" and the line-count controls only for
    ''' "Separate Line". The line count is reloaded from settings each time that format is chosen.
    ''' </summary>
    Private Sub CopyFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyFormat.SelectedIndexChanged

        Try
            If CopyFormat.Text = "Paragraph Format" Then
                ParaRefAtEnd.Enabled = True
                ParaRefAtEnd.Show()
                VerseNumbers.Enabled = True
                VerseNumbers.Show()
                ParaRefAbove.Enabled = True
                ParaRefAbove.Show()
            Else
                ParaRefAtEnd.Enabled = False
                ParaRefAtEnd.Hide()
                VerseNumbers.Enabled = False
                VerseNumbers.Hide()
                ParaRefAbove.Enabled = False
                ParaRefAbove.Hide()
            End If

            If CopyFormat.Text = "Separate Line" Then
                SepLineNum.Enabled = True
                Label7.Enabled = True
                SepLineNum.Show()
                Label7.Show()
                SepLineNum.Text = settings.SeparateLines
            Else
                SepLineNum.Enabled = False
                Label7.Enabled = False
                SepLineNum.Hide()
                Label7.Hide()
            End If
        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, "")
            newerror.ShowDialog()
        End Try

    End Sub
    ''' <summary>
    ''' Clears the status text once and then stops itself, so a message in Label4 lasts one timer
    ''' interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Label4.Text = ""
        Timer1.Enabled = False
    End Sub
    Private Sub SearchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchButton.Click
        Try
            ' The trimmed phrase is saved before DoSearch runs, so it is kept even if the search
            ' throws.
            settings.SearchPhrase = SearchBox.Text.Trim
            settings.SaveSettings()
            DoSearch()
        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, "")
            newerror.ShowDialog()
        End Try

    End Sub
    Private Sub SearchResults_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchResults.SelectedIndexChanged
        Try


            ' Items that are not Scripture objects are ignored, as is a click with no selection.
            If SearchResults.SelectedIndex <> -1 Then
                If TypeOf (SearchResults.SelectedItem) Is Scripture Then
                    Dim newselection As DataDetail = BibleVersion.SelectedItem
                    Dim newversion As Scripture = SearchResults.SelectedItem
                    Dim ABVersion As String = newversion.Version

                    ' Switches the version list to the result's version, found by ShortName.
                    ' noaction is set only around that assignment. If no item matches, the current
                    ' version stays selected.
                    If ABVersion <> newselection.ShortName Then
                        For Each newv As DataDetail In BibleVersion.Items
                            If newv.ShortName = ABVersion Then
                                noaction = True
                                BibleVersion.SelectedItem = newv
                                noaction = False
                                Exit For
                            End If
                        Next


                    End If

                    ' A result with no book name is not scrolled to. Otherwise the old highlights
                    ' are cleared and _dohighlight stays True only while ScrollToVerse runs.
                    If newversion.BookName Is Nothing Then

                    Else
                        _dohighlight = True
                        hlrange.Clear()
                        ScrollToVerse(newversion)
                        _dohighlight = False
                    End If


                End If
            End If
        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, "")
            newerror.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' When highlighting is enabled, colors each whole-word match of keyword in BibleText and then
    ''' puts the caret back where it was. Find returns -1 when no further match exists, which ends
    ''' the loop. For "love" found at 10, the text from 10 to 13 is colored and the next search
    ''' starts at 14.
    ''' </summary>
    Private Sub HighlightKeywords(ByVal keyword As String)
        If settings.HighlightWords = True Then

            Dim input As String = ""
            Dim start As Integer = 0
            Dim length As Integer = keyword.Length
            Dim start_pos As Long = BibleText.SelectionStart

            BibleText.BeginUpdate()
            start = BibleText.Find(keyword, 0, RichTextBoxFinds.WholeWord Or RichTextBoxFinds.NoHighlight)

            While start >= 0

                BibleText.Select(start, length)
                BibleText.SelectionBackColor = settings.HighlightColor
                BibleText.SelectionColor = Drawing.Color.Black
                start = BibleText.Find(keyword, start + length, RichTextBoxFinds.WholeWord Or RichTextBoxFinds.NoHighlight)

            End While

            BibleText.EndUpdate()
            BibleText.Select(start_pos, 0)

        End If
    End Sub

    ''' <summary>
    ''' Keeps the search panel at least 288 pixels wide, with the splitter placed 4 pixels to its
    ''' left. Dragging it to 250 snaps the panel back to 288 at Me.Width - 288. The text boxes are
    ''' then resized to their panels and the search rows relaid.
    ''' </summary>
    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        Try
            If SearchPanel.Width < 288 Then
                SearchPanel.Width = 288
                SearchPanel.Left = Me.Width - 288
                Splitter1.Left = Me.Width - 292
            Else
                SearchPanel.Left = Splitter1.Left + Splitter1.Width
            End If

            BibleText.Width = Panel5.Width
            CompareText.Width = Panel6.Width

            ResizeSearchControls()
        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, "")
            newerror.ShowDialog()
        End Try
    End Sub

    Private Sub SearchBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchBox.GotFocus

        ' Pressing Enter while the search box has focus clicks SearchButton.
        AcceptButton = SearchButton
        SearchBox.SelectAll()

    End Sub

    ''' <summary>
    ''' Only the two text boxes follow their panels' widths. The search controls are untouched.
    ''' </summary>
    Private Sub Splitter2_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoved
        BibleText.Width = Panel5.Width
        CompareText.Width = Panel6.Width
    End Sub

    Private Sub CopyPassage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SizeForm()
    End Sub

    ''' <summary>
    ''' The groups are 16 pixels narrower than the panel, and the lists 16 narrower than the groups.
    ''' A 300-pixel panel gives 284-pixel groups and a 268-pixel result list and search box, with
    ''' buttons aligned 8 pixels from the group's right edge.
    ''' </summary>
    Private Sub SearchPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchPanel.Resize
        Try
            SearchGroup.Width = SearchPanel.Width - 16
            CopyGroup.Width = SearchGroup.Width
            BibleGroup.Width = SearchGroup.Width
            SearchResults.Width = SearchGroup.Width - 16
            SearchBox.Width = SearchResults.Width
            SearchButton.Left = SearchGroup.Width - SearchButton.Width - 8
            CopyFormat.Left = CopyGroup.Width - CopyFormat.Width - 8
            Label2.Left = CopyGroup.Width - Label2.Width - 8
            CopyBox.Width = CopyFormat.Left - CopyBox.Left - 8
            BibleVersion.Width = BibleGroup.Width - 16
        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, "")
            newerror.ShowDialog()
        End Try
    End Sub


    ''' <summary>
    ''' Remembers the chosen node under the setting for the current library (Bibles, Commentaries or
    ''' Books) and loads its text. For Bibles it keeps the CopyBox reference while the new text is
    ''' still the same book and chapter; otherwise CopyBox is set to the first item displayed.
    ''' Nothing runs while treeloading is True.
    ''' </summary>
    Private Sub BibleTree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles BibleTree.AfterSelect

        Dim linenumber As String = ""

        Try
            If treeloading = False Then
                ' Each linenumber label records the last step reached, and it is passed to
                ' ErrorForm so a failure shows where it happened.
                linenumber = "BibleTree_AfterSelect: 1"
                Select Case settings.LastRead

                    Case "Bibles"
                        If e.Node.Text.StartsWith("Copyright") Then
                            ShowCopyright()
                            Exit Sub
                        End If
                        settings.LastUsed = e.Node.Tag
                    Case "Commentaries"
                        If e.Node.Text.StartsWith("Copyright") Then
                            ShowCopyright()
                            Exit Sub
                        End If
                        settings.LastUsed3 = e.Node.Tag
                    Case "Books"
                        settings.LastUsed2 = e.Node.Tag

                End Select
                linenumber = "BibleTree_AfterSelect: 2"
                settings.SaveSettings()
                linenumber = "BibleTree_AfterSelect: 3"
                LoadBibleText(e.Node.Tag)
                linenumber = "BibleTree_AfterSelect: 4"
                Dim CurrentRef As Scripture

                If settings.LastRead = "Bibles" Then
                    linenumber = "BibleTree_AfterSelect: 5"
                    CurrentRef = TextToScripture(CopyBox.Text)
                    linenumber = "BibleTree_AfterSelect: 6"
                    Dim chapreference As LordeLor.DataAccess.Scripture = DispText.Item(0)
                    linenumber = "BibleTree_AfterSelect: 7"
                    ' Empty Scripture objects stand in for missing ones, so the comparison below
                    ' never touches Nothing.
                    If CurrentRef Is Nothing Then CurrentRef = New LordeLor.DataAccess.Scripture
                    linenumber = "BibleTree_AfterSelect: 7a"
                    If chapreference Is Nothing Then chapreference = New LordeLor.DataAccess.Scripture
                    linenumber = "BibleTree_AfterSelect: 7b"
                    If CurrentRef.BookName = chapreference.BookName And CurrentRef.Chapter = chapreference.Chapter Then

                    Else
                        linenumber = "BibleTree_AfterSelect: 8"
                        CopyBox.Text = chapreference.GetReference

                    End If
                Else
                    linenumber = "BibleTree_AfterSelect: 9"
                    Dim chapreference As LordeLor.DataAccess.Scripture = DispText.Item(0)
                    linenumber = "BibleTree_AfterSelect: 10"
                    CopyBox.Text = chapreference.GetReference
                End If
            End If


        Catch ex As Exception
            Dim newerror As New ErrorForm(ex, linenumber)
            newerror.ShowDialog()
        End Try

    End Sub

    Private Sub SearchBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchBox.Click
        ' While searchboxenter is set, the first click selects all the text and clears the flag.
        ' Later clicks place the caret normally.
        If searchboxenter = True Then
            SearchBox.SelectAll()
            searchboxenter = False
        End If
    End Sub

End Class
