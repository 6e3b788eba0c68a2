<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddressBook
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddressBook))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label27 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.btnCopyBiz = New System.Windows.Forms.Button
        Me.txtBizAddrCopy = New System.Windows.Forms.TextBox
        Me.txtBizCountry = New System.Windows.Forms.TextBox
        Me.txtBizZip = New System.Windows.Forms.TextBox
        Me.txtBizAddress = New System.Windows.Forms.TextBox
        Me.txtBizState = New System.Windows.Forms.TextBox
        Me.txtBizCity = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.btnCopyHome = New System.Windows.Forms.Button
        Me.txtHomeAddrCopy = New System.Windows.Forms.TextBox
        Me.txtHomeCountry = New System.Windows.Forms.TextBox
        Me.txtHomeZip = New System.Windows.Forms.TextBox
        Me.txtHomeAddress = New System.Windows.Forms.TextBox
        Me.txtHomeState = New System.Windows.Forms.TextBox
        Me.txtHomeCity = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtOtherPhone = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.txtHomePhone = New System.Windows.Forms.TextBox
        Me.txtBizPhone = New System.Windows.Forms.TextBox
        Me.txtCellPhone = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cbSendMail = New System.Windows.Forms.ComboBox
        Me.txtWebpage = New System.Windows.Forms.TextBox
        Me.txtEmail1 = New System.Windows.Forms.TextBox
        Me.txtEmail3 = New System.Windows.Forms.TextBox
        Me.txtEmail2 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbTitle = New System.Windows.Forms.ComboBox
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.txtMiddleName = New System.Windows.Forms.TextBox
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.txtJobTitle = New System.Windows.Forms.TextBox
        Me.cbSuffix = New System.Windows.Forms.ComboBox
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ContactItems = New System.Windows.Forms.ListBox
        Me.cbAddressBooks = New System.Windows.Forms.ComboBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.txtNotes)
        Me.Panel1.Controls.Add(Me.GroupBox5)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(205, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(605, 600)
        Me.Panel1.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(176, 13)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 23)
        Me.Button3.TabIndex = 30
        Me.Button3.Text = "New Contact"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(94, 13)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(12, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 28
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(11, 891)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(0, 13)
        Me.Label27.TabIndex = 35
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnCopyBiz)
        Me.GroupBox6.Controls.Add(Me.txtBizAddrCopy)
        Me.GroupBox6.Controls.Add(Me.txtBizCountry)
        Me.GroupBox6.Controls.Add(Me.txtBizZip)
        Me.GroupBox6.Controls.Add(Me.txtBizAddress)
        Me.GroupBox6.Controls.Add(Me.txtBizState)
        Me.GroupBox6.Controls.Add(Me.txtBizCity)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(282, 447)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(264, 246)
        Me.GroupBox6.TabIndex = 34
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Business Address"
        '
        'btnCopyBiz
        '
        Me.btnCopyBiz.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopyBiz.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyBiz.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyBiz.Location = New System.Drawing.Point(7, 164)
        Me.btnCopyBiz.Name = "btnCopyBiz"
        Me.btnCopyBiz.Size = New System.Drawing.Size(80, 67)
        Me.btnCopyBiz.TabIndex = 39
        Me.btnCopyBiz.Text = "Copy Address to Clipboard"
        Me.btnCopyBiz.UseVisualStyleBackColor = True
        '
        'txtBizAddrCopy
        '
        Me.txtBizAddrCopy.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtBizAddrCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBizAddrCopy.Location = New System.Drawing.Point(93, 164)
        Me.txtBizAddrCopy.Multiline = True
        Me.txtBizAddrCopy.Name = "txtBizAddrCopy"
        Me.txtBizAddrCopy.Size = New System.Drawing.Size(158, 67)
        Me.txtBizAddrCopy.TabIndex = 38
        '
        'txtBizCountry
        '
        Me.txtBizCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBizCountry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBizCountry.Location = New System.Drawing.Point(93, 137)
        Me.txtBizCountry.MaxLength = 255
        Me.txtBizCountry.Name = "txtBizCountry"
        Me.txtBizCountry.Size = New System.Drawing.Size(158, 21)
        Me.txtBizCountry.TabIndex = 26
        '
        'txtBizZip
        '
        Me.txtBizZip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBizZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBizZip.Location = New System.Drawing.Point(93, 113)
        Me.txtBizZip.MaxLength = 255
        Me.txtBizZip.Name = "txtBizZip"
        Me.txtBizZip.Size = New System.Drawing.Size(158, 21)
        Me.txtBizZip.TabIndex = 25
        '
        'txtBizAddress
        '
        Me.txtBizAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBizAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBizAddress.Location = New System.Drawing.Point(93, 21)
        Me.txtBizAddress.MaxLength = 255
        Me.txtBizAddress.Multiline = True
        Me.txtBizAddress.Name = "txtBizAddress"
        Me.txtBizAddress.Size = New System.Drawing.Size(158, 41)
        Me.txtBizAddress.TabIndex = 22
        '
        'txtBizState
        '
        Me.txtBizState.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBizState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBizState.Location = New System.Drawing.Point(93, 89)
        Me.txtBizState.MaxLength = 255
        Me.txtBizState.Name = "txtBizState"
        Me.txtBizState.Size = New System.Drawing.Size(158, 21)
        Me.txtBizState.TabIndex = 24
        '
        'txtBizCity
        '
        Me.txtBizCity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBizCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBizCity.Location = New System.Drawing.Point(93, 65)
        Me.txtBizCity.MaxLength = 255
        Me.txtBizCity.Name = "txtBizCity"
        Me.txtBizCity.Size = New System.Drawing.Size(158, 21)
        Me.txtBizCity.TabIndex = 23
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(14, 140)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(82, 16)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "Country:"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(82, 16)
        Me.Label23.TabIndex = 29
        Me.Label23.Text = "Address:"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 68)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(82, 16)
        Me.Label24.TabIndex = 30
        Me.Label24.Text = "City:"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 92)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(82, 16)
        Me.Label25.TabIndex = 31
        Me.Label25.Text = "State/Prov.:"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 116)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(82, 16)
        Me.Label26.TabIndex = 33
        Me.Label26.Text = "Zip/Postal:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(11, 709)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 13)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "Notes"
        '
        'txtNotes
        '
        Me.txtNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtNotes.Location = New System.Drawing.Point(12, 725)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(534, 163)
        Me.txtNotes.TabIndex = 27
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnCopyHome)
        Me.GroupBox5.Controls.Add(Me.txtHomeAddrCopy)
        Me.GroupBox5.Controls.Add(Me.txtHomeCountry)
        Me.GroupBox5.Controls.Add(Me.txtHomeZip)
        Me.GroupBox5.Controls.Add(Me.txtHomeAddress)
        Me.GroupBox5.Controls.Add(Me.txtHomeState)
        Me.GroupBox5.Controls.Add(Me.txtHomeCity)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(11, 447)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(264, 246)
        Me.GroupBox5.TabIndex = 31
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Home Address"
        '
        'btnCopyHome
        '
        Me.btnCopyHome.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopyHome.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyHome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyHome.Location = New System.Drawing.Point(7, 165)
        Me.btnCopyHome.Name = "btnCopyHome"
        Me.btnCopyHome.Size = New System.Drawing.Size(80, 67)
        Me.btnCopyHome.TabIndex = 37
        Me.btnCopyHome.Text = "Copy Address to Clipboard"
        Me.btnCopyHome.UseVisualStyleBackColor = True
        '
        'txtHomeAddrCopy
        '
        Me.txtHomeAddrCopy.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtHomeAddrCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHomeAddrCopy.Location = New System.Drawing.Point(93, 165)
        Me.txtHomeAddrCopy.Multiline = True
        Me.txtHomeAddrCopy.Name = "txtHomeAddrCopy"
        Me.txtHomeAddrCopy.Size = New System.Drawing.Size(158, 67)
        Me.txtHomeAddrCopy.TabIndex = 36
        '
        'txtHomeCountry
        '
        Me.txtHomeCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomeCountry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHomeCountry.Location = New System.Drawing.Point(93, 137)
        Me.txtHomeCountry.MaxLength = 255
        Me.txtHomeCountry.Name = "txtHomeCountry"
        Me.txtHomeCountry.Size = New System.Drawing.Size(158, 21)
        Me.txtHomeCountry.TabIndex = 21
        '
        'txtHomeZip
        '
        Me.txtHomeZip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomeZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHomeZip.Location = New System.Drawing.Point(93, 113)
        Me.txtHomeZip.MaxLength = 255
        Me.txtHomeZip.Name = "txtHomeZip"
        Me.txtHomeZip.Size = New System.Drawing.Size(158, 21)
        Me.txtHomeZip.TabIndex = 20
        '
        'txtHomeAddress
        '
        Me.txtHomeAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomeAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHomeAddress.Location = New System.Drawing.Point(93, 21)
        Me.txtHomeAddress.MaxLength = 255
        Me.txtHomeAddress.Multiline = True
        Me.txtHomeAddress.Name = "txtHomeAddress"
        Me.txtHomeAddress.Size = New System.Drawing.Size(158, 41)
        Me.txtHomeAddress.TabIndex = 17
        '
        'txtHomeState
        '
        Me.txtHomeState.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomeState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHomeState.Location = New System.Drawing.Point(93, 89)
        Me.txtHomeState.MaxLength = 255
        Me.txtHomeState.Name = "txtHomeState"
        Me.txtHomeState.Size = New System.Drawing.Size(158, 21)
        Me.txtHomeState.TabIndex = 19
        '
        'txtHomeCity
        '
        Me.txtHomeCity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomeCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHomeCity.Location = New System.Drawing.Point(93, 65)
        Me.txtHomeCity.MaxLength = 255
        Me.txtHomeCity.Name = "txtHomeCity"
        Me.txtHomeCity.Size = New System.Drawing.Size(158, 21)
        Me.txtHomeCity.TabIndex = 18
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(14, 140)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(82, 16)
        Me.Label21.TabIndex = 35
        Me.Label21.Text = "Country:"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(82, 16)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "Address:"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 68)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 16)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "City:"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(14, 92)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(82, 16)
        Me.Label19.TabIndex = 31
        Me.Label19.Text = "State/Prov.:"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(14, 116)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(82, 16)
        Me.Label20.TabIndex = 33
        Me.Label20.Text = "Zip/Postal:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtOtherPhone)
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.txtFax)
        Me.GroupBox4.Controls.Add(Me.txtHomePhone)
        Me.GroupBox4.Controls.Add(Me.txtBizPhone)
        Me.GroupBox4.Controls.Add(Me.txtCellPhone)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(282, 273)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(264, 168)
        Me.GroupBox4.TabIndex = 30
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Phone Numbers"
        '
        'txtOtherPhone
        '
        Me.txtOtherPhone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtOtherPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOtherPhone.Location = New System.Drawing.Point(89, 127)
        Me.txtOtherPhone.MaxLength = 255
        Me.txtOtherPhone.Name = "txtOtherPhone"
        Me.txtOtherPhone.Size = New System.Drawing.Size(158, 21)
        Me.txtOtherPhone.TabIndex = 16
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(10, 130)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(82, 16)
        Me.Label29.TabIndex = 35
        Me.Label29.Text = "Other:"
        '
        'txtFax
        '
        Me.txtFax.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtFax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFax.Location = New System.Drawing.Point(89, 100)
        Me.txtFax.MaxLength = 255
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(158, 21)
        Me.txtFax.TabIndex = 15
        '
        'txtHomePhone
        '
        Me.txtHomePhone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtHomePhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtHomePhone.Location = New System.Drawing.Point(89, 19)
        Me.txtHomePhone.MaxLength = 255
        Me.txtHomePhone.Name = "txtHomePhone"
        Me.txtHomePhone.Size = New System.Drawing.Size(158, 21)
        Me.txtHomePhone.TabIndex = 12
        '
        'txtBizPhone
        '
        Me.txtBizPhone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtBizPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBizPhone.Location = New System.Drawing.Point(89, 73)
        Me.txtBizPhone.MaxLength = 255
        Me.txtBizPhone.Name = "txtBizPhone"
        Me.txtBizPhone.Size = New System.Drawing.Size(158, 21)
        Me.txtBizPhone.TabIndex = 14
        '
        'txtCellPhone
        '
        Me.txtCellPhone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtCellPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtCellPhone.Location = New System.Drawing.Point(89, 46)
        Me.txtCellPhone.MaxLength = 255
        Me.txtCellPhone.Name = "txtCellPhone"
        Me.txtCellPhone.Size = New System.Drawing.Size(158, 21)
        Me.txtCellPhone.TabIndex = 13
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(10, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 16)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Home:"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(10, 49)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 16)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "Cell:"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(10, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 16)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "Business:"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(10, 103)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 16)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "Fax:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(282, 47)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(264, 220)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Photo"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(34, 18)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(196, 196)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 28
        Me.PictureBox1.TabStop = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(73, 94)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(120, 50)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = "Click to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Add Photo"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label28.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbSendMail)
        Me.GroupBox2.Controls.Add(Me.txtWebpage)
        Me.GroupBox2.Controls.Add(Me.txtEmail1)
        Me.GroupBox2.Controls.Add(Me.txtEmail3)
        Me.GroupBox2.Controls.Add(Me.txtEmail2)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(11, 273)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(265, 168)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Internet Information"
        '
        'cbSendMail
        '
        Me.cbSendMail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSendMail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbSendMail.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cbSendMail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbSendMail.FormattingEnabled = True
        Me.cbSendMail.Items.AddRange(New Object() {"Dr.", "Mr.", "Mrs.", "Ms.", "Miss"})
        Me.cbSendMail.Location = New System.Drawing.Point(90, 127)
        Me.cbSendMail.MaxLength = 20
        Me.cbSendMail.Name = "cbSendMail"
        Me.cbSendMail.Size = New System.Drawing.Size(158, 21)
        Me.cbSendMail.TabIndex = 26
        '
        'txtWebpage
        '
        Me.txtWebpage.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtWebpage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtWebpage.Location = New System.Drawing.Point(90, 100)
        Me.txtWebpage.MaxLength = 255
        Me.txtWebpage.Name = "txtWebpage"
        Me.txtWebpage.Size = New System.Drawing.Size(158, 21)
        Me.txtWebpage.TabIndex = 11
        '
        'txtEmail1
        '
        Me.txtEmail1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtEmail1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtEmail1.Location = New System.Drawing.Point(90, 19)
        Me.txtEmail1.MaxLength = 255
        Me.txtEmail1.Name = "txtEmail1"
        Me.txtEmail1.Size = New System.Drawing.Size(158, 21)
        Me.txtEmail1.TabIndex = 8
        '
        'txtEmail3
        '
        Me.txtEmail3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtEmail3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtEmail3.Location = New System.Drawing.Point(90, 73)
        Me.txtEmail3.MaxLength = 255
        Me.txtEmail3.Name = "txtEmail3"
        Me.txtEmail3.Size = New System.Drawing.Size(158, 21)
        Me.txtEmail3.TabIndex = 10
        '
        'txtEmail2
        '
        Me.txtEmail2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtEmail2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtEmail2.Location = New System.Drawing.Point(90, 46)
        Me.txtEmail2.MaxLength = 255
        Me.txtEmail2.Name = "txtEmail2"
        Me.txtEmail2.Size = New System.Drawing.Size(158, 21)
        Me.txtEmail2.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(11, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 16)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "E-mail 1:"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(11, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "E-mail 2:"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(11, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 16)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "E-mail 3:"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(11, 103)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 16)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Web page:"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(11, 130)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(82, 16)
        Me.Label30.TabIndex = 27
        Me.Label30.Text = "Send E-mail:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbTitle)
        Me.GroupBox1.Controls.Add(Me.txtFirstName)
        Me.GroupBox1.Controls.Add(Me.txtMiddleName)
        Me.GroupBox1.Controls.Add(Me.txtLastName)
        Me.GroupBox1.Controls.Add(Me.txtJobTitle)
        Me.GroupBox1.Controls.Add(Me.cbSuffix)
        Me.GroupBox1.Controls.Add(Me.txtCompany)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 47)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(265, 220)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Personal Information"
        '
        'cbTitle
        '
        Me.cbTitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cbTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbTitle.FormattingEnabled = True
        Me.cbTitle.Items.AddRange(New Object() {"Dr.", "Mr.", "Mrs.", "Ms.", "Miss"})
        Me.cbTitle.Location = New System.Drawing.Point(93, 22)
        Me.cbTitle.MaxLength = 20
        Me.cbTitle.Name = "cbTitle"
        Me.cbTitle.Size = New System.Drawing.Size(158, 21)
        Me.cbTitle.TabIndex = 1
        '
        'txtFirstName
        '
        Me.txtFirstName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtFirstName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFirstName.Location = New System.Drawing.Point(93, 49)
        Me.txtFirstName.MaxLength = 255
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(158, 21)
        Me.txtFirstName.TabIndex = 2
        '
        'txtMiddleName
        '
        Me.txtMiddleName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtMiddleName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtMiddleName.Location = New System.Drawing.Point(93, 76)
        Me.txtMiddleName.MaxLength = 255
        Me.txtMiddleName.Name = "txtMiddleName"
        Me.txtMiddleName.Size = New System.Drawing.Size(158, 21)
        Me.txtMiddleName.TabIndex = 3
        '
        'txtLastName
        '
        Me.txtLastName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLastName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtLastName.Location = New System.Drawing.Point(93, 103)
        Me.txtLastName.MaxLength = 255
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(158, 21)
        Me.txtLastName.TabIndex = 4
        '
        'txtJobTitle
        '
        Me.txtJobTitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtJobTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtJobTitle.Location = New System.Drawing.Point(93, 184)
        Me.txtJobTitle.MaxLength = 255
        Me.txtJobTitle.Name = "txtJobTitle"
        Me.txtJobTitle.Size = New System.Drawing.Size(158, 21)
        Me.txtJobTitle.TabIndex = 7
        '
        'cbSuffix
        '
        Me.cbSuffix.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbSuffix.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cbSuffix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbSuffix.FormattingEnabled = True
        Me.cbSuffix.Items.AddRange(New Object() {"Jr.", "Sr.", "II", "III", "IV", "Ph.D."})
        Me.cbSuffix.Location = New System.Drawing.Point(93, 130)
        Me.cbSuffix.MaxLength = 20
        Me.cbSuffix.Name = "cbSuffix"
        Me.cbSuffix.Size = New System.Drawing.Size(158, 21)
        Me.cbSuffix.TabIndex = 5
        '
        'txtCompany
        '
        Me.txtCompany.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtCompany.Location = New System.Drawing.Point(93, 157)
        Me.txtCompany.MaxLength = 255
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(158, 21)
        Me.txtCompany.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Title:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "First Name:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Middle Name:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Last Name:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Suffix:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Company:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 187)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 16)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Job Title:"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem7, Me.MenuItem8, Me.MenuItem6, Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem9})
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Text = "New Contact..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "-"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "Export This Contact"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "Export All Contacts"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 6
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 7
        Me.MenuItem4.Text = "Delete Contact"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ContactItems)
        Me.Panel2.Controls.Add(Me.cbAddressBooks)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 600)
        Me.Panel2.TabIndex = 5
        '
        'ContactItems
        '
        Me.ContactItems.AllowDrop = True
        Me.ContactItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactItems.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.ContactItems.FormattingEnabled = True
        Me.ContactItems.IntegralHeight = False
        Me.ContactItems.Location = New System.Drawing.Point(0, 21)
        Me.ContactItems.Name = "ContactItems"
        Me.ContactItems.Size = New System.Drawing.Size(200, 579)
        Me.ContactItems.Sorted = True
        Me.ContactItems.TabIndex = 2
        '
        'cbAddressBooks
        '
        Me.cbAddressBooks.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbAddressBooks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAddressBooks.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbAddressBooks.FormattingEnabled = True
        Me.cbAddressBooks.IntegralHeight = False
        Me.cbAddressBooks.Items.AddRange(New Object() {"Contacts", "New Address Book..."})
        Me.cbAddressBooks.Location = New System.Drawing.Point(0, 0)
        Me.cbAddressBooks.Name = "cbAddressBooks"
        Me.cbAddressBooks.Size = New System.Drawing.Size(200, 21)
        Me.cbAddressBooks.TabIndex = 3
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 600)
        Me.Splitter1.TabIndex = 6
        Me.Splitter1.TabStop = False
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "Import From Outlook..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 8
        Me.MenuItem9.Text = "Delete This Address Book"
        '
        'AddressBook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(810, 600)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AddressBook"
        Me.Text = "Address Book"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbSuffix As System.Windows.Forms.ComboBox
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents txtMiddleName As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents cbTitle As System.Windows.Forms.ComboBox
    Friend WithEvents txtJobTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtHomePhone As System.Windows.Forms.TextBox
    Friend WithEvents txtBizPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtCellPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtHomeCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtHomeZip As System.Windows.Forms.TextBox
    Friend WithEvents txtHomeAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtHomeState As System.Windows.Forms.TextBox
    Friend WithEvents txtHomeCity As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtWebpage As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail3 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBizCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtBizZip As System.Windows.Forms.TextBox
    Friend WithEvents txtBizAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtBizState As System.Windows.Forms.TextBox
    Friend WithEvents txtBizCity As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtOtherPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cbSendMail As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents btnCopyHome As System.Windows.Forms.Button
    Friend WithEvents txtHomeAddrCopy As System.Windows.Forms.TextBox
    Friend WithEvents btnCopyBiz As System.Windows.Forms.Button
    Friend WithEvents txtBizAddrCopy As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ContactItems As System.Windows.Forms.ListBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents cbAddressBooks As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
End Class
