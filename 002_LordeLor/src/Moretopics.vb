''' <summary>
''' A pick-one topic dialog: the caller fills the shared list with AddTopic or TopicsList, then
''' calls LoadTopics with a default name before showing it, because LoadTopics only copies the list
''' into the list box and calling it twice adds every topic again. OK copies the chosen item's id
''' into TopicID for the caller to read after the dialog returns OK.
''' </summary>
Public Class MoreTopics
    Private _al As New ArrayList

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The list box shows each item through ToString, so the topic name is shown while the id
    ''' travels with it.
    ''' </summary>
    Public Class TopicItem
        Dim _topicid As Integer
        Public Property TopicID() As Integer
            Get
                Return _topicid
            End Get
            Set(ByVal Value As Integer)
                _topicid = Value
            End Set
        End Property
        Dim _topic As String
        Public Property Topic() As String
            Get
                Return _topic
            End Get
            Set(ByVal Value As String)
                _topic = Value
            End Set
        End Property
        Public Sub New(ByVal topicid As Integer, ByVal topic As String)
            _topicid = topicid
            _topic = topic
        End Sub
        Public Overrides Function ToString() As String
            Return _topic
        End Function
    End Class
    ''' <summary>
    ''' Holds the chosen topic's id; it is set only when OK is clicked with a selection.
    ''' </summary>
    Private _topicid As Integer
    ''' <summary>
    ''' The getter returns the live list, so items added through it are seen by LoadTopics just like
    ''' those added by AddTopic.
    ''' </summary>
    Public Property TopicsList() As ArrayList
        Get
            Return _al
        End Get
        Set(ByVal Value As ArrayList)
            _al = Value
        End Set
    End Property
    Public Property TopicID() As Integer
        Get
            Return _topicid
        End Get
        Set(ByVal Value As Integer)
            _topicid = Value
        End Set
    End Property
#Region " More Topics "
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim item As TopicItem
        If ListBox1.SelectedIndex >= 0 Then
            item = ListBox1.Items(ListBox1.SelectedIndex)
            _topicid = item.TopicID
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please select a topic, then click OK.", "Show Topics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Setting DialogResult to None keeps the dialog open so that the user can still pick a
            ' topic.
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub
    ''' <summary>
    ''' The first item stays selected unless a name matches deftopic, in which case the last match
    ''' wins; for example A, B, C with "B" selects index 1. The list must hold at least one topic,
    ''' since index 0 is selected even when it is empty.
    ''' </summary>
    Public Sub LoadTopics(ByVal deftopic As String)
        Dim idx As Integer, defidx As Integer = 0
        Dim ti As TopicItem
        For Each ti In _al
            idx = ListBox1.Items.Add(ti)
            If ti.Topic = deftopic Then
                defidx = idx
            End If
        Next
        ListBox1.SelectedIndex = defidx
    End Sub
    Public Sub AddTopic(ByVal topicid As Integer, ByVal topic As String)
        _al.Add(New TopicItem(topicid, topic))
    End Sub
#End Region

    Private Sub MoreTopics_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
