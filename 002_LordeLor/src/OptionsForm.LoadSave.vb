' Fills the options dialog from the shared settings object when it loads. As the user changes
' controls, most of them write their value straight back into settings, and pressing OK calls
' SaveSettings and closes the dialog. settings.LoadSettings must run first, because many load
' steps assign control values whose change handlers immediately copy them back into settings; the
' load code therefore restores a value a handler would overwrite, namely the alert date. The six
' colour swatches handled by ColorReferenceX_Click are the exception: the picked colour lives only
' in their BackColor until btnOkay copies it into settings. The font lists are filled through
' LoadFonts, and owner-drawn combo handlers render font names in their own faces and highlight
' colours as boxes.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection

Imports LordeLor.DataAccess


Partial Public Class OptionsForm
   Inherits System.Windows.Forms.Form


   ''' <summary>
   ''' Loads settings, then pushes each value into its control. Many of these assignments raise
   ''' Changed handlers further down, which write the same value back into settings, so order
   ''' matters wherever a handler also touches a second setting.
   ''' </summary>
   Private Sub OptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      'this control is used to handle all formatting, which may include background color,
      'colors for verse highlights, and other formatting options for the main text display
      '(perhaps more, too). Options for fonts are also handled here.

      'load all current settings
      settings.LoadSettings()

      ' The dialog is sized from the tab control plus 23 and 85 pixels, so resizing the tab
      ' control in the designer resizes the form with it.
      Me.Width = TabControl1.Width + 23
      Me.Height = TabControl1.Height + 85

      'load verse formatting information correctly
      Select Case settings.DisplayFormat
         ' Each stored format checks one style radio, which runs RB_CheckedChanged and shows the
         ' matching sample text; an unrecognised value checks none of them.
         Case Format.NoBreaks : RBStyle1.Checked = True
         Case Format.LineBreak : RBStyle2.Checked = True
         Case Format.LineVersion : RBStyle3.Checked = True
      End Select

      'load default version, by searching for defaultversion table names
      DefaultVersion.Items.Clear()
      ' "(None)" is kept at index 0; DefaultVersion_SelectedIndexChanged and btnOkay both treat it
      ' as meaning no default version.
      DefaultVersion.Items.Add("(None)")
      Dim TheFiles As DirectoryInfo
      ' ".\" resolves against the process's current working directory, not the executable's folder
      ' used for appsettings.cfg below, so the version list depends on where the program was
      ' started from.
      TheFiles = New DirectoryInfo(".\")
      Dim aryFI() As FileInfo = TheFiles.GetFiles("*.adb")
      Dim fi As FileInfo
      For Each fi In aryFI

         ' The version name is the file name up to its first dot, upper-cased: "abc.adb" gives
         ' "ABC" and "ab.cd.adb" gives "AB". The *.adb pattern guarantees a dot, so IndexOf never
         ' returns -1 here.
         DefaultVersion.Items.Add(fi.Name.Substring(0, fi.Name.IndexOf(".")).ToUpper)

      Next

      ShowVersion.Checked = settings.ShowVersion
      IgnoreDefault.Checked = settings.IgnoreDefault

      ' btnOkay saves the default only when SelectedIndex is above 0, so a stored name that does
      ' not select one of the listed files is cleared when OK is pressed.
      DefaultVersion.Text = settings.DefaultVersion

      ' Exactly one of the two case radios ends up checked, and its CheckedChanged handler writes
      ' CopyVersionUpper back.
      If settings.CopyVersionUpper = True Then
         RadioUpper.Checked = True
      Else
         RadioLower.Checked = True
      End If

      'load text padding between copied verses
      PaddingUpDown.Value = settings.TextPadding


      Dim thisAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
      ' The folder is everything before the last separator of the running assembly's path;
      ' appsettings.cfg is looked for there, and btnOkay creates or deletes it in the same place.
      Dim FullPath As String = thisAssembly.Location.Substring(0, thisAssembly.Location.LastIndexOf(IO.Path.DirectorySeparatorChar))
      ' The check box reflects only whether the file exists; its content is not read.
      CheckBox1.Checked = File.Exists(FullPath & "\appsettings.cfg")

      'load the font names
      LoadFonts(FontFaceBox, settings.ScriptureFont)
      ' Every font combo gets the same installed-family list. FontFaceBox_MeasureItem depends on
      ' this, because it measures entries of any of these combos by FontFaceBox's items.
      LoadFonts(BibleListFontFace, settings.BibleListFontFace)
      LoadFonts(FontFaceBoxN, settings.NScriptureFontFace)

      LoadFonts(SearchFontName, settings.SearchFontName)
      LoadFonts(PrintFontName, settings.PrintFontName)
      LoadFonts(VersionFontName, settings.VersionFontFace)

      ' Sizes are shown as text. FontSizeBox_SelectedIndexChanged converts them back with
      ' Convert.ToInt32, so the list entries must be whole numbers.
      FontSizeBox.Text = settings.ScriptureSize.ToString
      BibleListFontSize.Text = settings.BibleListFontSize.ToString
      ' SearchFont holds a size here, while the face name is kept in SearchFontName.
      SearchFontSize.Text = settings.SearchFont.ToString
      cbSearchBoxSize.Text = settings.SearchBoxFontSize.ToString
      PrintFontSize.Text = settings.PrintFontSize.ToString
      VersionFontSize.Text = settings.VersionFontSize.ToString


      ' These swatches display the colours. For the six handled by ColorReferenceX_Click, a newly
      ' picked colour stays in BackColor until btnOkay copies it to settings.
      ColorReferenceX.BackColor = settings.ReferenceColor
      ColorText.BackColor = settings.FontColor
      ColorBkTree.BackColor = settings.BackColorTree
      ColorBkText.BackColor = settings.BackColorText
      ColorBkSearch.BackColor = settings.BackColorSearch
      ColorWordsChrist.BackColor = settings.WordsOfJesus
      ColorHighlight.BackColor = settings.HighlightColor

      ColorVersionFont.BackColor = settings.VersionFontColor
      ColorVersionBG.BackColor = settings.VersionBGColor

      'for the notes options - set SCRIPTURE NOTES as the default display
      NotesTypeBox.SelectedIndex = 0

      'load splash screen settings
      SplashForm.Checked = settings.ShowSplash
      chkUpdates.Checked = settings.CheckUpdates

      'set form location to center of parent
      Me.StartPosition = FormStartPosition.CenterParent

      NoteIndicator.Checked = settings.NoteIndicator
      CBPrintLines.Text = settings.PrintSepLines.ToString

      ExtraLineCheck.Checked = settings.SearchSpaces
      ToolTipsCheck.Checked = settings.ShowSearchToolTip
      ' This is overwritten by the ShowVersion block at the end of this method, which sets every
      ' version-dependent control together.
      RadioParenVersion.Enabled = ShowVersion.Checked

      DoStartupSearch.Checked = settings.DoLastSearch

      ' Assigning Checked runs GetFeedCheck_CheckedChanged only if the value actually changes.
      GetFeedCheck.Checked = settings.GetFeed

      chkAudio1.Checked = settings.Audio1Enabled
      txtAudio1.Text = settings.Audio1Folder

      chkSysTray.Checked = settings.MinimizeToTray
      chkScrollToTop.Checked = settings.ScrollToTop

      chkHighlight.Checked = settings.HighlightWords

      ' Without JotxEnabled, the path box and its button keep the state the designer gave them,
      ' and the stored location is not shown.
      CheckBox2.Checked = settings.JotxEnabled
      If settings.JotxEnabled = True Then
         TextBox1.Enabled = True
         Button3.Enabled = True
         TextBox1.Text = settings.JotxLocation
      End If

      ' GetFeedCheck_CheckedChanged runs only when the assignment above changed the value, so this
      ' enables the alert choices for the case where the box was already checked.
      If GetFeedCheck.Checked = True Then
         AlertNew.Enabled = True
         AlertAlways.Enabled = True
         AlertDaily.Enabled = True
         AlertWeekly.Enabled = True

      End If

      ' Any value other than these three, including an empty one, falls back to Always. The
      ' handler that a check runs restarts the stored alert date, so the date is put back after.
      Dim alertdate As String = settings.AlertDate
      ' Example: with "Daily" and an earlier stored date, checking AlertDaily stamps today's date,
      ' and the assignment after this Select puts the earlier date back.
      Select Case settings.AlertFreq
         Case "New" : AlertNew.Checked = True
         Case "Daily" : AlertDaily.Checked = True
         Case "Weekly" : AlertWeekly.Checked = True
         Case Else : AlertAlways.Checked = True

      End Select
      settings.AlertDate = alertdate


      'set up highlight color drop down menu
      Select Case settings.DefaultHighlight.ToArgb
         ' These indices must follow the same order DefaultHighlight_DrawItem paints its boxes in.
         Case Color.FromArgb(255, 255, 0).ToArgb : DefaultHighlight.SelectedIndex = 0
         Case Color.FromArgb(204, 255, 153).ToArgb : DefaultHighlight.SelectedIndex = 1
         Case Color.FromArgb(255, 189, 227).ToArgb : DefaultHighlight.SelectedIndex = 2
         Case Color.FromArgb(203, 255, 255).ToArgb : DefaultHighlight.SelectedIndex = 3
         Case Color.FromArgb(238, 232, 170).ToArgb : DefaultHighlight.SelectedIndex = 4
         Case Color.FromArgb(0).ToArgb : DefaultHighlight.SelectedIndex = 5
      End Select

      'set up parenthesisuse
      Select Case settings.ParenthesisUse
         ' An unknown or empty value is treated the same as an explicit "All".
         Case "None" : RadioParenNone.Checked = True
         Case "All" : RadioParenAll.Checked = True
         Case "Version" : RadioParenVersion.Checked = True
         Case "Reference" : RadioParenRef.Checked = True
         Case Else : RadioParenAll.Checked = True
      End Select

      ' Mirrors ShowVersion_CheckedChanged, because assigning ShowVersion.Checked earlier raised
      ' that handler only if the value differed from the designer state.
      If settings.ShowVersion = True Then
         RadioLower.Enabled = True
         RadioUpper.Enabled = True
         RadioParenVersion.Enabled = True
         RadioParenRef.Enabled = True
         IgnoreDefault.Enabled = True
         ShowVersion.Checked = True
      Else
         RadioLower.Enabled = False
         RadioUpper.Enabled = False
         RadioParenVersion.Enabled = False
         RadioParenRef.Enabled = False
         IgnoreDefault.Enabled = False

         ' Version and Reference placement need the version to be shown, so with it hidden either
         ' choice falls back to All, and RadioParenAll's handler stores "All". Example:
         ' "Reference" with ShowVersion False becomes "All".
         If RadioParenVersion.Checked = True Or RadioParenRef.Checked = True Then
            RadioParenAll.Checked = True
         End If

         ShowVersion.Checked = False
      End If

      'do not need to alert user settings have changed
      restart = False

   End Sub


   ''' <summary>
   ''' Every highlight entry is 16 by 70 pixels, leaving a one-pixel margin around the 68 by 14 box
   ''' that DrawItem paints at an offset of 1.
   ''' </summary>
   Private Sub DefaultHighlight_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles DefaultHighlight.MeasureItem
      e.ItemHeight = 16
      e.ItemWidth = 70
   End Sub

   ''' <summary>
   ''' Entries are drawn by index, not by item text; an e.Index of -1 matches no case and draws
   ''' nothing.
   ''' </summary>
   Private Sub DefaultHighlight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles DefaultHighlight.DrawItem
      'draw menustrip for all available highlighters

      Select Case e.Index
         Case 0  'yellow
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 255, 0)), New RectangleF(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
         Case 1  'green
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(204, 255, 153)), New RectangleF(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
         Case 2   'pink
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 189, 227)), New RectangleF(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
         Case 3  'blue
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(203, 255, 255)), New RectangleF(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
         Case 4   'tan
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(238, 232, 170)), New RectangleF(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
         ' The none entry is a white box with "(None)" written in it and no black border.
         Case 5  'none
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 255, 255)), New RectangleF(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
            e.Graphics.DrawString("(None)", Me.Font, Brushes.Black, New RectangleF(e.Bounds.Left + 1, e.Bounds.Top + 1, 68, 14))
      End Select

   End Sub

   ''' <summary>
   ''' The list is cleared first, so calling this again does not duplicate the families. Me.Invoke
   ''' runs the delegate on the form's UI thread and waits for it. Called from Load, it is already
   ''' on that thread, so the list is complete before the next call.
   ''' </summary>
   Private Sub LoadFonts(ByVal control As ComboBox, ByVal defaultfont As String)
      'searches installed fonts - first, it finds installed fonts, then it sets the control text box to the default font
      control.Items.Clear()

      Dim Invoker As New PopulateFontComboHandler(AddressOf PopulateFontCombo)

      Me.Invoke(Invoker, New Object() {control, defaultfont})

   End Sub

   ''' <summary>
   ''' Adds the name of every family in the installed collection, then sets the shown text through a
   ''' second invoked step that runs only after the list is filled.
   ''' </summary>
   Private Sub PopulateFontCombo(ByVal control As ComboBox, ByVal defaultfont As String)
      Dim ifc As New System.Drawing.Text.InstalledFontCollection

      For Each Family As Drawing.FontFamily In ifc.Families
         control.Items.Add(Family.Name)
      Next

      'invoke our secondary method here
      Dim Invoker As New PopulateFontComboCompleteHandler(AddressOf PopulateFontComboComplete)

      Me.Invoke(Invoker, New Object() {control, defaultfont})

   End Sub

   ''' <summary>
   ''' Assigning Text can raise the combo's SelectedIndexChanged handler, which writes the same name
   ''' back into settings.
   ''' </summary>
   Private Sub PopulateFontComboComplete(ByVal control As ComboBox, ByVal defaultfont As String)
      control.Text = defaultfont

   End Sub


   ''' <summary>
   ''' The choice goes into settings at once; btnOkay is where SaveSettings is called.
   ''' </summary>
   Private Sub FontFaceBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontFaceBox.SelectedIndexChanged
      settings.ScriptureFont = FontFaceBox.Text

   End Sub

   Private Sub FontSizeBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontSizeBox.SelectedIndexChanged
      ' Convert.ToInt32 throws FormatException for text that is not a whole number. This event
      ' fires on list selection, not on typing.
      settings.ScriptureSize = Convert.ToInt32(FontSizeBox.Text)

   End Sub


   ''' <summary>
   ''' Serves all six font lists but always reads FontFaceBox's items and drop-down width, relying
   ''' on LoadFonts giving every list the same families in the same order. Each entry is as tall as
   ''' its name in that font at 10 points, plus 2 pixels. If a font cannot be created, the empty
   ''' Catch leaves the default height.
   ''' </summary>
   Private Sub FontFaceBox_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles BibleListFontFace.MeasureItem, VersionFontName.MeasureItem, FontFaceBox.MeasureItem, FontFaceBoxN.MeasureItem, SearchFontName.MeasureItem, PrintFontName.MeasureItem
      If e.Index >= 0 And e.Index < FontFaceBox.Items.Count Then

         Try

            Dim strFontName As String = FontFaceBox.Items(e.Index).ToString
            Dim font As Font = New Font(strFontName, 10)
            e.ItemHeight = font.Height + 2
            e.ItemWidth = FontFaceBox.DropDownWidth

         Catch ex As Exception

         End Try

      End If


   End Sub

   ''' <summary>
   ''' Each entry is drawn in its own face at 10 points: on the highlight colours when it has focus,
   ''' and on the combo's back colour otherwise. The sender is cast to ComboBox. If a font cannot be
   ''' created, the exception is swallowed before anything is painted for that entry.
   ''' </summary>
   Private Sub FontFaceBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles BibleListFontFace.DrawItem, VersionFontName.DrawItem, FontFaceBox.DrawItem, FontFaceBoxN.DrawItem, SearchFontName.DrawItem, PrintFontName.DrawItem
      'this draws the actual fonts
      Dim oControl As ComboBox = sender
      Try
         If e.Index >= 0 And e.Index < oControl.Items.Count Then

            Dim strFontName As String = oControl.Items(e.Index).ToString
            Dim font As Font = New Font(strFontName, 10)
            ' The bitwise And is nonzero only when Focus is among the state flags, and a nonzero
            ' value is taken as True.
            If (e.State And DrawItemState.Focus) Then
               e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
               e.Graphics.DrawString(strFontName, font, SystemBrushes.HighlightText, e.Bounds.Left, e.Bounds.Top)
            Else
               e.Graphics.FillRectangle(New SolidBrush(oControl.BackColor), e.Bounds)
               e.Graphics.DrawString(strFontName, font, Brushes.Black, e.Bounds.Left, e.Bounds.Top)
            End If
         End If

      Catch ex As Exception

      End Try

   End Sub


   ''' <summary>
   ''' Runs for the radio being unchecked as well as the one being checked, but it reads which style
   ''' is checked now, so the sample and DisplayFormat always follow the current choice. Style 2
   ''' puts each reference on its own line; style 3 also adds a blank line between verses. The Else
   ''' is taken whenever neither of the first two is checked.
   ''' </summary>
   Private Sub RB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBStyle1.CheckedChanged, RBStyle2.CheckedChanged, RBStyle3.CheckedChanged
      'we need to know which style is checked so we can modify our sample text to show format
      If RBStyle1.Checked = True Then
         SampleText.Text = "(Genesis 1:1) In the beginning God created the heaven and the earth." & vbCrLf & _
                           "(Genesis 1:2) And the earth was without form, and void; and darkness was upon the face of the deep. And the Spirit of God moved upon the face of the waters." & vbCrLf
         settings.DisplayFormat = Format.NoBreaks

      ElseIf RBStyle2.Checked = True Then
         SampleText.Text = "(Genesis 1:1)" & vbCrLf & _
                           "In the beginning God created the heaven and the earth." & vbCrLf & _
                           "(Genesis 1:2)" & vbCrLf & _
                           "And the earth was without form, and void; and darkness was upon the face of the deep. And the Spirit of God moved upon the face of the waters." & vbCrLf
         settings.DisplayFormat = Format.LineBreak

      Else
         SampleText.Text = "(Genesis 1:1)" & vbCrLf & _
                           "In the beginning God created the heaven and the earth." & vbCrLf & vbCrLf & _
                           "(Genesis 1:2)" & vbCrLf & _
                           "And the earth was without form, and void; and darkness was upon the face of the deep. And the Spirit of God moved upon the face of the waters." & vbCrLf
         settings.DisplayFormat = Format.LineVersion


      End If

   End Sub


   ''' <summary>
   ''' Writes or removes the marker file, copies the swatch colours and a few other fields into
   ''' settings, saves, and sets the dialog result.
   ''' </summary>
   Private Sub btnOkay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOkay.Click
      Dim thisAssembly As [Assembly] = [Assembly].GetExecutingAssembly()


      Dim FullPath As String = thisAssembly.Location.Substring(0, thisAssembly.Location.LastIndexOf(IO.Path.DirectorySeparatorChar))
      If CheckBox1.Checked = True Then
         ' StreamWriter creates or overwrites the file. Load checks only that it exists, so the
         ' text written here is never read back there.
         Dim FileCreate As New StreamWriter(FullPath & "\appsettings.cfg")
         FileCreate.WriteLine("LordeLor")
         FileCreate.Close()
      Else

         ' File.Delete does nothing when the file does not exist, so leaving the box unchecked
         ' with no file present raises no error.
         File.Delete(FullPath & "\appsettings.cfg")
      End If

      settings.ReferenceColor = ColorReferenceX.BackColor
      settings.FontColor = ColorText.BackColor
      settings.BackColorTree = ColorBkTree.BackColor
      settings.BackColorText = ColorBkText.BackColor
      settings.BackColorSearch = ColorBkSearch.BackColor
      settings.WordsOfJesus = ColorWordsChrist.BackColor
      ' cbSearchBoxSize has no change handler in this class, so its value reaches settings only
      ' here.
      settings.SearchBoxFontSize = cbSearchBoxSize.Text

      ' A disabled default version, or "(None)", is saved as no default.
      If DefaultVersion.Enabled = True And DefaultVersion.SelectedIndex > 0 Then
         settings.DefaultVersion = DefaultVersion.Text
      Else
         settings.DefaultVersion = ""
      End If

      ' The audio values are copied only while the box is checked; with it unchecked, the stored
      ' Audio1 settings are left as they were.
      If chkAudio1.Checked = True Then
         settings.Audio1Enabled = chkAudio1.Checked
         settings.Audio1Folder = txtAudio1.Text
      End If


      'all done, so save settings
      settings.SaveSettings()

      ' restart is reset to False at the end of load, so the message shows only if something set
      ' it after that.
      If restart = True Then
         MessageBox.Show("Please restart LordeLor™.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
      End If

      ' When the form is shown with ShowDialog, setting DialogResult closes it, which runs
      ' OptionsForm_FormClosed.
      Me.DialogResult = Windows.Forms.DialogResult.OK
   End Sub

   ' The form disposes itself once it has closed, as ReferenceStudy does (see there).
   Private Sub OptionsForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
      Me.Dispose()
   End Sub

   ''' <summary>
   ''' Only these three texts are handled, and each reloads the shared notes controls from that
   ''' type's settings. Setting FontFaceBoxN and FontSizeBoxN text may raise their handlers; because
   ''' NotesTypeBox.Text already names the new type, they write the just-loaded value back to that
   ''' same type.
   ''' </summary>
   Private Sub NotesTypeBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotesTypeBox.SelectedIndexChanged

      'when the type of note display is changed with this dropdown menu,
      'update the other options on the form to show the new format settings
      'that correspond to the selected note display type

      Select Case NotesTypeBox.Text
         Case "Scripture Notes"
            chkPinNotes.Enabled = True
            Button2.Enabled = True

            ColorReference.BackColor = settings.NScriptureBGColor

            FontFaceBoxN.Text = settings.NScriptureFontFace

            FontSizeBoxN.Text = settings.NScriptureFontSize.ToString

            FontColorBoxN.BackColor = settings.NScriptureFontColor

            chkPinNotes.Checked = settings.NotesPinSC

         Case "Daily Journal Notes"
            chkPinNotes.Enabled = True
            Button2.Enabled = True

            ColorReference.BackColor = settings.NJournalBGColor

            FontFaceBoxN.Text = settings.NJournalFontFace

            FontSizeBoxN.Text = settings.NJournalFontSize.ToString

            FontColorBoxN.BackColor = settings.NJournalFontColor

            chkPinNotes.Checked = settings.NotesPinJN

         ' Documents have no pin option, so the pin box and Button2 are disabled, and chkPinNotes
         ' keeps whatever state the previous type left it in.
         Case "Documents"
            chkPinNotes.Enabled = False
            Button2.Enabled = False

            ColorReference.BackColor = settings.NGeneralBGColor

            FontFaceBoxN.Text = settings.NGeneralFontFace

            FontSizeBoxN.Text = settings.NGeneralFontSize.ToString

            FontColorBoxN.BackColor = settings.NGeneralFontColor

      End Select

   End Sub

   ''' <summary>
   ''' Unlike the six main swatches, note colours go into settings as soon as the picker closes. The
   ''' ShowDialog result is not checked; the picker is preset to the current colour, so that is the
   ''' value written back unless a new one was chosen.
   ''' </summary>
   Private Sub ColorReference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorReference.Click

      'which color do we want to edit based on the currently selected note format?
      Select Case NotesTypeBox.Text
         Case "Scripture Notes"
            'color picker
            ColorPicker.Color = settings.NScriptureBGColor
            ColorPicker.ShowDialog(Me)

            'save color settings
            settings.NScriptureBGColor = ColorPicker.Color

            'update button background color to reflect new color settings
            ColorReference.BackColor = settings.NScriptureBGColor

         Case "Daily Journal Notes"
            'color picker
            ColorPicker.Color = settings.NJournalBGColor
            ColorPicker.ShowDialog(Me)

            'save color settings
            settings.NJournalBGColor = ColorPicker.Color

            'update button background color to reflect new color settings
            ColorReference.BackColor = settings.NJournalBGColor

         Case "Documents"
            'color picker
            ColorPicker.Color = settings.NGeneralBGColor
            ColorPicker.ShowDialog(Me)

            'save color settings
            settings.NGeneralBGColor = ColorPicker.Color

            'update button background color to reflect new color settings
            ColorReference.BackColor = settings.NGeneralBGColor

      End Select

   End Sub

   ''' <summary>
   ''' Writes the face of whichever note type is selected, so NotesTypeBox must already name a type;
   ''' any other text changes nothing.
   ''' </summary>
   Private Sub FontFaceBoxN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontFaceBoxN.SelectedIndexChanged
      'get the current note type information
      Select Case NotesTypeBox.Text
         Case "Scripture Notes" : settings.NScriptureFontFace = FontFaceBoxN.Text
         Case "Daily Journal Notes" : settings.NJournalFontFace = FontFaceBoxN.Text
         Case "Documents" : settings.NGeneralFontFace = FontFaceBoxN.Text
      End Select

   End Sub

   ''' <summary>
   ''' Convert.ToInt32 throws FormatException for text that is not a whole number, just as it does
   ''' for the main size box.
   ''' </summary>
   Private Sub FontSizeBoxN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontSizeBoxN.SelectedIndexChanged
      'get the current note type information
      Select Case NotesTypeBox.Text
         Case "Scripture Notes" : settings.NScriptureFontSize = Convert.ToInt32(FontSizeBoxN.Text)
         Case "Daily Journal Notes" : settings.NJournalFontSize = Convert.ToInt32(FontSizeBoxN.Text)
         Case "Documents" : settings.NGeneralFontSize = Convert.ToInt32(FontSizeBoxN.Text)
      End Select

   End Sub


   ''' <summary>
   ''' Shared by six LinkLabel swatches, and the sender is cast to LinkLabel. The picked colour is
   ''' kept only in BackColor until btnOkay copies it into settings.
   ''' </summary>
   Private Sub ColorReferenceX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorBkSearch.Click, ColorBkText.Click, ColorBkTree.Click, ColorText.Click, ColorReferenceX.Click, ColorWordsChrist.Click

      Dim control As LinkLabel = sender
      'colorpicker is initiated:
      ColorPicker.Color = control.BackColor
      ColorPicker.ShowDialog(Me)

      control.BackColor = ColorPicker.Color

   End Sub

   Private Sub SplashForm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplashForm.CheckedChanged
      If SplashForm.Checked = True Then settings.ShowSplash = True Else settings.ShowSplash = False

   End Sub

   ''' <summary>
   ''' Also handles TextChanged, so typed sizes count. TryParse ignores text that is not a whole
   ''' number, such as "" or "1a", which keeps the last valid size, while "14" stores 14.
   ''' </summary>
   Private Sub SearchFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchFontSize.SelectedIndexChanged, SearchFontSize.TextChanged
      Dim size As Integer
      If Integer.TryParse(SearchFontSize.Text, size) Then settings.SearchFont = size

   End Sub

   Private Sub ExtraLineCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExtraLineCheck.CheckedChanged
      settings.SearchSpaces = ExtraLineCheck.Checked
   End Sub

   ''' <summary>
   ''' Showing the version enables the case, placement and ignore-default options. Hiding it
   ''' disables them and moves a Version or Reference placement to All, whose handler then stores
   ''' "All".
   ''' </summary>
   Private Sub ShowVersion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowVersion.CheckedChanged

      If ShowVersion.Checked = True Then
         RadioLower.Enabled = True
         RadioUpper.Enabled = True
         RadioParenVersion.Enabled = True
         RadioParenRef.Enabled = True
         IgnoreDefault.Enabled = True
         settings.ShowVersion = True
      Else
         RadioLower.Enabled = False
         RadioUpper.Enabled = False
         RadioParenVersion.Enabled = False
         RadioParenRef.Enabled = False
         IgnoreDefault.Enabled = False

         If RadioParenVersion.Checked = True Or RadioParenRef.Checked = True Then
            RadioParenAll.Checked = True
         End If

         settings.ShowVersion = False
      End If

   End Sub

   Private Sub IgnoreDefault_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IgnoreDefault.CheckedChanged
      settings.IgnoreDefault = IgnoreDefault.Checked
   End Sub

   Private Sub RadioLower_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioLower.CheckedChanged
      settings.CopyVersionUpper = False
   End Sub

   Private Sub RadioUpper_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioUpper.CheckedChanged
      settings.CopyVersionUpper = True
   End Sub

   ''' <summary>
   ''' Value is a Decimal that the control keeps within its Minimum and Maximum, so the padding
   ''' stored here stays in that range; the stored padding must also lie in that range when load
   ''' assigns it.
   ''' </summary>
   Private Sub PaddingUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PaddingUpDown.ValueChanged
      settings.TextPadding = PaddingUpDown.Value
   End Sub

   ''' <summary>
   ''' The four placement strings written by these handlers are the ones the load Select Case
   ''' recognises.
   ''' </summary>
   Private Sub RadioParenNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioParenNone.CheckedChanged
      settings.ParenthesisUse = "None"
   End Sub

   Private Sub RadioParenAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioParenAll.CheckedChanged
      settings.ParenthesisUse = "All"
   End Sub

   Private Sub RadioParenVersion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioParenVersion.CheckedChanged
      settings.ParenthesisUse = "Version"
   End Sub

   Private Sub RadioParenRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioParenRef.CheckedChanged
      settings.ParenthesisUse = "Reference"
   End Sub

   Private Sub ToolTipsCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolTipsCheck.CheckedChanged
      settings.ShowSearchToolTip = ToolTipsCheck.Checked
   End Sub

   ''' <summary>
   ''' Matching is on the item strings, not the drawn boxes, so the list's items must be these six
   ''' names; any other text leaves DefaultHighlight unchanged. "None" stores FromArgb(0), which
   ''' load maps back to index 5.
   ''' </summary>
   Private Sub DefaultHighlight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefaultHighlight.SelectedIndexChanged
      'set preference for default highlight
      Select Case DefaultHighlight.Text
         Case "Yellow" : settings.DefaultHighlight = System.Drawing.Color.FromArgb(255, 255, 0)
         Case "Green" : settings.DefaultHighlight = System.Drawing.Color.FromArgb(204, 255, 153)
         Case "Pink" : settings.DefaultHighlight = System.Drawing.Color.FromArgb(255, 189, 227)
         Case "Blue" : settings.DefaultHighlight = System.Drawing.Color.FromArgb(203, 255, 255)
         Case "Tan" : settings.DefaultHighlight = System.Drawing.Color.FromArgb(238, 232, 170)
         Case "None" : settings.DefaultHighlight = System.Drawing.Color.FromArgb(0)
      End Select
   End Sub

   Private Sub SearchFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchFontName.SelectedIndexChanged
      settings.SearchFontName = SearchFontName.Text

   End Sub

   Private Sub NoteIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoteIndicator.CheckedChanged
      settings.NoteIndicator = NoteIndicator.Checked

   End Sub


   ''' <summary>
   ''' Maps "(None)" to an empty default as soon as it is picked; btnOkay repeats this using the
   ''' index and the Enabled state.
   ''' </summary>
   Private Sub DefaultVersion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefaultVersion.SelectedIndexChanged

      If DefaultVersion.Text = "(None)" Then
         settings.DefaultVersion = ""
      Else
         settings.DefaultVersion = DefaultVersion.Text
      End If

   End Sub

   Private Sub DoStartupSearch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DoStartupSearch.CheckedChanged
      settings.DoLastSearch = DoStartupSearch.Checked

   End Sub

   ''' <summary>
   ''' Disabling the alert radios keeps their checked choice and the stored AlertFreq.
   ''' </summary>
   Private Sub GetFeedCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GetFeedCheck.CheckedChanged
      settings.GetFeed = GetFeedCheck.Checked

      If GetFeedCheck.Checked = True Then
         AlertNew.Enabled = True
         AlertAlways.Enabled = True
         AlertDaily.Enabled = True
         AlertWeekly.Enabled = True
      Else
         AlertNew.Enabled = False
         AlertAlways.Enabled = False
         AlertDaily.Enabled = False
         AlertWeekly.Enabled = False
      End If

   End Sub

   ''' <summary>
   ''' Always and New clear the stored date, while Daily and Weekly stamp today's date.
   ''' </summary>
   Private Sub AlertAlways_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlertAlways.CheckedChanged
      settings.AlertFreq = "Always"
      settings.AlertDate = ""
   End Sub

   Private Sub AlertDaily_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlertDaily.CheckedChanged
      settings.AlertFreq = "Daily"
      ' ToShortDateString formats the date with the current culture's short date pattern, so the
      ' stored text depends on the system's regional settings.
      settings.AlertDate = Now.ToShortDateString
   End Sub

   Private Sub AlertWeekly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlertWeekly.CheckedChanged
      settings.AlertFreq = "Weekly"
      settings.AlertDate = Now.ToShortDateString
   End Sub

   Private Sub AlertNew_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlertNew.CheckedChanged
      settings.AlertFreq = "New"
      settings.AlertDate = ""
   End Sub

   Private Sub PrintFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintFontName.SelectedIndexChanged
      settings.PrintFontName = PrintFontName.Text
   End Sub

   ''' <summary>
   ''' Convert.ToInt32 throws FormatException for text that is not a whole number; load fills this
   ''' box from PrintFontSize.ToString.
   ''' </summary>
   Private Sub PrintFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintFontSize.SelectedIndexChanged
      settings.PrintFontSize = Convert.ToInt32(PrintFontSize.Text)
   End Sub

   Private Sub CBPrintLines_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPrintLines.SelectedIndexChanged
      ' Load fills this box with PrintSepLines as number text, so the list entries must be whole
      ' numbers for Convert.ToInt32 to succeed.
      settings.PrintSepLines = Convert.ToInt32(CBPrintLines.Text)
   End Sub
End Class
