' Opens a password-protected Jet (Access) database file that holds a Bible, commentary or book
' text, and answers lookups of verses, books, chapters and references against it. Each constructor
' that takes arguments loads AppSettings to pick the folder, builds or keeps a DataDetail for the
' file, and opens the shared connection cn. GetReader and GetParamReader run queries on cn.
' Execute and GetVolumeName instead open their own short-lived connection to a given file path.
' References in "Book Chapter:Verse" form are split into parts and matched against the bible or
' commentary tables, with TextType ("Bibles", "Commentaries" or "Books") choosing the table and
' columns. Every lookup method here closes its reader before returning, so cn is free for the next
' query.
Imports System.Data.Odbc
Imports System.Data.Sql
Imports System.Data.OleDb
Imports System.IO

Public Class SysDB

    ''' <summary>
    ''' Connection shared by all GetReader and GetParamReader calls. The parameterless constructor
    ''' never gives it a connection string, so queries and Reopen need one of the other constructors
    ''' to have run first.
    ''' </summary>
    Private cn As New OleDbConnection
    ''' <summary>
    ''' Holds the full file path when built from a DataDetail, but the bare version name when built
    ''' from a version string.
    ''' </summary>
    Private bbl As String
    ''' <summary>
    ''' Detail of the open file; its FileName joined to m_path gives the file path that Execute(sql)
    ''' writes to.
    ''' </summary>
    Private m_ddx As DataDetail
    ''' <summary>
    ''' True when the file name ends in "adb", which the three-argument constructor produces for
    ''' "Bibles"; ".cdb" and ".bdb" files leave it False unless the property is set later.
    ''' </summary>
    Private m_ShowReference As Boolean = False
    ''' <summary>
    ''' Folder of the data files, always ending in a backslash so a file name can be appended
    ''' directly.
    ''' </summary>
    Private m_path As String
    Private m_settings As AppSettings

    ''' <summary>
    ''' Loads settings only; it sets no path, no file detail and no connection.
    ''' </summary>
    Sub New()
        m_settings = New AppSettings()
        m_settings.LoadSettings()
    End Sub

    ''' <summary>
    ''' ddx.FileName is taken as a name relative to the chosen folder, not as a full path.
    ''' </summary>
    Sub New(ByVal ddx As DataDetail)
        m_settings = New AppSettings()
        m_settings.LoadSettings()

        ' With convergence enabled the files are read from the configured shared folder; otherwise
        ' they are read from the folder holding the running assembly.
        If m_settings.EnableConvergence Then
            m_path = m_settings.ConvergeFolder + "\"
        Else
            m_path = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\"
        End If

        bbl = m_path + ddx.FileName
        m_ddx = ddx

        ' For a file name such as "X.adb" reference display is turned on; any other ending keeps
        ' the False default.
        If m_ddx.FileName.EndsWith("adb") Then
            m_ShowReference = True
        End If

        ' Opens cn at once, so a missing file or wrong password makes the constructor itself
        ' throw.
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & bbl & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        cn.Open()
    End Sub

    ''' <summary>
    ''' The version is a bare name and the extension ".adb" is always assumed. The volume name is
    ''' read through GetVolumeName's own connection before cn is opened.
    ''' </summary>
    Sub New(ByVal version As String)
        m_settings = New AppSettings()
        m_settings.LoadSettings()

        If m_settings.EnableConvergence Then
            m_path = m_settings.ConvergeFolder + "\"
        Else
            m_path = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\"
        End If

        bbl = version
        ' The DataDetail gets the bare name, the description read from the file's details table,
        ' and the file name with its extension.
        m_ddx = New DataDetail(bbl, GetVolumeName(m_path + bbl + ".adb"), bbl + ".adb")
        If m_ddx.FileName.EndsWith("adb") Then
            m_ShowReference = True
        End If

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_path & m_ddx.FileName & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        cn.Open()
    End Sub

    ''' <summary>
    ''' Closes cn and asks OLE DB to release its pooled resources, then opens cn again with the same
    ''' connection string, so the next query sees the file afresh.
    ''' </summary>
    Public Sub Reopen()
        CloseConnection()
        OleDbConnection.ReleaseObjectPool()
        cn.Open()
    End Sub

    ''' <summary>
    ''' Same as the version constructor, but the extension follows the kind of text instead of
    ''' always being ".adb".
    ''' </summary>
    Sub New(ByVal version As String, ByVal texttype As String)
        m_settings = New AppSettings()
        bbl = version
        Dim exts As String = ""

        ' "Bibles" maps to ".adb", "Commentaries" to ".cdb" and "Books" to ".bdb". Any other value
        ' leaves exts empty, so the bare version name is used as the file name.
        Select Case texttype
            Case "Bibles"
                exts = ".adb"
            Case "Commentaries"
                exts = ".cdb"
            Case "Books"
                exts = ".bdb"
        End Select

        m_settings.LoadSettings()

        If m_settings.EnableConvergence Then
            m_path = m_settings.ConvergeFolder + "\"
        Else
            m_path = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\"
        End If

        m_ddx = New DataDetail(bbl, GetVolumeName(m_path & bbl & exts), bbl & exts)

        If m_ddx.FileName.EndsWith("adb") Then
            m_ShowReference = True
        End If

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_path & m_ddx.FileName & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        cn.Open()
    End Sub

    ''' <summary>
    ''' Calling this on a connection that is already closed does nothing.
    ''' </summary>
    Public Sub CloseConnection()
        If cn.State <> ConnectionState.Closed Then
            cn.Close()
        End If
    End Sub

    Public ReadOnly Property GetDDX() As DataDetail
        Get
            Return m_ddx
        End Get
    End Property

    ''' <summary>
    ''' Runs on the shared connection. The caller owns the returned reader and must close it before
    ''' cn runs another query.
    ''' </summary>
    Function GetReader(ByVal sql As String) As OleDbDataReader
        Return GetReader(sql, cn)
    End Function

    Function GetReader(ByVal sql As String, ByVal conn As OleDbConnection) As OleDbDataReader
        Dim cmdRead As OleDbCommand

        cmdRead = New OleDbCommand(sql, conn)
        Return cmdRead.ExecuteReader()
    End Function

    Private Function GetParamReader(ByVal sql As String, ByVal ParamArray values() As Object) As OleDbDataReader
        Dim cmdRead As New OleDbCommand(sql, cn)

        For i As Integer = 0 To values.Length - 1
            cmdRead.Parameters.AddWithValue("@p" & i, values(i))
        Next

        Return cmdRead.ExecuteReader()
    End Function

    ''' <summary>
    ''' Writes to the currently open file through a separate connection, leaving cn and any reader
    ''' on it untouched.
    ''' </summary>
    Sub Execute(ByVal sql As String)
        Execute(sql, m_path & m_ddx.FileName)
    End Sub

    Sub Execute(ByVal sql As String, ByVal mdb As String)
        Dim cmdWrite As OleDbCommand
        Dim cn As OleDbConnection

        ' An empty sql string is skipped without opening any connection.
        If sql <> "" Then
            cn = New OleDbConnection
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mdb & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
            cn.Open()

            cmdWrite = New OleDbCommand(sql, cn)
            cmdWrite.ExecuteNonQuery()

            cn.Close()
            cn.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns the book's name for its ID, or "" when no row has that ID.
    ''' </summary>
    Function GetBookName(ByVal BookID As Integer) As String
        Dim rs As OleDbDataReader
        Dim Reference As String = ""

        rs = GetReader("select Book from Books where ID = " & BookID)

        If rs.Read Then
            Reference = rs("book").ToString
        End If

        rs.Close()

        Return Reference
    End Function

    ''' <summary>
    ''' Concatenates the text of each verse from StartVerse to EndVerse, each followed by a space,
    ''' then puts a heading line above. For example, book 43, chapter 3, verses 16 to 17 gives
    ''' "&lt;book&gt; 3:16-17", a line feed, and then both verses. When no rows match, the heading
    ''' has an empty book name.
    ''' </summary>
    Function GetXReferenceText(ByVal BookID As Integer, ByVal Chapter As Integer, ByVal StartVerse As Integer, ByVal EndVerse As Integer) As String
        Dim rs As OleDbDataReader
        Dim Reference As String = ""
        Dim bookName As String = ""

        rs = GetReader("select x.book, b.scripture from bible b inner join books x on x.id = b.[book id] where b.[book id] = " & BookID & " and b.chapter = " & Chapter & " and b.verse >= " & StartVerse & " and b.verse <= " & EndVerse & " order by [book id], chapter, verse")

        While rs.Read
            bookName = rs("book").ToString
            Reference = Reference & rs("scripture").ToString & " "
        End While

        rs.Close()

        If StartVerse = EndVerse Then
            Reference = bookName & " " & Chapter & ":" & StartVerse & Chr(10) & Reference
        Else
            Reference = bookName & " " & Chapter & ":" & StartVerse & "-" & EndVerse & Chr(10) & Reference
        End If

        Return Reference
    End Function

    ''' <summary>
    ''' Gives "(Empty)" for a negative VerseID or for an ID that has no verse, and otherwise the
    ''' "Book Chapter:Verse" text.
    ''' </summary>
    Function GetBMReference(ByVal VerseID As Integer) As String
        Dim Reference As String

        If VerseID < 0 Then
            GetBMReference = "(Empty)"
        Else
            Reference = GetReference(VerseID)
            If Reference = "" Then
                GetBMReference = "(Empty)"
            Else
                GetBMReference = Reference
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds "Book Chapter:Verse" from the verse row with this ID, or returns "" when there is
    ''' none.
    ''' </summary>
    Function GetReference(ByVal VerseID As Integer) As String
        Dim rs As OleDbDataReader
        Dim Reference As String = ""

        rs = GetReader("select x.book, b.chapter, b.verse from bible b inner join books x on x.id = b.[book id] where b.id = " & VerseID & " order by b.[book id], b.chapter, b.verse")

        If rs.Read Then
            Reference = rs("book") & " " & rs("chapter") & ":" & rs("verse")
        End If

        rs.Close()

        Return Reference
    End Function

    ''' <summary>
    ''' Single quotes in the name are doubled so the name stays inside the SQL literal. The String
    ''' result is converted to Integer on return, giving -1 when the book is not found.
    ''' </summary>
    Function GetBookID(ByVal BookName As String) As Integer
        Dim rs As OleDbDataReader
        Dim BookID As String

        rs = GetReader("select b.id from books b where b.book = '" & BookName.Replace("'", "''") & "'")

        If rs.Read Then
            BookID = rs("id").ToString
        Else
            BookID = "-1"
        End If

        rs.Close()

        Return BookID
    End Function

    ''' <summary>
    ''' Returns the book ID of the verse row with this ID, or -1 when there is none.
    ''' </summary>
    Function GetBookID(ByVal VerseID As Integer) As Integer
        Dim rs As OleDbDataReader
        Dim BookID As Integer

        rs = GetReader("select b.[book id] as id from bible b where b.id = " & VerseID)

        If rs.Read Then
            BookID = Convert.ToInt32(rs("id"))
        Else
            BookID = -1
        End If

        rs.Close()

        Return BookID
    End Function

    ''' <summary>
    ''' Returns the chapter number of the verse row with this ID, or -1 when there is none.
    ''' </summary>
    Function GetChapter(ByVal VerseID As Integer) As Integer
        Dim rs As OleDbDataReader
        Dim Chapter As Integer

        rs = GetReader("select b.chapter as id from bible b where b.id = " & VerseID)

        If rs.Read Then
            Chapter = Convert.ToInt32(rs("id"))
        Else
            Chapter = -1
        End If

        rs.Close()

        Return Chapter
    End Function

    ''' <summary>
    ''' Returns the verse number within its chapter for the verse row with this ID, or -1 when there
    ''' is none.
    ''' </summary>
    Function GetVerseNum(ByVal VerseID As Integer) As Integer
        Dim rs As OleDbDataReader
        Dim VerseNum As Integer

        rs = GetReader("select b.verse as id from bible b where b.id = " & VerseID)

        If rs.Read Then
            VerseNum = Convert.ToInt32(rs("id"))
        Else
            VerseNum = -1
        End If

        rs.Close()

        Return VerseNum
    End Function

    ''' <summary>
    ''' Returns every row matching a reference whose verse part may be a dash range, or Nothing when
    ''' nothing matches. Ranges only work for "Bibles"; the other kinds need a single number.
    ''' </summary>
    Function GetScriptures(ByVal Reference As String, ByVal TextType As String) As Scriptures


        Dim BookName As String = ""
        Dim Chapter, Verse As String
        Dim sqlString As String = ""
        Dim rs As OleDbDataReader = Nothing
        Dim first_verse As Integer
        Dim colon, space As Integer
        Dim dash As Integer
        Dim ss As Scriptures = Nothing
        Dim dash_verse As String
        Dim current As Integer
        Dim last_verse As String
        Dim verses As New System.Collections.Generic.List(Of Object)
        Dim args As New System.Collections.Generic.List(Of Object)

        ' Reference has the form "Book Chapter:Verse". Splitting at the last space lets book names
        ' contain spaces: "1 John 3:16-18" gives BookName "1 John", Chapter "3" and Verse "16-18".
        ' If there is no space before a colon, Substring throws.
        colon = Reference.LastIndexOf(":"c)
        space = Reference.LastIndexOf(" "c)
        Verse = Reference.Substring(colon + 1).Trim
        Chapter = Reference.Substring(space + 1, colon - space - 1).Trim
        BookName = Reference.Substring(0, space).Trim

        'deal with possible dash, comma
        dash = Verse.IndexOf("-"c)
        If dash >= 0 Then
            ' 1-3 would be: ,?,?,? with values 1,2,3
            ' if start > = last (equal) then: ,? with value 1
            dash_verse = ""
            ' "16-18" gives first_verse 16 and last_verse 18, so the loop builds ",?,?,?" and
            ' verses 16, 17 and 18. If the end is below the start, the loop adds nothing and
            ' Substring(1) on the empty string throws.
            first_verse = Convert.ToInt32(Verse.Substring(0, dash))
            last_verse = Convert.ToInt32(Verse.Substring(dash + 1))

            For current = first_verse To last_verse
                dash_verse = dash_verse & ",?"
                verses.Add(current)
            Next

            ' Removes the leading comma, leaving "?,?,?" for the IN list.
            dash_verse = dash_verse.Substring(1)

        Else
            'just one verse
            dash_verse = "?"
            verses.Add(Convert.ToInt32(Verse))
        End If

        ' An unrecognised TextType leaves sqlString empty and args empty, and the query then
        ' fails.
        Select Case TextType
            Case "Bibles"
                sqlString = "select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.verse, b.scripture" &
                             " from bible b inner join books x" &
                             " on x.id = b.[book id]" &
                             " where x.book = ? and b.chapter = ?" &
                             " and verse in (" & dash_verse & ")" &
                             " order by b.[book id], b.chapter, b.verse"
                args.Add(BookName)
                args.Add(Convert.ToInt32(Chapter))
                ' Verse values go after the book and chapter to match the order of the ? marks:
                ' book, chapter, then the IN list.
                args.AddRange(verses)
            Case "Commentaries"
                sqlString = "select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.[start verse] as verse, b.comments as scripture" &
                             " from commentary b inner join books x" &
                             " on x.id = b.[book id]" &
                             " where x.book = ? and b.chapter = ?" &
                             " and (? >= b.[start verse] and ? <= b.[end verse])" &
                             " order by b.[book id], b.chapter, b.[start verse]"
                args.Add(BookName)
                args.Add(Convert.ToInt32(Chapter))
                ' The verse is passed twice because the range test has two placeholders. A
                ' commentary row matches when its start-to-end span covers the verse; for example,
                ' verse 5 matches a row spanning verses 3 to 7.
                args.Add(Convert.ToInt32(Verse))
                args.Add(Convert.ToInt32(Verse))
            Case "Books"
                sqlString = "select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.paragraph as verse, b.comments as scripture" &
                             " from commentary b inner join books x" &
                             " on x.id = b.[book id]" &
                             " where x.book = ? and b.chapter = ?" &
                             " and paragraph = ?" &
                             " order by b.[book id], b.chapter, b.paragraph"
                args.Add(BookName)
                args.Add(Convert.ToInt32(Chapter))
                args.Add(Convert.ToInt32(Verse))
        End Select

        ' All values are sent as parameters, so the book name needs no quote escaping here.
        rs = GetParamReader(sqlString, args.ToArray())

        ' An empty result gives Nothing, not an empty Scriptures, so callers must check for
        ' Nothing.
        If rs.Read Then
            ss = New Scriptures(DataAccess.Format.PlainText)

            ss.Add(New DataAccess.Scripture(CInt(rs("id")), _
                                            CInt(rs("bookid")), _
                                            rs("book"), _
                                            rs("chapter"), _
                                            rs("verse"), _
                                            rs("scripture"), _
                                            Convert.ToInt32(rs("totalchapters"))))

            ' Remaining rows are appended in the query's book, chapter and verse order.
            While rs.Read
                'handle batch
                ss.Add(New DataAccess.Scripture(CInt(rs("id")), _
                            CInt(rs("bookid")), _
                            rs("book"), _
                            rs("chapter"), _
                            rs("verse"), _
                            rs("scripture"), _
                            Convert.ToInt32(rs("totalchapters"))))

            End While

        Else
            ss = Nothing
        End If

        rs.Close()

        Return ss
    End Function

    ''' <summary>
    ''' Looks up one verse, commentary entry or paragraph for a reference, or returns Nothing when
    ''' none matches. Only a single verse number is accepted.
    ''' </summary>
    Function GetScripture(ByVal Reference As String, ByVal TextType As String) As DataAccess.Scripture
        Dim BookName As String = ""
        Dim Chapter As String = ""
        Dim rs As OleDbDataReader
        Dim colon, space As Integer
        Dim ss As DataAccess.Scripture
        Dim sqlString As String
        Dim Verse As String = ""
        Dim args As New System.Collections.Generic.List(Of Object)
        sqlString = ""

        Select Case TextType
            Case "Bibles"
                colon = Reference.LastIndexOf(":"c)
                space = Reference.LastIndexOf(" "c)
                Verse = Reference.Substring(colon + 1).Trim
                Chapter = Reference.Substring(space + 1, colon - space - 1).Trim
                BookName = Reference.Substring(0, space).Trim

                sqlString = "select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.verse, b.scripture" &
                             " from bible b inner join books x" &
                             " on x.id = b.[book id]" &
                             " where x.book = ? and b.chapter = ?" &
                             " and verse = ?" &
                             " order by b.[book id], b.chapter, b.verse"
                args.Add(BookName)
                args.Add(Convert.ToInt32(Chapter))
                args.Add(Convert.ToInt32(Verse))
            Case "Commentaries"
                ' Commentary references are split at their last two colons, and the book is always
                ' "Psalm". For "a:23:4", Chapter is "23" and Verse is "4". Without a second colon,
                ' everything before the colon becomes Chapter, and Convert.ToInt32 then throws.
                colon = Reference.LastIndexOf(":"c)
                space = Reference.LastIndexOf(":"c, colon - 1)
                Verse = Reference.Substring(colon + 1).Trim
                Chapter = Reference.Substring(space + 1, colon - space - 1).Trim
                BookName = "Psalm"

                ' Verse is a String here and is compared to 0 numerically. Verse 0 reads the
                ' chapter-notes table instead and reports 0 as the verse.
                If Verse = 0 Then
                    sqlString = "select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, 0 as verse, b.comments as scripture" &
                                 " from [Chapter Notes] b inner join books x" &
                                 " on x.id = b.[book id]" &
                                 " where x.book = ? and b.chapter = ?" &
                                 " order by b.[book id], b.chapter"
                    args.Add(BookName)
                    args.Add(Convert.ToInt32(Chapter))
                Else

                    sqlString = "select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.[start verse] as verse, b.comments as scripture" &
                                 " from commentary b inner join books x" &
                                 " on x.id = b.[book id]" &
                                 " where x.book = ? and b.chapter = ?" &
                                 " and (? >= b.[start verse] and ? <= b.[end verse])" &
                                 " order by b.[book id], b.chapter, b.[start verse]"
                    args.Add(BookName)
                    args.Add(Convert.ToInt32(Chapter))
                    args.Add(Convert.ToInt32(Verse))
                    args.Add(Convert.ToInt32(Verse))
                End If

            Case "Books"
                colon = Reference.LastIndexOf(":"c)
                space = Reference.LastIndexOf(" "c)
                Verse = Reference.Substring(colon + 1).Trim
                Chapter = Reference.Substring(space + 1, colon - space - 1).Trim
                BookName = Reference.Substring(0, space).Trim

                sqlString = "select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.paragraph as verse, b.comments as scripture" &
                             " from commentary b inner join books x" &
                             " on x.id = b.[book id]" &
                             " where x.book = ? and b.chapter = ?" &
                             " and paragraph = ?" &
                             " order by b.[book id], b.chapter, b.paragraph"
                args.Add(BookName)
                args.Add(Convert.ToInt32(Chapter))
                args.Add(Convert.ToInt32(Verse))
        End Select

        ' An unrecognised TextType leaves sqlString empty, so this call fails.
        rs = GetParamReader(sqlString, args.ToArray())

        If rs.Read Then
            ss = New DataAccess.Scripture(CInt(rs("id")), _
                                            CInt(rs("bookid")), _
                                            rs("book"), _
                                            rs("chapter"), _
                                            rs("verse"), _
                                            rs("scripture"), _
                                            Convert.ToInt32(rs("totalchapters")))
        Else
            ss = Nothing
        End If

        rs.Close()

        Return ss
    End Function

    ''' <summary>
    ''' Looks up a row by its own ID in the table that TextType chooses. TextType must be one of the
    ''' three names; otherwise no reader is created and rs.Read fails.
    ''' </summary>
    Function GetScripture(ByVal VerseID As Integer, ByVal TextType As String) As DataAccess.Scripture
        Dim rs As OleDbDataReader = Nothing

        Select Case TextType
            Case "Bibles"
                rs = GetReader("select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.verse, b.scripture" & _
                                " from bible b inner join books x" & _
                                " on x.id = b.[book id]" & _
                                " where b.id = " & VerseID & _
                                " order by b.[book id], b.chapter, b.verse")

            Case "Commentaries"
                rs = GetReader("select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.[start verse] as verse, b.comments as scripture" & _
                                " from commentary b inner join books x" & _
                                " on x.id = b.[book id]" & _
                                " where b.id = " & VerseID & _
                                " order by b.[book id], b.chapter, b.[start verse]")

            Case "Books"
                rs = GetReader("select b.id, x.id as bookid, x.chapters as totalchapters, x.book, b.chapter, b.paragraph as verse, b.comments as scripture" & _
                                " from commentary b inner join books x" & _
                                " on x.id = b.[book id]" & _
                                " where b.id = " & VerseID & _
                                " order by b.[book id], b.chapter, b.paragraph")
        End Select

        If rs.Read Then
            GetScripture = New DataAccess.Scripture(CInt(rs("id")), _
                                            CInt(rs("bookid")), _
                                            rs("book"), _
                                            rs("chapter"), _
                                            rs("verse"), _
                                            rs("scripture"), _
                                            Convert.ToInt32(rs("totalchapters")))
        Else
            GetScripture = Nothing
        End If

        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the row ID for a book, chapter and verse, or -1 when any part is empty or no row
    ''' matches. For commentaries, this is the entry whose verse span covers the verse.
    ''' </summary>
    Function GetVerseID(ByVal BookName As String, ByVal Chapter As String, ByVal Verse As String, ByVal TextType As String) As Integer
        Dim rs As OleDbDataReader = Nothing
        Dim VerseID As Integer = -1

        If BookName <> "" And Chapter <> "" And Verse <> "" Then
            Select Case TextType
                Case "Bibles"
                    rs = GetParamReader("select b.id, x.book, b.chapter, b.verse, b.scripture" & _
                                                    " from bible b inner join books x" & _
                                                    " on x.id = b.[book id]" & _
                                                    " where x.book = ? and b.chapter = ?" & _
                                                    " and b.verse = ?" & _
                                                    " order by b.[book id], b.chapter, b.verse", _
                                                    BookName, Convert.ToInt32(Chapter), Convert.ToInt32(Verse))

                Case "Commentaries"
                    rs = GetParamReader("select b.id, x.book, b.chapter, b.[start verse] as verse, b.comments as scripture" & _
                                                    " from commentary b inner join books x" & _
                                                    " on x.id = b.[book id]" & _
                                                    " where x.book = ? and b.chapter = ?" & _
                                                    " and (? >= b.[start verse] and ? <= b.[end verse])" & _
                                                    " order by b.[book id], b.chapter, b.[start verse]", _
                                                    BookName, Convert.ToInt32(Chapter), Convert.ToInt32(Verse), Convert.ToInt32(Verse))

                Case "Books"
                    rs = GetParamReader("select b.id, x.book, b.chapter, b.paragraph as verse, b.comments as scripture" & _
                                                    " from commentary b inner join books x" & _
                                                    " on x.id = b.[book id]" & _
                                                    " where x.book = ? and b.chapter = ?" & _
                                                    " and b.paragraph = ?" & _
                                                    " order by b.[book id], b.chapter, b.paragraph", _
                                                    BookName, Convert.ToInt32(Chapter), Convert.ToInt32(Verse))
            End Select

            If rs.Read Then
                VerseID = Convert.ToInt32(rs("id"))
            End If

            rs.Close()
        End If

        Return VerseID
    End Function

    ''' <summary>
    ''' Reads the description from the details table of any data file through its own connection, so
    ''' it works in constructors before cn is open and for files other than the current one. Returns
    ''' "(Unknown)" when the table has no row and "" for an empty file name.
    ''' </summary>
    Function GetVolumeName(ByVal filename As String) As String
        Dim rs As OleDbDataReader
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim cn As System.Data.OleDb.OleDbConnection
        Dim VolumeName As String

        If filename <> "" Then
            cn = New System.Data.OleDb.OleDbConnection
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filename & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
            cn.Open()

            cmd = New System.Data.OleDb.OleDbCommand("select description from details", cn)

            rs = cmd.ExecuteReader()

            If rs.Read Then
                VolumeName = rs("description")
            Else
                VolumeName = "(Unknown)"
            End If

            rs.Close()

            cn.Close()
            cn.Dispose()

            Return VolumeName
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Starts from the file-extension rule in the constructors, but callers may override it.
    ''' </summary>
    Public Property ShowReference() As Boolean
        Get
            Return m_ShowReference
        End Get
        Set(ByVal Value As Boolean)
            m_ShowReference = Value
        End Set
    End Property

End Class
