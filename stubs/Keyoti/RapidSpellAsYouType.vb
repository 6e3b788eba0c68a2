' Stands in for Keyoti.RapidSpell.RapidSpellAsYouType (spell checker): checks the words of its
' TextComponent as the text changes, underlines the misspelt ones, and on a right-click over one
' offers the suggestions, Ignore All and Add in place of the box's own context menu.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Keyoti.RapidSpell

    Public Class RapidSpellAsYouType
        Inherits SpellComponent

        Private WithEvents m_timer As New Timer With {.Interval = 400}
        Private WithEvents m_menu As New ContextMenu
        Private m_box As TextBoxBase
        Private m_ownMenu As ContextMenu
        Private m_errors As New List(Of Match)
        Private m_dirty As Boolean
        Private m_generation As Integer
        Private m_word As Match

        Public Property AddMenuText As String = "Add"
        Public Property IgnoreAllMenuText As String = "Ignore All"
        Public Property CheckAsYouType As Boolean = True
        Public Property ShowAddMenuOption As Boolean = True
        Public Property ShowSuggestionsContextMenu As Boolean = True
        Public Property ShowSuggestionsWhenTextIsSelected As Boolean
        Public Property UnderlineColor As Color = Color.Red
        Public Property UnderlineStyle As UnderlineStyle
        ''' <summary>
        ''' Never read in this stub. A word added or ignored through any checker raises the shared
        ''' Generation, so every checker checks its text again on its next tick whatever this is set
        ''' to, whereas in RapidSpell this decides whether the other text boxes are checked again.
        ''' </summary>
        Public Property UpdateAllTextBoxes As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>The TextBox or RichTextBox whose words are checked.</summary>
        Public Property TextComponent As TextBoxBase
            Get
                Return m_box
            End Get
            Set(ByVal value As TextBoxBase)
                If m_box IsNot Nothing Then
                    RemoveHandler m_box.TextChanged, AddressOf Box_TextChanged
                    RemoveHandler m_box.MouseDown, AddressOf Box_MouseDown
                End If
                m_box = value
                m_errors.Clear()
                m_dirty = True
                If m_box IsNot Nothing Then
                    AddHandler m_box.TextChanged, AddressOf Box_TextChanged
                    AddHandler m_box.MouseDown, AddressOf Box_MouseDown
                End If
                m_timer.Enabled = m_box IsNot Nothing
            End Set
        End Property

        Private Sub Box_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            m_dirty = True
        End Sub

        ' The text is checked again a moment after it changes, or after a word was added or
        ' ignored anywhere; the underlines are drawn again on every tick, since the box paints
        ' over them.
        Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
            If m_box Is Nothing OrElse Not CheckAsYouType Then Return
            If m_dirty OrElse m_generation <> Generation Then
                m_dirty = False
                m_generation = Generation
                Try
                    m_errors = Misspelt(m_box.Text)
                Catch ex As Exception
                    m_errors = New List(Of Match)
                End Try
                ' The box paints itself anew, clearing old underlines; the next tick draws.
                m_box.Invalidate()
                Return
            End If
            DrawUnderlines()
        End Sub

        Private Sub DrawUnderlines()
            If m_errors.Count = 0 OrElse Not m_box.IsHandleCreated OrElse Not m_box.Visible Then Return
            Dim offset As Integer = 0
            If TypeOf m_box Is AYTTextBox Then offset = CType(m_box, AYTTextBox).UnderlineYOffset
            Using g As Graphics = m_box.CreateGraphics(), pen As New Pen(UnderlineColor)
                If UnderlineStyle = RapidSpell.UnderlineStyle.Dotted Then pen.DashStyle = Drawing2D.DashStyle.Dot
                For Each m As Match In m_errors
                    Dim p As Point = m_box.GetPositionFromCharIndex(m.Index)
                    Dim w As Integer = TextRenderer.MeasureText(g, m.Value, m_box.Font, Size.Empty, TextFormatFlags.NoPadding).Width
                    Dim y As Integer = p.Y + m_box.Font.Height + offset
                    If UnderlineStyle = RapidSpell.UnderlineStyle.Wavy Then
                        Dim pts As New List(Of Point)
                        For x As Integer = p.X To p.X + w Step 2
                            pts.Add(New Point(x, y - ((x - p.X) \ 2 Mod 2) * 2))
                        Next
                        If pts.Count > 1 Then g.DrawLines(pen, pts.ToArray())
                    Else
                        g.DrawLine(pen, p.X, y, p.X + w, y)
                    End If
                Next
            End Using
        End Sub

        ' A right-click over a misspelt word puts this checker's menu on the box; anywhere else
        ' the box gets its own menu back.
        Private Sub Box_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Right Then Return
            If m_box.ContextMenu IsNot m_menu Then m_ownMenu = m_box.ContextMenu
            m_word = Nothing
            If ShowSuggestionsContextMenu AndAlso (ShowSuggestionsWhenTextIsSelected OrElse m_box.SelectionLength = 0) Then
                Try
                    m_word = MisspeltAt(m_box.Text, m_box.GetCharIndexFromPosition(e.Location))
                Catch ex As Exception
                    m_word = Nothing
                End Try
            End If
            If m_word Is Nothing Then
                m_box.ContextMenu = m_ownMenu
                Return
            End If
            m_menu.MenuItems.Clear()
            For Each s As String In Suggestions(m_word.Value)
                m_menu.MenuItems.Add(s, AddressOf Suggestion_Click)
            Next
            If m_menu.MenuItems.Count > 0 Then m_menu.MenuItems.Add("-")
            m_menu.MenuItems.Add(IgnoreAllMenuText, AddressOf IgnoreAll_Click)
            If ShowAddMenuOption Then m_menu.MenuItems.Add(AddMenuText, AddressOf Add_Click)
            m_box.ContextMenu = m_menu
        End Sub

        Private Sub m_menu_Collapse(ByVal sender As Object, ByVal e As EventArgs) Handles m_menu.Collapse
            If m_box IsNot Nothing AndAlso m_box.ContextMenu Is m_menu Then m_box.ContextMenu = m_ownMenu
        End Sub

        Private Sub Suggestion_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The text may have changed since the right-click.
            Dim text As String = m_box.Text
            If text.Length < m_word.Index + m_word.Length OrElse text.Substring(m_word.Index, m_word.Length) <> m_word.Value Then Return
            m_box.Select(m_word.Index, m_word.Length)
            m_box.SelectedText = CType(sender, MenuItem).Text
        End Sub

        Private Sub IgnoreAll_Click(ByVal sender As Object, ByVal e As EventArgs)
            IgnoreWord(m_word.Value)
        End Sub

        Private Sub Add_Click(ByVal sender As Object, ByVal e As EventArgs)
            AddWord(m_word.Value)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                m_timer.Dispose()
                m_menu.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
