''' <summary>
''' Asks for the name of a new address book. The caller makes a table of that name in contacts.db,
''' so the name must be one a table can have and not be taken.
''' </summary>
Public Class NewAddrBook

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property AddressBookName() As String
        Get
            Return txtName.Text.Trim
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim problem As String = ""
        Dim name As String = AddressBookName

        If name = "" Then
            problem = "Please type a name for the address book."
        ElseIf name.IndexOfAny("[]`'.!".ToCharArray) >= 0 OrElse name.Any(Function(c) Char.IsControl(c)) Then
            ' The name stands inside [ ] in every statement, and Jet refuses these in table names.
            problem = "A name cannot hold any of these characters: [ ] ` ' . !"
        ElseIf name.StartsWith("sqlite_", StringComparison.OrdinalIgnoreCase) OrElse IsTaken(name) Then
            problem = "There is already an address book named """ & name & """."
        End If

        If problem <> "" Then
            MessageBox.Show(problem, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtName.Focus()
            txtName.SelectAll()
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Looks in the book list of the open address book, which holds every table of contacts.db.
    ''' Table names do not differ by case alone.
    ''' </summary>
    Private Function IsTaken(ByVal name As String) As Boolean
        For Each f As Form In Application.OpenForms
            If TypeOf f Is AddressBook Then
                For Each book As Object In CType(f, AddressBook).cbAddressBooks.Items
                    If String.Equals(book.ToString, name, StringComparison.OrdinalIgnoreCase) Then Return True
                Next
            End If
        Next
        Return False
    End Function

End Class
