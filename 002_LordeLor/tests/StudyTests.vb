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

    <Fact>
    Public Sub BookmarksAreAddedGoneToCopiedAndDeleted()
        Dim cp As CopyPassage = MainWindow()
        Run(Sub()
                cp.LoadBibleText("1:1")
                cp.BibleText.Select(cp.DispText.GetBeginOfLineP(3) + 15, 0)
                cp.MIAddBookmark.PerformClick()
                cp.BibleText.Select(cp.DispText.GetBeginOfLineP(5) + 15, 0)
                cp.MIAddBookmark.PerformClick()
                Dim menu As Menu.MenuItemCollection = cp.MIBookmarks.MenuItems
                Assert.Equal(New String() {"Genesis 1:3", "Genesis 1:5"}, {menu(4).Text, menu(5).Text})

                cp.LoadBibleText("1:2")
                ' Scrolling the verse to the top is the reading pane's part (a Windows call).
                cp.settings.ScrollToTop = False
                menu(4).MenuItems(0).PerformClick()
                cp.settings.ScrollToTop = True
                Assert.Equal("Genesis 1:3", cp.CopyBox.Text)
                Assert.Contains("Genesis 1:3", cp.BibleText.Text)
                menu(4).MenuItems(2).PerformClick()
                Assert.Contains("Let there be light", Clipboard.GetText)
                menu(0).PerformClick()
                Assert.Contains("called the light Day", Clipboard.GetText)
                menu(4).MenuItems(4).PerformClick()
                Assert.Equal("Genesis 1:5", menu(4).Text)
                AnswerMessage(DialogResult.Yes)
                menu(2).PerformClick()
                Assert.Equal(3, menu.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub TopicsAreMadeSetActiveFilledFromTheTextAndBrowsed()
        Dim cp As CopyPassage = MainWindow()
        Run(Sub()
                cp.LoadBibleText("1:1")
                Answer(Of AddTopic)(Sub(f)
                                        f.NewTopic = "Light"
                                        f.btnOK.PerformClick()
                                    End Sub)
                Answer(Of PersonalXRef)(Sub(f)
                                            Assert.Equal("Light", f.CBTopics.Text)
                                            f.Button4.PerformClick()
                                            f.Button3.PerformClick()
                                        End Sub)
                cp.MenuItem16.PerformClick()
                Assert.True(cp.MenuItem60.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Light").Checked)

                Dim line3 As Integer = cp.DispText.GetBeginOfLineP(3)
                cp.BibleText.Select(line3 + 15, 10)
                cp.MenuItem61.PerformClick()
                Popup(cp, line3 + 20)
                Dim toTopic As MenuItem = cp.BibleContext.MenuItems(18)
                toTopic.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Salvation").PerformClick()
                cp.MenuItem60.MenuItems(0).PerformClick()

                Answer(Of PersonalXRef)(Sub(f)
                                            Assert.Equal("Light", f.CBTopics.Text)
                                            Assert.StartsWith("Genesis 1:3 " & vbLf & "And God said", f.LBVerses.Items(0).ToString)
                                            f.CBTopics.SelectedIndex = 1
                                            f.LBVerses.SelectedIndex = 0
                                            f.MenuItem2.PerformClick()
                                            Assert.Contains("Let there be light", Clipboard.GetText)
                                            f.MenuItem1.PerformClick()
                                        End Sub)
                cp.settings.ScrollToTop = False
                cp.MIPCR.PerformClick()
                cp.settings.ScrollToTop = True
                Assert.Equal("Genesis 1:3", cp.CopyBox.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddingVersesToTopicsLeavesTheReadingTextAsItWas()
        Dim cp As CopyPassage = MainWindow()
        Run(Sub()
                cp.LoadBibleText("1:1")
                cp.MenuItem60.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Salvation").PerformClick()
                Dim text As String = cp.BibleText.Text
                Dim line7 As Integer = cp.DispText.GetBeginOfLineP(7)
                cp.BibleText.Select(line7 + 15, cp.DispText.GetBeginOfLineP(8) - line7)
                cp.MenuItem61.PerformClick()
                Assert.Equal(text, cp.BibleText.Text)
                Popup(cp, line7 + 20)
                cp.BibleContext.MenuItems(18).MenuItems(0).PerformClick()
                Assert.Equal(text, cp.BibleText.Text)
                Answer(Of ListTopics)(Sub(f)
                                          Answer(Of AddTopic)(Sub(t)
                                                                  t.NewTopic = "Creation"
                                                                  t.btnOK.PerformClick()
                                                              End Sub)
                                          f.Button3.PerformClick()
                                          f.Button2.PerformClick()
                                      End Sub)
                Popup(cp, line7 + 20)
                cp.BibleContext.MenuItems(18).MenuItems.Cast(Of MenuItem).Last.PerformClick()
                Assert.Equal(text, cp.BibleText.Text)
                Dim db As New HighlightDB(DataFolder)
                Assert.Contains("Creation", db.GetTopicList)
                Dim dr = db.GetReader("select count(*) from topicverses where topicid = " & db.GetTopicID("Creation"))
                dr.Read()
                Assert.Equal(1, CInt(dr(0)))
                dr.Close()
                db.CloseConnection()
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingTheFirstTopicSelectsTheNextOne()
        Dim cp As CopyPassage = MainWindow()
        Run(Sub()
                Answer(Of AddTopic)(Sub(f)
                                        f.NewTopic = "Aaron"
                                        f.btnOK.PerformClick()
                                    End Sub)
                Answer(Of PersonalXRef)(Sub(f)
                                            Assert.Equal(0, f.CBTopics.SelectedIndex)
                                            Dim nextTopic As Object = f.CBTopics.Items(1)
                                            AnswerMessage(DialogResult.Yes)
                                            f.Button2.PerformClick()
                                            Assert.Equal(nextTopic, f.CBTopics.SelectedItem)
                                            f.Button3.PerformClick()
                                        End Sub)
                cp.MenuItem16.PerformClick()
            End Sub)
    End Sub

    Private Shared Function Highlights(ByVal version As String, ByVal verseid As Integer) As ArrayList
        Dim db As New HighlightDB(DataFolder)
        db.SetVersion = version
        Highlights = db.GetHighlights(verseid)
        db.CloseConnection()
    End Function
    Private Shared m_failure As Exception

    ''' <summary>
    ''' Runs the steps on the program's window thread. An error window fails the test instead of
    ''' waiting for a click.
    ''' </summary>
    Private Shared Sub Run(ByVal steps As Action)
        m_failure = Nothing
        Try
            OnUi(Sub()
                     Dim guard As New Timer With {.Interval = 100}
                     AddHandler guard.Tick, Sub()
                                                For Each f As ErrorForm In Application.OpenForms.OfType(Of ErrorForm).ToList
                                                    m_failure = New Exception(f.txtDetails.Text)
                                                    f.Dispose()
                                                Next
                                            End Sub
                     guard.Start()
                     Try
                         steps()
                     Finally
                         guard.Dispose()
                     End Try
                 End Sub)
        Finally
            If m_failure IsNot Nothing Then Throw m_failure
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the next window that isIt picks, as soon as it shows (a modal one included), and
    ''' closes it if act did not.
    ''' </summary>
    Private Shared Sub WhenShown(ByVal isIt As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        Dim ticks As Integer = 0
        AddHandler timer.Tick, Sub()
                                   ticks += 1
                                   Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso isIt(x))
                                   If f Is Nothing AndAlso ticks < 200 Then Return
                                   timer.Dispose()
                                   If f Is Nothing Then Return
                                   Try
                                       act(f)
                                   Catch ex As Exception
                                       m_failure = ex
                                   Finally
                                       If f.Visible Then f.Close()
                                       If f.Visible Then f.Dispose()
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    Private Shared Sub Answer(Of T As Form)(ByVal act As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>
    ''' Opens the reading pane's context menu with the mouse over character at.
    ''' </summary>
    Private Shared Sub Popup(ByVal cp As CopyPassage, ByVal at As Integer)
        Cursor.Position = cp.BibleText.PointToScreen(cp.BibleText.GetPositionFromCharIndex(at))
        GetType(ContextMenu).GetMethod("OnPopup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(cp.BibleContext, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Sub AnswerMessage(ByVal result As DialogResult)
        WhenShown(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f) f.DialogResult = result)
    End Sub

End Class
