''' <summary>
''' Checks that reminders added in the Date Reminders window are kept, listed earliest first when
''' the window opens again, and deleted. InReminders opens the window from the main window's menu as
''' a modal dialog, runs the work in it and closes it. A tag made from a new GUID marks this run's
''' reminders, and Listed picks them out by the start of their description column, so entries left
''' by other runs are ignored.
''' </summary>
Public Class RemindersTests

    Private Shared Function Listed(ByVal f As Reminders, ByVal tag As String) As List(Of ListViewItem)
        Return f.lvReminders.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(1).Text.StartsWith(tag)).ToList
    End Function

    ''' <summary>
    ''' Tools > Date Reminders, with work done in the window before it is closed.
    ''' </summary>
    Private Shared Sub InReminders(ByVal work As Action(Of Reminders))
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub() ToolsTests.Modal(Sub() cp.MenuItem58.PerformClick(),
                                    Sub(f)
                                        work(CType(f, Reminders))
                                        f.Close()
                                    End Sub))
    End Sub

    <Fact>
    Public Sub RemindersAreKeptListedByDateAndDeleted()
        Dim tag As String = "Visit " & Guid.NewGuid.ToString("N")
        InReminders(Sub(f)
                        ' Added latest first, so the order read back comes from the dates and not
                        ' from the order of adding.
                        For Each r In {New With {.Day = 2, .Text = tag & " B"}, New With {.Day = 1, .Text = tag & " A"}}
                            f.dtpDate.Value = New Date(2031, 3, r.Day)
                            f.txtDescription.Text = r.Text
                            f.btnAdd.PerformClick()
                        Next
                    End Sub)

        ' The window opened again reads them back from data.rdb, earliest first.
        InReminders(Sub(f)
                        Assert.Equal({tag & " A", tag & " B"}, Listed(f, tag).Select(Function(i) i.SubItems(1).Text))
                        Assert.Equal(New Date(2031, 3, 1).ToShortDateString, Listed(f, tag)(0).Text)
                        ' Listed is read anew on each pass, because deleting changes the items;
                        ' the loop ends when no item with the tag remains.
                        While Listed(f, tag).Count > 0
                            Listed(f, tag)(0).Selected = True
                            f.btnDelete.PerformClick()
                        End While
                    End Sub)

        InReminders(Sub(f) Assert.Empty(Listed(f, tag)))
    End Sub

End Class
