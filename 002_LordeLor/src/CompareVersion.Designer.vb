<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompareVersion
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
        Me.CompareText = New RichTextBoxEx
        Me.SuspendLayout()
        '
        'CompareText
        '
        Me.CompareText.BackColor = System.Drawing.SystemColors.Window
        Me.CompareText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CompareText.HideSelection = False
        Me.CompareText.Location = New System.Drawing.Point(0, 0)
        Me.CompareText.Name = "CompareText"
        Me.CompareText.ReadOnly = True
        Me.CompareText.Size = New System.Drawing.Size(432, 326)
        Me.CompareText.TabIndex = 0
        Me.CompareText.Text = ""
        '
        'CompareVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 326)
        Me.Controls.Add(Me.CompareText)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "CompareVersion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Text = "Compare"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CompareText As RichTextBoxEx
End Class
