Imports System.IO
Imports System.Reflection

''' <summary>
''' Lists the attached files that ScanForm stores: one abScans row in data.hlt each, the file in
''' the attachments folder. Newest first.
''' </summary>
Public Class Attachments

    ''' <summary>
    ''' The abScans type of the files added here.
    ''' </summary>
    Private Const AttachmentType As String = "attachment"

    ''' <summary>
    ''' Made in New and closed only in Attachments_FormClosed, so every query here runs while the
    ''' form is open.
    ''' </summary>
    Private db As LordeLor.DataAccess.HighlightDB
    ''' <summary>
    ''' This is a separate AppSettings read from settings.cfg in New, so it holds the saved settings
    ''' rather than changes still held in memory elsewhere.
    ''' </summary>
    Private _settings As New AppSettings()
    ''' <summary>
    ''' The folder that holds "attachments", chosen as ScanForm chooses it.
    ''' </summary>
    Private m_folder As String

    Public Sub New()
        InitializeComponent()

        ' The settings must be loaded first, because EnableConvergence and ConvergeFolder choose
        ' both the database and the attachments folder.
        _settings.LoadSettings()
        If _settings.EnableConvergence = True Then
            db = New LordeLor.DataAccess.HighlightDB(_settings.ConvergeFolder)
            m_folder = _settings.ConvergeFolder
        Else
            db = New LordeLor.DataAccess.HighlightDB()
            ' Without convergence, the attachments sit under the program's own folder, the same
            ' path AppSettings.ExecutingDirectory gives.
            m_folder = Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
        End If
    End Sub

    Private Sub Attachments_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' -1 is the value the callers pass when no row is to be selected.
        LoadFiles(-1)
    End Sub

    Private Sub Attachments_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The form disposes itself after closing, so an instance cannot be shown again.
        db.CloseConnection()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the list and selects the row with id selectid. Until ScanForm first runs there is no
    ''' abScans table, and the list stays empty.
    ''' </summary>
    Private Sub LoadFiles(ByVal selectid As Integer)
        ' Clearing drops any earlier selection, so afterwards only selectid decides which row is
        ' selected.
        lvFiles.BeginUpdate()
        lvFiles.Items.Clear()
        Dim dr = db.GetReader("select id, descr, filename, datestamp, type from abScans order by datestamp desc, id desc")
        If dr IsNot Nothing Then
            While dr.Read
                Dim si As New ScannedImage(Convert.ToInt32(dr("id")), dr("descr").ToString, dr("filename").ToString, Convert.ToDateTime(dr("datestamp")), dr("type").ToString)
                ' The Tag keeps the whole ScannedImage, which SelectedFile and the buttons read
                ' later.
                Dim lvi As New ListViewItem(New String() {si.Description, si.CurrentDate.ToShortDateString & " " & si.CurrentDate.ToShortTimeString})
                lvi.Tag = si
                lvFiles.Items.Add(lvi)
                ' For example, after ScanForm stores a row with id 7, LoadFiles(7) selects it
                ' wherever the sort by date, then by higher id, places it.
                If si.ID = selectid Then lvi.Selected = True
            End While
            dr.Close()
        End If
        lvFiles.EndUpdate()
        ' The button states must follow whatever selection the reload leaves.
        SetButtons()
    End Sub

    Private Function SelectedFile() As ScannedImage
        If lvFiles.SelectedItems.Count = 0 Then Return Nothing
        ' Only the first selected item counts.
        Return CType(lvFiles.SelectedItems(0).Tag, ScannedImage)
    End Function

    Private Sub SetButtons()
        Dim selected As Boolean = SelectedFile() IsNot Nothing
        btnEdit.Enabled = selected
        btnOpen.Enabled = selected
        btnDelete.Enabled = selected
    End Sub

    Private Function FilePath(ByVal si As ScannedImage) As String
        ' For example, folder /data and file name scan1.png give /data/attachments/scan1.png.
        Return Path.Combine(Path.Combine(m_folder, "attachments"), si.FileName)
    End Function

    Private Sub lvFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.SelectedIndexChanged
        SetButtons()
    End Sub

    ''' <summary>
    ''' Adds a file through ScanForm, from a file or, with forBrowse False, from the scanner.
    ''' </summary>
    Private Sub AddFile(ByVal forBrowse As Boolean)
        Dim sf As New ScanForm
        sf.Type = AttachmentType
        sf.ForBrowse = forBrowse
        sf.StartPosition = FormStartPosition.CenterParent
        ' The list reloads only after OK with a stored record, and that record's id becomes the
        ' selection.
        If sf.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso sf.si IsNot Nothing Then
            LoadFiles(sf.si.ID)
        End If
        ' ShowDialog does not dispose the form, so it is disposed here.
        sf.Dispose()
    End Sub

    Private Sub btnAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFile.Click
        AddFile(True)
    End Sub

    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        AddFile(False)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim si As ScannedImage = SelectedFile()
        If si Is Nothing Then Exit Sub
        Dim sf As New ScanForm
        sf.si = si
        sf.Type = si.Type
        ' Editing passes the existing record to ScanForm, and the reload keeps the same row
        ' selected.
        sf.Editing = True
        sf.StartPosition = FormStartPosition.CenterParent
        If sf.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            LoadFiles(si.ID)
        End If
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the file in the program that the desktop gives its type.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim si As ScannedImage = SelectedFile()
        If si Is Nothing Then Exit Sub
        Dim file As String = FilePath(si)
        If Not IO.File.Exists(file) Then
            MessageBox.Show("The file """ & si.FileName & """ is missing from the attachments folder.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            ' The quotes keep a path with spaces as one argument to xdg-open.
            Process.Start("xdg-open", """" & file & """")
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, file)
            ef.ShowDialog()
        End Try
    End Sub

    Private Sub lvFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.DoubleClick
        btnOpen.PerformClick()
    End Sub

    ''' <summary>
    ''' Removes the row and the file. The default button is No.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim si As ScannedImage = SelectedFile()
        If si Is Nothing Then Exit Sub
        If MessageBox.Show("Are you sure you want to delete """ & si.Description & """?", "Delete Attachment", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Try
            ' The row goes first, then the file; an error in either is shown, and the list reloads
            ' either way.
            db.ExecuteWithValues("delete from abScans where id = ?", si.ID)
            If IO.File.Exists(FilePath(si)) Then IO.File.Delete(FilePath(si))
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "Deleting an attachment")
            ef.ShowDialog()
        End Try
        ' The deleted row was the selection, so the list reloads with nothing selected.
        LoadFiles(-1)
    End Sub

    Private Sub lvFiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFiles.KeyDown
        ' The Delete key goes through the same confirmation as the button.
        If e.KeyCode = Keys.Delete Then btnDelete.PerformClick()
    End Sub

End Class
