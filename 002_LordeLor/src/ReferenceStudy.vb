Imports System.IO
Imports LordeLor.DataAccess

''' <summary>
''' One study document of wxr.db: a title, the text (kept as RTF in notes) and the attached files.
''' Files are added through ReferenceScans, which copies them into the referencestudy folder; the
''' list of them is stored when the document is saved.
''' </summary>
Public Class ReferenceStudy

    Private m_refid As Integer
    Private m_addtext As String = ""
    Private m_db As ReferenceDB
    Private m_settings As New AppSettings
    ''' <summary>
    ''' The folder that holds "referencestudy", chosen as ReferenceScans chooses it.
    ''' </summary>
    Private m_folder As String
    Private m_rd As ReferenceData
    Private m_changed As Boolean = False
    Private m_loading As Boolean = False
    ''' <summary>
    ''' Stored names of the files copied in since the last save, and of those taken off the list.
    ''' The first are deleted when the changes are dropped, the second once the save is done.
    ''' </summary>
    Private m_added As New List(Of String)
    Private m_removed As New List(Of String)

    ''' <summary>
    ''' refid is the document's abReference id; -1 starts a new document.
    ''' </summary>
    Public Sub New(ByVal refid As Integer)
        InitializeComponent()
        m_refid = refid
        m_settings.LoadSettings()
        If m_settings.EnableConvergence = True Then
            m_db = New ReferenceDB(m_settings.ConvergeFolder)
            m_folder = m_settings.ConvergeFolder
        Else
            m_db = New ReferenceDB
            m_folder = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        End If
    End Sub

    ''' <summary>
    ''' Text to add at the end of the document when it opens, an RTF fragment such as a verse from
    ''' the main window. Set it before the form is shown.
    ''' </summary>
    Public Property AddText() As String
        Get
            Return m_addtext
        End Get
        Set(ByVal Value As String)
            m_addtext = If(Value, "")
        End Set
    End Property

    Private Sub ReferenceStudy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_loading = True
            rtbNotes.SetPadding(m_settings.TextPadding)
            rtbNotes.Font = New Font(m_settings.NGeneralFontFace, CType(m_settings.NGeneralFontSize, Single))
            ' An id that has no row gives an empty document with id -1, which is saved as a new one.
            m_rd = m_db.GetReferenceData(m_refid)
            txtTitle.Text = m_rd.Title
            If m_rd.Notes.TrimStart.StartsWith("{\rtf") Then
                rtbNotes.Rtf = m_rd.Notes
            Else
                rtbNotes.Text = m_rd.Notes
            End If
            FillFiles(Nothing)
            If m_addtext <> "" Then
                AppendRtf(m_addtext)
                m_changed = True
            End If
            rtbNotes.Select(rtbNotes.TextLength, 0)
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "Opening the document")
            ef.ShowDialog()
            m_changed = False
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        Finally
            m_loading = False
        End Try
        SetTitleBar()
        If m_rd IsNot Nothing AndAlso m_rd.ReferenceID < 0 Then txtTitle.Select()
    End Sub

    ''' <summary>
    ''' Puts the fragment in a paragraph of its own at the end of the text.
    ''' </summary>
    Private Sub AppendRtf(ByVal fragment As String)
        rtbNotes.Select(rtbNotes.TextLength, 0)
        If rtbNotes.TextLength > 0 AndAlso Not rtbNotes.Text.EndsWith(vbLf) Then rtbNotes.SelectedText = vbLf
        Try
            rtbNotes.SelectedRtf = "{\rtf1\ansi " & fragment & "\par}"
        Catch ex As ArgumentException
            rtbNotes.SelectedText = fragment & vbLf
        End Try
    End Sub

    Private Sub SetTitleBar()
        If txtTitle.Text.Trim = "" Then
            Me.Text = "New Document"
        Else
            Me.Text = "Document - " & txtTitle.Text.Trim
        End If
    End Sub

    Private Sub Content_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged, rtbNotes.TextChanged
        If m_loading Then Exit Sub
        m_changed = True
        If sender Is txtTitle Then SetTitleBar()
    End Sub

