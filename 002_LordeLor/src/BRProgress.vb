' Backs up or restores the application's data folder on a worker thread while this dialog shows
' progress. When the form is first shown, the Shown handler loads settings and picks the live data
' folder: newpath, or the converge folder when convergence is on. It then starts Backup or Restore
' according to brtype. Both workers copy three kinds of data between newpath and pathtext: root
' files matching the masks in _filelist, the top-level files of each subfolder named in _dirlist,
' and a fixed set of global data files, stepping the progress bar through Invoke. The Cancel
' button sets cancelled, which the workers check between files, and both finish by setting
' DialogResult to OK, so callers must read cancelled and pathexists to learn the outcome.
Imports System.IO
Public Class BRProgress

    ''' <summary>
    ''' Fills the three lists that drive both workers: subfolder names whose files are copied, root
    ''' data files handled by name, and wildcard masks for root files. Each entry is taken relative
    ''' to newpath on one side and pathtext on the other.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Directories
        _dirlist.Add("Notes")
        _dirlist.Add("Journal")
        _dirlist.Add("General")
        _dirlist.Add("attachments")
        _dirlist.Add("referencestudy")
        _dirlist.Add("storage_box")
        'Files
        _datalist.Add("settings.cfg")
        ' Root files named here are deleted from the backup folder before Backup copies fresh
        ' ones, because those later File.Copy calls are made without the overwrite flag.
        _datalist.Add("data.hlt")
        _datalist.Add("tasks.lst")
        _datalist.Add("contacts.db")
        _datalist.Add("data.rdb")
        _datalist.Add("wxr.db")
        _datalist.Add("appsettings.cfg")


        'File types
        _filelist.Add("*.adb")
        ' Masks are applied with GetFiles on the root folder only, so a matching file inside a
        ' subfolder is not picked up by them.
        _filelist.Add("*.bdb")
        _filelist.Add("*.cdb")

    End Sub

    ''' <summary>
    ''' Set on the UI thread by the Cancel button and polled by the worker before each file; once
    ''' true, the remaining files, the subfolder pass and the final settings and global-file stage
    ''' are skipped.
    ''' </summary>
    Public cancelled As Boolean = False
    ''' <summary>
    ''' Cleared by a worker when pathtext does not exist; the dialog still closes with OK, so this
    ''' flag is how the caller tells the difference.
    ''' </summary>
    Public pathexists As Boolean = True
    ''' <summary>
    ''' When true, an existing target is always replaced; when false, it is replaced only if the
    ''' source has a strictly later LastWriteTime.
    ''' </summary>
    Public overwrite As Boolean
    ''' <summary>
    ''' The backup location: the destination for Backup and the source for Restore.
    ''' </summary>
    Public pathtext As String
    ''' <summary>
    ''' The live data folder; "." resolves against the process's current directory unless the Shown
    ''' handler replaces it with the converge folder.
    ''' </summary>
    Private newpath As String = "."
    ''' <summary>
    ''' Exactly "backup" starts Backup; any other value, including Nothing, starts Restore.
    ''' </summary>
    Public brtype As String
    Private f_activated As Boolean = False
    ''' <summary>
    ''' Loaded in the Shown handler before either worker reads it.
    ''' </summary>
    Private settings As New AppSettings
    Private _dirlist As New System.Collections.ArrayList
    Private _datalist As New System.Collections.ArrayList
    Private _filelist As New System.Collections.ArrayList

    ''' <summary>
    ''' Only a Yes answer sets the flag; the worker notices it at its next per-file check, so a file
    ''' being copied at that moment still completes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If MessageBox.Show("Are you sure you want to cancel?", "LordeLor™", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            cancelled = True
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' Copies live data from newpath to pathtext. It first removes the listed subfolders, the
    ''' masked root files and settings.cfg from pathtext, so items deleted from the live data do not
    ''' linger in the backup. It then counts what it will copy to size the progress bar, copies
    ''' masked root files and subfolder contents, and finally writes a fresh settings.cfg and copies
    ''' the global files.
    ''' </summary>
    Private Sub Backup()
        Dim rewrite As Boolean
        Dim destinationp, filename As String
        Dim tmpdirinfo, sourcedir As System.IO.DirectoryInfo
        Dim destinfo As System.IO.FileInfo

        Dim tmpfileinfo() As System.IO.FileInfo
        Dim tmp1fileinfo As System.IO.FileInfo
        Dim filecount As Integer
        Dim filemask As String
        Dim tmp2fileinfo() As System.IO.FileInfo

        If System.IO.Directory.Exists(pathtext) Then
            ' Source root for both mask passes below.
            tmpdirinfo = New System.IO.DirectoryInfo(newpath & "\")
            rewrite = False
            filecount = 0
            'Delete the directory structure so that obsolete directories truly get deleted
            For Each filemask In _dirlist
                If System.IO.Directory.Exists(pathtext & "\" & filemask) Then
                    ' The recursive delete removes each listed subfolder with everything in it;
                    ' the copy pass recreates it.
                    Directory.Delete(pathtext & "\" & filemask, True)
                End If
            Next
            'Delete the files first so we accurately get the number of files we will copy
            Dim dir As DirectoryInfo = New DirectoryInfo(pathtext)
            For Each filemask In _filelist
                Dim files() As FileInfo = dir.GetFiles(filemask)
                For Each delfile As FileInfo In files
                    File.Delete(delfile.FullName)
                Next
            Next
            If System.IO.File.Exists(pathtext & "\settings.cfg") Then
                System.IO.File.Delete(pathtext & "\settings.cfg")
            End If

            ' Counting runs after the deletions and before any copy, so the bar's Maximum matches
            ' the steps taken: one per masked root file, one per top-level file in each existing
            ' source subfolder (GetFiles is not recursive), plus one for settings.cfg. For
            ' example, 3 *.adb files, 1 *.bdb file and a Notes folder with 4 files give 3 + 1 + 4
            ' + 1 = 9.
            For Each filemask In _filelist
                'Count *.adb in root directory 
                tmp2fileinfo = tmpdirinfo.GetFiles(filemask)
                filecount = filecount + tmp2fileinfo.GetLength(0)
            Next
            For Each filemask In _dirlist
                If System.IO.Directory.Exists(newpath & "\" & filemask) Then
                    sourcedir = New DirectoryInfo(newpath & "\" & filemask)
                    Dim files() As FileInfo = sourcedir.GetFiles
                    filecount = filecount + files.GetLength(0)
                End If
            Next
            'Add one for settings.cfg
            filecount = filecount + 1


            ' Progress bar members are set through Invoke because this method runs on a worker
            ' thread; Maximum must be in place before the first PerformStep.
            Me.Invoke(New MethodInvoker(Sub() ProgressBar1.Maximum = filecount))
            Me.Invoke(New MethodInvoker(Sub() ProgressBar1.Step = 1))

            For Each filemask In _filelist
                'Count *.adb in root directory 
                tmp2fileinfo = tmpdirinfo.GetFiles(filemask)
                ' Each file advances the bar by one whether or not it is copied, so skipped files
                ' still count toward Maximum.
                For Each tmp1fileinfo In tmp2fileinfo
                    If cancelled = True Then Exit For
                    filename = tmp1fileinfo.Name
                    destinationp = pathtext & "\" & filename
                    ' A missing target is always copied; an existing one is replaced if overwrite
                    ' is set, or otherwise only if the source is newer. For example, a source
                    ' written at 10:05 over a target from 10:00 compares as positive and is
                    ' copied, while equal times give 0 and the file is left alone.
                    If System.IO.File.Exists(destinationp) Then
                        destinfo = New System.IO.FileInfo(destinationp)
                        If overwrite = True Then
                            rewrite = True
                        Else
                            Select Case DateTime.Compare(tmp1fileinfo.LastWriteTime, destinfo.LastWriteTime)
                                Case Is > 0
                                    rewrite = True
                                Case Else
                                    rewrite = False
                            End Select
                        End If
                    Else
                        rewrite = True
                    End If
                    If rewrite = True Then System.IO.File.Copy(tmp1fileinfo.FullName, destinationp, True)
                    Me.Invoke(New MethodInvoker(AddressOf ProgressBar1.PerformStep))
                Next

            Next
            For Each filemask In _dirlist
                ' Missing source subfolders are skipped entirely; their files were not counted
                ' either, so the step count stays consistent.
                If cancelled = False And System.IO.Directory.Exists(newpath & "\" & filemask) Then
                    sourcedir = New DirectoryInfo(newpath & "\" & filemask)
                    tmpfileinfo = sourcedir.GetFiles
                    'Create directory 
                    If Not System.IO.Directory.Exists(pathtext & "\" & filemask) Then
                        ' Needed because the deletion pass removed this folder, and File.Copy does
                        ' not create missing folders.
                        System.IO.Directory.CreateDirectory(pathtext & "\" & filemask)
                    End If
                    For Each tmp1fileinfo In tmpfileinfo
                        If cancelled = True Then Exit For

                        filename = tmp1fileinfo.Name
                        destinationp = pathtext & "\" & filemask & "\" & filename
                        If System.IO.File.Exists(destinationp) Then
                            destinfo = New System.IO.FileInfo(destinationp)
                            If overwrite = True Then
                                rewrite = True
                            Else
                                Select Case DateTime.Compare(tmp1fileinfo.LastWriteTime, destinfo.LastWriteTime)
                                    Case Is > 0
                                        rewrite = True
                                    Case Else
                                        rewrite = False
                                End Select
                            End If
                        Else
                            rewrite = True
                        End If
                        If rewrite = True Then System.IO.File.Copy(tmp1fileinfo.FullName, destinationp, True)
                        Me.Invoke(New MethodInvoker(AddressOf ProgressBar1.PerformStep))

                    Next

                End If
            Next
            ' The final stage runs only when the copy passes were not cancelled, so a cancelled
            ' backup has neither settings.cfg nor the global files.
            If cancelled = False Then
                ' Clearing these first lets the copies below, made without the overwrite flag,
                ' succeed when an earlier backup left the same files behind.
                For Each filemask In _datalist
                    'Delete these files if they exist
                    If System.IO.File.Exists(pathtext & "\" & filemask) Then System.IO.File.Delete(pathtext & "\" & filemask)
                Next

                'Write out settings.cfg to the backup location
                Dim sw As New System.IO.StreamWriter(pathtext & "\settings.cfg")
                ' The backup's settings.cfg is generated from the loaded settings rather than
                ' copied; this write is the extra one added to filecount.
                sw.Write(settings.FormatConfigFile)
                sw.Close()
                Me.Invoke(New MethodInvoker(AddressOf ProgressBar1.PerformStep))

                'Copy data.hlt, tasks.lst, data.rdb and wxr.db because they are global
                ' The data.hlt file is no longer moved to the Journal dir.  It is copied only
                If settings.EnableConvergence = True Then
                    ' tasks.lst comes from newpath when present; without convergence, a missing
                    ' newpath copy falls back to the per-user application data folder.
                    If File.Exists(newpath & "\tasks.lst") Then File.Copy(newpath & "\tasks.lst", pathtext & "\tasks.lst")
                Else
                    If File.Exists(newpath & "\tasks.lst") Then
                        If File.Exists(newpath & "\tasks.lst") Then File.Copy(newpath & "\tasks.lst", pathtext & "\tasks.lst")
                    Else
                        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Northwind Works\LordeLor\tasks.lst") Then File.Copy(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Northwind Works\LordeLor\tasks.lst", pathtext & "\tasks.lst")

                    End If
                End If
                ' Each global file is copied only if it exists in newpath, so absent ones are
                ' simply missing from the backup.
                If File.Exists(newpath & "\data.hlt") Then File.Copy(newpath & "\data.hlt", pathtext & "\data.hlt")
                If File.Exists(newpath & "\data.rdb") Then File.Copy(newpath & "\data.rdb", pathtext & "\data.rdb")
                If File.Exists(newpath & "\wxr.db") Then File.Copy(newpath & "\wxr.db", pathtext & "\wxr.db")
                If File.Exists(newpath & "\contacts.db") Then File.Copy(newpath & "\contacts.db", pathtext & "\contacts.db")
                'Copy new appsettings.cfg file for LordeLor™ 1.5
                If File.Exists(newpath & "\appsettings.cfg") Then File.Copy(newpath & "\appsettings.cfg", pathtext & "\appsettings.cfg")
            End If
        Else
            ' Reached when pathtext is missing: nothing is deleted or copied, and pathexists
            ' reports it.
            MessageBox.Show("Path does not exist!", "LordeLor™", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            pathexists = False
        End If

        ' Runs on every path, including cancel and a missing folder, so closing with OK does not
        ' by itself mean the backup completed.
        Me.Invoke(New MethodInvoker(Sub() Me.DialogResult = DialogResult.OK))

    End Sub

    ''' <summary>
    ''' Mirrors Backup with pathtext as the source and newpath as the destination. Unlike Backup, it
    ''' deletes nothing first, so files in newpath that are absent from the backup stay in place.
    ''' Its final copies pass True to overwrite.
    ''' </summary>
    Private Sub Restore()
        Dim rewrite As Boolean

        Dim destinationp, filename As String
        Dim tmpdirinfo, sourcedir As System.IO.DirectoryInfo
        Dim destinfo As System.IO.FileInfo

        Dim tmpfileinfo() As System.IO.FileInfo
        Dim tmp1fileinfo As System.IO.FileInfo
        Dim tmp2fileinfo() As System.IO.FileInfo
        Dim filecount As Integer
        Dim filemask As String
        Dim filelist As System.IO.FileInfo()


        If System.IO.Directory.Exists(pathtext) Then
            tmpdirinfo = New System.IO.DirectoryInfo(pathtext)
            rewrite = False
            filecount = 0
            ' Counting follows the same rule as Backup but over the backup folder: masked root
            ' files, top-level files of each existing listed subfolder, and one for the settings
            ' step.
            Dim tmpstring As String = ""
            For Each tmpstring In _filelist
                filecount = filecount + tmpdirinfo.GetFiles(tmpstring).GetLength(0)
            Next
            For Each tmpstring In _dirlist
                If System.IO.Directory.Exists(pathtext & "\" & tmpstring) Then
                    sourcedir = New DirectoryInfo(pathtext & "\" & tmpstring)
                    filelist = sourcedir.GetFiles()
                    filecount = filecount + filelist.GetLength(0)
                End If
            Next
            'Add one for settings.cfg
            filecount = filecount + 1
            Me.Invoke(New MethodInvoker(Sub() ProgressBar1.Maximum = filecount))
            Me.Invoke(New MethodInvoker(Sub() ProgressBar1.Step = 1))

            For Each filemask In _filelist
                tmp2fileinfo = tmpdirinfo.GetFiles(filemask)
                For Each tmp1fileinfo In tmp2fileinfo
                    If cancelled = True Then Exit For

                    filename = tmp1fileinfo.Name
                    destinationp = newpath & "\" & filename
                    If System.IO.File.Exists(destinationp) Then
                        destinfo = New System.IO.FileInfo(destinationp)
                        If overwrite = True Then
                            rewrite = True
                        Else
                            Select Case DateTime.Compare(tmp1fileinfo.LastWriteTime, destinfo.LastWriteTime)
                                Case Is > 0
                                    rewrite = True
                                Case Else
                                    rewrite = False
                            End Select
                        End If
                    Else
                        rewrite = True
                    End If
                    ' With overwrite false, a live file as new as or newer than the backup copy is
                    ' kept, so restoring an older backup leaves newer edits in place.
                    If rewrite = True Then System.IO.File.Copy(tmp1fileinfo.FullName, destinationp, True)
                    Me.Invoke(New MethodInvoker(AddressOf ProgressBar1.PerformStep))

                Next
            Next
            For Each filemask In _dirlist
                If cancelled = False And System.IO.Directory.Exists(pathtext & "\" & filemask) Then
                    sourcedir = New DirectoryInfo(pathtext & "\" & filemask)
                    tmpfileinfo = sourcedir.GetFiles
                    destinationp = newpath & "\" & filemask
                    ' Creates the live subfolder when the backup has one that newpath lacks, since
                    ' File.Copy needs the folder to exist.
                    If Not System.IO.Directory.Exists(destinationp) Then
                        System.IO.Directory.CreateDirectory(destinationp)
                    End If
                    For Each tmp1fileinfo In tmpfileinfo
                        If cancelled = True Then Exit For

                        filename = tmp1fileinfo.Name

                        destinationp = newpath & "\" & filemask & "\" & filename
                        If System.IO.File.Exists(destinationp) Then
                            destinfo = New System.IO.FileInfo(destinationp)
                            If overwrite = True Then
                                rewrite = True
                            Else
                                Select Case DateTime.Compare(tmp1fileinfo.LastWriteTime, destinfo.LastWriteTime)
                                    Case Is > 0
                                        rewrite = True
                                    Case Else
                                        rewrite = False
                                End Select
                            End If
                        Else
                            rewrite = True
                        End If
                        If rewrite = True Then System.IO.File.Copy(tmp1fileinfo.FullName, destinationp, True)
                        Me.Invoke(New MethodInvoker(AddressOf ProgressBar1.PerformStep))

                    Next
                End If
            Next
            ' As in Backup, a cancel skips the settings and global-file stage entirely.
            If cancelled = False Then
                If System.IO.File.Exists(pathtext & "\settings.cfg") = True Then
                    ' Settings are restored before EnableConvergence is read below, so that branch
                    ' sees whatever RestoreSettings leaves in the shared settings object.
                    settings.RestoreSettings(pathtext & "\settings.cfg")
                Else
                    MessageBox.Show("Settings file does not exist! Backed up application settings cannot be restored.", "LordeLor™", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End If

                If settings.EnableConvergence = True Then
                    If File.Exists(pathtext & "\tasks.lst") Then File.Copy(pathtext & "\tasks.lst", newpath & "\tasks.lst", True)
                Else
                    If File.Exists(pathtext & "\tasks.lst") Then
                        If File.Exists(pathtext & "\tasks.lst") Then File.Copy(pathtext & "\tasks.lst", newpath & "\tasks.lst", True)

                    Else
                        If File.Exists(pathtext & "\tasks.lst") Then File.Copy(pathtext & "\tasks.lst", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Northwind Works\LordeLor\tasks.lst", True)

                    End If
                End If
                'Cover for older versions
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Northwind Works\LordeLor")
                ' tasks.lst is also placed in the per-user application data folder regardless of
                ' convergence; the CreateDirectory call above makes that folder exist and does
                ' nothing if it already does.
                If File.Exists(pathtext & "\tasks.lst") Then File.Copy(pathtext & "\tasks.lst", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Northwind Works\LordeLor\tasks.lst", True)

                'Added 2.0.0.xxxx
                '   data.hlt (if it exists) needs to be copied to the main directory, but does NOT
                '   need to be copied to the Journal subdirectory since it doesn't get used anymore
                If File.Exists(pathtext & "\data.hlt") Then File.Copy(pathtext & "\data.hlt", newpath & "\data.hlt", True)
                If File.Exists(pathtext & "\data.rdb") Then File.Copy(pathtext & "\data.rdb", newpath & "\data.rdb", True)
                If File.Exists(pathtext & "\wxr.db") Then File.Copy(pathtext & "\wxr.db", newpath & "\wxr.db", True)
                If File.Exists(pathtext & "\contacts.db") Then File.Copy(pathtext & "\contacts.db", newpath & "\contacts.db", True)

                If File.Exists(pathtext & "\appsettings.cfg") Then File.Copy(pathtext & "\appsettings.cfg", newpath & "\appsettings.cfg", True)
                ' A single step stands for the whole settings and global-file stage, matching the
                ' one extra count.
                Me.Invoke(New MethodInvoker(AddressOf ProgressBar1.PerformStep))

            End If


        Else
            'Path does not exist (or is not reachable)
            MessageBox.Show("Path does not exist!", "LordeLor™", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            pathexists = False
        End If
        ' As in Backup, the dialog closes with OK on every path.
        Me.Invoke(New MethodInvoker(Sub() Me.DialogResult = DialogResult.OK))
    End Sub
    Private Sub BRProgress_Activated(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles Me.Shown
        ' Start up only the once
        If f_activated Then Exit Sub
        ' Settings must be loaded before newpath is chosen and before either worker reads
        ' EnableConvergence.
        settings.LoadSettings()
        f_activated = True
        If settings.EnableConvergence = True Then
            newpath = settings.ConvergeFolder
        End If
        If brtype = "backup" Then
            PictureBoxB.Visible = True
            PictureBoxR.Visible = False
            ' A separate thread keeps the dialog responsive; progress reaches the form through
            ' Invoke, and cancellation reaches the worker through the cancelled field.
            Dim backupThread As New Threading.Thread(AddressOf Me.Backup)
            backupThread.Start()
        Else
            PictureBoxB.Visible = False
            PictureBoxR.Visible = True
            Dim restoreThread As New Threading.Thread(AddressOf Me.Restore)
            restoreThread.Start()
        End If
    End Sub
End Class
