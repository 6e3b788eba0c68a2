' Holds the options dialog's state: the controls it shows, declared as WithEvents fields, one
' AppSettings object and a restart flag, along with construction and disposal. Construction runs
' in a fixed order: the base Form constructor, then the field initializers, then
' InitializeComponent. Until InitializeComponent assigns them, the control fields are Nothing, so
' no code may touch a control before that call. Because the fields are WithEvents, any method with
' a Handles clause on one of them is attached when that field is assigned. Dispose tears down the
' components container before the base form disposes itself.
Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Created anew for each OptionsForm instance. As a field initializer it runs right after
    ''' MyBase.New and before InitializeComponent, so it already exists by the time any control
    ''' event can fire.
    ''' </summary>
    Private settings As New AppSettings
    ''' <summary>
    ''' Friend makes these controls reachable from other code in the same assembly. WithEvents means
    ''' that reassigning a field detaches Handles-bound methods from the old control and attaches
    ''' them to the new one.
    ''' </summary>
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents BibleListFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents BibleListFontFace As System.Windows.Forms.ComboBox
    Friend WithEvents chkScrollToTop As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents chkUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents FontColorBoxN As System.Windows.Forms.LinkLabel
    Friend WithEvents ColorHighlight As System.Windows.Forms.LinkLabel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents chkHighlight As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents VersionFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents VersionFontName As System.Windows.Forms.ComboBox
    Friend WithEvents ColorVersionFont As System.Windows.Forms.LinkLabel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents ColorVersionBG As System.Windows.Forms.LinkLabel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Starts False for every new form, set by its initializer at the same point in construction as
    ''' settings.
    ''' </summary>
    Private restart As Boolean = False

    Public Sub New()
        ' Must be the constructor's first statement, because VB runs the field initializers for
        ' settings and restart directly after it.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' True when called through the public Dispose path rather than from finalization; only in
        ' that case are other managed objects released here.
        If disposing Then
            ' components may still be Nothing, and calling Dispose on it then would throw a
            ' NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whatever the value of disposing is, so the base Form always gets to release its
        ' window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Where a field is declared in the class makes no difference in VB; only assigning it attaches
    ''' the methods bound to it by Handles.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FontSizeBox As System.Windows.Forms.ComboBox
    Friend WithEvents FontFaceBox As System.Windows.Forms.ComboBox
    Friend WithEvents NoteIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOkay As System.Windows.Forms.Button
    Friend WithEvents DisplayGroup As System.Windows.Forms.GroupBox
    Friend WithEvents RBStyle1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBStyle2 As System.Windows.Forms.RadioButton
    Friend WithEvents RBStyle3 As System.Windows.Forms.RadioButton
    Friend WithEvents SampleText As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents TabNotes As System.Windows.Forms.TabPage
    Friend WithEvents NoteGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NotesTypeBox As System.Windows.Forms.ComboBox
    Friend WithEvents ColorReference As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FontSizeBoxN As System.Windows.Forms.ComboBox
    Friend WithEvents FontFaceBoxN As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' ColorPicker is a component rather than a control: a ColorDialog that appears only when
    ''' ShowDialog is called on it, not as part of the form's layout.
    ''' </summary>
    Friend WithEvents ColorPicker As System.Windows.Forms.ColorDialog
    Friend WithEvents TabColors As System.Windows.Forms.TabPage
    Friend WithEvents ColorGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ColorBkSearch As System.Windows.Forms.LinkLabel
    Friend WithEvents ColorBkText As System.Windows.Forms.LinkLabel
    Friend WithEvents ColorBkTree As System.Windows.Forms.LinkLabel
    Friend WithEvents ColorText As System.Windows.Forms.LinkLabel
    Friend WithEvents ColorFont As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ColorReferenceX As System.Windows.Forms.LinkLabel
    Friend WithEvents SplashForm As System.Windows.Forms.CheckBox
    Friend WithEvents TabSearch As System.Windows.Forms.TabPage
    Friend WithEvents ExtraLineCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TabCopy As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DefaultVersion As System.Windows.Forms.ComboBox
    Friend WithEvents ShowVersion As System.Windows.Forms.CheckBox
    Friend WithEvents IgnoreDefault As System.Windows.Forms.CheckBox
    Friend WithEvents RadioLower As System.Windows.Forms.RadioButton
    Friend WithEvents RadioUpper As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' A NumericUpDown holds a Decimal Value bounded by its Minimum and Maximum; typed input
    ''' outside that range is clamped when validated.
    ''' </summary>
    Friend WithEvents PaddingUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioParenNone As System.Windows.Forms.RadioButton
    Friend WithEvents RadioParenAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadioParenVersion As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTipsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents DefaultHighlight As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents SearchFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents SearchFontName As System.Windows.Forms.ComboBox
    Friend WithEvents RadioParenRef As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ColorWordsChrist As System.Windows.Forms.LinkLabel
    Friend WithEvents DoStartupSearch As System.Windows.Forms.CheckBox
    Friend WithEvents TabAlert As System.Windows.Forms.TabPage
    Friend WithEvents GetFeedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AlertWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents AlertAlways As System.Windows.Forms.RadioButton
    Friend WithEvents AlertDaily As System.Windows.Forms.RadioButton
    Friend WithEvents AlertNew As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' As with every control field here, GroupBox5 is Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
#End Region


End Class