#Region " Files "

    ''' <summary>
    ''' Lists the document's files and selects selectfile.
    ''' </summary>
    Private Sub FillFiles(ByVal selectfile As ReferenceFile)
        lvFiles.BeginUpdate()
        lvFiles.Items.Clear()
        For Each rf As ReferenceFile In m_rd.Files
            Dim lvi As New ListViewItem(New String() {rf.Title, rf.OriginalName})
            lvi.Tag = rf
            lvFiles.Items.Add(lvi)
            If rf Is selectfile Then lvi.Selected = True
        Next
        lvFiles.EndUpdate()
        SetFileButtons()
    End Sub

    Private Function SelectedFile() As ReferenceFile
        If lvFiles.SelectedItems.Count = 0 Then Return Nothing
        Return CType(lvFiles.SelectedItems(0).Tag, ReferenceFile)
    End Function

    Private Sub SetFileButtons()
        Dim selected As Boolean = SelectedFile() IsNot Nothing
        btnEditFile.Enabled = selected
        btnOpenFile.Enabled = selected
        btnRemoveFile.Enabled = selected
    End Sub

    Private Function FilePath(ByVal rf As ReferenceFile) As String
        Return Path.Combine(Path.Combine(m_folder, "referencestudy"), rf.FileName)
    End Function

    Private Sub lvFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.SelectedIndexChanged
        SetFileButtons()
    End Sub

    ''' <summary>
    ''' Adds a file through ReferenceScans, picked from the disk or, with forBrowse False, scanned.
    ''' </summary>
    Private Sub AddFile(ByVal forBrowse As Boolean)
        Dim rs As New ReferenceScans(m_rd.ReferenceID)
        rs.ForBrowse = forBrowse
        rs.StartPosition = FormStartPosition.CenterParent
        If rs.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso rs.FileData IsNot Nothing Then
            m_rd.Files.Add(rs.FileData)
            m_added.Add(rs.FileData.FileName)
            m_changed = True
            FillFiles(rs.FileData)
        End If
    End Sub

    Private Sub btnAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFile.Click
        AddFile(True)
    End Sub

    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        AddFile(False)
    End Sub

    ''' <summary>
    ''' ReferenceScans changes the description in place, and in wxr.db for a file already saved.
    ''' </summary>
    Private Sub btnEditFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditFile.Click
        Dim rf As ReferenceFile = SelectedFile()
        If rf Is Nothing Then Exit Sub
        Dim rs As New ReferenceScans(m_rd.ReferenceID)
        rs.Editing = True
        rs.FileData = rf
        rs.FileID = rf.FileID
        rs.StartPosition = FormStartPosition.CenterParent
        If rs.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If rf.FileID < 0 Then m_changed = True
            FillFiles(rf)
        End If
    End Sub

    ''' <summary>
    ''' Opens the file in the program that the desktop gives its type.
    ''' </summary>
    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        Dim rf As ReferenceFile = SelectedFile()
        If rf Is Nothing Then Exit Sub
        Dim file As String = FilePath(rf)
        If Not IO.File.Exists(file) Then
            MessageBox.Show("The file """ & rf.OriginalName & """ is missing from the referencestudy folder.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            Process.Start("xdg-open", """" & file & """")
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, file)
            ef.ShowDialog()
        End Try
    End Sub

    Private Sub lvFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.DoubleClick
        btnOpenFile.PerformClick()
    End Sub

    Private Sub btnRemoveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFile.Click
        Dim rf As ReferenceFile = SelectedFile()
        If rf Is Nothing Then Exit Sub
        If MessageBox.Show("Remove """ & rf.Title & """ from this document?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        m_rd.Files.Remove(rf)
        m_removed.Add(rf.FileName)
        m_changed = True
        FillFiles(Nothing)
    End Sub

    Private Sub DeleteFiles(ByVal names As List(Of String))
        For Each fn As String In names
            Try
                Dim file As String = Path.Combine(Path.Combine(m_folder, "referencestudy"), fn)
                If IO.File.Exists(file) Then IO.File.Delete(file)
            Catch ex As IOException
                ' A file still open elsewhere stays behind.
            End Try
        Next
        names.Clear()
    End Sub

#End Region

#Region " Save and close "

    ''' <summary>
    ''' Saves the title, text and file list. Titles name the documents in the menus, so each must
    ''' be given and unique. Gives False when nothing was saved.
    ''' </summary>
    Private Function SaveDocument() As Boolean
        Dim title As String = txtTitle.Text.Trim
        If title = "" Then
            MessageBox.Show("Please give this document a title.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtTitle.Focus()
            Return False
        End If
        Dim other As Integer = m_db.GetID(title)
        If other >= 0 AndAlso other <> m_rd.ReferenceID Then
            MessageBox.Show("There is already a document titled """ & title & """. Please choose another title.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtTitle.Focus()
            Return False
        End If

        Dim notes As String = rtbNotes.Rtf
        m_rd.Title = title
        m_rd.Notes = notes
        ' A failed write throws, and the document is read back. The files get new ids on every
        ' save, and the copy read back has them.
        Dim saved As ReferenceData = Nothing
        Try
            m_db.SaveReferenceData(m_rd)
            saved = m_db.GetReferenceData(m_db.GetID(title))
        Catch ex As Exception
        End Try
        If saved Is Nothing OrElse saved.ReferenceID < 0 OrElse saved.Notes <> notes Then
            MessageBox.Show("The document could not be saved.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        m_rd = saved
        m_refid = saved.ReferenceID
        m_added.Clear()
        m_removed.RemoveAll(Function(fn) m_rd.Files.Cast(Of ReferenceFile).Any(Function(rf) rf.FileName = fn))
        DeleteFiles(m_removed)
        FillFiles(Nothing)
        m_changed = False
        SetTitleBar()
        Return True
    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveDocument()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Offers to save changes. Files copied in for changes that are dropped are deleted.
    ''' </summary>
    Private Sub ReferenceStudy_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_changed Then
            Select Case MessageBox.Show("Do you want to save the changes to this document?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    If Not SaveDocument() Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select
        End If
        DeleteFiles(m_added)
        m_db.CloseConnection()
    End Sub

    ''' <summary>
    ''' The form disposes itself once it has closed, as Notes does. Mono makes it the owner of the
    ''' message boxes shown over it, and the finalizer of a form left undisposed lets them go by
    ''' laying the form out again, at exit, when its font may be gone already.
    ''' </summary>
    Private Sub ReferenceStudy_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

#End Region

End Class
