''' <summary>
''' Asks for the name of a new contact. After OK, the caller reads the fields through the
''' properties, each trimmed.
''' </summary>
Public Class AddContact

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property Title() As String
        Get
            Return cbTitle.Text.Trim
        End Get
    End Property

    Public ReadOnly Property FirstName() As String
        Get
            Return txtFirstName.Text.Trim
        End Get
    End Property

    Public ReadOnly Property MiddleName() As String
        Get
            Return txtMiddleName.Text.Trim
        End Get
    End Property

    Public ReadOnly Property LastName() As String
        Get
            Return txtLastName.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Suffix() As String
        Get
            Return cbSuffix.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Return txtCompany.Text.Trim
        End Get
    End Property

    Public ReadOnly Property JobTitle() As String
        Get
            Return txtJobTitle.Text.Trim
        End Get
    End Property

    ''' <summary>
    ''' The address book lists and matches contacts by first and last name, so one of them is
    ''' needed.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If FirstName = "" And LastName = "" Then
            MessageBox.Show("Please type a first or last name.", "New Contact", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtFirstName.Focus()
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
