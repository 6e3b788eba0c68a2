<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Commentary
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CommentText = New RichTextBoxEx
        Me.SuspendLayout()
        '
        'CommentText
        '
        Me.CommentText.BackColor = System.Drawing.SystemColors.Window
        Me.CommentText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommentText.HideSelection = False
        Me.CommentText.Location = New System.Drawing.Point(0, 0)
        Me.CommentText.Name = "CommentText"
        Me.CommentText.ReadOnly = True
        Me.CommentText.Size = New System.Drawing.Size(392, 446)
        Me.CommentText.TabIndex = 0
        Me.CommentText.Text = ""
        '
        'Commentary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 446)
        Me.Controls.Add(Me.CommentText)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Commentary"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Text = "The Treasury of David"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CommentText As RichTextBoxEx
End Class
