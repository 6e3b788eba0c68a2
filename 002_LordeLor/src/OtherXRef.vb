' A dialog that files the verses currently selected in the owning CopyPassage window under a
' personal topic. Topics are read from the Topics table through the HighlightDB passed to the
' constructor and listed in CBTopics. The Add Topic button checks for a duplicate before
' inserting, and the OK button writes one topicverses row for the selected range, then closes the
' dialog by setting DialogResult. The form must be shown with a CopyPassage as its Owner.
Imports vb = Microsoft.VisualBasic

Imports System.Data.OleDb
Imports LordeLor.DataAccess


Public Class OtherXRef

    Dim appdata As DataAccess.HighlightDB
    Dim gddx As DataDetail
    Public Reference As String

    ' Changed References to CopyPassage from CopyPassageCUI
    Dim cp As CopyPassage

    Public Sub New(ByRef dbh As DataAccess.HighlightDB, ByRef ddx As DataDetail)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        appdata = dbh
        gddx = ddx
        cp = Owner
    End Sub

    Private Sub OtherXRef_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'refresh topics
        ' Setting index 0 on an empty list would throw ArgumentOutOfRangeException.
        If RefreshTopics() > 0 Then
            'set combobox index to the first topic
            CBTopics.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the combo from the Topics table and returns how many rows were read, which the Load
    ''' handler uses to decide whether there is a first item to select. Default topics are listed
    ''' with a "* " prefix.
    ''' </summary>
    Private Function RefreshTopics() As Integer
        Dim rectot As Integer = 0
        Dim dr
        CBTopics.Items.Clear()

        dr = appdata.GetReader("select topic, [default] from Topics")

        While dr.Read()
            If Convert.ToBoolean(dr("default")) Then
                CBTopics.Items.Add("* " + dr("topic").ToString)
            Else
                CBTopics.Items.Add(dr("topic").ToString)
            End If
            rectot = rectot + 1
        End While

        dr.Close()

        RefreshTopics = rectot
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim vform As New AddTopic()
        vform.StartPosition = FormStartPosition.CenterParent

        If vform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim newn As String = vform.NewTopic.Trim
            Dim chkdr
            ' Doubling single quotes keeps the name a valid SQL string literal, for example Paul's
            ' becomes Paul''s.
            chkdr = appdata.GetReader("select * from Topics where topic = '" + newn.Replace("'", "''") + "'")

            If chkdr.Read() Then
                chkdr.Close()
                MessageBox.Show("That topic already exists!", "Add Topic", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                    MessageBoxDefaultButton.Button1)
                ' A default topic's item carries the "* " prefix, so the exact search for the bare
                ' name then returns -1 and the selection is cleared.
                CBTopics.SelectedIndex = CBTopics.FindStringExact(vform.NewTopic.Trim)
            Else
                chkdr.Close()
                appdata.Execute("insert into topics(topic) values('" + newn.Replace("'", "''") + "')")
                CBTopics.Items.Add(vform.NewTopic.Trim)
                CBTopics.SelectedIndex = CBTopics.FindStringExact(vform.NewTopic.Trim)
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim topicid As Integer

        If CBTopics.SelectedIndex <> -1 Then
            ' Owner is read again here because at construction time the form has no owner yet; it
            ' is set only once the form is shown over the CopyPassage window.
            cp = Owner
            topicid = appdata.GetTopicID(CStr(CBTopics.Items.Item(CBTopics.SelectedIndex)))

            Dim SelectedVerses As ArrayList = cp.GetSelectedVersesSC()
            Dim strtvers As Scripture, endvers As Scripture
            ' The first and last selected verses give the range. Book and chapter come from the
            ' start verse only, so a selection such as chapter 3 verses 16 to 18 is stored as
            ' book, 3, 16, 18.
            strtvers = SelectedVerses(0)
            endvers = SelectedVerses(SelectedVerses.Count - 1)

            If topicid < 0 Then
                MessageBox.Show("The data file has not yet been updated. Please wait about 10 seconds and try again.", _
                    "Personal Cross-Reference", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            appdata.Execute("insert into topicverses(topicid, bookid, chapter, s_verse, e_verse)" & _
                            " values(" & CStr(topicid) & ", " & CStr(strtvers.BookID) & ", " & strtvers.Chapter & ", " & strtvers.Verse & ", " & endvers.Verse & ")")
            ' Setting DialogResult on a modal form closes it and returns OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Click Add Topic to add this scripture to a topic.", _
                "Personal Cross-Reference", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

    End Sub

    ' The form disposes itself once it has closed, as ReferenceStudy does (see there).
    Private Sub OtherXRef_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

End Class
