''' <summary>
''' Dated reminders, kept in the reminders table of data.rdb and listed by date. Choosing one puts
''' it in the fields below the list, where Save changes it.
''' </summary>
Public Class Reminders

    ''' <summary>
    ''' Opened here, so a missing data.rdb throws to the caller, which reports it.
    ''' </summary>
    Private db As New SysRDB

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' One row of the list, held in the item's Tag.
    ''' </summary>
    Private Class ReminderItem
        Public ID As Integer
        Public ReminderDate As DateTime
        Public Description As String
    End Class

    Private Sub Reminders_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpDate.Value = DateTime.Today
        LoadReminders(-1)
    End Sub

    Private Sub Reminders_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        db.CloseConnection()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the list from the table, earliest first, and selects the row with id selectid.
    ''' </summary>
    Private Sub LoadReminders(ByVal selectid As Integer)
        lvReminders.BeginUpdate()
        lvReminders.Items.Clear()
        Dim dr As OleDb.OleDbDataReader = db.GetReader("select id, reminderdate, description from reminders order by reminderdate, id")
        If dr IsNot Nothing Then
            While dr.Read
                Dim ri As New ReminderItem
                ri.ID = Convert.ToInt32(dr("id"))
                ri.ReminderDate = Convert.ToDateTime(dr("reminderdate"))
                ri.Description = dr("description").ToString
                Dim lvi As New ListViewItem(New String() {ri.ReminderDate.ToShortDateString, ri.Description})
                lvi.Tag = ri
                lvReminders.Items.Add(lvi)
                If ri.ID = selectid Then lvi.Selected = True
            End While
            dr.Close()
        End If
        lvReminders.EndUpdate()
        SetButtons()
    End Sub

    Private Function SelectedReminder() As ReminderItem
        If lvReminders.SelectedItems.Count = 0 Then Return Nothing
        Return CType(lvReminders.SelectedItems(0).Tag, ReminderItem)
    End Function

    Private Sub SetButtons()
        btnSave.Enabled = SelectedReminder() IsNot Nothing
        btnDelete.Enabled = btnSave.Enabled
    End Sub

    Private Sub lvReminders_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReminders.SelectedIndexChanged
        Dim ri As ReminderItem = SelectedReminder()
        If ri IsNot Nothing Then
            dtpDate.Value = ri.ReminderDate
            txtDescription.Text = ri.Description
        End If
        SetButtons()
    End Sub

    ''' <summary>
    ''' A reminder needs some text. Shows a warning and gives False when there is none.
    ''' </summary>
    Private Function HasDescription() As Boolean
        If txtDescription.Text.Trim = "" Then
            MessageBox.Show("Please type the reminder's text.", "Date Reminders", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtDescription.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If Not HasDescription() Then Exit Sub
        db.Execute("insert into reminders(reminderdate, description) values(?, ?)", dtpDate.Value.Date, txtDescription.Text.Trim)
        ' The new row has the highest id.
        Dim newid As Integer = -1
        Dim dr As OleDb.OleDbDataReader = db.GetReader("select max(id) as newid from reminders")
        If dr IsNot Nothing Then
            If dr.Read AndAlso dr("newid") IsNot DBNull.Value Then newid = Convert.ToInt32(dr("newid"))
            dr.Close()
        End If
        LoadReminders(newid)
        txtDescription.Clear()
        txtDescription.Focus()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim ri As ReminderItem = SelectedReminder()
        If ri Is Nothing OrElse Not HasDescription() Then Exit Sub
        db.Execute("update reminders set reminderdate = ?, description = ? where id = ?", dtpDate.Value.Date, txtDescription.Text.Trim, ri.ID)
        LoadReminders(ri.ID)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim ri As ReminderItem = SelectedReminder()
        If ri Is Nothing Then Exit Sub
        db.Execute("delete from reminders where id = ?", ri.ID)
        txtDescription.Clear()
        LoadReminders(-1)
    End Sub

    Private Sub lvReminders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvReminders.KeyDown
        If e.KeyCode = Keys.Delete Then btnDelete.PerformClick()
    End Sub

End Class
