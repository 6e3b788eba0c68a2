<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseInsert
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
        Me.aqScan = New Atalasoft.Twain.Acquisition
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnFile = New System.Windows.Forms.Button
        Me.btnScan = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'aqScan
        '
        Me.aqScan.ApplicationIdentity.Country = Atalasoft.Twain.CountryCode.Usa
        Me.aqScan.ApplicationIdentity.Info = ""
        Me.aqScan.ApplicationIdentity.Language = Atalasoft.Twain.LanguageType.EnglishUsa
        Me.aqScan.ApplicationIdentity.Manufacturer = "Atalasoft"
        Me.aqScan.ApplicationIdentity.ProductFamily = "Imaging"
        Me.aqScan.ApplicationIdentity.ProductName = "DotTwain"
        Me.aqScan.ApplicationIdentity.ProtocolMajor = CType(1, Short)
        Me.aqScan.ApplicationIdentity.ProtocolMinor = CType(9, Short)
        Me.aqScan.ApplicationIdentity.SupportedGroups = CType((Atalasoft.Twain.TwainDataGroupFlags.Image Or Atalasoft.Twain.TwainDataGroupFlags.Control), Atalasoft.Twain.TwainDataGroupFlags)
        Me.aqScan.ApplicationIdentity.VersionMajor = CType(2, Short)
        Me.aqScan.ApplicationIdentity.VersionMinor = CType(0, Short)
        Me.aqScan.Parent = Me
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(300, 240)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnFile
        '
        Me.btnFile.Location = New System.Drawing.Point(12, 262)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(95, 23)
        Me.btnFile.TabIndex = 1
        Me.btnFile.Text = "From &File..."
        Me.btnFile.UseVisualStyleBackColor = True
        '
        'btnScan
        '
        Me.btnScan.Location = New System.Drawing.Point(113, 262)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(95, 23)
        Me.btnScan.TabIndex = 2
        Me.btnScan.Text = "From &Scanner..."
        Me.btnScan.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(156, 296)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&Insert"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(237, 296)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ChooseInsert
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(324, 331)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnScan)
        Me.Controls.Add(Me.btnFile)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChooseInsert"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Insert Picture"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents aqScan As Atalasoft.Twain.Acquisition
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
