Partial Class Notes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents TBImages As System.Windows.Forms.ImageList
    Friend WithEvents TBFont As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBBold As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBItalic As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBBUnderline As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBLeft As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBCenter As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBRight As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBSep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents NotesText As LordeLor.KeyotiRichTextBoxEx
    Friend WithEvents SaveTimer As System.Windows.Forms.Timer
    Friend WithEvents FontPicker As System.Windows.Forms.FontDialog
    Friend WithEvents TBSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBSep0 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents NotePrinter As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents NotesTitle As Keyoti.RapidSpell.AYTTextBox
    Friend WithEvents NotesContext As System.Windows.Forms.ContextMenu
    Friend WithEvents RapidSpell1 As Keyoti.RapidSpell.RapidSpellAsYouType
    Friend WithEvents RapidSpell2 As Keyoti.RapidSpell.RapidSpellAsYouType
    Friend WithEvents SpellCheck1 As Keyoti.RapidSpell.RapidSpellDialog
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents TBSep4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBRule As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBTop As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBHighlight As System.Windows.Forms.ToolBarButton
    Friend WithEvents HighlightContext As System.Windows.Forms.ContextMenu
    Friend WithEvents HLYellow As System.Windows.Forms.MenuItem
    Friend WithEvents HLGreen As System.Windows.Forms.MenuItem
    Friend WithEvents HLPink As System.Windows.Forms.MenuItem
    Friend WithEvents HLBlue As System.Windows.Forms.MenuItem
    Friend WithEvents HLNone As System.Windows.Forms.MenuItem
    Friend WithEvents TBSep5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents Acquisition1 As Atalasoft.Twain.Acquisition
    Friend WithEvents TBImage As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBReset As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBSep6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents HLTan As System.Windows.Forms.MenuItem
    Friend WithEvents TBSpell As System.Windows.Forms.ToolBarButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Notes))
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.TBSave = New System.Windows.Forms.ToolBarButton
        Me.TBPrint = New System.Windows.Forms.ToolBarButton
        Me.TBSep0 = New System.Windows.Forms.ToolBarButton
        Me.TBFont = New System.Windows.Forms.ToolBarButton
        Me.TBSep1 = New System.Windows.Forms.ToolBarButton
        Me.TBCut = New System.Windows.Forms.ToolBarButton
        Me.TBCopy = New System.Windows.Forms.ToolBarButton
        Me.TBPaste = New System.Windows.Forms.ToolBarButton
        Me.TBSep5 = New System.Windows.Forms.ToolBarButton
        Me.TBBold = New System.Windows.Forms.ToolBarButton
        Me.TBItalic = New System.Windows.Forms.ToolBarButton
        Me.TBBUnderline = New System.Windows.Forms.ToolBarButton
        Me.TBSep4 = New System.Windows.Forms.ToolBarButton
        Me.TBHighlight = New System.Windows.Forms.ToolBarButton
        Me.HighlightContext = New System.Windows.Forms.ContextMenu
        Me.HLYellow = New System.Windows.Forms.MenuItem
        Me.HLGreen = New System.Windows.Forms.MenuItem
        Me.HLPink = New System.Windows.Forms.MenuItem
        Me.HLBlue = New System.Windows.Forms.MenuItem
        Me.HLTan = New System.Windows.Forms.MenuItem
        Me.HLNone = New System.Windows.Forms.MenuItem
        Me.TBRule = New System.Windows.Forms.ToolBarButton
        Me.TBImage = New System.Windows.Forms.ToolBarButton
        Me.TBSep2 = New System.Windows.Forms.ToolBarButton
        Me.TBLeft = New System.Windows.Forms.ToolBarButton
        Me.TBCenter = New System.Windows.Forms.ToolBarButton
        Me.TBRight = New System.Windows.Forms.ToolBarButton
        Me.TBSep3 = New System.Windows.Forms.ToolBarButton
        Me.TBDelete = New System.Windows.Forms.ToolBarButton
        Me.TBSep6 = New System.Windows.Forms.ToolBarButton
        Me.TBTop = New System.Windows.Forms.ToolBarButton
        Me.TBReset = New System.Windows.Forms.ToolBarButton
        Me.TBSpell = New System.Windows.Forms.ToolBarButton
        Me.TBImages = New System.Windows.Forms.ImageList(Me.components)
        Me.NotesContext = New System.Windows.Forms.ContextMenu
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.SaveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FontPicker = New System.Windows.Forms.FontDialog
        Me.NotePrinter = New System.Drawing.Printing.PrintDocument
        Me.PrintDlg = New System.Windows.Forms.PrintDialog
        Me.NotesTitle = New Keyoti.RapidSpell.AYTTextBox
        Me.RapidSpell1 = New Keyoti.RapidSpell.RapidSpellAsYouType(Me.components)
        Me.Acquisition1 = New Atalasoft.Twain.Acquisition
        Me.NotesText = New LordeLor.KeyotiRichTextBoxEx
        Me.RapidSpell2 = New Keyoti.RapidSpell.RapidSpellAsYouType(Me.components)
        Me.SpellCheck1 = New Keyoti.RapidSpell.RapidSpellDialog(Me.components)
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBSave, Me.TBPrint, Me.TBSep0, Me.TBFont, Me.TBSep1, Me.TBCut, Me.TBCopy, Me.TBPaste, Me.TBSep5, Me.TBBold, Me.TBItalic, Me.TBBUnderline, Me.TBSep4, Me.TBHighlight, Me.TBRule, Me.TBImage, Me.TBSep2, Me.TBLeft, Me.TBCenter, Me.TBRight, Me.TBSep3, Me.TBDelete, Me.TBSep6, Me.TBTop, Me.TBReset, Me.TBSpell})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(20, 20)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.TBImages
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(567, 32)
        Me.ToolBar1.TabIndex = 2
        '
        'TBSave
        '
        Me.TBSave.ImageIndex = 0
        Me.TBSave.Name = "TBSave"
        Me.TBSave.Tag = "save"
        Me.TBSave.ToolTipText = "Save"
        '
        'TBPrint
        '
        Me.TBPrint.ImageIndex = 9
        Me.TBPrint.Name = "TBPrint"
        Me.TBPrint.Tag = "print"
        Me.TBPrint.ToolTipText = "Print Note"
        '
        'TBSep0
        '
        Me.TBSep0.Name = "TBSep0"
        Me.TBSep0.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBFont
        '
        Me.TBFont.ImageIndex = 2
        Me.TBFont.Name = "TBFont"
        Me.TBFont.Tag = "font"
        Me.TBFont.ToolTipText = "Change Font"
        '
        'TBSep1
        '
        Me.TBSep1.Name = "TBSep1"
        Me.TBSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBCut
        '
        Me.TBCut.ImageIndex = 13
        Me.TBCut.Name = "TBCut"
        Me.TBCut.Tag = "cut"
        Me.TBCut.ToolTipText = "Cut"
        '
        'TBCopy
        '
        Me.TBCopy.ImageIndex = 14
        Me.TBCopy.Name = "TBCopy"
        Me.TBCopy.Tag = "copy"
        Me.TBCopy.ToolTipText = "Copy"
        '
        'TBPaste
        '
        Me.TBPaste.ImageIndex = 15
        Me.TBPaste.Name = "TBPaste"
        Me.TBPaste.Tag = "paste"
        Me.TBPaste.ToolTipText = "Paste"
        '
        'TBSep5
        '
        Me.TBSep5.Name = "TBSep5"
        Me.TBSep5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBBold
        '
        Me.TBBold.ImageIndex = 3
        Me.TBBold.Name = "TBBold"
        Me.TBBold.Tag = "bold"
        Me.TBBold.ToolTipText = "Bold"
        '
        'TBItalic
        '
        Me.TBItalic.ImageIndex = 4
        Me.TBItalic.Name = "TBItalic"
        Me.TBItalic.Tag = "italic"
        Me.TBItalic.ToolTipText = "Italic"
        '
        'TBBUnderline
        '
        Me.TBBUnderline.ImageIndex = 5
        Me.TBBUnderline.Name = "TBBUnderline"
        Me.TBBUnderline.Tag = "underline"
        Me.TBBUnderline.ToolTipText = "Underline"
        '
        'TBSep4
        '
        Me.TBSep4.Name = "TBSep4"
        Me.TBSep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBHighlight
        '
        Me.TBHighlight.DropDownMenu = Me.HighlightContext
        Me.TBHighlight.ImageIndex = 12
        Me.TBHighlight.Name = "TBHighlight"
        Me.TBHighlight.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.TBHighlight.Tag = "highlight"
        Me.TBHighlight.ToolTipText = "Highlight"
        '
        'HighlightContext
        '
        Me.HighlightContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HLYellow, Me.HLGreen, Me.HLPink, Me.HLBlue, Me.HLTan, Me.HLNone})
        '
        'HLYellow
        '
        Me.HLYellow.Index = 0
        Me.HLYellow.OwnerDraw = True
        Me.HLYellow.Text = "Yellow"
        '
        'HLGreen
        '
        Me.HLGreen.Index = 1
        Me.HLGreen.OwnerDraw = True
        Me.HLGreen.Text = "Green"
        '
        'HLPink
        '
        Me.HLPink.Index = 2
        Me.HLPink.OwnerDraw = True
        Me.HLPink.Text = "Pink"
        '
        'HLBlue
        '
        Me.HLBlue.Index = 3
        Me.HLBlue.OwnerDraw = True
        Me.HLBlue.Text = "Blue"
        '
        'HLTan
        '
        Me.HLTan.Index = 4
        Me.HLTan.OwnerDraw = True
        Me.HLTan.Text = "Tan"
        '
        'HLNone
        '
        Me.HLNone.Index = 5
        Me.HLNone.OwnerDraw = True
        Me.HLNone.Text = "(None)"
        '
        'TBRule
        '
        Me.TBRule.ImageIndex = 10
        Me.TBRule.Name = "TBRule"
        Me.TBRule.Tag = "rule"
        Me.TBRule.ToolTipText = "Horizontal Rule"
        '
        'TBImage
        '
        Me.TBImage.ImageIndex = 16
        Me.TBImage.Name = "TBImage"
        Me.TBImage.Tag = "image"
        '
        'TBSep2
        '
        Me.TBSep2.Name = "TBSep2"
        Me.TBSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBLeft
        '
        Me.TBLeft.ImageIndex = 6
        Me.TBLeft.Name = "TBLeft"
        Me.TBLeft.Tag = "left"
        Me.TBLeft.ToolTipText = "Left Justify"
        '
        'TBCenter
        '
        Me.TBCenter.ImageIndex = 7
        Me.TBCenter.Name = "TBCenter"
        Me.TBCenter.Tag = "center"
        Me.TBCenter.ToolTipText = "Center"
        '
        'TBRight
        '
        Me.TBRight.ImageIndex = 8
        Me.TBRight.Name = "TBRight"
        Me.TBRight.Tag = "right"
        Me.TBRight.ToolTipText = "Right Justify"
        '
        'TBSep3
        '
        Me.TBSep3.Name = "TBSep3"
        Me.TBSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBDelete
        '
        Me.TBDelete.ImageIndex = 1
        Me.TBDelete.Name = "TBDelete"
        Me.TBDelete.Tag = "delete"
        Me.TBDelete.ToolTipText = "Delete Note"
        '
        'TBSep6
        '
        Me.TBSep6.Name = "TBSep6"
        Me.TBSep6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBTop
        '
        Me.TBTop.Enabled = False
        Me.TBTop.ImageIndex = 11
        Me.TBTop.Name = "TBTop"
        Me.TBTop.Tag = "ontop"
        Me.TBTop.ToolTipText = "Stay On Top"
        Me.TBTop.Visible = False
        '
        'TBReset
        '
        Me.TBReset.ImageIndex = 17
        Me.TBReset.Name = "TBReset"
        Me.TBReset.Tag = "reset"
        Me.TBReset.ToolTipText = "Reset Document Font"
        '
        'TBSpell
        '
        Me.TBSpell.ImageIndex = 18
        Me.TBSpell.Name = "TBSpell"
        Me.TBSpell.Tag = "spell"
        Me.TBSpell.ToolTipText = "Spell Check"
        '
        'TBImages
        '
        Me.TBImages.ImageStream = CType(resources.GetObject("TBImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TBImages.TransparentColor = System.Drawing.Color.Transparent
        Me.TBImages.Images.SetKeyName(0, "")
        Me.TBImages.Images.SetKeyName(1, "")
        Me.TBImages.Images.SetKeyName(2, "")
        Me.TBImages.Images.SetKeyName(3, "")
        Me.TBImages.Images.SetKeyName(4, "")
        Me.TBImages.Images.SetKeyName(5, "")
        Me.TBImages.Images.SetKeyName(6, "")
        Me.TBImages.Images.SetKeyName(7, "")
        Me.TBImages.Images.SetKeyName(8, "")
        Me.TBImages.Images.SetKeyName(9, "")
        Me.TBImages.Images.SetKeyName(10, "")
        Me.TBImages.Images.SetKeyName(11, "")
        Me.TBImages.Images.SetKeyName(12, "")
        Me.TBImages.Images.SetKeyName(13, "")
        Me.TBImages.Images.SetKeyName(14, "")
        Me.TBImages.Images.SetKeyName(15, "")
        Me.TBImages.Images.SetKeyName(16, "image.gif")
        Me.TBImages.Images.SetKeyName(17, "reset.gif")
        Me.TBImages.Images.SetKeyName(18, "spellcheck.gif")
        '
        'NotesContext
        '
        Me.NotesContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem7, Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6})
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 0
        Me.MenuItem8.Text = "Undo"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "Cut"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "Copy"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.Text = "Paste"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 5
        Me.MenuItem4.Text = "Delete"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 6
        Me.MenuItem5.Text = "-"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 7
        Me.MenuItem6.Text = "Select All"
        '
        'SaveTimer
        '
        Me.SaveTimer.Interval = 60000
        '
        'NotesTitle
        '
        Me.NotesTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.NotesTitle.Enabled = False
        Me.NotesTitle.GetFocusOnContextMenu = False
        Me.NotesTitle.Location = New System.Drawing.Point(0, 32)
        Me.NotesTitle.MaxLength = 50
        Me.NotesTitle.Name = "NotesTitle"
        Me.NotesTitle.ShowCutCopyPasteContextMenu = True
        Me.NotesTitle.Size = New System.Drawing.Size(567, 20)
        Me.NotesTitle.TabIndex = 0
        Me.NotesTitle.UnderlineYOffset = 0
        Me.NotesTitle.Visible = False
        '
        'RapidSpell1
        '
        Me.RapidSpell1.AddMenuText = "Add"
        Me.RapidSpell1.AllowAnyCase = False
        Me.RapidSpell1.AllowMixedCase = False
        Me.RapidSpell1.CheckAsYouType = True
        Me.RapidSpell1.CheckCompoundWords = False
        Me.RapidSpell1.ConsiderationRange = 80
        Me.RapidSpell1.DictFilePath = Nothing
        Me.RapidSpell1.FindCapitalizedSuggestions = False
        Me.RapidSpell1.GUILanguage = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpell1.IgnoreAllMenuText = "Ignore All"
        Me.RapidSpell1.IgnoreCapitalizedWords = False
        Me.RapidSpell1.IgnoreURLsAndEmailAddresses = True
        Me.RapidSpell1.IgnoreWordsWithDigits = True
        Me.RapidSpell1.IgnoreXML = False
        Me.RapidSpell1.IncludeUserDictionaryInSuggestions = False
        Me.RapidSpell1.LanguageParser = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpell1.LookIntoHyphenatedText = True
        Me.RapidSpell1.SeparateHyphenWords = False
        Me.RapidSpell1.ShowAddMenuOption = True
        Me.RapidSpell1.ShowSuggestionsContextMenu = True
        Me.RapidSpell1.ShowSuggestionsWhenTextIsSelected = False
        Me.RapidSpell1.SuggestionsMethod = CType(1, Keyoti.RapidSpell.SuggestionsMethodType)
        Me.RapidSpell1.SuggestSplitWords = True
        Me.RapidSpell1.TextComponent = Me.NotesTitle
        Me.RapidSpell1.UnderlineColor = System.Drawing.Color.PaleVioletRed
        Me.RapidSpell1.UnderlineStyle = CType(2, Keyoti.RapidSpell.UnderlineStyle)
        Me.RapidSpell1.UpdateAllTextBoxes = True
        Me.RapidSpell1.UserDictionaryFile = Nothing
        Me.RapidSpell1.V2Parser = True
        '
        'Acquisition1
        '
        Me.Acquisition1.ApplicationIdentity.Country = Atalasoft.Twain.CountryCode.USA
        Me.Acquisition1.ApplicationIdentity.Info = ""
        Me.Acquisition1.ApplicationIdentity.Language = Atalasoft.Twain.LanguageType.EnglishUSA
        Me.Acquisition1.ApplicationIdentity.Manufacturer = "Atalasoft"
        Me.Acquisition1.ApplicationIdentity.ProductFamily = "Imaging"
        Me.Acquisition1.ApplicationIdentity.ProductName = "DotTwain"
        Me.Acquisition1.ApplicationIdentity.ProtocolMajor = 1
        Me.Acquisition1.ApplicationIdentity.ProtocolMinor = 9
        Me.Acquisition1.ApplicationIdentity.SupportedGroups = CType(((Atalasoft.Twain.TwainDataGroupFlags.Control Or Atalasoft.Twain.TwainDataGroupFlags.Image) _
                    Or Atalasoft.Twain.TwainDataGroupFlags.Audio), Atalasoft.Twain.TwainDataGroupFlags)
        Me.Acquisition1.ApplicationIdentity.VersionMajor = 2
        Me.Acquisition1.ApplicationIdentity.VersionMinor = 0
        Me.Acquisition1.Parent = Me
        '
        'NotesText
        '
        Me.NotesText.AcceptsTab = True
        Me.NotesText.AllowDrop = True
        Me.NotesText.ContextMenu = Me.NotesContext
        Me.NotesText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NotesText.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.NotesText.Location = New System.Drawing.Point(0, 52)
        Me.NotesText.Name = "NotesText"
        Me.NotesText.ShowCutCopyPasteContextMenu = True
        Me.NotesText.Size = New System.Drawing.Size(567, 330)
        Me.NotesText.TabIndex = 1
        Me.NotesText.Text = ""
        Me.NotesText.UnderlineYOffset = 0
        Me.NotesText.UseUndoCompatibleTextAccess = False
        '
        'RapidSpell2
        '
        Me.RapidSpell2.AddMenuText = "Add"
        Me.RapidSpell2.AllowAnyCase = False
        Me.RapidSpell2.AllowMixedCase = False
        Me.RapidSpell2.CheckAsYouType = True
        Me.RapidSpell2.CheckCompoundWords = False
        Me.RapidSpell2.ConsiderationRange = 80
        Me.RapidSpell2.DictFilePath = Nothing
        Me.RapidSpell2.FindCapitalizedSuggestions = False
        Me.RapidSpell2.GUILanguage = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpell2.IgnoreAllMenuText = "Ignore All"
        Me.RapidSpell2.IgnoreCapitalizedWords = False
        Me.RapidSpell2.IgnoreURLsAndEmailAddresses = True
        Me.RapidSpell2.IgnoreWordsWithDigits = True
        Me.RapidSpell2.IgnoreXML = False
        Me.RapidSpell2.IncludeUserDictionaryInSuggestions = False
        Me.RapidSpell2.LanguageParser = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.RapidSpell2.LookIntoHyphenatedText = True
        Me.RapidSpell2.SeparateHyphenWords = False
        Me.RapidSpell2.ShowAddMenuOption = True
        Me.RapidSpell2.ShowSuggestionsContextMenu = True
        Me.RapidSpell2.ShowSuggestionsWhenTextIsSelected = False
        Me.RapidSpell2.SuggestionsMethod = CType(1, Keyoti.RapidSpell.SuggestionsMethodType)
        Me.RapidSpell2.SuggestSplitWords = True
        Me.RapidSpell2.UnderlineColor = System.Drawing.Color.PaleVioletRed
        Me.RapidSpell2.UnderlineStyle = CType(2, Keyoti.RapidSpell.UnderlineStyle)
        Me.RapidSpell2.UpdateAllTextBoxes = True
        Me.RapidSpell2.UserDictionaryFile = Nothing
        Me.RapidSpell2.V2Parser = True
        '
        'SpellCheck1
        '
        Me.SpellCheck1.AllOperationScope = CType(0, Keyoti.RapidSpell.OperationScope)
        Me.SpellCheck1.AllowAnyCase = False
        Me.SpellCheck1.AllowMixedCase = False
        Me.SpellCheck1.AlwaysShowDialog = False
        Me.SpellCheck1.BackColor = System.Drawing.Color.Empty
        Me.SpellCheck1.CheckCompoundWords = False
        Me.SpellCheck1.ConsiderationRange = 500
        Me.SpellCheck1.ControlBox = True
        Me.SpellCheck1.DictFilePath = Nothing
        Me.SpellCheck1.FindCapitalizedSuggestions = False
        Me.SpellCheck1.ForeColor = System.Drawing.Color.Empty
        Me.SpellCheck1.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.SpellCheck1.GUILanguage = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.SpellCheck1.Icon = Nothing
        Me.SpellCheck1.IgnoreCapitalizedWords = False
        Me.SpellCheck1.IgnoreURLsAndEmailAddresses = True
        Me.SpellCheck1.IgnoreWordsWithDigits = True
        Me.SpellCheck1.IgnoreXML = False
        Me.SpellCheck1.IncludeUserDictionaryInSuggestions = False
        Me.SpellCheck1.LanguageParser = CType(0, Keyoti.RapidSpell.LanguageType)
        Me.SpellCheck1.Location = New System.Drawing.Point(300, 200)
        Me.SpellCheck1.LookIntoHyphenatedText = True
        Me.SpellCheck1.MdiParent = Nothing
        Me.SpellCheck1.MinimizeBox = True
        Me.SpellCheck1.Modal = False
        Me.SpellCheck1.ModalAutoDispose = True
        Me.SpellCheck1.ModalOwner = Nothing
        Me.SpellCheck1.QueryTextBoxMultiline = True
        Me.SpellCheck1.SeparateHyphenWords = False
        Me.SpellCheck1.ShowFinishedBoxAtEnd = True
        Me.SpellCheck1.ShowInTaskbar = False
        Me.SpellCheck1.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Auto
        Me.SpellCheck1.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.SpellCheck1.SuggestionsMethod = CType(1, Keyoti.RapidSpell.SuggestionsMethodType)
        Me.SpellCheck1.SuggestSplitWords = True
        Me.SpellCheck1.TextBoxBaseToCheck = Me.NotesText
        Me.SpellCheck1.Texts.AddButtonText = "A&dd"
        Me.SpellCheck1.Texts.CancelButtonText = "Canc&el"
        Me.SpellCheck1.Texts.ChangeAllButtonText = "Chan&ge All"
        Me.SpellCheck1.Texts.ChangeButtonText = "&Change"
        Me.SpellCheck1.Texts.CheckCompletePopUpText = "The spelling check is complete."
        Me.SpellCheck1.Texts.CheckCompletePopUpTitle = "Spelling"
        Me.SpellCheck1.Texts.CheckingSpellingText = "Checking Document..."
        Me.SpellCheck1.Texts.DialogTitleText = "Spelling"
        Me.SpellCheck1.Texts.FindingSuggestionsLabelText = "Finding Suggestions..."
        Me.SpellCheck1.Texts.FindSuggestionsLabelText = "Find Suggestions?"
        Me.SpellCheck1.Texts.FinishedCheckingSelectionPopUpText = "Finished checking selection, would you like to check the rest of the text?"
        Me.SpellCheck1.Texts.FinishedCheckingSelectionPopUpTitle = "Finished Checking Selection"
        Me.SpellCheck1.Texts.IgnoreAllButtonText = "Ignore &All"
        Me.SpellCheck1.Texts.IgnoreButtonText = "&Ignore"
        Me.SpellCheck1.Texts.InDictionaryLabelText = "In Dictionary:"
        Me.SpellCheck1.Texts.NoSuggestionsText = "No Suggestions."
        Me.SpellCheck1.Texts.NotInDictionaryLabelText = "Not In Dictionary:"
        Me.SpellCheck1.Texts.RemoveDuplicateWordText = "Remove duplicate word"
        Me.SpellCheck1.Texts.ResumeButtonText = "&Resume"
        Me.SpellCheck1.Texts.SuggestionsLabelText = "Suggestions:"
        Me.SpellCheck1.ThirdPartyTextComponentToCheck = Nothing
        Me.SpellCheck1.TopLevel = True
        Me.SpellCheck1.TopMost = False
        Me.SpellCheck1.UserDictionaryFile = Nothing
        Me.SpellCheck1.V2Parser = True
        Me.SpellCheck1.WarnDuplicates = True
        '
        'Notes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(567, 382)
        Me.Controls.Add(Me.NotesText)
        Me.Controls.Add(Me.NotesTitle)
        Me.Controls.Add(Me.ToolBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(480, 376)
        Me.Name = "Notes"
        Me.Text = "Notes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
