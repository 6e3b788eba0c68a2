Partial Class BRProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents PictureBoxB As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxR As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BRProgress))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.PictureBoxB = New System.Windows.Forms.PictureBox
        Me.PictureBoxR = New System.Windows.Forms.PictureBox
        CType(Me.PictureBoxB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(112, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancel"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 80)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(264, 23)
        Me.ProgressBar1.TabIndex = 1
        '
        'PictureBoxB
        '
        Me.PictureBoxB.Image = CType(resources.GetObject("PictureBoxB.Image"), System.Drawing.Image)
        Me.PictureBoxB.Location = New System.Drawing.Point(16, 16)
        Me.PictureBoxB.Name = "PictureBoxB"
        Me.PictureBoxB.Size = New System.Drawing.Size(264, 50)
        Me.PictureBoxB.TabIndex = 2
        Me.PictureBoxB.TabStop = False
        '
        'PictureBoxR
        '
        Me.PictureBoxR.Image = CType(resources.GetObject("PictureBoxR.Image"), System.Drawing.Image)
        Me.PictureBoxR.Location = New System.Drawing.Point(17, 16)
        Me.PictureBoxR.Name = "PictureBoxR"
        Me.PictureBoxR.Size = New System.Drawing.Size(264, 50)
        Me.PictureBoxR.TabIndex = 3
        Me.PictureBoxR.TabStop = False
        '
        'BRProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(298, 144)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.PictureBoxR)
        Me.Controls.Add(Me.PictureBoxB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BRProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Backing up ..."
        CType(Me.PictureBoxB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
