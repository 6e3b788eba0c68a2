''' <summary>
''' Shows the program's name, version and copyright.
''' </summary>
Public Class About

    Sub New()
        InitializeComponent()
        ' The same version number as the main window's title.
        lblVersion.Text = "Version " & My.Resources.ABVersion
    End Sub

End Class
