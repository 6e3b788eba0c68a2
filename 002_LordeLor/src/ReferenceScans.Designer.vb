<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReferenceScans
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReferenceScans))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.EditContext = New System.Windows.Forms.ContextMenu
        Me.miUndo = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.miCut = New System.Windows.Forms.MenuItem
        Me.miCopy = New System.Windows.Forms.MenuItem
        Me.miPaste = New System.Windows.Forms.MenuItem
        Me.miDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.miSelectAll = New System.Windows.Forms.MenuItem
        Me.aqScan = New Atalasoft.Twain.Acquisition
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 376)
        Me.TextBox1.MaxLength = 250
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(296, 21)
        Me.TextBox1.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 360)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Description:"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(232, 408)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 40
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(152, 408)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 39
        Me.Button1.Text = "Acquire"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = My.Resources.picts
        Me.PictureBox12.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(48, 40)
        Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox12.TabIndex = 37
        Me.PictureBox12.TabStop = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(64, 16)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(146, 25)
        Me.Label58.TabIndex = 36
        Me.Label58.Text = "Attachments"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(8, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(300, 296)
        Me.PictureBox1.TabIndex = 35
        Me.PictureBox1.TabStop = False
        '
        'EditContext
        '
        Me.EditContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miUndo, Me.MenuItem2, Me.miCut, Me.miCopy, Me.miPaste, Me.miDelete, Me.MenuItem7, Me.miSelectAll})
        '
        'miUndo
        '
        Me.miUndo.Enabled = False
        Me.miUndo.Index = 0
        Me.miUndo.Text = "Undo"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'miCut
        '
        Me.miCut.Enabled = False
        Me.miCut.Index = 2
        Me.miCut.Text = "Cut"
        '
        'miCopy
        '
        Me.miCopy.Enabled = False
        Me.miCopy.Index = 3
        Me.miCopy.Text = "Copy"
        '
        'miPaste
        '
        Me.miPaste.Enabled = False
        Me.miPaste.Index = 4
        Me.miPaste.Text = "Paste"
        '
        'miDelete
        '
        Me.miDelete.Enabled = False
        Me.miDelete.Index = 5
        Me.miDelete.Text = "Delete"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 6
        Me.MenuItem7.Text = "-"
        '
        'miSelectAll
        '
        Me.miSelectAll.Enabled = False
        Me.miSelectAll.Index = 7
        Me.miSelectAll.Text = "Select All"
        '
        'aqScan
        '
        Me.aqScan.ApplicationIdentity.Country = Atalasoft.Twain.CountryCode.Usa
        Me.aqScan.ApplicationIdentity.Info = ""
        Me.aqScan.ApplicationIdentity.Language = Atalasoft.Twain.LanguageType.EnglishUsa
        Me.aqScan.ApplicationIdentity.Manufacturer = "Atalasoft"
        Me.aqScan.ApplicationIdentity.ProductFamily = "Imaging"
        Me.aqScan.ApplicationIdentity.ProductName = "DotTwain"
        Me.aqScan.ApplicationIdentity.ProtocolMajor = 1
        Me.aqScan.ApplicationIdentity.ProtocolMinor = 9
        Me.aqScan.ApplicationIdentity.SupportedGroups = CType((Atalasoft.Twain.TwainDataGroupFlags.Image Or Atalasoft.Twain.TwainDataGroupFlags.Control Or Atalasoft.Twain.TwainDataGroupFlags.Audio), Atalasoft.Twain.TwainDataGroupFlags)
        Me.aqScan.ApplicationIdentity.VersionMajor = 2
        Me.aqScan.ApplicationIdentity.VersionMinor = 0
        Me.aqScan.Parent = Me
        '
        'ReferenceScans
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 439)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox12)
        Me.Controls.Add(Me.Label58)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReferenceScans"
        Me.Text = "Attachments"
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents EditContext As System.Windows.Forms.ContextMenu
    Friend WithEvents miUndo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents miCut As System.Windows.Forms.MenuItem
    Friend WithEvents miCopy As System.Windows.Forms.MenuItem
    Friend WithEvents miPaste As System.Windows.Forms.MenuItem
    Friend WithEvents miDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents miSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents aqScan As Atalasoft.Twain.Acquisition
End Class
