<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Footnotes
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
        Me.FootText = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'FootText
        '
        Me.FootText.BackColor = System.Drawing.SystemColors.Window
        Me.FootText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FootText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FootText.Location = New System.Drawing.Point(0, 0)
        Me.FootText.Name = "FootText"
        Me.FootText.ReadOnly = True
        Me.FootText.Size = New System.Drawing.Size(344, 142)
        Me.FootText.TabIndex = 0
        Me.FootText.Text = ""
        '
        'Footnotes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 142)
        Me.Controls.Add(Me.FootText)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Footnotes"
        Me.ShowInTaskbar = False
        Me.Text = "Footnote"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FootText As System.Windows.Forms.RichTextBox
End Class
