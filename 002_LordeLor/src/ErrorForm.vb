''' <summary>
''' Shows an error: its message, where it happened, and the full details with the stack trace.
''' </summary>
Public Class ErrorForm

    Public Sub New(ByVal ex As Exception)
        Me.New(ex, "")
    End Sub

    ''' <summary>
    ''' where names the step that failed, or is "" when the caller does not say.
    ''' </summary>
    Public Sub New(ByVal ex As Exception, ByVal where As String)
        InitializeComponent()
        lblMessage.Text = ex.Message
        If where Is Nothing OrElse where = "" Then
            lblWhere.Text = ""
        Else
            lblWhere.Text = "Where: " & where
        End If
        ' The text box breaks lines only at CR LF.
        txtDetails.Text = ex.ToString().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
    End Sub

End Class
