Imports System.IO
Imports LordeLor.DataAccess

''' <summary>
''' Marking and study from the main window: highlights, bookmarks, topics, notes, journal,
''' documents and the task list.
''' </summary>
Public Class StudyTests

    <Fact>
    Public Sub HighlightsAreStoredPerVersionShownAgainAndCleared()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 cp.LoadBibleText("1:1")
                 Dim start As Integer = cp.DispText.GetBeginOfLineP(2) + 20
                 cp.BibleText.Select(start, 10)
                 cp.HLMenuPink.PerformClick()
                 cp.LoadBibleText("1:1")
                 cp.BibleText.Select(start + 2, 1)
                 Assert.Equal(Color.FromArgb(255, 189, 227).ToArgb, cp.BibleText.SelectionBackColor.ToArgb)
                 Assert.Equal(1, Highlights("KJV", 1001002).Count)
                 Assert.Equal(0, Highlights("WEB", 1001002).Count)

                 cp.BibleText.Select(start, 10)
                 cp.settings.DefaultHighlight = Color.FromArgb(0)
                 cp.HLMenuDefault.PerformClick()
                 Assert.Equal(0, Highlights("KJV", 1001002).Count)
                 cp.BibleText.Select(start + 2, 1)
                 Assert.Equal(cp.BibleText.BackColor.ToArgb, cp.BibleText.SelectionBackColor.ToArgb)
             End Sub)
    End Sub

    <Fact>
    Public Sub HighlightingTwoVersesKeepsEachVersesOwnHighlights()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 cp.LoadBibleText("1:1")
                 Dim line3 As Integer = cp.DispText.GetBeginOfLineP(3)
                 cp.BibleText.Select(line3 + 20, 5)
                 cp.HLMenuYellow.PerformClick()
                 cp.BibleText.Select(line3 + 30, cp.DispText.GetBeginOfLineP(4) + 20 - line3 - 30)
                 cp.HLMenuGreen.PerformClick()
                 Dim later As ArrayList = Highlights("KJV", 1001004)
                 Assert.Equal(1, later.Count)
                 Assert.Equal("Green", CType(later(0), Highlight).HighlightColor)
                 cp.BibleText.Select(line3, cp.DispText.GetBeginOfLineP(5) - line3)
                 cp.HLMenuNone.PerformClick()
             End Sub)
    End Sub

    <Fact>
    Public Sub TheDefaultHighlightBlueChosenInOptionsIsAppliedAndShownInOptions()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 ' Options stores its "Blue" as this colour.
                 Dim blue As Color = Color.FromArgb(203, 255, 255)
                 Dim saved As Color = cp.settings.DefaultHighlight
                 cp.settings.DefaultHighlight = blue
                 cp.settings.SaveSettings()
                 Dim options As New OptionsForm
                 Try
                     options.Show()
                     Assert.Equal("Blue", options.DefaultHighlight.Text)
                     cp.LoadBibleText("1:1")
                     cp.BibleText.Select(cp.DispText.GetBeginOfLineP(6) + 20, 5)
                     cp.HLMenuDefault.PerformClick()
                     Assert.Equal("Blue", CType(Highlights("KJV", 1001006)(0), Highlight).HighlightColor)
                     cp.HLMenuNone.PerformClick()
                 Finally
                     options.Dispose()
                     cp.settings.DefaultHighlight = saved
                     cp.settings.SaveSettings()
                 End Try
             End Sub)
    End Sub

    Private Shared Function Highlights(ByVal version As String, ByVal verseid As Integer) As ArrayList
        Dim db As New HighlightDB(DataFolder)
        db.SetVersion = version
        Highlights = db.GetHighlights(verseid)
        db.CloseConnection()
    End Function

End Class
