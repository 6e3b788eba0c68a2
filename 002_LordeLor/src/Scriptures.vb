' Holds an ordered list of Scripture verses, one per displayed line, and converts between
' character positions in the text shown for the whole list and the line, verse, reference, ID or
' note file name found there. Line numbers are 1-based and map to list index LineNumber - 1. A
' character position is found by adding up the lengths of earlier verses, taken from
' Scripture.GetVerseLength or GetPlainVerseLength for the shared FormatStyle. Most lookups come in
' pairs: the plain name passes True for Formatted to a three-argument overload, and the P-suffixed
' name passes False. Every lookup walks the list from its start.
Imports LordeLor.DataAccess

Public Class Scriptures

    Inherits CollectionBase

    ''' <summary>
    ''' Passed to every Scripture length call below, so changing it moves every computed offset;
    ''' Formatted style also shifts several results by one character.
    ''' </summary>
    Private m_FormatStyle As Format
    ''' <summary>
    ''' Only stored and returned through DocumentTitle; nothing in this class reads it.
    ''' </summary>
    Private m_DocTitle As String = ""
    Private m_TextName As String = ""

    Public Sub New(ByVal formatstyle As Format)
        m_FormatStyle = formatstyle
    End Sub

    ''' <summary>
    ''' Appends the given reference as is, with no Nothing or duplicate check, and returns that same
    ''' reference.
    ''' </summary>
    Public Function Add(ByVal Value As Scripture) As Scripture

        InnerList.Add(Value)
        Return Value

    End Function

    ''' <summary>
    ''' Builds a new Scripture from the parts and appends it, so it becomes line Count.
    ''' </summary>
    Public Function Add(ByVal ID As Integer, ByVal BookName As String, ByVal Chapter As String, ByVal Verse As String, ByVal ScriptureText As String) As Scripture

        Dim oScripture As New Scripture

        oScripture.ID = ID
        oScripture.BookName = BookName
        oScripture.Chapter = Chapter
        oScripture.Verse = Verse
        oScripture.ScriptureText = ScriptureText
        InnerList.Add(oScripture)

        Return oScripture

    End Function

    ''' <summary>
    ''' Index is 0-based; an out-of-range index returns Nothing instead of throwing.
    ''' </summary>
    Public Function Item(ByVal Index As Integer) As Scripture

        Try

            Return CType(InnerList(Index), Scripture)

        Catch ex As Exception

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Finds the item through Equals; an item not in the list gives IndexOf -1, and the indexer
    ''' then throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal script As Scripture) As Scripture

        Dim index As Integer = Me.InnerList.IndexOf(script)
        Return CType(Me.InnerList(index), Scripture)

    End Function

    Public Sub Remove(ByVal script As Scripture)

        Me.InnerList.Remove(script)

    End Sub

    ''' <summary>
    ''' Index must be in range, because this indexer call is not guarded; ArrayList.Remove then
    ''' deletes the first element equal to that item.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)

        Dim oScripture As Scripture = CType(Me.InnerList(Index), Scripture)

        If Not oScripture Is Nothing Then

            Me.InnerList.Remove(oScripture)

        End If

    End Sub

    Public Sub Clear()

        InnerList.Clear()

    End Sub

    Public Property FormatStyle() As Format
        Get
            Return m_FormatStyle
        End Get
        Set(ByVal Value As Format)
            m_FormatStyle = Value
        End Set
    End Property

    Public Property DocumentTitle() As String
        Get
            Return m_DocTitle
        End Get
        Set(ByVal Value As String)
            m_DocTitle = Value
        End Set
    End Property

    Public Function GetVerseIDFromLine(ByVal LineNumber As Integer) As Integer

        GetVerseIDFromLine = Me.Item(LineNumber - 1).ID
    End Function

    Public Function GetCharFromLineNumberP(ByVal LineNumber As Integer) As Integer
        Return GetCharFromLineNumber(LineNumber, False)
    End Function

    Public Function GetCharFromLineNumber(ByVal LineNumber As Integer) As Integer
        Return GetCharFromLineNumber(LineNumber, True)
    End Function

    Public Function GetCharFromLineNumber(ByVal LineNumber As Integer, ByVal Formatted As Boolean) As Integer

        Dim iFirstChar As Integer = 0
        For i As Integer = 0 To LineNumber - 1

            iFirstChar = iFirstChar + Me.Item(i).GetPlainVerseLength(Me.m_FormatStyle)

        Next
        iFirstChar = iFirstChar - (Me.Item(LineNumber - 1).PlainScriptureText.Length + 1)
      
        If Me.m_FormatStyle = Format.Formatted Then
            iFirstChar = iFirstChar - 1
        End If

        Return iFirstChar

    End Function

    Public Function GetItemFromCharP(ByVal Index As Integer) As Scripture

        Return GetItemFromChar(Index, False)

    End Function

    Public Function GetItemFromChar(ByVal Index As Integer) As Scripture

        Return GetItemFromChar(Index, True)

    End Function

    ''' <summary>
    ''' Tracks the start of each line; the first line whose start is past Index means the previous
    ''' line holds Index. The test runs before adding the line's length, so a position in the last
    ''' line, or past the end, leaves the loop and returns the last item. An empty collection
    ''' returns Nothing. Example: lengths 10 and 12, Index 5 returns item 0 and Index 10 returns
    ''' item 1.
    ''' </summary>
    Public Function GetItemFromChar(ByVal Index As Integer, ByVal Formatted As Boolean) As Scripture

        Dim i As Integer

        Dim RetScripture As Scripture = Nothing
        Dim iFirstChar As Integer = 0
        For i = 0 To Me.InnerList.Count - 1
            RetScripture = Me.Item(i)

            If iFirstChar > Index Then
                Return Me.Item(i - 1)
            End If

            If Formatted Then
                iFirstChar = iFirstChar + RetScripture.GetVerseLength(m_FormatStyle)
            Else
                iFirstChar = iFirstChar + RetScripture.GetPlainVerseLength(m_FormatStyle)
            End If
        Next
        Return RetScripture
    End Function

    Public Function GetReferenceFromCharP(ByVal Index As Integer) As String
        Return GetReferenceFromChar(Index, False)
    End Function

    Public Function GetReferenceFromChar(ByVal Index As Integer) As String
        Return GetReferenceFromChar(Index, True)
    End Function

    ''' <summary>
    ''' Same walk as GetItemFromChar, returning the reference text; on an empty collection
    ''' RetScripture stays Nothing and the final line throws.
    ''' </summary>
    Public Function GetReferenceFromChar(ByVal Index As Integer, ByVal Formatted As Boolean) As String

        Dim i As Integer

        Dim RetScripture As Scripture = Nothing
        Dim iFirstChar As Integer = 0
        For i = 0 To Me.InnerList.Count - 1
            RetScripture = Me.Item(i)

            If iFirstChar > Index Then
                Return Me.Item(i - 1).GetReference
            End If

            If Formatted Then
                iFirstChar = iFirstChar + RetScripture.GetVerseLength(m_FormatStyle)
            Else
                iFirstChar = iFirstChar + RetScripture.GetPlainVerseLength(m_FormatStyle)
            End If
        Next
        Return RetScripture.GetReference
    End Function

    Public Function GetScriptureFromLine(ByVal LineNum As Integer) As Scripture

        Return Me.Item(LineNum - 1)

    End Function

    ''' <summary>
    ''' GetLineFromCharP returns a 1-based line, hence the - 1.
    ''' </summary>
    Public Function GetScriptureFromCharP(ByVal Index As Integer) As Scripture

        Return Me.Item(Me.GetLineFromCharP(Index) - 1)

    End Function

    Public Function GetScriptureFromChar(ByVal Index As Integer) As Scripture

        Return Me.Item(Me.GetLineFromChar(Index) - 1)

    End Function

    Public Function GetLineFromCharP(ByVal Index As Integer) As Integer
        Return GetLineFromChar(Index, False)
    End Function

    Public Function GetLineFromChar(ByVal Index As Integer) As Integer
        Return GetLineFromChar(Index, True)
    End Function

    ''' <summary>
    ''' Returns a 1-based line: when the start of 0-based item i exceeds Index, the hit is item i -
    ''' 1, which is line i. If no start exceeds Index, i is left at Count after the loop, so the
    ''' result is the last line; an empty collection gives 0. Example: lengths 10 and 12, Index 5
    ''' gives 1 and Index 15 gives 2.
    ''' </summary>
    Public Function GetLineFromChar(ByVal Index As Integer, ByVal Formatted As Boolean) As Integer

        Dim i As Integer
        Dim RetScripture As Scripture
        Dim iFirstChar As Integer = 0
        For i = 0 To Me.InnerList.Count - 1
            RetScripture = Me.Item(i)

            If iFirstChar > Index Then
                Return i
            End If

            iFirstChar = iFirstChar + RetScripture.GetPlainVerseLength(m_FormatStyle)
        Next

        Return i

    End Function

    Public Function GetBeginOfLineP(ByVal LineNumber As Integer) As Integer

        Return GetBeginOfLine(LineNumber, False)

    End Function

    Public Function GetBeginOfLine(ByVal LineNumber As Integer) As Integer

        Return GetBeginOfLine(LineNumber, True)

    End Function

    Public Function GetBeginOfLine(ByVal LineNumber As Integer, ByVal Formatted As Boolean) As Integer

        Dim i As Integer, s As Scripture
        Dim iFirstChar As Integer = 0
        For i = 0 To LineNumber - 1

            s = Me.Item(i)

            If Not (i = LineNumber - 1) And Not (s Is Nothing) Then
                If Formatted Then
                    iFirstChar = iFirstChar + s.GetVerseLength(Me.m_FormatStyle)
                Else
                    iFirstChar = iFirstChar + s.GetPlainVerseLength(Me.m_FormatStyle)
                End If
            End If
        Next

        Return iFirstChar

    End Function

    Public Function GetOffsetBeginFromLineP(ByVal LineNumber As Integer, ByVal Start As Integer) As Integer
        Return GetOffsetBeginFromLine(LineNumber, Start, False)
    End Function

    Public Function GetOffsetBeginFromLine(ByVal LineNumber As Integer, ByVal Start As Integer) As Integer
        Return GetOffsetBeginFromLine(LineNumber, Start, True)
    End Function

    ''' <summary>
    ''' Converts an absolute position Start into an offset inside the text of line LineNumber,
    ''' clamped to 0 at the front and to the text length at the end.
    ''' </summary>
    Public Function GetOffsetBeginFromLine(ByVal LineNumber As Integer, ByVal Start As Integer, ByVal Formatted As Boolean) As Integer
        Dim i As Integer, s As Scripture = Nothing
        Dim iFirstChar As Integer = 0
        ' Find first character of line requested (first character is reference if ShowReference=true) 
        For i = 0 To LineNumber - 1
            s = Me.Item(i)
            ' get first character of format string
            If i = LineNumber - 1 Then
                ' On the target line only the reference is added, plus a separator when
                ' ShowReference is set, so iFirstChar lands on the first character of the verse
                ' text.
                iFirstChar = iFirstChar + s.GetReference.Length
                If s.ShowReference Then
                    iFirstChar = iFirstChar + 1
                End If

            Else
                iFirstChar = iFirstChar + s.GetPlainVerseLength(Me.m_FormatStyle)
            End If
        Next

        ' Any style other than Unformatted adds one more leading character. Example: earlier plain
        ' lengths of 40, a shown 7-character reference and Formatted style give 40 + 7 + 1 + 1 =
        ' 49; in a 20-character plain text, Start 55 maps to offset 6 and Start 70 to the full
        ' length.
        If Me.m_FormatStyle <> Format.Unformatted Then
            iFirstChar = iFirstChar + 1
        End If
        Dim RetVal As Integer
        If Start <= iFirstChar Then
            ' Selecting at or before beginning of text (includes reference on line) 
            RetVal = 0
        ElseIf Start >= iFirstChar + s.PlainScriptureText.Length Then
            'Selecting beyond end of line (ignores formatting characters) 
            If Formatted Then
                RetVal = s.ScriptureText.Length
            Else
                RetVal = s.PlainScriptureText.Length
            End If
            ' Without a shown reference, the end offset is one past the text length.
            If Not s.ShowReference Then
                RetVal = RetVal + 1
            End If
        Else
            ' Selecting in the middle of the text 
            If Formatted And Not s.ScriptureText.Length = s.PlainScriptureText.Length Then
                ' Adds GetPosition's count of code characters to the plain offset, so the result
                ' indexes into the longer formatted ScriptureText.
                RetVal = Start - iFirstChar + Me.GetPosition(s.ScriptureText, Start - iFirstChar)
            Else
                RetVal = Start - iFirstChar
            End If
            If s.ShowReference Then
            End If
        End If

        Return RetVal
    End Function


    ''' <summary>
    ''' Looks only at the first backslash in data, because every branch sets Done on the first pass.
    ''' No backslash gives 0, and a first backslash after pos gives pos itself. Otherwise the result
    ''' is the backslash's index, less one if { comes just before it, plus the span from the
    ''' backslash through the next space. Example: data "ab \i text" with pos 5 has its backslash at
    ''' 3 and the space at 5, so the result is 3 + 3 = 6.
    ''' </summary>
    Private Function GetPosition(ByVal data As String, ByVal pos As Integer) As Integer
        Dim First As Boolean = True
        Dim Done As Boolean = False
        Dim i As Integer
        Dim AddedLen As Integer = 0
        i = 0
        While Not Done
            i = data.IndexOf("\"c, i)
            If i >= 0 Then
                If First Then
                    First = False
                    If i > pos Then
                        AddedLen = pos
                        Done = True
                    Else
                        ' NOTE Not sure about this part of the code 
                        AddedLen = i
                        If i > 0 AndAlso data.Substring(i - 1, 1) = "{" Then
                            AddedLen = AddedLen - 1
                        End If
                        Dim nextSpace As Integer

                        nextSpace = data.IndexOf(" "c, i)
                        ' With no space after it, the code runs to the end of the text.
                        If nextSpace < 0 Then nextSpace = data.Length - 1
                        AddedLen = AddedLen + (nextSpace - i + 1)
                        ' Skip past space after found code (that gets compressed to zero size)
                        i = nextSpace + 1
                        Done = True
                    End If
                End If
            Else
                i = 0
                Done = True
            End If
        End While
        Return AddedLen
    End Function

    Public Function GetOffsetEndFromLineP(ByVal LineNumber As Integer, ByVal EndChar As Integer) As Integer
        Return GetOffsetEndFromLine(LineNumber, EndChar, False)
    End Function


    Public Function GetOffsetEndFromLine(ByVal LineNumber As Integer, ByVal EndChar As Integer) As Integer

        Return GetOffsetEndFromLine(LineNumber, EndChar, True)
    End Function

    Public Function GetOffsetEndFromLine(ByVal LineNumber As Integer, ByVal EndChar As Integer, ByVal Formatted As Boolean) As Integer

        Dim i As Integer, s As Scripture = Nothing
        Dim iFirstChar As Integer = 0

        For i = 0 To LineNumber - 1

            s = Me.Item(i)
            iFirstChar = iFirstChar + s.GetPlainVerseLength(Me.m_FormatStyle)

        Next

        If Me.m_FormatStyle = Format.Formatted Then
            iFirstChar = iFirstChar - 1
        End If
        Dim RetVal As Integer
        If Formatted Then
            ' Handle save of ending verse #1 to highlight to end of line
            If EndChar >= iFirstChar Then
                ' Selected end beyond end of line (ignores formatting characters) 
                RetVal = s.ScriptureText.Length
            Else
                RetVal = s.ScriptureText.Length - (iFirstChar - 1 - EndChar)
            End If
        Else
            If EndChar >= iFirstChar Then
                RetVal = s.PlainScriptureText.Length ' Only highlight to end of actual text
            Else
                RetVal = s.PlainScriptureText.Length - (iFirstChar - 1 - EndChar)
            End If
        End If

        Return RetVal

    End Function

    Public Function GetVerseIDFromCharP(ByVal Index As Integer) As Integer
        Return GetVerseIDFromChar(Index, False)
    End Function

    Public Function GetVerseIDFromChar(ByVal Index As Integer) As Integer
        Return GetVerseIDFromChar(Index, True)
    End Function

    ''' <summary>
    ''' Same walk as GetItemFromChar, returning the verse ID; an empty collection throws at the
    ''' final line.
    ''' </summary>
    Public Function GetVerseIDFromChar(ByVal Index As Integer, ByVal Formatted As Boolean) As Integer

        Dim i As Integer

        Dim RetScripture As Scripture = Nothing

        Dim iFirstChar As Integer = 0

        For i = 0 To Me.InnerList.Count - 1

            RetScripture = Me.Item(i)

            If iFirstChar > Index Then
                Return Me.Item(i - 1).ID
            End If
            If Formatted Then
                iFirstChar = iFirstChar + RetScripture.GetVerseLength(Me.m_FormatStyle)
            Else
                iFirstChar = iFirstChar + RetScripture.GetPlainVerseLength(Me.m_FormatStyle)
            End If
        Next
        Return RetScripture.ID

    End Function

    Public Function GetNoteNameFromCharP(ByVal Index As Integer) As String
        Return GetNoteNameFromChar(Index, False)
    End Function

    Public Function GetNoteNameFromChar(ByVal Index As Integer) As String
        Return GetNoteNameFromChar(Index, True)
    End Function

    ''' <summary>
    ''' Same walk, building a note file name from the book name with spaces removed, the chapter, an
    ''' underscore, the verse and .rtf; for example, book 1 John, chapter 3, verse 16 gives
    ''' 1John3_16.rtf.
    ''' </summary>
    Public Function GetNoteNameFromChar(ByVal Index As Integer, ByVal Formatted As Boolean) As String

        Dim i As Integer

        Dim RetScripture As Scripture = Nothing

        Dim iFirstChar As Integer = 0

        For i = 0 To Me.InnerList.Count - 1
            ' return base item for which the Index falls into

            RetScripture = Me.Item(i)

            If iFirstChar > Index Then
                Return Me.Item(i - 1).BookName.Replace(" ", "") & Me.Item(i - 1).Chapter & "_" & Me.Item(i - 1).Verse & ".rtf"
            End If
            If Formatted Then
                iFirstChar = iFirstChar + RetScripture.GetVerseLength(Me.m_FormatStyle)
            Else
                iFirstChar = iFirstChar + RetScripture.GetPlainVerseLength(Me.m_FormatStyle)
            End If
        Next

        Return RetScripture.BookName.Replace(" ", "") & RetScripture.Chapter & "_" & RetScripture.Verse & ".rtf"

    End Function

    ''' <summary>
    ''' Returns the IDs in list order, one per line, duplicates kept.
    ''' </summary>
    Public Function GetAllVerses() As ArrayList

        Dim arList As New ArrayList
        Dim i As Integer
        Dim oScripture As Scripture

        For i = 0 To Me.InnerList.Count - 1

            oScripture = Me.Item(i)
            arList.Add(oScripture.ID)

        Next

        Return arList


    End Function

    Public Property TextName() As String
        Get
            Return m_TextName
        End Get
        Set(ByVal Value As String)
            m_TextName = Value
        End Set
    End Property
End Class
