' Fills a rich text box with an RSS alerts feed, switches the main form among Bible, commentary
' and book views, and packs two 16-bit values into one Integer. GetRSSFeed inserts an embedded RTF
' resource, then an RTF header whose color table comes from settings. It then downloads the feed
' and appends the channel title, description and link, followed by each item's linked title, date
' and description. Feed text goes through EscapeRtf before it enters RTF. The first item's date,
' compared with settings.AlertDate, decides the alert result, and the setting is saved when it
' changes. ViewSwitch clears search state, records the view in settings.LastRead, swaps bookmark
' list and layout, and falls back to the Bibles view when commentaries or books cannot be shown.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.Xml
Imports System.Data.SQLite
Imports System.Reflection

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception, from the resource, the network, a missing XML node or an unexpected date
    ''' layout, shows a message and returns -1, leaving whatever RTF was already inserted in the
    ''' control; a feed with no items returns 0.
    ''' </summary>
    Private Function GetRSSFeed(ByVal control As RichTextBoxEx) As Int16
        'Returns whether there is new alerts and whether to flash the menu
        'If -1 then error
        'If 0 then No new alerts
        'If 1 then new alerts and flash the menu
        Dim newalerts As Int16 = 0
        Try
            Dim doc As XmlDocument = New XmlDocument
            Dim rssstring As String = "Click here to visit the Alerts Web site"
            Dim rsslink As String = ""
            Dim rtfstring, rtfhead As String
            Dim newlink As String
            ' These become color table entries 1 and 2 after the empty entry 0, so the title's
            ' \cf1 uses ReferenceColor; a color of (255,0,0) gives "\red255\green0\blue0;".
            Dim color1 As String = "\red" & settings.ReferenceColor.R.ToString & "\green" & settings.ReferenceColor.G.ToString & "\blue" & settings.ReferenceColor.B.ToString & ";"
            Dim color2 As String = "\red" & settings.FontColor.R.ToString & "\green" & settings.FontColor.G.ToString & "\blue" & settings.FontColor.B.ToString & ";"
            Dim location As Int32
            Dim newitemdate As DateTime
            Dim strDate() As String
            Dim origDate As String
            Dim indvalertdate As DateTime
            Dim firstitem As Boolean = True
            control.DetectURLs = False
            rtfhead = "{\rtf1\ansi{\fonttbl{\f0\fnil\fcharset0 " & settings.ScriptureFont & ";}}{\colortbl ;" & color1 & color2 & ";\red0\green128\blue0;\red255\green255\blue255;\red255\green255\blue0;\red204\green255\blue153;\red255\green189\blue227;\red203\green255\blue255;\red0\green0\blue0;}}"
            Dim readStream As Stream = [Assembly].GetExecutingAssembly().GetManifestResourceStream("LordeLor.sc.txt")
            Dim temptext As String
            Dim readString As String
            Dim tempstream As IO.StreamReader
            temptext = ""
            tempstream = New IO.StreamReader(readStream)
            ' Lines are joined with no line breaks; the final ReadLine returns Nothing, which
            ' appends nothing and ends the loop.
            Do
                readString = tempstream.ReadLine
                temptext = temptext & readString
            Loop Until (readString Is Nothing)
            tempstream.Close()
            ' Each SelectedRtf assignment inserts at the caret, so the resource, header and feed
            ' parts appear in the order they are assigned.
            control.SelectedRtf = temptext
            control.SelectedRtf = rtfhead
            Dim readerSettings As New XmlReaderSettings
            ' The reader's default setting throws on a DOCTYPE, so ignoring DTDs lets such feeds
            ' load.
            readerSettings.DtdProcessing = DtdProcessing.Ignore
            Using feedReader As XmlReader = XmlReader.Create("http://www.alertsfeed.example/rss.php?blogID=1", readerSettings)
                doc.Load(feedReader)
            End Using
            ' SelectSingleNode returns Nothing for a missing node, so a feed without a title or
            ' description fails here and ends in the catch; \fs36 is in half-points, so 18 point.
            rtfstring = "{\rtf1\ansi\par {\qc\cf1\fs36\b " & EscapeRtf(doc.SelectSingleNode("rss/channel/title").InnerText) & " \b0\par } \par " & vbCrLf
            rtfstring = rtfstring & "\fs28 " & EscapeRtf(doc.SelectSingleNode("rss/channel/description").InnerText.Replace("&nbsp;", " ")) & " \par\par\par }" & vbCrLf
            control.SelectedRtf = rtfstring
            ' The text length before insertion marks where the link line starts, so the later
            ' Select covers just the new text.
            location = control.Text.Length
            rsslink = doc.SelectSingleNode("rss/channel/link").InnerText.Trim
            ' The URL follows the visible text as hidden text (\v ... \v0) after a '#', which is
            ' why the selection length below adds 1 for the '#'.
            rtfstring = "{\rtf1\ansi\fs28\b " & EscapeRtf(rssstring) & "\v #" & EscapeRtf(rsslink) & "\v0\par\par\par} "
            control.SelectionStart = location
            control.SelectedRtf = rtfstring
            ' With the 39-character caption and a 10-character link, 50 characters are selected
            ' and marked as a link.
            control.Select(location, rssstring.Length + rsslink.Length + 1)
            control.SetSelectionLink(True)
            ' Collapsing the selection at the end makes the next SelectedRtf append instead of
            ' replacing the linked text.
            control.Select(control.Text.Length, 0)
            Dim feedItems As XmlNodeList = doc.SelectNodes("rss/channel/item")
            Dim item As XmlNode
            For Each item In feedItems
                rssstring = item.SelectSingleNode("title").InnerText.Trim
                rsslink = item.SelectSingleNode("link").InnerText.Trim
                origDate = item.SelectSingleNode("pubDate").InnerText.Trim
                ' A pubDate shaped like "Ddd, dd MMM yyyy HH:mm:ss zone" splits into Ddd, an empty
                ' string from the comma-space pair, dd, MMM, yyyy, HH, mm, ss and zone, so indexes
                ' 2 to 7 hold day, month, year and time; the zone is ignored.
                strDate = origDate.Split(New [Char]() {" "c, ","c, ":"c})
                newitemdate = New Date(Convert.ToInt32(strDate(4)), Date.ParseExact(strDate(3), "MMM", System.Globalization.CultureInfo.InvariantCulture).Month, Convert.ToInt32(strDate(2)), Convert.ToInt32(strDate(5)), Convert.ToInt32(strDate(6)), Convert.ToInt32(strDate(7)))
                ' Only the first item in document order sets the result; later items are only
                ' displayed.
                If firstitem = True Then
                    ' The comparison is on culture-formatted short date strings, so an unchanged
                    ' first date returns 1 only while alertmenu is set.
                    If newitemdate.ToShortDateString = settings.AlertDate Then
                        newalerts = 0
                        If alertmenu Then newalerts = 1
                    Else
                        ' Saving the new date means the next call with the same first item no
                        ' longer counts it as new.
                        settings.AlertDate = newitemdate.ToShortDateString
                        settings.SaveSettings()
                        newalerts = 1
                    End If
                End If
                firstitem = False
                location = control.Text.Length
                rtfstring = "{\rtf1\ansi\fs28\b " & EscapeRtf(rssstring) & "\v #" & EscapeRtf(rsslink) & "\v0\fs28" & vbCrLf
                control.SelectionStart = location
                control.SelectedRtf = rtfstring
                control.Select(location, rssstring.Length + rsslink.Length + 1)
                control.SetSelectionLink(True)
                control.Select(control.Text.Length, 0)
                ' The date and time are written in the current culture's long formats at 11 point.
                rtfstring = "{\rtf1\ansi\par\fs22\b " & newitemdate.ToLongDateString & " " & newitemdate.ToLongTimeString & "\b0" & vbCrLf
                rtfstring = rtfstring & "\par " & EscapeRtf(item.SelectSingleNode("description").InnerText.Trim.Replace("&nbsp;", " ")) & "\par\par}" & vbCrLf
                control.SelectedRtf = rtfstring
            Next
            ' Moving the caret to the start leaves the control scrolled to the top after all
            ' appends.
            control.Select(0, 0)
            Return newalerts
        Catch e As Exception
            MessageBox.Show("Could not contact server. Please check your internet connection.")
            Return -1
        End Try
    End Function
    Private Shared Function EscapeRtf(ByVal text As String) As String
        'Writes plain text so that it shows literally inside an RTF group
        If text Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder(text.Length)
        For Each c As Char In text
            Dim code As Integer = Convert.ToInt32(c)
            If c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                sb.Append("\"c).Append(c)
            ElseIf code > 127 Then
                If code > 32767 Then code -= 65536
                sb.Append("\u").Append(code.ToString(System.Globalization.CultureInfo.InvariantCulture)).Append("?"c)
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns False when no Bible version exists or an exception occurs; a viewtype matching no
    ''' case still rebuilds the menu and returns True.
    ''' </summary>
    Private Function ViewSwitch(ByVal viewtype As String) As Boolean
        'Switches the display between bibles, commentaries, and books
        'Also sets the controls on screen
        BibleDescription.Text = ""
        SearchResults.Items.Clear()
        Label6.Text = "Search Results: 0 found"
        Try
            ' Set before the switch, so a fallback call to ViewSwitch("Bibles") overwrites it with
            ' "Bibles".
            settings.LastRead = viewtype
            Select Case viewtype
                Case "Bibles"
                    CurrentBM = settings.BookmarkList
                    BibleGroup.Text = "Bible Versions"
                    CopyBox.Text = settings.CopyText
                    LoadBibleVersions()
                    BibleText.Clear()
                    CopyGroup.Enabled = True
                    CopyGroup.Visible = True
                    SearchGroup.Top = 192
                    BibleText.ContextMenu = BibleContext
                    Label8.Text = "Bible Books"
                    MMViewBibles.Checked = True
                    MMViewBooks.Checked = False
                    MMViewCommentaries.Checked = False
                    Button1.Width = 125
                    ReferenceAtEnd.Visible = True
                    ReferenceAtEnd.Enabled = True
                    ReferenceAtEnd.Checked = settings.ReferenceAtEnd
                    SearchWhat.Visible = True
                    SearchWhat.Enabled = True
                    SearchWhat.SelectedIndex = settings.SearchWhat
                    SearchBox.Top = 46
                    ResizeSearchControls()
                    ' settings.Version is a stored index used only while in range; with 3 versions
                    ' and Version 5 the first version is chosen, and with none the view fails.
                    If BibleVersion.Items.Count > settings.Version Then
                        ' loading is True only while the index is assigned; the tree is then built
                        ' by the explicit load call.
                        loading = True
                        BibleVersion.SelectedIndex = settings.Version
                        loading = False
                        LoadBibleTree()
                        SelectTreeNode(settings.LastUsed)
                        SearchResults.ContextMenu = PrintContext
                    ElseIf BibleVersion.Items.Count > 0 Then
                        loading = True
                        BibleVersion.SelectedIndex = 0
                        loading = False
                        LoadBibleTree()
                        SelectTreeNode(settings.LastUsed)
                        SearchResults.ContextMenu = PrintContext
                    Else
                        Return False
                    End If
                Case "Commentaries"
                    CurrentBM = settings.BookmarkListC
                    BibleGroup.Text = "Commentaries"
                    ' If commentaries cannot be loaded, the Bibles view is shown instead and its
                    ' result is not checked.
                    If LoadCommentaries() = True Then
                        CopyGroup.Enabled = False
                        CopyGroup.Visible = False
                        SearchGroup.Top = 64
                        BibleText.ContextMenu = BookContext
                        Label8.Text = "Commentary"
                        MMViewBibles.Checked = False
                        MMViewBooks.Checked = False
                        MMViewCommentaries.Checked = True
                        SearchResults.ContextMenu = Nothing
                        Button1.Width = 142
                        ReferenceAtEnd.Visible = False
                        ReferenceAtEnd.Enabled = False
                        ReferenceAtEnd.Checked = False
                        SearchWhat.Visible = False
                        SearchWhat.Enabled = False
                        SearchWhat.SelectedIndex = 0
                        SearchBox.Top = 20
                        ResizeSearchControls()
                        ' An out-of-range stored commentary index falls back to Bibles, and that
                        ' call's failure is passed on.
                        If BibleVersion.Items.Count > settings.Commentary Then
                            loading = True
                            BibleVersion.SelectedIndex = settings.Commentary
                            loading = False
                            LoadCommentaryTree()
                            SelectTreeNode(settings.LastUsed3)
                        Else
                            If ViewSwitch("Bibles") = False Then Return False
                        End If
                    Else
                        ViewSwitch("Bibles")
                    End If
                Case "Books"
                    CurrentBM = settings.BookmarkListB
                    BibleGroup.Text = "Books"
                    ' Books follow the commentary pattern but also clear BibleText and use a
                    ' narrower Button1.
                    If LoadBooks() = True Then
                        BibleText.Clear()
                        CopyGroup.Enabled = False
                        CopyGroup.Visible = False
                        SearchGroup.Top = 64
                        BibleText.ContextMenu = BookContext
                        Label8.Text = "Book Sections"
                        MMViewBibles.Checked = False
                        MMViewBooks.Checked = True
                        MMViewCommentaries.Checked = False
                        SearchResults.ContextMenu = Nothing
                        Button1.Width = 125
                        ReferenceAtEnd.Visible = False
                        ReferenceAtEnd.Enabled = False
                        ReferenceAtEnd.Checked = False
                        SearchWhat.Visible = False
                        SearchWhat.Enabled = False
                        SearchWhat.SelectedIndex = 0
                        SearchBox.Top = 20
                        ResizeSearchControls()
                        If BibleVersion.Items.Count > settings.Book Then
                            loading = True
                            BibleVersion.SelectedIndex = settings.Book
                            loading = False
                            LoadBookTree()
                            SelectTreeNode(settings.LastUsed2)
                        Else
                            If ViewSwitch("Bibles") = False Then Return False
                        End If
                    Else
                        ViewSwitch("Bibles")
                    End If
            End Select
            ' Runs after every branch, so the bookmark menu is rebuilt from whichever list
            ' CurrentBM now holds.
            LoadBMMenu()
            Button1.Text = "Additional " & viewtype & "..."
            SizeForm()
            Return True
        Catch ex As Exception
            ' Errors are shown in an ErrorForm dialog before returning False.
            Dim x As New ErrorForm(ex, "")
            x.ShowDialog()
            Return False
        End Try
    End Function



    ''' <summary>
    ''' Puts LoWord in the low 16 bits and HiWord in the high 16 bits; LoWord 10 and HiWord 3 give
    ''' 3&lt;&lt;16 = 196608, OR 10 = 196618, and a HiWord above 32767 yields a negative result.
    ''' </summary>
    Private Function MakeLParam(ByVal LoWord As Integer, ByVal HiWord As Integer) As Integer
        Try
            Return (HiWord << 16) Or (LoWord And &HFFFF)
        Catch ex As Exception
            Dim x As New ErrorForm(ex, "")
            x.ShowDialog()
            Return -1
        End Try
    End Function

End Class
