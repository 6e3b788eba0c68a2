' Keeps the task list, prints it, opens helper dialogs from menu items, and copies option
' checkboxes into settings. Printing runs through MenuItem55_Click, which calls prnTasks.Print;
' BeginPrint loads the tasks as RTF into print_bbl, PrintPage renders it page by page, and
' EndPrint closes the run. m_firstchar and m_pages carry the print position across PrintPage calls
' and are reset after the last page. m_SelectedBibles is shared by the Search dialog handler and
' the transition option, and each can replace its contents.
Option Strict Off
Option Explicit On 

Imports LordeLor.DataAccess
Imports Keyoti.RapidSpell
Imports System.Windows.Forms.RichTextBox
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Data.OleDb

Partial Public Class CopyPassage
  Inherits System.Windows.Forms.Form

#Region " Private Sub RemoveTask "
  ''' <summary>
  ''' Does nothing when no task is selected; list box positions must match settings.TaskList
  ''' positions, because one index removes from both.
  ''' </summary>
  Private Sub RemoveTask()
    If lbxTasks.SelectedIndex >= 0 Then
      If MessageBox.Show("Are you sure you want to remove this task?", "Remove Task", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
        ' TaskList is removed from first, while lbxTasks.SelectedIndex still points at the row;
        ' removing the list box row first would change or clear the selection.
        settings.TaskList.RemoveAt(lbxTasks.SelectedIndex)
        lbxTasks.Items.RemoveAt(lbxTasks.SelectedIndex)
        settings.SaveSettings()
      End If
    End If
  End Sub
#End Region

#Region " Private Sub GetTasksForPrint "
  ''' <summary>
  ''' Builds one RTF document with each task as a bulleted paragraph (\fi-720\li720 gives a
  ''' half-inch hanging indent); with no tasks the result is only "{\rtf1\ansi\par }".
  ''' </summary>
  Private Function GetTasksForPrint() As String

    Dim tasksRtf As String = "{" & Chr(92) & "rtf1" & Chr(92) & "ansi"

    For Each strTask As String In settings.TaskList
      ' Backslashes are escaped before braces, so the backslashes added for braces are not doubled
      ' again; e.g. a{b}\c becomes a\{b\}\\c.
      tasksRtf &= "{{\pntext\f1\'B7\tab}{\*\pn\pnlvlblt\pnf1\pnindent0{\pntxtb\'B7}}\fi-720\li720 " & strTask.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}") & " \par }"
    Next
    tasksRtf &= "\par }"

    Return tasksRtf
  End Function
#End Region

#Region " prnTasks_BeginPrint "
  ''' <summary>
  ''' Runs once per print job, before the first page.
  ''' </summary>
  Private Sub prnTasks_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles prnTasks.BeginPrint

    print_bbl.Rtf = GetTasksForPrint()
    ' The list box font and black are applied to all text, replacing the formatting from the
    ' generated RTF.
    print_bbl.SelectAll()
    print_bbl.SelectionFont = lbxTasks.Font
    print_bbl.SelectionColor = Color.Black

    m_pages = 1

  End Sub
#End Region


#Region " prnTasks_EndPrint "

  ''' <summary>
  ''' Runs once after the last page, when the RTF text is no longer needed.
  ''' </summary>
  Private Sub prnTasks_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles prnTasks.EndPrint
    print_bbl.FormatRangeDone()
    print_bbl.Clear()
  End Sub
#End Region

