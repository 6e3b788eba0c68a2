Imports System.IO
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports LordeLor.DataAccess

''' <summary>
''' Dialog that lists the saved files of one kind: "Notes" (verse notes), "Journal" (daily
''' journals) or "Documents" (the documents of wxr.db). Choosing a note sets VerseID to its verse
''' in Version for the main window to go to; a journal opens in the notes editor through the
''' owner's ShowNoteForm, a document in ReferenceStudy.
''' </summary>
Public Class BrowseNotes

    ''' <summary>
    ''' The chosen note's verse id in Version, or -1 while none is chosen. Notes only.
    ''' </summary>
    Public VerseID As Integer = -1
    ''' <summary>
    ''' The short name of the Bible the notes' verses are looked up in, e.g. "KJV".
    ''' </summary>
    Public Version As String = ""

    Private m_kind As String
    Private m_folder As String

    ''' <summary>
    ''' One saved file as the list shows it. For a note, BookName, Chapter and Verse hold the verse
    ''' that its file name gives, e.g. "1John3_16.rtf" gives "1 John", "3" and "16".
    ''' </summary>
    Public Class NoteItem
        Public FileName As String
        ''' <summary>
        ''' A document's id in wxr.db; documents have no file.
        ''' </summary>
        Public ReferenceID As Integer = -1
        Public Text As String
        Public BookName As String = ""
        Public Chapter As String = ""
        Public Verse As String = ""
        ''' <summary>
        ''' The list order: Bible order for notes, newest first for journals.
        ''' </summary>
        Friend Order As Long = Long.MaxValue

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Sub New(ByVal kind As String)
        InitializeComponent()
        m_kind = kind

        ' The editor saves under the same folders, Notes and Journal, in ConvergeFolder when
        ' convergence is on and otherwise in the working folder. Documents are in the wxr.db of
        ' ConvergeFolder, or else of the program's folder (ReferenceDB's choice for a blank path).
        Dim settings As New AppSettings
        settings.LoadSettings()
        Dim folder As String = "Notes"
        Select Case kind
            Case "Journal"
                folder = "Journal"
                Me.Text = "Browse Journals"
                Label1.Text = "Choose a day's journal to open:"
            Case "Documents"
                folder = ""
                Me.Text = "Browse Documents"
                Label1.Text = "Choose a document to open:"
            Case Else
                Me.Text = "Browse Notes"
                Label1.Text = "Choose a note to go to its verse:"
        End Select
        If settings.EnableConvergence And settings.ConvergeFolder <> "" Then
            m_folder = Path.Combine(settings.ConvergeFolder, folder)
        Else
            m_folder = folder
        End If
    End Sub

    ''' <summary>
    ''' The folder whose .rtf files are listed, or for documents the folder of wxr.db.
    ''' </summary>
    Public Property Folder() As String
        Get
            Return m_folder
        End Get
        Set(ByVal Value As String)
            m_folder = Value
        End Set
    End Property

    ''' <summary>
    ''' The saved files in list order. Notes are named by their verse; a chapter note of a
    ''' commentary or book has no verse and is left out. Journals show their date.
    ''' </summary>
    Public Function GetSavedItems() As List(Of NoteItem)
        Dim items As New List(Of NoteItem)
        If m_kind = "Documents" Then
            ' By title, newest first, as the Documents menu lists them.
            Dim db As New ReferenceDB(m_folder)
            For Each t As ReferenceTitle In db.GetTitles
                items.Add(New NoteItem With {.Text = t.Title, .ReferenceID = t.ReferenceID})
            Next
            db.CloseConnection()
            Return items
        End If
        If Not Directory.Exists(m_folder) Then Return items

        Dim books As Dictionary(Of String, KeyValuePair(Of Integer, String)) = Nothing
        If m_kind = "Notes" Then books = ReadBooks()

        For Each file As String In Directory.GetFiles(m_folder, "*.rtf")
            Dim item As New NoteItem
            item.FileName = Path.GetFileName(file)
            item.Text = Path.GetFileNameWithoutExtension(file)
            Select Case m_kind
                Case "Notes"
                    ' StringToFileName drops the spaces and turns the colon into "_".
                    Dim m As Match = Regex.Match(item.Text, "^(.+?)(\d+)_(\d+)$")
                    If Not m.Success Then Continue For
                    item.BookName = m.Groups(1).Value
                    item.Chapter = m.Groups(2).Value
                    item.Verse = m.Groups(3).Value
                    If books.ContainsKey(item.BookName) Then
                        Dim book As KeyValuePair(Of Integer, String) = books(item.BookName)
                        item.BookName = book.Value
                        item.Order = book.Key * 1000000L + CLng(item.Chapter) * 1000L + CLng(item.Verse)
                    End If
                    item.Text = item.BookName & " " & item.Chapter & ":" & item.Verse
                Case "Journal"
                    ' Journals are named MMDDYYYY.rtf.
                    Dim day As Date
                    If Date.TryParseExact(item.Text, "MMddyyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, day) Then
                        item.Text = day.ToLongDateString
                        item.Order = -day.Ticks
                    End If
            End Select
            items.Add(item)
        Next

        items.Sort(Function(a, b) If(a.Order <> b.Order, a.Order.CompareTo(b.Order), String.Compare(a.Text, b.Text, StringComparison.CurrentCultureIgnoreCase)))
        Return items
    End Function

    ''' <summary>
    ''' Version's books by their names without spaces, as note file names have them, each with its
    ''' id and full name. Empty when the Bible can't be read; the notes are then listed by their
    ''' file names.
    ''' </summary>
    Private Function ReadBooks() As Dictionary(Of String, KeyValuePair(Of Integer, String))
        Dim books As New Dictionary(Of String, KeyValuePair(Of Integer, String))(StringComparer.OrdinalIgnoreCase)
        If Version = "" Then Return books
        Try
            Dim db As New SysDB(New DataDetail(Version, Version, Version & ".adb"))
            Dim dr As OleDbDataReader = db.GetReader("select id, book from books order by id")
            While dr.Read
                Dim name As String = dr("book").ToString
                books(name.Replace(" ", "")) = New KeyValuePair(Of Integer, String)(Convert.ToInt32(dr("id")), name)
            End While
            dr.Close()
            db.CloseConnection()
        Catch ex As Exception
        End Try
        Return books
    End Function

    Private Sub BrowseNotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            For Each item As NoteItem In GetSavedItems()
                lbxNotes.Items.Add(item)
            Next
            If lbxNotes.Items.Count > 0 Then
                lbxNotes.SelectedIndex = 0
            Else
                Label1.Text = "Nothing has been saved yet."
                btnOpen.Enabled = False
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "BrowseNotes_Load()")
            ef.ShowDialog()
        End Try
    End Sub

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.Click, lbxNotes.DoubleClick
        If lbxNotes.SelectedIndex < 0 Then
            MessageBox.Show("Please choose one from the list first.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim item As NoteItem = CType(lbxNotes.SelectedItem, NoteItem)

        Try
            If m_kind = "Notes" Then
                VerseID = FindVerse(item)
                If VerseID < 0 Then
                    MessageBox.Show(item.Text & " is not in " & Version & ".", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
                Me.DialogResult = DialogResult.OK
            ElseIf m_kind = "Documents" Then
                ' As a document of the Documents menu opens; the caller then reloads the titles.
                Me.DialogResult = DialogResult.OK
                Dim rs As New ReferenceStudy(item.ReferenceID)
                rs.StartPosition = FormStartPosition.CenterParent
                rs.ShowDialog()
            Else
                Me.DialogResult = DialogResult.OK
                ' The editor opens once this dialog has closed, so that it is not left behind the
                ' main window when that is activated again.
                Dim cp As CopyPassage = TryCast(Me.Owner, CopyPassage)
                If cp IsNot Nothing Then
                    cp.BeginInvoke(New Action(Of String, String)(AddressOf cp.ShowNoteForm), "Journal", item.FileName)
                End If
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "BrowseNotes.Open")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' The note's verse id in Version, or -1.
    ''' </summary>
    Private Function FindVerse(ByVal item As NoteItem) As Integer
        If Version = "" Then Return -1
        Dim db As New SysDB(New DataDetail(Version, Version, Version & ".adb"))
        Try
            Return db.GetVerseID(item.BookName, item.Chapter, item.Verse, "Bibles")
        Finally
            db.CloseConnection()
        End Try
    End Function

End Class
