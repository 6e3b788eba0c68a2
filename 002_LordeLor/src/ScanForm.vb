' Lets the user attach a picture or a document with a description, or change the description of
' one already stored, and records each in the abScans table with its file kept in an attachments
' folder. Button1's caption acts as the form's state. Browse... or Acquire fetch content from a
' file dialog or a TWAIN source; both show it through SizeBox and switch the caption to Done, and
' Done writes the file and the row. OK is set by the Load handler when Editing is true, and it
' only rewrites the description of the record in si. The constructor opens the database and
' creates the table on first use.
Imports System.IO
Imports System.Reflection
Imports Atalasoft.Twain
Public Class ScanForm
    ''' <summary>
    ''' Holds the stored record. Done fills it from the row read back after the insert; when
    ''' Editing, it must be set before the form loads, because Load and OK read it.
    ''' </summary>
    Public si As ScannedImage
    ''' <summary>
    ''' Starts as the executable's folder; the Load handler replaces it with the converge folder
    ''' when convergence is on.
    ''' </summary>
    Public WorkingFolder As String = IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
    Public UserID As Integer
    ''' <summary>
    ''' Written into the type column, which is declared as text(25).
    ''' </summary>
    Public Type As String
    Public RefID As Integer = -1
    ''' <summary>
    ''' Chooses how Done stores the content: True saves the picture box as a new file, False copies
    ''' the file named in cfile.
    ''' </summary>
    Private IsImage As Boolean = True
    Private cfile As String = ""
    Public ForBrowse As Boolean = False
    Public UserImage As Boolean = False
    Public Editing As Boolean = False

    ''' <summary>
    ''' Each caption runs its own step, and any exception from any step is shown in an ErrorForm
    ''' instead of closing the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Select Case Button1.Text
                Case "Browse..."
                    Dim ofd As New OpenFileDialog
                    ofd.Filter = "Images (*.jpg,*.gif,*.png,*.bmp)|*.jpg;*.gif;*.png;*.bmp|Documents (*.doc,*.rtf,*.pdf)|*.doc;*.rtf;*.pdf|All Files (*.*)|*.*"
                    ofd.FilterIndex = 1
                    ofd.Multiselect = False
                    ofd.Title = "Attach Image"
                    If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' The filter index is the one the user left selected, not the type of the
                        ' file picked, so a picture chosen under All Files is treated as a
                        ' document.
                        Select Case ofd.FilterIndex
                            Case 1
                                IsImage = True
                                ' The box shows a copy, so the file is let go at once.
                                Using img As Image = Image.FromFile(ofd.FileName)
                                    SizeBox(New Bitmap(img))
                                End Using
                            Case Else
                                IsImage = False
                                ' Documents show the attach resource icon in place of a preview.
                                SizeBox(My.Resources.attach)
                                cfile = ofd.FileName
                        End Select
                        Button1.Text = "Done"
                    End If
                    ' The file dialog can leave the process's current directory wherever the user
                    ' browsed; this sets it back to WorkingFolder.
                    Environment.CurrentDirectory = WorkingFolder
                Case "Acquire"
                    ' Nothing means no source was chosen, and the caption stays as it is. Acquired
                    ' pages reach the picture box through aqScan_ImageAcquired.
                    Dim dev As Atalasoft.Twain.Device = aqScan.ShowSelectSource
                    If Not dev Is Nothing Then
                        dev.ModalAcquire = True
                        dev.Acquire()
                        Button1.Text = "Done"
                    End If
                Case "Done"
                    If TextBox1.Text.Trim <> "" Then
                        If IsImage Then
                            Dim now As DateTime = DateTime.Now
                            ' The name is 14 digits (month, day, four-digit year, 24-hour hour,
                            ' minute, second) plus ".png". The Load handler relies on that ending
                            ' to reload the file as a picture.
                            Dim fn As String = now.ToString("MMddyyyyHHmmss") & ".png"
                            If Not Directory.Exists(WorkingFolder & "\attachments") Then
                                Directory.CreateDirectory(WorkingFolder & "\attachments")
                            End If
                            PictureBox1.Image.Save(IO.Path.Combine(IO.Path.Combine(WorkingFolder, "attachments"), fn))

                            ' Quotes are doubled to keep the text inside the SQL literal; the
                            ' date goes as a parameter, whatever the culture's date format.
                            Dim SQL As String = "insert into abScans(descr, filename, datestamp, type) values('" & _
                                TextBox1.Text.Replace("'", "''") & "', '" & fn & "', ?, '" & _
                                Type.Replace("'", "''") & "')"
                            db.ExecuteWithValues(SQL, DateTime.Now)
                            db.ReOpen()
                            ' The generated file name is the only key used to find the new row,
                            ' and that is how the counter id given by the insert is read back.
                            SQL = "select * from abScans where filename = '" & fn & "'"
                            Dim dr = db.GetReader(SQL)
                            dr.Read()
                            si = New ScannedImage(Convert.ToInt32(dr("id")), dr("descr").ToString, dr("filename").ToString, Convert.ToDateTime(dr("datestamp")), dr("type").ToString)
                            dr.Close()
                        Else
                            Dim fi As New FileInfo(cfile)
                            Dim now As DateTime = DateTime.Now
                            ' A document keeps its own extension, so a chosen ".pdf" is stored as
                            ' the 14-digit stamp plus ".pdf".
                            Dim fn As String = now.ToString("MMddyyyyHHmmss") & fi.Extension
                            If Not Directory.Exists(WorkingFolder & "\attachments") Then
                                Directory.CreateDirectory(WorkingFolder & "\attachments")
                            End If
                            File.Copy(cfile, WorkingFolder & "\attachments\" & fn)
                            Dim SQL As String = "insert into abScans(descr, filename, datestamp, type) values('" & _
                                TextBox1.Text.Replace("'", "''") & "', '" & fn & "', ?, '" & _
                                Type.Replace("'", "''") & "')"
                            db.ExecuteWithValues(SQL, DateTime.Now)
                            db.ReOpen()
                            SQL = "select * from abScans where filename = '" & fn & "'"
                            Dim dr = db.GetReader(SQL)
                            dr.Read()
                            si = New ScannedImage(Convert.ToInt32(dr("id")), dr("descr").ToString, dr("filename").ToString, Convert.ToDateTime(dr("datestamp")), dr("type").ToString)
                            dr.Close()
                        End If
                        ' Runs after either branch, once the reader is closed.
                        db.CloseConnection()
                        ' Setting DialogResult on a modal form closes it, so si is ready when the
                        ' caller resumes.
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        MessageBox.Show("Please provide a description for this image.", "LordeLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    End If
                Case "OK"
                    If TextBox1.Text.Trim <> "" Then
                        Dim strSql As String
                        ' Only the description changes; the stored file and the other columns stay
                        ' as they are.
                        strSql = "update abScans set descr = '" & TextBox1.Text.Replace("'", "''") & "' where id = " & si.ID
                        db.Execute(strSql)
                        db.ReOpen()
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        MessageBox.Show("Please provide a description for this image.", "LordeLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    End If
            End Select
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "Acquiring Image")
            ef.ShowDialog()
        End Try
    End Sub

    Private Sub aqScan_ImageAcquired(ByVal sender As Object, ByVal e As Atalasoft.Twain.AcquireEventArgs) Handles aqScan.ImageAcquired
        If Not e.Image Is Nothing Then
            SizeBox(e.Image)
        End If
    End Sub

    Private Sub ScanForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This must come before the attachment path is built below, so that an edited record is
        ' found in the converge folder.
        If _settings.EnableConvergence = True Then WorkingFolder = _settings.ConvergeFolder
        If Editing Then
            Button1.Text = "OK"
            TextBox1.Text = si.Description
            ' Names ending in .png are the ones Done saved from the picture box; any other name
            ' gets the icon.
            If si.FileName.EndsWith(".png") Then
                SizeBox(Image.FromFile(IO.Path.Combine(IO.Path.Combine(WorkingFolder, "attachments"), si.FileName)))
            Else
                SizeBox(My.Resources.attach)
            End If
        End If
        ' This runs after the Editing block, so ForBrowse wins if both flags are set.
        If ForBrowse Then Button1.Text = "Browse..."
        Me.TextBox1.SelectAll()
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Fixes the picture at 400 pixels high and scales the width to keep the aspect ratio, then
    ''' lays out the form around it. For an 800×600 image the width is CInt(400 × 1.333) = 533, the
    ''' form is 557×578, the label sits at 473, the text box at 489 and the buttons at 519.
    ''' </summary>
    Private Sub SizeBox(ByVal i As Drawing.Image)
        Dim newh As Integer = 400
        Dim neww As Integer = CInt(newh * (i.Width / i.Height))
        PictureBox1.Width = neww
        PictureBox1.Height = newh
        TextBox1.Width = neww
        Me.Width = neww + 24
        Me.Height = newh + 178
        Label1.Top = Me.Height - 105
        TextBox1.Top = Me.Height - 89
        Button1.Top = Me.Height - 59
        Button2.Top = Me.Height - 59
        ' The box already has the image's proportions, so stretching fills it without distortion.
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox1.Image = i
    End Sub

    Private Sub TextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        If Not sender Is Nothing Then
            Dim t As TextBox = sender
            ' Clicking into the box fires Enter and then Click, and the click would collapse the
            ' selection made on Enter. The tag lets only that first click select all again; later
            ' clicks place the caret normally.
            If t.Tag.ToString = "enter" Then
                t.SelectAll()
                t.Tag = ""
            End If
        End If
    End Sub
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        If Not sender Is Nothing Then
            Dim t As TextBox = sender
            t.SelectAll()
            t.Tag = "enter"
        End If
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        If Not sender Is Nothing Then
            Dim t As TextBox = sender
            t.SelectAll()
        End If
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        If Not sender Is Nothing Then
            Dim t As TextBox = sender
            t.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' The designer starts every item disabled; this enables the ones that apply to the clicked
    ''' text box and disables the others.
    ''' </summary>
    Private Sub EditContext_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditContext.Popup
        Dim mnu As ContextMenu = sender
        ' In the constructor, this menu is given only to TextBox1, so SourceControl is always that
        ' text box.
        Dim txt As TextBox = mnu.SourceControl
        miUndo.Enabled = txt.CanUndo
        miPaste.Enabled = Clipboard.ContainsText
        miCut.Enabled = txt.SelectionLength > 0
        miCopy.Enabled = txt.SelectionLength > 0
        miDelete.Enabled = txt.SelectionLength > 0
        miSelectAll.Enabled = True
    End Sub

    Private Sub miSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miSelectAll.Click
        Dim mi As MenuItem = sender
        ' Each menu handler finds the text box through the item's parent menu and the control it
        ' was opened on.
        Dim cm As ContextMenu = mi.Parent
        Dim txt As TextBox = cm.SourceControl
        txt.SelectAll()
    End Sub
    Private Sub miUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miUndo.Click
        Dim mi As MenuItem = sender
        Dim cm As ContextMenu = mi.Parent
        Dim txt As TextBox = cm.SourceControl
        txt.Undo()
    End Sub

    Private Sub miCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCut.Click
        Dim mi As MenuItem = sender
        Dim cm As ContextMenu = mi.Parent
        Dim txt As TextBox = cm.SourceControl
        txt.Cut()
    End Sub

    Private Sub miCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCopy.Click
        Dim mi As MenuItem = sender
        Dim cm As ContextMenu = mi.Parent
        Dim txt As TextBox = cm.SourceControl
        txt.Copy()
    End Sub

    Private Sub miPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miPaste.Click
        Dim mi As MenuItem = sender
        Dim cm As ContextMenu = mi.Parent
        Dim txt As TextBox = cm.SourceControl
        txt.Paste()
    End Sub

    Private Sub miDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miDelete.Click
        Dim mi As MenuItem = sender
        Dim cm As ContextMenu = mi.Parent
        Dim txt As TextBox = cm.SourceControl
        ' Removes the selection without touching the clipboard, unlike Cut.
        txt.SelectedText = ""
    End Sub

#Region "Database-related Code"
    Private db As LordeLor.DataAccess.HighlightDB
    Private _settings As New AppSettings()

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _settings.LoadSettings()

        If _settings.EnableConvergence = True Then
            db = New LordeLor.DataAccess.HighlightDB(_settings.ConvergeFolder)
        Else
            db = New LordeLor.DataAccess.HighlightDB()
        End If

        TextBox1.ContextMenu = EditContext

        ' At this point WorkingFolder still holds the executable's folder, since Load has not run
        ' yet. The counter column supplies the id that Done reads back.
        If TableExists("abScans") = False Then
            db.Execute("create table [abScans] ([id] counter constraint pk_id primary key, [descr] text(255), [filename] text(255), [datestamp] datetime, [type] text(25))")
            Directory.CreateDirectory(WorkingFolder & "\attachments")
        End If
    End Sub

    ''' <summary>
    ''' Probes the table by selecting from it; any exception, whatever its cause, is reported as a
    ''' missing table.
    ''' </summary>
    Private Function TableExists(ByVal tablename As String) As Boolean
        Dim ret As Boolean = True
        Try
            db.Execute("select * from " & tablename)
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

#End Region
End Class
