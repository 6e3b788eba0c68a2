Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.BibleListFontSize = New System.Windows.Forms.ComboBox
        Me.BibleListFontFace = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.FontSizeBox = New System.Windows.Forms.ComboBox
        Me.FontFaceBox = New System.Windows.Forms.ComboBox
        Me.NoteIndicator = New System.Windows.Forms.CheckBox
        Me.DisplayGroup = New System.Windows.Forms.GroupBox
        Me.RBStyle3 = New System.Windows.Forms.RadioButton
        Me.RBStyle2 = New System.Windows.Forms.RadioButton
        Me.SampleText = New System.Windows.Forms.TextBox
        Me.RBStyle1 = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOkay = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabGeneral = New System.Windows.Forms.TabPage
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.chkUpdates = New System.Windows.Forms.CheckBox
        Me.chkSysTray = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.PaddingUpDown = New System.Windows.Forms.NumericUpDown
        Me.SplashForm = New System.Windows.Forms.CheckBox
        Me.TabColors = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.VersionFontSize = New System.Windows.Forms.ComboBox
        Me.VersionFontName = New System.Windows.Forms.ComboBox
        Me.ColorVersionFont = New System.Windows.Forms.LinkLabel
        Me.Label25 = New System.Windows.Forms.Label
        Me.ColorVersionBG = New System.Windows.Forms.LinkLabel
        Me.Label26 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.DefaultHighlight = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.ColorGroup = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.ColorWordsChrist = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ColorBkSearch = New System.Windows.Forms.LinkLabel
        Me.ColorBkText = New System.Windows.Forms.LinkLabel
        Me.ColorBkTree = New System.Windows.Forms.LinkLabel
        Me.ColorText = New System.Windows.Forms.LinkLabel
        Me.ColorFont = New System.Windows.Forms.Label
        Me.ColorReferenceX = New System.Windows.Forms.LinkLabel
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabNotes = New System.Windows.Forms.TabPage
        Me.NoteGroup = New System.Windows.Forms.GroupBox
        Me.FontColorBoxN = New System.Windows.Forms.LinkLabel
        Me.Button2 = New System.Windows.Forms.Button
        Me.chkPinNotes = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.FontSizeBoxN = New System.Windows.Forms.ComboBox
        Me.FontFaceBoxN = New System.Windows.Forms.ComboBox
        Me.ColorReference = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.NotesTypeBox = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabSearch = New System.Windows.Forms.TabPage
        Me.ColorHighlight = New System.Windows.Forms.LinkLabel
        Me.Label28 = New System.Windows.Forms.Label
        Me.chkHighlight = New System.Windows.Forms.CheckBox
        Me.chkScrollToTop = New System.Windows.Forms.CheckBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.cbSearchBoxSize = New System.Windows.Forms.ComboBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.PrintFontName = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.PrintFontSize = New System.Windows.Forms.ComboBox
        Me.CBPrintLines = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.DoStartupSearch = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.SearchFontName = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.SearchFontSize = New System.Windows.Forms.ComboBox
        Me.ToolTipsCheck = New System.Windows.Forms.CheckBox
        Me.ExtraLineCheck = New System.Windows.Forms.CheckBox
        Me.TabAlert = New System.Windows.Forms.TabPage
        Me.AlertNew = New System.Windows.Forms.RadioButton
        Me.AlertDaily = New System.Windows.Forms.RadioButton
        Me.AlertAlways = New System.Windows.Forms.RadioButton
        Me.AlertWeekly = New System.Windows.Forms.RadioButton
        Me.GetFeedCheck = New System.Windows.Forms.CheckBox
        Me.TabCopy = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RadioParenRef = New System.Windows.Forms.RadioButton
        Me.RadioParenVersion = New System.Windows.Forms.RadioButton
        Me.RadioParenAll = New System.Windows.Forms.RadioButton
        Me.RadioParenNone = New System.Windows.Forms.RadioButton
        Me.RadioUpper = New System.Windows.Forms.RadioButton
        Me.RadioLower = New System.Windows.Forms.RadioButton
        Me.DefaultVersion = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.IgnoreDefault = New System.Windows.Forms.CheckBox
        Me.ShowVersion = New System.Windows.Forms.CheckBox
        Me.TabAudio = New System.Windows.Forms.TabPage
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtAudio1 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.chkAudio1 = New System.Windows.Forms.CheckBox
        Me.ColorPicker = New System.Windows.Forms.ColorDialog
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.DisplayGroup.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        CType(Me.PaddingUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabColors.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ColorGroup.SuspendLayout()
        Me.TabNotes.SuspendLayout()
        Me.NoteGroup.SuspendLayout()
        Me.TabSearch.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabAlert.SuspendLayout()
        Me.TabCopy.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabAudio.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.BibleListFontSize)
        Me.GroupBox1.Controls.Add(Me.BibleListFontFace)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.FontSizeBox)
        Me.GroupBox1.Controls.Add(Me.FontFaceBox)
        Me.GroupBox1.Controls.Add(Me.NoteIndicator)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 145)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Formatting"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(209, 95)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 16)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "Size"
        '
        'Label24
        '
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label24.Location = New System.Drawing.Point(17, 95)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(176, 16)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Bible List Font Name"
        '
        'BibleListFontSize
        '
        Me.BibleListFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.BibleListFontSize.Location = New System.Drawing.Point(209, 111)
        Me.BibleListFontSize.Name = "BibleListFontSize"
        Me.BibleListFontSize.Size = New System.Drawing.Size(48, 21)
        Me.BibleListFontSize.TabIndex = 6
        '
        'BibleListFontFace
        '
        Me.BibleListFontFace.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.BibleListFontFace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BibleListFontFace.IntegralHeight = False
        Me.BibleListFontFace.ItemHeight = 18
        Me.BibleListFontFace.Location = New System.Drawing.Point(17, 111)
        Me.BibleListFontFace.Name = "BibleListFontFace"
        Me.BibleListFontFace.Size = New System.Drawing.Size(176, 24)
        Me.BibleListFontFace.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(208, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Size"
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(176, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Scripture Font Name"
        '
        'FontSizeBox
        '
        Me.FontSizeBox.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.FontSizeBox.Location = New System.Drawing.Point(208, 64)
        Me.FontSizeBox.Name = "FontSizeBox"
        Me.FontSizeBox.Size = New System.Drawing.Size(48, 21)
        Me.FontSizeBox.TabIndex = 2
        '
        'FontFaceBox
        '
        Me.FontFaceBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.FontFaceBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FontFaceBox.IntegralHeight = False
        Me.FontFaceBox.ItemHeight = 18
        Me.FontFaceBox.Location = New System.Drawing.Point(16, 64)
        Me.FontFaceBox.Name = "FontFaceBox"
        Me.FontFaceBox.Size = New System.Drawing.Size(176, 24)
        Me.FontFaceBox.TabIndex = 1
        '
        'NoteIndicator
        '
        Me.NoteIndicator.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.NoteIndicator.Location = New System.Drawing.Point(16, 16)
        Me.NoteIndicator.Name = "NoteIndicator"
        Me.NoteIndicator.Size = New System.Drawing.Size(272, 24)
        Me.NoteIndicator.TabIndex = 0
        Me.NoteIndicator.Text = "Underline scripture reference when a note exists"
        '
        'DisplayGroup
        '
        Me.DisplayGroup.Controls.Add(Me.RBStyle3)
        Me.DisplayGroup.Controls.Add(Me.RBStyle2)
        Me.DisplayGroup.Controls.Add(Me.SampleText)
        Me.DisplayGroup.Controls.Add(Me.RBStyle1)
        Me.DisplayGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DisplayGroup.Location = New System.Drawing.Point(8, 159)
        Me.DisplayGroup.Name = "DisplayGroup"
        Me.DisplayGroup.Size = New System.Drawing.Size(312, 112)
        Me.DisplayGroup.TabIndex = 5
        Me.DisplayGroup.TabStop = False
        Me.DisplayGroup.Text = "Display Options"
        '
        'RBStyle3
        '
        Me.RBStyle3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RBStyle3.Location = New System.Drawing.Point(16, 64)
        Me.RBStyle3.Name = "RBStyle3"
        Me.RBStyle3.Size = New System.Drawing.Size(88, 24)
        Me.RBStyle3.TabIndex = 3
        Me.RBStyle3.Text = "Style 3"
        '
        'RBStyle2
        '
        Me.RBStyle2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RBStyle2.Location = New System.Drawing.Point(16, 40)
        Me.RBStyle2.Name = "RBStyle2"
        Me.RBStyle2.Size = New System.Drawing.Size(88, 24)
        Me.RBStyle2.TabIndex = 2
        Me.RBStyle2.Text = "Style 2"
        '
        'SampleText
        '
        Me.SampleText.Location = New System.Drawing.Point(104, 16)
        Me.SampleText.Multiline = True
        Me.SampleText.Name = "SampleText"
        Me.SampleText.ReadOnly = True
        Me.SampleText.Size = New System.Drawing.Size(200, 88)
        Me.SampleText.TabIndex = 1
        '
        'RBStyle1
        '
        Me.RBStyle1.Checked = True
        Me.RBStyle1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RBStyle1.Location = New System.Drawing.Point(16, 16)
        Me.RBStyle1.Name = "RBStyle1"
        Me.RBStyle1.Size = New System.Drawing.Size(88, 24)
        Me.RBStyle1.TabIndex = 0
        Me.RBStyle1.TabStop = True
        Me.RBStyle1.Text = "Style 1"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(280, 462)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOkay
        '
        Me.btnOkay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOkay.Location = New System.Drawing.Point(208, 462)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(64, 23)
        Me.btnOkay.TabIndex = 7
        Me.btnOkay.Text = "&OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabGeneral)
        Me.TabControl1.Controls.Add(Me.TabColors)
        Me.TabControl1.Controls.Add(Me.TabNotes)
        Me.TabControl1.Controls.Add(Me.TabSearch)
        Me.TabControl1.Controls.Add(Me.TabAlert)
        Me.TabControl1.Controls.Add(Me.TabCopy)
        Me.TabControl1.Controls.Add(Me.TabAudio)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(336, 448)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 8
        '
        'TabGeneral
        '
        Me.TabGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.TabGeneral.Controls.Add(Me.CheckBox1)
        Me.TabGeneral.Controls.Add(Me.chkUpdates)
        Me.TabGeneral.Controls.Add(Me.chkSysTray)
        Me.TabGeneral.Controls.Add(Me.Label12)
        Me.TabGeneral.Controls.Add(Me.PaddingUpDown)
        Me.TabGeneral.Controls.Add(Me.SplashForm)
        Me.TabGeneral.Controls.Add(Me.DisplayGroup)
        Me.TabGeneral.Controls.Add(Me.GroupBox1)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 40)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Size = New System.Drawing.Size(328, 404)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "General"
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBox1.Location = New System.Drawing.Point(8, 375)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(296, 24)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.Text = "Make LordeLor Portable"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'chkUpdates
        '
        Me.chkUpdates.BackColor = System.Drawing.SystemColors.Control
        Me.chkUpdates.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUpdates.Location = New System.Drawing.Point(8, 350)
        Me.chkUpdates.Name = "chkUpdates"
        Me.chkUpdates.Size = New System.Drawing.Size(296, 24)
        Me.chkUpdates.TabIndex = 10
        Me.chkUpdates.Text = "Check for program updates on startup"
        Me.chkUpdates.UseVisualStyleBackColor = False
        '
        'chkSysTray
        '
        Me.chkSysTray.BackColor = System.Drawing.SystemColors.Control
        Me.chkSysTray.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSysTray.Location = New System.Drawing.Point(8, 280)
        Me.chkSysTray.Name = "chkSysTray"
        Me.chkSysTray.Size = New System.Drawing.Size(296, 24)
        Me.chkSysTray.TabIndex = 9
        Me.chkSysTray.Text = "Minimize to Notification Area (System Tray)"
        Me.chkSysTray.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Location = New System.Drawing.Point(8, 308)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(248, 16)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Left and Right margin width (in pixels) for text areas:"
        '
        'PaddingUpDown
        '
        Me.PaddingUpDown.BackColor = System.Drawing.Color.White
        Me.PaddingUpDown.Location = New System.Drawing.Point(256, 304)
        Me.PaddingUpDown.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.PaddingUpDown.Name = "PaddingUpDown"
        Me.PaddingUpDown.ReadOnly = True
        Me.PaddingUpDown.Size = New System.Drawing.Size(40, 21)
        Me.PaddingUpDown.TabIndex = 7
        '
        'SplashForm
        '
        Me.SplashForm.BackColor = System.Drawing.SystemColors.Control
        Me.SplashForm.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SplashForm.Location = New System.Drawing.Point(8, 324)
        Me.SplashForm.Name = "SplashForm"
        Me.SplashForm.Size = New System.Drawing.Size(296, 24)
        Me.SplashForm.TabIndex = 6
        Me.SplashForm.Text = "Show splash screen at startup"
        Me.SplashForm.UseVisualStyleBackColor = False
        Me.SplashForm.Visible = False
        '
        'TabColors
        '
        Me.TabColors.BackColor = System.Drawing.SystemColors.Control
        Me.TabColors.Controls.Add(Me.GroupBox6)
        Me.TabColors.Controls.Add(Me.GroupBox3)
        Me.TabColors.Controls.Add(Me.ColorGroup)
        Me.TabColors.Location = New System.Drawing.Point(4, 22)
        Me.TabColors.Name = "TabColors"
        Me.TabColors.Size = New System.Drawing.Size(328, 422)
        Me.TabColors.TabIndex = 2
        Me.TabColors.Text = "Colors"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.VersionFontSize)
        Me.GroupBox6.Controls.Add(Me.VersionFontName)
        Me.GroupBox6.Controls.Add(Me.ColorVersionFont)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.ColorVersionBG)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 256)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(312, 115)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Bible Version"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(209, 68)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 16)
        Me.Label27.TabIndex = 12
        Me.Label27.Text = "Size"
        '
        'Label29
        '
        Me.Label29.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label29.Location = New System.Drawing.Point(17, 68)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(176, 16)
        Me.Label29.TabIndex = 11
        Me.Label29.Text = "Bible Version Font Name"
        '
        'VersionFontSize
        '
        Me.VersionFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.VersionFontSize.Location = New System.Drawing.Point(209, 84)
        Me.VersionFontSize.Name = "VersionFontSize"
        Me.VersionFontSize.Size = New System.Drawing.Size(48, 21)
        Me.VersionFontSize.TabIndex = 10
        '
        'VersionFontName
        '
        Me.VersionFontName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.VersionFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.VersionFontName.IntegralHeight = False
        Me.VersionFontName.ItemHeight = 18
        Me.VersionFontName.Location = New System.Drawing.Point(17, 84)
        Me.VersionFontName.Name = "VersionFontName"
        Me.VersionFontName.Size = New System.Drawing.Size(176, 24)
        Me.VersionFontName.TabIndex = 9
        '
        'ColorVersionFont
        '
        Me.ColorVersionFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorVersionFont.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorVersionFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorVersionFont.Location = New System.Drawing.Point(16, 44)
        Me.ColorVersionFont.Name = "ColorVersionFont"
        Me.ColorVersionFont.Size = New System.Drawing.Size(40, 16)
        Me.ColorVersionFont.TabIndex = 8
        '
        'Label25
        '
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label25.Location = New System.Drawing.Point(64, 46)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(224, 16)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "Font Color"
        '
        'ColorVersionBG
        '
        Me.ColorVersionBG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorVersionBG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorVersionBG.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorVersionBG.Location = New System.Drawing.Point(16, 20)
        Me.ColorVersionBG.Name = "ColorVersionBG"
        Me.ColorVersionBG.Size = New System.Drawing.Size(40, 16)
        Me.ColorVersionBG.TabIndex = 6
        '
        'Label26
        '
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label26.Location = New System.Drawing.Point(64, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(224, 16)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Background Color"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DefaultHighlight)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 182)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(312, 68)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Highlighting"
        '
        'DefaultHighlight
        '
        Me.DefaultHighlight.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.DefaultHighlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DefaultHighlight.DropDownWidth = 70
        Me.DefaultHighlight.ItemHeight = 16
        Me.DefaultHighlight.Items.AddRange(New Object() {"Yellow", "Green", "Pink", "Blue", "Tan", "None"})
        Me.DefaultHighlight.Location = New System.Drawing.Point(16, 37)
        Me.DefaultHighlight.MaxDropDownItems = 5
        Me.DefaultHighlight.Name = "DefaultHighlight"
        Me.DefaultHighlight.Size = New System.Drawing.Size(96, 22)
        Me.DefaultHighlight.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label13.Location = New System.Drawing.Point(16, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(248, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Active Highlight Color"
        '
        'ColorGroup
        '
        Me.ColorGroup.Controls.Add(Me.Label10)
        Me.ColorGroup.Controls.Add(Me.ColorWordsChrist)
        Me.ColorGroup.Controls.Add(Me.Label4)
        Me.ColorGroup.Controls.Add(Me.Label7)
        Me.ColorGroup.Controls.Add(Me.Label8)
        Me.ColorGroup.Controls.Add(Me.ColorBkSearch)
        Me.ColorGroup.Controls.Add(Me.ColorBkText)
        Me.ColorGroup.Controls.Add(Me.ColorBkTree)
        Me.ColorGroup.Controls.Add(Me.ColorText)
        Me.ColorGroup.Controls.Add(Me.ColorFont)
        Me.ColorGroup.Controls.Add(Me.ColorReferenceX)
        Me.ColorGroup.Controls.Add(Me.Label9)
        Me.ColorGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorGroup.Location = New System.Drawing.Point(8, 8)
        Me.ColorGroup.Name = "ColorGroup"
        Me.ColorGroup.Size = New System.Drawing.Size(312, 168)
        Me.ColorGroup.TabIndex = 1
        Me.ColorGroup.TabStop = False
        Me.ColorGroup.Text = "Color Options"
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label10.Location = New System.Drawing.Point(64, 146)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(224, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Words of Christ (when available)"
        '
        'ColorWordsChrist
        '
        Me.ColorWordsChrist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorWordsChrist.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorWordsChrist.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorWordsChrist.Location = New System.Drawing.Point(16, 144)
        Me.ColorWordsChrist.Name = "ColorWordsChrist"
        Me.ColorWordsChrist.Size = New System.Drawing.Size(40, 16)
        Me.ColorWordsChrist.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(64, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(224, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Search Results Background Color"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(64, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(224, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Bible Text Background Color"
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Location = New System.Drawing.Point(64, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(224, 16)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Bible List Background Color"
        '
        'ColorBkSearch
        '
        Me.ColorBkSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorBkSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorBkSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorBkSearch.Location = New System.Drawing.Point(16, 120)
        Me.ColorBkSearch.Name = "ColorBkSearch"
        Me.ColorBkSearch.Size = New System.Drawing.Size(40, 16)
        Me.ColorBkSearch.TabIndex = 7
        '
        'ColorBkText
        '
        Me.ColorBkText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorBkText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorBkText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorBkText.Location = New System.Drawing.Point(16, 96)
        Me.ColorBkText.Name = "ColorBkText"
        Me.ColorBkText.Size = New System.Drawing.Size(40, 16)
        Me.ColorBkText.TabIndex = 6
        '
        'ColorBkTree
        '
        Me.ColorBkTree.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorBkTree.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorBkTree.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorBkTree.Location = New System.Drawing.Point(16, 72)
        Me.ColorBkTree.Name = "ColorBkTree"
        Me.ColorBkTree.Size = New System.Drawing.Size(40, 16)
        Me.ColorBkTree.TabIndex = 5
        '
        'ColorText
        '
        Me.ColorText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorText.Location = New System.Drawing.Point(16, 48)
        Me.ColorText.Name = "ColorText"
        Me.ColorText.Size = New System.Drawing.Size(40, 16)
        Me.ColorText.TabIndex = 4
        '
        'ColorFont
        '
        Me.ColorFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorFont.Location = New System.Drawing.Point(64, 50)
        Me.ColorFont.Name = "ColorFont"
        Me.ColorFont.Size = New System.Drawing.Size(224, 16)
        Me.ColorFont.TabIndex = 3
        Me.ColorFont.Text = "Scripture Text Color"
        '
        'ColorReferenceX
        '
        Me.ColorReferenceX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorReferenceX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorReferenceX.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorReferenceX.Location = New System.Drawing.Point(16, 24)
        Me.ColorReferenceX.Name = "ColorReferenceX"
        Me.ColorReferenceX.Size = New System.Drawing.Size(40, 16)
        Me.ColorReferenceX.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(64, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(224, 16)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Scripture Reference Color"
        '
        'TabNotes
        '
        Me.TabNotes.BackColor = System.Drawing.SystemColors.Control
        Me.TabNotes.Controls.Add(Me.Button3)
        Me.TabNotes.Controls.Add(Me.TextBox1)
        Me.TabNotes.Controls.Add(Me.CheckBox2)
        Me.TabNotes.Controls.Add(Me.NoteGroup)
        Me.TabNotes.Controls.Add(Me.NotesTypeBox)
        Me.TabNotes.Controls.Add(Me.Label1)
        Me.TabNotes.Location = New System.Drawing.Point(4, 40)
        Me.TabNotes.Name = "TabNotes"
        Me.TabNotes.Size = New System.Drawing.Size(328, 404)
        Me.TabNotes.TabIndex = 1
        Me.TabNotes.Text = "Documents"
        '
        'NoteGroup
        '
        Me.NoteGroup.Controls.Add(Me.FontColorBoxN)
        Me.NoteGroup.Controls.Add(Me.Button2)
        Me.NoteGroup.Controls.Add(Me.chkPinNotes)
        Me.NoteGroup.Controls.Add(Me.Label3)
        Me.NoteGroup.Controls.Add(Me.FontSizeBoxN)
        Me.NoteGroup.Controls.Add(Me.FontFaceBoxN)
        Me.NoteGroup.Controls.Add(Me.ColorReference)
        Me.NoteGroup.Controls.Add(Me.Label2)
        Me.NoteGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.NoteGroup.Location = New System.Drawing.Point(8, 56)
        Me.NoteGroup.Name = "NoteGroup"
        Me.NoteGroup.Size = New System.Drawing.Size(312, 169)
        Me.NoteGroup.TabIndex = 0
        Me.NoteGroup.TabStop = False
        Me.NoteGroup.Text = "Options"
        '
        'FontColorBoxN
        '
        Me.FontColorBoxN.BackColor = System.Drawing.Color.White
        Me.FontColorBoxN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FontColorBoxN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FontColorBoxN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FontColorBoxN.Location = New System.Drawing.Point(259, 72)
        Me.FontColorBoxN.Name = "FontColorBoxN"
        Me.FontColorBoxN.Size = New System.Drawing.Size(40, 21)
        Me.FontColorBoxN.TabIndex = 10
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(12, 132)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(285, 23)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Reset all these notes to default font face and size"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chkPinNotes
        '
        Me.chkPinNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPinNotes.Location = New System.Drawing.Point(16, 102)
        Me.chkPinNotes.Name = "chkPinNotes"
        Me.chkPinNotes.Size = New System.Drawing.Size(290, 17)
        Me.chkPinNotes.TabIndex = 8
        Me.chkPinNotes.Text = "Keep this notes window on top"
        Me.chkPinNotes.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Font Face, Size, and Color"
        '
        'FontSizeBoxN
        '
        Me.FontSizeBoxN.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.FontSizeBoxN.Location = New System.Drawing.Point(200, 72)
        Me.FontSizeBoxN.Name = "FontSizeBoxN"
        Me.FontSizeBoxN.Size = New System.Drawing.Size(48, 21)
        Me.FontSizeBoxN.TabIndex = 6
        '
        'FontFaceBoxN
        '
        Me.FontFaceBoxN.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.FontFaceBoxN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FontFaceBoxN.IntegralHeight = False
        Me.FontFaceBoxN.ItemHeight = 18
        Me.FontFaceBoxN.Location = New System.Drawing.Point(16, 72)
        Me.FontFaceBoxN.Name = "FontFaceBoxN"
        Me.FontFaceBoxN.Size = New System.Drawing.Size(176, 24)
        Me.FontFaceBoxN.TabIndex = 5
        '
        'ColorReference
        '
        Me.ColorReference.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorReference.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorReference.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorReference.Location = New System.Drawing.Point(12, 24)
        Me.ColorReference.Name = "ColorReference"
        Me.ColorReference.Size = New System.Drawing.Size(40, 16)
        Me.ColorReference.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(60, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Text area background color"
        '
        'NotesTypeBox
        '
        Me.NotesTypeBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NotesTypeBox.ItemHeight = 13
        Me.NotesTypeBox.Items.AddRange(New Object() {"Documents", "Scripture Notes", "Daily Journal Notes"})
        Me.NotesTypeBox.Location = New System.Drawing.Point(8, 24)
        Me.NotesTypeBox.Name = "NotesTypeBox"
        Me.NotesTypeBox.Size = New System.Drawing.Size(168, 21)
        Me.NotesTypeBox.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Type of Document"
        '
        'TabSearch
        '
        Me.TabSearch.BackColor = System.Drawing.SystemColors.Control
        Me.TabSearch.Controls.Add(Me.ColorHighlight)
        Me.TabSearch.Controls.Add(Me.Label28)
        Me.TabSearch.Controls.Add(Me.chkHighlight)
        Me.TabSearch.Controls.Add(Me.chkScrollToTop)
        Me.TabSearch.Controls.Add(Me.Label21)
        Me.TabSearch.Controls.Add(Me.cbSearchBoxSize)
        Me.TabSearch.Controls.Add(Me.GroupBox5)
        Me.TabSearch.Controls.Add(Me.DoStartupSearch)
        Me.TabSearch.Controls.Add(Me.GroupBox4)
        Me.TabSearch.Controls.Add(Me.ToolTipsCheck)
        Me.TabSearch.Controls.Add(Me.ExtraLineCheck)
        Me.TabSearch.Location = New System.Drawing.Point(4, 22)
        Me.TabSearch.Name = "TabSearch"
        Me.TabSearch.Size = New System.Drawing.Size(328, 422)
        Me.TabSearch.TabIndex = 3
        Me.TabSearch.Text = "Search"
        '
        'ColorHighlight
        '
        Me.ColorHighlight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorHighlight.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorHighlight.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColorHighlight.Location = New System.Drawing.Point(16, 353)
        Me.ColorHighlight.Name = "ColorHighlight"
        Me.ColorHighlight.Size = New System.Drawing.Size(40, 16)
        Me.ColorHighlight.TabIndex = 17
        '
        'Label28
        '
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label28.Location = New System.Drawing.Point(64, 355)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(224, 16)
        Me.Label28.TabIndex = 16
        Me.Label28.Text = "Keyword highlight color"
        '
        'chkHighlight
        '
        Me.chkHighlight.BackColor = System.Drawing.SystemColors.Control
        Me.chkHighlight.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHighlight.Location = New System.Drawing.Point(16, 323)
        Me.chkHighlight.Name = "chkHighlight"
        Me.chkHighlight.Size = New System.Drawing.Size(288, 24)
        Me.chkHighlight.TabIndex = 15
        Me.chkHighlight.Text = "Highlight the words you searched within the text"
        Me.chkHighlight.UseVisualStyleBackColor = False
        '
        'chkScrollToTop
        '
        Me.chkScrollToTop.BackColor = System.Drawing.SystemColors.Control
        Me.chkScrollToTop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkScrollToTop.Location = New System.Drawing.Point(16, 299)
        Me.chkScrollToTop.Name = "chkScrollToTop"
        Me.chkScrollToTop.Size = New System.Drawing.Size(288, 24)
        Me.chkScrollToTop.TabIndex = 14
        Me.chkScrollToTop.Text = "When highlighting selected Scripture, scroll to the top"
        Me.chkScrollToTop.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label21.Location = New System.Drawing.Point(13, 162)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(251, 18)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "Search Box / Copy Passage Box Font Size:"
        '
        'cbSearchBoxSize
        '
        Me.cbSearchBoxSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbSearchBoxSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbSearchBoxSize.Location = New System.Drawing.Point(269, 159)
        Me.cbSearchBoxSize.Name = "cbSearchBoxSize"
        Me.cbSearchBoxSize.Size = New System.Drawing.Size(48, 21)
        Me.cbSearchBoxSize.TabIndex = 12
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PrintFontName)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.PrintFontSize)
        Me.GroupBox5.Controls.Add(Me.CBPrintLines)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(8, 196)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(312, 97)
        Me.GroupBox5.TabIndex = 11
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Printing Results"
        '
        'PrintFontName
        '
        Me.PrintFontName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.PrintFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PrintFontName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PrintFontName.IntegralHeight = False
        Me.PrintFontName.ItemHeight = 18
        Me.PrintFontName.Location = New System.Drawing.Point(16, 34)
        Me.PrintFontName.Name = "PrintFontName"
        Me.PrintFontName.Size = New System.Drawing.Size(176, 24)
        Me.PrintFontName.TabIndex = 5
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(208, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 16)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Size"
        '
        'Label17
        '
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label17.Location = New System.Drawing.Point(16, 18)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "Font Name"
        '
        'PrintFontSize
        '
        Me.PrintFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PrintFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.PrintFontSize.Location = New System.Drawing.Point(208, 34)
        Me.PrintFontSize.Name = "PrintFontSize"
        Me.PrintFontSize.Size = New System.Drawing.Size(48, 21)
        Me.PrintFontSize.TabIndex = 0
        '
        'CBPrintLines
        '
        Me.CBPrintLines.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CBPrintLines.Items.AddRange(New Object() {"0", "1", "2"})
        Me.CBPrintLines.Location = New System.Drawing.Point(152, 68)
        Me.CBPrintLines.Name = "CBPrintLines"
        Me.CBPrintLines.Size = New System.Drawing.Size(48, 21)
        Me.CBPrintLines.TabIndex = 12
        '
        'Label18
        '
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label18.Location = New System.Drawing.Point(16, 68)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(136, 16)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "Lines between each verse:"
        '
        'DoStartupSearch
        '
        Me.DoStartupSearch.BackColor = System.Drawing.SystemColors.Control
        Me.DoStartupSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DoStartupSearch.Location = New System.Drawing.Point(16, 130)
        Me.DoStartupSearch.Name = "DoStartupSearch"
        Me.DoStartupSearch.Size = New System.Drawing.Size(288, 24)
        Me.DoStartupSearch.TabIndex = 10
        Me.DoStartupSearch.Text = "Perform previous search on startup"
        Me.DoStartupSearch.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.SearchFontName)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.SearchFontSize)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(312, 68)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Search Results Font Selection"
        '
        'SearchFontName
        '
        Me.SearchFontName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.SearchFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SearchFontName.IntegralHeight = False
        Me.SearchFontName.ItemHeight = 18
        Me.SearchFontName.Location = New System.Drawing.Point(16, 33)
        Me.SearchFontName.Name = "SearchFontName"
        Me.SearchFontName.Size = New System.Drawing.Size(176, 24)
        Me.SearchFontName.TabIndex = 5
        '
        'Label14
        '
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label14.Location = New System.Drawing.Point(208, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 16)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Size"
        '
        'Label15
        '
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label15.Location = New System.Drawing.Point(16, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 16)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Font Name"
        '
        'SearchFontSize
        '
        Me.SearchFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SearchFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.SearchFontSize.Location = New System.Drawing.Point(208, 33)
        Me.SearchFontSize.Name = "SearchFontSize"
        Me.SearchFontSize.Size = New System.Drawing.Size(48, 21)
        Me.SearchFontSize.TabIndex = 0
        '
        'ToolTipsCheck
        '
        Me.ToolTipsCheck.BackColor = System.Drawing.SystemColors.Control
        Me.ToolTipsCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ToolTipsCheck.Location = New System.Drawing.Point(16, 106)
        Me.ToolTipsCheck.Name = "ToolTipsCheck"
        Me.ToolTipsCheck.Size = New System.Drawing.Size(288, 24)
        Me.ToolTipsCheck.TabIndex = 3
        Me.ToolTipsCheck.Text = "Show Tool Tips in Search Results"
        Me.ToolTipsCheck.UseVisualStyleBackColor = False
        '
        'ExtraLineCheck
        '
        Me.ExtraLineCheck.BackColor = System.Drawing.SystemColors.Control
        Me.ExtraLineCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ExtraLineCheck.Location = New System.Drawing.Point(16, 82)
        Me.ExtraLineCheck.Name = "ExtraLineCheck"
        Me.ExtraLineCheck.Size = New System.Drawing.Size(288, 24)
        Me.ExtraLineCheck.TabIndex = 2
        Me.ExtraLineCheck.Text = "Put an extra line between each search result"
        Me.ExtraLineCheck.UseVisualStyleBackColor = False
        '
        'TabAlert
        '
        Me.TabAlert.BackColor = System.Drawing.SystemColors.Control
        Me.TabAlert.Controls.Add(Me.AlertNew)
        Me.TabAlert.Controls.Add(Me.AlertDaily)
        Me.TabAlert.Controls.Add(Me.AlertAlways)
        Me.TabAlert.Controls.Add(Me.AlertWeekly)
        Me.TabAlert.Controls.Add(Me.GetFeedCheck)
        Me.TabAlert.Location = New System.Drawing.Point(4, 22)
        Me.TabAlert.Name = "TabAlert"
        Me.TabAlert.Size = New System.Drawing.Size(328, 422)
        Me.TabAlert.TabIndex = 5
        Me.TabAlert.Text = "RSS Feeds"
        '
        'AlertNew
        '
        Me.AlertNew.Enabled = False
        Me.AlertNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AlertNew.Location = New System.Drawing.Point(32, 32)
        Me.AlertNew.Name = "AlertNew"
        Me.AlertNew.Size = New System.Drawing.Size(272, 24)
        Me.AlertNew.TabIndex = 14
        Me.AlertNew.Text = "When new items are posted"
        '
        'AlertDaily
        '
        Me.AlertDaily.Enabled = False
        Me.AlertDaily.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AlertDaily.Location = New System.Drawing.Point(32, 80)
        Me.AlertDaily.Name = "AlertDaily"
        Me.AlertDaily.Size = New System.Drawing.Size(272, 24)
        Me.AlertDaily.TabIndex = 13
        Me.AlertDaily.Text = "Show only once per day"
        '
        'AlertAlways
        '
        Me.AlertAlways.Enabled = False
        Me.AlertAlways.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AlertAlways.Location = New System.Drawing.Point(32, 56)
        Me.AlertAlways.Name = "AlertAlways"
        Me.AlertAlways.Size = New System.Drawing.Size(272, 24)
        Me.AlertAlways.TabIndex = 12
        Me.AlertAlways.Text = "Every time on startup"
        '
        'AlertWeekly
        '
        Me.AlertWeekly.Enabled = False
        Me.AlertWeekly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AlertWeekly.Location = New System.Drawing.Point(32, 104)
        Me.AlertWeekly.Name = "AlertWeekly"
        Me.AlertWeekly.Size = New System.Drawing.Size(272, 24)
        Me.AlertWeekly.TabIndex = 11
        Me.AlertWeekly.Text = "Show only once per week"
        '
        'GetFeedCheck
        '
        Me.GetFeedCheck.BackColor = System.Drawing.SystemColors.Control
        Me.GetFeedCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GetFeedCheck.Location = New System.Drawing.Point(8, 8)
        Me.GetFeedCheck.Name = "GetFeedCheck"
        Me.GetFeedCheck.Size = New System.Drawing.Size(296, 24)
        Me.GetFeedCheck.TabIndex = 10
        Me.GetFeedCheck.Text = "Show RSS Feeds when LordeLor starts"
        Me.GetFeedCheck.UseVisualStyleBackColor = False
        '
        'TabCopy
        '
        Me.TabCopy.BackColor = System.Drawing.SystemColors.Control
        Me.TabCopy.Controls.Add(Me.GroupBox2)
        Me.TabCopy.Controls.Add(Me.RadioUpper)
        Me.TabCopy.Controls.Add(Me.RadioLower)
        Me.TabCopy.Controls.Add(Me.DefaultVersion)
        Me.TabCopy.Controls.Add(Me.Label11)
        Me.TabCopy.Controls.Add(Me.IgnoreDefault)
        Me.TabCopy.Controls.Add(Me.ShowVersion)
        Me.TabCopy.Location = New System.Drawing.Point(4, 40)
        Me.TabCopy.Name = "TabCopy"
        Me.TabCopy.Size = New System.Drawing.Size(328, 404)
        Me.TabCopy.TabIndex = 4
        Me.TabCopy.Text = "Copy Passage"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioParenRef)
        Me.GroupBox2.Controls.Add(Me.RadioParenVersion)
        Me.GroupBox2.Controls.Add(Me.RadioParenAll)
        Me.GroupBox2.Controls.Add(Me.RadioParenNone)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 128)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Use of Parenthesis"
        '
        'RadioParenRef
        '
        Me.RadioParenRef.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioParenRef.Location = New System.Drawing.Point(8, 96)
        Me.RadioParenRef.Name = "RadioParenRef"
        Me.RadioParenRef.Size = New System.Drawing.Size(280, 24)
        Me.RadioParenRef.TabIndex = 9
        Me.RadioParenRef.Text = "Put parenthesis only around reference"
        '
        'RadioParenVersion
        '
        Me.RadioParenVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioParenVersion.Location = New System.Drawing.Point(8, 72)
        Me.RadioParenVersion.Name = "RadioParenVersion"
        Me.RadioParenVersion.Size = New System.Drawing.Size(280, 24)
        Me.RadioParenVersion.TabIndex = 8
        Me.RadioParenVersion.Text = "Put parenthesis only around Bible version"
        '
        'RadioParenAll
        '
        Me.RadioParenAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioParenAll.Location = New System.Drawing.Point(8, 48)
        Me.RadioParenAll.Name = "RadioParenAll"
        Me.RadioParenAll.Size = New System.Drawing.Size(280, 24)
        Me.RadioParenAll.TabIndex = 7
        Me.RadioParenAll.Text = "Put parenthesis around entire reference"
        '
        'RadioParenNone
        '
        Me.RadioParenNone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioParenNone.Location = New System.Drawing.Point(8, 24)
        Me.RadioParenNone.Name = "RadioParenNone"
        Me.RadioParenNone.Size = New System.Drawing.Size(280, 24)
        Me.RadioParenNone.TabIndex = 6
        Me.RadioParenNone.Text = "Do not use parenthesis around the reference"
        '
        'RadioUpper
        '
        Me.RadioUpper.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioUpper.Location = New System.Drawing.Point(40, 96)
        Me.RadioUpper.Name = "RadioUpper"
        Me.RadioUpper.Size = New System.Drawing.Size(128, 16)
        Me.RadioUpper.TabIndex = 5
        Me.RadioUpper.Text = "Upper case"
        '
        'RadioLower
        '
        Me.RadioLower.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioLower.Location = New System.Drawing.Point(40, 72)
        Me.RadioLower.Name = "RadioLower"
        Me.RadioLower.Size = New System.Drawing.Size(128, 16)
        Me.RadioLower.TabIndex = 4
        Me.RadioLower.Text = "Lower case"
        '
        'DefaultVersion
        '
        Me.DefaultVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DefaultVersion.Location = New System.Drawing.Point(128, 16)
        Me.DefaultVersion.Name = "DefaultVersion"
        Me.DefaultVersion.Size = New System.Drawing.Size(64, 21)
        Me.DefaultVersion.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label11.Location = New System.Drawing.Point(16, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Default Bible Version:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IgnoreDefault
        '
        Me.IgnoreDefault.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.IgnoreDefault.Location = New System.Drawing.Point(40, 120)
        Me.IgnoreDefault.Name = "IgnoreDefault"
        Me.IgnoreDefault.Size = New System.Drawing.Size(232, 24)
        Me.IgnoreDefault.TabIndex = 1
        Me.IgnoreDefault.Text = "Do not show version if copying from default"
        Me.IgnoreDefault.UseVisualStyleBackColor = False
        '
        'ShowVersion
        '
        Me.ShowVersion.BackColor = System.Drawing.SystemColors.Control
        Me.ShowVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ShowVersion.Location = New System.Drawing.Point(16, 48)
        Me.ShowVersion.Name = "ShowVersion"
        Me.ShowVersion.Size = New System.Drawing.Size(280, 24)
        Me.ShowVersion.TabIndex = 0
        Me.ShowVersion.Text = "Show Bible version next to reference"
        Me.ShowVersion.UseVisualStyleBackColor = False
        '
        'TabAudio
        '
        Me.TabAudio.BackColor = System.Drawing.SystemColors.Control
        Me.TabAudio.Controls.Add(Me.Label19)
        Me.TabAudio.Controls.Add(Me.txtAudio1)
        Me.TabAudio.Controls.Add(Me.Label20)
        Me.TabAudio.Controls.Add(Me.Button1)
        Me.TabAudio.Controls.Add(Me.chkAudio1)
        Me.TabAudio.Location = New System.Drawing.Point(4, 40)
        Me.TabAudio.Name = "TabAudio"
        Me.TabAudio.Size = New System.Drawing.Size(328, 404)
        Me.TabAudio.TabIndex = 6
        Me.TabAudio.Text = "Audio"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Enabled = False
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label19.Location = New System.Drawing.Point(40, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(51, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Location:"
        '
        'txtAudio1
        '
        Me.txtAudio1.Enabled = False
        Me.txtAudio1.Location = New System.Drawing.Point(40, 80)
        Me.txtAudio1.Name = "txtAudio1"
        Me.txtAudio1.Size = New System.Drawing.Size(200, 21)
        Me.txtAudio1.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(56, 34)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(224, 28)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "The Listener's Bible™ is a product of FPA. For more information, visit www.listen" & _
            "ersbible.com."
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(240, 79)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Browse..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chkAudio1
        '
        Me.chkAudio1.AutoSize = True
        Me.chkAudio1.BackColor = System.Drawing.SystemColors.Control
        Me.chkAudio1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAudio1.Location = New System.Drawing.Point(16, 16)
        Me.chkAudio1.Name = "chkAudio1"
        Me.chkAudio1.Size = New System.Drawing.Size(225, 18)
        Me.chkAudio1.TabIndex = 0
        Me.chkAudio1.Text = "The Listener's Bible™ (MP3 Version only)"
        Me.chkAudio1.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBox2.Location = New System.Drawing.Point(11, 244)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(228, 18)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Enable option to open Documents in Jotx"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(27, 268)
        Me.TextBox1.MaxLength = 512
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(190, 21)
        Me.TextBox1.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(223, 267)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(91, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Locate Jotx..."
        Me.Button3.UseVisualStyleBackColor = True
        '
        'OptionsForm
        '
        Me.AcceptButton = Me.btnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(585, 497)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsForm"
        Me.ShowInTaskbar = False
        Me.Text = "LordeLor Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.DisplayGroup.ResumeLayout(False)
        Me.DisplayGroup.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        CType(Me.PaddingUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabColors.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ColorGroup.ResumeLayout(False)
        Me.TabNotes.ResumeLayout(False)
        Me.TabNotes.PerformLayout()
        Me.NoteGroup.ResumeLayout(False)
        Me.TabSearch.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabAlert.ResumeLayout(False)
        Me.TabCopy.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabAudio.ResumeLayout(False)
        Me.TabAudio.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
