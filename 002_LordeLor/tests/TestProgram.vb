Imports System.IO
Imports System.Threading

''' <summary>
''' Runs the program's windows for the tests as the program runs them: on one thread with a message
''' loop, the main window created by the start over a fresh copy of the shipped data files (through
''' the convergence folder of the settings), with the settings in a fresh per-user folder.
''' </summary>
Public Module TestProgram

    Private ReadOnly m_lock As New Object
    Private m_ui As Form
    Private m_main As CopyPassage

    ''' <summary>
    ''' The folder that holds this run's data files, notes and settings.
    ''' </summary>
    Public ReadOnly Property DataFolder() As String
        Get
            Start()
            Return m_folder
        End Get
    End Property
    Private m_folder As String

    ''' <summary>
    ''' Runs action on the program's window thread and hands on what it throws.
    ''' </summary>
    Public Sub OnUi(ByVal action As Action)
        Start()
        Dim failure As Exception = Nothing
        m_ui.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub))
        If failure IsNot Nothing Then Throw New InvalidOperationException(failure.ToString(), failure)
    End Sub

    ''' <summary>
    ''' The main window, shown and loaded as the start shows it (made once for the run).
    ''' </summary>
    Public Function MainWindow() As CopyPassage
        OnUi(Sub()
                 If m_main Is Nothing Then
                     m_main = New CopyPassage()
                     m_main.Show()
                     Application.DoEvents()
                 End If
             End Sub)
        Return m_main
    End Function

    Private Sub Start()
        SyncLock m_lock
            If m_ui IsNot Nothing Then Return
            m_folder = Path.Combine(Path.GetTempPath(), "lordelor-run-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(m_folder)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(m_folder, "config"))
            Dim programFolder As String = Path.GetDirectoryName(GetType(CopyPassage).Assembly.Location)
            For Each pattern As String In New String() {"*.adb", "*.cdb", "*.bdb", "*.hlt", "*.db", "*.rdb", "*.chm"}
                For Each f As String In Directory.GetFiles(programFolder, pattern)
                    File.Copy(f, Path.Combine(m_folder, Path.GetFileName(f)))
                Next
            Next
            Dim settings As New AppSettings
            settings.LoadSettings()
            settings.EnableConvergence = True
            settings.ConvergeFolder = m_folder
            settings.ShowSplash = False
            settings.SaveSettings()
            Environment.CurrentDirectory = m_folder

            Dim ready As New ManualResetEvent(False)
            Dim ui As New Thread(Sub()
                                     m_ui = New Form()
                                     Dim h As IntPtr = m_ui.Handle
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
            ui.IsBackground = True
            ui.SetApartmentState(ApartmentState.STA)
            ui.Start()
            ready.WaitOne()
        End SyncLock
    End Sub

End Module