#Region " prnTasks_PrintPage "

  ''' <summary>
  ''' Called once per page; draws the header and footer, then fills the area inside the margins with
  ''' the next part of print_bbl.
  ''' </summary>
  Private Sub prnTasks_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prnTasks.PrintPage


    Dim prn As PrintDocument = CType(sender, PrintDocument)
    Dim t As Date = Date.Now
    Dim sz As SizeF
    Dim fntTitle As New Font(settings.PrintFontName, CType(settings.PrintFontSize, Single), FontStyle.Bold)
    Dim fntText As New Font(settings.PrintFontName, CType(settings.PrintFontSize, Single), FontStyle.Regular)

    ' The rule sits 10 units above the top margin, and the 40-high title box starts 45 above it,
    ' so the document name prints just above the rule.
    e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, e.MarginBounds.Top - 10, e.MarginBounds.Right, e.MarginBounds.Top - 10)
    e.Graphics.DrawString(prn.DocumentName, fntTitle, Brushes.Black, New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top - 45, e.MarginBounds.Width, 40))

    sz = e.Graphics.MeasureString(t.ToShortDateString.Trim, fntText)
    ' Centering example: margin left 100, width 650, text width 80 gives x = 100 + 325 - 40 = 385;
    ' the date sits 10 below the bottom margin and the page number 40 below.
    e.Graphics.DrawString(t.ToShortDateString.Trim, fntText, Brushes.Gray, _
    New RectangleF(CType((e.MarginBounds.Left + ((e.MarginBounds.Width / 2) - (sz.Width / 2))), Single), CType((e.MarginBounds.Bottom + 10), Single), e.MarginBounds.Width, 40))

    sz = e.Graphics.MeasureString(("Page " + m_pages.ToString.Trim), fntText)
    e.Graphics.DrawString(("Page " + m_pages.ToString.Trim), fntText, Brushes.Gray, _
    New RectangleF(CType((e.MarginBounds.Left + ((e.MarginBounds.Width / 2) - (sz.Width / 2))), Single), CType((e.MarginBounds.Bottom + 40), Single), e.MarginBounds.Width, 40))
    fntTitle.Dispose()
    fntText.Dispose()

    ' The return value is used as the start of the next page; e.g. 5000 characters with 2300
    ' fitting on page 1 gives m_firstchar 2300, so another page is requested.
    m_firstchar = print_bbl.FormatRange(False, e, m_firstchar, print_bbl.TextLength)
    If (m_firstchar < print_bbl.TextLength) Then
      e.HasMorePages = True
      m_pages += 1
    Else
      e.HasMorePages = False
      ' Both counters are reset here, so the next print job starts at the first character and page
      ' 1.
      m_firstchar = 0
      m_pages = 1
    End If

  End Sub

#End Region


  ''' <summary>
  ''' Print Tasks: an empty list only shows a message. The printer chosen in the dialog is used, and
  ''' DocumentName becomes the header title drawn by PrintPage.
  ''' </summary>
  Private Sub MenuItem55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem55.Click

    If settings.TaskList.Count = 0 Then
      MessageBox.Show("There are no tasks to print.", "Print Tasks", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Exit Sub
    End If

    Dim prd As New PrintDialog

    If prd.ShowDialog() = Windows.Forms.DialogResult.OK Then
      prnTasks.PrinterSettings = prd.PrinterSettings
      prnTasks.DocumentName = "Task List"
      prnTasks.Print()

    End If

  End Sub

  ''' <summary>
  ''' Any exception from opening Reminders is shown in ErrorForm, not passed on.
  ''' </summary>
  Private Sub MenuItem58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem58.Click
    Try
      Dim rf As New Reminders()
      rf.ShowDialog()
    Catch ex As Exception
      Dim ef As New ErrorForm(ex, "")
      ef.ShowDialog()
    End Try

  End Sub

  Private Sub MenuItem59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem59.Click
    Dim a As New Attachments()
    a.StartPosition = FormStartPosition.CenterParent
    a.ShowDialog()
  End Sub

  ''' <summary>
  ''' This handler and the two after it copy the checkbox state into settings as soon as it changes.
  ''' </summary>
  Private Sub AbbrBookNames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrBookNames.CheckedChanged
    settings.AbbrBookName = AbbrBookNames.Checked

  End Sub

  Private Sub VerseNumbers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerseNumbers.CheckedChanged
    settings.VerseNumbers = VerseNumbers.Checked

  End Sub

  Private Sub ParaRefAbove_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParaRefAbove.CheckedChanged
    settings.ParagraphReferenceAbove = ParaRefAbove.Checked
  End Sub


  ''' <summary>
  ''' Each paint resets the panel height to 26 and draws the caption in white 18-pixel Tahoma at the
  ''' top-left.
  ''' </summary>
  Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    Panel2.Height = 26
    e.Graphics.DrawString("Navigation", New System.Drawing.Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Pixel), Brushes.White, 0, 0)
  End Sub

  Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    Panel3.Height = 26
    e.Graphics.DrawString(BibleDescription.Text, New System.Drawing.Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Pixel), Brushes.White, 0, 0)
  End Sub

  ''' <summary>
  ''' Reference studies are reloaded after the dialog closes, so changes made there appear on this
  ''' form.
  ''' </summary>
  Private Sub MenuItem64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim rsf As New ReferenceStudy(-1)
    rsf.StartPosition = FormStartPosition.CenterParent
    rsf.ShowDialog()
    LoadReferenceStudies()
  End Sub

