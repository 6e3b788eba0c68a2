' Edits one rich-text note of one of three kinds, "Notes" (scripture notes), "Journal" and
' "General" (titled notes), each kept as an RTF file in a folder named after the kind. That folder
' sits under the working directory, or under the configured convergence folder when convergence is
' enabled. Notes_Load loads settings and then calls LoadForm, which fills the editor from the file
' or from a seed verse and starts an autosave timer that calls SaveNotes(True). Closing saves the
' note, or deletes it when it is empty; the toolbar dispatches on each button's Tag. For scripture
' notes, saving and deleting re-underline the matching reference line in the parent CopyPassage's
' BibleText, so the underline shows whether a note file exists. parentwin must be set before the
' form loads.
Imports LordeLor.DataAccess
Imports System.Web
Imports System.IO
Imports System.Data.Odbc
Imports Keyoti.RapidSpell
Imports System.ComponentModel

Public Class Notes
    ''' <summary>
    ''' The note kind: "Notes", "Journal" or "General". Every file path is built from it at the time
    ''' of use, and it also picks the title handling, the default fonts and the pin setting.
    ''' </summary>
    Dim m_NotesType As String
    ''' <summary>
    ''' The file name a General note currently has on disk. SaveNotes compares it with NotesFile to
    ''' decide whether to rename the file. It is empty for a note that has never been saved.
    ''' </summary>
    Dim m_OriginalFile As String
    ''' <summary>
    ''' The file name inside the kind's folder. Callers set it before Load or through Reload. For
    ''' General notes, title edits rewrite it as the title plus ".rtf", or as "Untitled", which
    ''' SaveNotes refuses to write.
    ''' </summary>
    Public NotesFile As String
    ''' <summary>
    ''' Text that seeds a note whose file does not exist yet, or that is appended to an existing
    ''' General note when it loads.
    ''' </summary>
    Public FullVerse As String
    ''' <summary>
    ''' The scripture line this note belongs to. It is found in the parent's DispText by reference
    ''' identity (Is), not by comparing values.
    ''' </summary>
    Public cScripture As DataAccess.Scripture
    ''' <summary>
    ''' Set by LoadForm: False when a file was read, True when a missing file was seeded from
    ''' FullVerse. Only when it is True are the kind's default font and colour applied.
    ''' </summary>
    Dim m_New As Boolean = False
    ''' <summary>
    ''' Set by the delete button so that Notes_Closing skips saving, which would otherwise write the
    ''' just-deleted file again.
    ''' </summary>
    Dim deleting As Boolean = False
    ''' <summary>
    ''' This form's own settings copy, loaded in Notes_Load. The folder path and the reset fonts
    ''' come from it, and pin toggles are written both here and in the parent's settings.
    ''' </summary>
    Dim settings As New AppSettings
    ''' <summary>
    ''' Read in Notes_Load for its screen, and used on save, delete and close. It must be assigned
    ''' before the form is shown.
    ''' </summary>
    Public parentwin As CopyPassage

    Public Sub New(ByVal NotesType As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        PagePrintController.Use(NotePrinter)

        ' The kind is stored before Load runs, because LoadForm and every path built in this form
        ' depend on it.
        m_NotesType = NotesType

        ' RapidSpell1 checks the title box and RapidSpell2 checks the note body.
        RapidSpell1.TextComponent = NotesTitle
        RapidSpell2.TextComponent = NotesText
    End Sub

    Private Sub Notes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When the parent window is on a secondary monitor, the form is shifted by that monitor's
        ' left edge so it opens beside its parent. For example, Left 100 on a monitor whose bounds
        ' start at x 1920 becomes 2020.
        Dim ps As Screen = Screen.FromHandle(parentwin.Handle)
        If ps IsNot Screen.PrimaryScreen Then
            Left += ps.Bounds.Left
        End If

        ' Settings must be loaded before LoadForm runs, since it reads the convergence folder and
        ' the padding from them.
        settings.LoadSettings()

        NotesText.SetPadding(settings.TextPadding)

        LoadForm()
    End Sub

    Private Sub Notes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The autosave timer is stopped first, so a tick cannot save while the form is deciding
        ' whether to save or delete.
        SaveTimer.Enabled = False
        Dim pform As CopyPassage = parentwin
        If Not deleting Then
            ' A titled General note is always saved, even when its body is blank. Every other case
            ' is saved when the text is non-blank and deleted when it is blank. A failed save
            ' cancels the close; for example, an "Untitled" General note with text shows the title
            ' prompt and stays open.
            If m_NotesType = "General" And NotesFile <> "" And NotesFile <> "Untitled" Then
                If SaveNotes() = False Then
                    e.Cancel = True
                End If
            Else
                If NotesText.Text.Trim <> "" Then
                    If SaveNotes() = False Then
                        e.Cancel = True
                    End If
                Else
                    ' An empty note leaves no file behind, and for scripture notes DeleteNote also
                    ' clears the reference underline.
                    DeleteNote()
                End If
            End If

        End If

        ' The parent's study list is refreshed even when closing was cancelled. Any exception from
        ' that call is ignored, so it cannot stop the close.
        Try
            pform.LoadActiveStudies()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Removes the note's file if it exists, then, for a scripture note, re-marks its reference
    ''' line in the parent's text to match what is now on disk.
    ''' </summary>
    Private Sub DeleteNote()
        Dim dirprefix As String = ".\"
        ' Paths are relative to the working directory unless convergence is enabled; NoteExists,
        ' SaveNotes and LoadForm build them the same way.
        If settings.EnableConvergence Then dirprefix = settings.ConvergeFolder & "\"
        If File.Exists(dirprefix & m_NotesType & "\" & NotesFile) Then
            File.Delete(dirprefix & m_NotesType & "\" & NotesFile)
        End If

        If Me.cScripture IsNot Nothing And m_NotesType = "Notes" Then
            Dim linecount As Integer = 0
            Dim pform As CopyPassage = parentwin
            ' linecount is the 1-based position of the current item. GetBeginOfLineP takes it as
            ' is, while Item takes linecount - 1 because its index is zero-based.
            For Each cscriptu As Scripture In pform.DispText
                linecount = linecount + 1

                If cscriptu Is cScripture Then
                    'handle scripture text reference
                    Dim myselstart = pform.BibleText.SelectionStart
                    ' The user's selection in BibleText is saved here and restored after the
                    ' reference is underlined or cleared, so the marking does not move their
                    ' selection.
                    Dim mysellen = pform.BibleText.SelectionLength

                    ' Selects exactly the reference text at the start of the matching line. Unlike
                    ' the same step in SaveNotes, this one is not wrapped in Try.
                    pform.BibleText.Select(pform.DispText.GetBeginOfLineP(linecount), pform.DispText.Item(linecount - 1).GetReference.Length)
                    ' The file's existence is checked again rather than assumed gone, and the
                    ' underline is set to match.
                    If NoteExists() Then
                        pform.BibleText.SetSelectionUnderlined(True)
                    Else
                        pform.BibleText.SetSelectionUnderlined(False)
                    End If

                    pform.BibleText.Select(myselstart, mysellen)

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' True when the note's file exists at the same path that SaveNotes writes and DeleteNote
    ''' removes.
    ''' </summary>
    Private Function NoteExists() As Boolean
        'checks to see if a note exists
        Dim dirprefix As String = ".\"
        If settings.EnableConvergence Then dirprefix = settings.ConvergeFolder & "\"
        If File.Exists(dirprefix & m_NotesType & "\" & NotesFile) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The interactive save, used by the toolbar and on close. It prompts for a title when a
    ''' General note has none.
    ''' </summary>
    Private Function SaveNotes() As Boolean
        Return SaveNotes(False)
    End Function

    ''' <summary>
    ''' Returns False, writing nothing, when NotesFile is Nothing or a General note has no real
    ''' title. Only interactive calls show the prompt and focus the title; the timer and Reload pass
    ''' True and fail silently.
    ''' </summary>
    Private Function SaveNotes(ByVal automatic As Boolean) As Boolean
        'returns true if saved is successful
        'returns false if unsuccessful

        Dim dirprefix As String = ".\"

        If settings.EnableConvergence Then
            dirprefix = settings.ConvergeFolder & "\"
        End If
        ' NotesFile stays Nothing until a caller or the title box sets it, so nothing can be
        ' written before then.
        If NotesFile Is Nothing Then
            Return False
        End If

        If m_NotesType = "General" And (NotesFile = "" Or NotesFile = "Untitled") Then
            If Not automatic Then
                System.Windows.Forms.MessageBox.Show("Please enter a title for this note.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                NotesTitle.SelectAll()
                NotesTitle.Focus()
            End If
            Return False
        End If

        ' Changing a General note's title renames its file before writing. m_OriginalFile then
        ' follows the name saved under, a new note's first name included, so later saves move
        ' the file only on another title change.
        If m_OriginalFile <> "" And m_OriginalFile <> "Untitled" And m_OriginalFile <> NotesFile And m_NotesType = "General" Then
            File.Move(dirprefix & m_NotesType & "\" & m_OriginalFile, dirprefix & m_NotesType & "\" & NotesFile)
        End If
        m_OriginalFile = NotesFile

        ' A note with blank text is written only when it is a titled General note. For other kinds
        ' a blank note is left as it is on disk here; only closing deletes it.
        If NotesText.Text.Trim <> "" Or (m_NotesType = "General" And NotesFile <> "" And NotesFile <> "Untitled") Then


            ' Any existing file is deleted, and the whole RTF of the editor is then written out,
            ' so each save replaces the file completely.
            If File.Exists(dirprefix & m_NotesType & "\" & NotesFile) Then
                File.Delete(dirprefix & m_NotesType & "\" & NotesFile)

            End If

            Dim sr As New StreamWriter(dirprefix & m_NotesType & "\" & NotesFile)
            sr.Write(NotesText.Rtf)
            sr.Close()
        End If

        ' Same reference re-marking as in DeleteNote. Here any exception from selecting or
        ' underlining is ignored, and the saved selection is still restored afterwards.
        If Me.cScripture IsNot Nothing And m_NotesType = "Notes" Then
            Dim linecount As Integer = 0
            Dim pform As CopyPassage = parentwin
            For Each cscriptu As Scripture In pform.DispText
                linecount = linecount + 1

                If cscriptu Is cScripture Then
                    'handle scripture text reference
                    Dim myselstart = pform.BibleText.SelectionStart
                    Dim mysellen = pform.BibleText.SelectionLength
                    Try
                        pform.BibleText.Select(pform.DispText.GetBeginOfLineP(linecount), pform.DispText.Item(linecount - 1).GetReference.Length)
                        If NoteExists() Then
                            pform.BibleText.SetSelectionUnderlined(True)
                        Else
                            pform.BibleText.SetSelectionUnderlined(False)
                        End If
                    Catch ex As Exception

                    End Try

                    pform.BibleText.Select(myselstart, mysellen)

                End If
            Next
        End If

        Return True
    End Function
    ''' <summary>
    ''' Silent periodic save. An untitled General note is skipped without a prompt, and a blank note
    ''' of another kind is not written.
    ''' </summary>
    Private Sub SaveTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveTimer.Tick
        SaveNotes(True)
    End Sub

    ''' <summary>
    ''' Handles both clicks and drop-down presses of every toolbar button. The button's Tag string
    ''' picks the action.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick, ToolBar1.ButtonDropDown
        Dim myfont As Font
        ' Mono's toolbar takes the focus from the text on a click, which Windows never moves.
        NotesText.Focus()
        ' SelectionFont is Nothing when the selection spans more than one font. The selection is
        ' then collapsed to its start to read that character's font, and restored. myfont drives
        ' the bold, italic and underline toggles, so a selection that starts in bold text has bold
        ' removed across all of it.
        If NotesText.SelectionFont Is Nothing Then


            Dim mystart As Integer = NotesText.SelectionStart
            Dim mylen As Integer = NotesText.SelectionLength
            NotesText.Select(mystart, 0)
            myfont = NotesText.SelectionFont
            NotesText.Select(mystart, mylen)
        Else
            myfont = NotesText.SelectionFont
        End If
        ' Each case ends with Exit Sub, so exactly one action runs per click.
        Select Case e.Button.Tag.ToString()
            Case "spell"
                SpellCheck1.TopMost = Me.TopMost
                SpellCheck1.Check()

                Exit Sub
            Case "reset"
                ' After confirmation, the whole document gets the kind's default font and colour,
                ' replacing all character formatting. The control's own Font is also set so that
                ' new text uses it, and the caret goes back to the start.
                If MessageBox.Show("Are you sure you want to reset the font in this document to your selected default? This will remove bold, italics, and underlines as well.", "Reset Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    Dim selfont As Font = Nothing
                    Dim selcolor As Color = NotesText.ForeColor
                    Select Case m_NotesType
                        Case "Notes"
                            selfont = New Font(settings.NScriptureFontFace, CType(settings.NScriptureFontSize, System.Single))
                            selcolor = settings.NScriptureFontColor
                        Case "Journal"
                            selfont = New Font(settings.NJournalFontFace, CType(settings.NJournalFontSize, System.Single))
                            selcolor = settings.NJournalFontColor
                        Case "General"
                            selfont = New Font(settings.NGeneralFontFace, CType(settings.NGeneralFontSize, System.Single))
                            selcolor = settings.NGeneralFontColor
                    End Select
                    NotesText.SelectAll()
                    NotesText.SelectionFont = selfont
                    NotesText.Font = selfont
                    NotesText.SelectionColor = selcolor
                    NotesText.Select(0, 0)

                End If
                Exit Sub
            Case "image"
                Dim ci As ChooseInsert
                ci = New ChooseInsert
                ci.TopMost = Me.TopMost
                If ci.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    If ci.MyImage IsNot Nothing Then
                        ' Put in as RTF: Mono's clipboard does not give back a bitmap.
                        NotesText.InsertImage(ci.MyImage)
                    End If
                End If
                ci.Dispose()

                Exit Sub
            Case "cut"

                NotesText.Cut()
                Exit Sub
            Case "copy"
                NotesText.Copy()
                Exit Sub
            Case "paste"
                NotesText.Paste()
                Exit Sub
            Case "ontop"
                ' The pin flag for this kind is flipped in both the parent's settings and this
                ' form's copy so the two agree. TopMost and the button's pushed state then follow
                ' the parent's value.
                Dim pform As CopyPassage = parentwin
                Select Case m_NotesType
                    Case "Notes"
                        If pform.settings.NotesPinSC = True Then
                            pform.settings.NotesPinSC = False
                            settings.NotesPinSC = False
                        Else
                            pform.settings.NotesPinSC = True
                            settings.NotesPinSC = True
                        End If
                        Me.TopMost = pform.settings.NotesPinSC
                        e.Button.Pushed = pform.settings.NotesPinSC
                    Case "Journal"
                        If pform.settings.NotesPinJN = True Then
                            pform.settings.NotesPinJN = False
                            settings.NotesPinJN = False
                        Else
                            pform.settings.NotesPinJN = True
                            settings.NotesPinJN = True
                        End If
                        Me.TopMost = pform.settings.NotesPinJN
                        e.Button.Pushed = pform.settings.NotesPinJN
                    Case "General"
                        If pform.settings.NotesPinGN = True Then
                            pform.settings.NotesPinGN = False
                            settings.NotesPinGN = False
                        Else
                            pform.settings.NotesPinGN = True
                            settings.NotesPinGN = True
                        End If
                        Me.TopMost = pform.settings.NotesPinGN
                        e.Button.Pushed = pform.settings.NotesPinGN
                End Select
                Exit Sub
            Case "save"
                SaveNotes()
                Exit Sub
            Case "delete"

                    If System.Windows.Forms.MessageBox.Show("Are you sure you want to delete this note?", "LordeLor™", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                        ' The file is removed first. deleting is then set before Close, so
                        ' Notes_Closing does not save the text back out.
                        DeleteNote()
                        deleting = True
                        Me.Close()
                        Me.Dispose()
                    End If

                Exit Sub
            Case "rule"
                ' Inserts a fixed RTF picture fragment at the caret through SelectedRtf, replacing
                ' any selected text.
                Dim imgtext As String = "{\rtf1\ansi" & _
                                        " {\pict{\*\picprop\shplid1025{\sp{\sn shapeType}{\sv 1}}{\sp{\sn fFlipH}{\sv 0}}{\sp{\sn fFlipV}{\sv 0}}{\sp{\sn fillColor}{\sv 10070188}}{\sp{\sn fFilled}{\sv 1}}{\sp{\sn fLine}{\sv 0}}{\sp{\sn pctHR}{\sv 800}}{\sp{\sn alignHR}{\sv 1}}{\sp{\sn dxHeightHR}{\sv 30}}{\sp{\sn dxWidthHR}{\sv 6912}}{\sp{\sn fStandardHR}{\sv 1}}{\sp{\sn fHorizRule}{\sv 1}}{\sp{\sn fLayoutInCell}{\sv 1}}}" & _
                                        "\picscalex691\picscaley6\piccropl0\piccropr0\piccropt0\piccropb0\picw1764\pich882\picwgoal1000\pichgoal500\wmetafile8\bliptag445557813\blipupi362{\*\blipuid 1a8eac35cbbb9ea30040b8c48ba310d9}010009000003bb00000006001c00000000000400000003010800050000000b0200000000050000000c0235008a08040000002e0118001c000000fb021000070000000000bc02000000000102022253797374656d00008a08000023cf0000c853110070838239501b1c000c020000040000002d0100001c000000" & _
                                        "fb02c4ff0000000000009001000000000440001254696d6573204e657720526f6d616e0000000000000000000000000000000000040000002d0101000400000002010100050000000902000000020d000000320a3600ffff01000400000000007f08350020ea1b00030000001e0007000000fc020000aca899000000040000002d01020008000000fa02050000000000ffffff00040000002d0103000e00000024030500ffffffffffff32007e0832007e08ffffffffffff08000000fa0200000000000000000000040000002d01040007000000fc020000ffffff000000040000002d010500040000002701ffff040000002d010000030000000000}}"
                NotesText.SelectedRtf = imgtext
                Exit Sub
            Case "print"
                'Used for note printing
                NotePrinter.DocumentName = "LordeLor Note"
                ' Printing runs page by page through NotePrinter_PrintPage. The dialog is shown
                ' through ShowOwned so it opens above a note that is pinned on top.
                PrintDlg.Document = NotePrinter
                If ShowOwned(PrintDlg, Me) = Windows.Forms.DialogResult.OK Then
                    NotePrinter.Print()
                End If

                Exit Sub
            Case "font"
                ' The dialog starts from the selection's font and colour. Its result is not
                ' checked; whatever Font and Color it holds afterwards are applied to the
                ' selection.
                FontPicker.Font = NotesText.SelectionFont
                FontPicker.Color = NotesText.SelectionColor
                FontPicker.ShowColor = True
                ShowOwned(FontPicker, Me)
                NotesText.SelectionFont = FontPicker.Font
                NotesText.SelectionColor = FontPicker.Color
                Exit Sub
            Case "bold"
                ' Toggles based on the style of the first selected character (see myfont above),
                ' through the editor's SetSelection methods; italic and underline work the same
                ' way.
                If myfont.Bold = False Then
                    NotesText.SetSelectionBold(True)
                Else
                    NotesText.SetSelectionBold(False)
                End If

                Exit Sub
            Case "italic"
                If myfont.Italic = False Then
                    NotesText.SetSelectionItalic(True)
                Else
                    NotesText.SetSelectionItalic(False)
                End If
                Exit Sub
            Case "underline"
                If myfont.Underline = False Then
                    NotesText.SetSelectionUnderlined(True)
                Else
                    NotesText.SetSelectionUnderlined(False)
                End If

                Exit Sub
            Case "left"

                ' The alignment cases set SelectionAlignment on the editor, which applies to the
                ' paragraphs covered by the selection.
                NotesText.SelectionAlignment = HorizontalAlignment.Left
                Exit Sub
            Case "right"
                NotesText.SelectionAlignment = HorizontalAlignment.Right
                Exit Sub
            Case "center"
                NotesText.SelectionAlignment = HorizontalAlignment.Center
                Exit Sub

        End Select
    End Sub

    ''' <summary>
    ''' Shows a dialog owned by owner (a note, or a dialog of one). Mono's common dialogs make their
    ''' window before they take the owner given to ShowDialog, and so opened under a note kept on
    ''' top; the window is given its owner first.
    ''' </summary>
    Friend Shared Function ShowOwned(ByVal dialog As CommonDialog, ByVal owner As Form) As DialogResult
        ' Reads CommonDialog's non-public instance field "form" by reflection. When the runtime
        ' has no such field, the lookup returns Nothing and the owner step is skipped; the dialog
        ' is still shown with ShowDialog(owner).
        Dim dialogForm As Reflection.FieldInfo = GetType(CommonDialog).GetField("form", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If dialogForm IsNot Nothing Then CType(dialogForm.GetValue(dialog), Form).Owner = owner
        Return dialog.ShowDialog(owner)
    End Function

    ''' <summary>
    ''' Each page gets a heading above the top margin, then as much of the note body as fits.
    ''' </summary>
    Private Sub NotePrinter_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles NotePrinter.PrintPage
        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, e.MarginBounds.Top - 10, e.MarginBounds.Right, e.MarginBounds.Top - 10)
        e.Graphics.DrawString(Me.Text, New Font("Tahoma", 20, FontStyle.Bold), Brushes.Black, New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top - 45, e.MarginBounds.Width, 40))
        ' k is Static, so it keeps the next character to print from one page to the next within a
        ' print job.
        Static k As Integer
        k = NotesText.FormatRange(False, e, k, NotesText.TextLength)
        ' The value FormatRange returns is used as the next start. For example, with TextLength
        ' 5000, a first page returning 2200 asks for another page starting at 2200. Once a call
        ' returns 5000, printing stops and k resets to 0 for the next job.
        If k < NotesText.TextLength Then

            e.HasMorePages = True
        Else
            e.HasMorePages = False
            k = 0
        End If
    End Sub

    ''' <summary>
    ''' ORs the style into the selection using a single font, the one at the selection start, so the
    ''' whole selection takes that family and size.
    ''' </summary>
    Private Sub ChangeFontStyle(ByVal style As FontStyle)
        Dim currentfont As Font = NotesText.SelectionFont
        Dim fontstyle As FontStyle = currentfont.Style
        fontstyle = fontstyle Or style
        NotesText.SelectionFont = New Font(currentfont.FontFamily, currentfont.Size, fontstyle)
    End Sub
    ''' <summary>
    ''' With no selection, this changes the typing font at the caret. Otherwise each character is
    ''' restyled on its own so it keeps its own family and size. For example, 10pt regular "a"
    ''' followed by 12pt italic "b", given Bold, become 10pt bold and 12pt bold italic.
    ''' </summary>
    Private Sub AddFontStyle(ByVal style As FontStyle)
        If NotesText.SelectionLength = 0 Then
            Dim currentfont As Font = NotesText.SelectionFont
            Dim fontstyle As FontStyle = currentfont.Style
            fontstyle = fontstyle Or style
            NotesText.SelectionFont = New Font(currentfont.FontFamily, currentfont.Size, fontstyle)
        Else
            Dim selstart As Integer = NotesText.SelectionStart
            Dim sellen As Integer = NotesText.SelectionLength
            Dim currentfont As Font
            Dim fontstyle As FontStyle
            ' One Select per character, so the time grows with the selection length. The original
            ' selection is restored after the loop.
            For scancount As Integer = 0 To sellen - 1
                NotesText.Select(selstart + scancount, 1)
                currentfont = NotesText.SelectionFont
                fontstyle = currentfont.Style
                fontstyle = fontstyle Or style
                NotesText.SelectionFont = New Font(currentfont.FontFamily, currentfont.Size, fontstyle)
            Next
            NotesText.SelectionStart = selstart
            NotesText.SelectionLength = sellen
        End If
    End Sub
    ''' <summary>
    ''' The mirror of AddFontStyle. Clearing the flag with And Not leaves other styles untouched:
    ''' Bold Or Italic, with Bold removed, gives Italic.
    ''' </summary>
    Private Sub RemoveFontStyle(ByVal style As FontStyle)
        If NotesText.SelectionLength = 0 Then
            Dim currentfont As Font = NotesText.SelectionFont
            Dim fontstyle As FontStyle = currentfont.Style
            fontstyle = fontstyle And Not style
            NotesText.SelectionFont = New Font(currentfont.FontFamily, currentfont.Size, fontstyle)
        Else
            Dim selstart As Integer = NotesText.SelectionStart
            Dim sellen As Integer = NotesText.SelectionLength
            Dim currentfont As Font
            Dim fontstyle As FontStyle
            For scancount As Integer = 0 To sellen - 1
                NotesText.Select(selstart + scancount, 1)
                currentfont = NotesText.SelectionFont
                fontstyle = currentfont.Style
                fontstyle = fontstyle And Not style
                NotesText.SelectionFont = New Font(currentfont.FontFamily, currentfont.Size, fontstyle)
            Next
            NotesText.SelectionStart = selstart
            NotesText.SelectionLength = sellen
        End If
    End Sub

    ''' <summary>
    ''' Turns a stored file name into the title shown for it, by kind. For General notes, everything
    ''' before the last dot is kept, so "My.Note.rtf" gives "My.Note", and a name with no dot gives
    ''' "Untitled".
    ''' </summary>
    Private Function FileNameToString(ByVal filename As String) As String
        Select Case m_NotesType
            Case "Notes"
                ' Scripture file names use "_" in place of ":". For example, "John3_16.rtf"
                ' becomes "John3:16".
                Dim retstring As String = filename.Replace("_", ":").Replace(".rtf", "")
                ' The digit search starts at index 2, so a leading book number is not taken as the
                ' chapter. "John3:16" becomes "John 3:16", and "1John3:16" becomes "1John 3:16"
                ' because the search skips the leading 1.
                retstring = retstring.Insert(retstring.IndexOfAny("0123456789", 2), " ")
                Return retstring
            Case "Journal"
                ' Journal names are month (characters 0–1), day (2–3) and year (4–7), followed by
                ' ".rtf". The date is shown in the current culture's short date format.
                Dim retdate As New Date(Convert.ToInt32(filename.Substring(4, 4)), Convert.ToInt32(filename.Substring(0, 2)), Convert.ToInt32(filename.Substring(2, 2)))
                Return retdate.ToShortDateString
            Case "General"
                Dim lastpos As Integer = filename.LastIndexOf(".")
                If lastpos >= 0 Then
                    Return filename.Substring(0, lastpos)
                Else
                    Return "Untitled"
                End If
            Case Else
                Return filename
        End Select
    End Function
    ''' <summary>
    ''' Builds a file name from a title, the reverse of FileNameToString. A scripture title has its
    ''' spaces removed and ":" turned into "_", so "John 3:16" gives "John3_16.rtf".
    ''' </summary>
    Private Function StringToFileName(ByVal mystring As String) As String
        Select Case m_NotesType
            Case "Notes"
                Return mystring.Replace(" ", "").Replace(":", "_") & ".rtf"
            Case "Journal"
                ' Splits a slash-separated date and reads the parts as month, day, year. Month and
                ' day are padded to two digits, so parts 3 and 5 become 03 and 05.
                Dim mydate As Array = mystring.Split("/")
                Return mydate(0).PadLeft(2, "0") & mydate(1).PadLeft(2, "0") & mydate(2) & ".rtf"
            Case "General"
                Return mystring & ".rtf"
            Case Else
                Return mystring
        End Select
    End Function

    ''' <summary>
    ''' Keeps NotesFile and the caption in step with every title edit. An empty title or "Untitled"
    ''' maps to "Untitled", with no extension, which SaveNotes refuses to write for General notes.
    ''' </summary>
    Private Sub NotesTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotesTitle.TextChanged
        If NotesTitle.Text = "" Or NotesTitle.Text = "Untitled" Then
            NotesFile = "Untitled"
            Me.Text = "Notes - Untitled"
        Else
            NotesFile = NotesTitle.Text & ".rtf"
            Me.Text = "Notes - " & NotesTitle.Text
        End If

    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        NotesText.Undo()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        NotesText.Cut()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        NotesText.Copy()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        NotesText.Paste()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        NotesText.SelectedText = ""
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        NotesText.SelectAll()
    End Sub

    ''' <summary>
    ''' "Untitled" works as a placeholder: it is cleared when the box gets focus, so the user types
    ''' into an empty box.
    ''' </summary>
    Private Sub NotesTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotesTitle.GotFocus
        If NotesTitle.Text = "Untitled" Then
            NotesTitle.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' An empty title goes back to the placeholder when the user leaves the box. Either text maps
    ''' NotesFile to "Untitled".
    ''' </summary>
    Private Sub NotesTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotesTitle.LostFocus
        If NotesTitle.Text = "" Then
            NotesTitle.Text = "Untitled"
        End If
    End Sub

    ''' <summary>
    ''' Undo is enabled only when the editor reports an undoable action. Cut, Copy and Delete are
    ''' enabled only when there is a selection; Paste is left as it is.
    ''' </summary>
    Private Sub NotesContext_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotesContext.Popup
        If NotesText.UndoActionName = "" Then
            MenuItem8.Enabled = False
        Else
            MenuItem8.Enabled = True
        End If

        If NotesText.SelectionLength = 0 Then
            MenuItem1.Enabled = False
            MenuItem2.Enabled = False
            MenuItem4.Enabled = False
        Else
            MenuItem1.Enabled = True
            MenuItem2.Enabled = True
            MenuItem4.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills the form for the current NotesFile; it is called from Load and again from Reload. It
    ''' sets up the General title, ensures the kind's folder exists, reads the file or seeds a new
    ''' note, applies the kind's colours and the journal timestamp, and finally starts autosave.
    ''' </summary>
    Private Sub LoadForm()
        Dim dirprefix As String = ".\"

        If settings.EnableConvergence Then
            dirprefix = settings.ConvergeFolder & "\"
        End If
        If m_NotesType = "General" Then
            ' Records the name the note has on disk, so a later title change lets SaveNotes rename
            ' the file.
            m_OriginalFile = NotesFile
            NotesTitle.Enabled = True
            NotesTitle.Visible = True

            ' An empty NotesFile means a new General note. Setting the title to "Untitled" fires
            ' TextChanged, which sets NotesFile to "Untitled"; m_OriginalFile is cleared so the
            ' first save does not try to move a file.
            If NotesFile = "" Then

                NotesTitle.Text = "Untitled"
                Me.Text = "Notes - Untitled"
                m_OriginalFile = ""
                NotesTitle.Focus()
            Else
                NotesTitle.Text = FileNameToString(NotesFile)
                Me.Text = "Notes - " & NotesTitle.Text
            End If

        End If

        ' The kind's folder is created on first use, so later writes and existence checks have a
        ' directory to work in.
        If Not Directory.Exists(dirprefix & m_NotesType) Then
            Directory.CreateDirectory(dirprefix & m_NotesType)
        End If
        If File.Exists(dirprefix & m_NotesType & "\" & NotesFile) Then

            ' Reads the file line by line and joins the lines with CRLF, adding one after the last
            ' line too. The result is then loaded as RTF.
            Dim sr As New StreamReader(dirprefix & m_NotesType & "\" & NotesFile)
            Dim line As String = ""
            Dim line2 As String = ""
            line = sr.ReadLine
            Do While Not line Is Nothing
                line2 = line2 & line & vbCrLf
                line = sr.ReadLine
            Loop

            ' m_New is False because the content and formatting came from the file.
            NotesText.Rtf = line2
            m_New = False

            sr.Close()

            ' Opening an existing General note with a verse appends that verse after the saved
            ' text instead of replacing it.
            If m_NotesType = "General" And FullVerse <> "" Then
                NotesText.AppendText(vbNewLine & FullVerse & vbCrLf & vbCrLf)
            End If
        Else
            ' A missing file is seeded only when there is a verse. With no verse the editor stays
            ' empty and m_New keeps its previous value.
            If FullVerse <> "" Then
                NotesText.Text = FullVerse & vbCrLf & vbCrLf
                m_New = True
            End If
        End If
        NotesText.Select(NotesText.TextLength, 0)

        ' A fresh settings object is loaded here, separate from the settings field.
        Dim mysettings As New LordeLor.AppSettings
        mysettings.LoadSettings()

        ' The background colour is always applied. Font and text colour are applied only to new
        ' notes, since a saved file carries its own formatting in its RTF. The pin button's pushed
        ' state reflects the kind's pin setting.
        Select Case m_NotesType
            Case "Notes"
                NotesText.BackColor = mysettings.NScriptureBGColor
                If m_New Then
                    NotesText.Font = New Font(mysettings.NScriptureFontFace, CType(mysettings.NScriptureFontSize, System.Single))
                    NotesText.ForeColor = mysettings.NScriptureFontColor
                    NotesText.SelectionColor = mysettings.NScriptureFontColor
                End If
                TBTop.Pushed = mysettings.NotesPinSC

            Case "Journal"
                NotesText.BackColor = mysettings.NJournalBGColor
                If m_New Then
                    NotesText.Font = New Font(mysettings.NJournalFontFace, CType(mysettings.NJournalFontSize, System.Single))
                    NotesText.ForeColor = mysettings.NJournalFontColor
                    NotesText.SelectionColor = mysettings.NJournalFontColor
                End If
                TBTop.Pushed = mysettings.NotesPinJN
            Case "General"
                NotesText.BackColor = mysettings.NGeneralBGColor
                If m_New Then
                    NotesText.Font = New Font(mysettings.NGeneralFontFace, CType(mysettings.NGeneralFontSize, System.Single))
                    NotesText.ForeColor = mysettings.NGeneralFontColor
                    NotesText.SelectionColor = mysettings.NGeneralFontColor
                End If
                TBTop.Pushed = mysettings.NotesPinGN
        End Select
        ' A journal entry gets an "Added at <time>:" header at the end. An empty entry always gets
        ' one; a non-empty entry gets one only when its file is today's, so entries from earlier
        ' days are not stamped.
        If m_NotesType = "Journal" Then
            NotesText.Select(NotesText.TextLength, 0)
            If NotesText.TextLength = 0 Then
                NotesText.SelectedText = "Added at " & DateTime.Now.ToShortTimeString & ":" & ControlChars.CrLf & ControlChars.CrLf
            Else
                ' Today's file name has the same month-day-year shape that FileNameToString
                ' parses.
                If NotesFile = DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00") & DateTime.Now.Year.ToString & ".rtf" Then
                    NotesText.SelectedText = ControlChars.CrLf & ControlChars.CrLf & "Added at " & DateTime.Now.ToShortTimeString & ":" & ControlChars.CrLf & ControlChars.CrLf

                End If

            End If

        End If
        ' For an untitled note, the title is focused with its text selected, so typing replaces
        ' the placeholder.
        If NotesTitle.Text = "Untitled" Then
            NotesTitle.Focus()
            NotesTitle.SelectAll()
        End If

        ' Autosave starts only once loading is complete. Reload runs LoadForm again, which
        ' re-enables the timer.
        SaveTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' Paths are built from the kind on each use, so a new kind takes effect on the next load or
    ''' save.
    ''' </summary>
    Public Sub SetNotesType(ByVal notetype As String)
        m_NotesType = notetype
    End Sub
    ''' <summary>
    ''' Switches the form to another note with no text added.
    ''' </summary>
    Public Sub Reload(ByVal notefile As String)
        Reload(notefile, "")
    End Sub
    ''' <summary>
    ''' The current note is first saved silently, since an untitled General note or a blank
    ''' non-General note is not written. The editor is then cleared, the other file is loaded, any
    ''' extra text is appended between CRLFs, and the caret is placed at the end.
    ''' </summary>
    Public Sub Reload(ByVal notefile As String, ByVal addtext As String)
        SaveNotes(True)
        NotesFile = notefile
        NotesText.Clear()
        LoadForm()
        If addtext <> "" Then
            NotesText.AppendText(vbCrLf & addtext & vbcrlf)
            NotesText.Focus()
        End If
        NotesText.Select(NotesText.TextLength, 0)
    End Sub

    ''' <summary>
    ''' The form is disposed once it has closed.
    ''' </summary>
    Private Sub Notes_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Each highlight item sets the selection's background colour to a fixed RGB colour; HLNone
    ''' clears it through ClearBackColor instead.
    ''' </summary>
    Private Sub HLYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLYellow.Click
        NotesText.SelectionBackColor = Color.FromArgb(255, 255, 0)
    End Sub

    Private Sub HLGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLGreen.Click
        NotesText.SelectionBackColor = Color.FromArgb(204, 255, 153)
    End Sub

    Private Sub HLPink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLPink.Click
        NotesText.SelectionBackColor = Color.FromArgb(255, 189, 227)
    End Sub

    Private Sub HLBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLBlue.Click
        NotesText.SelectionBackColor = Color.FromArgb(203, 255, 255)
    End Sub

    Private Sub HLTan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLTan.Click
        NotesText.SelectionBackColor = Color.FromArgb(238, 232, 170)
    End Sub

    Private Sub HLNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLNone.Click

        NotesText.ClearBackColor()
    End Sub

    ''' <summary>
    ''' Every colour item is measured as 16 high and 60 wide; HLNone is measured 20 high.
    ''' </summary>
    Private Sub HLYellow_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLYellow.MeasureItem
        e.ItemHeight = 16
        e.ItemWidth = 60
    End Sub

    ''' <summary>
    ''' Draws at fixed y offsets (1, 18, 35, 52, 69, 86, each 17 below the one before) instead of
    ''' e.Bounds. Each swatch therefore lands where these numbers place it, whatever bounds the menu
    ''' passes.
    ''' </summary>
    Private Sub HLYellow_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLYellow.DrawItem
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 255, 0)), New RectangleF(1, 1, 68, 14))
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 1, 68, 14))
    End Sub


    Private Sub HLGreen_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLGreen.MeasureItem
        e.ItemHeight = 16
        e.ItemWidth = 60
    End Sub

    Private Sub HLGreen_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLGreen.DrawItem
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(204, 255, 153)), New RectangleF(1, 18, 68, 14))
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 18, 68, 14))
    End Sub

    Private Sub HLPink_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLPink.MeasureItem
        e.ItemHeight = 16
        e.ItemWidth = 60
    End Sub

    Private Sub HLPink_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLPink.DrawItem
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 189, 227)), New RectangleF(1, 35, 68, 14))
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 35, 68, 14))
    End Sub

    Private Sub HLBlue_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLBlue.MeasureItem
        e.ItemHeight = 16
        e.ItemWidth = 60
    End Sub

    Private Sub HLBlue_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLBlue.DrawItem
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(203, 255, 255)), New RectangleF(1, 52, 68, 14))
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 52, 68, 14))
    End Sub

    Private Sub HLTan_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLTan.MeasureItem
        e.ItemHeight = 16
        e.ItemWidth = 60
    End Sub

    Private Sub HLTan_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLTan.DrawItem
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(238, 232, 170)), New RectangleF(1, 69, 68, 14))
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 69, 68, 14))
    End Sub

    Private Sub HLNone_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLNone.MeasureItem
        e.ItemHeight = 20
        e.ItemWidth = 60
    End Sub

    ''' <summary>
    ''' Draws the "(None)" label in the form's font, at the fixed offset below the last swatch.
    ''' </summary>
    Private Sub HLNone_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLNone.DrawItem
        e.Graphics.DrawString("(None)", Me.Font, Brushes.Black, New RectangleF(1, 86, 68, 14))
    End Sub
End Class
