Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' A RichTextBox with the calls the program makes beyond the standard ones: update brackets,
''' padding, links, style switches, highlights and printing. Mono has no rich edit messages, so
''' each is built from the control's own members, and highlights from Mono's text document
''' (MonoText below).
''' </summary>
Public Class RichTextBoxEx
    Inherits RichTextBox

    Private m_updates As Integer
    Private m_links As New List(Of LinkRange)
    Private m_linkCursor As Boolean
    Private m_savedCursor As Cursor
    Private m_runs As List(Of TextRun)
    Private m_runsText As String
    Private m_highlighted As Boolean
    Private m_hidden As String = ""
    Private m_hiddenAt As New Dictionary(Of Integer, String)
    Private m_colours As New List(Of String)

    ''' <summary>
    ''' A stretch of text marked as a link, with the text it held when marked.
    ''' </summary>
    Private Structure LinkRange
        Public Start As Integer
        Public Length As Integer
        Public Text As String
        Public Hidden As String
    End Structure

    ''' <summary>
    ''' A stretch of text in one font, colour and highlight.
    ''' </summary>
    Private Class TextRun
        Public Start As Integer
        Public Length As Integer
        Public Font As Font
        Public Color As Color
        Public BackColor As Color
        Public Picture As Object
    End Class

    ''' <summary>
    ''' A part of a printed line: one run's share of a word or of the space between words.
    ''' </summary>
    Private Class Piece
        Public Start As Integer
        Public Length As Integer
        Public Run As TextRun
        Public X As Single
        Public Width As Single
        Public Blank As Boolean
    End Class

#Region " Updates and padding "

    ''' <summary>
    ''' Opens a batch of changes. Mono cannot hold back the drawing of a text box, so this only
    ''' counts; the EndUpdate that closes the outermost batch repaints.
    ''' </summary>
    Public Sub BeginUpdate()
        m_updates += 1
    End Sub

    Public Sub EndUpdate()
        If m_updates > 0 Then m_updates -= 1
        If m_updates = 0 Then Invalidate()
    End Sub

    ''' <summary>
    ''' Asks for a margin of this many pixels around the text. It is kept in Padding, which
    ''' Mono's text box does not use in its layout, so there the margin does not show.
    ''' </summary>
    Public Sub SetPadding(ByVal pixels As Integer)
        Padding = New Padding(pixels)
    End Sub

#End Region

#Region " Finding "

    ''' <summary>
    ''' Finds text as RichTextBox.Find does. Mono's whole-word search ends a word only at white
    ''' space, so a word before a full stop, comma or apostrophe is not found; here any character
    ''' that is not a letter or digit ends a word.
    ''' </summary>
    Public Overloads Function Find(ByVal str As String, ByVal start As Integer, ByVal options As RichTextBoxFinds) As Integer
        If (options And RichTextBoxFinds.WholeWord) = 0 Then Return MyBase.Find(str, start, options)
        Dim t As String = Text
        Dim at As Integer = MyBase.Find(str, start, options And Not RichTextBoxFinds.WholeWord)
        While at >= 0 AndAlso ((at > 0 AndAlso Char.IsLetterOrDigit(t(at - 1))) OrElse
                               (at + str.Length < t.Length AndAlso Char.IsLetterOrDigit(t(at + str.Length))))
            at = MyBase.Find(str, at + 1, options And Not RichTextBoxFinds.WholeWord)
        End While
        Return at
    End Function

#End Region

#Region " Links "

    ''' <summary>
    ''' Makes the selected text a link, or no longer one. A click on a link raises LinkClicked
    ''' with the link's text, and the hidden text that the RTF set through Rtf held right after it.
    ''' A link lasts while its text stays where it was.
    ''' </summary>
    Public Sub SetSelectionLink(ByVal link As Boolean)
        Dim start As Integer = SelectionStart
        Dim linkText As String = SelectedText
        m_links.RemoveAll(Function(r) r.Start < start + linkText.Length AndAlso start < r.Start + r.Length)
        If link AndAlso linkText.Length > 0 Then
            Dim hidden As String = Nothing
            If Not m_hiddenAt.TryGetValue(start + linkText.Length, hidden) Then hidden = m_hidden
            m_links.Add(New LinkRange With {.Start = start, .Length = linkText.Length, .Text = linkText, .Hidden = hidden})
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' The base constructor can raise this before the fields are set.
        If m_links IsNot Nothing AndAlso m_links.Count > 0 Then
            Dim current As String = Text
            m_links.RemoveAll(Function(r) Not LinkHolds(r, current))
        End If
        MendPictures()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' A drag that selected text is not a click on a link.
        If e.Button = MouseButtons.Left AndAlso SelectionLength = 0 Then
            Dim link As String = LinkAt(e.Location)
            If link IsNot Nothing Then OnLinkClicked(New LinkClickedEventArgs(link))
        End If
    End Sub

    ''' <summary>
    ''' Shows the hand over a link, as Windows does.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If m_links.Count = 0 AndAlso Not m_linkCursor Then Return
        Dim overLink As Boolean = e.Button = MouseButtons.None AndAlso LinkAt(e.Location) IsNot Nothing
        If overLink AndAlso Not m_linkCursor Then
            m_savedCursor = Cursor
            Cursor = Cursors.Hand
            m_linkCursor = True
        ElseIf Not overLink AndAlso m_linkCursor Then
            Cursor = m_savedCursor
            m_linkCursor = False
        End If
    End Sub

    ''' <summary>
    ''' The text of the link under the point, or Nothing.
    ''' </summary>
    Private Function LinkAt(ByVal pt As Point) As String
        If m_links.Count = 0 OrElse TextLength = 0 Then Return Nothing
        Dim i As Integer = GetCharIndexFromPosition(pt)
        ' The nearest character can lie beside the point, as past the end of a line. Mono gives the
        ' character after the point for the right part of a character.
        Dim left As Point = GetPositionFromCharIndex(i)
        If pt.X < left.X AndAlso i > 0 AndAlso GetPositionFromCharIndex(i - 1).Y = left.Y Then
            i -= 1
            left = GetPositionFromCharIndex(i)
        End If
        Dim right As Integer = left.X + Font.Height
        If i + 1 < TextLength Then
            Dim nextChar As Point = GetPositionFromCharIndex(i + 1)
            If nextChar.Y = left.Y Then right = nextChar.X
        End If
        If pt.X < left.X - 1 OrElse pt.X > right + 1 Then Return Nothing

        Dim current As String = Text
        For Each r As LinkRange In m_links
            If i >= r.Start AndAlso i < r.Start + r.Length AndAlso LinkHolds(r, current) Then Return r.Text & r.Hidden
        Next
        Return Nothing
    End Function

    Private Shared Function LinkHolds(ByVal r As LinkRange, ByVal current As String) As Boolean
        Return r.Start + r.Length <= current.Length AndAlso String.CompareOrdinal(current, r.Start, r.Text, 0, r.Length) = 0
    End Function

#End Region

