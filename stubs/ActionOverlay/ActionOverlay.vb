' Stands in for ActionOverlay, another program that LordeLor starts as .\ActionOverlay.exe after
' writing a passage to the registry value HKCU\SOFTWARE\QuataNo\ActionOverlay\Text
' (CopyPassage.ContextMenus.vb). It reads that value and shows it in a plain window, and nothing
' more.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Win32

Module ActionOverlay

    Sub Main()
        Dim text As String = ""
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\QuataNo\ActionOverlay")
            If key IsNot Nothing Then text = CStr(key.GetValue("Text", ""))
        End Using
        Dim window As New Form With {.Text = "ActionOverlay", .Size = New Size(480, 320)}
        window.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .Text = text})
        Application.Run(window)
    End Sub

End Module
