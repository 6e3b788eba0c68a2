Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintFontName As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PrintFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents CBPrintLines As System.Windows.Forms.ComboBox
    Friend WithEvents TabAudio As System.Windows.Forms.TabPage
    Friend WithEvents chkAudio1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtAudio1 As System.Windows.Forms.TextBox
    Friend WithEvents chkSysTray As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cbSearchBoxSize As System.Windows.Forms.ComboBox
    Friend WithEvents chkPinNotes As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
End Class