#Region " Styles and highlights "

    Public Sub SetSelectionBold(ByVal bold As Boolean)
        SetSelectionStyle(FontStyle.Bold, bold)
    End Sub

    Public Sub SetSelectionItalic(ByVal italic As Boolean)
        SetSelectionStyle(FontStyle.Italic, italic)
    End Sub

    Public Sub SetSelectionUnderlined(ByVal underlined As Boolean)
        SetSelectionStyle(FontStyle.Underline, underlined)
    End Sub

    ''' <summary>
    ''' Removes the highlight from the selected text.
    ''' </summary>
    Public Sub ClearBackColor()
        SelectionBackColor = Color.Empty
    End Sub

    ''' <summary>
    ''' The highlight of the selected text. Mono's RichTextBox keeps this value in one field and
    ''' never colours the text, though its document draws a back colour for each run; under Mono
    ''' this property sets and reads that run colour. Color.Empty means no highlight; reading
    ''' unhighlighted text gives BackColor, as on Windows.
    ''' </summary>
    Public Shadows Property SelectionBackColor() As Color
        Get
            If MonoText.Available Then
                Dim runs As List(Of TextRun) = ReadRuns()
                If runs.Count = 0 Then Return BackColor
                Dim c As Color = RunAt(runs, Math.Min(SelectionStart, TextLength - 1)).BackColor
                If c.IsEmpty Then Return BackColor
                Return c
            End If
            Return MyBase.SelectionBackColor
        End Get
        Set(ByVal value As Color)
            If MonoText.Available Then
                Dim stretch As New TextRun With {.Start = SelectionStart, .Length = SelectedLength(), .BackColor = value}
                MonoText.SetHighlights(Me, New List(Of TextRun) From {stretch})
                If Not value.IsEmpty Then m_highlighted = True
            Else
                If value.IsEmpty Then value = BackColor
                MyBase.SelectionBackColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Selects the whole text. Mono's SelectAll selects from where the last selection was
    ''' anchored, which after new text (as set through Rtf) is its end, and so selects nothing.
    ''' </summary>
    Public Shadows Sub SelectAll()
        Me.Select(0, 0)
        MyBase.SelectAll()
    End Sub

    ''' <summary>
    ''' The selected text as RTF. Mono writes its colour table without the leading automatic
    ''' colour, in the order that it meets the colours, a colour set again (as the highlighter's
    ''' black) as an entry of its own; it counts colours from 0, the first of them in use from the
    ''' start, and writes no highlight. Read here, each colour has the number of its first entry
    ''' in the colour table of the RTF last set in Rtf, without its empty entries, other colours
    ''' following, so RTF that the program puts around the selection (with its own colour table,
    ''' made so) keeps the colours; the highlights are written as Rtf writes them. Mono's RTF
    ''' reader drops hidden text (\v ... \v0): under Mono the hidden text of the last RTF set here
    ''' is kept, and the next link's click names it after the link's text, as on Windows.
    ''' </summary>
    Public Shadows Property SelectedRtf() As String
        Get
            If Not MonoText.Available Then Return MyBase.SelectedRtf
            Dim backs As New List(Of Color)
            Dim marks As List(Of KeyValuePair(Of Integer, Object)) = HighlightChanges(SelectionStart, SelectionStart + SelectedLength(), backs)
            MonoText.SetPictureChars(Me, marks, HighlightMark)
            Dim rtf As String = MyBase.SelectedRtf
            MonoText.SetPictureChars(Me, marks, Nothing)
            If Not rtf.Contains("{\colortbl ") Then rtf = rtf.Replace("{\*\generator", "{\colortbl }" & Environment.NewLine & "{\*\generator")
            Dim mono As String() = System.Text.RegularExpressions.Regex.Match(rtf, "\{\\colortbl ([^}]*)\}").Groups(1).Value.Split(";"c)
            Dim table As New List(Of String)(m_colours)
            Dim number As Func(Of String, Integer) = Function(c)
                                                         If Not table.Contains(c) Then table.Add(c)
                                                         Return table.IndexOf(c) + 1
                                                     End Function
            rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "\\cf(\d+)", Function(m) "\cf" & number(mono(CInt(m.Groups(1).Value))))
            rtf = PutHighlights(rtf, marks, backs, Function(c) number(String.Format("\red{0}\green{1}\blue{2}", c.R, c.G, c.B)))
            If mono(0) <> "" Then rtf = rtf.Replace("{\*\generator Mono RichTextBox;}", "{\*\generator Mono RichTextBox;}\cf" & number(mono(0)))
            Return System.Text.RegularExpressions.Regex.Replace(rtf, "\{\\colortbl [^}]*\}", "{\colortbl ;" & String.Concat(table.Select(Function(c) c & ";")) & "}")
        End Get
        Set(ByVal value As String)
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(value, "\\v (.*?)\\v0")
            m_hidden = If(MonoText.Available AndAlso m.Success, m.Groups(1).Value, "")
            Dim groups As List(Of String) = TakePictures(value)
            Dim start As Integer = SelectionStart
            Dim after As Integer = TextLength - start - SelectedLength()
            MyBase.SelectedRtf = value
            ' Mono leaves the caret before the last character put in where it ends a line.
            Me.Select(TextLength - after, 0)
            PlacePictures(groups, start)
        End Set
    End Property

    Public Shadows Property SelectionFont() As Font
        Get
            MonoText.MendSelectionLength(Me, SelectedLength())
            Return MyBase.SelectionFont
        End Get
        Set(ByVal value As Font)
            KeepHighlights(Sub() SetBaseFont(value))
        End Set
    End Property

    Public Shadows Property SelectionColor() As Color
        Get
            MonoText.MendSelectionLength(Me, SelectedLength())
            Return MyBase.SelectionColor
        End Get
        Set(ByVal value As Color)
            KeepHighlights(Sub() SetBaseColor(value))
        End Set
    End Property

    Public Shadows Property SelectionAlignment() As HorizontalAlignment
        Get
            Return MyBase.SelectionAlignment
        End Get
        Set(ByVal value As HorizontalAlignment)
            KeepHighlights(Sub() SetBaseAlignment(value))
        End Set
    End Property

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        KeepHighlights(Sub() BaseSizeChanged(e))
        MendPictures()
    End Sub

    ''' <summary>
    ''' Mono wraps the lines to the width left beside its vertical scroll bar at the time, and not
    ''' again when the text's height shows or hides the bar: a text set through Rtf, which empties
    ''' the box first and so hides the bar, would run under it. Showing or hiding the bar lays the
    ''' box out; there the lines are wrapped again, as after a size change.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        If levent.AffectedProperty = "Visible" Then OnSizeChanged(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Makes a change after which Mono lays the text out again (a size, font, colour or
    ''' alignment change), and as it does joins runs that differ only in highlight. The
    ''' highlights are read before and put back after; a box that never had one skips this.
    ''' Typing can still join them.
    ''' </summary>
    Private Sub KeepHighlights(ByVal change As Action)
        Dim highlights As List(Of TextRun) = Nothing
        If m_highlighted AndAlso MonoText.Available Then
            highlights = MonoText.ReadRuns(Me)
            If highlights IsNot Nothing Then highlights = highlights.FindAll(Function(r) Not r.BackColor.IsEmpty)
            m_highlighted = highlights IsNot Nothing AndAlso highlights.Count > 0
        End If
        change()
        If m_highlighted Then
            highlights.Insert(0, New TextRun With {.Start = 0, .Length = TextLength, .BackColor = Color.Empty})
            MonoText.SetHighlights(Me, highlights)
        End If
    End Sub

    Private Sub SetBaseFont(ByVal value As Font)
        MyBase.SelectionFont = value
    End Sub

    Private Sub SetBaseColor(ByVal value As Color)
        MyBase.SelectionColor = value
    End Sub

    Private Sub SetBaseAlignment(ByVal value As HorizontalAlignment)
        MyBase.SelectionAlignment = value
    End Sub

    Private Sub BaseSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
    End Sub

    ''' <summary>
    ''' Turns one font style on or off across the selection, keeping each run's own font.
    ''' </summary>
    Private Sub SetSelectionStyle(ByVal style As FontStyle, ByVal turnOn As Boolean)
        KeepHighlights(Sub() ApplyStyle(style, turnOn))
    End Sub

    Private Sub ApplyStyle(ByVal style As FontStyle, ByVal turnOn As Boolean)
        Dim start As Integer = SelectionStart
        Dim length As Integer = SelectedLength()
        If length = 0 Then
            Dim f As Font = If(SelectionFont, Font)
            MyBase.SelectionFont = New Font(f, Restyle(f.Style, style, turnOn))
            Return
        End If
        Dim runs As List(Of TextRun) = ReadRuns()
        ' Mono's Select leaves no selection where both its ends fall at the start of a line and the
        ' length that it last kept (as the SelectionFont getter sets it) is the new one, as for a
        ' selection that ends at the end of a wrapped line: the caret is put at the start first.
        Me.Select(start, 0)
        ' Mono's SelectionFont also changes the character after a selection that ends at the end
        ' of a shown line. Going forward, each run mends the one before it; the character after
        ' the selection is mended last.
        For Each run As TextRun In runs
            Dim a As Integer = Math.Max(run.Start, start)
            Dim b As Integer = Math.Min(run.Start + run.Length, start + length)
            If a < b Then
                Me.Select(a, b - a)
                MyBase.SelectionFont = New Font(run.Font, Restyle(run.Font.Style, style, turnOn))
            End If
        Next
        If start + length < TextLength Then
            Me.Select(start + length, 1)
            MyBase.SelectionFont = RunAt(runs, start + length).Font
        End If
        Me.Select(start, length)
    End Sub

    ''' <summary>
    ''' The length of the selection. Mono's SelectionLength counts one more when the selection
    ''' ends at the end of a wrapped line; the selected text has the true length.
    ''' </summary>
    Private Function SelectedLength() As Integer
        If MonoText.Available Then Return SelectedText.Length
        Return SelectionLength
    End Function

    Private Shared Function Restyle(ByVal current As FontStyle, ByVal style As FontStyle, ByVal turnOn As Boolean) As FontStyle
        If turnOn Then Return current Or style
        Return current And Not style
    End Function

    ''' <summary>
    ''' The whole text as runs of one font, colour and highlight: under Mono straight from its
    ''' document, otherwise character by character through the selection.
    ''' </summary>
    Private Function ReadRuns() As List(Of TextRun)
        If MonoText.Available Then
            Dim fromDocument As List(Of TextRun) = MonoText.ReadRuns(Me)
            If fromDocument IsNot Nothing Then Return fromDocument
        End If
        Dim runs As New List(Of TextRun)
        Dim selStart As Integer = SelectionStart
        Dim selLength As Integer = SelectionLength
        For i As Integer = 0 To TextLength - 1
            Me.Select(i, 1)
            Dim back As Color = MyBase.SelectionBackColor
            If back.ToArgb() = BackColor.ToArgb() Then back = Color.Empty
            AddRun(runs, i, 1, If(SelectionFont, Font), SelectionColor, back)
        Next
        Me.Select(selStart, selLength)
        Return runs
    End Function

    ''' <summary>
    ''' Adds a stretch of text to the runs, joining it to the last run when it looks the same;
    ''' a picture keeps a run of its own.
    ''' </summary>
    Private Shared Sub AddRun(ByVal runs As List(Of TextRun), ByVal start As Integer, ByVal length As Integer, ByVal f As Font, ByVal c As Color, ByVal back As Color, Optional ByVal picture As Object = Nothing)
        If runs.Count > 0 Then
            Dim last As TextRun = runs(runs.Count - 1)
            If last.Start + last.Length = start AndAlso last.Picture Is Nothing AndAlso picture Is Nothing AndAlso last.Font.Equals(f) AndAlso SameColor(last.Color, c) AndAlso SameColor(last.BackColor, back) Then
                last.Length += length
                Return
            End If
        End If
        runs.Add(New TextRun With {.Start = start, .Length = length, .Font = f, .Color = c, .BackColor = back, .Picture = picture})
    End Sub

    Private Shared Function SameColor(ByVal a As Color, ByVal b As Color) As Boolean
        Return a.IsEmpty = b.IsEmpty AndAlso a.ToArgb() = b.ToArgb()
    End Function

