' Handles the events of a form for reading and copying passages. It covers switching the Bible or
' book version, building a reference in the copy box from a mouse selection, showing footnotes or
' endnotes from link clicks, drawing list items, copying to the clipboard and paging print jobs.
' Most handlers branch on settings.LastRead ("Bibles" or "Books"), and the noaction and loading
' flags stop reloads while the form sets its own controls. Selections map character positions back
' to verses through DispText, and each print handler keeps a character offset across PrintPage
' calls, resetting it to zero on the last page.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Text
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports LordeLor.DataAccess


Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Keeps the reader's place across a version change. It reads the first highlighted verse ID in
    ''' hlrange through the previous version's database, then looks up the same text reference in
    ''' the new version. After the tree and text reload, it scrolls to that verse's ID. The lookup
    ''' goes through the reference, not the ID, because each version has its own database and IDs.
    ''' </summary>
    Private Sub BibleVersion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BibleVersion.SelectedIndexChanged
        ' -1 means no target verse; scrolling happens only for a value of zero or more.
        Dim ScrollBackTo As Integer
        Dim c1, c2 As SysDB
        Dim bible As DataDetail
        Dim tmpverse1, tmpverse2 As Scripture
        Try

            Select Case settings.LastRead
                Case "Bibles"
                    If Not noaction And Not loading Then
                        ScrollBackTo = -1
                        If hlrange.Count > 0 Then
                            bible = CType(BibleVersion.SelectedItem, DataDetail)
                            ' On the first change lastversion is still Nothing, so both
                            ' connections open the newly selected version.
                            If lastversion Is Nothing Then lastversion = bible
                            c1 = New SysDB(lastversion)
                            c2 = New SysDB(bible)
                            tmpverse1 = c1.GetScripture(hlrange(0), settings.LastRead)
                            tmpverse2 = c2.GetScripture(tmpverse1.GetReference, settings.LastRead)
                            If Not tmpverse2 Is Nothing Then ScrollBackTo = tmpverse2.ID
                            ' If the new version lacks the verse, Genesis 1:1 is tried and then
                            ' Matthew 1:1, so a version that holds only one testament still gets a
                            ' target. If all three lookups fail, nothing is scrolled.
                            If ScrollBackTo = -1 Then
                                tmpverse2 = c2.GetScripture("Genesis 1:1", settings.LastRead)
                                If Not tmpverse2 Is Nothing Then ScrollBackTo = tmpverse2.ID
                            End If
                            If ScrollBackTo = -1 Then
                                tmpverse2 = c2.GetScripture("Matthew 1:1", settings.LastRead)
                                If Not tmpverse2 Is Nothing Then ScrollBackTo = tmpverse2.ID
                            End If
                            ' Both connections are closed before the tree and text reload.
                            c1.CloseConnection()
                            c2.CloseConnection()
                        End If
                        LoadBibleTree()
                        LoadBibleText()
                        If ScrollBackTo >= 0 Then ScrollToVerse(ScrollBackTo)
                    End If
                    ' Updated even while noaction or loading is set, so the next change maps from
                    ' the version actually shown.
                    lastversion = CType(BibleVersion.SelectedItem, DataDetail)
                    ' Only the list index is stored, so the saved value depends on the order of
                    ' the items in BibleVersion.
                    settings.Version = BibleVersion.SelectedIndex
                ' In Books mode the tree is rebuilt and the text reloaded for the node selected in
                ' BibleTree; no scroll position is carried over.
                Case "Books"
                    If Not noaction And Not loading Then
                        LoadBookTree()
                        LoadBibleText(BibleTree.SelectedNode.Tag)
                    End If
                    settings.Book = BibleVersion.SelectedIndex
            End Select
            settings.SaveSettings()
            ' m_SelectedBibles is reduced to the single item now selected.
            m_SelectedBibles.Clear()
            m_SelectedBibles.Add(BibleVersion.SelectedItem)
            ' The search is rerun only in Bibles mode and only when noaction is off.
            If settings.LastRead = "Bibles" And Not noaction Then DoSearch()
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub

    Private Sub ReferenceAtEnd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReferenceAtEnd.CheckedChanged
        DoSearch()
    End Sub

    ''' <summary>
    ''' Works only in Bibles mode. The dialog starts with VerseID -1 and returns the chosen verse's
    ''' ID. An ID of zero or more replaces the highlights and scrolls to that verse; otherwise the
    ''' text is just reloaded.
    ''' </summary>
    Private Sub BrowseNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseNotes.Click
        Try
            If settings.LastRead = "Bibles" Then
                Dim formBrowseNotes As New BrowseNotes("Notes")
                Dim bible As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
                formBrowseNotes.VerseID = -1
                formBrowseNotes.StartPosition = FormStartPosition.CenterParent
                formBrowseNotes.Version = bible.ShortName
                formBrowseNotes.ShowDialog(Me)
                If formBrowseNotes.VerseID >= 0 Then
                    hlrange.Clear()
                    hlrange.Add(formBrowseNotes.VerseID)
                    ScrollToVerse(hlrange, False)
                Else : LoadBibleText()
                End If
                formBrowseNotes.Dispose()
            Else : MessageBox.Show("To browse your scripture notes, please switch to Bibles first.", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try

    End Sub

    Private Sub SepLineNum_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SepLineNum.SelectedIndexChanged
        ' Convert.ToInt32 on the combo text throws for non-numeric text, and this handler has no
        ' Try.
        settings.SeparateLines = Convert.ToInt32(SepLineNum.Text)
    End Sub

    ''' <summary>
    ''' copyboxenter is set by CopyBox_Enter, so the first click after focusing re-selects all the
    ''' text and later clicks place the caret normally.
    ''' </summary>
    Private Sub CopyBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyBox.Click
        If copyboxenter Then
            CopyBox.SelectAll()
            copyboxenter = False
        End If
    End Sub

    Private Sub ParaRefAtEnd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParaRefAtEnd.CheckedChanged
        settings.ParagraphRefAtEnd = ParaRefAtEnd.Checked
    End Sub


    Private Sub SearchResults_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles SearchResults.MeasureItem
        Try
            ' Each result row is the list font's height plus two pixels; the width is taken from
            ' the Search form.
            e.ItemHeight = SearchResults.Font.Height + 2
            e.ItemWidth = My.Forms.Search.Width
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try

    End Sub

    Private Sub SearchResults_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles SearchResults.DrawItem
        Try
            If e.Index >= 0 Then

                ' Line feeds become spaces so a multi-line result draws on a single row.
                Dim y As String = SearchResults.Items(e.Index).ToString.Replace(ControlChars.Lf, " "c)
                Dim thefont As New Font(SearchResults.Font, FontStyle.Bold)

                ' Selected or focused rows are drawn bold, in the system highlight colours, with a
                ' focus rectangle. Other rows use settings.BackColorSearch with black text in the
                ' regular font.
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Or (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                    e.Graphics.FillRectangle(New SolidBrush(Color.FromKnownColor(KnownColor.Highlight)), e.Bounds)

                    e.Graphics.DrawString(y, thefont, New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText)), e.Bounds.Left, e.Bounds.Top)

                    e.DrawFocusRectangle()
                Else
                    e.Graphics.FillRectangle(New SolidBrush(settings.BackColorSearch), e.Bounds)
                    e.Graphics.DrawString(y, SearchResults.Font, Brushes.Black, e.Bounds.Left, e.Bounds.Top)
                End If
            End If
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' While text is selected, Space appends a dash at the end instead of replacing the selection.
    ''' Example: with "John 3:16" fully selected, Space gives "John 3:16-" with the caret at the
    ''' end, ready for the end verse. Typing "-" first moves the caret to the end, so the dash is
    ''' inserted there rather than over the selection.
    ''' </summary>
    Private Sub CopyBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CopyBox.KeyPress
        If e.KeyChar = " " And CopyBox.SelectionLength > 0 Then
            CopyBox.Text &= "-"
            CopyBox.Select(CopyBox.Text.Length, 0)
            e.Handled = True
        ElseIf e.KeyChar = "-" Then
            CopyBox.Select(CopyBox.Text.Length, 0)
        End If
    End Sub

    Private Sub SearchResults_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SearchResults.MouseMove
        Try
            If settings.ShowSearchToolTip Then
                SearchToolTip.Active = True

                ' Static so the tooltip is reset only when the pointer moves to a different item,
                ' not on every mouse move. -1 is no item, so the first result gets its tooltip too.
                Static indexgot As Integer = -1

                Dim pnt As Point = SearchResults.PointToClient(Control.MousePosition)
                Dim curindex As Integer = SearchResults.IndexFromPoint(pnt)
                ' Only indexes up to 1000 get a tooltip. IndexFromPoint returns -1 below the last
                ' item, which the next check filters out.
                If Not 1000 < curindex Then
                    If Not indexgot = curindex And curindex >= 0 Then
                        ' Items that are not Scripture get no tooltip, and indexgot is left
                        ' unchanged.
                        If TypeOf SearchResults.Items(curindex) Is Scripture Then
                            With CType(SearchResults.Items(curindex), Scripture)
                                SearchToolTip.SetToolTip(CType(sender, Control), .ToString)
                            End With

                            indexgot = curindex
                        End If
                    End If
                End If
            Else : SearchToolTip.Active = False
            End If
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' When the left button is released in Bibles mode, the first and last selected characters are
    ''' mapped to verses and written to the copy box. Example: a selection from John 3:16 into 3:18
    ''' gives "John 3:16-18". Only the end verse number is appended; book and chapter come from the
    ''' start verse.
    ''' </summary>
    Private Sub BibleText_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BibleText.MouseUp
        Dim curstart, curend As Scripture
        Try
            If e.Button = Windows.Forms.MouseButtons.Left And settings.LastRead = "Bibles" Then
                curstart = DispText.GetScriptureFromCharP(BibleText.SelectionStart)
                ' The -1 points at the last selected character; with an empty selection it is the
                ' character before the caret.
                curend = DispText.GetScriptureFromCharP(BibleText.SelectionStart + BibleText.SelectionLength - 1)
                CopyBox.Text = curstart.BookName & " " & curstart.Chapter & ":" & curstart.Verse
                ' Is compares object identity, so the range is appended only when the two
                ' positions yield different Scripture objects.
                If Not curstart Is curend Then CopyBox.Text &= "-" & curend.Verse
                settings.CopyText = CopyBox.Text
            End If
            ' The commentary pane follows the selection start on any mouse button and in either
            ' mode.
            If showcommentary Then
                m_Commentaries.ShowComments(DispText.GetScriptureFromCharP(BibleText.SelectionStart))
            End If

            BibleText.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' On any failure the current copy box text is still saved to settings.
            settings.CopyText = CopyBox.Text
        End Try
    End Sub

    Private Sub CopyPassage_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        hasthefocus = False
    End Sub

    ''' <summary>
    ''' Activation always returns focus to BibleText; hasthefocus is cleared again on Deactivate.
    ''' </summary>
    Private Sub CopyPassage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not hasthefocus Then
            hasthefocus = True
        End If
        BibleText.Focus()
    End Sub

    ''' <summary>
    ''' Repeats the MouseUp logic while the left button drags, so the copy box reference updates
    ''' live during selection.
    ''' </summary>
    Private Sub BibleText_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BibleText.MouseMove
        Dim curstart, curend As Scripture
        Try
            If e.Button = Windows.Forms.MouseButtons.Left And settings.LastRead = "Bibles" Then
                curstart = DispText.GetScriptureFromCharP(BibleText.SelectionStart)
                curend = DispText.GetScriptureFromCharP(BibleText.SelectionStart + BibleText.SelectionLength - 1)
                CopyBox.Text = curstart.BookName & " " & curstart.Chapter & ":" & curstart.Verse
                If Not curstart Is curend Then CopyBox.Text &= "-" & curend.Verse
                settings.CopyText = CopyBox.Text
            End If
        Catch ex As Exception
            settings.CopyText = CopyBox.Text
        End Try
    End Sub

    Private Sub CopyPassage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only Ctrl+W without Shift or Alt copies the whole book of the first displayed verse.
        If e.KeyCode = Keys.W And (Not e.Shift And e.Control And Not e.Alt) Then
            CopyFullBook(DispText.Item(0).BookName)
        End If
    End Sub

    ''' <summary>
    ''' Link text containing "#" is treated as a web link; anything else is a note number between
    ''' one leading and one trailing delimiter character. Example: for the link text "[12]",
    ''' Substring(1, Length - 2) keeps "12".
    ''' </summary>
    Private Sub BibleText_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles BibleText.LinkClicked


        Dim cur_function As String = ""
        Try
            If e.LinkText.IndexOf("#") >= 0 Then
                ' Parts(1) is the text between the first and second "#". The target is opened with
                ' xdg-open only when it parses as an absolute http or https URI.
                Dim Parts As Array = e.LinkText.Split("#")
                Dim target As Uri = Nothing
                If Uri.TryCreate(Convert.ToString(Parts(1)), UriKind.Absolute, target) AndAlso _
                    (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                    System.Diagnostics.Process.Start("xdg-open", target.AbsoluteUri)
                End If
            Else
                ' In Books mode the number is an endnote ID in the current book's database. Its
                ' comment is shown in a message box, and nothing appears when no row matches.
                If settings.LastRead = "Books" Then
                    Dim bible As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
                    Dim c As New SysDB(bible)
                    Dim sqlstr As String

                    ' A non-numeric note number makes Convert.ToInt32 throw, which the handler's
                    ' Catch reports.
                    sqlstr = "select comment from endnotes where noteid = " & Convert.ToInt32(e.LinkText.Substring(1, e.LinkText.Length - 2))
                    Dim thereader As OleDbDataReader = c.GetReader(sqlstr)
                    If thereader.Read Then
                        MessageBox.Show(thereader("comment").ToString)
                    End If
                    thereader.Close()
                    c.CloseConnection()
                Else
                    Dim bible As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
                    Dim c As New SysDB(bible)
                    Dim notenum As String
                    Dim t As Integer
                    Dim ref As Scripture
                    Dim sqlstr As String
                    ' The verse is found from the character under the mouse pointer at click time,
                    ' which lies inside the clicked link.
                    t = BibleText.GetCharIndexFromPosition(BibleText.PointToClient(Control.MousePosition))
                    ref = DispText.GetScriptureFromCharP(t)

                    notenum = e.LinkText.Substring(1, e.LinkText.Length - 2)

                    ' The footnote window is owned by this form and titled with the verse
                    ' reference and the note number.
                    PrepFootnotes(m_Footnotes)
                    m_Footnotes.Owner = Me
                    m_Footnotes.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
                    m_Footnotes.Text = ref.GetReference() & ", Note " & notenum

                    ' Single quotes in the book name are doubled for the SQL string literal;
                    ' chapter, verse and note number go in as numbers.
                    sqlstr = "select notetext from notes n inner join books b on b.id = n.[Book ID] " & _
                                "where book = '" & Replace(ref.BookName, "'", "''") & "' and chapter = " & ref.Chapter & " and verse = " & ref.Verse & " and notenum = " & Convert.ToInt32(notenum)
                    Dim thereader As OleDbDataReader = c.GetReader(sqlstr)
                    If thereader.Read Then
                        ' The stored note text is wrapped in a minimal RTF header and closing
                        ' brace before it is assigned to the RichTextBox.
                        m_Footnotes.FootText.Rtf = "{\rtf1\ansi " & thereader("notetext").ToString & "}"
                        m_Footnotes.Show()
                        ' The footnote window is modeless, so focus is handed back to this form
                        ' after it opens.
                        Me.Focus()
                    Else : MessageBox.Show("Could not find note for: " & ref.GetReference())
                    End If
                    thereader.Close()
                    c.CloseConnection()
                End If
            End If
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex, cur_function)
            fErr.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Entering the copy box makes Enter press CopyButton, and entering the search box makes it
    ''' press SearchButton, so the default button follows the focused box.
    ''' </summary>
    Private Sub CopyBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyBox.Enter
        Me.AcceptButton = CopyButton
        CopyBox.SelectAll()
        copyboxenter = True
    End Sub

    Private Sub CopyBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyBox.Leave
        copyboxenter = False
    End Sub

    Private Sub SearchBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchBox.Enter
        Me.AcceptButton = SearchButton
        SearchBox.SelectAll()
        searchboxenter = True
    End Sub

    Private Sub SearchBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchBox.Leave
        searchboxenter = False
    End Sub

    Private Sub BibleText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BibleText.KeyDown
        Dim str As String
        ' This handles Ctrl+F.
        If e.Control And e.KeyValue = Keys.F Then
            ' GetCopyPassage builds the passage text from the reference in the copy box; an empty
            ' result leaves the clipboard untouched.
            str = GetCopyPassage(CopyBox.Text)
            If str = "" Then
            Else
                ' Up to ten attempts are made, because SetDataObject can throw while another
                ' process holds the clipboard. Errors are swallowed, and the loop stops at the
                ' first success.
                For x As Integer = 0 To 9
                    Try
                        Clipboard.SetDataObject(New DataObject())
                        ' Text is trimmed and line feeds become CRLF. The True argument keeps the
                        ' data on the clipboard after the application exits.
                        Clipboard.SetDataObject(str.Trim.Replace(ControlChars.Lf, vbCrLf), True)
                        Exit For
                    Catch ex As Exception
                    End Try
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The focused item gets the system highlight background. The version matching
    ''' settings.DefaultVersion is drawn white on maroon, and the others use the configured version
    ''' colours.
    ''' </summary>
    Private Sub BibleVersion_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles BibleVersion.DrawItem
        Dim y As String
        Dim bible As DataDetail
        Try
            If e.Index >= 0 Then
                y = BibleVersion.Items(e.Index).ToString
                If (e.State And DrawItemState.Focus) <> 0 Then
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
                    e.Graphics.DrawString(y, BibleVersion.Font, New SolidBrush(settings.VersionFontColor), e.Bounds.Left, e.Bounds.Top)
                Else
                    bible = CType(BibleVersion.Items(e.Index), DataDetail)
                    If settings.DefaultVersion = bible.ShortName Then
                        e.Graphics.FillRectangle(New SolidBrush(Color.Maroon), e.Bounds)
                        e.Graphics.DrawString(y, BibleVersion.Font, Brushes.White, e.Bounds.Left, e.Bounds.Top)
                    Else
                        e.Graphics.FillRectangle(New SolidBrush(settings.VersionBGColor), e.Bounds)
                        e.Graphics.DrawString(y, BibleVersion.Font, New SolidBrush(settings.VersionFontColor), e.Bounds.Left, e.Bounds.Top)
                    End If
                End If
            End If
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub

    Private Sub CopyPassage_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        BibleText.Focus()
    End Sub

    ''' <summary>
    ''' Character offsets into tmpBibleText where the next page begins; each print document has its
    ''' own, so the two jobs do not share a position.
    ''' </summary>
    Dim prevPrintPos As Integer
    Dim prevPrintPosRtf As Integer
    ''' <summary>
    ''' Prints one page of tmpBibleText under a rule 10 units above the top margin and a title in a
    ''' 30-unit band 35 above it. The value FormatRange returns becomes the start of the next page.
    ''' </summary>
    Private Sub PrintSpecial_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintSpecial.PrintPage
        Dim doctitle As String
        Try
            If Not PrintScriptures.DocumentTitle = "" Then
                doctitle = PrintScriptures.DocumentTitle
            Else
                ' With no DocumentTitle set, the title comes from the book and chapter of the
                ' first displayed verse.
                doctitle = DispText.Item(0).BookName & " - Chapter " & DispText.Item(0).Chapter
            End If
            e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, e.MarginBounds.Top - 10, e.MarginBounds.Right, e.MarginBounds.Top - 10)
            e.Graphics.DrawString(doctitle, New Font(settings.PrintFontName, 12, FontStyle.Regular), Brushes.Black, New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top - 35, e.MarginBounds.Width, 30))
            prevPrintPos = tmpBibleText.FormatRange(False, e, prevPrintPos, tmpBibleText.TextLength)
            If prevPrintPos < tmpBibleText.TextLength Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                prevPrintPos = 0
                ' The title is cleared after the last page, so the next job falls back to the
                ' chapter title.
                PrintScriptures.DocumentTitle = ""
            End If
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub
    ''' <summary>
    ''' Same paging as PrintSpecial_PrintPage, but with a fixed bold Tahoma chapter title and its
    ''' own offset.
    ''' </summary>
    Private Sub PrintRich_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintRich.PrintPage
        Try
            e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, e.MarginBounds.Top - 10, e.MarginBounds.Right, e.MarginBounds.Top - 10)
            e.Graphics.DrawString(DispText.Item(0).BookName & " - Chapter " & DispText.Item(0).Chapter, New Font("Tahoma", CType(16, Single), FontStyle.Bold), Brushes.Black, New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top - 35, e.MarginBounds.Width, 30))
            prevPrintPosRtf = tmpBibleText.FormatRange(False, e, prevPrintPosRtf, tmpBibleText.TextLength)
            If prevPrintPosRtf < tmpBibleText.TextLength Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                prevPrintPosRtf = 0
            End If
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub
    ''' <summary>
    ''' printPos is Static, so it persists between pages. The text is rebuilt on every page from
    ''' PrintScriptures, with each scripture followed by two line breaks. MeasureString with
    ''' LineLimit reports how many characters fit whole lines. Example: if 1800 of 4000 characters
    ''' fit, page two starts at Mid(Printed, 1801) and page three at the next reported count.
    ''' </summary>
    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdoc.PrintPage
        Static printPos As Integer
        Try
            Dim MyFont As New Font("Tahoma", 12)
            Dim StrFormat As New StringFormat(StringFormatFlags.LineLimit)
            Dim Printed As String = ""
            Dim numLines As Integer
            Dim numChars As Integer
            Dim printHeight As Integer
            Dim printWidth As Integer
            Dim leftMargin, topMargin As Integer
            Dim ps As PageSettings
            Dim newheight As Int32
            Dim rectPrintingArea As RectangleF
            ps = pdoc.DefaultPageSettings
            ' The printable area is the paper size minus the margins.
            printHeight = ps.PaperSize.Height - ps.Margins.Top - ps.Margins.Bottom
            printWidth = ps.PaperSize.Width - ps.Margins.Left - ps.Margins.Right
            leftMargin = ps.Margins.Left
            topMargin = ps.Margins.Top
            ps = Nothing

            ' PaperSize is given in portrait terms, so width and height are swapped for landscape.
            If pdoc.DefaultPageSettings.Landscape Then
                newheight = printHeight
                printHeight = printWidth
                printWidth = newheight
            End If
            'Calculate the number of lines per page.
            numLines = Convert.ToInt32(printHeight / MyFont.Height)
            ' numLines is overwritten by MeasureString below; only numChars drives the paging.
            rectPrintingArea = New RectangleF(leftMargin, topMargin, printWidth, printHeight)

            Dim s As Scripture
            For Each s In PrintScriptures
                Printed &= s.GetFullScripture & m_vbCrLf & m_vbCrLf
            Next

            e.Graphics.MeasureString(Mid(Printed, printPos + 1), MyFont, New SizeF(printWidth, printHeight), StrFormat, numChars, numLines)
            e.Graphics.DrawString(Mid(Printed, printPos + 1), MyFont, Brushes.Black, rectPrintingArea, StrFormat)
            printPos += numChars

            ' Find out if we reached the end of the document? 

            If printPos < Printed.Length Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                ' Reset on the last page so the next print job starts from the first character.
                printPos = 0
            End If


        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub


    ''' <summary>
    ''' Both default-highlight menu items map the stored colour's ARGB value to a highlighter name.
    ''' A value with no matching case does nothing.
    ''' </summary>
    Private Sub HLMenuDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLMenuDefault.Click, HLMenuDefault1.Click
        Select Case settings.DefaultHighlight.ToArgb
            Case -256
                Highlighter("Yellow")
            Case -3342439
                Highlighter("Green")
            Case -16925
                Highlighter("Pink")
            Case -3407873
                Highlighter("Blue")
            Case -1120086
                Highlighter("Tan")
            Case 0
                Highlighter("None")
        End Select
    End Sub

    ''' <summary>
    ''' Copies the displayed RTF into tmpBibleText, turns all text black for printing and collapses
    ''' the selection. The job prints only when the print dialog returns OK, and PrintRich_PrintPage
    ''' then pages it.
    ''' </summary>
    Private Sub MenuItemPrintCh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPrintCh.Click, MenuItemPrintCh1.Click, MenuItemFilePrintChap.Click
        Try
            Dim tmp As Scripture
            tmp = DispText.GetScriptureFromLine(1)
            tmpBibleText.Rtf = BibleText.Rtf
            tmpBibleText.SelectAll()
            tmpBibleText.SelectionColor = Color.Black
            tmpBibleText.Select(0, 0)
            PrintRich.DocumentName = tmp.BookName & " " & tmp.Chapter
            PrintDlg.Document = PrintRich
            If PrintDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then PrintRich.Print()
        Catch ex As Exception
            Dim fErr As New ErrorForm(ex)
            fErr.ShowDialog()
        End Try
    End Sub


End Class
