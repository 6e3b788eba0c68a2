Imports LordeLor.DataAccess

Public Class ScripturesTests

    <Fact>
    Public Sub ACharacterPositionMapsToItsVerseAndLine()
        Dim list As New Scriptures(Format.LineBreak)
        list.Add(New Scripture(1, 43, "John", "3", "16", "For God so loved the world", 21))
        list.Add(New Scripture(2, 43, "John", "3", "17", "For God sent not his Son", 21))
        list.Add(New Scripture(3, 43, "John", "3", "18", "He that believeth", 21))
        ' These are the lengths of the first two verses as plain lines with their line breaks;
        ' character first is where verse 17 begins.
        Dim first As Integer = list.Item(0).GetPlainVerseLength(Format.LineBreak)
        Dim second As Integer = list.Item(1).GetPlainVerseLength(Format.LineBreak)

        ' The boundary: first - 1 is the last character of verse 16, and first is the first
        ' character of 17.
        Assert.Equal("16", list.GetItemFromCharP(first - 1).Verse)
        Assert.Equal("17", list.GetItemFromCharP(first).Verse)
        ' Three characters into the third verse gives its full reference.
        Assert.Equal("John 3:18", list.GetReferenceFromCharP(first + second + 3))
        Assert.Equal(1, list.GetLineFromChar(0))
        Assert.Equal(2, list.GetLineFromChar(first + 1))
        ' A position far past the end still gives the last line, 3.
        Assert.Equal(3, list.GetLineFromChar(first + second + 100))
        Assert.Equal("17", list.GetScriptureFromChar(first + second - 1).Verse)
        ' An empty list gives Nothing.
        Assert.Null(New Scriptures(Format.LineBreak).GetItemFromChar(5))

        ' A verse with a formatting code: the offset of the plain text's second letter is found in
        ' the formatted text, and a note name drops the book's space in the last verse too.
        Dim coded As New Scriptures(Format.LineBreak)
        coded.Add(New Scripture(4, 62, "1 John", "2", "3", "\i Hereby\i0  we do know", 5))
        ' Run on a task and waited on for 5 seconds, so a lookup that never returns fails the test
        ' instead of hanging it.
        Dim offset As Threading.Tasks.Task(Of Integer) = Threading.Tasks.Task.Run(Function() coded.GetOffsetBeginFromLine(1, "1 John 2:3".Length + 3, True))
        Assert.True(offset.Wait(5000))
        Assert.Equal("e", coded.Item(0).ScriptureText.Substring(offset.Result, 1))
        Assert.Equal("1John2_3.rtf", coded.GetNoteNameFromChar(0))
    End Sub

End Class