#End Region

#Region " Pictures "

    ''' <summary>
    ''' A picture in the text: the RTF group that it was read from, written back when the text is
    ''' read as RTF, and its image and size, drawn in the place that Mono keeps for it.
    ''' </summary>
    Private Class PictureEntry
        Public Group As String
        Public Image As Image
        Public WidthTwips As Integer
        Public HeightTwips As Integer
    End Class

    ' Under Mono, each picture placed here, by the picture object of its place in the document.
    Private m_pictures As New Dictionary(Of Object, PictureEntry)

    ' The character that stands for a picture in RTF read or written here.
    Private Const PictureMark As Char = ChrW(&HFFFC)

    ' A picture's character in the text: a tab, so that Mono, which measures a line's other
    ' characters with the font, takes the picture's own width for it.
    Private Const PictureChar As Char = ControlChars.Tab

    ' The character that stands where a highlight changes in RTF written here; in RTF read here,
    ' with the number of its colour added.
    Private Const HighlightMark As Char = ChrW(&HE000)

    ' The character that stands for a hidden part in RTF read here.
    Private Const HiddenMark As Char = ChrW(&HE100)

    ' The rest of an RTF group, with the groups inside it, after its opening brace.
    Private Const GroupRest As String = "(?>[^{}]+|\{(?<d>)|\}(?<-d>))*(?(d)(?!))\}"

    ''' <summary>
    ''' Puts a picture at the caret, in place of the selection, as a PNG picture in RTF.
    ''' </summary>
    Public Sub InsertImage(ByVal image As Image)
        Using png As New IO.MemoryStream()
            image.Save(png, Imaging.ImageFormat.Png)
            SelectedRtf = String.Format("{{\rtf1\ansi {{\pict\pngblip\picw{0}\pich{1}\picwgoal{2}\pichgoal{3} {4}}}}}",
                                        image.Width, image.Height, image.Width * 15, image.Height * 15, BitConverter.ToString(png.ToArray()).Replace("-", ""))
        End Using
    End Sub

    ''' <summary>
    ''' The whole text as RTF. Mono's RichTextBox puts a picture that it reads at the start of its
    ''' line, or shows a picture with properties as text, and writes none back; it neither reads
    ''' nor writes highlights, nor writes a paragraph's alignment; it drops hidden text and links no
    ''' e-mail address. Under Mono this property places the pictures where they stand and the
    ''' highlights, and writes them back with the alignment; it keeps each hidden part by its place,
    ''' and with DetectUrls makes each e-mail address a link.
    ''' </summary>
    Public Shadows Property Rtf() As String
        Get
            If Not MonoText.Available Then Return MyBase.Rtf
            ' A format change leaves Mono empty runs, whose formats it writes too, unlike the text
            ' read back: they are dropped first, and the caret and selection put on the runs left.
            MonoText.DropEmptyRuns(Me)
            Me.Select(SelectionStart, SelectedLength())
            MendPictures()
            Dim places As List(Of KeyValuePair(Of Integer, Object)) = MonoText.Pictures(Me).FindAll(Function(p) m_pictures.ContainsKey(p.Value))
            Dim groups As New Queue(Of String)(places.Select(Function(p) m_pictures(p.Value).Group))
            Dim t As String = Text
            Dim backs As New List(Of Color)
            Dim marks As List(Of KeyValuePair(Of Integer, Object)) = HighlightChanges(0, t.Length, backs)
            ' Mono writes a picture's character as text; for this, the picture mark stands in it,
            ' written as \'FFFC, and the group goes in its place. So the highlight mark stands in
            ' the character where the highlight changes, and \highlight and the character go there.
            MonoText.SetPictureChars(Me, places, PictureMark)
            MonoText.SetPictureChars(Me, marks, HighlightMark)
            Dim value As String = MyBase.Rtf
            MonoText.SetPictureChars(Me, places, PictureChar)
            MonoText.SetPictureChars(Me, marks, Nothing)
            value = System.Text.RegularExpressions.Regex.Replace(value, "\\'FFFC", Function(m) groups.Dequeue())
            ' The highlights' colours follow Mono's, which count from 0, or the automatic colour.
            Dim colours As List(Of Color) = backs.Where(Function(c) Not c.IsEmpty).Distinct().ToList()
            If colours.Count > 0 AndAlso Not value.Contains("{\colortbl ") Then value = value.Replace("{\*\generator", "{\colortbl ;}" & Environment.NewLine & "{\*\generator")
            Dim table As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(value, "\{\\colortbl ([^}]*)\}")
            Dim first As Integer = table.Groups(1).Value.Split(";"c).Length - 1
            If table.Success Then value = value.Insert(table.Index + table.Length - 1, String.Concat(colours.Select(Function(c) String.Format("\red{0}\green{1}\blue{2};", c.R, c.G, c.B))))
            value = PutHighlights(value, marks, backs, Function(c) first + colours.IndexOf(c))
            ' Mono ends the last paragraph with \par at times, and reads that back as the start of
            ' another, empty one: it is left out.
            value = System.Text.RegularExpressions.Regex.Replace(value, "\\par\n\}(?=\s*$)", "}")
            ' Mono starts the first paragraph with \pard, and ends each other one with its line
            ' end, \par and a new line; each paragraph starts anew there in its alignment. The line
            ' end is written as a line feed, which RTF read back gives.
            Dim para As Integer = 0
            Return System.Text.RegularExpressions.Regex.Replace(value, "(?<=RichTextBox;\})\\pard|\r?\n\\par\n", Function(m)
                                                                                                   Dim align As HorizontalAlignment = MonoText.Alignment(Me, para)
                                                                                                   para = t.IndexOf(ControlChars.Lf, para) + 1
                                                                                                   Return m.Value.Replace("\pard", "").Replace(vbCr, "") & "\pard " & {"", "\qr ", "\qc "}(align)
                                                                                               End Function)
        End Get
        Set(ByVal value As String)
            m_pictures.Clear()
            Dim groups As List(Of String) = TakePictures(value)
            ' Mono reads no highlight: in RTF written here, the highlight mark with the number of its
            ' colour stands in each.
            Dim colours As String() = System.Text.RegularExpressions.Regex.Match(value, "\{\\colortbl ?([^}]*)\}").Groups(1).Value.Split(";"c)
            If MonoText.Available AndAlso value.Contains("{\*\generator Mono RichTextBox;}") Then value = System.Text.RegularExpressions.Regex.Replace(value, "\\highlight(\d+) ?", Function(m) "\u" & (AscW(HighlightMark) - &H10000 + CInt(m.Groups(1).Value)) & "?")
            Dim hidden As New Queue(Of String)
            If MonoText.Available Then value = System.Text.RegularExpressions.Regex.Replace(value, "\\v (.*?)\\v0", Function(m)
                                                                                                      hidden.Enqueue(m.Groups(1).Value)
                                                                                                      Return "\u" & (AscW(HiddenMark) - &H10000) & "?"
                                                                                                  End Function)
            m_colours = colours.Select(Function(c) c.Trim()).Where(Function(c) c <> "").ToList()
            MyBase.Rtf = value
            PlacePictures(groups, 0)
            If MonoText.Available Then PlaceHighlights(colours)
            PlaceHidden(hidden)
            ' Taking out the marks is no change to undo.
            ClearUndo()
        End Set
    End Property

    ''' <summary>
    ''' Each place from start up to ends where the highlight changes, with its character; backs
    ''' gets the highlight from each.
    ''' </summary>
    Private Function HighlightChanges(ByVal start As Integer, ByVal ends As Integer, ByVal backs As List(Of Color)) As List(Of KeyValuePair(Of Integer, Object))
        Dim t As String = Text
        Dim marks As New List(Of KeyValuePair(Of Integer, Object))
        For Each run As TextRun In If(MonoText.ReadRuns(Me), New List(Of TextRun))
            Dim at As Integer = Math.Max(run.Start, start)
            If run.Picture Is Nothing AndAlso at < Math.Min(run.Start + run.Length, ends) AndAlso Not SameColor(run.BackColor, If(backs.Count = 0, Color.Empty, backs.Last)) Then
                marks.Add(New KeyValuePair(Of Integer, Object)(at, t(at)))
                backs.Add(run.BackColor)
            End If
        Next
        Return marks
    End Function

    ''' <summary>
    ''' Puts \highlight, with the number that number gives its colour (0 for none), and the
    ''' character of its place where Mono wrote each highlight mark in rtf.
    ''' </summary>
    Private Shared Function PutHighlights(ByVal rtf As String, ByVal marks As List(Of KeyValuePair(Of Integer, Object)), ByVal backs As List(Of Color), ByVal number As Func(Of Color, Integer)) As String
        Dim k As Integer = -1
        Return System.Text.RegularExpressions.Regex.Replace(rtf, "\\'E000", Function(m)
                                                                      k += 1
                                                                      Dim c As Char = CChar(marks(k).Value)
                                                                      Return "\highlight" & If(backs(k).IsEmpty, 0, number(backs(k))) & " " &
                                                                          If(AscW(c) > 127, "\'" & Hex(AscW(c)), If("\{}".Contains(c), "\" & c, CStr(c)))
                                                                  End Function)
    End Function

    ''' <summary>
    ''' Takes out the highlight marks of the RTF read and highlights the text from each to the next
    ''' in the colour of its number in colours, or in none for 0.
    ''' </summary>
    Private Sub PlaceHighlights(ByVal colours As String())
        Dim marks As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(Text, "[\uE000-\uE0FF]")
        If marks.Count = 0 Then Return
        For k As Integer = marks.Count - 1 To 0 Step -1
            Me.Select(marks(k).Index, 1)
            SelectedText = ""
        Next
        Dim stretches As New List(Of TextRun)
        For k As Integer = 0 To marks.Count - 1
            Dim n As Integer = AscW(marks(k).Value) - AscW(HighlightMark)
            Dim rgb As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(If(n > 0 AndAlso n < colours.Length, colours(n), ""), "\\red(\d+)\\green(\d+)\\blue(\d+)")
            Dim ends As Integer = If(k + 1 < marks.Count, marks(k + 1).Index - k - 1, TextLength)
            If rgb.Success Then stretches.Add(New TextRun With {.Start = marks(k).Index - k, .Length = ends - marks(k).Index + k,
                                                              .BackColor = Color.FromArgb(CInt(rgb.Groups(1).Value), CInt(rgb.Groups(2).Value), CInt(rgb.Groups(3).Value))})
        Next
        MonoText.SetHighlights(Me, stretches)
        m_highlighted = stretches.Count > 0
        Me.Select(TextLength, 0)
    End Sub

    ''' <summary>
    ''' Takes out the hidden marks of the RTF read and keeps each hidden part by the place where it
    ''' stood; under Mono with DetectUrls, makes each e-mail address a link.
    ''' </summary>
    Private Sub PlaceHidden(ByVal hidden As Queue(Of String))
        m_hiddenAt.Clear()
        Dim at As Integer = Text.IndexOf(HiddenMark)
        While at >= 0
            Me.Select(at, 1)
            SelectedText = ""
            m_hiddenAt(at) = hidden.Dequeue()
            at = Text.IndexOf(HiddenMark)
        End While
        If Not MonoText.Available OrElse Not DetectUrls Then Return
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(Text, "[\w.+-]+@[\w-]+(\.[\w-]+)+")
            m_links.Add(New LinkRange With {.Start = m.Index, .Length = m.Length, .Text = m.Value, .Hidden = ""})
        Next
    End Sub

    ''' <summary>
    ''' Under Mono, takes each picture group out of rtf, leaving the picture mark in its place.
    ''' </summary>
    Private Shared Function TakePictures(ByRef rtf As String) As List(Of String)
        Dim groups As New List(Of String)
        If MonoText.PicturesAvailable AndAlso rtf.Contains("\pict") Then
            rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "\{\\pict" & GroupRest,
                                                               Function(m)
                                                                   groups.Add(m.Value)
                                                                   Return "\u-4?"
                                                               End Function)
        End If
        Return groups
    End Function

    ''' <summary>
    ''' Puts each picture of groups in the place of the next picture mark from start on.
    ''' </summary>
    Private Sub PlacePictures(ByVal groups As List(Of String), ByVal start As Integer)
        If groups.Count = 0 Then Return
        Dim caret As Integer = SelectionStart
        Dim at As Integer = start - 1
        For Each group As String In groups
            at = Text.IndexOf(PictureMark, at + 1)
            If at < 0 Then Exit For
            Dim entry As PictureEntry = ReadPicture(group)
            ' The mark gives way to the picture.
            Me.Select(at, 1)
            SelectedText = ""
            m_pictures(MonoText.InsertPicture(Me, at, entry.WidthTwips, entry.HeightTwips)) = entry
        Next
        Me.Select(caret, 0)
        Invalidate()
    End Sub

    ''' <summary>
    ''' The image of an RTF picture group (its data in hex) and its size in twips: its goal size,
    ''' or its image's pixels, scaled by its percentages.
    ''' </summary>
    Private Shared Function ReadPicture(ByVal group As String) As PictureEntry
        Dim words As String = System.Text.RegularExpressions.Regex.Replace(group.Substring(1, group.Length - 2), "\{" & GroupRest, " ")
        Dim hex As String = System.Text.RegularExpressions.Regex.Replace(words, "\\[a-z]+-?\d* ?|\s", "")
        Dim data(hex.Length \ 2 - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = Convert.ToByte(hex.Substring(2 * i, 2), 16)
        Next
        Dim entry As New PictureEntry With {.Group = group, .Image = Image.FromStream(New IO.MemoryStream(data))}
        entry.WidthTwips = Twips(words, "picwgoal", "picscalex", entry.Image.Width)
        entry.HeightTwips = Twips(words, "pichgoal", "picscaley", entry.Image.Height)
        ' libgdiplus draws a metafile onto a bitmap, not onto a window.
        If TypeOf entry.Image Is Imaging.Metafile Then entry.Image = New Bitmap(entry.Image, Math.Max(1, entry.WidthTwips \ 15), Math.Max(1, entry.HeightTwips \ 15))
        Return entry
    End Function

    Private Shared Function Twips(ByVal words As String, ByVal goal As String, ByVal scale As String, ByVal pixels As Integer) As Integer
        Dim g As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(words, "\\" & goal & "(\d+)")
        Dim s As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(words, "\\" & scale & "(\d+)")
        Dim size As Integer = If(g.Success, CInt(g.Groups(1).Value), pixels * 15)
        If s.Success Then size = size * CInt(s.Groups(1).Value) \ 100
        Return size
    End Function

    ''' <summary>
    ''' Under Mono, readies the pictures for the caret after the lines were laid out anew.
    ''' </summary>
    Private Sub MendPictures()
        ' The base constructor can raise events before the fields are set.
        If m_pictures IsNot Nothing AndAlso m_pictures.Count > 0 Then MonoText.MendPictureTags(Me)
    End Sub

    ''' <summary>
    ''' Mono puts the caret before a picture wherever the picture is clicked; a click on its right
    ''' half puts it after the picture, as a click on a letter does.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim at As Integer = SelectionStart
        Dim entry As PictureEntry = Nothing
        If e.Button = MouseButtons.Left AndAlso SelectionLength = 0 AndAlso m_pictures.Count > 0 AndAlso
           MonoText.Pictures(Me).Exists(Function(p) p.Key = at AndAlso m_pictures.TryGetValue(p.Value, entry)) AndAlso
           e.X > GetPositionFromCharIndex(at).X + entry.WidthTwips \ 30 Then Me.Select(at + 1, 0)
    End Sub

    ''' <summary>
    ''' Draws the pictures after Mono has drawn the text, which leaves their places empty.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Mono lays the lines out again at many points, a change of focus among them, and a
        ' message can move the caret.
        MendPictures()
        MyBase.WndProc(m)
        If m.Msg = &HF AndAlso m_pictures.Count > 0 Then
            Using g As Graphics = CreateGraphics()
                For Each p As KeyValuePair(Of Integer, Object) In MonoText.Pictures(Me)
                    Dim entry As PictureEntry = Nothing
                    If m_pictures.TryGetValue(p.Value, entry) Then
                        Dim at As Point = GetPositionFromCharIndex(p.Key)
                        g.DrawImage(entry.Image, at.X, at.Y, entry.WidthTwips * g.DpiX / 1440, entry.HeightTwips * g.DpiY / 1440)
                    End If
                Next
            End Using
        End If
    End Sub

#End Region

#Region " Printing "

    ''' <summary>
    ''' Lays the text from charFrom up to charTo onto the page inside e.MarginBounds: each run in
    ''' its font, size, style and colour over its highlight, each paragraph in its alignment, lines
    ''' wrapped at spaces. Returns the index of the first character that did not fit on the page,
    ''' or charTo when all did; a page always takes at least one line. measureOnly works out the
    ''' same without drawing. The runs are read on the first page (charFrom 0) and kept until
    ''' FormatRangeDone or until the text changes.
    ''' </summary>
    Public Function FormatRange(ByVal measureOnly As Boolean, ByVal e As PrintPageEventArgs, ByVal charFrom As Integer, ByVal charTo As Integer) As Integer
        charTo = Math.Min(charTo, TextLength)
        If charFrom < 0 Then charFrom = 0
        If charFrom >= charTo Then Return charTo

        Dim selStart As Integer = SelectionStart
        Dim selLength As Integer = SelectedLength()
        Dim current As String = Text
        Dim g As Graphics = e.Graphics
        Dim area As Rectangle = e.MarginBounds
        Dim fmt As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
        Dim brushes As New Dictionary(Of Integer, SolidBrush)
        Dim pos As Integer = charFrom
        Try
            If m_runs Is Nothing OrElse charFrom = 0 OrElse Not String.Equals(m_runsText, current) Then
                MendPictures()
                m_runs = ReadRuns()
                m_runsText = current
            End If

            Dim y As Single = area.Top
            Dim firstLine As Boolean = True
            Dim paraStart As Integer = -1
            Dim align As HorizontalAlignment = HorizontalAlignment.Left
            While pos < charTo
                Dim nextPos As Integer
                Dim pieces As List(Of Piece) = LayoutLine(g, fmt, current, pos, charTo, area.Width, nextPos)

                Dim ascent As Single = 0
                Dim descent As Single = 0
                Dim lineWidth As Single = 0
                For Each p As Piece In pieces
                    Dim h As Single = p.Run.Font.GetHeight(g)
                    Dim a As Single = FontAscent(p.Run.Font, h)
                    ascent = Math.Max(ascent, a)
                    descent = Math.Max(descent, h - a)
                    Dim picture As PictureEntry = PictureOf(p.Run)
                    If picture IsNot Nothing Then ascent = Math.Max(ascent, picture.HeightTwips / 14.4F)
                    If Not p.Blank Then lineWidth = p.X + p.Width
                Next
                Dim lineHeight As Single = ascent + descent
                If Not firstLine AndAlso y + lineHeight > area.Bottom Then Exit While

                If Not measureOnly Then
                    Dim lineParaStart As Integer = current.LastIndexOf(ControlChars.Lf, Math.Max(pos - 1, 0)) + 1
                    If pos = 0 Then lineParaStart = 0
                    If lineParaStart <> paraStart Then
                        paraStart = lineParaStart
                        Me.Select(paraStart, 0)
                        align = SelectionAlignment
                    End If
                    Dim offset As Single = 0
                    If align = HorizontalAlignment.Center Then offset = Math.Max(0, (area.Width - lineWidth) / 2)
                    If align = HorizontalAlignment.Right Then offset = Math.Max(0, area.Width - lineWidth)
                    For Each p As Piece In pieces
                        Dim x As Single = area.Left + offset + p.X
                        Dim back As Color = p.Run.BackColor
                        If Not back.IsEmpty AndAlso back.A > 0 AndAlso back.ToArgb() <> BackColor.ToArgb() Then
                            g.FillRectangle(BrushFor(brushes, back), x, y, p.Width, lineHeight)
                        End If
                        Dim picture As PictureEntry = PictureOf(p.Run)
                        If picture IsNot Nothing Then
                            Dim h As Single = picture.HeightTwips / 14.4F
                            g.DrawImage(picture.Image, x, y + ascent - h, p.Width, h)
                        ElseIf Not p.Blank Then
                            Dim fore As Color = p.Run.Color
                            If fore.IsEmpty Then fore = ForeColor
                            Dim h As Single = p.Run.Font.GetHeight(g)
                            g.DrawString(current.Substring(p.Start, p.Length), p.Run.Font, BrushFor(brushes, fore), x, y + ascent - FontAscent(p.Run.Font, h), fmt)
                        End If
                    Next
                End If

                y += lineHeight
                pos = nextPos
                firstLine = False
            End While
        Finally
            For Each b As SolidBrush In brushes.Values
                b.Dispose()
            Next
            fmt.Dispose()
            Me.Select(selStart, selLength)
        End Try
        Return pos
    End Function

    ''' <summary>
    ''' Forgets the runs that FormatRange read.
    ''' </summary>
    Public Sub FormatRangeDone()
        m_runs = Nothing
        m_runsText = Nothing
    End Sub

    ''' <summary>
    ''' Fills one printed line from start: words and the spaces after them while they fit in
    ''' width, a line feed ending the line. A word too wide for a line of its own is cut where it
    ''' stops fitting. nextPos gets the first character of the next line.
    ''' </summary>
    Private Function LayoutLine(ByVal g As Graphics, ByVal fmt As StringFormat, ByVal text As String, ByVal start As Integer, ByVal limit As Integer, ByVal width As Single, ByRef nextPos As Integer) As List(Of Piece)
        Dim pieces As New List(Of Piece)
        Dim x As Single = 0
        Dim hasWord As Boolean = False
        Dim i As Integer = start
        While i < limit
            If text(i) = ControlChars.Lf Then
                ' Kept with no width so that an empty line still has a height.
                pieces.Add(New Piece With {.Start = i, .Length = 1, .Run = RunAt(m_runs, i), .X = x, .Blank = True})
                i += 1
                Exit While
            End If
            Dim blank As Boolean = IsBlank(text, i)
            Dim j As Integer = i
            While j < limit AndAlso text(j) <> ControlChars.Lf AndAlso IsBlank(text, j) = blank
                j += 1
            End While
            Dim parts As List(Of Piece) = Measure(g, fmt, text, i, j, x, blank)
            Dim w As Single = WidthOf(parts, x)
            If blank OrElse x + w <= width Then
                pieces.AddRange(parts)
                x += w
                If Not blank Then hasWord = True
                i = j
            ElseIf Not hasWord Then
                Dim k As Integer = i + 1
                While k < j AndAlso x + WidthOf(Measure(g, fmt, text, i, k + 1, x, False), x) <= width
                    k += 1
                End While
                pieces.AddRange(Measure(g, fmt, text, i, k, x, False))
                i = k
                Exit While
            Else
                Exit While
            End If
        End While
        nextPos = i
        Return pieces
    End Function

    ''' <summary>
    ''' The pieces of text from i up to j, one for each run they touch, placed from x on.
    ''' </summary>
    Private Function Measure(ByVal g As Graphics, ByVal fmt As StringFormat, ByVal text As String, ByVal i As Integer, ByVal j As Integer, ByVal x As Single, ByVal blank As Boolean) As List(Of Piece)
        Dim parts As New List(Of Piece)
        Dim k As Integer = i
        While k < j
            Dim run As TextRun = RunAt(m_runs, k)
            Dim e As Integer = Math.Min(j, run.Start + run.Length)
            Dim s As String = text.Substring(k, e - k).Replace(ControlChars.Tab, "    ").Replace(ControlChars.Cr, "")
            Dim w As Single = 0
            Dim picture As PictureEntry = PictureOf(run)
            If picture IsNot Nothing Then
                w = picture.WidthTwips / 14.4F
            ElseIf s.Length > 0 Then
                w = g.MeasureString(s, run.Font, PointF.Empty, fmt).Width
            End If
            parts.Add(New Piece With {.Start = k, .Length = e - k, .Run = run, .X = x, .Width = w, .Blank = blank})
            x += w
            k = e
        End While
        Return parts
    End Function

    ''' <summary>
    ''' The picture that a run shows, or Nothing. Printed, its size is in hundredths of an inch.
    ''' </summary>
    Private Function PictureOf(ByVal run As TextRun) As PictureEntry
        Dim entry As PictureEntry = Nothing
        If run.Picture IsNot Nothing Then m_pictures.TryGetValue(run.Picture, entry)
        Return entry
    End Function

    Private Shared Function WidthOf(ByVal parts As List(Of Piece), ByVal x As Single) As Single
        If parts.Count = 0 Then Return 0
        Dim last As Piece = parts(parts.Count - 1)
        Return last.X + last.Width - x
    End Function

    ''' <summary>
    ''' Whether character i is space between words; a picture is not.
    ''' </summary>
    Private Function IsBlank(ByVal text As String, ByVal i As Integer) As Boolean
        Dim c As Char = text(i)
        Return (c = " "c OrElse c = ControlChars.Tab OrElse c = ControlChars.Cr) AndAlso PictureOf(RunAt(m_runs, i)) Is Nothing
    End Function

    ''' <summary>
    ''' The run holding character i.
    ''' </summary>
    Private Shared Function RunAt(ByVal runs As List(Of TextRun), ByVal i As Integer) As TextRun
        Dim lo As Integer = 0
        Dim hi As Integer = runs.Count - 1
        While lo < hi
            Dim m As Integer = (lo + hi + 1) \ 2
            If runs(m).Start <= i Then lo = m Else hi = m - 1
        End While
        Return runs(lo)
    End Function

    ''' <summary>
    ''' The part of a line's height above the baseline, for a font whose line height is height.
    ''' </summary>
    Private Shared Function FontAscent(ByVal f As Font, ByVal height As Single) As Single
        Return height * f.FontFamily.GetCellAscent(f.Style) / f.FontFamily.GetLineSpacing(f.Style)
    End Function

    Private Shared Function BrushFor(ByVal brushes As Dictionary(Of Integer, SolidBrush), ByVal c As Color) As SolidBrush
        Dim b As SolidBrush = Nothing
        If Not brushes.TryGetValue(c.ToArgb(), b) Then
            b = New SolidBrush(c)
            brushes(c.ToArgb()) = b
        End If
        Return b
    End Function

