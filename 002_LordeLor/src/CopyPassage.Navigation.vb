' Moves the form's reading pane, tree and reference box to a passage chosen either by database row
' ids or by a "bookid:chapter[:row]" tag. LoadBibleText(String) turns a tag into row ids for the
' current reading mode and hands them, through a chain of overloads, to the overload that takes a
' DataDetail. ScrollToVerse reads rows by id, writes a reference such as "Book 3:16-18" into
' CopyBox, selects the matching tree node through SelectTreeNode, highlights search words and
' scrolls BibleText to the passage. settings.LastRead ("Bibles", "Commentaries" or "Books") picks
' the tables and the tree layout at every step, and the version comes from
' BibleVersion.SelectedItem unless one is passed in. Errors are mostly shown through ErrorForm,
' with CurrentFunction naming the last step reached.
Imports DataAccess
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

#Region " Scroll To Verse "


    ''' <summary>
    ''' Reads the rows whose ids are in VerseList, shows their reference in CopyBox and brings the
    ''' passage into view. When special is True in "Commentaries" mode, rows come from Chapter Notes
    ''' instead of commentary entries.
    ''' </summary>
    Private Sub ScrollToVerse(ByVal VerseList As ArrayList, ByVal special As Boolean)
        ' CurrentFunction is reset before each stage, so the ErrorForm reports the last stage that
        ' was reached.
        Dim CurrentFunction As String = ""
        Dim sysData As SysDB = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            Dim bookid As Integer
            Dim BookName As String
            Dim oldChap As String
            Dim newChap As String
            Dim oldVerse As String
            Dim newVerse As String
            Dim ddx As DataDetail

            ddx = BibleVersion.SelectedItem
            sysData = New SysDB(ddx)

            BookName = ""
            oldChap = ""
            ' newChap and newVerse start at "1" and are replaced only by rows that are read.
            newChap = "1"
            oldVerse = ""
            newVerse = "1"
            Dim IsFirst As Boolean = True
            Dim startVerse As String = ""
            CurrentFunction = "ScrollToVerse(): 1"

            ' This exit is inside the Try, so the Finally block still runs and closes the
            ' connection opened just above.
            If VerseList.Count = 0 Or print_override = True Then Exit Sub

            Dim currentList As String = ""
            ' Each entry goes through CLng, so only numbers reach the IN list, and a non-numeric
            ' entry raises into the error dialog. For example {"12","15"} builds ",12,15", and the
            ' Substring below trims it to "12,15".
            For Each v As String In VerseList
                currentList &= "," & CLng(v)
            Next
            If currentList <> "" Then
                CurrentFunction = "ScrollToVerse(): 2"
                currentList = currentList.Substring(1)
                ' Every query aliases its columns to id, bid, book, chapter, verse and scripture,
                ' so the loop reads all modes alike. Chapter Notes have no verse column, so verse
                ' is 0. The ascending sort makes the first row the start of the range and the last
                ' row its end.
                Select Case settings.LastRead
                    Case "Bibles"
                        dr = sysData.GetReader("select b.id, o.id as bid, o.book, b.chapter, b.verse, b.scripture from bible b inner join books o on o.id = b.[book id] where b.id in (" & currentList & ") order by b.[book id], b.chapter, b.verse")
                    Case "Commentaries"
                        If special = True Then
                            dr = sysData.GetReader("select b.id, o.id as bid, o.book, b.chapter, 0 as verse, b.comments as scripture from [Chapter Notes] b inner join books o on o.id = b.[book id] where b.id in (" & currentList & ") order by b.[book id], b.chapter")
                        Else
                            dr = sysData.GetReader("select b.id, o.id as bid, o.book, b.chapter, b.[start verse] as verse, b.comments as scripture from commentary b inner join books o on o.id = b.[book id] where b.id in (" & currentList & ") order by b.[book id], b.chapter, b.[start verse]")
                        End If
                    Case "Books"
                        dr = sysData.GetReader("select b.id, o.id as bid, o.book, b.chapter, b.paragraph as verse, b.comments as scripture from commentary b inner join books o on o.id = b.[book id] where b.id in (" & currentList & ") order by b.[book id], b.chapter, b.paragraph")
                End Select
                CurrentFunction = "ScrollToVerse(): 3"
                ' Only the first row supplies the book, the start chapter and verse, and the
                ' search text. Every row overwrites newChap and newVerse, so they end up holding
                ' the last row's values.
                While dr.Read
                    If IsFirst = True Then
                        ' The stored text is wrapped in an RTF header and rendered by a
                        ' RichTextBoxEx, so that its plain Text can be searched for in BibleText.
                        Dim t As New RichTextBoxEx
                        Select Case settings.LastRead
                            Case "Bibles"
                                bookid = CType(dr("bid"), Integer)
                                BookName = CType(dr("book"), String)
                                oldChap = CType(dr("chapter"), String)
                                oldVerse = CType(dr("verse"), String)
                                t.Rtf = "{\rtf1\ansi " & dr("scripture") & "}"
                                t.Rtf = RichTextFixup(t.Rtf)
                                If startVerse <> "" Then
                                    startVerse = t.Text.Trim.Substring(0, 36)
                                End If
                            Case "Books", "Commentaries"
                                bookid = CType(dr("bid"), Integer)
                                BookName = CType(dr("book"), String)
                                oldChap = CType(dr("chapter"), String)
                                oldVerse = CType(dr("verse"), String)
                                t.Rtf = "{\rtf1\ansi " & dr("scripture") & "}"
                                t.Rtf = RichTextFixup(t.Rtf)
                                ' The first 256 characters of the entry's plain text become the
                                ' key that is searched for when scrolling.
                                startVerse = Strings.Left(t.Text.Trim, 256)
                        End Select
                    End If
                    newChap = CType(dr("chapter"), String)
                    newVerse = CType(dr("verse"), String)
                    IsFirst = False
                End While
            End If
            CurrentFunction = "ScrollToVerse(): 4"
            ' A first row at 3:16 and a last row at 3:18 give "Book 3:16-18"; 3:16 to 4:2 gives
            ' "Book 3:16-4:2"; a single row gives "Book 3:16". If no row was read, oldChap stays
            ' "", and CInt in the next call raises into the error dialog.
            If oldChap = newChap Then
                If oldVerse = newVerse Then
                    CopyBox.Text = BookName & " " & oldChap & ":" & oldVerse
                Else
                    CopyBox.Text = BookName & " " & oldChap & ":" & oldVerse & "-" & newVerse
                End If
            Else
                CopyBox.Text = BookName & " " & oldChap & ":" & oldVerse & "-" & newChap & ":" & newVerse
            End If

            'Select Books, Commentaries, Bible Chapters in list and display text entries in window
            SelectTreeNode(bookid, CInt(oldChap), CInt(oldVerse))

            CurrentFunction = "ScrollToVerse(): 5"


            ' In Bibles mode the search key becomes the reference text itself, for example "Book
            ' 3:16", which is then looked up in the pane.
            Select Case settings.LastRead
                Case "Bibles"
                    startVerse = BookName & " " & oldChap & ":" & oldVerse
            End Select

            CurrentFunction = "ScrollToVerse(): 6"
            ' BeginUpdate is matched by EndUpdate both below and in the Catch, so an error partway
            ' through does not leave the pane's updates suspended.
            BibleText.BeginUpdate()
            BibleText.Focus()
            SearchResults.Focus()
            ' _dohighlight is cleared after one pass, so highlighting happens only on the first
            ' scroll after it is set. SearchType index 0 highlights the whole phrase; any other
            ' index highlights each space-separated word separately.
            If _dohighlight Then
                If SearchType.SelectedIndex = 0 Then
                    HighlightKeywords(settings.SearchPhrase.Trim)
                Else
                    Dim myArray() As String = settings.SearchPhrase.Split(" ")
                    For Each v As String In myArray
                        If v.Trim <> "" Then
                            HighlightKeywords(v.Trim)
                        End If
                    Next
                End If
                _dohighlight = False
            End If
            If settings.ScrollToTop = True Then
                CurrentFunction = "ScrollToVerse(): 7"
                ' The found passage's line, less LineScroll, becomes the top line: the caret goes to
                ' the end and then back to that line, so the pane scrolls it to the top.
                BibleText.Select(BibleText.TextLength, 0) : BibleText.ScrollToCaret()
                BibleText.Select(BibleText.GetFirstCharIndexFromLine(Math.Max(0, BibleText.GetLineFromCharIndex(BibleText.Find(startVerse, RichTextBoxFinds.NoHighlight)) - (settings.LineScroll))), 0)
                BibleText.ScrollToCaret()
            Else
                CurrentFunction = "ScrollToVerse(): 8"
                ' Without ScrollToTop, the caret is placed at the start of the passage and
                ' ScrollToCaret only brings it into view, wherever it lands.
                BibleText.Select(BibleText.Find(startVerse, RichTextBoxFinds.NoHighlight), 0)
                BibleText.ScrollToCaret()
            End If
            BibleText.EndUpdate()
            BibleText.Refresh()

        Catch ex As Exception
            BibleText.EndUpdate()
            Dim ef As New ErrorForm(ex, CurrentFunction)
            ef.ShowDialog()
        Finally
            ' The reader and connection are closed on every path, including the early exit and the
            ' error path.
            If dr IsNot Nothing Then dr.Close()
            If sysData IsNot Nothing Then sysData.CloseConnection()
        End Try
    End Sub

#End Region

#Region " Select Tree Node For Display "

    ''' <summary>
    ''' The row field is fixed at "0". In Commentaries mode that selects the book node's first
    ''' child.
    ''' </summary>
    Private Sub SelectTreeNode(ByVal bookid As Integer, ByVal chapter As Integer)
        'Comparing TreeNode Tags for the return.
        SelectTreeNode(bookid & ":" & chapter & ":" & "0")
    End Sub

    Private Sub SelectTreeNode(ByVal bookid As Integer, ByVal chapter As Integer, ByVal verse As Integer)
        'Comparing TreeNode Tags for the return.
        SelectTreeNode(bookid & ":" & chapter & ":" & verse)
    End Sub

    ''' <summary>
    ''' Selects and expands the tree node for a tag. The index arithmetic differs for each mode's
    ''' tree layout, and CurrentFunction records each index just before it is used, so an
    ''' out-of-range node shows up in the error dialog.
    ''' </summary>
    Private Sub SelectTreeNode(ByVal nodetag As String)
        Dim CurrentFunction As String = ""
        Try
            If nodetag IsNot Nothing Then
                Dim t As Array
                Dim bookid As Integer
                Dim chapter As String
                Dim s As Integer
                Dim rowNumb As Integer
                Dim childIndex As Integer
                Dim rowID As String
                Dim tn As TreeNode
                Dim cn As String

                t = nodetag.Split(":")
                bookid = Convert.ToInt32(t(0))
                chapter = t(1)
                rowID = ""
                cn = ""
                ' A two-field tag leaves rowID empty, which in Commentaries mode means the child
                ' search below is used.
                If t.GetLength(0) > 2 Then
                    rowID = t(2)
                End If
                Select Case settings.LastRead
                    Case "Bibles"
                        ' In Bibles mode the root index is the bookid itself and the chapter node
                        ' is chapter minus one. For example "43:3:16" selects Nodes(43).Nodes(2);
                        ' the verse field is not used.
                        rowNumb = bookid
                        CurrentFunction = nodetag & " -- Node (Bible):" & rowNumb & ":" & BibleVersion.Text
                        tn = BibleTree.Nodes(rowNumb)
                        s = Convert.ToInt32(chapter)
                        tn.Expand()
                        tn.Nodes(s - 1).Expand()
                        BibleTree.SelectedNode = Nothing
                        CurrentFunction = nodetag & " -- Node (Bible):" & s - 1 & ":" & BibleVersion.Text
                        BibleTree.SelectedNode = tn.Nodes(s - 1)
                        tn = BibleTree.SelectedNode
                    Case "Commentaries"
                        Dim tnBookParent As TreeNode = Nothing
                        ' Commentaries roots sit at bookid minus 18, and a negative result becomes
                        ' 1. For example bookid 20 gives node 2, and bookid 5 gives node 1.
                        rowNumb = bookid - 18
                        If rowNumb < 0 Then rowNumb = 1
                        CurrentFunction = nodetag & " -- Node (Commentaries):" & rowNumb
                        tn = BibleTree.Nodes(rowNumb)
                        s = Convert.ToInt32(chapter)
                        tn.Expand()
                        ' If the chapter node does not exist, the error is ignored,
                        ' tnBookParent stays Nothing and no note is selected.
                        Try
                            CurrentFunction = nodetag & " -- Node (Commentaries):" & s - 1
                            tnBookParent = tn.Nodes(s - 1)
                            tnBookParent.Expand()
                        Catch ex As Exception

                        End Try
                        ' For row "0", k comes to -1 and is clamped to 0, so the book node's first
                        ' child is selected instead of a child of the chapter node.
                        If rowID = "0" Then
                            Dim k As Integer = Convert.ToInt32(rowID) - 1
                            If k < 0 Then k = 0
                            BibleTree.SelectedNode = Nothing
                            CurrentFunction = nodetag & " -- Node (Commentaries):" & k
                            BibleTree.SelectedNode = tn.Nodes(k)
                            tn = BibleTree.SelectedNode
                        ElseIf tnBookParent IsNot Nothing Then
                            Dim child As TreeNode
                            ' The child's Tag is compared with the whole tag. If nothing matches,
                            ' childIndex keeps its initial 0 and the first child is selected.
                            For Each child In tnBookParent.Nodes
                                If child.Tag = nodetag Then
                                    childIndex = child.Index
                                    Exit For
                                End If
                            Next

                            tnBookParent.Nodes(childIndex).Expand()
                            CurrentFunction = nodetag & " -- Node (Commentaries):" & childIndex
                            BibleTree.SelectedNode = tnBookParent.Nodes(childIndex)
                            tn = BibleTree.SelectedNode
                        End If
                    Case "Books"
                        ' The Books tree matches only "bookid:chapter", at root index bookid minus
                        ' 1. If there is no match, it falls back to child 0 in the same way.
                        cn = t(0) & ":" & t(1)
                        rowNumb = bookid - 1
                        CurrentFunction = cn & " -- Node (Books):" & rowNumb
                        tn = BibleTree.Nodes(rowNumb)
                        Dim child As TreeNode
                        For Each child In tn.Nodes
                            If child.Tag = cn Then
                                childIndex = child.Index
                                Exit For
                            End If
                        Next
                        CurrentFunction = nodetag & " -- Node (Books):" & childIndex
                        tn.Nodes(childIndex).Expand()
                        BibleTree.SelectedNode = Nothing
                        CurrentFunction = nodetag & " -- Node (Books):" & childIndex
                        BibleTree.SelectedNode = tn.Nodes(childIndex)
                        tn = BibleTree.SelectedNode

                End Select
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, CurrentFunction)
            ef.ShowDialog()
        End Try
    End Sub

