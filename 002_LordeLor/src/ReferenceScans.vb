' A Windows Forms dialog attaches an image or document to a reference record, or changes the title
' of a file already attached. The caller sets ReferenceID and either Editing with FileData, or
' ForBrowse, before showing the form; Load then sets Button1's caption from those flags. That
' caption drives Button1_Click. "Browse..." or "Acquire" loads a preview and moves the caption to
' "Done". "Done" copies the file into the referencestudy folder under a time-stamped name and
' leaves a new ReferenceFile in FileData for the caller. "OK" writes the new title to the
' database. SizeBox resizes the whole form around a preview that is 400 pixels tall.
Imports LordeLor.DataAccess

Public Class ReferenceScans

    Dim _rf As ReferenceFile
    Dim _imgtype As String
    Dim _IsImage As Boolean = True
    ''' <summary>
    ''' Path of the source file to copy. Browse fills it for non-image files; otherwise Done fills
    ''' it with a temporary PNG of the preview.
    ''' </summary>
    Dim _cfile As String = ""

    Dim _db As ReferenceDB
    Dim _apppath As String
    Dim _editing As Boolean
    Dim _forbrowse As Boolean
    Dim _refid As Integer
    Dim _fileid As Integer
    Dim _settings As New AppSettings

    Sub New(ByVal refid As Integer)
        InitializeComponent()
        ' Starts as the folder of the running assembly. When convergence is enabled, both the
        ' database and the referencestudy storage move to the converge folder.
        _apppath = Reflection.Assembly.GetExecutingAssembly.Location
        _apppath = System.IO.Path.GetDirectoryName(_apppath)
        _settings.LoadSettings()
        If _settings.EnableConvergence = True Then
            _db = New ReferenceDB(_settings.ConvergeFolder)
            _apppath = _settings.ConvergeFolder
        Else
            _db = New ReferenceDB
        End If
        _refid = refid
        ' The Popup handler enables this menu's items to match the text box's state each time it
        ' opens.
        Me.TextBox1.ContextMenu = EditContext

        If IO.Directory.Exists(_apppath & "\referencestudy") = False Then
            IO.Directory.CreateDirectory(_apppath & "\referencestudy")
        End If
    End Sub

    Public Property FileID() As Integer
        Get
            Return _fileid
        End Get
        Set(ByVal Value As Integer)
            _fileid = Value
        End Set
    End Property

    Public Property ReferenceID() As Integer
        Get
            Return _refid
        End Get
        Set(ByVal Value As Integer)
            _refid = Value
        End Set
    End Property
    Public Property ForBrowse() As Boolean
        Get
            Return _forbrowse
        End Get
        Set(ByVal Value As Boolean)
            _forbrowse = Value
        End Set
    End Property
    Public Property Editing() As Boolean
        Get
            Return _editing
        End Get
        Set(ByVal Value As Boolean)
            _editing = Value
        End Set
    End Property
    ''' <summary>
    ''' In editing mode the caller supplies the record to retitle. After Done it holds the new
    ''' record, whose id of -1 marks it as not yet stored.
    ''' </summary>
    Public Property FileData() As ReferenceFile
        Get
            Return _rf
        End Get
        Set(ByVal Value As ReferenceFile)
            _rf = Value
        End Set
    End Property

    Private Sub ReferenceScans_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Editing needs FileData set first, since its Title and FileName are read here. The
        ' extension test is case-sensitive, so "scan.PNG" shows the attach icon instead of a
        ' preview.
        If _editing = True Then
            Me.Button1.Text = "OK"
            Me.TextBox1.Text = _rf.Title
            If _rf.FileName.EndsWith(".png") Or _
               _rf.FileName.EndsWith(".bmp") Or _
               _rf.FileName.EndsWith(".jpg") Or _
               _rf.FileName.EndsWith(".gif") Then
                SizeBox(Image.FromFile(IO.Path.Combine(IO.Path.Combine(_apppath, "referencestudy"), _rf.FileName)))
            Else
                SizeBox(My.Resources.attach)
            End If
        End If

        ' This is checked after Editing, so ForBrowse wins the caption if both flags are set.
        If _forbrowse = True Then
            Me.Button1.Text = "Browse..."
        End If

        Me.TextBox1.SelectAll()
        Me.TextBox1.Focus()
    End Sub

    ' The form disposes itself once it has closed, as ReferenceStudy does, so that no message box
    ' shown over it is left for its finalizer to let go at exit.
    Private Sub ReferenceScans_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The scanned image only goes into the preview; Done later saves whatever PictureBox1 holds.
    ''' </summary>
    Private Sub aqScan_ImageAcquired(ByVal sender As Object, ByVal e As Atalasoft.Twain.AcquireEventArgs) Handles aqScan.ImageAcquired

        If e.Image IsNot Nothing Then
            SizeBox(e.Image)
        End If

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim q As String
        Try
            ' The button's caption is the dialog's state, so changing any caption string here or
            ' in Load changes the flow.
            Select Case Button1.Text

                Case "Browse..."
                    Dim fd As New OpenFileDialog
                    fd.Filter = "Images (*.jpg,*.gif,*.png,*.bmp)|*.jpg;*.gif;*.png;*.bmp|Documents (*.doc,*.rtf,*.pdf)|*.doc;*.rtf;*.pdf|All Files (*.*)|*.*"
                    ' FilterIndex is 1-based, so 3 opens on "All Files".
                    fd.FilterIndex = 3
                    fd.Multiselect = False
                    fd.Title = "Attach Image"

                    If (fd.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                        Select Case IO.Path.GetExtension(fd.FileName).ToLower
                            Case ".jpg", ".gif", ".png", ".bmp"
                                _IsImage = True
                                ' The box shows a copy, so the file is let go at once.
                                Using img As Image = Image.FromFile(fd.FileName)
                                    SizeBox(New Bitmap(img))
                                End Using
                            Case Else
                                _IsImage = False
                                SizeBox(My.Resources.attach)
                                _cfile = fd.FileName

                        End Select
                        Button1.Text = "Done"
                    End If
                    ' OpenFileDialog can move the process's current directory, so it is put back
                    ' to the storage root. Exit Sub keeps the dialog open for Done.
                    Environment.CurrentDirectory = _apppath
                    Exit Sub
                Case "Acquire"
                    Dim dev As Atalasoft.Twain.Device
                    dev = aqScan.ShowSelectSource
                    ' The caption moves to Done only when a source was picked; cancelling the
                    ' picker leaves it on Acquire.
                    If dev IsNot Nothing Then
                        dev.ModalAcquire = True
                        dev.Acquire()
                        Button1.Text = "Done"
                    End If

                Case "Done"
                    If Me.TextBox1.Text.Trim <> "" Then
                        ' For previews the PNG is named after the trimmed description, so "Page 1"
                        ' becomes "Page 1.png" in the temp folder. A description with characters
                        ' not allowed in file names makes Save throw, and the Catch below shows
                        ' the error.
                        If _cfile = "" Then
                            _cfile = IO.Path.Combine(IO.Path.GetTempPath, Me.TextBox1.Text.Trim & ".png")
                            Me.PictureBox1.Image.Save(_cfile, Imaging.ImageFormat.Png)

                        End If
                        Dim fi As New IO.FileInfo(_cfile)
                        ' The stored name is the month, day, four-digit year, hour, minute and
                        ' second plus the source extension. File.Copy does not overwrite, so two
                        ' saves in the same second throw.
                        Dim fn As String = DateTime.Now.ToString("MMddyyyyHHmmss") & fi.Extension

                        If IO.Directory.Exists(_apppath & "\referencestudy") = False Then
                            IO.Directory.CreateDirectory(_apppath & "\referencestudy")
                        End If

                        IO.File.Copy(_cfile, _apppath & "\referencestudy\" & fn)

                        ' The original file name is kept alongside the stored one. The title is
                        ' passed untrimmed here, unlike the OK path.
                        _rf = New ReferenceFile(-1, "reference", _refid, "referencestudy", fn, IO.Path.GetFileName(_cfile), Me.TextBox1.Text)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Exit Sub
                    Else
                        MessageBox.Show("Please provide a description for this image.", "LordeLor", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                Case "OK"
                    If Me.TextBox1.Text.Trim <> "" Then
                        _rf.Title = Me.TextBox1.Text.Trim
                        ' Doubling single quotes keeps a title like O'Neil inside the SQL string
                        ' literal. ReOpen follows the Execute.
                        q = "update abFiles set title = '" & Me.TextBox1.Text.Trim.Replace("'", "''") & "' where fileid = " & _rf.FileID
                        _db.Execute(q)
                        _db.ReOpen()
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        MessageBox.Show("Please provide a description for this file.", "LordeLor", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    End If
            End Select
        Catch ex As Exception
            ' Any failure in any branch ends up here. DialogResult stays unset, so the dialog
            ' remains open.
            Dim ef As New ErrorForm(ex, "Acquiring Image")
            ef.ShowDialog()

        End Try
    End Sub
    ''' <summary>
    ''' Height is fixed at 400 and width follows the aspect ratio through Double division. For
    ''' example, 800x600 gives 533.33, stored as 533. The form is then 557 by 578, with Label1 at
    ''' 473, TextBox1 at 489 and the buttons at 519. An image of zero height gives Infinity, and the
    ''' Integer conversion throws.
    ''' </summary>
    Private Sub SizeBox(ByVal i As Image)
        Dim newheight As Integer = 400
        Dim newwidth As Integer = newheight * (i.Width / i.Height)

        PictureBox1.Width = newwidth
        PictureBox1.Height = newheight
        TextBox1.Width = newwidth
        Me.Width = newwidth + 24
        Me.Height = newheight + 178
        Me.Label1.Top = Me.Height - 105
        Me.TextBox1.Top = Me.Height - 89
        Me.Button1.Top = Me.Height - 59
        Me.Button2.Top = Me.Height - 59

        ' The box already has the image's proportions, so stretching does not distort it.
        Me.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        Me.PictureBox1.Image = i
    End Sub

    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        If sender IsNot Nothing Then
            Dim tb As TextBox = CType(sender, TextBox)
            ' Enter sets the "enter" tag. The click that follows selects all again, because the
            ' mouse would otherwise drop a caret into the selection. Clearing the tag lets later
            ' clicks place the caret normally.
            If tb.Tag.ToString = "enter" Then
                tb.SelectAll()
                tb.Tag = ""
            End If
        End If

    End Sub

    Private Sub TextBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        If sender IsNot Nothing Then
            Dim tb As TextBox = CType(sender, TextBox)
            tb.SelectAll()
            ' The tag marks that focus has just arrived, for the Click handler to use once.
            tb.Tag = "enter"
        End If
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        If sender IsNot Nothing Then
            Dim tb As TextBox = CType(sender, TextBox)
            ' Focus from the keyboard or from Load's Focus call also selects the whole
            ' description.
            tb.SelectAll()
        End If
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        If sender IsNot Nothing Then
            Dim tb As TextBox = CType(sender, TextBox)
            ' Leaving clears the mark, so a click without a fresh Enter does not select all.
            tb.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' The menu items start disabled in the designer and are enabled or disabled here from the
    ''' text box's current state.
    ''' </summary>
    Private Sub EditContext_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditContext.Popup
        Dim c As ContextMenu = CType(sender, ContextMenu)
        ' SourceControl is the control the menu was opened on, which is TextBox1 because only it
        ' has this menu.
        Dim tb As TextBox = CType(c.SourceControl, TextBox)

        Me.miUndo.Enabled = tb.CanUndo
        ' Paste is offered only when the clipboard holds text.
        Me.miPaste.Enabled = Clipboard.ContainsText
        Me.miCut.Enabled = tb.SelectionLength > 0
        Me.miCopy.Enabled = tb.SelectionLength > 0
        Me.miDelete.Enabled = tb.SelectionLength > 0
        Me.miSelectAll.Enabled = True

    End Sub

    Private Sub miSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSelectAll.Click
        Dim m As MenuItem = CType(sender, MenuItem)
        ' Each menu handler finds its text box through the menu's SourceControl rather than naming
        ' TextBox1.
        Dim c As ContextMenu = CType(m.Parent, ContextMenu)
        Dim tb As TextBox = CType(c.SourceControl, TextBox)

        tb.SelectAll()

    End Sub

    Private Sub miUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miUndo.Click
        Dim m As MenuItem = CType(sender, MenuItem)
        Dim c As ContextMenu = CType(m.Parent, ContextMenu)
        Dim tb As TextBox = CType(c.SourceControl, TextBox)

        tb.Undo()

    End Sub

    Private Sub miCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCut.Click
        Dim m As MenuItem = CType(sender, MenuItem)
        Dim c As ContextMenu = CType(m.Parent, ContextMenu)
        Dim tb As TextBox = CType(c.SourceControl, TextBox)

        tb.Cut()

    End Sub

    Private Sub miCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopy.Click
        Dim m As MenuItem = CType(sender, MenuItem)
        Dim c As ContextMenu = CType(m.Parent, ContextMenu)
        Dim tb As TextBox = CType(c.SourceControl, TextBox)

        tb.Copy()

    End Sub

    Private Sub miPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPaste.Click
        Dim m As MenuItem = CType(sender, MenuItem)
        Dim c As ContextMenu = CType(m.Parent, ContextMenu)
        Dim tb As TextBox = CType(c.SourceControl, TextBox)

        tb.Paste()

    End Sub

    Private Sub miDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDelete.Click
        Dim m As MenuItem = CType(sender, MenuItem)
        Dim c As ContextMenu = CType(m.Parent, ContextMenu)
        Dim tb As TextBox = CType(c.SourceControl, TextBox)

        ' Setting the selection to an empty string deletes it without touching the clipboard, and
        ' the text box can still undo it.
        tb.SelectedText = ""
    End Sub
End Class
