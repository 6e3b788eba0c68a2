' Handlers for the options window that write each control's value straight into the shared
' settings object as soon as the control changes, so nothing is gathered at save time. Checkboxes
' also enable or disable the controls that depend on them, and folder-browse buttons copy the
' chosen path into a text box. Colour swatches share one ColorPicker dialog: it opens on the
' current setting, and the result is written back to both settings and the swatch's BackColor.
' NotesTypeBox picks which of three note families (scripture, journal, documents) the pin, colour
' and reset actions apply to.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports DataAccess
Imports Keyoti.RapidSpell
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.io

Imports vb = Microsoft.VisualBasic

Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    Private Delegate Sub PopulateFontComboCompleteHandler(ByVal control As ComboBox, ByVal defaultfont As String)
    Private Delegate Sub PopulateFontComboHandler(ByVal control As ComboBox, ByVal defaultfont As String)

    Private Sub chkAudio1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudio1.CheckedChanged

        ' The label, path box and browse button follow the checkbox, so a disabled audio option
        ' cannot be edited or browsed.
        If chkAudio1.Checked = True Then
            Label19.Enabled = True
            txtAudio1.Enabled = True
            Button1.Enabled = True

            settings.Audio1Enabled = True
        Else
            Label19.Enabled = False
            txtAudio1.Enabled = False
            Button1.Enabled = False

            settings.Audio1Enabled = False
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'BROWSE FOR AUDIO FOLDER
        Dim dlg As New FolderBrowserDialog
        With dlg
            .Description = "Browse for audio folder"
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.Desktop
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                ' Only the text box is updated by this handler; the settings object is not touched
                ' here.
                txtAudio1.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub chkSysTray_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSysTray.CheckedChanged
        settings.MinimizeToTray = chkSysTray.Checked

    End Sub

    Private Sub cbSearchBoxSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSearchBoxSize.SelectedIndexChanged
        ' The combo text must parse as an integer, for example "12" gives 12; empty or non-numeric
        ' text makes Convert.ToInt32 throw FormatException.
        settings.SearchBoxFontSize = Convert.ToInt32(cbSearchBoxSize.Text)
    End Sub

    Private Sub chkPinNotes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPinNotes.CheckedChanged
        ' Dispatch is on the displayed text, so a value other than these three exact strings
        ' stores nothing.
        Select Case NotesTypeBox.Text
            Case "Scripture Notes"
                settings.NotesPinSC = chkPinNotes.Checked
            Case "Daily Journal Notes"
                settings.NotesPinJN = chkPinNotes.Checked
            Case "Documents"
                settings.NotesPinGN = chkPinNotes.Checked
        End Select
    End Sub

    Private Sub chkEnableConverge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnConvergeBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub chkScrollToTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScrollToTop.CheckedChanged
        settings.ScrollToTop = chkScrollToTop.Checked
    End Sub

    Private Sub BibleListFontFace_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BibleListFontFace.SelectedIndexChanged
        settings.BibleListFontFace = BibleListFontFace.Text
    End Sub

    Private Sub BibleListFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BibleListFontSize.SelectedIndexChanged
        ' Same parsing rule as the search box size: the text must be a whole number such as "10".
        settings.BibleListFontSize = Convert.ToInt32(BibleListFontSize.Text)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim msg As String = "Are you sure you want to reset the font in all documents of this type to its selected default? This will remove bold, italics, and underlines as well."

        If (MessageBox.Show(msg, _
         "Reset Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
         MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes) Then

            'THIS ROUTINE RESETS THE ENTIRE DOCUMENT TO THE DEFAULT FONT
            Dim dir As DirectoryInfo
            Dim files() As FileInfo
            Dim fi As FileInfo
            Dim docfolder As String = ""
            Dim txtbox As RichTextBoxEx
            Dim NewFont As Font = Nothing

            ' Index 1, 2 and 0 (Scripture Notes, Daily Journal Notes, Documents) map to the Notes,
            ' Journal and General folders. Each uses its own face and size from settings, so it
            ' picks up changes made earlier in this window.
            Select Case NotesTypeBox.SelectedIndex
                Case 1
                    docfolder = "Notes"
                    NewFont = New Font(settings.NScriptureFontFace, settings.NScriptureFontSize, FontStyle.Regular, GraphicsUnit.Point)
                Case 2
                    docfolder = "Journal"
                    NewFont = New Font(settings.NJournalFontFace, settings.NJournalFontSize, FontStyle.Regular, GraphicsUnit.Point)
                Case 0
                    docfolder = "General"
                    NewFont = New Font(settings.NGeneralFontFace, settings.NGeneralFontSize, FontStyle.Regular, GraphicsUnit.Point)
            End Select

            ' The folder path is relative, so it resolves against the process's current working
            ' directory.
            dir = New DirectoryInfo(".\" & docfolder)
            files = dir.GetFiles("*.rtf")

            Cursor = Cursors.WaitCursor

            ' One hidden rich text box is reused for every file, so each LoadFile replaces the
            ' previous document's content.
            txtbox = New RichTextBoxEx

            Try
                For Each fi In files
                    txtbox.LoadFile(fi.FullName)
                    ' Selecting all text and setting SelectionFont overwrites every run's
                    ' formatting, which is what drops bold, italics and underline. Setting Font as
                    ' well makes the control's base font match the new default.
                    txtbox.SelectAll()
                    txtbox.SelectionFont = NewFont
                    txtbox.Font = NewFont
                    ' Each file is saved back over itself in RTF; there is no copy of the old
                    ' content.
                    txtbox.SaveFile(fi.FullName)
                Next
            Finally
                txtbox.Dispose()
                Cursor = Cursors.Default
            End Try

        End If

    End Sub

    Private Sub chkUpdates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpdates.CheckedChanged
        settings.CheckUpdates = chkUpdates.Checked
    End Sub

    ''' <summary>
    ''' Works for whichever LinkLabel raised the event, using its BackColor as both the starting and
    ''' the resulting colour. A sender that is not a LinkLabel makes CType throw
    ''' InvalidCastException.
    ''' </summary>
    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'OPEN COLOR CHOOSER FOR NOTES
        Dim ll As LinkLabel = CType(sender, LinkLabel)
        ColorPicker.Color = ll.BackColor

        ColorPicker.ShowDialog(Me)
        ll.BackColor = ColorPicker.Color

    End Sub

    Private Sub FontColorBoxN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontColorBoxN.Click
        ' The selected note type decides which of the three font-colour settings is edited. The
        ' swatch is then repainted from the stored setting, so it shows the value that was
        ' actually saved.
        Select Case NotesTypeBox.Text
            Case "Scripture Notes"
                ColorPicker.Color = settings.NScriptureFontColor
                ColorPicker.ShowDialog(Me)
                settings.NScriptureFontColor = ColorPicker.Color
                FontColorBoxN.BackColor = settings.NScriptureFontColor
            Case "Daily Journal Notes"
                ColorPicker.Color = settings.NJournalFontColor
                ColorPicker.ShowDialog(Me)
                settings.NJournalFontColor = ColorPicker.Color
                FontColorBoxN.BackColor = settings.NJournalFontColor
            Case "Documents"
                ColorPicker.Color = settings.NGeneralFontColor
                ColorPicker.ShowDialog(Me)
                settings.NGeneralFontColor = ColorPicker.Color
                FontColorBoxN.BackColor = settings.NGeneralFontColor
        End Select
    End Sub

    Private Sub chkHighlight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHighlight.CheckedChanged
        settings.HighlightWords = chkHighlight.Checked
    End Sub

    Private Sub ColorHighlight_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorHighlight.Click
        ColorPicker.Color = settings.HighlightColor
        ColorPicker.ShowDialog(Me)
        settings.HighlightColor = ColorPicker.Color
        ColorHighlight.BackColor = settings.HighlightColor
    End Sub

    Private Sub ColorVersionBG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorVersionBG.Click
        ColorPicker.Color = settings.VersionBGColor
        ' Here the new colour is applied only when the dialog returns OK, so Cancel leaves both
        ' the setting and the swatch unchanged.
        If ColorPicker.ShowDialog(Me) = DialogResult.OK Then
            settings.VersionBGColor = ColorPicker.Color
            ColorVersionBG.BackColor = ColorPicker.Color
        End If
    End Sub

    Private Sub ColorVersionFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorVersionFont.Click
        ColorPicker.Color = settings.VersionFontColor
        If ColorPicker.ShowDialog(Me) = DialogResult.OK Then
            settings.VersionFontColor = ColorPicker.Color
            ColorVersionFont.BackColor = ColorPicker.Color
        End If
    End Sub

    Private Sub VersionFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionFontName.SelectedIndexChanged
        settings.VersionFontFace = VersionFontName.Text
    End Sub

    Private Sub VersionFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionFontSize.SelectedIndexChanged
        settings.VersionFontSize = Convert.ToInt32(VersionFontSize.Text)
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        settings.JotxEnabled = CheckBox2.Checked
        ' The folder box and its browse button are usable only while the option is on.
        If CheckBox2.Checked = True Then
            TextBox1.Enabled = True
            Button3.Enabled = True
        Else
            TextBox1.Enabled = False
            Button3.Enabled = False
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim dlg As New FolderBrowserDialog

        ' Pre-selecting the current path makes the dialog open at the folder already configured;
        ' an empty box leaves the dialog's default.
        If TextBox1.Text <> "" Then
            dlg.SelectedPath = TextBox1.Text
        End If

        With dlg
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.Desktop
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Unlike the audio browse, the chosen path goes into settings at once as well as
                ' into the text box.
                TextBox1.Text = .SelectedPath
                settings.JotxLocation = TextBox1.Text
            End If
        End With

    End Sub

End Class
