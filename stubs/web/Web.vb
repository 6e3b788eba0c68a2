' Stands in for the web servers at the .example hosts that LordeLor calls: the RSS feed
' (CopyPassage.FeedAndViewSwitch.vb) and the update check (CopyPassage.TopicsAndReferences.vb).
' The program reaches this server through the http_proxy environment variable, so requests come
' with absolute URLs.
' Usage: mono web.exe [port] [folder]   (port 8642 and the folder "site" beside web.exe by default)
' The feed URL is answered with folder/feed.xml, the version URL with folder/version.txt, and any
' other URL with 404.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Web

    Private Const FeedHost As String = "www.alertsfeed.example"
    Private Const FeedPath As String = "/rss.php"
    Private Const VersionHost As String = "version.updates.example"
    Private Const VersionPath As String = "/software_version.asp"

    Private m_folder As String

    Sub Main(ByVal args As String())
        Dim port As Integer = 8642
        If args.Length > 0 Then port = Integer.Parse(args(0))
        m_folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site")
        If args.Length > 1 Then m_folder = Path.GetFullPath(args(1))

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Serving " & m_folder & " on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    ' One request a connection: the request line, the headers, any body, then the answer.
    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                ' Latin-1 keeps one character a byte, so Content-Length counts characters here.
                Dim reader As New StreamReader(stream, Encoding.GetEncoding(28591))
                Dim parts As String() = reader.ReadLine().Split(" "c)
                Dim method As String = parts(0)
                Dim target As String = parts(1)
                Dim host As String = ""
                Dim length As Integer = 0
                Dim expect As Boolean = False
                Dim line As String = reader.ReadLine()
                Do While line IsNot Nothing AndAlso line <> ""
                    Dim i As Integer = line.IndexOf(":"c)
                    If i > 0 Then
                        Dim value As String = line.Substring(i + 1).Trim()
                        Select Case line.Substring(0, i).Trim().ToLower()
                            Case "host" : host = value
                            Case "content-length" : length = Integer.Parse(value)
                            Case "expect" : expect = value.ToLower() = "100-continue"
                        End Select
                    End If
                    line = reader.ReadLine()
                Loop
                If expect Then Send(stream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                Dim body(Math.Max(length, 1) - 1) As Char
                Dim got As Integer = 0
                Do While got < length
                    Dim n As Integer = reader.Read(body, got, length - got)
                    If n <= 0 Then Exit Do
                    got += n
                Loop

                ' A proxy request names the whole URL; a direct one names the host in Host.
                Dim urlPath As String = target
                If target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
                    Dim url As New Uri(target)
                    host = url.Host
                    urlPath = url.AbsolutePath
                Else
                    If host.Contains(":") Then host = host.Substring(0, host.IndexOf(":"c))
                    If urlPath.Contains("?") Then urlPath = urlPath.Substring(0, urlPath.IndexOf("?"c))
                End If

                Dim file As String = Nothing
                Dim type As String = Nothing
                If host.ToLower() = FeedHost AndAlso urlPath = FeedPath Then
                    file = "feed.xml" : type = "application/rss+xml"
                ElseIf host.ToLower() = VersionHost AndAlso urlPath = VersionPath Then
                    file = "version.txt" : type = "text/plain"
                End If
                If file IsNot Nothing Then file = IO.Path.Combine(m_folder, file)

                Dim status As String = "200 OK"
                Dim content As Byte()
                If file IsNot Nothing AndAlso IO.File.Exists(file) Then
                    content = IO.File.ReadAllBytes(file)
                Else
                    status = "404 Not Found" : type = "text/plain"
                    content = Encoding.ASCII.GetBytes("Not found" & vbLf)
                End If
                Console.WriteLine(method & " " & target & " -> " & status)
                Send(stream, "HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf & _
                     "Content-Length: " & content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                If method.ToUpper() <> "HEAD" Then stream.Write(content, 0, content.Length)
                stream.Flush()
            End Using
        Catch ex As Exception
            Console.WriteLine("Request failed: " & ex.Message)
        End Try
    End Sub

    Private Sub Send(ByVal stream As Stream, ByVal text As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

End Module
