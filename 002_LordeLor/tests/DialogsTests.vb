Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading

Public Class DialogsTests

    <Fact>
    Public Sub BrowseNotesListsNotesByVerseInBibleOrder()
        ' Only names of the form BookChapter_Verse are listed. "Psalm-Chapter23.rtf" and
        ' "readme.txt" are left out.
        Dim folder As String = NewFolder("Psalm23_1.rtf", "John3_16.rtf", "1John2_1.rtf", "Genesis1_1.rtf", "Psalm-Chapter23.rtf", "readme.txt")
        Dim texts As String() = Nothing
        ' The window is made on the program's window thread, as the program makes it.
        OnUi(Sub()
                 Dim dlg As New BrowseNotes("Notes")
                 dlg.Version = "KJV"
                 dlg.Folder = folder
                 texts = dlg.GetSavedItems().Select(Function(i) i.Text).ToArray()
             End Sub)

        ' The order is Bible order, not name order, and the item text is made from the file name
        ' with spaces added.
        Assert.Equal(New String() {"Genesis 1:1", "Psalm 23:1", "John 3:16", "1 John 2:1"}, texts)
    End Sub

    <Fact>
    Public Sub BrowseNotesListsJournalsNewestFirst()
        Dim folder As String = NewFolder("03052024.rtf", "01012025.rtf", "12252023.rtf")
        Dim days As List(Of BrowseNotes.NoteItem) = Nothing
        OnUi(Sub()
                 Dim journals As New BrowseNotes("Journal")
                 journals.Folder = folder
                 days = journals.GetSavedItems()
             End Sub)
        ' The journal names are dates written as digits. They are sorted by date, newest first,
        ' and not as text.
        Assert.Equal(New String() {"01012025.rtf", "03052024.rtf", "12252023.rtf"}, days.Select(Function(i) i.FileName).ToArray())
        ' Each journal's text is its date in long form.
        Assert.Equal(New Date(2025, 1, 1).ToLongDateString, days(0).Text)
    End Sub

    Private Shared Function NewFolder(ByVal ParamArray files() As String) As String
        ' A new GUID gives every call its own empty folder. Each file holds a minimal RTF
        ' document.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "lordelor-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For Each f As String In files
            File.WriteAllText(Path.Combine(folder, f), "{\rtf1\ansi note}")
        Next
        Return folder
    End Function

    ''' <summary>
    ''' A one-page web proxy on this machine: every request gets the same answer, as the program's
    ''' .example hosts are reached through a proxy. With no answer, nothing listens at its port.
    ''' </summary>
    Friend NotInheritable Class LocalProxy
        Implements IDisposable

        Private ReadOnly m_listener As TcpListener
        Private ReadOnly m_saved As IWebProxy = WebRequest.DefaultWebProxy

        Public Sub New(ByVal answer As String)
            ' Port 0 lets the system pick a free port, which is read back on the next line.
            m_listener = New TcpListener(IPAddress.Loopback, 0)
            m_listener.Start()
            Dim port As Integer = CType(m_listener.LocalEndpoint, IPEndPoint).Port
            ' With no answer the listener is stopped at once, so a request sent through the proxy
            ' finds nothing at that port.
            If answer Is Nothing Then
                m_listener.Stop()
            Else
                Dim t As New Thread(Sub() Serve(answer))
                t.IsBackground = True
                t.Start()
            End If
            ' The proxy is set for the whole process until Dispose puts the saved one back.
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        End Sub

        Private Sub Serve(ByVal answer As String)
            Try
                While True
                    Using client As TcpClient = m_listener.AcceptTcpClient()
                        Dim stream As NetworkStream = client.GetStream()
                        ' Only the headers are read first. A client that sent "Expect:
                        ' 100-continue" waits for this reply before it sends the body.
                        Dim head As String = ReadUntil(stream, vbCrLf & vbCrLf)
                        If head.IndexOf("Expect: 100-continue", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            Dim go As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                            stream.Write(go, 0, go.Length)
                        End If
                        Dim length As Integer = 0
                        For Each line As String In head.Split(New String() {vbCrLf}, StringSplitOptions.None)
                            ' 15 is the length of "Content-Length:". The body is then read in full
                            ' and thrown away, so the client's send completes.
                            If line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then length = CInt(line.Substring(15).Trim)
                        Next
                        Dim body(Math.Max(length, 1) - 1) As Byte
                        Dim got As Integer = 0
                        While got < length
                            Dim n As Integer = stream.Read(body, got, length - got)
                            If n <= 0 Then Exit While
                            got += n
                        End While
                        Dim content As Byte() = Encoding.UTF8.GetBytes(answer)
                        ' Every request gets the same XML answer. "Connection: close" and the end
                        ' of the Using block end the exchange.
                        Dim reply As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml" & vbCrLf & _
                            "Content-Length: " & content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                        stream.Write(reply, 0, reply.Length)
                        stream.Write(content, 0, content.Length)
                    End Using
                End While
            Catch ex As Exception
                ' The listener was stopped.
            End Try
        End Sub

        Private Shared Function ReadUntil(ByVal stream As NetworkStream, ByVal ending As String) As String
            Dim sb As New StringBuilder
            ' Each byte is taken as one character. The loop stops at the ending, or early if the
            ' stream closes.
            While Not sb.ToString().EndsWith(ending)
                Dim b As Integer = stream.ReadByte()
                If b < 0 Then Exit While
                sb.Append(ChrW(b))
            End While
            Return sb.ToString()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            WebRequest.DefaultWebProxy = m_saved
            m_listener.Stop()
        End Sub
    End Class

End Class
