Imports System.IO

''' <summary>
''' Asks for the folder and options of a backup or a restore, then runs BRProgress with them. The
''' caller reads GetInitialDir and GetBackupOnExit afterwards; after Cancel they give back what
''' SetOptions was given.
''' </summary>
Public Class BackupRestore

    Private m_brtype As String = "backup"
    Private m_dir As String = ""
    Private m_overwrite As Boolean = False
    Private m_backuponexit As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' "backup", or "restore"; handed on to BRProgress, which restores for anything but "backup".
    ''' </summary>
    Public Property BRType() As String
        Get
            Return m_brtype
        End Get
        Set(ByVal Value As String)
            m_brtype = Value
        End Set
    End Property

    Public Sub SetOptions(ByVal dir As String, ByVal overwrite As Boolean, ByVal backupOnExit As Boolean)
        m_dir = If(dir, "")
        m_overwrite = overwrite
        m_backuponexit = backupOnExit
        txtFolder.Text = m_dir
        chkOverwrite.Checked = overwrite
        chkBackupOnExit.Checked = backupOnExit
    End Sub

    Public Function GetBackupOnExit() As Boolean
        Return m_backuponexit
    End Function

    Public Function GetInitialDir() As String
        Return m_dir
    End Function

    Private Function IsBackup() As Boolean
        Return m_brtype = "backup"
    End Function

    Private Sub BackupRestore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsBackup() Then
            Me.Text = "Backup Data Files"
            lblFolder.Text = "Back up to this &folder:"
            btnOK.Text = "&Backup"
        Else
            Me.Text = "Restore Data Files"
            lblFolder.Text = "Restore from this &folder:"
            btnOK.Text = "&Restore"
            ' The backup on exit is a backup setting; a restore keeps it as it was.
            chkBackupOnExit.Visible = False
        End If
        lblHeading.Text = Me.Text
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fbd As New FolderBrowserDialog
        fbd.ShowNewFolderButton = IsBackup()
        If Directory.Exists(txtFolder.Text.Trim) Then fbd.SelectedPath = txtFolder.Text.Trim
        If fbd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtFolder.Text = fbd.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Checks the folder, keeps the options, and runs the backup or restore in BRProgress. The
    ''' dialog stays open when the folder will not do.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim folder As String = txtFolder.Text.Trim
        If folder = "" Then
            MessageBox.Show("Please choose a folder.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            If IsBackup() Then
                If Not Directory.Exists(folder) Then
                    If MessageBox.Show("The folder """ & folder & """ does not exist. Do you want to create it?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                    Directory.CreateDirectory(folder)
                End If
            Else
                ' Every backup holds settings.cfg, so a folder without it is not a backup.
                If Not File.Exists(Path.Combine(folder, "settings.cfg")) Then
                    MessageBox.Show("The folder """ & folder & """ does not hold a LordeLor backup.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                If MessageBox.Show("The data files and settings in the backup will replace the current ones. Do you want to continue?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, folder)
            ef.ShowDialog()
            Exit Sub
        End Try

        m_dir = folder
        m_overwrite = chkOverwrite.Checked
        m_backuponexit = chkBackupOnExit.Checked

        Dim progress As New BRProgress
        progress.Text = If(IsBackup(), "Backing Up Data", "Restoring Data")
        progress.overwrite = m_overwrite
        progress.pathtext = m_dir
        progress.brtype = m_brtype
        progress.ShowDialog(Me)

        ' BRProgress ends with OK in every case. It reports a missing folder itself, but not a
        ' cancel.
        If progress.cancelled Then
            MessageBox.Show(If(IsBackup(), "The backup was cancelled.", "The restore was cancelled."), "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        progress.Dispose()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