#End Region

    ''' <summary>
    ''' Reaches the text document inside Mono's RichTextBox: its lines, and their tags (the runs of
    ''' one format), whose back colour Mono draws but does not let the RichTextBox set. Available
    ''' is False on other runtimes, or when Mono's internals differ from those found here.
    ''' </summary>
    Private NotInheritable Class MonoText

        Private Shared ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Private Shared ReadOnly DocumentField As FieldInfo
        Private Shared ReadOnly LineCount As PropertyInfo
        Private Shared ReadOnly GetLine As MethodInfo
        Private Shared ReadOnly LineText As FieldInfo
        Private Shared ReadOnly LineTags As FieldInfo
        Private Shared ReadOnly LineAlignment As FieldInfo
        Private Shared ReadOnly LineRecalc As FieldInfo
        Private Shared ReadOnly LineStreamline As MethodInfo
        Private Shared ReadOnly TagNext As FieldInfo
        Private Shared ReadOnly TagStart As PropertyInfo
        Private Shared ReadOnly TagLength As PropertyInfo
        Private Shared ReadOnly TagFont As PropertyInfo
        Private Shared ReadOnly TagColor As PropertyInfo
        Private Shared ReadOnly TagBackColor As PropertyInfo
        Private Shared ReadOnly FormatText As MethodInfo
        Private Shared ReadOnly BackColorSpecified As Object
        Private Shared ReadOnly PictureTagType As Type
        Private Shared ReadOnly TagPicture As FieldInfo
        Private Shared ReadOnly TagPrevious As PropertyInfo
        Private Shared ReadOnly CopyFormatting As MethodInfo
        Private Shared ReadOnly UpdateView As MethodInfo
        Private Shared ReadOnly DocumentWrap As FieldInfo
        Private Shared ReadOnly TagLinkText As PropertyInfo
        Private Shared ReadOnly PictureType As Type
        Private Shared ReadOnly SetWidthFromTwips As MethodInfo
        Private Shared ReadOnly SetHeightFromTwips As MethodInfo
        Private Shared ReadOnly InsertPictureAt As MethodInfo
        Private Shared ReadOnly SelectionLengthField As FieldInfo
        Public Shared ReadOnly Available As Boolean
        Public Shared ReadOnly PicturesAvailable As Boolean

        Shared Sub New()
            If Type.GetType("Mono.Runtime") Is Nothing Then Return
            SelectionLengthField = GetType(TextBoxBase).GetField("selection_length", Flags)
            DocumentField = GetType(TextBoxBase).GetField("document", Flags)
            If DocumentField Is Nothing Then Return
            Dim documentType As Type = DocumentField.FieldType
            LineCount = documentType.GetProperty("Lines", Flags)
            GetLine = documentType.GetMethod("GetLine", Flags, Nothing, New Type() {GetType(Integer)}, Nothing)
            If LineCount Is Nothing OrElse GetLine Is Nothing Then Return
            Dim lineType As Type = GetLine.ReturnType
            ' Mono counts a font as kerned once a line that begins in it measures otherwise as a whole
            ' than character by character, as any line of two fonts does, and from then on measures
            ' each character of such a line with all the text before it in the character's own font:
            ' the text after a change of font was drawn over it. Its list of those fonts is replaced
            ' by one that keeps none, and each character is measured alone.
            Dim kerningFonts As FieldInfo = lineType.GetField("kerning_fonts", BindingFlags.Static Or BindingFlags.NonPublic)
            If kerningFonts IsNot Nothing Then kerningFonts.SetValue(Nothing, New NoKerning())
            LineText = lineType.GetField("text", Flags)
            LineTags = lineType.GetField("tags", Flags)
            LineAlignment = lineType.GetField("alignment", Flags)
            LineRecalc = lineType.GetField("recalc", Flags)
            LineStreamline = lineType.GetMethod("Streamline", Flags)
            If LineText Is Nothing OrElse LineTags Is Nothing OrElse LineAlignment Is Nothing Then Return
            Dim tagType As Type = LineTags.FieldType
            TagNext = tagType.GetField("next", Flags)
            TagStart = tagType.GetProperty("Start", Flags)
            TagLength = tagType.GetProperty("Length", Flags)
            TagFont = tagType.GetProperty("Font", Flags)
            TagColor = tagType.GetProperty("Color", Flags)
            TagBackColor = tagType.GetProperty("BackColor", Flags)
            Dim specifiedType As Type = GetType(TextBoxBase).Assembly.GetType("System.Windows.Forms.FormatSpecified")
            If TagNext Is Nothing OrElse TagStart Is Nothing OrElse TagLength Is Nothing OrElse TagFont Is Nothing OrElse
               TagColor Is Nothing OrElse TagBackColor Is Nothing OrElse specifiedType Is Nothing Then Return
            FormatText = tagType.GetMethod("FormatText", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, New Type() {lineType, GetType(Integer), GetType(Integer), GetType(Font), GetType(Color), GetType(Color), specifiedType}, Nothing)
            If FormatText Is Nothing Then Return
            BackColorSpecified = [Enum].Parse(specifiedType, "BackColor")
            Available = True

            PictureTagType = GetType(TextBoxBase).Assembly.GetType("System.Windows.Forms.PictureTag")
            PictureType = GetType(TextBoxBase).Assembly.GetType("System.Windows.Forms.RTF.Picture")
            InsertPictureAt = documentType.GetMethod("InsertPicture", Flags)
            DocumentWrap = documentType.GetField("wrap", Flags)
            UpdateView = documentType.GetMethod("UpdateView", Flags, Nothing, New Type() {lineType, GetType(Integer)}, Nothing)
            If PictureTagType Is Nothing OrElse PictureType Is Nothing OrElse InsertPictureAt Is Nothing Then Return
            TagPicture = PictureTagType.GetField("picture", Flags)
            TagPrevious = tagType.GetProperty("Previous", Flags)
            CopyFormatting = tagType.GetMethod("CopyFormattingFrom", Flags)
            TagLinkText = tagType.GetProperty("LinkText", Flags)
            SetWidthFromTwips = PictureType.GetMethod("SetWidthFromTwips", Flags)
            SetHeightFromTwips = PictureType.GetMethod("SetHeightFromTwips", Flags)
            PicturesAvailable = LineRecalc IsNot Nothing AndAlso DocumentWrap IsNot Nothing AndAlso UpdateView IsNot Nothing AndAlso TagLinkText IsNot Nothing AndAlso TagPicture IsNot Nothing AndAlso TagPrevious IsNot Nothing AndAlso CopyFormatting IsNot Nothing AndAlso SetWidthFromTwips IsNot Nothing AndAlso SetHeightFromTwips IsNot Nothing
        End Sub

        ''' <summary>
        ''' Mono's list of the fonts that it measures as kerned; it keeps none.
        ''' </summary>
        Private NotInheritable Class NoKerning
            Inherits System.Collections.Hashtable

            Public Overrides Sub Add(ByVal key As Object, ByVal value As Object)
            End Sub

        End Class

        ''' <summary>
        ''' Mono's SelectionFont and SelectionColor read the selection's length from a field that
        ''' only Select and SelectionLength set: after the caret is moved by a key or the mouse they
        ''' read the length of an earlier selection, and on an empty line find no run and throw.
        ''' The field is given the selection's length.
        ''' </summary>
        Public Shared Sub MendSelectionLength(ByVal box As RichTextBox, ByVal length As Integer)
            If SelectionLengthField IsNot Nothing Then SelectionLengthField.SetValue(box, length)
        End Sub

        ''' <summary>
        ''' Each line of the document (a shown line, wrapped or not) with the index of its first
        ''' character; Nothing when the lines do not add up to the text.
        ''' </summary>
        Private Shared Function Lines(ByVal box As RichTextBox) As List(Of KeyValuePair(Of Object, Integer))
            Dim doc As Object = DocumentField.GetValue(box)
            Dim count As Integer = CInt(LineCount.GetValue(doc, Nothing))
            Dim list As New List(Of KeyValuePair(Of Object, Integer))
            Dim offset As Integer = 0
            For n As Integer = 1 To count
                Dim line As Object = GetLine.Invoke(doc, New Object() {n})
                list.Add(New KeyValuePair(Of Object, Integer)(line, offset))
                offset += CType(LineText.GetValue(line), System.Text.StringBuilder).Length
            Next
            If offset <> box.TextLength Then Return Nothing
            Return list
        End Function

        ''' <summary>
        ''' The runs of the whole text, read from the lines' tags; Nothing when the lines cannot be
        ''' matched to the text.
        ''' </summary>
        Public Shared Function ReadRuns(ByVal box As RichTextBox) As List(Of TextRun)
            Dim lineList As List(Of KeyValuePair(Of Object, Integer)) = Lines(box)
            If lineList Is Nothing Then Return Nothing
            Dim runs As New List(Of TextRun)
            For Each entry As KeyValuePair(Of Object, Integer) In lineList
                Dim tag As Object = LineTags.GetValue(entry.Key)
                While tag IsNot Nothing
                    Dim length As Integer = CInt(TagLength.GetValue(tag, Nothing))
                    If length > 0 Then
                        ' Tag positions count from 1.
                        Dim start As Integer = entry.Value + CInt(TagStart.GetValue(tag, Nothing)) - 1
                        Dim picture As Object = Nothing
                        If PicturesAvailable AndAlso PictureTagType.IsInstanceOfType(tag) Then picture = TagPicture.GetValue(tag)
                        AddRun(runs, start, length, CType(TagFont.GetValue(tag, Nothing), Font), CType(TagColor.GetValue(tag, Nothing), Color), CType(TagBackColor.GetValue(tag, Nothing), Color), picture)
                    End If
                    tag = TagNext.GetValue(tag)
                End While
            Next
            Return runs
        End Function

        ''' <summary>
        ''' Drops the empty text runs of each line, as Mono does after a deletion, and joins the runs
        ''' that look the same; MendPictureTags gives a picture its empty neighbours back. Mono's
        ''' runs look the same to it whatever their highlight, so each run is given its own again.
        ''' </summary>
        Public Shared Sub DropEmptyRuns(ByVal box As RichTextBox)
            Dim lineList As List(Of KeyValuePair(Of Object, Integer)) = Lines(box)
            If lineList Is Nothing OrElse LineStreamline Is Nothing Then Return
            Dim runs As List(Of TextRun) = ReadRuns(box)
            For Each entry As KeyValuePair(Of Object, Integer) In lineList
                LineStreamline.Invoke(entry.Key, New Object() {lineList.Count})
            Next
            SetHighlights(box, runs.FindAll(Function(r) r.Picture Is Nothing))
        End Sub

        ''' <summary>
        ''' The alignment of the line that holds character at; Left when the lines cannot be
        ''' matched to the text.
        ''' </summary>
        Public Shared Function Alignment(ByVal box As RichTextBox, ByVal at As Integer) As HorizontalAlignment
            Dim lineList As List(Of KeyValuePair(Of Object, Integer)) = Lines(box)
            If lineList Is Nothing Then Return HorizontalAlignment.Left
            Return CType(LineAlignment.GetValue(lineList.FindLast(Function(l) l.Value <= at).Key), HorizontalAlignment)
        End Function

        ''' <summary>
        ''' The place of each picture in the text, with its picture object.
        ''' </summary>
        Public Shared Function Pictures(ByVal box As RichTextBox) As List(Of KeyValuePair(Of Integer, Object))
            Dim list As New List(Of KeyValuePair(Of Integer, Object))
            Dim runs As List(Of TextRun) = ReadRuns(box)
            If runs Is Nothing Then Return list
            For Each r As TextRun In runs
                If r.Picture IsNot Nothing Then list.Add(New KeyValuePair(Of Integer, Object)(r.Start, r.Picture))
            Next
            Return list
        End Function

        ''' <summary>
        ''' Puts a picture of the given size before character at, shown by the picture mark, and
        ''' returns its picture object.
        ''' </summary>
        Public Shared Function InsertPicture(ByVal box As RichTextBox, ByVal at As Integer, ByVal widthTwips As Integer, ByVal heightTwips As Integer) As Object
            Dim picture As Object = Activator.CreateInstance(PictureType, True)
            SetWidthFromTwips.Invoke(picture, New Object() {widthTwips})
            SetHeightFromTwips.Invoke(picture, New Object() {heightTwips})
            Dim doc As Object = DocumentField.GetValue(box)
            Dim entry As KeyValuePair(Of Object, Integer) = Lines(box).FindLast(Function(l) l.Value <= at)
            ' Mono's InsertPicture leaves the tag after the picture linked back past it, and a wrap
            ' then drops the picture from its line: the line is wrapped only once the links are
            ' mended.
            Dim wrap As Object = DocumentWrap.GetValue(doc)
            DocumentWrap.SetValue(doc, False)
            InsertPictureAt.Invoke(doc, New Object() {entry.Key, at - entry.Value, picture})
            SetPictureChars(box, New List(Of KeyValuePair(Of Integer, Object)) From {New KeyValuePair(Of Integer, Object)(at, picture)}, PictureChar)
            MendPictureTags(box)
            DocumentWrap.SetValue(doc, wrap)
            UpdateView.Invoke(doc, New Object() {entry.Key, at - entry.Value})
            MendPictureTags(box)
            Return picture
        End Function

        ''' <summary>
        ''' Sets the character of each picture at its place; with c Nothing, the character that each
        ''' place holds.
        ''' </summary>
        Public Shared Sub SetPictureChars(ByVal box As RichTextBox, ByVal places As List(Of KeyValuePair(Of Integer, Object)), ByVal c As Char)
            Dim lineList As List(Of KeyValuePair(Of Object, Integer)) = Lines(box)
            For Each place As KeyValuePair(Of Integer, Object) In places
                Dim entry As KeyValuePair(Of Object, Integer) = lineList.FindLast(Function(l) l.Value <= place.Key)
                CType(LineText.GetValue(entry.Key), System.Text.StringBuilder)(place.Key - entry.Value) = If(c = Nothing, CChar(place.Value), c)
            Next
        End Sub

        ''' <summary>
        ''' Mono's caret steps off a picture onto the tag before or after it, and fails where the
        ''' picture begins or ends its line, as where Return before a picture moves it to a new
        ''' line; each picture gets an empty text tag before it, and one after it where it ends its
        ''' line. The back links, which Mono's InsertPicture leaves pointing past the picture, are
        ''' set again, and a line whose tags were moved is measured again.
        ''' </summary>
        Public Shared Sub MendPictureTags(ByVal box As RichTextBox)
            Dim lineList As List(Of KeyValuePair(Of Object, Integer)) = Lines(box)
            If lineList Is Nothing Then Return
            For Each entry As KeyValuePair(Of Object, Integer) In lineList
                Dim text As System.Text.StringBuilder = CType(LineText.GetValue(entry.Key), System.Text.StringBuilder)
                Dim layOut As Boolean = False
                Dim before As Object = Nothing
                Dim tag As Object = LineTags.GetValue(entry.Key)
                While tag IsNot Nothing
                    If PictureTagType.IsInstanceOfType(tag) Then
                        ' Mono joins neighbouring tags that look the same, and so two pictures
                        ' side by side; the link text, unused, tells each picture apart.
                        TagLinkText.SetValue(tag, CStr(Runtime.CompilerServices.RuntimeHelpers.GetHashCode(TagPicture.GetValue(tag))), Nothing)
                        Dim start As Integer = CInt(TagStart.GetValue(tag, Nothing))
                        ' A format change from the picture on splits its character off into a text
                        ' tag; the character is given back.
                        Dim following As Object = TagNext.GetValue(tag)
                        If CInt(TagLength.GetValue(tag, Nothing)) = 0 AndAlso start <= text.Length AndAlso text(start - 1) = PictureChar AndAlso
                           following IsNot Nothing AndAlso Not PictureTagType.IsInstanceOfType(following) Then
                            While following IsNot Nothing AndAlso CInt(TagStart.GetValue(following, Nothing)) = start
                                TagStart.SetValue(following, start + 1, Nothing)
                                following = TagNext.GetValue(following)
                            End While
                            layOut = True
                        End If
                        ' A character typed after a picture goes into the tag before it, and the
                        ' picture onto that character; the picture (and the empty tag before it) is
                        ' moved back onto its own.
                        If start > 1 AndAlso start <= text.Length AndAlso text(start - 1) <> PictureChar AndAlso text(start - 2) = PictureChar Then
                            While following IsNot Nothing AndAlso CInt(TagStart.GetValue(following, Nothing)) = start + 1
                                TagStart.SetValue(following, start, Nothing)
                                following = TagNext.GetValue(following)
                            End While
                            start -= 1
                            TagStart.SetValue(tag, start, Nothing)
                            If before IsNot Nothing AndAlso CInt(TagStart.GetValue(before, Nothing)) > start Then TagStart.SetValue(before, start, Nothing)
                            layOut = True
                        End If
                        If before Is Nothing OrElse CInt(TagLength.GetValue(before, Nothing)) > 0 Then
                            Dim empty As Object = EmptyTag(entry.Key, tag, start)
                            If before Is Nothing Then LineTags.SetValue(entry.Key, empty) Else TagNext.SetValue(before, empty)
                            TagPrevious.SetValue(empty, before, Nothing)
                            TagNext.SetValue(empty, tag)
                            before = empty
                        End If
                        If TagNext.GetValue(tag) Is Nothing Then TagNext.SetValue(tag, EmptyTag(entry.Key, tag, start + 1))
                    End If
                    TagPrevious.SetValue(tag, before, Nothing)
                    before = tag
                    tag = TagNext.GetValue(tag)
                End While
                If layOut Then
                    LineRecalc.SetValue(entry.Key, True)
                    UpdateView.Invoke(DocumentField.GetValue(box), New Object() {entry.Key, 0})
                End If
            Next
        End Sub

        Private Shared Function EmptyTag(ByVal line As Object, ByVal model As Object, ByVal start As Integer) As Object
            Dim tag As Object = Activator.CreateInstance(LineTags.FieldType, Flags, Nothing, New Object() {line, start}, Nothing)
            CopyFormatting.Invoke(tag, New Object() {model})
            Return tag
        End Function

        ''' <summary>
        ''' Colours the background of each stretch with its BackColor (Color.Empty for none), one
        ''' line at a time, through the tags' FormatText (positions from 1).
        ''' </summary>
        Public Shared Sub SetHighlights(ByVal box As RichTextBox, ByVal stretches As List(Of TextRun))
            Dim lineList As List(Of KeyValuePair(Of Object, Integer)) = Lines(box)
            If lineList Is Nothing Then Return
            For Each entry As KeyValuePair(Of Object, Integer) In lineList
                Dim line As Object = entry.Key
                Dim offset As Integer = entry.Value
                Dim lineLength As Integer = CType(LineText.GetValue(line), System.Text.StringBuilder).Length
                For Each r As TextRun In stretches
                    Dim a As Integer = Math.Max(r.Start, offset)
                    Dim b As Integer = Math.Min(r.Start + r.Length, offset + lineLength)
                    If a < b Then
                        FormatText.Invoke(Nothing, New Object() {line, a - offset + 1, b - a, Nothing, Color.Empty, r.BackColor, BackColorSpecified})
                    End If
                Next
            Next
            box.Invalidate()
        End Sub

    End Class

End Class

''' <summary>
''' The notes editor's text box, and the text component that the spell checker works on. The
''' three properties below are the spell checker's settings that Notes' designer gives it; they
''' are kept here for the spell checker, and the box itself does not act on them.
''' </summary>
Public Class KeyotiRichTextBoxEx
    Inherits RichTextBoxEx

    ''' <summary>
    ''' Whether the spell checker offers its own cut, copy and paste menu.
    ''' </summary>
    Public Property ShowCutCopyPasteContextMenu As Boolean = True

    ''' <summary>
    ''' How far below the text, in pixels, misspelt words are underlined.
    ''' </summary>
    Public Property UnderlineYOffset As Integer = 0

    ''' <summary>
    ''' Whether the spell checker's changes to the text can be undone.
    ''' </summary>
    Public Property UseUndoCompatibleTextAccess As Boolean = False

End Class