#End Region

#Region " Load Bible Text "

    ''' <summary>
    ''' Reloads from the reference in CopyBox, parsed by GetCopyPassage with ":1" appended. The
    ''' String overload handles its own errors, so the fallback to the tag of root node 1 runs only
    ''' when the parsing throws.
    ''' </summary>
    Public Sub LoadBibleText()
        Try
            LoadBibleText(GetCopyPassage(Me.CopyBox.Text, False) & ":1")
        Catch ex As Exception
            LoadBibleText(BibleTree.Nodes(1).Tag)
        End Try
    End Sub

    Public Sub LoadBibleText(ByVal Reload As Boolean)
        ' Reloads from the selected node's tag; passing False does nothing.
        If Reload = True Then LoadBibleText(BibleTree.SelectedNode.Tag)
    End Sub

    ''' <summary>
    ''' Turns a "bookid:chapter[:row]" tag into the row ids of that chapter for the current mode,
    ''' then loads them into BibleText. The book and chapter must parse as integers before they are
    ''' spliced into SQL; otherwise the method returns quietly. A tag with fewer than two fields
    ''' raises into the outer dialog.
    ''' </summary>
    Public Sub LoadBibleText(ByVal Reference As String)
        Try

            Dim strBookID As String
            Dim strChapter As String

            Dim ddx As DataDetail
            Dim sysData As SysDB
            Dim dr As OleDbDataReader
            Dim sSQL As String
            Dim vgList As Array
            Dim rowID As String
            Dim VerseList As ArrayList
            Dim numCheck As Integer

            ddx = BibleVersion.SelectedItem
            sysData = New SysDB(ddx)
            VerseList = New ArrayList
            rowID = ""
            sSQL = ""
            ' The reference is "strBookID:strChapter[:rowID]"; the first field is compared with
            ' b.[book id] in every query.
            vgList = Reference.ToString.Split(":")
            strBookID = vgList(0)
            strChapter = vgList(1)
            If vgList.GetLength(0) > 2 Then
                rowID = vgList(2)
            End If
            If Not Integer.TryParse(strBookID, numCheck) OrElse Not Integer.TryParse(strChapter, numCheck) Then Exit Sub

            'Load Text to control
            Select Case settings.LastRead
                Case "Bibles"
                    sSQL = "select b.id from (bible b inner join books as x on x.id = b.[book id]) where b.[book id] = " & strBookID & " and b.chapter = " & strChapter & " order by b.[book id], b.chapter, b.verse"
                Case "Commentaries"
                    ' Row "0" reads the chapter's Chapter Notes rows. Any other row selects
                    ' commentary entries by start verse, and that row is checked to be numeric
                    ' first because it goes into the SQL.
                    If rowID = "0" Then
                        sSQL = "select b.id from ([chapter notes] b inner join books as x on x.id = b.[book id]) where b.[book id] = " & strBookID & " and b.chapter = " & strChapter & " order by b.[book id], b.chapter"
                    Else
                        If Not Integer.TryParse(rowID, numCheck) Then Exit Sub
                        sSQL = "select b.id from (commentary b inner join books as x on x.id = b.[book id]) where b.[book id] = " & strBookID & " and b.chapter = " & strChapter & " and b.[start verse] = " & rowID & " order by b.[book id], b.chapter, b.[start verse]"
                    End If
                Case "Books"
                    sSQL = "select b.id from (commentary b inner join books as x on x.id = b.[book id]) where b.[book id] = " & strBookID & " and b.chapter = " & strChapter & " order by b.[book id], b.chapter, b.paragraph"
            End Select

            ' Failures while reading or loading are swallowed here without a dialog, and the pane
            ' is left as it was.
            Try
                dr = sysData.GetReader(sSQL)
                While dr.Read
                    ' Each id is prefixed with "-" whenever the row field is "0", whatever the
                    ' mode, so that the loader receives negative ids.
                    If rowID = "0" Then
                        VerseList.Add("-" & dr("id"))
                    Else
                        VerseList.Add(dr("id"))
                    End If
                End While
                dr.Close()
                sysData.CloseConnection()

                LoadBibleText(VerseList, BibleText, ddx, DispText, False, CopyFormat.Text, False)
            Catch ex As Exception

            End Try

        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub


    ''' <summary>
    ''' Uses the form's current version and DispText, with SpecialComment False.
    ''' </summary>
    Private Sub LoadBibleText(ByVal VerseList As ArrayList, ByVal control As RichTextBoxEx)
        LoadBibleText(VerseList, control, False)
    End Sub

    ''' <summary>
    ''' Passes the selected version's ShortName on, so the string overloads below rebuild its
    ''' DataDetail from that name.
    ''' </summary>
    Private Sub LoadBibleText(ByVal VerseList As ArrayList, ByVal control As RichTextBoxEx, ByVal SpecialComment As Boolean)
        Dim ddx As DataDetail = BibleVersion.SelectedItem
        LoadBibleText(VerseList, control, ddx.ShortName, DispText, SpecialComment)
    End Sub

    Public Sub LoadBibleText(ByVal VerseList As ArrayList, ByVal control As RichTextBoxEx, ByVal version As String, ByRef TextBlock As Scriptures)
        LoadBibleText(VerseList, control, version, TextBlock, False)
    End Sub

    ''' <summary>
    ''' Fills in the format from CopyFormat.Text and SpecialPrint False, which routes the call to
    ''' the overload that builds SysDB with settings.LastRead.
    ''' </summary>
    Public Sub LoadBibleText(ByVal VerseList As ArrayList, ByVal control As RichTextBoxEx, ByVal version As String, _
    ByRef TextBlock As Scriptures, ByVal SpecialComment As Boolean)
        LoadBibleText(VerseList, control, version, TextBlock, SpecialComment, CopyFormat.Text, False)
    End Sub

    Public Sub LoadBibleText(ByVal VerseList As ArrayList, ByVal control As RichTextBoxEx, ByVal version As String, _
        ByRef TextBlock As Scriptures, ByVal SpecialComment As Boolean, ByVal DisplayFormat As String)
        ' This overload builds SysDB from the version name alone, without settings.LastRead, and
        ' passes the result on with SpecialPrint False.
        Dim sysData As New SysDB(version)
        Dim ddx As DataDetail = sysData.GetDDX
        LoadBibleText(VerseList, control, ddx, TextBlock, SpecialComment, DisplayFormat, False)
    End Sub

    Public Sub LoadBibleText(ByVal VerseList As ArrayList, ByVal control As RichTextBoxEx, ByVal version As String, _
        ByRef TextBlock As Scriptures, ByVal SpecialComment As Boolean, ByVal DisplayFormat As String, ByVal SpecialPrint As Boolean)
        ' Unlike the overload above, this one builds SysDB with both the version name and
        ' settings.LastRead before getting the DataDetail, so the current mode goes into its
        ' DataDetail lookup.
        Dim sysData As New SysDB(version, settings.LastRead)
        Dim ddx As DataDetail = sysData.GetDDX
        LoadBibleText(VerseList, control, ddx, TextBlock, SpecialComment, DisplayFormat, SpecialPrint)
    End Sub


#End Region


End Class
