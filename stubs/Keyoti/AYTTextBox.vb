' Stands in for Keyoti.RapidSpell.AYTTextBox (spell checker): the text box of the search box and
' the note title, with the properties that the designers set.
Imports System.Windows.Forms

Namespace Keyoti.RapidSpell

    Public Class AYTTextBox
        Inherits TextBox

        Private WithEvents m_edit As New ContextMenu

        ''' <summary>When True, a right-click gives the box the focus before its menu shows.</summary>
        Public Property GetFocusOnContextMenu As Boolean
        ''' <summary>When True and the box has no menu of its own, a right-click offers Cut, Copy and Paste.</summary>
        Public Property ShowCutCopyPasteContextMenu As Boolean = True
        ''' <summary>Pixels by which the spell checker's underline is moved down.</summary>
        Public Property UnderlineYOffset As Integer

        Public Sub New()
            m_edit.MenuItems.Add("Cut", Sub() Cut())
            m_edit.MenuItems.Add("Copy", Sub() Copy())
            m_edit.MenuItems.Add("Paste", Sub() Paste())
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Right Then
                If GetFocusOnContextMenu Then Focus()
                If ShowCutCopyPasteContextMenu AndAlso ContextMenu Is Nothing Then ContextMenu = m_edit
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Private Sub m_edit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_edit.Popup
            m_edit.MenuItems(0).Enabled = SelectionLength > 0
            m_edit.MenuItems(1).Enabled = SelectionLength > 0
            m_edit.MenuItems(2).Enabled = Clipboard.ContainsText()
        End Sub

    End Class

End Namespace
