''' <summary>
''' Checks the main window's start state and its tray behaviour. The first test reads the version
''' list, the Genesis node with its 50 chapters and the first chapter's text. The second test starts
''' a window manager, minimizes the window into the tray, brings it back with MenuItem26 and
''' minimizes it again. It then starts the program a second time and expects that process to exit
''' with code 0 and the first window to be shown normal again, with no tray icon.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub TheMainWindowOpensWithTheDefaultBiblesBooksAndFirstChapter()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 Assert.Equal("* King James Version *", cp.BibleVersion.Text)
                 Assert.Equal("Genesis", cp.BibleTree.Nodes(1).Text)
                 Assert.Equal(50, cp.BibleTree.Nodes(1).Nodes.Count)
                 Assert.StartsWith("Genesis 1:1 In the beginning God created the heaven and the earth.", cp.BibleText.Text)
                 Assert.Contains("Genesis 1:31", cp.BibleText.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub MinimizingGoesToTheTrayAndASecondStartBringsTheWindowBack()
        Dim cp As CopyPassage = MainWindow()
        ' Xvfb has no window manager of its own, and without one no window is minimized.
        Using manager As Process = Process.Start("openbox")
            Try
                OnUi(Sub()
                         cp.settings.MinimizeToTray = True
                         MinimizeToTray(cp)
                         cp.MenuItem26.PerformClick()
                         Assert.True(cp.Visible)
                         Assert.False(cp.TrayIcon.Visible)
                         MinimizeToTray(cp)
                     End Sub)
                ' The same assembly is started under mono in the data folder as a separate
                ' process.
                Dim start As New ProcessStartInfo("mono", """" & GetType(CopyPassage).Assembly.Location & """")
                start.UseShellExecute = False
                start.WorkingDirectory = DataFolder
                start.EnvironmentVariables("MONO_IOMAP") = "all"
                Using second As Process = Process.Start(start)
                    ' The second process has a minute to end by itself, with exit code 0.
                    Assert.True(second.WaitForExit(60000))
                    Assert.Equal(0, second.ExitCode)
                End Using
                OnUi(Sub()
                         Dim wait As Stopwatch = Stopwatch.StartNew()
                         ' The first window comes back through its own messages, so they are
                         ' pumped for up to 10 seconds before the checks.
                         While Not (cp.Visible AndAlso cp.WindowState = FormWindowState.Normal) AndAlso wait.ElapsedMilliseconds < 10000
                             Application.DoEvents()
                         End While
                         Assert.True(cp.Visible)
                         Assert.Equal(FormWindowState.Normal, cp.WindowState)
                         Assert.False(cp.TrayIcon.Visible)
                     End Sub)
            Finally
                ' Reset in the Finally, so the tray setting never carries into later tests.
                cp.settings.MinimizeToTray = False
                Process.Start("openbox", "--exit").WaitForExit()
                manager.WaitForExit()
                ' The window manager leaves the window last active named on the root window, and Mono
                ' gives later modal dialogs that window as their owner.
                Process.Start("xprop", "-root -remove _NET_ACTIVE_WINDOW").WaitForExit()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Minimizes the window, again until the window manager has started and taken it.
    ''' </summary>
    Private Shared Sub MinimizeToTray(ByVal cp As CopyPassage)
        Dim wait As Stopwatch = Stopwatch.StartNew()
        ' Each round is ten 50 ms pauses with messages pumped. After 20 seconds the loop stops,
        ' and the checks then report a window that is still shown.
        While cp.Visible AndAlso wait.ElapsedMilliseconds < 20000
            cp.WindowState = FormWindowState.Minimized
            For i As Integer = 1 To 10
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
        End While
        Assert.False(cp.Visible)
        Assert.True(cp.TrayIcon.Visible)
    End Sub

End Class
