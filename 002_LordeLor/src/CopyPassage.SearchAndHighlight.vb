' Searches the chosen text sources for the words in the search box, fills the results list with
' Scripture entries, and paints colour highlights over a selection while storing them for each
' verse. DoSearch builds one SQL query from the scope, search type and settings.LastRead, and runs
' it against every DataDetail in m_SelectedBibles through SysDB. It then checks each row again in
' memory with StripText before adding it to SearchResults. Highlighter walks the selected lines of
' a Scriptures block, reads each verse's stored highlights through dbh, trims or splits the ones
' the selection overlaps, writes back what is left plus the new span, and recolours the text.
' GetSelectedVerses uses the same line-to-verse lookups to turn a selection into verse ids.
Imports System.Drawing.Printing
Imports System.Web
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports LordeLor.DataAccess
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Document
Imports System.Math
Imports LordeLor.Books
Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

#Region " Variables and Classes "

#End Region

#Region " Search Methods "
    ''' <summary>
    ''' Does nothing while loading is True; any exception is shown in an ErrorForm together with the
    ''' last StrS marker.
    ''' </summary>
    Private Sub DoSearch()
        ' StrS holds a "DoSearch(): n" progress marker for the error dialog; inside the source
        ' loops the file name and SQL are appended so the dialog shows which query failed.
        Dim StrS As String = ""
        Dim w As String, sSql As String, sver As String
        Try
            If loading = False Then
                StrS = "DoSearch(): 1"

                '---------------------------------------
                PrintScriptures.Clear()

                ' PrintScriptures has already been cleared, so a blank search empties the print
                ' list but runs no query.
                If SearchBox.Text.Trim = "" Then SearchBox.Focus() : Exit Sub
                Dim sdr As OleDb.OleDbDataReader = Nothing
                Dim strippedText, Where2 As String, i As Integer, AddScripture As Boolean
                Dim DisplayVerseB As LordeLor.DataAccess.Scripture
                Dim showRef As Boolean, refAtEnd As Boolean
                sver = "" : sSql = ""

                showRef = True
                refAtEnd = ReferenceAtEnd.Checked
                Where2 = ""

                Dim DisplayVerse As LordeLor.DataAccess.Scripture
                ' CopyBox text is parsed only to get a BookID for the single-book scope; if it
                ' cannot be parsed, book 1 is used.
                DisplayVerse = TextToScripture(CopyBox.Text)
                Dim sv As DataDetail = BibleVersion.SelectedItem
                If DisplayVerse Is Nothing Then
                    DisplayVerse = New LordeLor.DataAccess.Scripture
                    DisplayVerse.BookID = 1
                End If

                ' Each checked menu item overwrites LastRead, so the last checked one wins; if
                ' none is checked, the stored value is kept. LastRead picks the table and columns
                ' for every query below.
                If MMViewBibles.Checked = True Then settings.LastRead = "Bibles"
                If MMViewBooks.Checked = True Then settings.LastRead = "Books"
                If MMViewCommentaries.Checked = True Then settings.LastRead = "Commentaries"

                ' Transition mode searches only TransitionVersion, but each result is labelled
                ' with the short name of the BibleVersion item (sv).
                If TransitionOption.Checked = True Then
                    m_SelectedBibles.Clear()
                    If TransitionVersion.SelectedIndex < 0 Then
                        MessageBox.Show("Please select a Bible version you're transitioning from.", "Search", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                    m_SelectedBibles.Add(TransitionVersion.SelectedItem)
                    sv = BibleVersion.SelectedItem
                End If

                StrS = "DoSearch(): 2"

                ' Results from Books are built with showRef False; Bibles and Commentaries keep
                ' True.
                If settings.LastRead = "Books" Then showRef = False

                '---------------------------------
                SearchResults.Items.Clear()
                ' The placeholder shows only until the chosen search branch clears the list before
                ' adding rows.
                SearchResults.Items.Add("Searching...")
                StrS = "DoSearch(): 3"
                ' Where2 is appended after the main condition. Book ids up to 39 form one
                ' testament and 40 and above the other; for example, index 2 adds " and b.[book
                ' id] >= 40 ". Any other index leaves Where2 empty.
                Select Case SearchWhat.SelectedIndex
                    Case 0 'all
                        Where2 = ""
                    Case 1 'book
                        Where2 = " and b.[book id] = " & DisplayVerse.BookID
                    Case 2 ' nt
                        Where2 = " and b.[book id] >= 40 "
                    Case 3 ' ot
                        Where2 = " and b.[book id] <= 39 "
                End Select

                ' Index 0 matches the whole text as one phrase, 1 needs every word, and 2 needs
                ' any word.
                Select Case SearchType.SelectedIndex
                    Case 0
                        StrS = "DoSearch(): 4"
                        Select Case settings.LastRead
                            Case "Bibles"
                                ' All three queries alias their columns to the same names (id,
                                ' bookid, totalchapters, book, chapter, verse, everse, scripture),
                                ' so one reading loop serves Bibles, Commentaries and Books.
                                ' Commentaries supply [start verse] as verse, Books supply
                                ' paragraph, and everse is always 0. Doubled apostrophes keep the
                                ' search text inside the SQL literal.
                                sSql = "select b.id, o.id as bookid, o.chapters as totalchapters, o.book, b.chapter, b.verse, 0 as everse, " & _
                                       "b.scripture from bible b inner join books o on o.id = b.[book id] where b.scripture like '%" & Trim(SearchBox.Text.Replace("'", "''")) & "%' " & _
                                       Where2 & " order by b.[book id], b.chapter, b.verse"
                            Case "Commentaries"
                                sSql = "select b.id, o.id as bookid, o.chapters as totalchapters, o.book, b.chapter, b.[start verse] as verse, 0 as everse, " & _
                                           "b.comments as scripture from commentary b inner join books o on o.id = b.[book id] " & _
                                           "where b.comments like '%" & Trim(SearchBox.Text.Replace("'", "''")) & "%' " & _
                                           Where2 & " order by b.[book id], b.chapter, b.[start verse]"
                            Case "Books"
                                sSql = "select b.id, o.id as bookid, o.chapters as totalchapters, o.book, b.chapter, b.paragraph as verse, 0 as everse, " & _
                                      "b.comments as scripture from commentary b inner join books o on o.id = b.[book id] " & _
                                      "where b.comments like '%" & Trim(SearchBox.Text.Replace("'", "''")) & "%' " & _
                                      Where2 & " order by b.[book id], b.chapter, b.paragraph"
                        End Select

                        SearchResults.Items.Clear()

                        ' Each source gets its own SysDB connection and reader, and both are
                        ' closed before the next source is opened.
                        For Each sd As DataDetail In m_SelectedBibles
                            StrS = StrS & " - " & sd.FileName & " - " & sSql

                            Dim sdx As New SysDB(sd)
                            sdr = sdx.GetReader(sSql)

                            ' The 1000-item cap counts all items in the list across all sources,
                            ' including the blank spacer items added when SearchSpaces is on.
                            While SearchResults.Items.Count < 1000 AndAlso sdr.Read
                                strippedText = StripText(sdr("scripture"))
                                ' LIKE only finds candidates. Both sides then go through
                                ' StripText, so the phrase must stand as whole words. For example,
                                ' "love" becomes " LOVE ", which a row containing "beloved" does
                                ' not contain, so that row is dropped even though it matched LIKE
                                ' '%love%'.
                                If strippedText.IndexOf(StripText(SearchBox.Text.Trim)) >= 0 Then

                                    ' The raw column value is loaded as RTF into the hidden
                                    ' tmpBibleText, and its Text property gives the plain text
                                    ' passed to Scripture.
                                    tmpBibleText.Rtf = "{\rtf1\ansi " & sdr("scripture") & "}"
                                    DisplayVerseB = New LordeLor.DataAccess.Scripture(sdr("id"), sdr("bookid"), sdr("book"), sdr("chapter"), sdr("verse"), sdr("everse"), tmpBibleText.Text, showRef, refAtEnd, Convert.ToInt32(sdr("totalchapters")))
                                    ' The version tag and the sver prefix are set only when more
                                    ' than one source is being searched.
                                    If m_SelectedBibles.Count > 1 Then
                                        sver = "(" & sd.ShortName & ") "
                                        DisplayVerseB.Version = sd.ShortName
                                        DisplayVerseB.ShowVersion = True
                                    End If
                                    If TransitionOption.Checked = True Then DisplayVerseB.Version = sv.ShortName

                                    SearchResults.Items.Add(DisplayVerseB)
                                    If settings.SearchSpaces = True Then SearchResults.Items.Add("")
                                End If
                                ' At exactly 1000 items a marker line is added and this source
                                ' stops. For each later source the While test fails at once
                                ' because the count is already over 1000.
                                If SearchResults.Items.Count = 1000 Then
                                    SearchResults.Items.Add(sver & "(Too many results)")
                                    Exit While
                                End If
                            End While
                            sdr.Close()
                            sdx.CloseConnection()
                        Next

                    ' All-words search: SQL narrows rows by every word, then the word-boundary and
                    ' wildcard rules below are applied in memory.
                    Case 1
                        StrS = "DoSearch(): 5"
                        ' Bibles keep their text in the scripture column; Commentaries and Books
                        ' both read the comments column of the commentary table.
                        Dim textColumn As String = ""
                        Select Case settings.LastRead
                            Case "Bibles"
                                textColumn = "scripture"
                            Case "Books", "Commentaries"
                                textColumn = "comments"
                        End Select

                        Dim s As Array

                        ' The text is split on spaces, empty pieces dropped, and upper-cased to
                        ' match StripText output.
                        s = SearchBox.Text.ToUpper.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim Where3 As String = ""
                        ' Each word adds "and <column> like '%WORD%' " with asterisks removed.
                        ' Because the search box is not blank, at least one word exists, so
                        ' Substring(3) can drop the leading "and". For example, "grace *ful" gives
                        ' " comments like '%GRACE%' and comments like '%FUL%' ".
                        For i = 0 To UBound(s)
                            w = s(i)
                            Where3 = Where3 & "and " & textColumn & " like '%" & w.Replace("*", "").Replace("'", "''") & "%' "
                        Next
                        Where3 = Where3.Substring(3)


                        ' Unlike the phrase query, the word conditions come right after "where"
                        ' and Where2 adds its own leading "and".
                        Select Case settings.LastRead
                            Case "Bibles"
                                sSql = "select b.id, o.id as bookid, o.book, o.chapters as totalchapters, " & _
                                           "b.chapter, b.verse, 0 as everse, b.scripture from bible b inner join books o on o.id = b.[book id] " & _
                                           "where " & Where3 & " " & Where2 & _
                                           " order by b.[book id], b.chapter, b.verse"
                            Case "Commentaries"
                                sSql = "select b.id, o.id as bookid, o.book, o.chapters as totalchapters, " & _
                                       "b.chapter, b.[start verse] as verse, 0 as everse, b.comments as scripture from commentary b inner join books o on o.id = b.[book id] " & _
                                       "where " & Where3 & " " & Where2 & _
                                       " order by b.[book id], b.chapter, b.[start verse]"
                            Case "Books"
                                sSql = "select b.id, o.id as bookid, o.book, o.chapters as totalchapters, " & _
                                       "b.chapter, b.paragraph as verse, 0 as everse, b.comments as scripture from commentary b inner join books o on o.id = b.[book id] " & _
                                       "where " & Where3 & " " & Where2 & _
                                       " order by b.[book id], b.chapter, b.paragraph"
                        End Select

                        StrS = "DoSearch(): 6"

                        SearchResults.Items.Clear()
                        For Each sd As DataDetail In m_SelectedBibles
                            StrS = StrS & " - " & sd.FileName & " - " & sSql

                            Dim sdx As New SysDB(sd)
                            sdr = sdx.GetReader(sSql)

                            While SearchResults.Items.Count < 1000 AndAlso sdr.Read
                                strippedText = StripText(sdr("scripture"))
                                AddScripture = True
                                ' Every word must pass. An asterisk survives StripText, so a word
                                ' such as "*ful" becomes "*FUL" and only the leading-asterisk rule
                                ' is checked for it.
                                For i = 0 To UBound(s)
                                    w = StripText(s(i)).Trim

                                    ' A leading asterisk needs the text to end a word: "*FUL"
                                    ' looks for "FUL ", which matches " FAITHFUL ". A trailing
                                    ' asterisk needs the text to start a word: "GRACE*" looks for
                                    ' " GRACE". A plain word must appear between spaces.
                                    If w.StartsWith("*") Then
                                        If strippedText.IndexOf(w.Replace("*", "") & " ") >= 0 Then
                                        Else
                                            AddScripture = False : Exit For
                                        End If
                                    ElseIf w.EndsWith("*") Then
                                        If strippedText.IndexOf(" " & w.Replace("*", "")) >= 0 Then
                                        Else
                                            AddScripture = False : Exit For
                                        End If
                                    Else
                                        If strippedText.IndexOf(" " & w & " ") >= 0 Then
                                        Else
                                            AddScripture = False : Exit For
                                        End If
                                    End If
                                Next

                                If AddScripture = True Then

                                    tmpBibleText.Rtf = "{\rtf1\ansi " & sdr("scripture") & "}"
                                    DisplayVerseB = New LordeLor.DataAccess.Scripture(sdr("id"), sdr("bookid"), sdr("book"), sdr("chapter"), sdr("verse"), sdr("everse"), tmpBibleText.Text, showRef, refAtEnd, Convert.ToInt32(sdr("totalchapters")))
                                    ' Here sver and Version are set for every row, while
                                    ' ShowVersion is still only set when more than one source is
                                    ' searched.
                                    sver = "(" & sd.ShortName & ") "
                                    DisplayVerseB.Version = sd.ShortName
                                    If m_SelectedBibles.Count > 1 Then DisplayVerseB.ShowVersion = True
                                    If TransitionOption.Checked = True Then DisplayVerseB.Version = sv.ShortName

                                    SearchResults.Items.Add(DisplayVerseB)
                                    If settings.SearchSpaces = True Then SearchResults.Items.Add("")
                                End If
                                ' Same cap as the phrase search, but the marker has no version
                                ' prefix here.
                                If SearchResults.Items.Count = 1000 Then
                                    SearchResults.Items.Add("(Too many results)")
                                    Exit While
                                End If
                            End While
                            sdr.Close()
                            sdx.CloseConnection()
                        Next

                    ' Any-word search: the SQL accepts a row if any word appears, and the
                    ' in-memory check accepts it on the first word that passes.
                    Case 2
                        StrS = "DoSearch(): 7"
                        Dim textColumn As String = ""
                        Select Case settings.LastRead
                            Case "Bibles"
                                textColumn = "scripture"
                            Case "Books", "Commentaries"
                                textColumn = "comments"
                        End Select
                        Dim s As Array, cText As String

                        ' Unlike the all-words branch, the words are not upper-cased here; the
                        ' in-memory comparison still matches because StripText upper-cases both
                        ' sides.
                        s = SearchBox.Text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim Where3 As String = ""
                        For i = 0 To UBound(s)
                            w = s(i)
                            Where3 = Where3 & "or " & textColumn & " like '%" & w.Replace("*", "").Replace("'", "''") & "%' "
                        Next
                        ' Substring(2) drops the leading "or". The OR group is then wrapped in
                        ' parentheses so the scope condition in Where2 applies to all of it.
                        Where3 = Where3.Substring(2)


                        Select Case settings.LastRead
                            Case "Bibles"
                                sSql = "select b.id, o.id as bookid, o.chapters as totalchapters, o.book, b.chapter, b.verse, 0 as everse, " & _
                                       "b.scripture from bible b inner join books o on o.id = b.[book id] " & _
                                       "where (" & Where3 & ") " & Where2 & " order by b.[book id], b.chapter, b.verse"
                            Case "Commentaries"
                                sSql = "select b.id, o.id as bookid, o.chapters as totalchapters, o.book, b.chapter, b.[start verse] as verse, 0 as everse, " & _
                                           "b.comments as scripture from commentary b inner join books o on o.id = b.[book id] " & _
                                           "where (" & Where3 & ") " & Where2 & " order by b.[book id], b.chapter, b.[start verse]"
                            Case "Books"
                                sSql = "select b.id, o.id as bookid, o.chapters as totalchapters, o.book, b.chapter, b.paragraph as verse, 0 as everse, " & _
                                      "b.comments as scripture from commentary b inner join books o on o.id = b.[book id] " & _
                                      "where (" & Where3 & ") " & Where2 & " order by b.[book id], b.chapter, b.paragraph"
                        End Select

                        StrS = "DoSearch(): 8"

                        SearchResults.Items.Clear()
                        For Each sd As DataDetail In m_SelectedBibles
                            StrS = StrS & " - " & sd.FileName & " - " & sSql

                            Dim sdx As New SysDB(sd)
                            sdr = sdx.GetReader(sSql)

                            While SearchResults.Items.Count < 1000 AndAlso sdr.Read

                                cText = StripText(sdr("scripture"))
                                ' AddScripture starts False and the first word that passes the
                                ' same wildcard rules sets it and ends the word loop.
                                AddScripture = False

                                For i = 0 To UBound(s)
                                    w = StripText(s(i)).Trim
                                    If w.StartsWith("*") Then
                                        If cText.IndexOf(w.Replace("*", "") & " ") >= 0 Then AddScripture = True : Exit For
                                    ElseIf w.EndsWith("*") Then
                                        If cText.IndexOf(" " & w.Replace("*", "")) >= 0 Then AddScripture = True : Exit For
                                    Else
                                        If cText.IndexOf(" " & w & " ") >= 0 Then AddScripture = True : Exit For
                                    End If
                                Next

                                If AddScripture = True Then
                                    tmpBibleText.Rtf = "{\rtf1\ansi " & sdr("scripture") & "}"
                                    DisplayVerseB = New LordeLor.DataAccess.Scripture(sdr("id"), sdr("bookid"), sdr("book"), sdr("chapter"), sdr("verse"), sdr("everse"), tmpBibleText.Text, showRef, refAtEnd, Convert.ToInt32(sdr("totalchapters")))

                                    If m_SelectedBibles.Count > 1 Then
                                        sver = "(" & sd.ShortName & ") "
                                        DisplayVerseB.Version = sd.ShortName
                                        DisplayVerseB.ShowVersion = True
                                    End If
                                    If TransitionOption.Checked = True Then DisplayVerseB.Version = sv.ShortName

                                    SearchResults.Items.Add(DisplayVerseB)
                                    If settings.SearchSpaces = True Then SearchResults.Items.Add("")
                                End If
                                If SearchResults.Items.Count = 1000 Then
                                    SearchResults.Items.Add("(Too many results)")
                                    Exit While
                                End If
                            End While
                            sdr.Close()
                            sdx.CloseConnection()
                        Next
                End Select
                StrS = "DoSearch(): 9"

                ' A count of 0 means no branch added anything. In that case the print menu items 0
                ' to 3 are disabled and "(None Found)" is shown.
                Dim gotres As Boolean
                If SearchResults.Items.Count = 0 Then
                    SearchResults.Items.Clear()
                    SearchResults.Items.Add("(None Found)")
                    PrintContext.MenuItems(0).Enabled = False
                    PrintContext.MenuItems(1).Enabled = False
                    PrintContext.MenuItems(2).Enabled = False
                    PrintContext.MenuItems(3).Enabled = False
                    gotres = False
                Else
                    PrintContext.MenuItems(0).Enabled = True
                    PrintContext.MenuItems(1).Enabled = True
                    PrintContext.MenuItems(2).Enabled = True
                    PrintContext.MenuItems(3).Enabled = True
                    gotres = True
                End If
                ' Selecting the query text lets the next typing replace it.
                SearchBox.SelectAll()

                StrS = "DoSearch(): 10"
                ' A count of 1000 or more includes the marker line. With SearchSpaces on, each
                ' result is followed by a blank item, so the count is halved; for example, 6 items
                ' show as 3 found.
                If SearchResults.Items.Count >= 1000 Then
                    Label6.Text = "Search Results: more than 1000 found"
                ElseIf gotres = False Then
                    Label6.Text = "Search Results: 0 found"
                ElseIf settings.SearchSpaces = True Then
                    Label6.Text = "Search Results: " & (SearchResults.Items.Count / 2) & " found"
                Else
                    Label6.Text = "Search Results: " & SearchResults.Items.Count.ToString & " found"
                End If


            End If
        Catch ex As Exception
            Dim d As New ErrorForm(ex, StrS)
            d.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the listed punctuation with spaces, upper-cases the text, and pads it with one
    ''' space on each side, so " WORD " checks also match at the start and end. For example, "Lord,
    ''' come!" becomes " LORD  COME  ". Asterisks are left alone so wildcard markers survive. On an
    ''' exception it shows an ErrorForm and returns "".
    ''' </summary>
    Private Function StripText(ByVal text As String) As String
        Try
            StripText = text
            StripText = StripText.Replace(":", " ")
            StripText = StripText.Replace("!", " ")
            StripText = StripText.Replace("?", " ")
            StripText = StripText.Replace(".", " ")
            StripText = StripText.Replace(",", " ")
            StripText = StripText.Replace("/", " ")
            StripText = StripText.Replace("\", " ")
            StripText = StripText.Replace("[", " ")
            StripText = StripText.Replace("]", " ")
            StripText = StripText.Replace("+", " ")
            StripText = StripText.Replace("-", " ")
            StripText = StripText.Replace("(", " ")
            StripText = StripText.Replace(")", " ")
            StripText = StripText.Replace("""", " ")
            StripText = StripText.Replace("'", " ")
            StripText = StripText.Replace(";", " ")
            StripText = " " & StripText.ToUpper & " "
        Catch ex As Exception
            Dim d As New ErrorForm(ex, "")
            d.ShowDialog()
            StripText = ""
        End Try
    End Function

#End Region

#Region " Highlighting "

    ''' <summary>
    ''' Applies hColor to the selection in Control one line at a time. For each verse it rewrites
    ''' the stored highlights so they do not overlap the new span, then paints that span. "None", or
    ''' any unlisted name, removes stored highlights in the span and paints the control's back
    ''' colour.
    ''' </summary>
    Sub Highlighter(ByVal hColor As String, ByVal TextBlock As Scriptures, ByVal ddx As DataDetail, ByVal Control As LordeLor.RichTextBoxEx)
        Try

            ' With an empty selection nothing is read, stored or repainted.
            If Control.SelectionLength > 0 Then
                Dim sdbb As New SysDB(ddx)
                Dim paintColor As Color, c As Highlight, i As Integer
                Dim x As Integer, y As Integer, oldHighlights As ArrayList
                Dim keptHighlights As New ArrayList
                Dim firstLine As Integer, selStart As Integer, selLength As Integer, cId As Integer
                ' Points dbh at the source's short name, so highlights are read and written for
                ' that version.
                dbh.SetVersion = ddx.ShortName

                ' The original selection is saved because Control.Select in the loop moves it; it
                ' is restored before each line's offsets are computed.
                selStart = Control.SelectionStart
                selLength = Control.SelectionLength

                ' Redrawing is suspended while each line is reselected and recoloured, and resumes
                ' at EndUpdate.
                Control.BeginUpdate()

                ' The loop covers the line of the selection start through the line of its end. A
                ' For limit is evaluated once, so reusing y inside the loop does not change the
                ' number of passes.
                firstLine = TextBlock.GetLineFromCharP(Control.SelectionStart)
                y = TextBlock.GetLineFromCharP(Control.SelectionStart + Control.SelectionLength)

                For i = firstLine To y

                    cId = TextBlock.GetVerseIDFromLine(i)
                    Control.Select(selStart, selLength)
                    ' x and y are the selection start and end given by GetOffsetBeginFromLineP for
                    ' line i; they are offsets within that line, as the paint step adds them to
                    ' the line's first character.
                    x = TextBlock.GetOffsetBeginFromLineP(i, Control.SelectionStart)
                    y = TextBlock.GetOffsetBeginFromLineP(i, Control.SelectionStart + Control.SelectionLength)


                    ' Lines where the span is empty are left untouched in both storage and
                    ' display.
                    If y - x > 0 Then
                        ' Existing highlights must be read before they are cleared. The surviving
                        ' parts are written back from keptHighlights.
                        oldHighlights = dbh.GetHighlights(cId)
                        dbh.ClearHighlights(cId)
                        keptHighlights.Clear()

                        ' For a stored highlight s–e and a new span x–y there are three cases. If
                        ' x is inside s–e, the stored one is cut to s–x, and if y is also inside,
                        ' a tail y–e is kept; for example, 10–40 with 20–30 leaves 10–20 and
                        ' 30–40. If x is before s, the highlight is cut to y–e when y is strictly
                        ' inside it, dropped when y reaches e, and kept when y is at or before s.
                        ' If x is after e, it is kept unchanged.
                        For Each c In oldHighlights
                            If x >= c.HighlightStart And x <= c.HighlightEnd Then
                                'starts within
                                If y >= c.HighlightStart And y <= c.HighlightEnd Then
                                    'ends within
                                    keptHighlights.Add(New Highlight(y, c.HighlightEnd, c.HighlightColor))
                                End If
                                c.HighlightEnd = x
                                keptHighlights.Add(c)
                            ElseIf x < c.HighlightStart Then
                                If y > c.HighlightStart And y < c.HighlightEnd Then
                                    'ends within
                                    c.HighlightStart = y
                                    keptHighlights.Add(c)
                                ElseIf y >= c.HighlightEnd Then
                                    'equals
                                Else
                                    'starts and ends after
                                    keptHighlights.Add(c)
                                End If
                            Else
                                keptHighlights.Add(c)
                            End If
                        Next

                        ' Survivors are written back with their own colours before the new span is
                        ' added, so "None" leaves only the trimmed pieces.
                        For Each c In keptHighlights
                            dbh.AddHighlight(cId, c.HighlightStart, c.HighlightEnd, c.HighlightColor)
                        Next

                        If hColor <> "None" Then dbh.AddHighlight(cId, x, y, hColor)

                        ' Maps each colour name to a fixed RGB value.
                        Select Case hColor
                            Case "Yellow"
                                paintColor = Color.FromArgb(255, 255, 0)
                            Case "Green"
                                paintColor = Color.FromArgb(204, 255, 153)
                            Case "Pink"
                                paintColor = Color.FromArgb(255, 189, 227)
                            Case "Blue"
                                paintColor = Color.FromArgb(203, 255, 255)
                            Case "Tan"
                                paintColor = Color.FromArgb(238, 232, 170)
                            Case Else
                                paintColor = Control.BackColor
                        End Select

                        If True Then

                            ' Converts the in-line offsets back to an absolute range starting at
                            ' the line's first character, and forces the text colour to black.
                            Control.Select(TextBlock.GetCharFromLineNumberP(i) + x, (y - x))
                            Control.SelectionBackColor = paintColor
                            Control.SelectionColor = Color.Black

                        End If

                    End If

                Next


                Control.EndUpdate()
                ' Leaves the caret at the end of the original selection with nothing selected.
                Control.Select(selStart + selLength, 0)
                Control.Refresh()


                sdbb.CloseConnection()
            End If
        Catch ex As Exception
            Dim d As New ErrorForm(ex, "")
            d.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the current BibleVersion source, the DispText block and the BibleText control.
    ''' </summary>
    Public Sub Highlighter(ByVal hColor As String)
        Dim ddx As DataDetail = BibleVersion.SelectedItem
        Highlighter(hColor, DispText, ddx, BibleText)
    End Sub

    ''' <summary>
    ''' Returns one verse id for each line from the selection's start line through its end line,
    ''' using GetLineFromChar rather than the P variants used by Highlighter. Ids are not
    ''' de-duplicated. On an exception it shows an ErrorForm and returns Nothing.
    ''' </summary>
    Function GetSelectedVerses(ByVal Control As LordeLor.RichTextBoxEx, ByRef TextBlock As Scriptures) As ArrayList
        Try
            Dim vidList As New ArrayList
            Dim y As Integer, x As Integer, z As Integer
            z = TextBlock.GetLineFromChar(Control.SelectionStart)
            y = TextBlock.GetLineFromChar(Control.SelectionStart + Control.SelectionLength)
            For x = z To y
                vidList.Add(TextBlock.GetVerseIDFromLine(x))
            Next
            GetSelectedVerses = vidList
        Catch ex As Exception
            Dim d As New ErrorForm(ex, "")
            d.ShowDialog()
            GetSelectedVerses = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the selection in BibleText against the DispText block.
    ''' </summary>
    Private Function GetSelectedVerses() As ArrayList
        GetSelectedVerses = Me.GetSelectedVerses(BibleText, DispText)
    End Function

#End Region

End Class
