''' <summary>
''' The RSS feed window. The main window's GetRSSFeed writes the feed into AlertText: each item
''' is a link whose text is its title, "#" and its hidden address, and a click on it opens that
''' page. DoAlertWindow makes, fills and shows the window on a worker thread, so it is built on
''' the main window's thread and shown there.
''' </summary>
Public Class ActionAlert

    Sub New()
        Dim main As Form = MainWindow()
        If main Is Nothing Then
            Build()
        Else
            main.Invoke(New MethodInvoker(AddressOf Build))
        End If
    End Sub

    ''' <summary>
    ''' Makes the controls and their windows on the calling thread, which then owns them.
    ''' </summary>
    Private Sub Build()
        InitializeComponent()
        Dim h As IntPtr = Me.Handle
        h = AlertText.Handle
    End Sub

    ''' <summary>
    ''' The main window when it runs on another thread than the caller's, else Nothing.
    ''' </summary>
    Private Shared Function MainWindow() As Form
        For Each f As Form In Application.OpenForms
            If TypeOf f Is CopyPassage AndAlso f.IsHandleCreated AndAlso f.InvokeRequired Then Return f
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the window modally on the thread that made it, waiting there when called from
    ''' another thread.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        If Me.InvokeRequired Then
            Return CType(Me.Invoke(New Func(Of IWin32Window, DialogResult)(AddressOf ShowHere), owner), DialogResult)
        End If
        Return ShowHere(owner)
    End Function

    Private Function ShowHere(ByVal owner As IWin32Window) As DialogResult
        Return MyBase.ShowDialog(owner)
    End Function

    Private Sub AlertText_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles AlertText.LinkClicked
        Dim target As Uri = LinkTarget(e.LinkText)
        If target Is Nothing Then Return
        Try
            System.Diagnostics.Process.Start("xdg-open", target.AbsoluteUri)
        Catch ex As Exception
            MessageBox.Show("Could not open " & target.AbsoluteUri, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' The http or https address after a "#" in a link's text, or Nothing. A title may hold "#"
    ''' itself, so the first "#" followed by an address counts.
    ''' </summary>
    Private Shared Function LinkTarget(ByVal linkText As String) As Uri
        Dim target As Uri = Nothing
        Dim i As Integer = linkText.IndexOf("#"c)
        While i >= 0
            If Uri.TryCreate(linkText.Substring(i + 1).Trim, UriKind.Absolute, target) AndAlso _
                (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                Return target
            End If
            i = linkText.IndexOf("#"c, i + 1)
        End While
        Return Nothing
    End Function

    ' The form disposes itself once it has closed, as ReferenceStudy does (see there).
    Private Sub ActionAlert_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

End Class
