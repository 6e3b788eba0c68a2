Partial Class CopyPassage
    Inherits System.Windows.Forms.Form

    Friend WithEvents SearchBox As Keyoti.RapidSpell.AYTTextBox
    Friend WithEvents SearchResults As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SepLineNum As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents SearchPanel As System.Windows.Forms.Panel
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents BibleTree As System.Windows.Forms.TreeView
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents SearchGroup As System.Windows.Forms.GroupBox
    Friend WithEvents BibleText As LordeLor.RichTextBoxEx
    Friend WithEvents CopyGroup As System.Windows.Forms.GroupBox
    Friend WithEvents CopyBox As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintContext As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents SearchType As System.Windows.Forms.ComboBox
    Friend WithEvents ReferenceAtEnd As System.Windows.Forms.CheckBox
    Friend WithEvents CopyFormat As System.Windows.Forms.ComboBox
    Friend WithEvents BibleVersion As System.Windows.Forms.ComboBox
    Friend WithEvents AbbrBookNames As System.Windows.Forms.CheckBox
    Friend WithEvents VerseNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents BibleContext As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuYellow As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuGreen As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuPink As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuBlue As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuNone As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents BrowseNotes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintRich As System.Drawing.Printing.PrintDocument
    Friend WithEvents tmpBibleText As LordeLor.RichTextBoxEx
    Friend WithEvents BibleGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItemPrintVerse As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPrintSel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPrintCh As System.Windows.Forms.MenuItem
    Friend WithEvents PrintSpecial As System.Drawing.Printing.PrintDocument
    Friend WithEvents pdoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents MenuItemCopyVerse As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCopySel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCompare As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNotes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem

End Class
