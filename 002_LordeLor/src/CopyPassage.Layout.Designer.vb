Partial Class CopyPassage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyPassage))
        Me.CopyBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CopyFormat = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BibleVersion = New System.Windows.Forms.ComboBox()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.VerseNumbers = New System.Windows.Forms.CheckBox()
        Me.AbbrBookNames = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.SearchBox = New Keyoti.RapidSpell.AYTTextBox()
        Me.SearchResults = New System.Windows.Forms.ListBox()
        Me.PrintContext = New System.Windows.Forms.ContextMenu()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem33 = New System.Windows.Forms.MenuItem()
        Me.CopyGroup = New System.Windows.Forms.GroupBox()
        Me.ParaRefAbove = New System.Windows.Forms.CheckBox()
        Me.ParaRefAtEnd = New System.Windows.Forms.CheckBox()
        Me.SepLineNum = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SearchPanel = New System.Windows.Forms.Panel()
        Me.BibleGroup = New System.Windows.Forms.GroupBox()
        Me.SearchGroup = New System.Windows.Forms.GroupBox()
        Me.TransitionVersion = New System.Windows.Forms.ComboBox()
        Me.TransitionOption = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SearchWhat = New System.Windows.Forms.ComboBox()
        Me.ReferenceAtEnd = New System.Windows.Forms.CheckBox()
        Me.SearchType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.BibleTree = New System.Windows.Forms.TreeView()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.BibleContext = New System.Windows.Forms.ContextMenu()
        Me.HLMenuDefault = New System.Windows.Forms.MenuItem()
        Me.MenuItem35 = New System.Windows.Forms.MenuItem()
        Me.MenuItemCopyVerse = New System.Windows.Forms.MenuItem()
        Me.MenuItem36 = New System.Windows.Forms.MenuItem()
        Me.MenuItemCopySel = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.HLMenuYellow = New System.Windows.Forms.MenuItem()
        Me.HLMenuGreen = New System.Windows.Forms.MenuItem()
        Me.HLMenuPink = New System.Windows.Forms.MenuItem()
        Me.HLMenuBlue = New System.Windows.Forms.MenuItem()
        Me.HLMenuTan = New System.Windows.Forms.MenuItem()
        Me.HLMenuNone = New System.Windows.Forms.MenuItem()
        Me.MenuItemCompare = New System.Windows.Forms.MenuItem()
        Me.MICommentaries = New System.Windows.Forms.MenuItem()
        Me.MIOverlay = New System.Windows.Forms.MenuItem()
        Me.MenuItem45 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.miAddToNotes = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItemNotes = New System.Windows.Forms.MenuItem()
        Me.MIAddBookmark = New System.Windows.Forms.MenuItem()
        Me.MIActiveStudy = New System.Windows.Forms.MenuItem()
        Me.MenuItem61 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItemPrintVerse = New System.Windows.Forms.MenuItem()
        Me.MenuItemPrintSel = New System.Windows.Forms.MenuItem()
        Me.MenuItemPrintCh = New System.Windows.Forms.MenuItem()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MMBackup = New System.Windows.Forms.MenuItem()
        Me.MMRestore = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MMFileExit = New System.Windows.Forms.MenuItem()
        Me.MenuItem63 = New System.Windows.Forms.MenuItem()
        Me.MenuItemFilePrintVerse = New System.Windows.Forms.MenuItem()
        Me.MenuItemFilePrintSel = New System.Windows.Forms.MenuItem()
        Me.MenuItemFilePrintChap = New System.Windows.Forms.MenuItem()
        Me.MenuItem54 = New System.Windows.Forms.MenuItem()
        Me.MenuItem55 = New System.Windows.Forms.MenuItem()
        Me.MenuItem34 = New System.Windows.Forms.MenuItem()
        Me.MMViewBibles = New System.Windows.Forms.MenuItem()
        Me.MMViewBooks = New System.Windows.Forms.MenuItem()
        Me.MMViewCommentaries = New System.Windows.Forms.MenuItem()
        Me.MenuItem52 = New System.Windows.Forms.MenuItem()
        Me.MenuItem53 = New System.Windows.Forms.MenuItem()
        Me.MIBookmarks = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuItem31 = New System.Windows.Forms.MenuItem()
        Me.MenuItem32 = New System.Windows.Forms.MenuItem()
        Me.MIAudio = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.MenuItem38 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.BrowseNotes = New System.Windows.Forms.MenuItem()
        Me.MenuItem64 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MIPersonal = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MIPCR = New System.Windows.Forms.MenuItem()
        Me.MenuItem60 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem44 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem56 = New System.Windows.Forms.MenuItem()
        Me.MenuItem58 = New System.Windows.Forms.MenuItem()
        Me.MenuItem59 = New System.Windows.Forms.MenuItem()
        Me.MenuItem42 = New System.Windows.Forms.MenuItem()
        Me.MenuItem48 = New System.Windows.Forms.MenuItem()
        Me.MenuItem50 = New System.Windows.Forms.MenuItem()
        Me.MenuItem51 = New System.Windows.Forms.MenuItem()
        Me.MenuItem47 = New System.Windows.Forms.MenuItem()
        Me.MMOptions = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MMWelcome = New System.Windows.Forms.MenuItem()
        Me.MMFreeBook = New System.Windows.Forms.MenuItem()
        Me.MenuItem66 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.PrintDlg = New System.Windows.Forms.PrintDialog()
        Me.PrintRich = New System.Drawing.Printing.PrintDocument()
        Me.PrintSpecial = New System.Drawing.Printing.PrintDocument()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BibleDescription = New System.Windows.Forms.Label()
        Me.SearchToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BookContext = New System.Windows.Forms.ContextMenu()
        Me.HLMenuDefault1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.MenuItem43 = New System.Windows.Forms.MenuItem()
        Me.MenuItem46 = New System.Windows.Forms.MenuItem()
        Me.MIAddBookmark1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem49 = New System.Windows.Forms.MenuItem()
        Me.HLMenuYellow1 = New System.Windows.Forms.MenuItem()
        Me.HLMenuGreen1 = New System.Windows.Forms.MenuItem()
        Me.HLMenuPink1 = New System.Windows.Forms.MenuItem()
        Me.HLMenuBlue1 = New System.Windows.Forms.MenuItem()
        Me.HLMenuTan1 = New System.Windows.Forms.MenuItem()
        Me.HLMenuNone1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem57 = New System.Windows.Forms.MenuItem()
        Me.MenuItemPrintSel1 = New System.Windows.Forms.MenuItem()
        Me.MenuItemPrintCh1 = New System.Windows.Forms.MenuItem()
        Me.RapidSpell = New Keyoti.RapidSpell.RapidSpellAsYouType(Me.components)
        Me.SysTrayContext = New System.Windows.Forms.ContextMenu()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem41 = New System.Windows.Forms.MenuItem()
        Me.CompareDescription = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BibleText = New LordeLor.RichTextBoxEx()
        Me.tmpBibleText = New LordeLor.RichTextBoxEx()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.CompareText = New LordeLor.RichTextBoxEx()
        Me.PrintTmpText = New System.Drawing.Printing.PrintDocument()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CopyGroup.SuspendLayout()
        Me.SearchPanel.SuspendLayout()
        Me.BibleGroup.SuspendLayout()
        Me.SearchGroup.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'CopyBox
        '
        Me.CopyBox.Location = New System.Drawing.Point(11, 39)
        Me.CopyBox.Name = "CopyBox"
        Me.CopyBox.Size = New System.Drawing.Size(191, 21)
        Me.CopyBox.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Enter a bible verse:"
        '
        'CopyFormat
        '
        Me.CopyFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CopyFormat.Items.AddRange(New Object() {"Paragraph Format", "Reference Format", "Separate Line", "Verse Reference"})
        Me.CopyFormat.Location = New System.Drawing.Point(213, 39)
        Me.CopyFormat.Name = "CopyFormat"
        Me.CopyFormat.Size = New System.Drawing.Size(157, 21)
        Me.CopyFormat.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(202, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Copy/Print Format:"
        '
        'BibleVersion
        '
        Me.BibleVersion.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.BibleVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BibleVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BibleVersion.Location = New System.Drawing.Point(11, 24)
        Me.BibleVersion.Name = "BibleVersion"
        Me.BibleVersion.Size = New System.Drawing.Size(269, 27)
        Me.BibleVersion.TabIndex = 4
        '
        'CopyButton
        '
        Me.CopyButton.Location = New System.Drawing.Point(11, 74)
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(105, 28)
        Me.CopyButton.TabIndex = 6
        Me.CopyButton.Text = "&Copy"
        '
        'VerseNumbers
        '
        Me.VerseNumbers.Enabled = False
        Me.VerseNumbers.Location = New System.Drawing.Point(146, 94)
        Me.VerseNumbers.Name = "VerseNumbers"
        Me.VerseNumbers.Size = New System.Drawing.Size(221, 19)
        Me.VerseNumbers.TabIndex = 8
        Me.VerseNumbers.Text = "Include verse numbers"
        '
        'AbbrBookNames
        '
        Me.AbbrBookNames.Location = New System.Drawing.Point(146, 74)
        Me.AbbrBookNames.Name = "AbbrBookNames"
        Me.AbbrBookNames.Size = New System.Drawing.Size(221, 20)
        Me.AbbrBookNames.TabIndex = 9
        Me.AbbrBookNames.Text = "Abbreviate book names"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(11, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 20)
        Me.Label4.TabIndex = 10
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'SearchButton
        '
        Me.SearchButton.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchButton.ForeColor = System.Drawing.Color.RoyalBlue
        Me.SearchButton.Location = New System.Drawing.Point(241, 147)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(129, 38)
        Me.SearchButton.TabIndex = 14
        Me.SearchButton.Text = "Search"
        '
        'SearchBox
        '
        Me.SearchBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchBox.GetFocusOnContextMenu = False
        Me.SearchBox.Location = New System.Drawing.Point(11, 56)
        Me.SearchBox.Name = "SearchBox"
        Me.SearchBox.ShowCutCopyPasteContextMenu = True
        Me.SearchBox.Size = New System.Drawing.Size(359, 23)
        Me.SearchBox.TabIndex = 12
        Me.SearchBox.UnderlineYOffset = 0
        '
        'SearchResults
        '
        Me.SearchResults.ContextMenu = Me.PrintContext
        Me.SearchResults.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.SearchResults.HorizontalScrollbar = True
        Me.SearchResults.IntegralHeight = False
        Me.SearchResults.Location = New System.Drawing.Point(11, EM_GETFIRSTVISIBLELINE)
        Me.SearchResults.Name = "SearchResults"
        Me.SearchResults.Size = New System.Drawing.Size(359, 262)
        Me.SearchResults.TabIndex = 16
        '
        'PrintContext
        '
        Me.PrintContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem6, Me.MenuItem7, Me.MenuItem33})
        '
        'MenuItem2
        '
        Me.MenuItem2.Enabled = False
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Copy All Results"
        '
        'MenuItem6
        '
        Me.MenuItem6.Enabled = False
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "Print Selected Scripture"
        '
        'MenuItem7
        '
        Me.MenuItem7.Enabled = False
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "Print All Results"
        '
        'MenuItem33
        '
        Me.MenuItem33.Index = 3
        Me.MenuItem33.Text = "Show Scripture in"
        '
        'CopyGroup
        '
        Me.CopyGroup.BackColor = System.Drawing.Color.Transparent
        Me.CopyGroup.Controls.Add(Me.ParaRefAbove)
        Me.CopyGroup.Controls.Add(Me.ParaRefAtEnd)
        Me.CopyGroup.Controls.Add(Me.CopyBox)
        Me.CopyGroup.Controls.Add(Me.Label1)
        Me.CopyGroup.Controls.Add(Me.CopyFormat)
        Me.CopyGroup.Controls.Add(Me.Label2)
        Me.CopyGroup.Controls.Add(Me.CopyButton)
        Me.CopyGroup.Controls.Add(Me.VerseNumbers)
        Me.CopyGroup.Controls.Add(Me.AbbrBookNames)
        Me.CopyGroup.Controls.Add(Me.Label4)
        Me.CopyGroup.Controls.Add(Me.SepLineNum)
        Me.CopyGroup.Controls.Add(Me.Label7)
        Me.CopyGroup.Location = New System.Drawing.Point(11, 78)
        Me.CopyGroup.Name = "CopyGroup"
        Me.CopyGroup.Size = New System.Drawing.Size(381, 158)
        Me.CopyGroup.TabIndex = 20
        Me.CopyGroup.TabStop = False
        Me.CopyGroup.Text = "Copy Passage"
        '
        'ParaRefAbove
        '
        Me.ParaRefAbove.Location = New System.Drawing.Point(146, 113)
        Me.ParaRefAbove.Name = "ParaRefAbove"
        Me.ParaRefAbove.Size = New System.Drawing.Size(221, 19)
        Me.ParaRefAbove.TabIndex = 20
        Me.ParaRefAbove.Text = "Put reference above text"
        '
        'ParaRefAtEnd
        '
        Me.ParaRefAtEnd.Location = New System.Drawing.Point(146, 132)
        Me.ParaRefAtEnd.Name = "ParaRefAtEnd"
        Me.ParaRefAtEnd.Size = New System.Drawing.Size(221, 20)
        Me.ParaRefAtEnd.TabIndex = 19
        Me.ParaRefAtEnd.Text = "Show reference at end"
        '
        'SepLineNum
        '
        Me.SepLineNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SepLineNum.Items.AddRange(New Object() {"0", "1", "2"})
        Me.SepLineNum.Location = New System.Drawing.Point(146, 103)
        Me.SepLineNum.Name = "SepLineNum"
        Me.SepLineNum.Size = New System.Drawing.Size(56, 21)
        Me.SepLineNum.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(213, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 20)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Lines between"
        '
        'SearchPanel
        '
        Me.SearchPanel.BackColor = System.Drawing.SystemColors.Control
        Me.SearchPanel.Controls.Add(Me.CopyGroup)
        Me.SearchPanel.Controls.Add(Me.BibleGroup)
        Me.SearchPanel.Controls.Add(Me.SearchGroup)
        Me.SearchPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.SearchPanel.Location = New System.Drawing.Point(485, 0)
        Me.SearchPanel.Name = "SearchPanel"
        Me.SearchPanel.Size = New System.Drawing.Size(403, 549)
        Me.SearchPanel.TabIndex = 19
        '
        'BibleGroup
        '
        Me.BibleGroup.BackColor = System.Drawing.Color.Transparent
        Me.BibleGroup.Controls.Add(Me.BibleVersion)
        Me.BibleGroup.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BibleGroup.ForeColor = System.Drawing.Color.RoyalBlue
        Me.BibleGroup.Location = New System.Drawing.Point(11, 10)
        Me.BibleGroup.Name = "BibleGroup"
        Me.BibleGroup.Size = New System.Drawing.Size(381, 65)
        Me.BibleGroup.TabIndex = 21
        Me.BibleGroup.TabStop = False
        Me.BibleGroup.Text = "Bible Version"
        '
        'SearchGroup
        '
        Me.SearchGroup.BackColor = System.Drawing.Color.Transparent
        Me.SearchGroup.Controls.Add(Me.TransitionVersion)
        Me.SearchGroup.Controls.Add(Me.TransitionOption)
        Me.SearchGroup.Controls.Add(Me.Button1)
        Me.SearchGroup.Controls.Add(Me.SearchWhat)
        Me.SearchGroup.Controls.Add(Me.ReferenceAtEnd)
        Me.SearchGroup.Controls.Add(Me.SearchType)
        Me.SearchGroup.Controls.Add(Me.SearchButton)
        Me.SearchGroup.Controls.Add(Me.SearchBox)
        Me.SearchGroup.Controls.Add(Me.SearchResults)
        Me.SearchGroup.Controls.Add(Me.Label6)
        Me.SearchGroup.Location = New System.Drawing.Point(11, 243)
        Me.SearchGroup.Name = "SearchGroup"
        Me.SearchGroup.Size = New System.Drawing.Size(381, 469)
        Me.SearchGroup.TabIndex = 19
        Me.SearchGroup.TabStop = False
        Me.SearchGroup.Text = "Search"
        '
        'TransitionVersion
        '
        Me.TransitionVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TransitionVersion.Enabled = False
        Me.TransitionVersion.FormattingEnabled = True
        Me.TransitionVersion.Location = New System.Drawing.Point(193, 119)
        Me.TransitionVersion.Name = "TransitionVersion"
        Me.TransitionVersion.Size = New System.Drawing.Size(174, 21)
        Me.TransitionVersion.TabIndex = 23
        '
        'TransitionOption
        '
        Me.TransitionOption.AutoSize = True
        Me.TransitionOption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TransitionOption.Location = New System.Drawing.Point(11, 121)
        Me.TransitionOption.Name = "TransitionOption"
        Me.TransitionOption.Size = New System.Drawing.Size(108, 18)
        Me.TransitionOption.TabIndex = 22
        Me.TransitionOption.Text = "Transition from:"
        Me.TransitionOption.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(10, 148)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(175, 28)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "Additional Bibles..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SearchWhat
        '
        Me.SearchWhat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SearchWhat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SearchWhat.Items.AddRange(New Object() {"Entire Bible", "Current Book", "New Testament", "Old Testament"})
        Me.SearchWhat.Location = New System.Drawing.Point(193, 90)
        Me.SearchWhat.Name = "SearchWhat"
        Me.SearchWhat.Size = New System.Drawing.Size(174, 21)
        Me.SearchWhat.TabIndex = 19
        '
        'ReferenceAtEnd
        '
        Me.ReferenceAtEnd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ReferenceAtEnd.Location = New System.Drawing.Point(11, 15)
        Me.ReferenceAtEnd.Name = "ReferenceAtEnd"
        Me.ReferenceAtEnd.Size = New System.Drawing.Size(359, 30)
        Me.ReferenceAtEnd.TabIndex = 18
        Me.ReferenceAtEnd.Text = "Show scripture reference at end of verse"
        '
        'SearchType
        '
        Me.SearchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SearchType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SearchType.Items.AddRange(New Object() {"Exact Phrase", "Find All Words", "Find Any Words"})
        Me.SearchType.Location = New System.Drawing.Point(11, 90)
        Me.SearchType.Name = "SearchType"
        Me.SearchType.Size = New System.Drawing.Size(174, 21)
        Me.SearchType.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(11, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(359, 20)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Search Results:"
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(479, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(6, 549)
        Me.Splitter1.TabIndex = 20
        Me.Splitter1.TabStop = False
        '
        'BibleTree
        '
        Me.BibleTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BibleTree.HideSelection = False
        Me.BibleTree.Location = New System.Drawing.Point(0, 27)
        Me.BibleTree.Name = "BibleTree"
        Me.BibleTree.Size = New System.Drawing.Size(190, 522)
        Me.BibleTree.TabIndex = 21
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(190, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(5, 549)
        Me.Splitter2.TabIndex = 22
        Me.Splitter2.TabStop = False
        '
        'BibleContext
        '
        Me.BibleContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HLMenuDefault, Me.MenuItem35, Me.MenuItemCopyVerse, Me.MenuItem36, Me.MenuItemCopySel, Me.MenuItem8, Me.MenuItem10, Me.MenuItemCompare, Me.MICommentaries, Me.MIOverlay, Me.MenuItem45, Me.MenuItem20, Me.miAddToNotes, Me.MenuItem30, Me.MenuItemNotes, Me.MIAddBookmark, Me.MIActiveStudy, Me.MenuItem61, Me.MenuItem4, Me.MenuItem11, Me.MenuItemPrintVerse, Me.MenuItemPrintSel, Me.MenuItemPrintCh})
        '
        'HLMenuDefault
        '
        Me.HLMenuDefault.Index = 0
        Me.HLMenuDefault.OwnerDraw = True
        Me.HLMenuDefault.Text = ""
        Me.HLMenuDefault.Visible = False
        '
        'MenuItem35
        '
        Me.MenuItem35.Index = 1
        Me.MenuItem35.Text = "-"
        Me.MenuItem35.Visible = False
        '
        'MenuItemCopyVerse
        '
        Me.MenuItemCopyVerse.Index = 2
        Me.MenuItemCopyVerse.Text = "&Copy Formatted Verses"
        '
        'MenuItem36
        '
        Me.MenuItem36.Index = 3
        Me.MenuItem36.Text = "Copy &From"
        '
        'MenuItemCopySel
        '
        Me.MenuItemCopySel.Index = 4
        Me.MenuItemCopySel.Text = "Copy &Selected Text"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 5
        Me.MenuItem8.Text = "-"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 6
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HLMenuYellow, Me.HLMenuGreen, Me.HLMenuPink, Me.HLMenuBlue, Me.HLMenuTan, Me.HLMenuNone})
        Me.MenuItem10.Text = "&Highlight"
        '
        'HLMenuYellow
        '
        Me.HLMenuYellow.Index = 0
        Me.HLMenuYellow.OwnerDraw = True
        Me.HLMenuYellow.Text = "Yellow"
        '
        'HLMenuGreen
        '
        Me.HLMenuGreen.Index = 1
        Me.HLMenuGreen.OwnerDraw = True
        Me.HLMenuGreen.Text = "Green"
        '
        'HLMenuPink
        '
        Me.HLMenuPink.Index = 2
        Me.HLMenuPink.OwnerDraw = True
        Me.HLMenuPink.Text = "Pink"
        '
        'HLMenuBlue
        '
        Me.HLMenuBlue.Index = 3
        Me.HLMenuBlue.OwnerDraw = True
        Me.HLMenuBlue.Text = "Blue"
        '
        'HLMenuTan
        '
        Me.HLMenuTan.Index = 4
        Me.HLMenuTan.OwnerDraw = True
        Me.HLMenuTan.Text = "Tan"
        '
        'HLMenuNone
        '
        Me.HLMenuNone.Index = 5
        Me.HLMenuNone.OwnerDraw = True
        Me.HLMenuNone.Text = "(None)"
        '
        'MenuItemCompare
        '
        Me.MenuItemCompare.Index = 7
        Me.MenuItemCompare.Text = "Co&mpare"
        '
        'MICommentaries
        '
        Me.MICommentaries.Index = 8
        Me.MICommentaries.Text = "Commentaries"
        '
        'MIOverlay
        '
        Me.MIOverlay.Index = 9
        Me.MIOverlay.Text = "Show in ActionOverlay"
        '
        'MenuItem45
        '
        Me.MenuItem45.Enabled = False
        Me.MenuItem45.Index = 10
        Me.MenuItem45.Text = "Show in VerseView Gadget"
        Me.MenuItem45.Visible = False
        '
        'MenuItem20
        '
        Me.MenuItem20.Enabled = False
        Me.MenuItem20.Index = 11
        Me.MenuItem20.Text = "Listen to this Chapter"
        Me.MenuItem20.Visible = False
        '
        'miAddToNotes
        '
        Me.miAddToNotes.Enabled = False
        Me.miAddToNotes.Index = 12
        Me.miAddToNotes.Text = "Copy to {}"
        Me.miAddToNotes.Visible = False
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 13
        Me.MenuItem30.Text = "-"
        '
        'MenuItemNotes
        '
        Me.MenuItemNotes.Index = 14
        Me.MenuItemNotes.Text = "&Note..."
        '
        'MIAddBookmark
        '
        Me.MIAddBookmark.Index = 15
        Me.MIAddBookmark.Text = "Add to Bookmarks"
        '
        'MIActiveStudy
        '
        Me.MIActiveStudy.Index = 16
        Me.MIActiveStudy.Text = "Add to Active Document"
        '
        'MenuItem61
        '
        Me.MenuItem61.Index = 17
        Me.MenuItem61.Text = "Add to Active Topic"
        Me.MenuItem61.Visible = False
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 18
        Me.MenuItem4.Text = "Add to Selected Topic"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 19
        Me.MenuItem11.Text = "-"
        '
        'MenuItemPrintVerse
        '
        Me.MenuItemPrintVerse.Index = 20
        Me.MenuItemPrintVerse.Text = "Print Formatted Verses"
        '
        'MenuItemPrintSel
        '
        Me.MenuItemPrintSel.Enabled = False
        Me.MenuItemPrintSel.Index = 21
        Me.MenuItemPrintSel.Text = "Print Selected Text"
        Me.MenuItemPrintSel.Visible = False
        '
        'MenuItemPrintCh
        '
        Me.MenuItemPrintCh.Enabled = False
        Me.MenuItemPrintCh.Index = 22
        Me.MenuItemPrintCh.Text = "Print Chapter"
        Me.MenuItemPrintCh.Visible = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem39, Me.MenuItem63, Me.MenuItem34, Me.MIBookmarks, Me.MIAudio, Me.MenuItem5, Me.MenuItem64, Me.MIPersonal, Me.MenuItem1, Me.MenuItem3, Me.MenuItem21})
        '
        'MenuItem39
        '
        Me.MenuItem39.Index = 0
        Me.MenuItem39.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMBackup, Me.MMRestore, Me.MenuItem9, Me.MMFileExit})
        Me.MenuItem39.Text = "&File"
        '
        'MMBackup
        '
        Me.MMBackup.Index = 0
        Me.MMBackup.Text = "&Backup Data Files"
        '
        'MMRestore
        '
        Me.MMRestore.Index = 1
        Me.MMRestore.Text = "&Restore Data Files"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 2
        Me.MenuItem9.Text = "-"
        '
        'MMFileExit
        '
        Me.MMFileExit.Index = 3
        Me.MMFileExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.MMFileExit.Text = "E&xit"
        '
        'MenuItem63
        '
        Me.MenuItem63.Index = 1
        Me.MenuItem63.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFilePrintVerse, Me.MenuItemFilePrintSel, Me.MenuItemFilePrintChap, Me.MenuItem54, Me.MenuItem55})
        Me.MenuItem63.Text = "&Print"
        '
        'MenuItemFilePrintVerse
        '
        Me.MenuItemFilePrintVerse.Index = 0
        Me.MenuItemFilePrintVerse.Text = "&Print Formatted Verses"
        '
        'MenuItemFilePrintSel
        '
        Me.MenuItemFilePrintSel.Index = 1
        Me.MenuItemFilePrintSel.Text = "Print &Selected Text"
        '
        'MenuItemFilePrintChap
        '
        Me.MenuItemFilePrintChap.Index = 2
        Me.MenuItemFilePrintChap.Text = "Print &Chapter"
        '
        'MenuItem54
        '
        Me.MenuItem54.Index = 3
        Me.MenuItem54.Text = "-"
        '
        'MenuItem55
        '
        Me.MenuItem55.Index = 4
        Me.MenuItem55.Text = "Print &Tasks"
        '
        'MenuItem34
        '
        Me.MenuItem34.Index = 2
        Me.MenuItem34.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMViewBibles, Me.MMViewBooks, Me.MMViewCommentaries, Me.MenuItem52, Me.MenuItem53})
        Me.MenuItem34.Text = "&View"
        '
        'MMViewBibles
        '
        Me.MMViewBibles.Index = 0
        Me.MMViewBibles.Text = "&Bibles"
        '
        'MMViewBooks
        '
        Me.MMViewBooks.Index = 1
        Me.MMViewBooks.Text = "B&ooks"
        '
        'MMViewCommentaries
        '
        Me.MMViewCommentaries.Index = 2
        Me.MMViewCommentaries.Text = "&Commentaries"
        '
        'MenuItem52
        '
        Me.MenuItem52.Index = 3
        Me.MenuItem52.Text = "-"
        '
        'MenuItem53
        '
        Me.MenuItem53.Index = 4
        Me.MenuItem53.Text = "Show Task List"
        '
        'MIBookmarks
        '
        Me.MIBookmarks.Index = 3
        Me.MIBookmarks.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem27, Me.MenuItem28, Me.MenuItem31, Me.MenuItem32})
        Me.MIBookmarks.Text = "&Bookmarks"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 0
        Me.MenuItem27.Text = "Copy All"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 1
        Me.MenuItem28.Text = "Print All"
        '
        'MenuItem31
        '
        Me.MenuItem31.Index = 2
        Me.MenuItem31.Text = "Delete All"
        '
        'MenuItem32
        '
        Me.MenuItem32.Index = 3
        Me.MenuItem32.Text = "-"
        '
        'MIAudio
        '
        Me.MIAudio.Enabled = False
        Me.MIAudio.Index = 4
        Me.MIAudio.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem37, Me.MenuItem38})
        Me.MIAudio.Text = "Audio"
        Me.MIAudio.Visible = False
        '
        'MenuItem37
        '
        Me.MenuItem37.Enabled = False
        Me.MenuItem37.Index = 0
        Me.MenuItem37.Text = "Clear Audiomark"
        '
        'MenuItem38
        '
        Me.MenuItem38.Enabled = False
        Me.MenuItem38.Index = 1
        Me.MenuItem38.Text = "Go to Audiomark"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.BrowseNotes})
        Me.MenuItem5.Text = "&Notes"
        '
        'BrowseNotes
        '
        Me.BrowseNotes.Index = 0
        Me.BrowseNotes.Text = "&Browse Notes..."
        '
        'MenuItem64
        '
        Me.MenuItem64.Index = 6
        Me.MenuItem64.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem12, Me.MenuItem15, Me.MenuItem23})
        Me.MenuItem64.Text = "Documents"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 0
        Me.MenuItem12.Text = "&New Document"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 1
        Me.MenuItem15.Text = "&Browse Documents..."
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 2
        Me.MenuItem23.Text = "&Select Active Document"
        '
        'MIPersonal
        '
        Me.MIPersonal.Index = 7
        Me.MIPersonal.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem16, Me.MIPCR, Me.MenuItem60})
        Me.MIPersonal.Text = "T&opics"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 0
        Me.MenuItem16.Text = "&New Topic"
        '
        'MIPCR
        '
        Me.MIPCR.Index = 1
        Me.MIPCR.Text = "&Browse Topics..."
        '
        'MenuItem60
        '
        Me.MenuItem60.Enabled = False
        Me.MenuItem60.Index = 2
        Me.MenuItem60.Text = "&Select Active Topic"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 8
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem13, Me.MenuItem14})
        Me.MenuItem1.Text = "&Journal"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 0
        Me.MenuItem13.Text = "Daily Journal"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 1
        Me.MenuItem14.Text = "Browse Journals..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 9
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem44, Me.MenuItem56, Me.MenuItem58, Me.MenuItem59, Me.MenuItem42, Me.MenuItem48, Me.MenuItem47, Me.MMOptions})
        Me.MenuItem3.Text = "&Tools"
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 0
        Me.MenuItem44.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem17})
        Me.MenuItem44.Text = "RSS Feeds"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 0
        Me.MenuItem17.Text = "The Discerning Times"
        '
        'MenuItem56
        '
        Me.MenuItem56.Index = 1
        Me.MenuItem56.Text = "Personal Address Book"
        '
        'MenuItem58
        '
        Me.MenuItem58.Index = 2
        Me.MenuItem58.Text = "Date Reminders"
        '
        'MenuItem59
        '
        Me.MenuItem59.Index = 3
        Me.MenuItem59.Text = "Files Attachments"
        '
        'MenuItem42
        '
        Me.MenuItem42.Index = 4
        Me.MenuItem42.Text = "-"
        '
        'MenuItem48
        '
        Me.MenuItem48.Enabled = False
        Me.MenuItem48.Index = 5
        Me.MenuItem48.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem50, Me.MenuItem51})
        Me.MenuItem48.Text = "Extras"
        Me.MenuItem48.Visible = False
        '
        'MenuItem50
        '
        Me.MenuItem50.Index = 0
        Me.MenuItem50.Shortcut = System.Windows.Forms.Shortcut.CtrlW
        Me.MenuItem50.Text = "Copy Entire Current Book"
        '
        'MenuItem51
        '
        Me.MenuItem51.Index = 1
        Me.MenuItem51.Text = "Print Entire Bible"
        '
        'MenuItem47
        '
        Me.MenuItem47.Enabled = False
        Me.MenuItem47.Index = 6
        Me.MenuItem47.Text = "Install VerseView Gadget"
        Me.MenuItem47.Visible = False
        '
        'MMOptions
        '
        Me.MMOptions.Index = 7
        Me.MMOptions.Text = "Options..."
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 10
        Me.MenuItem21.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMWelcome, Me.MMFreeBook, Me.MenuItem66, Me.MenuItem24, Me.MenuItem19, Me.MenuItem25, Me.MenuItem22, Me.MenuItem29})
        Me.MenuItem21.Text = "&Help"
        '
        'MMWelcome
        '
        Me.MMWelcome.Index = 0
        Me.MMWelcome.Text = "Message from Minister Harlow..."
        '
        'MMFreeBook
        '
        Me.MMFreeBook.Index = 1
        Me.MMFreeBook.Text = "Free Book"
        '
        'MenuItem66
        '
        Me.MenuItem66.Index = 2
        Me.MenuItem66.Text = "-"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 3
        Me.MenuItem24.Text = "Contents..."
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 4
        Me.MenuItem19.Text = "LordeLor Website..."
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 5
        Me.MenuItem25.Text = "-"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 6
        Me.MenuItem22.Text = "&About..."
        '
        'MenuItem29
        '
        Me.MenuItem29.Enabled = False
        Me.MenuItem29.Index = 7
        Me.MenuItem29.Text = "Registration..."
        Me.MenuItem29.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BibleTree)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(190, 549)
        Me.Panel1.TabIndex = 25
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.ForeColor = System.Drawing.Color.White
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(190, 27)
        Me.Panel2.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(186, 23)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Bible Books"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Black
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.BibleDescription)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.ForeColor = System.Drawing.Color.White
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(284, 27)
        Me.Panel3.TabIndex = 27
        '
        'BibleDescription
        '
        Me.BibleDescription.BackColor = System.Drawing.Color.Transparent
        Me.BibleDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BibleDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BibleDescription.ForeColor = System.Drawing.Color.White
        Me.BibleDescription.Location = New System.Drawing.Point(0, 0)
        Me.BibleDescription.Name = "BibleDescription"
        Me.BibleDescription.Size = New System.Drawing.Size(280, 23)
        Me.BibleDescription.TabIndex = 28
        Me.BibleDescription.Text = "Bible Text"
        Me.BibleDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SearchToolTip
        '
        Me.SearchToolTip.AutomaticDelay = 0
        Me.SearchToolTip.AutoPopDelay = 60000
        Me.SearchToolTip.InitialDelay = 500
        Me.SearchToolTip.ReshowDelay = 100
        '
        'BookContext
        '
        Me.BookContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HLMenuDefault1, Me.MenuItem40, Me.MenuItem43, Me.MenuItem46, Me.MIAddBookmark1, Me.MenuItem49, Me.MenuItem57, Me.MenuItemPrintSel1, Me.MenuItemPrintCh1})
        '
        'HLMenuDefault1
        '
        Me.HLMenuDefault1.Index = 0
        Me.HLMenuDefault1.OwnerDraw = True
        Me.HLMenuDefault1.Text = ""
        Me.HLMenuDefault1.Visible = False
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 1
        Me.MenuItem40.Text = "-"
        Me.MenuItem40.Visible = False
        '
        'MenuItem43
        '
        Me.MenuItem43.Index = 2
        Me.MenuItem43.Text = "Copy"
        '
        'MenuItem46
        '
        Me.MenuItem46.Index = 3
        Me.MenuItem46.Text = "&Notes..."
        '
        'MIAddBookmark1
        '
        Me.MIAddBookmark1.Enabled = False
        Me.MIAddBookmark1.Index = 4
        Me.MIAddBookmark1.Text = "Add Bookmark"
        Me.MIAddBookmark1.Visible = False
        '
        'MenuItem49
        '
        Me.MenuItem49.Index = 5
        Me.MenuItem49.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HLMenuYellow1, Me.HLMenuGreen1, Me.HLMenuPink1, Me.HLMenuBlue1, Me.HLMenuTan1, Me.HLMenuNone1})
        Me.MenuItem49.Text = "&Highlight"
        '
        'HLMenuYellow1
        '
        Me.HLMenuYellow1.Index = 0
        Me.HLMenuYellow1.OwnerDraw = True
        Me.HLMenuYellow1.Text = "Yellow"
        '
        'HLMenuGreen1
        '
        Me.HLMenuGreen1.Index = 1
        Me.HLMenuGreen1.OwnerDraw = True
        Me.HLMenuGreen1.Text = "Green"
        '
        'HLMenuPink1
        '
        Me.HLMenuPink1.Index = 2
        Me.HLMenuPink1.OwnerDraw = True
        Me.HLMenuPink1.Text = "Pink"
        '
        'HLMenuBlue1
        '
        Me.HLMenuBlue1.Index = 3
        Me.HLMenuBlue1.OwnerDraw = True
        Me.HLMenuBlue1.Text = "Blue"
        '
        'HLMenuTan1
        '
        Me.HLMenuTan1.Index = 4
        Me.HLMenuTan1.OwnerDraw = True
        Me.HLMenuTan1.Text = "Tan"
        '
        'HLMenuNone1
        '
        Me.HLMenuNone1.Index = 5
        Me.HLMenuNone1.OwnerDraw = True
        Me.HLMenuNone1.Text = "(None)"
        '
        'MenuItem57
        '
        Me.MenuItem57.Enabled = False
        Me.MenuItem57.Index = 6
        Me.MenuItem57.Text = "-"
        Me.MenuItem57.Visible = False
        '
        'MenuItemPrintSel1
        '
        Me.MenuItemPrintSel1.Enabled = False
        Me.MenuItemPrintSel1.Index = 7
        Me.MenuItemPrintSel1.Text = "Print Selection"
        Me.MenuItemPrintSel1.Visible = False
        '
        'MenuItemPrintCh1
        '
        Me.MenuItemPrintCh1.Enabled = False
        Me.MenuItemPrintCh1.Index = 8
        Me.MenuItemPrintCh1.Text = "Print Chapter"
        Me.MenuItemPrintCh1.Visible = False
        '
        'RapidSpell
        '
        Me.RapidSpell.AddMenuText = "Add"
        Me.RapidSpell.AllowAnyCase = True
        Me.RapidSpell.AllowMixedCase = False
        Me.RapidSpell.CheckAsYouType = True
        Me.RapidSpell.CheckCompoundWords = False
        Me.RapidSpell.ConsiderationRange = 500
        Me.RapidSpell.DictFilePath = Nothing
        Me.RapidSpell.FindCapitalizedSuggestions = False
        Me.RapidSpell.GUILanguage = Keyoti.RapidSpell.LanguageType.English
        Me.RapidSpell.IgnoreAllMenuText = "Ignore All"
        Me.RapidSpell.IgnoreCapitalizedWords = False
        Me.RapidSpell.IgnoreURLsAndEmailAddresses = True
        Me.RapidSpell.IgnoreWordsWithDigits = True
        Me.RapidSpell.IgnoreXML = False
        Me.RapidSpell.IncludeUserDictionaryInSuggestions = False
        Me.RapidSpell.LanguageParser = Keyoti.RapidSpell.LanguageType.English
        Me.RapidSpell.LookIntoHyphenatedText = True
        Me.RapidSpell.SeparateHyphenWords = False
        Me.RapidSpell.ShowAddMenuOption = True
        Me.RapidSpell.ShowSuggestionsContextMenu = True
        Me.RapidSpell.ShowSuggestionsWhenTextIsSelected = False
        Me.RapidSpell.SuggestionsMethod = CType(1, Keyoti.RapidSpell.SuggestionsMethodType)
        Me.RapidSpell.SuggestSplitWords = True
        Me.RapidSpell.TextComponent = Nothing
        Me.RapidSpell.UnderlineColor = System.Drawing.Color.Red
        Me.RapidSpell.UnderlineStyle = CType(2, Keyoti.RapidSpell.UnderlineStyle)
        Me.RapidSpell.UpdateAllTextBoxes = True
        Me.RapidSpell.UserDictionaryFile = Nothing
        Me.RapidSpell.V2Parser = True
        '
        'SysTrayContext
        '
        Me.SysTrayContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.MenuItem41})
        '
        'MenuItem26
        '
        Me.MenuItem26.DefaultItem = True
        Me.MenuItem26.Index = 0
        Me.MenuItem26.Text = "&Open LordeLor"
        '
        'MenuItem41
        '
        Me.MenuItem41.Index = 1
        Me.MenuItem41.Text = "E&xit"
        '
        'CompareDescription
        '
        Me.CompareDescription.BackColor = System.Drawing.Color.Black
        Me.CompareDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CompareDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompareDescription.ForeColor = System.Drawing.Color.White
        Me.CompareDescription.Location = New System.Drawing.Point(0, 0)
        Me.CompareDescription.Name = "CompareDescription"
        Me.CompareDescription.Size = New System.Drawing.Size(280, 25)
        Me.CompareDescription.TabIndex = 29
        Me.CompareDescription.Text = "Bible Text"
        Me.CompareDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.CompareDescription)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.ForeColor = System.Drawing.Color.White
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(284, 29)
        Me.Panel4.TabIndex = 28
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BibleText)
        Me.Panel5.Controls.Add(Me.Panel3)
        Me.Panel5.Controls.Add(Me.tmpBibleText)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(195, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(284, 260)
        Me.Panel5.TabIndex = 29
        '
        'BibleText
        '
        Me.BibleText.ContextMenu = Me.BibleContext
        Me.BibleText.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.BibleText.DetectUrls = False
        Me.BibleText.HideSelection = False
        Me.BibleText.Location = New System.Drawing.Point(39, 130)
        Me.BibleText.Name = "BibleText"
        Me.BibleText.ReadOnly = True
        Me.BibleText.Size = New System.Drawing.Size(140, 117)
        Me.BibleText.TabIndex = 23
        Me.BibleText.Text = ""
        '
        'tmpBibleText
        '
        Me.tmpBibleText.ContextMenu = Me.BibleContext
        Me.tmpBibleText.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tmpBibleText.Location = New System.Drawing.Point(536, 119)
        Me.tmpBibleText.Name = "tmpBibleText"
        Me.tmpBibleText.ReadOnly = True
        Me.tmpBibleText.Size = New System.Drawing.Size(60, 117)
        Me.tmpBibleText.TabIndex = 25
        Me.tmpBibleText.Text = ""
        Me.tmpBibleText.Visible = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.CompareText)
        Me.Panel6.Controls.Add(Me.Panel4)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(195, 312)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(284, 237)
        Me.Panel6.TabIndex = 30
        Me.Panel6.Visible = False
        '
        'CompareText
        '
        Me.CompareText.ContextMenu = Me.BibleContext
        Me.CompareText.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CompareText.DetectUrls = False
        Me.CompareText.HideSelection = False
        Me.CompareText.Location = New System.Drawing.Point(434, 90)
        Me.CompareText.Name = "CompareText"
        Me.CompareText.ReadOnly = True
        Me.CompareText.Size = New System.Drawing.Size(140, 116)
        Me.CompareText.TabIndex = 25
        Me.CompareText.Text = ""
        '
        'CopyPassage
        '
        Me.AcceptButton = Me.CopyButton
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(888, 549)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SearchPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(840, 587)
        Me.Name = "CopyPassage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "LordeLor™ 1.9.1 — 1 Peter 1:13 — by Harbor Light Fellowship"
        Me.CopyGroup.ResumeLayout(False)
        Me.CopyGroup.PerformLayout()
        Me.SearchPanel.ResumeLayout(False)
        Me.BibleGroup.ResumeLayout(False)
        Me.SearchGroup.ResumeLayout(False)
        Me.SearchGroup.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
