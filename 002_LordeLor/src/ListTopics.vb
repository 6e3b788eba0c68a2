' Shows every topic as a checkbox in a list and records which of them are linked to the verse
' range currently selected in the owning CopyPassage form. On load it splits the topic list
' returned by HighlightDB and checks each topic that already has a topicverses row for that exact
' range. OK then inserts or deletes topicverses rows so that the stored links match the
' checkboxes. Add Topic creates a new topic row and appends it already checked, so it is linked
' when OK is clicked.
Imports LordeLor.DataAccess

Public Class ListTopics
    Dim appdata As HighlightDB
    Dim gddx As DataDetail
    Dim cp As CopyPassage

    Sub New(ByRef dbh As HighlightDB, ByRef ddx As DataDetail)
        InitializeComponent()
        appdata = dbh
        gddx = ddx
        ' Owner is read again in Load and in the OK handler, where the form has been shown with
        ' its owner; the owner must be a CopyPassage.
        cp = Owner
    End Sub
    Private Sub ListTopics_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cp = Owner
        ' The topic list is one string of "id^name" entries separated by "|"; for example
        ' "3^Faith|7^Hope" yields two items, and any entry that does not split into exactly two
        ' parts is skipped.
        Dim topics As String = appdata.GetTopicList
        Dim arrTopics As Array = topics.Split("|")
        Dim sql As String
        Dim vals As Array
        Dim item As ListViewItem
        Dim s As String
        Dim sc As Scripture
        Dim sc1 As Scripture
        ' The first and last selected verses bound the range; book and chapter come from the first
        ' only. At least one verse must be selected, or Item(0) throws.
        Dim al As ArrayList = cp.GetSelectedVersesSC
        sc = al.Item(0)
        sc1 = al.Item(al.Count - 1)
        Dim TopicsApplied As New ArrayList
        For Each s In arrTopics
            vals = s.Split("^")
            If vals.Length = 2 Then
                item = New ListViewItem(vals(1).ToString) 'Topic name
                ' A topic is checked only when a row matches the exact range, so a link saved for
                ' a wider or narrower range leaves it unchecked.
                sql = "select * from topicverses where topicid = " & vals(0) & " and bookid = " & sc.BookID & " and chapter = " & sc.Chapter & " and s_verse = " & sc.Verse & " and e_verse = " & sc1.Verse
                Dim dr = appdata.GetReader(sql)
                If dr.Read Then
                    item.Checked = True
                Else
                    item.Checked = False
                End If
                dr.Close()
                ' The tag keeps the id as text here but as an Integer for added topics; the OK
                ' handler converts both with CType.
                item.Tag = vals(0) 'topicid
                ' The designer must define at least one group, since Groups(0) is used for every
                ' item.
                item.Group = Me.ListView1.Groups(0)
                Me.ListView1.Items.Add(item)
            End If
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        cp = Owner
        Dim SomethingChanged As Boolean = False
        Dim dr
        Dim item As ListViewItem
        Dim al As ArrayList = cp.GetSelectedVersesSC
        Dim sc As Scripture = al.Item(0)
        Dim sc1 As Scripture = al.Item(al.Count - 1)
        Dim topicid As Integer
        Dim sql As String
        ' Each listed topic is reconciled on its own: checked ones get a row only if none exists,
        ' so repeated OKs never duplicate a link, and unchecked ones have any matching row
        ' deleted.
        For Each item In Me.ListView1.Items
            topicid = CType(item.Tag, Integer)
            If item.Checked = True Then
                SomethingChanged = True
                sql = "select * from topicverses where topicid = " & CType(topicid, String) & " and bookid = " & sc.BookID & " and chapter = " & sc.Chapter & " and s_verse = " & sc.Verse & " and e_verse = " & sc1.Verse
                dr = appdata.GetReader(sql)
                If dr.Read = False Then
                    appdata.Execute("insert into topicverses(topicid, bookid, chapter, s_verse, e_verse) values(" & CType(topicid, String) & ", " & sc.BookID & ", " & sc.Chapter & ", " & sc.Verse & ", " & sc1.Verse & ")")
                End If
                dr.Close()
            Else
                appdata.Execute("delete from topicverses where topicid = " & CType(topicid, String) & " and bookid = " & sc.BookID & " and chapter = " & sc.Chapter & " and s_verse = " & sc.Verse & " and e_verse = " & sc1.Verse)
            End If
        Next
        ' ReOpen follows the writes, as it does after the insert in Button3_Click.
        appdata.ReOpen()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ns As New AddTopic
        ns.StartPosition = FormStartPosition.CenterParent
        If ns.ShowDialog(Me) = DialogResult.OK Then
            Dim topic As String = ns.NewTopic
            ' The name is trimmed before the duplicate check, so " Faith " matches an existing
            ' "Faith".
            topic = topic.Trim
            ' Single quotes are doubled so that a name such as O'Brien stays inside the SQL string
            ' literal.
            Dim dr = appdata.GetReader("select * from Topics where topic = '" + topic.Replace("'", "''") + "'")
            If dr.Read Then 'Already exists
                dr.Close()
                MessageBox.Show("That topic already exists!", "Add Topic", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Else
                dr.Close()
                appdata.Execute("insert into topics(topic) values('" + topic.Replace("'", "''") + "')")
                appdata.ReOpen()
                ' The topic is read back by name to get the topicid that the database assigned to
                ' it.
                dr = appdata.GetReader("select topic, topicid from topics where topic = '" + topic.Replace("'", "''") + "'")
                If dr.Read Then
                    Dim item As ListViewItem
                    item = New ListViewItem(dr("topic").ToString)
                    item.Tag = Convert.ToInt32(dr("topicid"))
                    ' The new topic starts checked, so it is linked to the selected range when OK
                    ' is clicked.
                    item.Checked = True
                    item.Group = Me.ListView1.Groups(0)
                    Me.ListView1.Items.Add(item)
                End If
                dr.Close()
            End If
        End If
    End Sub

    ' The form disposes itself once it has closed, as ReferenceStudy does (see there).
    Private Sub ListTopics_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
End Class