#Region " Private Sub Button1_Click "

  ''' <summary>
  ''' Lists every BibleVersion item in the Search dialog and pre-checks the ones already in
  ''' m_SelectedBibles; the last-read text type is passed in as TextType. Cancelling leaves the
  ''' selection as it was.
  ''' </summary>
  Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
    Dim dd As DataDetail
    Dim s As New Search
    Dim index As Integer
    For Each dd In BibleVersion.Items
      index = s.lbCheckedBibles.Items.Add(dd)
      If m_SelectedBibles.Contains(dd) Then
        s.lbCheckedBibles.SetItemChecked(index, True)
      End If
    Next
    s.TextType = settings.LastRead
    If s.ShowDialog() <> DialogResult.OK Then Exit Sub
    ' The selection is replaced by the checked items when the dialog is closed with OK.
    m_SelectedBibles.Clear()
    For Each dd In s.lbCheckedBibles.CheckedItems
      m_SelectedBibles.Add(dd)
    Next

  End Sub
#End Region

#Region " Add Topic "

  ''' <summary>
  ''' Single quotes are doubled for the SQL literal (Paul's becomes Paul''s). The insert happens
  ''' only when no row already has that topic. In both cases PersonalXRef is then opened for the
  ''' trimmed, unescaped topic with the selected Bible version, and the topics menu is rebuilt.
  ''' </summary>
  Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
    Dim atf As New AddTopic()
    atf.StartPosition = FormStartPosition.CenterParent
    If atf.ShowDialog(Me) = DialogResult.OK Then
      Dim strTopicSQL As String = atf.NewTopic.Trim.Replace("'", "''")
      Dim dr = dbh.GetReader("select * from Topics where topic = '" & strTopicSQL & "'")
      If dr.Read Then
        dr.Close()
        MessageBox.Show("That topic already exists!", "Add Topic", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
      Else
        dr.Close()
        dbh.Execute("insert into topics(topic) values('" & strTopicSQL & "')")
        dbh.ReOpen()
      End If
      Dim dd As DataDetail = BibleVersion.SelectedItem

      Dim pxr As New PersonalXRef(dbh, dd, atf.NewTopic.Trim)
      pxr.StartPosition = FormStartPosition.CenterParent
      pxr.ShowDialog(Me)
      LoadTopicsMenu()
    End If

  End Sub

#End Region


  Private Sub BibleText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BibleText.Enter
    ' Removes the text caret each time BibleText gains focus.
    DestroyCaret()
  End Sub

  Private Sub BibleText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BibleText.MouseDown
    Me.Cursor = Windows.Forms.Cursors.Arrow
  End Sub

  ''' <summary>
  ''' The address book is a single non-modal instance: it is created on first use and later shown
  ''' and focused again instead of being created again.
  ''' </summary>
  Private Sub MenuItem56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem56.Click
    If m_addressbook Is Nothing Then
      m_addressbook = New AddressBook
      m_addressbook.StartPosition = FormStartPosition.CenterParent
    End If

    m_addressbook.Show()
    m_addressbook.Focus()

  End Sub

  Private Sub addressbook_dispose(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_addressbook.Disposed
    ' required to re-create it should it be closed with the close button
    m_addressbook = Nothing
  End Sub

  ''' <summary>
  ''' Unchecking the option also disables the version list and reduces m_SelectedBibles to the Bible
  ''' currently selected in BibleVersion.
  ''' </summary>
  Private Sub TransitionOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransitionOption.CheckedChanged

    settings.TransitionOption = TransitionOption.Checked
    If TransitionOption.Checked Then
      TransitionVersion.Enabled = True
    Else
      TransitionVersion.Enabled = False
      m_SelectedBibles.Clear()
      m_SelectedBibles.Add(BibleVersion.SelectedItem)
    End If
  End Sub

  Private Sub TransitionVersion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransitionVersion.SelectedIndexChanged
    ' The index is stored as text, so an empty selection is saved as "-1".
    settings.TransitionVersion = CStr(TransitionVersion.SelectedIndex)

  End Sub
End Class
