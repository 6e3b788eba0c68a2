' Builds rich text for a list of verse, commentary or book rows and loads it into a RichTextBoxEx,
' plus the compare pane when a compare version is set. Row IDs are read from the main database
' and, if one is set, from the compare database. They become one or two Scriptures lists, each of
' which is turned into an RTF document whose layout depends on the target control, the print flag
' and the chosen display format. Once the Rtf is assigned, a second pass marks numeric bracket
' tokens as links. A final pass paints stored highlights by selecting character ranges whose
' positions come from the Scriptures line offsets.
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Web
Imports Microsoft.Office.Interop
Imports Keyoti.RapidSpell
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports LordeLor.DataAccess

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

#Region " Methods "

    ''' <summary>
    ''' TextBlock is cleared and refilled for any control except tmpBibleText; for tmpBibleText a
    ''' new local list is built and TextBlock is only read in the highlight pass. SpecialComment
    ''' switches commentary queries to chapter notes, and SpecialPrint switches to print font and
    ''' print spacing.
    ''' </summary>
    Sub LoadBibleText(ByVal VerseList As ArrayList, ByVal control As RichTextBoxEx,
        ByVal ddx As DataDetail, ByRef TextBlock As Scriptures, ByVal SpecialComment As Boolean, ByVal DisplayFormat As String, ByVal SpecialPrint As Boolean)
        ' ReadError is moved forward at each stage so the outer catch can report the last
        ' checkpoint reached.
        Dim ReadError As String = ""
        Try
            Dim db As New SysDB(ddx)
            Dim highlighton As String = "", highlightoff As String = ""
            Dim noteUnderlineOn As String = "", noteUnderlineOff As String = ""
            Dim MainHeader As String = "", Header As String = ""
            Dim lastBookName As String = "", mychapter As String = "", chapter As String = ""
            Dim myverse As String = "", verse As String = ""
            Dim IsFirst As Boolean = True, SQLSelect As String = ""
            Dim GroupLine As Boolean = False, SpecialGroup As Boolean = True
            Dim VerseFull As String = ""
            Dim dbCompare As SysDB = Nothing, DDXCompare As DataDetail = Nothing
            Dim sclist As New ArrayList

            Dim VersionLine As String, cref_color As String, sscolors As String, sbcolors As String
            Dim FontSize As String, FontName As String, reader As OleDb.OleDbDataReader
            Dim HighList As ArrayList, rhl As DataAccess.Highlight
            Dim wjcolor As String, ssc As Scriptures
            Dim Scripture As DataAccess.Scripture
            Dim ScripText As String, ChapterVerse As String
            Dim HLColor As System.Drawing.Color

            Dim linkStart As Integer, linkEnd As Integer

            ReadError = "LoadBibleText(): 1"

            ' The compare database is opened only when a compare view name is set, and its detail
            ' object supplies the compare version name.
            If settings.CompareView <> "" Then
                dbCompare = New SysDB(settings.CompareView)
                DDXCompare = dbCompare.GetDDX
            End If

            ' Both panes stay suspended until all text is written, and every exit path, including
            ' the empty-list exit, ends both updates.
            control.BeginUpdate()
            CompareText.BeginUpdate()

            If VerseList.Count = 0 Then control.EndUpdate() : CompareText.EndUpdate() : db.CloseConnection() : Exit Sub

            ReadError = "LoadBibleText(): 2"

            ' Each string is one RTF color table entry: "\redR\greenG\blueB;".
            cref_color = "\red" + settings.ReferenceColor.R.ToString + "\green" + settings.ReferenceColor.G.ToString _
            + "\blue" + settings.ReferenceColor.B.ToString + ";"

            sscolors = "\red" + settings.FontColor.R.ToString + "\green" + settings.FontColor.G.ToString _
            + "\blue" + settings.FontColor.B.ToString + ";"

            sbcolors = "\red" + settings.WordsOfJesus.R.ToString + "\green" + settings.WordsOfJesus.G.ToString _
            + "\blue" + settings.WordsOfJesus.B.ToString + ";"

            ' RTF font size is in half-points, so a 12 point setting becomes "\fs24".
            If SpecialPrint Then
                FontSize = "\fs" + (settings.PrintFontSize * 2).ToString
                FontName = settings.PrintFontName
            Else
                FontSize = "\fs" + (settings.ScriptureSize * 2).ToString
                FontName = settings.ScriptureFont
            End If

            ReadError = "LoadBibleText(): 3"

            Dim verselistab As String = ""

            ' A leading "-" marks a group line and is stripped before the ID is used; every ID
            ' goes through CLng, so a non-numeric entry throws to the outer catch. For example,
            ' "5", "-7" gives "5,7" with GroupLine set.
            For Each verse_item As String In VerseList
                If verse_item.Substring(0, 1) = "-" Then GroupLine = True : verselistab = verselistab & "," & CLng(verse_item.Substring(1)).ToString Else verselistab = verselistab & "," & CLng(verse_item).ToString
            Next

            ' Removes the leading comma left by the loop; VerseList is known to be non-empty here.
            verselistab = verselistab.Substring(1)

            ReadError = "LoadBibleText(): 4"

            Dim bName As String

            ' Both choices expose the column as "book", so the reader code reads reader("book") in
            ' either case.
            If control Is tmpBibleText Then

                If AbbrBookNames.Checked Then
                    bName = "x.abbrev as book"
                Else
                    bName = "x.book"
                End If

            Else

                bName = "x.book"
                TextBlock.Clear() : CompareBlock.Clear()

            End If

            ReadError = "LoadBibleText(): 5"

            Dim showVersion As String = ""
            Dim showVersion2 As String = ""

            ' The version tag carries its own leading space, so it can be appended straight after
            ' a reference, as in "John 3:16 kjv".
            If settings.ShowVersion Then

                If settings.CopyVersionUpper = False Then
                    showVersion = " " & ddx.ShortName.ToLower()
                    If DDXCompare IsNot Nothing Then showVersion2 = " " & DDXCompare.ShortName.ToLower
                Else
                    showVersion = " " & ddx.ShortName.ToUpper()
                    If DDXCompare IsNot Nothing Then showVersion2 = " " & DDXCompare.ShortName.ToUpper
                End If

            End If

            ' Uses the non-short-circuit And; if the main version is the default, both the main
            ' and compare tags are blanked.
            If settings.IgnoreDefault And ddx.ShortName = settings.DefaultVersion Then
                showVersion = "" : showVersion2 = ""
            End If

            ReadError = "LoadBibleText(): 6"

            ' Only the main list exists for tmpBibleText, so compareScriptures stays Nothing and
            ' the compare branches below are skipped.
            Dim mainScriptures As Scriptures, compareScriptures As Scriptures

            If control Is tmpBibleText Then
                mainScriptures = New Scriptures(DataAccess.Format.text)
                compareScriptures = Nothing
            Else
                mainScriptures = TextBlock
                compareScriptures = CompareBlock
            End If

            ' Each query aliases its columns to the same names (id, bookid, totalchapters, book,
            ' chapter, verse, everse, scripture), so one reader loop serves all three sources.
            ' Chapter notes report verse 0, which the display code later shows as "(Chapter
            ' Notes)".
            Select Case settings.LastRead
                Case "Bibles"
                    SQLSelect = "select b.id, x.id as bookid, x.chapters as totalchapters, " & bName & ", b.chapter, b.verse, 0 as everse, b.scripture from (" _
                    & "bible b inner join books as x on x.id = b.[book id])" _
                    & " where b.id in(" & verselistab & ") order by b.[book id], b.chapter, b.verse"

                Case "Commentaries"
                    SpecialGroup = False
                    ' A group line or the special comment flag reads whole-chapter notes ordered
                    ' by chapter; otherwise commentary rows are read with their start and end
                    ' verse.
                    If GroupLine Or SpecialComment Then
                        SQLSelect = "select b.id, x.id as bookid, x.chapters as totalchapters, " & bName & ", b." _
                        & "chapter, 0 as verse, 0 as everse, b.comments as scripture from " _
                        & "(" & "[chapter notes]" & " b inner join books as x on x.id = b.[book id])" & " where b.id in(" _
                        & verselistab & ") order by b.[book id], b.chapter"
                    Else
                        SQLSelect = "select b.id, x.id as bookid, x.chapters as totalchapters, " & bName & ", b." _
                        & "chapter, b.[start verse] as verse, b.[end verse] as everse, b.comments as scripture from " _
                        & "(" & "commentary b inner join books as x on x.id = b.[book id])" & " where b.id in(" _
                        & verselistab & ") order by b.[book id], b.chapter, b.[start verse]"
                    End If

                Case "Books"
                    SpecialGroup = False
                    ' Book rows use the paragraph number in the verse position.
                    SQLSelect = "select b.id, x.id as bookid, x.chapters as totalchapters, " & bName & ", b.chapter, b.paragraph as verse, 0 as everse, b.comments as scripture from " _
                    & "(" & "commentary b inner join books as x on x.id = b.[book id])" & " where b.id in(" _
                    & verselistab & ") order by b.[book id], b.chapter, b.paragraph"
            End Select

            ReadError = "LoadBibleText(): 7"

            ' A row that fails to become a Scripture shows an error dialog and the loop carries on
            ' with the next row, so one bad row does not stop the load.
            reader = db.GetReader(SQLSelect)

            While reader.Read

                Try
                    mainScriptures.Add(New DataAccess.Scripture(db.ShowReference, CInt(reader("id")), CInt(reader("bookid")), reader("book"), reader("chapter"), reader("verse"), reader("scripture"), Convert.ToInt32(reader("totalchapters"))))

                Catch ex As Exception
                    Dim ef As New ErrorForm(ex, "LoadBibleText::tmpsc.Add()")
                    ef.ShowDialog()
                End Try

            End While

            reader.Close() : mainScriptures.TextName = ddx.ShortName.ToUpper
            sclist.Add(mainScriptures)

            ReadError = "LoadBibleText(): 8"

            ' The same SQL and IDs are run against the compare database, so the compare list holds
            ' the matching rows of the other version.
            If settings.CompareView <> "" And control IsNot tmpBibleText Then

                reader = dbCompare.GetReader(SQLSelect)

                While reader.Read

                    Try
                        compareScriptures.Add(New DataAccess.Scripture(db.ShowReference, CInt(reader("id")), CInt(reader("bookid")), reader("book"), reader("chapter"), reader("verse"), reader("scripture"), Convert.ToInt32(reader("totalchapters"))))

                    Catch ex As Exception
                        Dim ef As New ErrorForm(ex, "LoadBibleText::tmpscC.Add()")
                        ef.ShowDialog()
                    End Try

                End While

                reader.Close() : compareScriptures.TextName = DDXCompare.ShortName.ToUpper : sclist.Add(compareScriptures)

            End If

            ReadError = "LoadBibleText(): 9"

            ' sclist holds the main list first, then the compare list if there is one, so each
            ' pass handles the main pane before the compare pane.
            For Each ssc In sclist

                Dim tmpcontrol As RichTextBoxEx

                ' The compare version's list is written to CompareText.
                If ssc Is compareScriptures Then
                    tmpcontrol = CompareText
                Else
                    tmpcontrol = control
                End If

                ' f1 is the Symbol font, used by the bullet below. Color indexes as built: 1 is
                ' the reference color, 2 is the font color, 4 is the green entry, 6 to 9 and 13
                ' are the highlight colors, and 11 is the words-of-Jesus color.
                VersionLine = "{\rtf1\ansi{\fonttbl{\f0\fnil\fcharset0 " & FontName & ";" _
                & "}{\f1\fnil\fcharset2 Symbol;}}{\colortbl ;" _
                & cref_color & sscolors _
                & ";\red0\green128\blue0;\red255\green255\blue255;" _
                & "\red255\green255\blue0;\red204\green255\blue153;" _
                & "\red255\green189\blue227;\red203\green255\blue255;" _
                & "\red0\green0\blue0;" & sbcolors & ";\red238\green232\blue170;" & "}"

                For Each Scripture In ssc

                    lastBookName = Scripture.BookName

                    ' IsFirst is True only for the first scripture, so mychapter and myverse keep
                    ' the start of the run for the paragraph reference.
                    If IsFirst Then

                        mychapter = Scripture.Chapter
                        myverse = Scripture.Verse
                    End If

                    ' The note key joins book, chapter, "_" and verse, for example "Genesis1_1".
                    ' Commentary and book sources never get the underline because SpecialGroup is
                    ' False for them.
                    If HasNote(Scripture.BookName + Scripture.Chapter + "_" & Scripture.Verse) And settings.NoteIndicator And SpecialGroup Then
                        noteUnderlineOn = "\ul"
                        noteUnderlineOff = "\ul0"
                    Else
                        noteUnderlineOn = ""
                        noteUnderlineOff = ""
                    End If

                    ' A verse in hlrange gets a reference-colored background (\highlight1) with
                    ' green text (\cf4). This applies only outside tmpBibleText, and only for
                    ' Bible sources.
                    If hlrange.Contains(Scripture.ID) And (Not tmpcontrol Is tmpBibleText) And SpecialGroup Then
                        highlighton = "\highlight1\cf4"
                        highlightoff = "\highlight0 "
                        wjcolor = "\cf2"
                    Else
                        highlighton = "\cf1"
                        highlightoff = ""
                        wjcolor = "\cf2"
                    End If

                    ScripText = Scripture.ScriptureText

                    If tmpcontrol IsNot tmpBibleText Then

                        ReadError = "LoadBibleText(): 10"
                        VerseFull = ""

                        ' The highlight database is created on first use and then kept for later
                        ' calls and for the highlight pass below.
                        If dbh Is Nothing Then
                            If settings.EnableConvergence Then
                                dbh = New DataAccess.HighlightDB(settings.ConvergeFolder)
                            Else
                                dbh = New DataAccess.HighlightDB()
                            End If
                        End If

                        ' A verse reported by HasPCR is emitted as a bulleted paragraph: \'B7 in
                        ' the Symbol font with a 120 twip hanging indent.
                        If Scripture IsNot Nothing AndAlso dbh.HasPCR(Scripture) Then
                            VerseFull = "{\*\pn\pnlvlblt\pnf1\pnindent0{\pntxtb\'B7}}\fi-120\li120"
                        End If

                        ' Verse "0" comes from chapter-note rows, so the reference reads "Book 3
                        ' (Chapter Notes)" rather than "Book 3:0".
                        ChapterVerse = " (Chapter Notes)"
                        If Scripture.Verse <> "0" Then ChapterVerse = ":" & Scripture.Verse

                        ' text puts the bold reference inline before the verse, lines puts it on
                        ' its own line, and spaced also adds a blank line after the verse. Line
                        ' breaks inside the text become RTF \par in all three.
                        Select Case DispText.FormatStyle
                            Case DataAccess.Format.text
                                Header = highlighton & "\b1" & FontSize & noteUnderlineOn & " " & Scripture.BookName & " " & Scripture.Chapter & ChapterVerse _
                                & "\b0" & noteUnderlineOff & " " & highlightoff & " "
                                highlightoff = ""

                                MainHeader = FontSize & wjcolor & " " & ScripText.Replace(m_vbCrLf, "\par" & m_vbCrLf) & highlightoff & "\par\pard" & m_vbCrLf
                            Case DataAccess.Format.lines
                                Header = highlighton & "\b1" & FontSize & noteUnderlineOn & " " & Scripture.BookName & " " & Scripture.Chapter & ChapterVerse _
                                & "\b0" & noteUnderlineOff & " " & highlightoff & " \par\pard" & m_vbCrLf
                                highlightoff = ""

                                MainHeader = FontSize & wjcolor & " " & ScripText.Replace(m_vbCrLf, "\par" & m_vbCrLf) & highlightoff & "\par\pard" & m_vbCrLf
                            Case DataAccess.Format.spaced
                                Header = highlighton & "\b1" & FontSize & noteUnderlineOn & " " & Scripture.BookName & " " & Scripture.Chapter & ChapterVerse _
                                & "\b0" & noteUnderlineOff & " " & highlightoff & " \par\pard" & m_vbCrLf
                                highlightoff = ""

                                MainHeader = FontSize & wjcolor & " " & ScripText.Replace(m_vbCrLf, "\par" & m_vbCrLf) & highlightoff & "\par" & m_vbCrLf & "\par\pard" & m_vbCrLf
                        End Select

                        ' Commentary and book sources drop the reference header and emit only the
                        ' text.
                        If Not SpecialGroup Then Header = ""

                        VersionLine = VersionLine & VerseFull & Header & MainHeader & vbCrLf

                    Else

                        ' Strips bracketed digit runs such as "[12]" (and "[]") from copied text.
                        Dim expression As Regex = New Regex("\[[0-9]*\]")

                        ScripText = expression.Replace(ScripText, "")

                        ' The print layout always puts the reference and version on their own bold
                        ' line, then the verse.
                        If SpecialPrint Then
                            ReadError = "LoadBibleText(): 11"

                            Header = highlighton & "\b1" & FontSize & noteUnderlineOn & " " _
                            & Scripture.BookName & " " & Scripture.Chapter & ":" _
                            & Scripture.Verse & showVersion _
                            & "\b0" & noteUnderlineOff & highlightoff & "\par" & m_vbCrLf

                            highlightoff = ""

                            MainHeader = wjcolor & FontSize & ScripText & highlightoff

                            ' The setting is the number of blank lines after each verse: "0" gives
                            ' one \par and "2" gives three. Any other value adds no break.
                            Select Case settings.PrintSepLines
                                Case "0"
                                    MainHeader = MainHeader & "\par" & m_vbCrLf
                                Case "1"
                                    MainHeader = MainHeader & "\par\par" & m_vbCrLf
                                Case "2"
                                    MainHeader = MainHeader & "\par\par\par" & m_vbCrLf
                            End Select

                            VersionLine = VersionLine & Header & MainHeader
                        Else
                            ReadError = "LoadBibleText(): 12"

                            Select Case DisplayFormat
                                ' The verses are joined into one running paragraph. The reference
                                ' is built once after the loop from the first and last chapter and
                                ' verse.
                                Case "Paragraph Format"
                                    highlightoff = ""
                                    ' IsFirst is already False from the second verse on, so the
                                    ' first verse never gets a "(n)" number. Text builds up in
                                    ' MainHeader, and the single reference is added after the
                                    ' loop.
                                    If VerseNumbers.Checked And Not IsFirst Then
                                        MainHeader = MainHeader & FontSize & wjcolor & " (" & Scripture.Verse & ") " _
                                             & ScripText & highlightoff & " "
                                    Else
                                        MainHeader = MainHeader & FontSize & wjcolor & ScripText & highlightoff & " "
                                    End If

                                ' Each verse starts with a bold "(Book c:v tag)" followed by its
                                ' text, one verse per paragraph.
                                Case "Reference Format"
                                    Header = highlighton & "\b1" & FontSize & noteUnderlineOn & " (" _
                                & Scripture.BookName & " " & Scripture.Chapter & ":" & Scripture.Verse & showVersion & ")\b0" & noteUnderlineOff & "  " & highlightoff

                                    highlightoff = ""
                                    MainHeader = FontSize & wjcolor & ScripText & highlightoff

                                    VersionLine = VersionLine & Header & MainHeader & "\par" & m_vbCrLf

                                ' Same layout as the print path, but the blank-line count comes
                                ' from the SepLineNum control.
                                Case "Separate Line"
                                    Header = highlighton & "\b1" & FontSize & noteUnderlineOn & " " & Scripture.BookName & " " _
                                & Scripture.Chapter & ":" & Scripture.Verse & showVersion & "\b0" & noteUnderlineOff & highlightoff & "\par" & m_vbCrLf

                                    highlightoff = ""
                                    MainHeader = FontSize & wjcolor & ScripText & highlightoff

                                    Select Case SepLineNum.Text
                                        Case "0"
                                            MainHeader = MainHeader & "\par" & m_vbCrLf
                                        Case "1"
                                            MainHeader = MainHeader & "\par\par" & m_vbCrLf
                                        Case "2"
                                            MainHeader = MainHeader & "\par\par\par" & m_vbCrLf
                                    End Select

                                    VersionLine = VersionLine & Header & MainHeader

                                ' The text comes first and the bold reference in parentheses
                                ' follows on the same line.
                                Case "Verse Reference"
                                    Header = highlighton & "\b1" & FontSize & noteUnderlineOn & " (" & Scripture.BookName & " " _
                                & Scripture.Chapter & ":" & Scripture.Verse & showVersion _
                                & ")\b0" & noteUnderlineOff & highlightoff

                                    highlightoff = ""
                                    MainHeader = FontSize & wjcolor & ScripText & highlightoff

                                    VersionLine = VersionLine & MainHeader & " " & Header & "\par" & m_vbCrLf
                            End Select

                            ' Only the accumulated Paragraph Format text is read again after the
                            ' loop, so that is where this cleanup shows up.
                            If settings.LastRead = "Bibles" Then MainHeader = RemoveBrackets(MainHeader)
                        End If

                    End If

                    ' chapter and verse always end up holding the last scripture processed, which
                    ' closes the range in the paragraph reference.
                    chapter = Scripture.Chapter
                    verse = Scripture.Verse

                    IsFirst = False

                Next

                reader.Close()
                db.CloseConnection()

                ReadError = "LoadBibleText(): 13"

                ' The paragraph reference uses lastBookName, the book of the last row, together
                ' with the highlight and underline state left by that row.
                If tmpcontrol Is tmpBibleText And DisplayFormat = "Paragraph Format" Then

                    Dim ParaFirst As String = ""
                    Dim ParaLast As String = ""
                    Dim ParaBoth As String = ""

                    ' With "John", 3:16 to 3:18 and tag kjv: All gives "(John 3:16-18 kjv)",
                    ' Version gives "John 3:16-18 (kjv)", and Reference gives "(John 3:16-18)
                    ' kjv".
                    Select Case settings.ParenthesisUse
                        Case "All"
                            ParaFirst = "(" : ParaLast = ")"
                        Case "Version"
                            If settings.ShowVersion And showVersion <> "" Then showVersion = " (" & showVersion.Trim & ")"
                        Case "Reference"
                            ParaFirst = "(" : ParaBoth = ")"
                    End Select

                    ' The chapters are compared as strings. The same verse gives "3:16", the same
                    ' chapter gives "3:16-18", and a run across chapters gives "3:36-4:2".
                    If mychapter = chapter Then
                        If myverse = verse Then
                            Header = highlighton & "\b1" & noteUnderlineOn & FontSize & " " & ParaFirst & lastBookName & " " _
                            & mychapter & ":" & myverse & ParaBoth & showVersion & ParaLast & "\b0" & noteUnderlineOff & "  " & highlightoff
                        Else
                            Header = highlighton & "\b1" & noteUnderlineOn & FontSize & " " & ParaFirst & lastBookName & " " _
                            & mychapter & ":" & myverse & "-" & verse & ParaBoth & showVersion & ParaLast & "\b0" & noteUnderlineOff & "  " & highlightoff
                        End If
                    Else
                        Header = highlighton & "\b1" & noteUnderlineOn & FontSize & " " & ParaFirst & lastBookName & " " _
                            & mychapter & ":" & myverse & "-" & chapter & ":" & verse & ParaBoth & showVersion & ParaLast & "\b0" & noteUnderlineOff & "  " & highlightoff

                    End If

                    ' The reference goes after the text, on its own line above it, or by default
                    ' in front of it on the same line.
                    If ParaRefAtEnd.Checked Then
                        VersionLine = VersionLine & MainHeader & " " & Header
                    ElseIf ParaRefAbove.Checked Then
                        VersionLine = VersionLine & Header & "\par" & m_vbCrLf & MainHeader
                    Else
                        VersionLine = VersionLine & Header & " " & MainHeader
                    End If
                End If

                ' Closes the group opened by "{\rtf1"; the control parses the whole document in
                ' this one assignment.
                tmpcontrol.Rtf = VersionLine & "}"


                ReadError = "LoadBibleText(): 14"

                ' Scans the control's plain text for "[...]" spans. Only spans that parse as Int32
                ' become links, for example "[12]" at offset 40 selects 40 for 4 characters.
                ' Non-numeric spans throw and are skipped by the empty catch.
                If settings.LastRead = "Books" Or settings.LastRead = "Bibles" Then
                    linkStart = tmpcontrol.Text.IndexOf("["c)
                    While linkStart >= 0
                        linkEnd = tmpcontrol.Text.IndexOf("]"c, linkStart + 1)
                        If linkEnd >= 0 Then
                            Dim value As String
                            Dim linkvalue As Integer
                            Try
                                value = tmpcontrol.Text.Substring(linkStart + 1, linkEnd - linkStart - 1)
                                linkvalue = Convert.ToInt32(value)
                                tmpcontrol.Select(linkStart, linkEnd - linkStart + 1)
                                tmpcontrol.SetSelectionLink(True)
                            Catch ex As Exception

                            End Try
                            ' The next search starts at the closing bracket, so spans are found
                            ' left to right without overlap; a "[" with no later "]" ends the
                            ' scan.
                            If linkEnd >= 0 Then
                                linkStart = tmpcontrol.Text.IndexOf("["c, linkEnd)
                            Else
                                linkStart = -1
                            End If
                        Else
                            linkStart = -1
                        End If
                    End While
                    tmpcontrol.Select(0, 0)
                End If

            Next

            control.EndUpdate() : control.Refresh()

            ReadError = "LoadBibleText(): 15"

            CompareText.EndUpdate() : CompareText.Refresh()

            ReadError = "LoadBibleText(): 16"

            ' The highlight pass runs after the text is laid out, because it selects character
            ' offsets in the final control text.
            For Each ssc In sclist

                Dim ThisDDX As DataDetail
                Dim tmpcontrol As RichTextBoxEx

                If ssc Is compareScriptures Then
                    tmpcontrol = CompareText
                    ThisDDX = DDXCompare
                Else
                    tmpcontrol = control
                    ThisDDX = ddx
                End If

                ReadError = "LoadBibleText(): 17"

                ' also load highlights start

                If dbh Is Nothing Then
                    If settings.EnableConvergence Then
                        dbh = New DataAccess.HighlightDB(settings.ConvergeFolder)
                    Else
                        dbh = New DataAccess.HighlightDB()
                    End If
                End If

                Dim scripturecnt As Integer = 0

                For Each Scripture In ssc

                    scripturecnt += 1

                    ' Highlights are stored per version, so the version is set before each lookup,
                    ' using the compare version for the compare list.
                    dbh.SetVersion = ThisDDX.ShortName

                    HighList = dbh.GetHighlights(Scripture.ID)

                    If HighList.Count > 0 Then

                        For Each rhl In (HighList)

                            ' Each name maps to the same RGB as its color table entry. A name not
                            ' listed leaves HLColor at its previous value.
                            Select Case rhl.HighlightColor

                                Case "Yellow"
                                    HLColor = System.Drawing.Color.FromArgb(255, 255, 0)  ' FFFF00
                                Case "Green"
                                    HLColor = System.Drawing.Color.FromArgb(204, 255, 153) ' CCFF99
                                Case "Pink"
                                    HLColor = System.Drawing.Color.FromArgb(255, 189, 227) ' FFBDE3
                                Case "Blue"
                                    HLColor = System.Drawing.Color.FromArgb(203, 255, 255) ' CBFFFF
                                Case "Tan"
                                    HLColor = System.Drawing.Color.FromArgb(238, 232, 170) ' EEE8AA

                            End Select

                            Dim CharHL As Integer

                            ' Commentary offsets start at 0. Otherwise GetBeginOfLineP takes the
                            ' 1-based row count and returns where that row's line starts.
                            If settings.LastRead = "Commentaries" Then
                                CharHL = 0
                            Else
                                CharHL = If(ssc Is compareScriptures, compareScriptures, TextBlock).GetBeginOfLineP(scripturecnt)
                            End If

                            ' Skips the reference text and one separator character, so stored
                            ' offsets count from the start of the verse text.
                            If Scripture.ShowReference = True Then
                                CharHL = CharHL + Scripture.GetReference.Length + 1
                            End If

                            ' For example, a line starting at 120 with a 9-character reference and
                            ' non-text format gives 131; a stored range of 4 to 10 then selects 6
                            ' characters from 135.
                            If TextBlock.FormatStyle <> DataAccess.Format.text Then CharHL = CharHL + 1

                            ' Each range is painted on its own and the selection is reset to 0
                            ' afterwards, so the caret does not stay on the last highlight.
                            tmpcontrol.Select(CharHL + rhl.HighlightStart, rhl.HighlightEnd - rhl.HighlightStart)
                            tmpcontrol.SelectionBackColor = HLColor
                            tmpcontrol.SelectionColor = Color.Black
                            tmpcontrol.Select(0, 0)

                        Next

                    End If
                Next
            Next

            ' also load highlights end
            ReadError = "LoadBibleText(): 18"

            ' lastBookName holds the book of the last scripture read.
            If control Is BibleText Then
                ' Only the main Bible pane updates its caption, using the book of the last row
                ' read.
                BibleDescription.Text = lastBookName + " (" + ddx.ShortName + ")"
            End If

            ReadError = "LoadBibleText(): 19"

            ' The compare caption uses the same book with the compare version name.
            If settings.CompareView <> "" Then
                CompareDescription.Text = lastBookName + " (" + DDXCompare.ShortName + ")"
            End If


        Catch ex As Exception
            ' ReadError names the last checkpoint passed, which locates the failing stage because
            ' the inner row errors are reported separately.
            Dim ef As New ErrorForm(ex, ReadError)
            ef.ShowDialog()
        End Try

    End Sub

#End Region

End Class
