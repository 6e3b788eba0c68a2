' Stands in for Keyoti.RapidSpell.RapidSpellDialog (spell checker): Check() walks the words of
' TextBoxBaseToCheck and shows each misspelt one in a dialog with suggestions, to be changed,
' ignored or added. The form properties that the designer sets are applied to that dialog; it and
' the closing message are owned by the window of TextBoxBaseToCheck.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Keyoti.RapidSpell

    Public Class RapidSpellDialog
        Inherits SpellComponent

        Private m_texts As New DialogTexts
        Private m_form As Form
        Private m_query As TextBox
        Private m_list As ListBox
        Private m_word As Match
        Private m_pos As Integer
        Private m_done As Boolean
        Private m_changeAll As New Dictionary(Of String, String)

        Public Property AllOperationScope As OperationScope
        Public Property AlwaysShowDialog As Boolean
        Public Property BackColor As Color
        Public Property ControlBox As Boolean = True
        Public Property ForeColor As Color
        Public Property FormBorderStyle As FormBorderStyle
        Public Property Icon As Icon
        Public Property Location As Point
        Public Property MdiParent As Form
        Public Property MinimizeBox As Boolean = True
        Public Property Modal As Boolean = True
        Public Property ModalAutoDispose As Boolean = True
        Public Property ModalOwner As IWin32Window
        Public Property QueryTextBoxMultiline As Boolean
        Public Property ShowFinishedBoxAtEnd As Boolean = True
        Public Property ShowInTaskbar As Boolean
        Public Property SizeGripStyle As SizeGripStyle
        Public Property StartPosition As FormStartPosition
        Public Property TextBoxBaseToCheck As TextBoxBase
        ''' <summary>
        ''' Never read in this stub, so Check does nothing when only this is set, unlike RapidSpell,
        ''' which checks such a third-party text component.
        ''' </summary>
        Public Property ThirdPartyTextComponentToCheck As Object
        Public Property TopLevel As Boolean = True
        Public Property TopMost As Boolean
        ''' <summary>
        ''' Never read in this stub, so a word typed twice in a row is not flagged, unlike
        ''' RapidSpell, which offers to remove the repeated word when this is True.
        ''' </summary>
        Public Property WarnDuplicates As Boolean

        Public Sub New()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public ReadOnly Property Texts As DialogTexts
            Get
                Return m_texts
            End Get
        End Property

        Public Sub Check()
            If TextBoxBaseToCheck Is Nothing OrElse m_form IsNot Nothing Then Return
            m_pos = 0
            m_done = False
            m_changeAll.Clear()
            If Not NextWord() Then
                Finished()
                Return
            End If
            MakeForm()
            ShowWord()
            If Modal Then
                m_form.ShowDialog(ModalOwner)
                If ModalAutoDispose Then m_form.Dispose()
                m_form = Nothing
                If m_done Then Finished()
            Else
                m_form.Show(TextBoxBaseToCheck.FindForm())
            End If
        End Sub

        ' Finds the next misspelt word from m_pos; words chosen for Change All are changed on the way.
        Private Function NextWord() As Boolean
            Do
                Dim found As List(Of Match) = Misspelt(TextBoxBaseToCheck.Text, m_pos)
                If found.Count = 0 Then Return False
                m_word = found(0)
                If Not m_changeAll.ContainsKey(m_word.Value) Then Return True
                Replace(m_changeAll(m_word.Value))
            Loop
        End Function

        Private Sub Replace(ByVal newText As String)
            TextBoxBaseToCheck.Select(m_word.Index, m_word.Length)
            TextBoxBaseToCheck.SelectedText = newText
            m_pos = m_word.Index + newText.Length
        End Sub

        Private Sub ShowWord()
            TextBoxBaseToCheck.Select(m_word.Index, m_word.Length)
            TextBoxBaseToCheck.ScrollToCaret()
            m_query.Text = m_word.Value
            m_list.Items.Clear()
            For Each s As String In Suggestions(m_word.Value)
                m_list.Items.Add(s)
            Next
            m_list.Enabled = m_list.Items.Count > 0
            If m_list.Enabled Then
                m_list.SelectedIndex = 0
            Else
                m_list.Items.Add(Texts.NoSuggestionsText)
            End If
        End Sub

        ' The word typed over in the box, else the chosen suggestion.
        Private Function NewWord() As String
            If m_query.Text <> m_word.Value OrElse Not m_list.Enabled OrElse m_list.SelectedItem Is Nothing Then Return m_query.Text
            Return m_list.SelectedItem.ToString()
        End Function

        Private Sub GoOn()
            If NextWord() Then
                ShowWord()
                Return
            End If
            m_done = True
            m_form.Close()
            If Not Modal Then
                m_form = Nothing
                Finished()
            End If
        End Sub

        Private Sub Finished()
            If ShowFinishedBoxAtEnd Then
                MessageBox.Show(TextBoxBaseToCheck.FindForm(), Texts.CheckCompletePopUpText, Texts.CheckCompletePopUpTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub

        Private Sub Ignore_Click(ByVal sender As Object, ByVal e As EventArgs)
            m_pos = m_word.Index + m_word.Length
            GoOn()
        End Sub

        Private Sub IgnoreAll_Click(ByVal sender As Object, ByVal e As EventArgs)
            IgnoreWord(m_word.Value)
            m_pos = m_word.Index + m_word.Length
            GoOn()
        End Sub

        Private Sub Add_Click(ByVal sender As Object, ByVal e As EventArgs)
            AddWord(m_word.Value)
            m_pos = m_word.Index + m_word.Length
            GoOn()
        End Sub

        Private Sub Change_Click(ByVal sender As Object, ByVal e As EventArgs)
            Replace(NewWord())
            GoOn()
        End Sub

        Private Sub ChangeAll_Click(ByVal sender As Object, ByVal e As EventArgs)
            m_changeAll(m_word.Value) = NewWord()
            Replace(NewWord())
            GoOn()
        End Sub

        Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs)
            m_form.Close()
        End Sub

        Private Sub Form_Closed(ByVal sender As Object, ByVal e As EventArgs)
            If Not Modal Then m_form = Nothing
        End Sub

        Private Sub MakeForm()
            m_form = New Form()
            m_form.Text = Texts.DialogTitleText
            m_form.ClientSize = New Size(384, 230)
            m_form.ControlBox = ControlBox
            m_form.MinimizeBox = MinimizeBox
            m_form.MaximizeBox = False
            m_form.FormBorderStyle = FormBorderStyle
            m_form.SizeGripStyle = SizeGripStyle
            m_form.ShowInTaskbar = ShowInTaskbar
            m_form.StartPosition = StartPosition
            m_form.Location = Location
            m_form.TopMost = TopMost
            If Not BackColor.IsEmpty Then m_form.BackColor = BackColor
            If Not ForeColor.IsEmpty Then m_form.ForeColor = ForeColor
            If Icon IsNot Nothing Then m_form.Icon = Icon
            If MdiParent IsNot Nothing AndAlso Not Modal Then m_form.MdiParent = MdiParent
            AddHandler m_form.Closed, AddressOf Form_Closed

            m_form.Controls.Add(New Label With {.Text = Texts.NotInDictionaryLabelText, .Location = New Point(8, 8), .AutoSize = True})
            m_query = New TextBox With {.Location = New Point(8, 26), .Multiline = QueryTextBoxMultiline}
            m_query.Size = New Size(264, If(QueryTextBoxMultiline, 44, 20))
            m_form.Controls.Add(m_query)
            m_form.Controls.Add(New Label With {.Text = Texts.SuggestionsLabelText, .Location = New Point(8, 78), .AutoSize = True})
            m_list = New ListBox With {.Location = New Point(8, 96), .Size = New Size(264, 126)}
            AddHandler m_list.DoubleClick, AddressOf Change_Click
            m_form.Controls.Add(m_list)

            AddButton(Texts.IgnoreButtonText, 0, AddressOf Ignore_Click)
            AddButton(Texts.IgnoreAllButtonText, 1, AddressOf IgnoreAll_Click)
            AddButton(Texts.AddButtonText, 2, AddressOf Add_Click)
            AddButton(Texts.ChangeButtonText, 3, AddressOf Change_Click)
            AddButton(Texts.ChangeAllButtonText, 4, AddressOf ChangeAll_Click)
            m_form.CancelButton = AddButton(Texts.CancelButtonText, 5, AddressOf Cancel_Click)
        End Sub

        Private Function AddButton(ByVal text As String, ByVal row As Integer, ByVal handler As EventHandler) As Button
            Dim b As New Button With {.Text = text, .Location = New Point(284, 8 + row * 36), .Size = New Size(92, 28)}
            AddHandler b.Click, handler
            m_form.Controls.Add(b)
            Return b
        End Function

    End Class

    ''' <summary>The words that the spelling dialog shows.</summary>
    Public Class DialogTexts
        Public Property AddButtonText As String = "Add"
        Public Property CancelButtonText As String = "Cancel"
        Public Property ChangeAllButtonText As String = "Change All"
        Public Property ChangeButtonText As String = "Change"
        Public Property CheckCompletePopUpText As String = "The spelling check is complete."
        Public Property CheckCompletePopUpTitle As String = "Spelling"
        Public Property CheckingSpellingText As String = "Checking..."
        Public Property DialogTitleText As String = "Spelling"
        Public Property FindingSuggestionsLabelText As String = "Finding suggestions..."
        Public Property FindSuggestionsLabelText As String = "Find suggestions?"
        Public Property FinishedCheckingSelectionPopUpText As String = "The selection is checked."
        Public Property FinishedCheckingSelectionPopUpTitle As String = "Spelling"
        Public Property IgnoreAllButtonText As String = "Ignore All"
        Public Property IgnoreButtonText As String = "Ignore"
        Public Property InDictionaryLabelText As String = "In dictionary:"
        Public Property NoSuggestionsText As String = "(no suggestions)"
        Public Property NotInDictionaryLabelText As String = "Not in dictionary:"
        Public Property RemoveDuplicateWordText As String = "Remove the repeated word"
        Public Property ResumeButtonText As String = "Resume"
        Public Property SuggestionsLabelText As String = "Suggestions:"
    End Class

End Namespace
