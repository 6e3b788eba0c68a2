Public Class RemindersTests

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Listed(ByVal f As Form, ByVal tag As String) As List(Of ListViewItem)
        Return Find(Of ListView)(f, "lvReminders").Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(1).Text.StartsWith(tag)).ToList
    End Function

    <Fact>
    Public Sub RemindersAreKeptListedByDateAndDeleted()
        OnUi(Sub()
            Dim tag As String = "Visit " & Guid.NewGuid.ToString("N")
            Dim f As New Reminders
            f.Show()
            For Each r In {New With {.Day = 2, .Text = tag & " B"}, New With {.Day = 1, .Text = tag & " A"}}
                Find(Of DateTimePicker)(f, "dtpDate").Value = New Date(2031, 3, r.Day)
                Find(Of TextBox)(f, "txtDescription").Text = r.Text
                Find(Of Button)(f, "btnAdd").PerformClick()
            Next
            f.Close()

            ' A new form reads them back from data.rdb, earliest first.
            f = New Reminders
            f.Show()
            Assert.Equal({tag & " A", tag & " B"}, Listed(f, tag).Select(Function(i) i.SubItems(1).Text))
            Assert.Equal(New Date(2031, 3, 1).ToShortDateString, Listed(f, tag)(0).Text)
            While Listed(f, tag).Count > 0
                Listed(f, tag)(0).Selected = True
                Find(Of Button)(f, "btnDelete").PerformClick()
            End While
            f.Close()

            f = New Reminders
            f.Show()
            Assert.Empty(Listed(f, tag))
            f.Close()
             End Sub)
    End Sub

End Class
