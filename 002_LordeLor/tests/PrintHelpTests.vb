Imports System.Diagnostics
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Printing, the Help menu, the update check, the hand-off to ActionOverlay and the tray. A print
''' job's pages are laid onto bitmaps through the job's own PrintPage handlers, so no printer is
''' needed; each dialog that a job opens is answered from a timer.
''' </summary>
Public Class PrintHelpTests

    <Fact>
    Public Sub PrintChapterPrintsTheWholeChapterInBlackOverTwoPages()
        Dim cp As CopyPassage = ShowGenesis1()
        OnUi(Sub()
                 Assert.Equal("Print", Answering(DialogResult.Cancel, Sub() cp.MenuItemFilePrintChap.PerformClick()).Single().Text)
                 Assert.StartsWith("Genesis 1:1 In the beginning", cp.tmpBibleText.Text)
                 Assert.Contains("Genesis 1:31 And God saw every thing", cp.tmpBibleText.Text)
                 Dim pages As List(Of Bitmap) = PrintOnBitmaps(cp.PrintRich)
                 Assert.Equal(2, pages.Count)
                 ' The references are blue on screen; Mono's SelectAll selected nothing after new
                 ' Rtf, so they stayed blue on paper.
                 Assert.All(pages, Sub(p) Assert.Contains(Ink(p), Function(c) c.R < 100))
                 Assert.All(pages, Sub(p) Assert.DoesNotContain(Ink(p), Function(c) c.B > c.R + 60))
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintFormattedVersesPrintsTheSelectedVerses()
        Dim cp As CopyPassage = ShowGenesis1()
        OnUi(Sub()
                 ' Copying or printing bookmarks leaves the format at Reference Format.
                 cp.CopyFormat.Text = "Paragraph Format"
                 SelectVerses2To4(cp)
                 Answering(DialogResult.Cancel, Sub() cp.MenuItemFilePrintVerse.PerformClick())
                 Assert.StartsWith("(Genesis 1:2-4 KJV)  And the earth was without form", cp.tmpBibleText.Text)
                 Assert.Contains("(4) And God saw the light", cp.tmpBibleText.Text)
                 Assert.Single(PrintOnBitmaps(cp.PrintSpecial), Function(p) Ink(p).Count > 0)
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintSelectedTextPrintsReferencesInTheirColourAndTheTextInBlackWithItsHighlights()
        Dim cp As CopyPassage = ShowGenesis1()
        OnUi(Sub()
                 Dim light As Integer = cp.BibleText.Text.IndexOf("Let there be light")
                 cp.BibleText.Select(light, 10)
                 cp.HLMenuYellow.PerformClick()
                 Try
                     Dim from As Integer = cp.BibleText.Text.IndexOf("the earth was")
                     cp.BibleText.Select(from, cp.BibleText.Text.IndexOf("saw the light") - from)
                     Answering(DialogResult.Cancel, Sub() cp.MenuItemFilePrintSel.PerformClick())
                     Dim t As RichTextBoxEx = cp.tmpBibleText
                     Assert.StartsWith("the earth was without form", t.Text)
                     ' Mono numbers the colours of SelectedRtf by their first use, from 0, and the
                     ' highlighter's black apart from the text's: in the colour table that the
                     ' print puts around it, they were other colours, the highlighted text white.
                     t.Select(t.Text.IndexOf("Genesis 1:3"), 7)
                     Assert.Equal(cp.settings.ReferenceColor.ToArgb(), t.SelectionColor.ToArgb())
                     For Each words As String In {"the earth", "Let there"}
                         t.Select(t.Text.IndexOf(words), 5)
                         Assert.Equal(Color.Black.ToArgb(), t.SelectionColor.ToArgb())
                     Next
                     Assert.Equal(Color.Yellow.ToArgb(), t.SelectionBackColor.ToArgb())
                     Assert.Contains(Ink(PrintOnBitmaps(cp.PrintSpecial).Single()), Function(c) c.ToArgb() = Color.Yellow.ToArgb())
                 Finally
                     cp.BibleText.Select(light, 10)
                     cp.HLMenuNone.PerformClick()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintTasksPrintsEveryTaskAsWritten()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 Dim tasks As New List(Of String) From {"Read Psalm 23", "Call the {study} group \ Tuesday"}
                 Dim kept As New ArrayList(cp.settings.TaskList)
                 cp.settings.TaskList.Clear()
                 cp.settings.TaskList.AddRange(tasks)
                 Try
                     Assert.Equal("Print", Answering(DialogResult.Cancel, Sub() cp.MenuItem55.PerformClick()).Single().Text)
                     Dim printed As String = Nothing
                     ' A brace or backslash in a task was read as RTF and left out of the print.
                     Dim pages As List(Of Bitmap) = PrintOnBitmaps(cp.prnTasks, Sub() printed = PrintBox(cp).Text)
                     Assert.Equal(tasks, printed.Split(ControlChars.Lf).Select(Function(l) l.Trim).Where(Function(l) l <> "").ToList())
                     Assert.Single(pages)
                 Finally
                     cp.settings.TaskList.Clear()
                     cp.settings.TaskList.AddRange(kept)
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub PrintEntireBiblePrintsChapterAfterChapterToTheLastOne()
        Dim cp As CopyPassage = ShowGenesis1()
        OnUi(Sub()
                 Try
                     Assert.Equal("Print", Answering(DialogResult.Cancel, Sub() cp.MenuItem51.PerformClick()).Single().Text)
                     ' Genesis 1 and 2 are the chapters of Genesis in the data, two pages each.
                     Dim pages As List(Of Bitmap) = PrintOnBitmaps(cp.PrintTmpText,
                         Sub()
                             Dim books As ArrayList = CType(Field(cp, "print_books"), ArrayList)
                             books.Clear()
                             books.Add(New BookInfo(1, "Genesis", 2))
                         End Sub)
                     Assert.Equal(4, pages.Count)
                     Assert.All(pages, Sub(p) Assert.NotEmpty(Ink(p)))
                 Finally
                     ' The print loads each chapter into the reading pane's verse list.
                     cp.BibleTree.SelectedNode = Nothing
                 End Try
             End Sub)
        ShowGenesis1()
    End Sub

    <Fact>
    Public Sub HelpShowsTheMessageTheAboutBoxAndTheFreeBook()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 Dim message As Welcome = Assert.IsType(Of Welcome)(Answering(DialogResult.OK, Sub() cp.MMWelcome.PerformClick()).Single())
                 Assert.StartsWith("Welcome to LordeLor.", message.txtMessage.Text)
                 Dim about As About = Assert.IsType(Of About)(Answering(DialogResult.OK, Sub() cp.MenuItem22.PerformClick()).Single())
                 Assert.Equal("Version 1.9.1", about.lblVersion.Text)
                 Try
                     cp.MMFreeBook.PerformClick()
                     Assert.Equal("Books", cp.settings.LastRead)
                     Assert.Equal("Even the Demons Believe", cp.BibleVersion.Text)
                 Finally
                     cp.MMViewBibles.PerformClick()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub TheWebsiteIsHandedToTheDesktopsOpener()
        Dim cp As CopyPassage = MainWindow()
        Using opener As New FakeOpener
            ' Mono's Process.Start of a URL finds no program and throws.
            OnUi(Sub() cp.MenuItem19.PerformClick())
            Assert.Equal("http://www.vendor.example", opener.Opened())
        End Using
    End Sub

    <Fact>
    Public Sub ContentsOpensTheCompiledHelpFile()
        Dim cp As CopyPassage = MainWindow()
        Using opener As New FakeOpener
            ' Mono's Help.ShowHelp does nothing.
            OnUi(Sub() cp.MenuItem24.PerformClick())
            Assert.Equal("LordeLor.chm", opener.Opened())
        End Using
        Assert.Equal("ITSF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(Path.Combine(DataFolder, "LordeLor.chm")), 0, 4))
    End Sub

    <Fact>
    Public Sub TheUpdateCheckOffersOnlyANewerServedVersionAndOpensItsPage()
        MainWindow()
        Using server As New VersionServer("9.0.0"), opener As New FakeOpener
            Assert.Equal("Program Updates", CheckForUpdates(DialogResult.Yes).Single().Text)
            Assert.Equal("http://www.updates.example/software/lordelor/", opener.Opened())
            server.Answer = "1.9.1"
            Assert.Empty(CheckForUpdates(DialogResult.No))
        End Using
    End Sub

    <Fact>
    Public Sub ShowInActionOverlayHandsOverThePassageAndSaysWhenTheProgramIsMissing()
        Dim cp As CopyPassage = ShowGenesis1()
        OnUi(Sub()
                 cp.CopyBox.Text = "Genesis 1:3"
                 Assert.Equal("LordeLor™", Answering(DialogResult.OK, Sub() cp.MIOverlay.PerformClick()).Single().Text)
                 Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\QuataNo\ActionOverlay")
                     Assert.Contains("And God said, Let there be light: and there was light.", CStr(key.GetValue("Text")))
                 End Using
                 Registry.CurrentUser.DeleteSubKey("SOFTWARE\QuataNo\ActionOverlay")
             End Sub)
    End Sub

    ''' <summary>
    ''' The main window showing Genesis 1 of the King James Version.
    ''' </summary>
    Private Shared Function ShowGenesis1() As CopyPassage
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 cp.BibleTree.SelectedNode = Nothing
                 cp.BibleTree.SelectedNode = cp.BibleTree.Nodes(1).Nodes(0)
                 Application.DoEvents()
                 Assert.StartsWith("Genesis 1:1 In the beginning", cp.BibleText.Text)
             End Sub)
        Return cp
    End Function

    Private Shared Sub SelectVerses2To4(ByVal cp As CopyPassage)
        Dim from As Integer = cp.BibleText.Text.IndexOf("Genesis 1:2 ")
        cp.BibleText.Select(from, cp.BibleText.Text.IndexOf("saw the light") - from)
    End Sub

    Private Shared Function Field(ByVal cp As CopyPassage, ByVal name As String) As Object
        Return GetType(CopyPassage).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(cp)
    End Function

    Private Shared Function PrintBox(ByVal cp As CopyPassage) As RichTextBoxEx
        Return CType(Field(cp, "print_bbl"), RichTextBoxEx)
    End Function

    ''' <summary>
    ''' Runs a print job's document as Print runs it, onto bitmaps of an A4 page in hundredths of an
    ''' inch with one-inch margins: BeginPrint, then afterBegin, PrintPage until no more pages (at
    ''' most 20), EndPrint.
    ''' </summary>
    Friend Shared Function PrintOnBitmaps(ByVal doc As PrintDocument, Optional ByVal afterBegin As Action = Nothing) As List(Of Bitmap)
        Dim raise = Sub(name As String, args As Object) GetType(PrintDocument).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, New Object() {args})
        Dim pages As New List(Of Bitmap)
        raise("OnBeginPrint", New PrintEventArgs)
        If afterBegin IsNot Nothing Then afterBegin()
        Dim e As PrintPageEventArgs
        Do
            Dim page As New Bitmap(827, 1169)
            Using g As Graphics = Graphics.FromImage(page)
                g.Clear(Color.White)
                e = New PrintPageEventArgs(g, New Rectangle(100, 100, 627, 969), New Rectangle(0, 0, 827, 1169), Nothing)
                raise("OnPrintPage", e)
            End Using
            pages.Add(page)
        Loop While e.HasMorePages AndAlso pages.Count < 20
        raise("OnEndPrint", New PrintEventArgs)
        Assert.False(e.HasMorePages)
        Return pages
    End Function

    ''' <summary>
    ''' The colours of the page's pixels that are not white.
    ''' </summary>
    Friend Shared Function Ink(ByVal page As Bitmap) As List(Of Color)
        Dim data As Imaging.BitmapData = page.LockBits(New Rectangle(Point.Empty, page.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim argb(page.Width * page.Height - 1) As Integer
        Runtime.InteropServices.Marshal.Copy(data.Scan0, argb, 0, argb.Length)
        page.UnlockBits(data)
        Return argb.Where(Function(v) v <> -1).Select(Function(v) Color.FromArgb(v)).ToList()
    End Function

    ''' <summary>
    ''' Runs action on the window thread and answers each modal window that it opens with answer.
    ''' Gives those windows; an error window fails the test.
    ''' </summary>
    Private Shared Function Answering(ByVal answer As DialogResult, ByVal action As Action) As List(Of Form)
        Dim shown As New List(Of Form)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If f.Modal AndAlso f.Visible AndAlso Not shown.Contains(f) Then
                                       shown.Add(f)
                                       f.DialogResult = answer
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
        Assert.All(shown, Sub(f) Assert.IsNotType(Of ErrorForm)(f))
        Return shown
    End Function

    ''' <summary>
    ''' Runs the update check as the start runs it, on its own thread, and answers its question.
    ''' </summary>
    Private Shared Function CheckForUpdates(ByVal answer As DialogResult) As List(Of Form)
        Dim shown As List(Of Form) = Nothing
        OnUi(Sub() shown = Answering(answer,
            Sub()
                Dim check As New Thread(AddressOf Updater.DoCheckUpdates)
                check.Start()
                While Not check.Join(20)
                    Application.DoEvents()
                End While
            End Sub))
        Return shown
    End Function

    ''' <summary>
    ''' The web proxy while in use, answering every request with Answer.
    ''' </summary>
    Private NotInheritable Class VersionServer
        Implements IDisposable

        Private ReadOnly m_listener As New HttpListener
        Private ReadOnly m_proxy As IWebProxy = WebRequest.DefaultWebProxy
        Public Property Answer As String

        Public Sub New(ByVal version As String)
            Answer = version
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            m_listener.Prefixes.Add("http://+:" & port & "/")
            m_listener.Start()
            m_listener.BeginGetContext(AddressOf Serve, Nothing)
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        End Sub

        Private Sub Serve(ByVal result As IAsyncResult)
            Try
                Dim context As HttpListenerContext = m_listener.EndGetContext(result)
                m_listener.BeginGetContext(AddressOf Serve, Nothing)
                Dim body As Byte() = Text.Encoding.ASCII.GetBytes(Answer)
                context.Response.ContentLength64 = body.Length
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
            Catch ex As Exception
                ' The listener was closed.
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_listener.Close()
            WebRequest.DefaultWebProxy = m_proxy
        End Sub
    End Class

    ''' <summary>
    ''' An xdg-open first on the PATH while in use, which writes down what it is asked to open.
    ''' </summary>
    Private NotInheritable Class FakeOpener
        Implements IDisposable

        Private ReadOnly m_folder As String = Path.Combine(DataFolder, "opener-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly m_path As String = Environment.GetEnvironmentVariable("PATH")

        Public Sub New()
            Directory.CreateDirectory(m_folder)
            Dim script As String = Path.Combine(m_folder, "xdg-open")
            File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & script & ".txt""" & vbLf)
            Process.Start("chmod", "+x """ & script & """").WaitForExit()
            Environment.SetEnvironmentVariable("PATH", m_folder & ":" & m_path)
        End Sub

        ''' <summary>
        ''' What it was asked to open, waiting up to ten seconds for it.
        ''' </summary>
        Public Function Opened() As String
            Dim record As String = Path.Combine(m_folder, "xdg-open.txt")
            For i As Integer = 1 To 100
                If File.Exists(record) AndAlso File.ReadAllText(record).EndsWith(vbLf) Then Return File.ReadAllText(record).Trim()
                Thread.Sleep(100)
            Next
            Return Nothing
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("PATH", m_path)
        End Sub
    End Class

End Class
