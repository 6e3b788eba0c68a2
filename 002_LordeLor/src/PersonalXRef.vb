' Lets the user keep personal topics, each a named list of verse ranges stored through a
' HighlightDB, and work with the verses of the chosen topic. The Load handler fills CBTopics from
' the Topics table and selects a topic, which fires CBTopics_SelectedIndexChanged. That handler
' joins TopicVerses to Topics, renders each range through SysDB and RichTextBoxEx, and stores
' "reference, line feed, text" strings in LBVerses. The draw, copy, print, remove and go-to
' handlers all split those strings at the first line feed to recover the reference. Results are
' handed to the owning CopyPassage form, which each handler fetches again by casting Owner.
Imports LordeLor.DataAccess

Public Class PersonalXRef
    Inherits System.Windows.Forms.Form

    Private appdata As HighlightDB
    Private gddx As DataDetail
    Private cp As CopyPassage
    Private starttopic As String

    ''' <summary>
    ''' Regular 12-pixel face for the verse body; the bold fnt2 draws the reference line above it.
    ''' </summary>
    Private fnt As Font
    Private fnt2 As Font
    ''' <summary>
    ''' Turns the RTF built from SysDB text into plain text, so its paragraph breaks come out as
    ''' line feeds for the list items.
    ''' </summary>
    Private rtfconverter As RichTextBoxEx


    Public AddVerse As String
    ''' <summary>
    ''' The database and DataDetail are kept for every later query; Topic names the topic to
    ''' preselect and may carry the "* " default mark.
    ''' </summary>
    Public Sub New(ByRef dbh As HighlightDB, ByRef ddx As DataDetail, ByVal Topic As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        appdata = dbh
        gddx = ddx
        ' No owner can have been assigned while the constructor runs, so this yields Nothing;
        ' every handler that needs cp casts Owner again.
        cp = CType(Owner, CopyPassage)
        starttopic = Topic
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub PersonalXRef_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rtfconverter = New RichTextBoxEx
        ' Multi-selection is needed by the copy, print and remove handlers, which loop over
        ' SelectedIndices.
        LBVerses.SelectionMode = SelectionMode.MultiExtended
        fnt = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Pixel)
        fnt2 = New Font("Tahoma", 12, FontStyle.Bold, GraphicsUnit.Pixel)

        ' SetEnabled runs here only when no topic exists; with topics present the controls keep
        ' their designer state.
        If RefreshTopics() > 0 Then

            If starttopic <> "" Then
                Dim tmprdr
                Dim IsDefault As Boolean
                Dim tmpname As String

                ' The mark and padding are stripped so the text matches the stored topic name, and
                ' quotes are doubled for the SQL literal.
                tmprdr = appdata.GetReader("select [default] from topics where topic = '" + starttopic.Replace("*", "").Trim.Replace("'", "''") + "'")
                If tmprdr.Read() Then
                    tmpname = starttopic
                    IsDefault = Convert.ToBoolean(tmprdr("default"))
                    ' The combo box lists the default topic as "* name", so the search text must
                    ' carry the same prefix to be found.
                    If IsDefault Then
                        tmpname = "* " & starttopic
                    Else
                        tmpname = starttopic
                    End If
                    tmprdr.Close()

                    ' FindStringExact gives -1 when nothing matches, which leaves no topic
                    ' selected and the verse list unfilled.
                    CBTopics.SelectedIndex = CBTopics.FindStringExact(tmpname)
                Else
                    tmprdr.Close()
                    ' An unknown start topic falls back to the first entry, whose selection fills
                    ' the verse list.
                    CBTopics.SelectedIndex = 0
                End If
            Else
                CBTopics.SelectedIndex = 0
            End If

        Else
            SetEnabled()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the topic and verse controls usable only while at least one topic exists, and empties
    ''' the stale verse list once none is left.
    ''' </summary>
    Private Sub SetEnabled()
        If CBTopics.Items.Count > 0 Then
            CBTopics.Enabled = True
            LBVerses.Enabled = True
            Button4.Enabled = True
            Button5.Enabled = True
            Button2.Enabled = True
        Else
            CBTopics.Enabled = False
            LBVerses.Enabled = False
            Button4.Enabled = False
            Button5.Enabled = False
            Button2.Enabled = False
            LBVerses.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the combo box in topic-name order, prefixing default topics with "* ", and returns
    ''' the row count so Load can tell an empty table.
    ''' </summary>
    Private Function RefreshTopics() As Integer
        Dim tmpcount As Integer = 0
        Dim tmprdr

        CBTopics.Items.Clear()

        tmprdr = appdata.GetReader("select topic, [default] from Topics order by topic")

        While tmprdr.Read()
            If Convert.ToBoolean(tmprdr("default")) Then
                CBTopics.Items.Add("* " + tmprdr("topic").ToString)
            Else
                CBTopics.Items.Add(tmprdr("topic").ToString)
            End If

            tmpcount += 1
        End While

        tmprdr.Close()

        Return tmpcount
    End Function

    ''' <summary>
    ''' Clears the default mark from every topic, both in the combo box and in the table.
    ''' </summary>
    Private Sub ClearDefault()
        ClearDefault("")
    End Sub

    Private Sub ClearDefault(ByVal NewDefault As String)
        Dim i As Integer

        ' Marks are stripped first so the search below matches the plain name and no entry ends up
        ' with two prefixes.
        For i = 0 To CBTopics.Items.Count - 1
            CBTopics.Items(i) = CBTopics.Items(i).ToString.Replace("*", "").Trim
        Next

        If NewDefault = "" Then
            appdata.Execute("update topics set [default] = 0")
        Else
            Dim loc As Integer

            loc = CBTopics.FindStringExact(NewDefault)
            ' All rows are reset before the chosen one is set, so at most one topic stays default.
            appdata.Execute("update topics set [default] = 0")
            appdata.Execute("update topics set [default] = 1 where topic = '" + NewDefault.Replace("'", "''") + "'")
            CBTopics.Items(loc) = "* " & CBTopics.Items(loc)
        End If

    End Sub
    ''' <summary>
    ''' Fills LBVerses with the selected topic's ranges, ordered by book, chapter and start verse; a
    ''' SysDB connection is opened for the lookups and closed at the end.
    ''' </summary>
    Private Sub CBTopics_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTopics.SelectedIndexChanged
        Dim tmprdr
        Dim sysdata As SysDB
        Dim txt As String
        Dim topicname As String

        If CBTopics.SelectedIndex <> -1 Then
            sysdata = New SysDB(gddx)
            topicname = CBTopics.Items(CBTopics.SelectedIndex).ToString.Replace("*", "").Trim
            LBVerses.Items.Clear()
            tmprdr = appdata.GetReader("select v.bookid, v.chapter, v.s_verse, v.e_verse from TopicVerses v inner join Topics t on t.topicid = v.topicid where t.topic = '" & topicname.Replace("'", "''") & "' order by v.bookid, v.chapter, v.s_verse")
            While tmprdr.Read()
                ' SysDB builds the display text for the whole range; its first line holds the
                ' reference and later handlers depend on that.
                txt = sysdata.GetXReferenceText(CInt(tmprdr("bookid")), CInt(tmprdr("chapter")), CInt(tmprdr("s_verse")), CInt(tmprdr("e_verse")))

                ' Line feeds become RTF paragraphs. For "John 3:16" then a line feed then the
                ' verse, the plain Text reads "John 3:16 ", a line feed and the verse, which is
                ' why readers of the first line call Trim.
                rtfconverter.Rtf = "{\rtf1\ansi " & txt.Replace(vbLf, " \par ") & "}"

                LBVerses.Items.Add(rtfconverter.Text)
            End While
            tmprdr.Close()
            sysdata.CloseConnection()
        End If
    End Sub


    ''' <summary>
    ''' Runs only in OwnerDrawVariable mode. The height is the wrapped text height at the list width
    ''' plus 35 pixels, so text measuring 30 pixels gives a 65-pixel item, leaving room for the bold
    ''' reference line.
    ''' </summary>
    Private Sub LBVerses_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles LBVerses.MeasureItem
        Dim measurestring As String
        Dim siz As SizeF

        measurestring = LBVerses.Items(e.Index).ToString()
        siz = e.Graphics.MeasureString(measurestring, fnt, LBVerses.Width)
        e.ItemHeight = CInt(siz.Height + 35)
        e.ItemWidth = LBVerses.Width
    End Sub

    ''' <summary>
    ''' Paints each item in two bands: the reference in bold across the top fnt.Height pixels, and
    ''' the rest of the text below it.
    ''' </summary>
    Private Sub LBVerses_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles LBVerses.DrawItem
        Dim lb As ListBox

        lb = CType(sender, ListBox)

        If e.Index <> -1 Then
            Dim verseline As String
            verseline = lb.Items(e.Index).ToString()

            Dim namebox As RectangleF
            Dim textbox As RectangleF
            Dim SepIndex As Integer
            Dim vername As String
            Dim vertext As String

            namebox = New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, fnt.Height)
            textbox = New RectangleF(e.Bounds.X, e.Bounds.Y + fnt.Height, e.Bounds.Width, e.Bounds.Height - fnt.Height)

            ' The first line feed divides the reference from the verse text, the layout the
            ' SelectedIndexChanged handler produces.
            SepIndex = verseline.IndexOf(ControlChars.Lf)

            vername = verseline.Substring(0, SepIndex)
            vertext = verseline.Substring(SepIndex + 1)

            ' Any nonzero flag counts as true, so a focused or a selected item is painted with the
            ' highlight colours.
            If (e.State And DrawItemState.Focus) Or (e.State And DrawItemState.Selected) Then
                e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
                e.Graphics.DrawString(vername, fnt2, SystemBrushes.HighlightText, namebox)
                e.Graphics.DrawString(vertext, fnt, SystemBrushes.HighlightText, textbox)

            Else

                e.Graphics.FillRectangle(New SolidBrush(lb.BackColor), e.Bounds)
                e.Graphics.DrawString(vername, fnt2, Brushes.Black, namebox)
                e.Graphics.DrawString(vertext, fnt, Brushes.Black, textbox)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads the owner's Bible text before this window closes.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        cp = CType(Owner, CopyPassage)
        cp.LoadBibleText(True)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes the selected topic after confirmation, removing its verse rows before the topic row
    ''' itself.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim tmprdr
        Dim topicname As String
        Dim tmptopicid As Integer = -1

        topicname = CBTopics.Items(CBTopics.SelectedIndex).ToString.Replace("*", "").Trim

        If MessageBox.Show("Are you sure you want to delete this topic?" + vbCrLf + vbCrLf + topicname, "Delete Topic", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            tmprdr = appdata.GetReader("select topicid from topics where topic = '" & topicname.Replace("'", "''") & "'")
            If tmprdr.Read() Then
                tmptopicid = Convert.ToInt32(tmprdr("topicid"))
            End If
            tmprdr.Close()

            ' tmptopicid stays -1 when no row matched, and then nothing is deleted.
            If tmptopicid > 0 Then
                Dim itemindex As Integer = CBTopics.SelectedIndex

                appdata.Execute("delete from topicverses where topicid = " & tmptopicid)
                appdata.Execute("delete from topics where topicid = " & tmptopicid)
                CBTopics.Items.RemoveAt(itemindex)
                ' After removal, the entry above is selected, or the new first entry when the
                ' first was removed; -1 only when none is left.
                If itemindex > 0 Or CBTopics.Items.Count = 0 Then itemindex -= 1
                CBTopics.SelectedIndex = itemindex
            End If

        End If


        SetEnabled()
    End Sub

    ''' <summary>
    ''' Asks for a new topic name through AddTopic and inserts it unless a topic with that trimmed
    ''' name already exists.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim tmpaddtopic As AddTopic

        tmpaddtopic = New AddTopic
        tmpaddtopic.StartPosition = FormStartPosition.CenterParent

        If tmpaddtopic.ShowDialog(Me) = DialogResult.OK Then
            Dim tmpTopic
            ' The trimmed name is used for the lookup and the insert, so names that differ only in
            ' outer spaces count as duplicates.
            Dim safename As String = tmpaddtopic.NewTopic.Trim.Replace("'", "''")

            tmpTopic = appdata.GetReader("select * from Topics where topic = '" + safename + "'")

            If tmpTopic.Read() Then
                tmpTopic.Close()
                MessageBox.Show("That topic already exists!", "Add Topic", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                ' The active topic is listed with its "* " mark.
                CBTopics.SelectedIndex = Math.Max(CBTopics.FindStringExact(tmpaddtopic.NewTopic.Trim), CBTopics.FindStringExact("* " & tmpaddtopic.NewTopic.Trim))
            Else
                tmpTopic.Close()
                appdata.Execute("insert into topics(topic) values('" & safename & "')")
                ' A new topic starts without the default mark; selecting it fires
                ' SelectedIndexChanged, which shows its empty verse list.
                CBTopics.Items.Add(tmpaddtopic.NewTopic.Trim)
                CBTopics.SelectedIndex = CBTopics.FindStringExact(tmpaddtopic.NewTopic.Trim)
            End If

        End If
        SetEnabled()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim fullverse As String
        Dim sep As Integer
        Dim vername As String

        ' Only the first selected item is used; its reference line becomes the passage to show.
        fullverse = LBVerses.Items(LBVerses.SelectedIndices(0)).ToString()
        sep = fullverse.IndexOf(ControlChars.Lf)
        vername = fullverse.Substring(0, sep).Trim
        cp = CType(Owner, CopyPassage)

        ' The reference goes into the owner's CopyBox, and its Copy button's work is run to show that
        ' passage before this window closes.
        cp.CopyBox.Text = vername
        cp.CopyButton_Click(cp.CopyButton, EventArgs.Empty)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies the selected verses to the clipboard through the owner's formatting.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim i As Integer
        Dim vername As String
        Dim sep As Integer
        Dim booknum As String
        Dim sysdata As SysDB

        Dim Format As String

        Try

            cp = CType(Owner, CopyPassage)
            sysdata = New SysDB(gddx)

            Format = cp.CopyFormat.Text
            ' Paragraph Format is swapped for Reference Format, so each copied verse keeps its
            ' reference.
            If Format = "Paragraph Format" Then
                Format = "Reference Format"
            End If

            cp.PrintScriptures.Clear()

            ' Each item's reference is expanded into single verses. "Book 3:16-18" gives bookver
            ' "16-18", a dash at index 2 and prefix "Book 3:", so verses 16, 17 and 18 are
            ' fetched; a reference without a dash is fetched as it stands.
            For Each i In LBVerses.SelectedIndices
                Dim fullverse As String
                Dim bookver As String

                fullverse = LBVerses.Items(i).ToString()
                sep = fullverse.IndexOf(ControlChars.Lf)
                vername = fullverse.Substring(0, sep).Trim

                bookver = vername.Substring(vername.IndexOf(":"c) + 1)
                sep = bookver.IndexOf("-"c)
                If sep > 0 Then
                    Dim startnum As Integer
                    Dim endnum As Integer
                    Dim j As Integer
                    Dim tmpscripture As LordeLor.DataAccess.Scripture

                    startnum = System.Convert.ToInt32(bookver.Substring(0, sep))
                    endnum = System.Convert.ToInt32(bookver.Substring(sep + 1))
                    booknum = vername.Substring(0, vername.IndexOf(":"c) + 1)
                    For j = startnum To endnum
                        tmpscripture = sysdata.GetScripture(booknum & j, "Bibles")
                        ' Verses SysDB cannot find are skipped, so the output may hold fewer
                        ' verses than the ranges name.
                        If Not tmpscripture Is Nothing Then
                            cp.PrintScriptures.Add(tmpscripture)
                        End If
                    Next
                Else
                    Dim tmpscripture As LordeLor.DataAccess.Scripture

                    tmpscripture = sysdata.GetScripture(vername, "Bibles")
                    If Not tmpscripture Is Nothing Then
                        cp.PrintScriptures.Add(tmpscripture)
                    End If
                End If
            Next
            sysdata.CloseConnection()

            ' The owner renders the collected verses into its tmpBibleText box, and that box's
            ' text is what gets copied.
            cp.LoadBibleText(cp.PrintScriptures.GetAllVerses(), cp.tmpBibleText, gddx.ShortName, cp.PrintScriptures, False, Format)
            ' Line feeds become CR LF pairs, and the True argument keeps the data on the clipboard
            ' after the program exits.
            Clipboard.SetDataObject(cp.tmpBibleText.Text.Trim.Replace(vbLf, vbCrLf), True)

        Catch ex As Exception
            Dim ed As ErrorForm

            ed = New ErrorForm(ex, "")
            ed.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Prints the selected verses, collecting them just as the copy handler does and titling the
    ''' document after the current topic.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim i As Integer
        Dim vername As String
        Dim sep As Integer
        Dim booknum As String
        Dim Format As String
        Dim sysdata As SysDB

        Try
            cp = CType(Owner, CopyPassage)
            sysdata = New SysDB(gddx)

            Format = cp.CopyFormat.Text
            If Format = "Paragraph Format" Then
                Format = "Reference Format"
            End If

            cp.PrintScriptures.Clear()

            For Each i In LBVerses.SelectedIndices
                Dim fullverse As String
                Dim bookver As String

                fullverse = LBVerses.Items(i).ToString()
                sep = fullverse.IndexOf(ControlChars.Lf)
                vername = fullverse.Substring(0, sep).Trim

                bookver = vername.Substring(vername.IndexOf(":"c) + 1)
                sep = bookver.IndexOf("-"c)
                If sep > 0 Then
                    Dim startnum As Integer
                    Dim endnum As Integer
                    Dim j As Integer
                    Dim tmpscripture As LordeLor.DataAccess.Scripture

                    startnum = System.Convert.ToInt32(bookver.Substring(0, sep))
                    endnum = System.Convert.ToInt32(bookver.Substring(sep + 1))
                    booknum = vername.Substring(0, vername.IndexOf(":"c) + 1)
                    For j = startnum To endnum
                        tmpscripture = sysdata.GetScripture(booknum & j, "Bibles")
                        If Not tmpscripture Is Nothing Then
                            cp.PrintScriptures.Add(tmpscripture)
                        End If
                    Next
                Else
                    Dim tmpscripture As LordeLor.DataAccess.Scripture

                    tmpscripture = sysdata.GetScripture(vername, "Bibles")
                    If Not tmpscripture Is Nothing Then
                        cp.PrintScriptures.Add(tmpscripture)
                    End If
                End If
            Next
            sysdata.CloseConnection()

            ' The title uses the topic name without its default mark.
            cp.PrintScriptures.DocumentTitle = "Topic: " & CBTopics.Items(CBTopics.SelectedIndex).ToString.Replace("*", "").Trim

            cp.LoadBibleText(cp.PrintScriptures.GetAllVerses(), cp.tmpBibleText, gddx.ShortName, cp.PrintScriptures, False, Format, True)
            cp.PrintSpecial.DocumentName = "Topic: " & CBTopics.Items(CBTopics.SelectedIndex).ToString.Replace("*", "").Trim
            ' The print happens only when the user confirms the printer dialog.
            cp.PrintDlg.Document = cp.PrintSpecial
            If cp.PrintDlg.ShowDialog(Me) = DialogResult.OK Then
                cp.PrintSpecial.Print()
            End If

        Catch ex As Exception
            Dim ed As ErrorForm

            ed = New ErrorForm(ex, "")
            ed.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Adjusts the verse menu to the selection: entry 0 is enabled only for exactly one selected
    ''' verse, entries 1, 2 and 4 get singular or plural labels, and entries 5 and 6 depend only on
    ''' whether the list has any items.
    ''' </summary>
    Private Sub VerseContext_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerseContext.Popup
        Select Case LBVerses.SelectedIndices.Count
            Case 0
                VerseContext.MenuItems(0).Enabled = False
                VerseContext.MenuItems(1).Enabled = False
                VerseContext.MenuItems(2).Enabled = False
                VerseContext.MenuItems(3).Enabled = False
                VerseContext.MenuItems(4).Enabled = False
                VerseContext.MenuItems(1).Text = "Copy Verse"
                VerseContext.MenuItems(2).Text = "Print Verse"
                VerseContext.MenuItems(4).Text = "Delete Verse"

            Case 1
                VerseContext.MenuItems(0).Enabled = True
                VerseContext.MenuItems(1).Enabled = True
                VerseContext.MenuItems(2).Enabled = True
                VerseContext.MenuItems(3).Enabled = True
                VerseContext.MenuItems(4).Enabled = True

                VerseContext.MenuItems(1).Text = "Copy Verse"
                VerseContext.MenuItems(2).Text = "Print Verse"
                VerseContext.MenuItems(4).Text = "Delete Verse"

            Case Else
                VerseContext.MenuItems(0).Enabled = False
                VerseContext.MenuItems(1).Enabled = True
                VerseContext.MenuItems(2).Enabled = True
                VerseContext.MenuItems(3).Enabled = True
                VerseContext.MenuItems(4).Enabled = True

                VerseContext.MenuItems(1).Text = "Copy Verses"
                VerseContext.MenuItems(2).Text = "Print Verses"
                VerseContext.MenuItems(4).Text = "Delete Verses"

        End Select

        If LBVerses.Items.Count > 0 Then
            VerseContext.MenuItems(5).Enabled = True
            VerseContext.MenuItems(6).Enabled = True
        Else
            VerseContext.MenuItems(5).Enabled = False
            VerseContext.MenuItems(6).Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Leaves no topic as default.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ClearDefault()
    End Sub

    ''' <summary>
    ''' Makes the selected topic the only default one and moves the "* " mark to it.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ClearDefault(CBTopics.Items(CBTopics.SelectedIndex).ToString.Replace("*", "").Trim)
    End Sub

    ''' <summary>
    ''' Assigns each index in turn, from the first item to the last; an empty list is left
    ''' untouched.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim i As Integer
        For i = 0 To LBVerses.Items.Count - 1
            LBVerses.SelectedIndex = i
        Next
    End Sub

    ''' <summary>
    ''' Removes the selected verse ranges from the current topic, both in the database and in the
    ''' list, after confirmation.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Dim msg As String
        Dim reader

        Select Case LBVerses.SelectedIndices.Count
            Case 0
                Exit Sub
            Case 1
                msg = "Are you sure you want to remove this scripture?"
            Case Else
                msg = "Are you sure you want to remove these scriptures?"

        End Select

        If MessageBox.Show(msg, "Remove Scripture", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Dim topicid, lastverse, ix As Integer
            Dim bookver As String
            Dim tmpscripture As LordeLor.DataAccess.Scripture
            Dim sysdata As SysDB

            sysdata = New SysDB(gddx)

            ' The topic is looked up by its unmarked name; its id narrows every delete below to
            ' this topic.
            reader = appdata.GetReader("select topicid from topics where topic = '" + CBTopics.Items(CBTopics.SelectedIndex).ToString.Replace("*", "").Trim.Replace("'", "''") + "'")
            reader.Read()
            topicid = Convert.ToInt32(reader("topicid"))

            reader.Close()

            For Each ix In LBVerses.SelectedIndices
                Dim fullver As String
                Dim vername As String
                Dim sep As Integer
                Dim verses As String
                Dim startversenum As Integer
                Dim endversenum As Integer

                fullver = LBVerses.Items(ix).ToString()
                sep = fullver.IndexOf(ControlChars.Lf)
                vername = fullver.Substring(0, sep).Trim

                verses = vername.Substring(vername.IndexOf(":"c) + 1)
                sep = verses.IndexOf("-"c)
                ' A range is matched by the book, chapter and verse of its start, found through
                ' SysDB, plus its end number. A single verse is stored with equal start and end,
                ' so both columns take its verse number.
                If sep > 0 Then
                    startversenum = System.Convert.ToInt32(verses.Substring(0, sep))
                    endversenum = System.Convert.ToInt32(verses.Substring(sep + 1))
                    bookver = vername.Substring(0, vername.IndexOf(":"c) + 1)
                    tmpscripture = sysdata.GetScripture(bookver & startversenum, "Bibles")
                    If Not tmpscripture Is Nothing Then
                        appdata.Execute("delete from topicverses where topicid = " + topicid.ToString + " and bookid = " + tmpscripture.BookID.ToString + " and chapter = " + tmpscripture.Chapter + _
                                        " and s_verse = " + tmpscripture.Verse + " and e_verse = " + endversenum.ToString)
                    End If
                Else
                    tmpscripture = sysdata.GetScripture(vername, "Bibles")
                    If Not tmpscripture Is Nothing Then
                        appdata.Execute("delete from topicverses where topicid = " + topicid.ToString + " and bookid = " + tmpscripture.BookID.ToString + " and chapter = " + tmpscripture.Chapter + _
                                        " and s_verse = " + tmpscripture.Verse + " and e_verse = " + tmpscripture.Verse)
                    End If
                End If
            Next

            ' Removal runs from the last selected position back to the first. With items 1 and 3
            ' selected, item 3 goes first and item 1 keeps its index; going forward would shift
            ' item 3 to index 2 and leave a stale position.
            For lastverse = LBVerses.SelectedIndices.Count - 1 To 0 Step -1
                LBVerses.Items.RemoveAt(LBVerses.SelectedIndices(lastverse))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Keeps the layout fitted to the window: Button3 stays at the bottom right, the group boxes
    ''' follow the width, and the verse list fills GroupBox1.
    ''' </summary>
    Private Sub PersonalXRef_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize, MyBase.Shown
        ' Offsets are taken from the outer form size. At the 400x394 minimum, GroupBox1 is 376x216
        ' and LBVerses is 344x160, exactly the designer layout. It runs on Shown as well, since Mono
        ' can give the form its last size without a Resize.
        Button3.Left = Me.Width - 96
        Button3.Top = Me.Height - 68

        GroupBox1.Width = Me.Width - 24
        GroupBox1.Height = Me.Height - 178

        GroupBox2.Width = Me.Width - 24

        Label1.Top = GroupBox1.Height - 24
        LBVerses.Width = GroupBox1.Width - 32
        LBVerses.Height = GroupBox1.Height - 56

        CBTopics.Width = GroupBox2.Width - 32
        ' Both buttons keep a fixed distance from the right edge of GroupBox2.
        Button4.Left = GroupBox2.Width - 168
        Button5.Left = GroupBox2.Width - 88

        ' Switching the draw mode away and back makes the list box measure every item again, so
        ' the heights follow the new width.
        LBVerses.DrawMode = DrawMode.OwnerDrawFixed
        LBVerses.DrawMode = DrawMode.OwnerDrawVariable

    End Sub

    ''' <summary>
    ''' Opens the double-clicked reference in the owner form the way the menu's go-to entry does,
    ''' but only when exactly one verse is selected.
    ''' </summary>
    Private Sub LBVerses_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBVerses.DoubleClick
        If LBVerses.SelectedIndices.Count = 1 Then
            Dim fullverse As String
            Dim sep As Integer
            Dim vername As String

            fullverse = LBVerses.Items(LBVerses.SelectedIndices(0)).ToString()
            sep = fullverse.IndexOf(ControlChars.Lf)
            vername = fullverse.Substring(0, sep).Trim
            cp = CType(Owner, CopyPassage)

            cp.CopyBox.Text = vername
            cp.CopyButton_Click(cp.CopyButton, EventArgs.Empty)
            Me.Close()
        End If
    End Sub

    ' The form disposes itself once it has closed, as ReferenceStudy does (see there).
    Private Sub PersonalXRef_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
End Class
