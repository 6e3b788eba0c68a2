' Turns a selection of verses into clipboard text, turns a typed reference into a Scripture
' record, moves the highlight to a verse, and strips RTF markup from text. GetSelectedVersesSC
' maps the selection in BibleText to items of DispText. CopyToClipboard takes a comma-separated
' list of verse ids and builds text from two queries against a SysDB opened for the version chosen
' in BibleVersion. TextToScripture and ScrollToVerse both depend on settings.LastRead to choose
' which table they read. The ScrollToVerse overloads all funnel into the shared hlrange list,
' which they clear and refill before passing it on.
Imports DataAccess
Imports LordeLor.DataAccess

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

    Public Function GetSelectedVersesSC(ByVal Control As RichTextBoxEx, _
                           ByRef TextBlock As Scriptures) As ArrayList
        Try
            Dim ret As New ArrayList

            Dim firstLine As Integer
            Dim lastLine As Integer
            firstLine = TextBlock.GetLineFromChar(Control.SelectionStart)
            lastLine = TextBlock.GetLineFromChar(Control.SelectionStart + Control.SelectionLength)

            For lineNum As Integer = firstLine To lastLine
                ret.Add(TextBlock.Item(lineNum - 1))
            Next

            Return ret

        Catch ex As Exception
            Dim err As New ErrorForm(ex, "")
            err.ShowDialog()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the form's own BibleText box and DispText block.
    ''' </summary>
    Public Function GetSelectedVersesSC() As ArrayList

        Return GetSelectedVersesSC(Me.BibleText, DispText)

    End Function

    ''' <summary>
    ''' The verses string goes inside an SQL "in (...)" list, so it must be comma-separated numeric
    ''' ids. The fmtCopy values are the four layout labels below; any other value leaves CopyText
    ''' empty, and an empty clipboard text is still set.
    ''' </summary>
    Private Sub CopyToClipboard(ByVal verses As String, ByVal fmtCopy As String)
        Dim SysDB As SysDB = Nothing
        Try
            Dim dtlSelectedVersion As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            SysDB = New SysDB(dtlSelectedVersion)
            Dim dr As OleDb.OleDbDataReader

            ' The first query only finds the heading range. The book comes from the first row by
            ' id and the end chapter and verse from the last row, so a selection crossing two
            ' books is labelled with the first book's name.
            dr = SysDB.GetReader("select o.book, b.chapter, b.verse from bible b inner join books o on o.id = b.[book id] " & _
                        "where b.id in (" & verses & ") " & _
                        "order by b.id")
            Dim book As String
            Dim startChapter As String
            Dim endChapter As String
            Dim startVerse As String
            Dim endVerse As String
            ' With no matching rows, the sub leaves before the clipboard is touched; Finally still
            ' closes the connection.
            If dr.Read() Then
                book = dr("book")
                startChapter = dr("chapter")
                startVerse = dr("verse")
                endChapter = startChapter
                endVerse = startVerse
                While dr.Read()
                    endChapter = dr("chapter")
                    endVerse = dr("verse")
                End While
                dr.Close()
            Else
                dr.Close()
                Exit Sub
            End If

            ' The text rows are ordered by book, chapter and verse, while the range above used id
            ' order.
            dr = SysDB.GetReader("select chapter, verse, scripture from bible " & _
                                 "where id in (" & verses & ") " & _
                        "order by [book id], chapter, verse")

            Dim CopyText As String = ""
            Select Case fmtCopy
                Case "Paragraph Format"
                    ' For the heading, John 3:16 alone gives "(John 3:16) ", 3:16 to 3:18 gives
                    ' "(John 3:16-18) ", and 3:16 to 4:2 gives "(John 3:16-4:2) ".
                    If startChapter = endChapter And startVerse = endVerse Then
                        CopyText = "(" & book & " " & startChapter & ":" & startVerse & ") "
                    ElseIf startChapter = endChapter Then
                        CopyText = "(" & book & " " & startChapter & ":" & startVerse & "-" & endVerse & ") "
                    Else
                        CopyText = "(" & book & " " & startChapter & ":" & startVerse & "-" & endChapter + ":" + endVerse & ") "
                    End If
                    ' With verse numbers on, the first verse gets no marker because the heading
                    ' already names it. Each later verse gets "(v) ", or "(c:v) " when its chapter
                    ' differs from the previous row's.
                    Dim FirstLoop As Boolean = True
                    Dim lastChapter As String = startChapter
                    While dr.Read()
                        If VerseNumbers.Checked Then
                            If FirstLoop Then
                                CopyText += dr("scripture").Trim() & " "
                            Else
                                If lastChapter <> dr("chapter").ToString() Then
                                    CopyText += "(" & dr("chapter") & ":" & dr("verse") & ") " & dr("scripture").Trim() & " "
                                Else
                                    CopyText += "(" & dr("verse") & ") " & dr("scripture").Trim() & " "
                                End If
                                lastChapter = dr("chapter").ToString()
                            End If
                        Else
                            CopyText += dr("scripture").Trim() & " "
                        End If
                        FirstLoop = False
                    End While
                    CopyText += m_vbCrLf
                Case "Reference Format"
                    While dr.Read()
                        ' One line per verse, with the reference before the text.
                        CopyText += "(" & book & " " & dr("chapter") & ":" & dr("verse") & ") " & dr("scripture").Trim & m_vbCrLf
                    End While
                Case "Separate Line"
                    Dim SeparateLine As String = ""
                    ' A value of "0", "1" or "2" gives one, two or three line breaks after each
                    ' verse. Any other value leaves SeparateLine empty, so the verses run
                    ' together.
                    Select Case Me.SepLineNum.Text
                        Case "0"
                            SeparateLine = m_vbCrLf
                        Case "1"
                            SeparateLine = m_vbCrLf & m_vbCrLf
                        Case "2"
                            SeparateLine = m_vbCrLf & m_vbCrLf & m_vbCrLf
                    End Select
                    While dr.Read()
                        ' The reference sits on its own line above the verse text.
                        CopyText += book & " " & dr("chapter") & ":" & dr("verse") & m_vbCrLf & dr("scripture").Trim() & SeparateLine
                    End While
                Case "Verse Reference"
                    While dr.Read()
                        ' The verse text comes first, then the reference in parentheses.
                        CopyText += dr("scripture").Trim() & " (" & book & " " & dr("chapter") & ":" & dr("verse") & ")" & m_vbCrLf
                    End While
            End Select
            dr.Close()

            Dim done As Integer = 0
            ' The clipboard can be held by another process, so setting it is tried up to ten
            ' times. The tenth failure is raised and shown, and nothing is reported as copied.
            Do While done < 10
                Try
                    ' The clipboard is emptied first, then the text is set.
                    Clipboard.SetDataObject(New DataObject())
                    ' Each m_vbCrLf becomes a line feed and then every line feed becomes vbCrLf,
                    ' so line ends are uniform. A final vbCrLf is appended, and True keeps the
                    ' data after the program exits.
                    Clipboard.SetDataObject(CopyText.Replace(m_vbCrLf, ControlChars.Lf).Replace(ControlChars.Lf, vbCrLf) & vbCrLf, True)
                    Exit Do
                Catch exCopyText As Exception
                    done += 1
                    If done = 10 Then Throw
                End Try
            Loop

            Label4.Text = "Copied!"
            Timer1.Enabled = True
            SysDB.CloseConnection()

        Catch ex As Exception
            Dim err As New ErrorForm(ex, "")
            err.ShowDialog()
        Finally
            If SysDB IsNot Nothing Then SysDB.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing, with no message, when the book, chapter or verse cannot be found or parsed.
    ''' </summary>
    Private Function TextToScripture(ByVal Reference As String) As DataAccess.Scripture
        Try
            Dim dtlSelectedVersion As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim SysDB As New SysDB(dtlSelectedVersion)
            Dim BookID As String = ""
            Dim Book As String
            Dim numbook As Integer = 0
            Dim Chapter As String
            Dim Verse As String
            Dim check As String
            Dim totalChapters As Integer = 0

            ' The reference is split on single spaces. The first token always starts the book
            ' name, and later tokens are added to it until one begins with a digit. From then on,
            ' all tokens are joined without spaces into check. "1 John 2:3" gives Book "1 John"
            ' and check "2:3". A double space makes an empty token, so Substring throws and the
            ' function returns Nothing.
            Dim arr() As String = Reference.Split(" ")

            '-- Find Book and BookID
            Book = arr(numbook)
            check = ""
            Dim Numbers As String = "0123456789"
            Dim passChapterAndVerse As Boolean = False
            Dim firstChar As Char
            If arr.GetLength(0) > 1 Then
                For i As Integer = 1 To UBound(arr)
                    firstChar = Convert.ToChar(arr(i).ToString.Substring(0, 1))
                    If passChapterAndVerse Then
                        check += arr(i)
                    Else
                        If Numbers.IndexOf(firstChar) = -1 Then
                            Book += " " & arr(i)
                        Else
                            check += arr(i)
                            passChapterAndVerse = True
                        End If
                    End If
                Next
            End If
            ' Periods are dropped, so "Gen." matches like "Gen".
            Book = Book.Replace(".", "")

            '-- Find chapter and verse
            If check = "" Then check = "1:1"
            Dim tmp() As String
            ' For a range, only its start is used. "3:16-18" yields chapter 3, verse 16. A start
            ' with no colon, such as "3-5", has no t(1), so the exception path returns Nothing.
            If check.IndexOf("-") >= 0 Then
                tmp = check.Split("- ".ToCharArray)
                Dim StartVerse As String = tmp(0)
                Dim EndVerse As String = tmp(1)

                Dim t() As String

                t = StartVerse.Split(" :".ToCharArray)
                Dim s_c As String = t(0)
                Dim s_v As String = t(1)

                t = EndVerse.Split(" :".ToCharArray)
                Dim e_c As String
                Dim e_v As String
                If UBound(t) > 0 Then
                    e_c = t(0)
                    e_v = t(1)
                Else
                    e_c = s_c
                    e_v = t(0)
                End If
                Chapter = s_c
                Verse = s_v

            Else
                ' "5" alone means chapter 5, verse 1, and "5:7" means chapter 5, verse 7. A
                ' reference with no digits at all was already set to "1:1".
                tmp = check.Split(": ".ToCharArray)
                If tmp.GetLength(0) = 1 Then
                    Chapter = tmp(0)
                    Verse = "1"
                Else
                    Chapter = tmp(0)
                    Verse = tmp(1)
                End If
            End If

            '-- Fix Book Name
            If Book.StartsWith("1") Or Book.StartsWith("2") Or Book.StartsWith("3") Then
                ' "1John" becomes "1 John" to match stored names. A book of just "1" makes
                ' Substring throw, so Nothing is returned.
                If Book.Substring(1, 1) <> " " Then
                    Book = Book.Insert(1, " ")
                End If
            End If

            ' Matching is by prefix, with quotes doubled, and only the first row returned is used.
            ' The row also supplies the stored book name and chapter count.
            Dim dr As OleDb.OleDbDataReader = SysDB.GetReader("select id, book, abbrev, chapters from books where book like '" & Book.Replace("'", "''") & "%'")
            If dr.Read Then
                BookID = dr("id").ToString
                Book = CStr(dr("book"))
                totalChapters = Convert.ToInt32(dr("chapters"))
            Else
                dr.Close()
                Return Nothing
            End If
            dr.Close()

            '-- get ChapterID and VerseID
            Dim VerseID As String
            Dim VerseText As String
            Dim TextTable As String = ""
            Dim TextField As String = ""
            Dim VerseField As String = "verse"


            ' Commentaries match the chapter and verse on [start verse], and Books match on
            ' paragraph. Any other LastRead value leaves TextTable empty, the query fails, and
            ' Nothing is returned.
            If settings.LastRead = "Bibles" Then
                TextTable = "bible"
                TextField = "scripture"
            ElseIf settings.LastRead = "Commentaries" Then
                TextTable = "commentary"
                TextField = "comments"
                VerseField = "[start verse]"
            ElseIf settings.LastRead = "Books" Then
                TextTable = "commentary"
                TextField = "comments"
                VerseField = "paragraph"
            End If

            Dim chapterNum As Integer
            Dim verseNum As Integer
            ' Non-numeric chapter or verse text returns Nothing before the second query runs.
            If Not Integer.TryParse(Chapter, chapterNum) OrElse Not Integer.TryParse(Verse, verseNum) Then
                Return Nothing
            End If

            dr = SysDB.GetReader("select * from " & TextTable & _
                                 " where [book id] = " & BookID & _
                                 " and chapter = " & chapterNum & _
                                 " and " & VerseField & " = " & verseNum)
            ' When no row matches the book, chapter and verse, the function returns Nothing.
            If dr.Read Then
                VerseID = dr("id").ToString
                VerseText = dr(TextField).ToString
            Else
                dr.Close()
                Return Nothing
            End If
            dr.Close()
            SysDB.CloseConnection()

            Return New DataAccess.Scripture(CInt(VerseID), CInt(BookID), Book, Chapter, Verse, VerseText, totalChapters)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Resolves the verse id from the book name, chapter and verse, using the same LastRead choice
    ''' as TextToScripture.
    ''' </summary>
    Private Sub ScrollToVerse(ByVal sc As DataAccess.Scripture)
        Dim dtlSelectedVersion As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
        Dim SysDB As New SysDB(dtlSelectedVersion)
        ScrollToVerse(SysDB.GetVerseID(sc.BookName, sc.Chapter, sc.Verse, settings.LastRead))
    End Sub
    Private Sub ScrollToVerse(ByVal VerseID As Integer)
        ' hlrange is replaced by this one id and passed on with special set to False.
        hlrange.Clear()
        hlrange.Add(VerseID)
        ScrollToVerse(hlrange, False)
    End Sub
    Private Sub ScrollToVerse(ByVal VerseID As Integer, ByVal special As Boolean)
        hlrange.Clear()
        hlrange.Add(VerseID)
        ScrollToVerse(hlrange, special)
    End Sub
    ''' <summary>
    ''' Listed control words and braces are removed by plain substring replacement, each word before
    ''' any shorter word that begins it, then spaces are collapsed and the result is trimmed.
    ''' </summary>
    Private Function RemoveRTF(ByVal text As String) As String
        Dim tr As New ArrayList
        Dim ret As String = text

        tr.Add("}")
        tr.Add("{")
        tr.Add("\*")
        tr.Add("\'B7")
        tr.Add("\b0")
        tr.Add("\b")
        tr.Add("\cf1")
        tr.Add("\f1")
        tr.Add("\fi-720")
        tr.Add("\fs16")
        tr.Add("\fs28")
        tr.Add("\fs36")
        tr.Add("\fs")
        tr.Add("\li720")
        tr.Add("\ri720")
        tr.Add("\page")
        tr.Add("\par")
        tr.Add("\pnf1")
        tr.Add("\pnindent0")
        tr.Add("\pnlvlblt")
        tr.Add("\pntext")
        tr.Add("\pntxtb")
        tr.Add("\pn")
        tr.Add("\qc")
        tr.Add("\qj")
        tr.Add("\super")
        tr.Add("\tab")
        Dim tmp As String
        For Each tmp In tr
            ret = ret.Replace(tmp, "")
        Next
        ' The loop repeats because one pass only halves a run of spaces; four spaces become two,
        ' then one.
        While ret.IndexOf("  ") >= 0
            ret = ret.Replace("  ", " ")
        End While

        Return ret.Trim
    End Function
    ''' <summary>
    ''' Each \'hh escape is replaced by Chr of its two hex digits, so "\'e9" becomes Chr(233). The
    ''' search restarts from the start of the string after each replacement. Bad hex digits, or
    ''' fewer than two characters after the escape, throw to the caller because there is no Catch
    ''' here.
    ''' </summary>
    Private Function RichTextFixup(ByVal rtf As String) As String
        Dim i As Integer
        Dim ret As String = ""

        ret = rtf
        i = ret.IndexOf("\'")
        While i >= 0
            ret = ret.Substring(0, i) & Chr(Convert.ToInt32(ret.Substring(i + 2, 2), &H10)) & ret.Substring(i + 4)
            i = ret.IndexOf("\'")
        End While

        Return ret
    End Function
End Class
