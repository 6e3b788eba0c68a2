' Runs an address-book window over a password-protected Jet database file named contacts.db, where
' each table is one address book and each row is one contact keyed by an autonumber contactid.
' Load picks the database folder, opens the shared connection m_cn and fills the book selector,
' whose change handler sets m_addressbook and fills the owner-drawn contact list. Selecting a
' contact runs LoadForm, which fills the edit controls and records the list position in
' m_lastindex; edits set m_changed, and SaveContact writes either the controls or a list item back
' to the row at m_lastindex. Text-field writes go through Execute on a connection of their own,
' while photo updates and table creation use m_cn; after writing, callers close m_cn, release the
' pool and reopen it before reading again. Contacts can also come from vCard files dropped on the
' list or from an Outlook contact folder, and can be exported as .vcf files.
Imports JRO
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices
Public Class AddressBook
    ''' <summary>
    ''' Shared connection used for reads, photo updates and table creation. OpenConnection sets its
    ''' connection string from m_path, so it must not be opened before m_path is set.
    ''' </summary>
    Private m_cn As New OleDbConnection
    Private m_jetEngine As New JRO.JetEngine
    ''' <summary>
    ''' Folder that holds contacts.db, chosen once in AddressBook_Load; both OpenConnection and
    ''' Execute build their connection strings from it.
    ''' </summary>
    Private m_path As String
    ''' <summary>
    ''' Dirty flag for the contact shown in the edit controls. Any edit or new photo sets it;
    ''' LoadForm, ClearAllFields and SaveContact clear it. ContactItems_SelectedIndexChanged uses it
    ''' to offer a save before switching contacts.
    ''' </summary>
    Private m_changed As Boolean = False
    ''' <summary>
    ''' List index of the contact loaded into the controls, or -1 when none. SaveContact writes to
    ''' the list item at this index, so it must still point at the edited contact when a save
    ''' happens.
    ''' </summary>
    Private m_lastindex As Integer = -1
    ''' <summary>
    ''' Theme, color and convergence settings; reloaded on each activation so SetColors picks up
    ''' changes.
    ''' </summary>
    Private m_settings As New AppSettings
    ''' <summary>
    ''' Name of the table holding the current address book; every query here splices it inside
    ''' brackets. It starts as the default book, which the context menu never offers for deletion.
    ''' </summary>
    Private m_addressbook As String = "Contacts"
    ''' <summary>
    ''' Set while cbAddressBooks_SelectedIndexChanged selects a newly created book itself, so the
    ''' nested change event does not run the handler a second time.
    ''' </summary>
    Private m_hold As Boolean = False
    ''' <summary>
    ''' Win32 list box message that returns the item nearest a client point.
    ''' </summary>
    Public Const LB_ITEMFROMPOINT = &H1A9

    'Used to determine the listbox item clicked
    Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Applies one of three built-in palettes by theme name or, for any other theme value, the
    ''' user's own back and fore colors from the settings. Only the panel background and the caption
    ''' colors of the label and group boxes change; the owner-drawn list keeps the fixed colors used
    ''' in ContactItems_DrawItem.
    ''' </summary>
    Private Sub SetColors()
        Select Case m_settings.Theme
            Case "Light"
                Me.Panel1.BackColor = Color.Beige
                Me.Label12.ForeColor = Color.FromArgb(36, 98, 200)
                Me.GroupBox1.ForeColor = Color.FromArgb(36, 98, 200)
                Me.GroupBox2.ForeColor = Color.FromArgb(36, 98, 200)
                Me.GroupBox3.ForeColor = Color.FromArgb(36, 98, 200)
                Me.GroupBox4.ForeColor = Color.FromArgb(36, 98, 200)
                Me.GroupBox5.ForeColor = Color.FromArgb(36, 98, 200)
                Me.GroupBox6.ForeColor = Color.FromArgb(36, 98, 200)
            Case "Medium"
                Me.Panel1.BackColor = Color.FromArgb(235, 235, 215)
                Me.Label12.ForeColor = Color.Navy
                Me.GroupBox1.ForeColor = Color.Navy
                Me.GroupBox2.ForeColor = Color.Navy
                Me.GroupBox3.ForeColor = Color.Navy
                Me.GroupBox4.ForeColor = Color.Navy
                Me.GroupBox5.ForeColor = Color.Navy
                Me.GroupBox6.ForeColor = Color.Navy
            Case "Dark"
                Me.Panel1.BackColor = Color.FromArgb(220, 220, 200)
                Me.Label12.ForeColor = Color.Black
                Me.GroupBox1.ForeColor = Color.Black
                Me.GroupBox2.ForeColor = Color.Black
                Me.GroupBox3.ForeColor = Color.Black
                Me.GroupBox4.ForeColor = Color.Black
                Me.GroupBox5.ForeColor = Color.Black
                Me.GroupBox6.ForeColor = Color.Black
            Case Else
                Me.Panel1.BackColor = m_settings.ContactBackColor
                Me.Label12.ForeColor = m_settings.ContactForeColor
                Me.GroupBox1.ForeColor = m_settings.ContactForeColor
                Me.GroupBox2.ForeColor = m_settings.ContactForeColor
                Me.GroupBox3.ForeColor = m_settings.ContactForeColor
                Me.GroupBox4.ForeColor = m_settings.ContactForeColor
                Me.GroupBox5.ForeColor = m_settings.ContactForeColor
                Me.GroupBox6.ForeColor = m_settings.ContactForeColor
        End Select
    End Sub

    ''' <summary>
    ''' Runs whenever the form gains focus and rereads the settings from storage, so a theme changed
    ''' while another window was active shows up when the user returns.
    ''' </summary>
    Private Sub AddressBook_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        m_settings.LoadSettings()
        Call SetColors()
    End Sub

    ''' <summary>
    ''' Rebuilds the book selector from the database schema. Item 0 is always the New Address Book
    ''' entry, which cbAddressBooks_SelectedIndexChanged treats as a command, so table names start
    ''' at index 1.
    ''' </summary>
    Private Sub GetAddressBooks()
        Dim dt As DataTable
        Dim i As Integer
        cbAddressBooks.Items.Clear()
        cbAddressBooks.Items.Add("New Address Book...")
        ' Four Nothing restrictions ask for every catalog, schema, name and type of table the
        ' provider reports.
        dt = m_cn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
        For i = 0 To dt.Rows.Count - 1
            ' Keeps only rows whose type is TABLE, leaving out the system tables and views Jet
            ' also lists.
            If dt.Rows(i).Item("TABLE_TYPE").ToString.ToUpper = "TABLE" Then
                cbAddressBooks.Items.Add(dt.Rows(i).Item("TABLE_NAME").ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chooses the database folder, opens m_cn, attaches the context menu, applies colors, then
    ''' fills and selects an address book, in that order.
    ''' </summary>
    Private Sub AddressBook_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'See if we are using Convergence
        m_settings.LoadSettings()
        ' Uses the convergence folder only when the option is on and contacts.db already exists
        ' there; otherwise the database beside the running assembly is used. VB's And evaluates
        ' both sides, so File.Exists runs even when convergence is off.
        If m_settings.EnableConvergence And File.Exists(m_settings.ConvergeFolder & "\contacts.db") Then
            m_path = m_settings.ConvergeFolder
        Else
            m_path = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        End If

        ' Must follow the choice of m_path, since OpenConnection builds its connection string from
        ' it.
        Call OpenConnection()

        Me.ContactItems.ContextMenu = Me.ContextMenu1

        Call SetColors()

        Call GetAddressBooks()
        ' Index 1 is the first table after the New Address Book entry. Selecting it raises
        ' cbAddressBooks_SelectedIndexChanged, which sets m_addressbook and calls LoadContacts.
        ' The database must therefore hold at least one table, or this index is out of range.
        Me.cbAddressBooks.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Walks the folder tree depth first and returns one flat string of contact folders as
    ''' alternating names and paths, each preceded by a bar. A contact folder Friends at path
    ''' \\Mailbox\Contacts\Friends adds |Friends|\\Mailbox\Contacts\Friends. Subfolders are searched
    ''' whether or not their parent holds contacts, and an empty string means none were found.
    ''' </summary>
    Private Function GetContactFolders(ByVal folder As Microsoft.Office.Interop.Outlook.Folder) As String
        Dim f As Microsoft.Office.Interop.Outlook.Folder
        Dim tmp As String = ""
        For Each f In folder.Folders
            ' A folder counts as a contact folder when its default item type is the contact item
            ' type.
            If f.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olContactItem Then
                tmp = tmp & "|" & f.Name & "|" & f.FolderPath
            End If
            tmp = tmp & GetContactFolders(f)
        Next
        Return tmp
    End Function

    ''' <summary>
    ''' Creates a table for a new address book with the same column layout the rest of this class
    ''' reads and writes: contactid as an autonumber primary key, Notes as a memo, Private as a
    ''' yes/no flag, Photo as an OLE object for image bytes, and every other column as 255-character
    ''' text.
    ''' </summary>
    Private Sub CreateNewAddressBook(ByVal AddrBookName As String)
        Dim sql As String = "create table [" & AddrBookName & "] ([contactid] counter constraint pk_id primary key, " & _
                                          "[Title] text(255), " & _
                                          "[FirstName] text(255), " & _
                                          "[MiddleName] text(255), " & _
                                          "[LastName] text(255), " & _
                                          "[Suffix] text(255), " & _
                                          "[Company] text(255), " & _
                                          "[Department] text(255), " & _
                                          "[JobTitle] text(255), " & _
                                          "[BusinessStreet] text(255), " & _
                                          "[BusinessStreet2] text(255), " & _
                                          "[BusinessStreet3] text(255), " & _
                                          "[BusinessCity] text(255), " & _
                                          "[BusinessState] text(255), " & _
                                          "[BusinessPostalCode] text(255), " & _
                                          "[BusinessCountryRegion] text(255), " & _
                                          "[HomeStreet] text(255), " & _
                                          "[HomeStreet2] text(255), " & _
                                          "[HomeStreet3] text(255), " & _
                                          "[HomeCity] text(255), " & _
                                          "[HomeState] text(255), " & _
                                          "[HomePostalCode] text(255), " & _
                                          "[HomeCountryRegion] text(255), " & _
                                          "[OtherStreet] text(255), " & _
                                          "[OtherStreet2] text(255), " & _
                                          "[OtherStreet3] text(255), " & _
                                          "[OtherCity] text(255), " & _
                                          "[OtherState] text(255), " & _
                                          "[OtherPostalCode] text(255), " & _
                                          "[OtherCountryRegion] text(255), " & _
                                          "[AssistantsPhone] text(255), " & _
                                          "[BusinessFax] text(255), " & _
                                          "[BusinessPhone] text(255), " & _
                                          "[BusinessPhone2] text(255), " & _
                                          "[Callback] text(255), " & _
                                          "[CarPhone] text(255), " & _
                                          "[CompanyMainPhone] text(255), " & _
                                          "[HomeFax] text(255), " & _
                                          "[HomePhone] text(255), " & _
                                          "[HomePhone2] text(255), " & _
                                          "[ISDN] text(255), " & _
                                          "[MobilePhone] text(255), " & _
                                          "[OtherFax] text(255), " & _
                                          "[OtherPhone] text(255), " & _
                                          "[Pager] text(255), " & _
                                          "[PrimaryPhone] text(255), " & _
                                          "[RadioPhone] text(255), " & _
                                          "[TTYTDDPhone] text(255), " & _
                                          "[Telex] text(255), " & _
                                          "[Account] text(255), " & _
                                          "[Anniversary] text(255), " & _
                                          "[AssistantsName] text(255), " & _
                                          "[BillingInformation] text(255), " & _
                                          "[Birthday] text(255), " & _
                                          "[BusinessAddressPOBox] text(255), " & _
                                          "[Categories] text(255), " & _
                                          "[Children] text(255), " & _
                                          "[DirectoryServer] text(255), " & _
                                          "[EmailAddress] text(255), " & _
                                          "[EmailType] text(255), " & _
                                          "[EmailDisplayName] text(255), " & _
                                          "[Email2Address] text(255), " & _
                                          "[Email2Type] text(255), " & _
                                          "[Email2DisplayName] text(255), " & _
                                          "[Email3Address] text(255), " & _
                                          "[Email3Type] text(255), " & _
                                          "[Email3DisplayName] text(255), " & _
                                          "[Gender] text(255), " & _
                                          "[GovernmentIDNumber] text(255), " & _
                                          "[Hobby] text(255), " & _
                                          "[HobbyHomeAddressPOBox] text(255), " & _
                                          "[Initials] text(255), " & _
                                          "[InternetFreeBusy] text(255), " & _
                                          "[Keywords] text(255), " & _
                                          "[Language1] text(255), " & _
                                          "[Location] text(255), " & _
                                          "[ManagersName] text(255), " & _
                                          "[Mileage] text(255), " & _
                                          "[Notes] memo, " & _
                                          "[OfficeLocation] text(255), " & _
                                          "[OrganizationalIDNumber] text(255), " & _
                                          "[OtherAddressPOBox] text(255), " & _
                                          "[Priority] text(255), " & _
                                          "[Private] yesno, " & _
                                          "[Profession] text(255), " & _
                                          "[ReferredBy] text(255), " & _
                                          "[Sensitivity] text(255), " & _
                                          "[Spouse] text(255), " & _
                                          "[User1] text(255), " & _
                                          "[User2] text(255), " & _
                                          "[User3] text(255), " & _
                                          "[User4] text(255), " & _
                                          "[WebPage] text(255), " & _
                                          "[Photo] oleobject)"
        ' Runs on the shared m_cn rather than through Execute, so the table exists as soon as this
        ' returns.
        Dim myCommand As New System.Data.OleDb.OleDbCommand(sql, m_cn)
        myCommand.ExecuteNonQuery()

        ' Cycles m_cn after the schema change and leaves it open for the LoadContacts call that
        ' follows in the selector handler.
        Call CloseConnection()

        'Clear the database Object Pool to release the file lock
        System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
        Call OpenConnection()

    End Sub

    ''' <summary>
    ''' Points m_cn at contacts.db in m_path and opens it. Opening a connection that is already open
    ''' throws, so every caller here either closes it first or calls this only once at load.
    ''' </summary>
    Public Sub OpenConnection()
        m_cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_path & "\contacts.db;Jet OLEDB:Database Password=<database-password>;"
        m_cn.Open()
    End Sub
    ''' <summary>
    ''' Closes m_cn only when it is not already closed, so repeated calls, including the one from
    ''' FormClosing, do nothing extra.
    ''' </summary>
    Public Sub CloseConnection()
        If m_cn.State <> ConnectionState.Closed Then m_cn.Close()
    End Sub
    ''' <summary>
    ''' Opens a reader on the shared connection. The caller owns the reader and must close it; every
    ''' caller here does so once it has read what it needs.
    ''' </summary>
    Public Function GetReader(ByVal sql As String) As OleDb.OleDbDataReader
        Return GetReader(sql, m_cn)
    End Function
    Public Function GetReader(ByVal sql As String, ByVal conn As System.Data.OleDb.OleDbConnection) As OleDb.OleDbDataReader
        Dim myCommand As New System.Data.OleDb.OleDbCommand(sql, conn)
        Return myCommand.ExecuteReader()
    End Function
    ''' <summary>
    ''' Runs one non-query on a connection of its own, opened and disposed around the command, so it
    ''' does not depend on the state of m_cn. An empty statement does nothing. Because the write
    ''' goes through a different connection, callers that read the result back through m_cn first
    ''' close it, release the pool and reopen it.
    ''' </summary>
    Public Sub Execute(ByVal sql As String)

        If sql <> "" Then
            Dim conn As New OleDb.OleDbConnection
            conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_path & "\contacts.db;Jet OLEDB:Database Password=<database-password>;"
            conn.Open()
            Dim myCommand As New System.Data.OleDb.OleDbCommand(sql, conn)
            myCommand.ExecuteNonQuery()
            conn.Close()
            conn.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Closes the shared connection as the window closes.
    ''' </summary>
    Private Sub AddressBook_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call CloseConnection()
    End Sub

    ''' <summary>
    ''' Fills the contact list from the current book. The edit controls are cleared and disabled
    ''' first, which also resets m_lastindex to -1, so no stale index survives the list being
    ''' rebuilt.
    ''' </summary>
    Private Sub LoadContacts()
        Call ClearAllFields()
        Call DisableFields()

        Dim myReader As System.Data.OleDb.OleDbDataReader
        Dim ci As ContactInfo
        ContactItems.Items.Clear()

        ' Reads every column of every row; the list order is whatever order the table returns them
        ' in.
        myReader = GetReader("select * from [" & m_addressbook & "]")

        While myReader.Read
            ' The constructor gets the id, a display name made of first and last name joined by
            ' one space, and the home and business phones; the rest is copied field by field. A
            ' null column becomes an empty string through ToString of DBNull.
            ci = New ContactInfo(Convert.ToInt32(myReader.Item("contactid")), myReader.Item("firstname").ToString & " " & _
                            myReader.Item("lastname").ToString, myReader.Item("homephone").ToString, _
                            myReader.Item("businessphone").ToString)
            ci.Title = myReader.Item("title").ToString
            ci.FirstName = myReader.Item("firstname").ToString
            ci.MiddleName = myReader.Item("middlename").ToString
            ci.LastName = myReader.Item("lastname").ToString
            ci.Suffix = myReader.Item("suffix").ToString
            ci.Company = myReader.Item("company").ToString
            ci.JobTitle = myReader.Item("jobtitle").ToString
            ci.EmailAddress1 = myReader.Item("emailaddress").ToString
            ci.EmailAddress2 = myReader.Item("email2address").ToString
            ci.EmailAddress3 = myReader.Item("email3address").ToString
            ci.WebPage = myReader.Item("webpage").ToString
            ci.HomePhone = myReader.Item("homephone").ToString
            ci.MobilePhone = myReader.Item("mobilephone").ToString
            ci.BusinessPhone = myReader.Item("businessphone").ToString
            ci.BusinessFax = myReader.Item("businessfax").ToString
            ci.OtherPhone = myReader.Item("otherphone").ToString
            ci.Notes = myReader.Item("notes").ToString
            ci.HomeStreet = myReader.Item("homestreet").ToString
            ci.HomeCity = myReader.Item("homecity").ToString
            ci.HomeState = myReader.Item("homestate").ToString
            ci.HomePostal = myReader.Item("homepostalcode").ToString
            ci.HomeCountry = myReader.Item("homecountryregion").ToString
            ci.BusinessStreet = myReader.Item("businessstreet").ToString
            ci.BusinessCity = myReader.Item("businesscity").ToString
            ci.BusinessState = myReader.Item("businessstate").ToString
            ci.BusinessPostal = myReader.Item("businesspostalcode").ToString
            ci.BusinessCountry = myReader.Item("businesscountryregion").ToString
            ' Only rows with a stored photo issue a second query, which fetches the photo column
            ' into a DataSet and takes the bytes of its last row.
            If myReader.Item("photo") IsNot DBNull.Value Then
                Dim rows As Integer
                Dim cmdGetPhotos As New OleDbCommand("select photo from [" & m_addressbook & "] where contactid = " & ci.ContactID, m_cn)
                Dim adpGetPhotos As New OleDbDataAdapter(cmdGetPhotos)
                Dim dsGetPhotos As New DataSet
                adpGetPhotos.Fill(dsGetPhotos, m_addressbook)
                rows = dsGetPhotos.Tables(m_addressbook).Rows.Count
                If rows > 0 Then
                    Dim buffer As Byte() = dsGetPhotos.Tables(m_addressbook).Rows(rows - 1)("photo")
                    ' The stream is not closed: an image made with Image.FromStream needs its
                    ' stream to stay open for as long as the image is used.
                    Dim ms As New System.IO.MemoryStream(buffer)
                    ci.Photo = System.Drawing.Image.FromStream(ms)
                End If
            Else
                ci.Photo = Nothing
            End If
            ContactItems.Items.Add(ci)
        End While

        myReader.Close()

        Call DisableFields()

    End Sub

    ''' <summary>
    ''' Doubles every single quote so text can sit inside a quoted SQL literal: O'Brien becomes
    ''' O''Brien, which the database reads back as O'Brien.
    ''' </summary>
    Private Overloads Function quoter(ByVal s As String) As String
        Return s.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Saves the edit controls' values into the contact at m_lastindex.
    ''' </summary>
    Private Sub SaveContact()
        Call SaveContact(True)
    End Sub

    ''' <summary>
    ''' Writes the contact at m_lastindex back to its row. With updateci True the values come from
    ''' the edit controls and are also copied into the list item; with False they come from the list
    ''' item itself, which the import paths fill before calling here. m_lastindex must be a valid
    ''' list index, so LoadForm has to run first.
    ''' </summary>
    Private Sub SaveContact(ByVal updateci As Boolean)
        Dim ci As ContactInfo
        ci = ContactItems.Items(m_lastindex)

        If updateci = True Then

            'update the database
            Dim sql As String = "update [" & m_addressbook & "] set title = '" & quoter(cbTitle.Text) & "'," & _
                                                        "firstname = '" & quoter(txtFirstName.Text) & "'," & _
                                                        "middlename = '" & quoter(txtMiddleName.Text) & "'," & _
                                                        "lastname = '" & quoter(txtLastName.Text) & "'," & _
                                                        "suffix = '" & quoter(cbSuffix.Text) & "'," & _
                                                        "company = '" & quoter(txtCompany.Text) & "'," & _
                                                        "jobtitle = '" & quoter(txtJobTitle.Text) & "'," & _
                                                        "emailaddress = '" & quoter(txtEmail1.Text) & "'," & _
                                                        "email2address = '" & quoter(txtEmail2.Text) & "'," & _
                                                        "email3address = '" & quoter(txtEmail3.Text) & "'," & _
                                                        "webpage = '" & quoter(txtWebpage.Text) & "'," & _
                                                        "homephone = '" & quoter(txtHomePhone.Text) & "'," & _
                                                        "mobilephone = '" & quoter(txtCellPhone.Text) & "'," & _
                                                        "businessphone = '" & quoter(txtBizPhone.Text) & "'," & _
                                                        "businessfax = '" & quoter(txtFax.Text) & "'," & _
                                                        "otherphone = '" & quoter(txtOtherPhone.Text) & "'," & _
                                                        "Notes = '" & quoter(txtNotes.Text) & "'," & _
                                                        "homestreet = '" & quoter(txtHomeAddress.Text) & "'," & _
                                                        "homecity = '" & quoter(txtHomeCity.Text) & "'," & _
                                                        "homestate = '" & quoter(txtHomeState.Text) & "'," & _
                                                        "homepostalcode = '" & quoter(txtHomeZip.Text) & "'," & _
                                                        "homecountryregion = '" & quoter(txtHomeCountry.Text) & "'," & _
                                                        "businessstreet = '" & quoter(txtBizAddress.Text) & "'," & _
                                                        "businesscity = '" & quoter(txtBizCity.Text) & "'," & _
                                                        "businessstate = '" & quoter(txtBizState.Text) & "'," & _
                                                        "businesspostalcode = '" & quoter(txtBizZip.Text) & "'," & _
                                                        "businesscountryregion = '" & quoter(txtBizCountry.Text) & "'" & _
                                                        " where contactid = " & ci.ContactID

            ' Execute writes through its own connection. The 27 text columns set above are the
            ' only ones changed, so other columns of the row keep their stored values.
            Call Execute(sql)

            ' The photo is written only when the picture box holds an image; with no image the
            ' stored photo is left as it was. The image is re-encoded as JPEG before storing.
            If PictureBox1.Image IsNot Nothing Then
                Dim ms As New System.IO.MemoryStream
                PictureBox1.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' VB array bounds are inclusive, so an upper bound of Length - 1 gives exactly
                ' Length bytes; the stream is rewound first because saving left its position at
                ' the end.
                Dim buffer(ms.Length - 1) As Byte
                ms.Position = 0
                ms.Read(buffer, 0, ms.Length)
                ms.Close()
                ' The bytes go in as a parameter rather than in the SQL text. OleDb binds
                ' parameters by position, so the one parameter fills the single placeholder
                ' whatever its name.
                Dim cmdUpdatePhoto As New OleDbCommand("update [" & m_addressbook & "] set photo = @buffer where contactid =" & ci.ContactID, m_cn)
                cmdUpdatePhoto.Parameters.Add(New OleDbParameter("@buffer", OleDbType.VarBinary, buffer.Length, _
                                                      ParameterDirection.Input, False, 0, 0, _
                                                      Nothing, DataRowVersion.Current, _
                                                      buffer))
                cmdUpdatePhoto.ExecuteNonQuery()
            End If


            ' Cycles m_cn after both writes so later reads through it start on a fresh connection.
            Call CloseConnection()
            'Clear the database Object Pool to release the file lock
            System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
            Call OpenConnection()


            ci.Title = Me.cbTitle.Text
            ' FullName is rebuilt from the trimmed first and last names in the same
            ' first-space-last form LoadContacts uses for the display name.
            ci.FullName = Me.txtFirstName.Text.Trim & " " & Me.txtLastName.Text.Trim
            ci.FirstName = Me.txtFirstName.Text
            ci.MiddleName = Me.txtMiddleName.Text
            ci.LastName = Me.txtLastName.Text
            ci.Suffix = Me.cbSuffix.Text
            ci.Company = Me.txtCompany.Text
            ci.JobTitle = Me.txtJobTitle.Text
            ci.EmailAddress1 = Me.txtEmail1.Text
            ci.EmailAddress2 = Me.txtEmail2.Text
            ci.EmailAddress3 = Me.txtEmail3.Text
            ci.WebPage = Me.txtWebpage.Text
            ci.HomePhone = Me.txtHomePhone.Text
            ci.MobilePhone = Me.txtCellPhone.Text
            ci.BusinessPhone = Me.txtBizPhone.Text
            ci.BusinessFax = Me.txtFax.Text
            ci.OtherPhone = Me.txtOtherPhone.Text
            ci.Notes = Me.txtNotes.Text
            ci.HomeStreet = Me.txtHomeAddress.Text
            ci.HomeCity = Me.txtHomeCity.Text
            ci.HomeState = Me.txtHomeState.Text
            ci.HomePostal = Me.txtHomeZip.Text
            ci.HomeCountry = Me.txtHomeCountry.Text
            ci.BusinessStreet = Me.txtBizAddress.Text
            ci.BusinessCity = Me.txtBizCity.Text
            ci.BusinessState = Me.txtBizState.Text
            ci.BusinessPostal = Me.txtBizZip.Text
            ci.BusinessCountry = Me.txtBizCountry.Text
            ' The list item gets its own image, decoded from a JPEG copy of the picture box image,
            ' so it matches what was stored and does not share the picture box's image object.
            If PictureBox1.Image IsNot Nothing Then
                Dim ms2 As New System.IO.MemoryStream
                PictureBox1.Image.Save(ms2, System.Drawing.Imaging.ImageFormat.Jpeg)
                Dim buffer2(ms2.Length - 1) As Byte
                ms2.Position = 0
                ms2.Read(buffer2, 0, ms2.Length)
                ms2.Close()

                Dim ms3 As New System.IO.MemoryStream(buffer2)

                ci.Photo = System.Drawing.Image.FromStream(ms3)
            Else
                ci.Photo = Nothing
            End If

            ' Assigning the item back makes the list update that entry, and Refresh repaints the
            ' owner-drawn rows.
            ContactItems.Items(m_lastindex) = ci
            ContactItems.Refresh()

        Else

            'update the database
            Dim sql As String = "update [" & m_addressbook & "] set title = '" & quoter(ci.Title) & "'," & _
                                                        "firstname = '" & quoter(ci.FirstName) & "'," & _
                                                        "middlename = '" & quoter(ci.MiddleName) & "'," & _
                                                        "lastname = '" & quoter(ci.LastName) & "'," & _
                                                        "suffix = '" & quoter(ci.Suffix) & "'," & _
                                                        "company = '" & quoter(ci.Company) & "'," & _
                                                        "jobtitle = '" & quoter(ci.JobTitle) & "'," & _
                                                        "emailaddress = '" & quoter(ci.EmailAddress1) & "'," & _
                                                        "email2address = '" & quoter(ci.EmailAddress2) & "'," & _
                                                        "email3address = '" & quoter(ci.EmailAddress3) & "'," & _
                                                        "webpage = '" & quoter(ci.WebPage) & "'," & _
                                                        "homephone = '" & quoter(ci.HomePhone) & "'," & _
                                                        "mobilephone = '" & quoter(ci.MobilePhone) & "'," & _
                                                        "businessphone = '" & quoter(ci.BusinessPhone) & "'," & _
                                                        "businessfax = '" & quoter(ci.BusinessFax) & "'," & _
                                                        "otherphone = '" & quoter(ci.OtherPhone) & "'," & _
                                                        "Notes = '" & quoter(ci.Notes) & "'," & _
                                                        "homestreet = '" & quoter(ci.HomeStreet) & "'," & _
                                                        "homecity = '" & quoter(ci.HomeCity) & "'," & _
                                                        "homestate = '" & quoter(ci.HomeState) & "'," & _
                                                        "homepostalcode = '" & quoter(ci.HomePostal) & "'," & _
                                                        "homecountryregion = '" & quoter(ci.HomeCountry) & "'," & _
                                                        "businessstreet = '" & quoter(ci.BusinessStreet) & "'," & _
                                                        "businesscity = '" & quoter(ci.BusinessCity) & "'," & _
                                                        "businessstate = '" & quoter(ci.BusinessState) & "'," & _
                                                        "businesspostalcode = '" & quoter(ci.BusinessPostal) & "'," & _
                                                        "businesscountryregion = '" & quoter(ci.BusinessCountry) & "'" & _
                                                        " where contactid = " & ci.ContactID
            ' This branch writes the list item's own values, so it suits items that were replaced
            ' or filled by an import before the controls show them.
            Call Execute(sql)

            If ci.Photo IsNot Nothing Then
                Dim ms As New System.IO.MemoryStream
                ' A COM error while encoding is ignored; the stream then stays empty, the buffer
                ' has zero bytes and the photo column is set to an empty value.
                Try
                    ci.Photo.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                Catch ex As Runtime.InteropServices.COMException
                End Try
                Dim buffer(ms.Length - 1) As Byte
                ms.Position = 0
                ms.Read(buffer, 0, ms.Length)
                ms.Close()
                Dim cmdUpdatePhoto As New OleDbCommand("update [" & m_addressbook & "] set photo = @buffer where contactid =" & ci.ContactID, m_cn)
                cmdUpdatePhoto.Parameters.Add(New OleDbParameter("@buffer", OleDbType.VarBinary, buffer.Length, _
                                                      ParameterDirection.Input, False, 0, 0, _
                                                      Nothing, DataRowVersion.Current, _
                                                      buffer))
                cmdUpdatePhoto.ExecuteNonQuery()
            End If

            Call CloseConnection()
            'Clear the database Object Pool to release the file lock
            System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
            Call OpenConnection()

        End If

        ' Either branch leaves the contact clean, with Button1 and Button2 off until the next
        ' edit.
        Me.Button1.Enabled = False
        Me.Button2.Enabled = False
        m_changed = False
    End Sub

    ''' <summary>
    ''' Runs before LoadForm changes m_lastindex, so a pending edit is still tied to the contact
    ''' that was shown, and answering Yes saves the controls into that contact. A No leaves the
    ''' edits unsaved and LoadForm then replaces them. With no selection, for example after
    ''' SelectedIndex is set to -1, nothing is loaded and m_lastindex keeps its value.
    ''' </summary>
    Private Sub ContactItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactItems.SelectedIndexChanged
        If m_changed = True And m_lastindex >= 0 Then
            Dim ci As ContactInfo = ContactItems.Items(m_lastindex)
            If MessageBox.Show("The record for """ & ci.ToString.Trim & """ has changed. Do you want to save the contact?", "Address Book", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                m_changed = False
                Call SaveContact()
            End If
        End If
        If ContactItems.SelectedIndices.Count > 0 Then Call LoadForm()
    End Sub

    ''' <summary>
    ''' Lets the user pick an image file, scales it so its longer side is 196 pixels with the aspect
    ''' ratio kept, and marks the contact changed. An 800 by 600 picture becomes 196 by CInt(600 /
    ''' 800 * 196) = 147; a 300 by 400 one becomes 147 by 196; a square one takes the else branch
    ''' and becomes 196 by 196.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim dlg As New OpenFileDialog
        dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        dlg.Filter = "Image Files(*.bmp; *.jpg; *.gif; *.png)|*.bmp;*.jpg;*.gif;*.png"
        dlg.FilterIndex = 0
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim bmImage As New Bitmap(dlg.FileName)
            Dim bmNew As Bitmap
            Dim g As Graphics
            If bmImage.Width > bmImage.Height Then
                bmNew = New Bitmap(196, CInt(bmImage.Height / bmImage.Width * 196))
            Else
                bmNew = New Bitmap(CInt(bmImage.Width / bmImage.Height * 196), 196)
            End If
            g = Graphics.FromImage(bmNew)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            ' Bicubic scaling into the new bitmap, drawn to a target one pixel wider and taller
            ' than the bitmap.
            g.DrawImage(bmImage, 0, 0, bmNew.Width + 1, bmNew.Height + 1)

            ' The image is not stored until SaveContact runs. The bitmap loaded from the file is
            ' disposed below, so only the scaled copy stays in use.
            Me.PictureBox1.Image = bmNew

            m_changed = True
            Me.Button1.Enabled = True
            Me.Button2.Enabled = True

            bmImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Gives every row a fixed height of 50 pixels; the list raises this event only when it draws
    ''' items with variable height.
    ''' </summary>
    Private Sub ContactItems_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ContactItems.MeasureItem
        e.ItemHeight = 50
    End Sub

    ''' <summary>
    ''' Draws each row as a box inset by 3 pixels: a light fill with dark blue text when not
    ''' selected, or a steel blue fill with white text when selected, then a black outline. Only the
    ''' full name is drawn, in a strip 18 pixels high starting 5 pixels in. An index of -1 draws
    ''' nothing.
    ''' </summary>
    Private Sub ContactItems_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ContactItems.DrawItem
        If e.Index >= 0 Then
            Dim ci As ContactInfo = ContactItems.Items(e.Index)

            If (e.State And DrawItemState.Selected) = 0 Then
                e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(229, 229, 207)), e.Bounds.X + 3, e.Bounds.Y + 3, e.Bounds.Width - 6, e.Bounds.Height - 6)
                e.Graphics.DrawString(ci.FullName, New Font("Tahoma", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte)), Brushes.DarkBlue, New RectangleF(e.Bounds.X + 5, e.Bounds.Y + 5, e.Bounds.Width - 10, 18))
            Else ' Item is selected.
                e.Graphics.FillRectangle(Brushes.SteelBlue, e.Bounds.X + 3, e.Bounds.Y + 3, e.Bounds.Width - 6, e.Bounds.Height - 6)
                e.Graphics.DrawString(ci.FullName, New Font("Tahoma", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte)), Brushes.White, New RectangleF(e.Bounds.X + 5, e.Bounds.Y + 5, e.Bounds.Width - 10, 18))
            End If
            e.Graphics.DrawRectangle(Pens.Black, e.Bounds.X + 3, e.Bounds.Y + 3, e.Bounds.Width - 6, e.Bounds.Height - 6)
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected contact in the edit controls by reading its row fresh from the database
    ''' by id, then builds the e-mail chooser and two printable address labels and loads the photo.
    ''' Filling the controls raises their TextChanged handlers, which mark the contact changed, so
    ''' the flag and buttons are reset only at the end. A list item must be selected.
    ''' </summary>
    Private Sub LoadForm()
        Dim addr As String = ""
        Dim cityStateZip As String = ""
        Dim myReader As System.Data.OleDb.OleDbDataReader
        Dim ci As ContactInfo

        ' ClearAllFields sets m_lastindex to -1, so the selection index is recorded after it.
        Call ClearAllFields()

        ci = ContactItems.Items(ContactItems.SelectedIndex)
        Dim contactid As Integer = ci.ContactID
        m_lastindex = ContactItems.SelectedIndex
        ' The photo column is read here only to test for a value; the bytes are fetched by a
        ' separate query further down.
        myReader = GetReader("select title, firstname, middlename, lastname, suffix, company, jobtitle, emailaddress, email2address, email3address, webpage, homephone, mobilephone, businessphone, businessfax, otherphone, notes, homestreet, homecity, homestate, homepostalcode, homecountryregion, businessstreet, businesscity, businessstate, businesspostalcode, businesscountryregion, photo from [" & m_addressbook & "] where contactid = " & contactid.ToString)
        If myReader.Read Then
            Me.cbTitle.Text = myReader.Item("title").ToString
            Me.txtFirstName.Text = myReader.Item("firstname").ToString
            Me.txtMiddleName.Text = myReader.Item("middlename").ToString
            Me.txtLastName.Text = myReader.Item("lastname").ToString
            Me.cbSuffix.Text = myReader.Item("suffix").ToString
            Me.txtCompany.Text = myReader.Item("company").ToString
            Me.txtJobTitle.Text = myReader.Item("jobtitle").ToString
            Me.txtEmail1.Text = myReader.Item("emailaddress").ToString
            Me.txtEmail2.Text = myReader.Item("email2address").ToString
            Me.txtEmail3.Text = myReader.Item("email3address").ToString
            Me.txtWebpage.Text = myReader.Item("webpage").ToString
            Me.txtHomePhone.Text = myReader.Item("homephone").ToString
            Me.txtCellPhone.Text = myReader.Item("mobilephone").ToString
            Me.txtBizPhone.Text = myReader.Item("businessphone").ToString
            Me.txtFax.Text = myReader.Item("businessfax").ToString
            Me.txtOtherPhone.Text = myReader.Item("otherphone").ToString
            Me.txtNotes.Text = myReader.Item("notes").ToString
            Me.txtHomeAddress.Text = myReader.Item("homestreet").ToString
            Me.txtHomeCity.Text = myReader.Item("homecity").ToString
            Me.txtHomeState.Text = myReader.Item("homestate").ToString
            Me.txtHomeZip.Text = myReader.Item("homepostalcode").ToString
            Me.txtHomeCountry.Text = myReader.Item("homecountryregion").ToString
            Me.txtBizAddress.Text = myReader.Item("businessstreet").ToString
            Me.txtBizCity.Text = myReader.Item("businesscity").ToString
            Me.txtBizState.Text = myReader.Item("businessstate").ToString
            Me.txtBizZip.Text = myReader.Item("businesspostalcode").ToString
            Me.txtBizCountry.Text = myReader.Item("businesscountryregion").ToString

            ' The blank first entry lets index 0 mean no address, so
            ' cbSendMail_SelectedIndexChanged acts only on later entries; empty addresses are not
            ' listed.
            Me.cbSendMail.Items.Add("")
            If Me.txtEmail1.Text <> "" Then Me.cbSendMail.Items.Add(Me.txtEmail1.Text)
            If Me.txtEmail2.Text <> "" Then Me.cbSendMail.Items.Add(Me.txtEmail2.Text)
            If Me.txtEmail3.Text <> "" Then Me.cbSendMail.Items.Add(Me.txtEmail3.Text)

            ' Builds a mailing label: name, street, a city line, then the country when one is
            ' present.
            addr = Me.txtFirstName.Text & " " & Me.txtLastName.Text & Environment.NewLine & Me.txtHomeAddress.Text & Environment.NewLine
            ' The city line depends on which parts exist. City Springfield with no state gives
            ' Springfield, a line break, then the postal code. City Springfield, state IL and code
            ' 62701 give Springfield, IL  62701 with two spaces before the code. With neither city
            ' nor state, the leftover comma is dropped and the line is just the postal code, or
            ' nothing.
            If Me.txtHomeCity.Text <> "" And Me.txtHomeState.Text = "" Then
                cityStateZip = Me.txtHomeCity.Text & Environment.NewLine & Me.txtHomeZip.Text
            Else
                cityStateZip = Me.txtHomeCity.Text & ", " & Me.txtHomeState.Text
                If cityStateZip.Trim = "," Then
                    cityStateZip = ""
                End If
                If cityStateZip.Trim <> "" And Me.txtHomeZip.Text <> "" Then
                    cityStateZip = cityStateZip.Trim & "  " & Me.txtHomeZip.Text
                ElseIf cityStateZip.Trim = "" Then
                    cityStateZip = Me.txtHomeZip.Text
                End If
            End If
            If cityStateZip.Trim <> "" Then addr = addr & cityStateZip.Trim & Environment.NewLine

            If Me.txtHomeCountry.Text <> "" Then addr = addr & Me.txtHomeCountry.Text & Environment.NewLine

            ' Trim drops blanks and line breaks at both ends, then one line break is put back, so
            ' the label never ends in empty lines.
            Me.txtHomeAddrCopy.Text = addr.Trim & Environment.NewLine

            ' The business label is built the same way from the business fields, reusing addr and
            ' cityStateZip.
            addr = Me.txtFirstName.Text & " " & Me.txtLastName.Text & Environment.NewLine & Me.txtBizAddress.Text & Environment.NewLine
            If Me.txtBizCity.Text <> "" And Me.txtBizState.Text = "" Then
                cityStateZip = Me.txtBizCity.Text & Environment.NewLine & Me.txtBizZip.Text
            Else
                cityStateZip = Me.txtBizCity.Text & ", " & Me.txtBizState.Text
                If cityStateZip.Trim = "," Then
                    cityStateZip = ""
                End If
                If cityStateZip.Trim <> "" And Me.txtBizZip.Text <> "" Then
                    cityStateZip = cityStateZip.Trim & "  " & Me.txtBizZip.Text
                ElseIf cityStateZip.Trim = "" Then
                    cityStateZip = Me.txtBizZip.Text
                End If
            End If
            If cityStateZip.Trim <> "" Then addr = addr & cityStateZip.Trim & Environment.NewLine
            If Me.txtBizCountry.Text <> "" Then addr = addr & Me.txtBizCountry.Text & Environment.NewLine

            Me.txtBizAddrCopy.Text = addr.Trim & Environment.NewLine

            ' Errors while loading the photo are swallowed, leaving the picture box empty as
            ' ClearAllFields left it, so a damaged image does not stop the rest of the contact
            ' from showing.
            Try
                If myReader.Item("photo") IsNot DBNull.Value Then

                    Dim cmdGetPhotos As New OleDbCommand("select photo from [" & m_addressbook & "] where contactid = " & ci.ContactID, m_cn)
                    Dim adpGetPhotos As New OleDbDataAdapter(cmdGetPhotos)
                    Dim dsGetPhotos As New DataSet
                    adpGetPhotos.Fill(dsGetPhotos, m_addressbook)
                    Dim rows As Integer = dsGetPhotos.Tables(m_addressbook).Rows.Count
                    If rows > 0 Then
                        Dim buffer As Byte() = dsGetPhotos.Tables(m_addressbook).Rows(rows - 1)("photo")
                        Dim ms As New System.IO.MemoryStream(buffer)
                        ' As in LoadContacts, the memory stream stays open for as long as the
                        ' image is used.
                        Me.PictureBox1.Image = System.Drawing.Image.FromStream(ms)
                    End If
                Else
                    Me.PictureBox1.Image = Nothing
                End If
            Catch ex As Exception

            End Try
        End If
        myReader.Close()

        m_changed = False
        Me.Button1.Enabled = False
        Me.Button2.Enabled = False

        ' Button1 and Button2 are not part of EnableFields, so they stay off until an edit turns
        ' them on.
        Call EnableFields()
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reading the contact again from the database.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call LoadForm()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call SaveContact()
    End Sub

    ''' <summary>
    ''' Any edit to a contact text control marks the contact changed and turns on Button1 and
    ''' Button2. Changes made in code by LoadForm and ClearAllFields raise it too, which is why
    ''' those reset the flag afterwards.
    ''' </summary>
    Private Sub ContactForm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstName.TextChanged, cbSuffix.TextChanged, txtOtherPhone.TextChanged, txtLastName.TextChanged, txtJobTitle.TextChanged, cbTitle.TextChanged, txtMiddleName.TextChanged, txtHomePhone.TextChanged, txtHomeZip.TextChanged, txtHomeState.TextChanged, txtHomeCountry.TextChanged, txtHomeCity.TextChanged, txtHomeAddress.TextChanged, txtFax.TextChanged, txtEmail3.TextChanged, txtEmail2.TextChanged, txtEmail1.TextChanged, txtCompany.TextChanged, txtCellPhone.TextChanged, txtBizZip.TextChanged, txtBizState.TextChanged, txtBizPhone.TextChanged, txtBizCountry.TextChanged, txtBizCity.TextChanged, txtBizAddress.TextChanged, txtWebpage.TextChanged, txtNotes.TextChanged
        Me.Button1.Enabled = True
        Me.Button2.Enabled = True
        m_changed = True
    End Sub

    ''' <summary>
    ''' Picking a title or suffix from the drop-down counts as an edit too.
    ''' </summary>
    Private Sub ContactForm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTitle.SelectedIndexChanged, cbSuffix.SelectedIndexChanged
        Me.Button1.Enabled = True
        Me.Button2.Enabled = True
        m_changed = True
    End Sub

    ''' <summary>
    ''' Empties every edit control, drops the photo and the e-mail choices, and resets m_lastindex
    ''' to -1 and m_changed to False. The flag reset must come after the clears, since each clear
    ''' raises TextChanged and sets the flag again.
    ''' </summary>
    Private Sub ClearAllFields()
        cbTitle.Text = ""
        txtFirstName.Clear()
        txtMiddleName.Clear()
        txtLastName.Clear()
        cbSuffix.Text = ""
        txtCompany.Clear()
        txtJobTitle.Clear()
        txtEmail1.Clear()
        txtEmail2.Clear()
        txtEmail3.Clear()
        txtWebpage.Clear()
        txtHomePhone.Clear()
        txtCellPhone.Clear()
        txtBizPhone.Clear()
        txtFax.Clear()
        txtOtherPhone.Clear()
        txtNotes.Clear()
        txtHomeAddress.Clear()
        txtHomeCity.Clear()
        txtHomeState.Clear()
        txtHomeZip.Clear()
        txtHomeCountry.Clear()
        txtBizAddress.Clear()
        txtBizCity.Clear()
        txtBizState.Clear()
        txtBizZip.Clear()
        txtBizCountry.Clear()
        txtHomeAddrCopy.Clear()
        txtBizAddrCopy.Clear()
        PictureBox1.Image = Nothing
        cbSendMail.Items.Clear()
        m_lastindex = -1
        m_changed = False
    End Sub

    ''' <summary>
    ''' Turns off every edit control along with the copy, e-mail, picture, Button1 and Button2
    ''' controls; used whenever no contact is shown.
    ''' </summary>
    Private Sub DisableFields()
        Me.cbTitle.Enabled = False
        Me.txtFirstName.Enabled = False
        Me.txtMiddleName.Enabled = False
        Me.txtLastName.Enabled = False
        Me.cbSuffix.Enabled = False
        Me.txtCompany.Enabled = False
        Me.txtJobTitle.Enabled = False
        Me.txtEmail1.Enabled = False
        Me.txtEmail2.Enabled = False
        Me.txtEmail3.Enabled = False
        Me.txtWebpage.Enabled = False
        Me.txtHomePhone.Enabled = False
        Me.txtCellPhone.Enabled = False
        Me.txtBizPhone.Enabled = False
        Me.txtFax.Enabled = False
        Me.txtOtherPhone.Enabled = False
        Me.txtNotes.Enabled = False
        Me.txtHomeAddress.Enabled = False
        Me.txtHomeCity.Enabled = False
        Me.txtHomeState.Enabled = False
        Me.txtHomeZip.Enabled = False
        Me.txtHomeCountry.Enabled = False
        Me.txtBizAddress.Enabled = False
        Me.txtBizCity.Enabled = False
        Me.txtBizState.Enabled = False
        Me.txtBizZip.Enabled = False
        Me.txtBizCountry.Enabled = False
        Me.PictureBox1.Enabled = False
        Me.cbSendMail.Enabled = False
        Me.txtHomeAddrCopy.Enabled = False
        Me.txtBizAddrCopy.Enabled = False
        Me.btnCopyHome.Enabled = False
        Me.btnCopyBiz.Enabled = False
        Me.Button1.Enabled = False
        Me.Button2.Enabled = False
    End Sub

    ''' <summary>
    ''' Turns the edit controls back on after a contact is loaded, leaving Button1 and Button2 as
    ''' they are.
    ''' </summary>
    Private Sub EnableFields()
        Me.cbTitle.Enabled = True
        Me.txtFirstName.Enabled = True
        Me.txtMiddleName.Enabled = True
        Me.txtLastName.Enabled = True
        Me.cbSuffix.Enabled = True
        Me.txtCompany.Enabled = True
        Me.txtJobTitle.Enabled = True
        Me.txtEmail1.Enabled = True
        Me.txtEmail2.Enabled = True
        Me.txtEmail3.Enabled = True
        Me.txtWebpage.Enabled = True
        Me.txtHomePhone.Enabled = True
        Me.txtCellPhone.Enabled = True
        Me.txtBizPhone.Enabled = True
        Me.txtFax.Enabled = True
        Me.txtOtherPhone.Enabled = True
        Me.txtNotes.Enabled = True
        Me.txtHomeAddress.Enabled = True
        Me.txtHomeCity.Enabled = True
        Me.txtHomeState.Enabled = True
        Me.txtHomeZip.Enabled = True
        Me.txtHomeCountry.Enabled = True
        Me.txtBizAddress.Enabled = True
        Me.txtBizCity.Enabled = True
        Me.txtBizState.Enabled = True
        Me.txtBizZip.Enabled = True
        Me.txtBizCountry.Enabled = True
        Me.txtHomeAddrCopy.Enabled = True
        Me.txtBizAddrCopy.Enabled = True
        Me.btnCopyHome.Enabled = True
        Me.btnCopyBiz.Enabled = True
        Me.cbSendMail.Enabled = True
        Me.PictureBox1.Enabled = True
    End Sub

    ''' <summary>
    ''' Asks with No as the default answer, then clears the controls, deletes the row by id and
    ''' removes the list entry. Clearing first resets m_changed and m_lastindex, so the selection
    ''' change caused by the removal does not offer to save the deleted contact.
    ''' </summary>
    Private Sub DeleteContact(ByVal ci As ContactInfo)

        If MessageBox.Show("Are you sure you want to delete """ & ci.ToString.Trim & """ from your address book?", "Delete Contact", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ClearAllFields()
            Execute("delete from [" & m_addressbook & "] where contactid = " & ci.ContactID)
            ' The entry is found by its text, so the first item whose text equals ci.ToString is
            ' the one removed.
            ContactItems.Items.RemoveAt(ContactItems.FindStringExact(ci.ToString))
            DisableFields()
        End If
    End Sub

    ''' <summary>
    ''' Collects a new contact's basic fields from a dialog and inserts a row for them, unless a
    ''' contact with the same first and last name already exists, in which case that contact is
    ''' selected instead. Only title, names, suffix, company and job title are stored; the remaining
    ''' columns start empty.
    ''' </summary>
    Private Sub AddNewContact()
        Dim addform As New AddContact
        addform.StartPosition = FormStartPosition.CenterParent
        If addform.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim myreader As System.Data.OleDb.OleDbDataReader
            ' The duplicate check compares first and last names exactly as stored.
            myreader = GetReader("select contactid, firstname, lastname from [" & m_addressbook & "] where firstname = '" & quoter(addform.FirstName) & "' and lastname = '" & quoter(addform.LastName) & "'")
            If myreader.Read Then
                MessageBox.Show("There is already a contact with that name.", "Add Contact", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                ' Looks up the existing entry by its first-space-last text; setting SelectedIndex
                ' to the result loads it, or clears the selection when no entry matches.
                Dim i As Integer = ContactItems.FindStringExact(myreader.Item("firstname").ToString & " " & myreader.Item("lastname"))
                ContactItems.SelectedIndex = i
                myreader.Close()
                addform.Dispose()
                Exit Sub
            End If
            myreader.Close()

            Dim sql As String = "insert into [" & m_addressbook & "](title, firstname, middlename, lastname, suffix, company, jobtitle) values('" & _
                                                quoter(addform.Title) & "', '" & _
                                                quoter(addform.FirstName) & "', '" & _
                                                quoter(addform.MiddleName) & "', '" & _
                                                quoter(addform.LastName) & "', '" & _
                                                quoter(addform.Suffix) & "', '" & _
                                                quoter(addform.Company) & "', '" & _
                                                quoter(addform.JobTitle) & "')"
            Execute(sql)

            ' Cycles m_cn after the insert made by Execute, before the new row is read through it.
            Call CloseConnection()
            'Clear the database Object Pool to release the file lock
            System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
            Call OpenConnection()

            ' Descending contactid order puts the row with the highest autonumber first, which is
            ' taken as the new row.
            myreader = GetReader("select top 1 contactid, title, firstname, middlename, lastname, suffix, company, jobtitle from [" & m_addressbook & "] order by contactid desc")
            If myreader.Read Then
                ' The list item gets empty phone numbers, since the new row has none yet.
                Dim ci As New ContactInfo(Convert.ToInt32(myreader.Item("contactid")), myreader.Item("firstname").ToString & " " & myreader.Item("lastname").ToString, "", "")
                ci.Title = myreader.Item("title").ToString
                ci.MiddleName = myreader.Item("middlename").ToString
                ci.Suffix = myreader.Item("suffix").ToString
                ci.Company = myreader.Item("company").ToString
                ci.JobTitle = myreader.Item("jobtitle").ToString
                myreader.Close()

                ' A pending edit is offered for saving while m_lastindex still names its contact.
                ContactItems.SelectedIndex = -1
                ' Cleared after the -1 selection, which may have saved a pending edit, so
                ' selecting the new item loads it without a second prompt.
                m_changed = False
                Dim i As Integer = ContactItems.Items.Add(ci)
                ContactItems.SelectedIndex = i
            Else
                myreader.Close()
            End If
        End If
        addform.Dispose()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call AddNewContact()
    End Sub

    ''' <summary>
    ''' Deletes the selected contact after confirmation; does nothing when no contact is selected.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        If ContactItems.SelectedIndex >= 0 Then
            Call DeleteContact(ContactItems.Items(ContactItems.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' Prepares the context menu each time it opens: hides the two Outlook items when an Outlook
    ''' instance cannot be created, shows the book delete item only for books other than Contacts,
    ''' and selects the row under the mouse.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup

        Dim i As Integer

        Try
            'Create a new Outlook Instance
            Dim myApp As New Microsoft.Office.Interop.Outlook.Application
            'Create a namespace instance of MAPI
            myApp.GetNamespace("MAPI")
        Catch ex As Exception
            'Outlook is not available, so hide the import items
            Me.MenuItem7.Enabled = False
            ' Nothing here makes these items visible again, so once hidden they stay hidden for
            ' the life of the window.
            Me.MenuItem7.Visible = False
            Me.MenuItem8.Enabled = False
            Me.MenuItem8.Visible = False
        End Try

        ' The default Contacts book cannot be dropped from this menu.
        If m_addressbook = "Contacts" Then
            Me.MenuItem9.Enabled = False
            Me.MenuItem9.Visible = False
        Else
            Me.MenuItem9.Enabled = True
            Me.MenuItem9.Visible = True
        End If

        ' The list gives the index of the item under the cursor, or -1 (no item). Setting
        ' SelectedIndex runs the selection handler, so the save prompt can appear before the menu
        ' shows.
        Dim p As Point

        'Gets the location of the mouse
        p = ContactItems.PointToClient(MousePosition)
        ' Any result at or above 65535 is turned into -1 below, so an out-of-range result clears
        ' the selection instead of setting an invalid index.
        i = ContactItems.IndexFromPoint(p)
        'We need to check for a out of range value
        If i >= 65535 Then i = -1
        'If there is a valid value found then set the index
        ContactItems.SelectedIndex = i
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Call AddNewContact()
    End Sub

    ''' <summary>
    ''' Repaints the owner-drawn list so each row's box is redrawn at the new width after the
    ''' splitter moves.
    ''' </summary>
    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

        Me.ContactItems.Invalidate()

    End Sub

    Private Sub ImportVCard(ByVal filename As String)
        If File.Exists(filename) = False Then
            MessageBox.Show("That file does not exist!", "Import Contact", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim vcard As String
        Dim fs As New StreamReader(filename)
        If fs.EndOfStream = True Then
            fs.Close()
            MessageBox.Show("The Contact is empty!", "Import Contact", MessageBoxButtons.OK)
            Exit Sub
        End If
        vcard = fs.ReadLine
        Do Until fs.EndOfStream
            vcard = fs.ReadLine
        Loop
    End Sub

    ''' <summary>
    ''' Writes the selected contact as a vCard file named after its trimmed full name in a chosen
    ''' folder, asking before an existing file is replaced. Declining leaves the file as it was and
    ''' shows no message.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        If ContactItems.SelectedIndex >= 0 Then
            Dim ci As ContactInfo = ContactItems.Items(ContactItems.SelectedIndex)
            ' The vCard text comes from the list item, not from the edit controls, and is built
            ' before the folder dialog opens.
            Dim vCard As String = ci.vCardExport
            Dim fbd As New FolderBrowserDialog
            If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The check and the write use the same path, so the prompt refers to the file that
                ' would be replaced.
                If File.Exists(fbd.SelectedPath & "\" & ci.FullName.Trim & ".vcf") Then
                    If MessageBox.Show("The file already exists. Do you want to overwrite it?", "Save Contact", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        Dim sr As New StreamWriter(fbd.SelectedPath & "\" & ci.FullName.Trim & ".vcf")
                        sr.Write(vCard)
                        sr.Close()
                        MessageBox.Show("The contact """ & ci.FullName.Trim & """ has been succesfully exported.", "Export Contacts", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    Dim sr As New StreamWriter(fbd.SelectedPath & "\" & ci.FullName.Trim & ".vcf")
                    sr.Write(vCard)
                    sr.Close()
                    MessageBox.Show("The contact """ & ci.FullName.Trim & """ has been succesfully exported.", "Export Contacts", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a mail handler through xdg-open with the first non-empty of the contact's three
    ''' addresses, read from the list item rather than the edit controls.
    ''' </summary>
    Private Sub ContactItems_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContactItems.DoubleClick
        If ContactItems.SelectedIndex >= 0 Then
            Dim ci As ContactInfo
            ci = ContactItems.Items(ContactItems.SelectedIndex)
            Dim mailto As String = ""
            If ci.EmailAddress1 <> "" Then
                mailto = ci.EmailAddress1
            ElseIf ci.EmailAddress2 <> "" Then
                mailto = ci.EmailAddress2
            ElseIf ci.EmailAddress3 <> "" Then
                mailto = ci.EmailAddress3
            End If
            If mailto = "" Then
                MessageBox.Show("There is no e-mail address on file for this contact.", "E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                Process.Start("xdg-open", "mailto:" & mailto)
            End If
        End If
    End Sub

    Private Sub cbSendMail_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSendMail.SelectedIndexChanged
        ' Typed as Object, so IndexOf below is bound at run time to the string stored in the list.
        Dim s As Object
        If cbSendMail.SelectedIndex > 0 Then
            s = cbSendMail.Items(cbSendMail.SelectedIndex)
            If s.IndexOf("@") > 0 Then Process.Start("xdg-open", "mailto:" & cbSendMail.Items(cbSendMail.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' Exports every listed contact as its own vCard file in one chosen folder. The overwrite
    ''' choice is asked once for all files: a file is written when none exists or when overwriting
    ''' was chosen. With No, existing files are skipped without notice, and two contacts with the
    ''' same full name leave only the first one's file.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        If ContactItems.Items.Count > 0 Then
            Dim fbd As New FolderBrowserDialog
            Dim overwrite As Boolean = False
            If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
                If MessageBox.Show("Do you want to overwrite any Contacts that already exist?", "Save Contacts", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    overwrite = True
                End If
                For Each ci As ContactInfo In ContactItems.Items
                    Dim vCard As String = ci.vCardExport
                    If (File.Exists(fbd.SelectedPath & "\" & ci.FullName.Trim & ".vcf") = True And overwrite = True) Or File.Exists(fbd.SelectedPath & "\" & ci.FullName.Trim & ".vcf") = False Then
                        Dim sr As New StreamWriter(fbd.SelectedPath & "\" & ci.FullName.Trim & ".vcf", False)
                        sr.Write(vCard)
                        sr.Close()
                    End If
                Next
                ' The success message is shown whether or not any file was skipped.
                MessageBox.Show("Your contacts have been succesfully exported.", "Export Contacts", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show("There are no contacts to export.", "Export Contacts", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Imports each dropped .vcf file: the text is parsed into a ContactInfo, which either replaces
    ''' the listed contact with the same full name, if the user agrees, or becomes a new row. Files
    ''' with other extensions are ignored, and a failure in one file is reported before the next
    ''' file is tried.
    ''' </summary>
    Private Sub ContactItems_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ContactItems.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Cursor = Cursors.WaitCursor
            Dim MyFiles() As String
            ' Assign the files to an array.
            MyFiles = e.Data.GetData(DataFormats.FileDrop)
            ' Loop through the array and import each vCard file.
            Dim vcard As String = ""
            For Each s As String In MyFiles
                Try
                    If s.ToLower.EndsWith(".vcf") Then
                        Dim fs As New StreamReader(s)
                        vcard = fs.ReadToEnd()
                        fs.Close()
                        Dim ci As New ContactInfo
                        ci.vCardImport(vcard)
                        ' Duplicates are found by comparing the parsed full name with each entry's
                        ' text.
                        Dim i As Integer = ContactItems.FindStringExact(ci.FullName)
                        If i >= 0 Then
                            ' Selecting the match first gives any pending edit of another contact
                            ' its save prompt.
                            ContactItems.SelectedIndex = i
                            Dim oldci As ContactInfo = ContactItems.Items(i)
                            ' Answering No leaves both the list entry and the row unchanged.
                            If MessageBox.Show("""" & ci.FullName & """ already exists. Do you want to replace the contact?", "Replace Contact", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                ci.ContactID = oldci.ContactID
                                ContactItems.Items.Item(i) = ci
                                ' LoadForm sets m_lastindex to this entry, SaveContact(False)
                                ' writes the imported values from the list item to the existing
                                ' row, and the second LoadForm shows what was stored.
                                LoadForm()
                                SaveContact(False)
                                LoadForm()
                            End If
                        Else
                            ' Inserts only the name and job fields; the full record is written by
                            ' SaveContact(False) once the new id is known.
                            Dim sql As String = "insert into [" & m_addressbook & "](title, firstname, middlename, lastname, suffix, company, jobtitle) values('" & quoter(ci.Title) & "', '" & quoter(ci.FirstName) & "', '" & quoter(ci.MiddleName) & "', '" & quoter(ci.LastName) & "', '" & quoter(ci.Suffix) & "', '" & quoter(ci.Company) & "', '" & quoter(ci.JobTitle) & "')"
                            Execute(sql)
                            Call CloseConnection()
                            'Clear the database Object Pool to release the file lock
                            System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
                            Call OpenConnection()
                            ' The new row's id is taken as the highest contactid with the same
                            ' first and last names.
                            Dim myreader As System.Data.OleDb.OleDbDataReader = GetReader("select top 1 contactid from [" & m_addressbook & "] where firstname = '" & quoter(ci.FirstName) & "' and lastname = '" & quoter(ci.LastName) & "' order by contactid desc")
                            If myreader.Read Then
                                ci.ContactID = Convert.ToInt32(myreader.Item("contactid"))
                                ' As in AddNewContact, the -1 selection settles any pending edit
                                ' before m_changed is cleared and the new entry is selected.
                                ContactItems.SelectedIndex = -1
                                m_changed = False
                                i = ContactItems.Items.Add(ci)
                                ContactItems.SelectedIndex = i
                                LoadForm()
                                SaveContact(False)
                                LoadForm()
                            Else
                                MessageBox.Show("Sorry, the contact could not be added. Please try again.", "Add Contact", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            myreader.Close()
                        End If
                    End If
                Catch ex As Exception
                    ' Shows the exception together with the text last read, which is the failing
                    ' file's content when its read succeeded.
                    Dim errordlg As New ErrorForm(ex, vcard)
                    errordlg.ShowDialog()
                End Try
            Next
            ' Shown once after all files, even when some failed.
            MessageBox.Show("Done!", "Add Contact", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Only file drops are accepted, as a copy; anything else gets no drop effect.
    ''' </summary>
    Private Sub ContactItems_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ContactItems.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Replaces the clipboard contents with the home address label built by LoadForm.
    ''' </summary>
    Private Sub btnCopyHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyHome.Click
        Clipboard.Clear()
        Clipboard.SetText(Me.txtHomeAddrCopy.Text)
    End Sub

    ''' <summary>
    ''' Replaces the clipboard contents with the business address label built by LoadForm.
    ''' </summary>
    Private Sub btnCopyBiz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyBiz.Click
        Clipboard.Clear()
        Clipboard.SetText(Me.txtBizAddrCopy.Text)
    End Sub

    ''' <summary>
    ''' Switches books. Entry 0 asks for a name, creates the table, adds it to the selector and
    ''' selects it; any other entry makes its text the current table. Either way the list is then
    ''' reloaded once. If the dialog is cancelled, m_addressbook keeps its value, the selector stays
    ''' on the New Address Book entry and the current book is reloaded.
    ''' </summary>
    Private Sub cbAddressBooks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAddressBooks.SelectedIndexChanged
        If cbAddressBooks.SelectedIndex >= 0 And Not m_hold Then
            If cbAddressBooks.SelectedIndex = 0 Then
                Dim nb As New NewAddrBook
                If nb.ShowDialog = Windows.Forms.DialogResult.OK Then
                    m_addressbook = nb.AddressBookName
                    ' CreateNewAddressBook leaves m_cn reopened, ready for the reload below.
                    Call CreateNewAddressBook(m_addressbook)
                    Dim i As Integer = cbAddressBooks.Items.Add(m_addressbook)
                    m_hold = True
                    ' With m_hold set, the change event raised here returns at once, leaving only
                    ' the single LoadContacts call below.
                    cbAddressBooks.SelectedIndex = i
                    m_hold = False
                End If
                nb.Dispose()
            Else
                ' The item is stored as an Object and converted to the table name here.
                m_addressbook = cbAddressBooks.Items(cbAddressBooks.SelectedIndex)
            End If

            Call LoadContacts()
        End If
    End Sub

    ''' <summary>
    ''' Imports contacts from an Outlook folder the user picks. Any exception, including one raised
    ''' during the import itself, resets the cursor and ends in the not-installed message.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem8.Click

        Try
            'Create a new Outlook Instance
            Dim myApp As New Microsoft.Office.Interop.Outlook.Application
            'Create a new NameSpace instance
            Dim myNameSpace As Microsoft.Office.Interop.Outlook.NameSpace
            'Create a namespace instance of MAPI
            myNameSpace = myApp.GetNamespace("MAPI")

            If myNameSpace Is Nothing Then
                MessageBox.Show("Microsoft Outlook does not appear to be installed on your computer.", "Outlook Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Dim dlg As New OutlookFolders
                dlg.StartPosition = FormStartPosition.CenterParent
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Cursor = Cursors.WaitCursor
                    ' The folder is passed by its entry id, which GetOutlookContacts resolves
                    ' again in a new session.
                    GetOutlookContacts(dlg.SelectedFolder.EntryID)
                    Cursor = Cursors.Default
                End If
                dlg.Dispose()
            End If

        Catch ex As Exception
            Cursor = Cursors.Default
            'If something goes wrong here.
            MessageBox.Show("Microsoft Outlook does not appear to be installed on your computer.", "Outlook Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each item of the given Outlook folder into a ContactInfo, including a contact picture
    ''' when one is attached, then applies the same replace-or-insert steps as a vCard drop. The
    ''' loop variable is typed as a contact item, so each item of the folder is treated as one.
    ''' </summary>
    Public Sub GetOutlookContacts(ByVal entryid As String)
        Dim myApp As New Microsoft.Office.Interop.Outlook.Application
        Dim myNameSpace As Microsoft.Office.Interop.Outlook.NameSpace = myApp.GetNamespace("MAPI")
        ' Contact pictures are written to the system temp folder, one file per contact, named by
        ' its entry id.
        Dim TempFolder As String = Path.GetTempPath()
        Dim folder As Microsoft.Office.Interop.Outlook.MAPIFolder = myNameSpace.GetFolderFromID(entryid)
        Dim contact As Microsoft.Office.Interop.Outlook.ContactItem
        For Each contact In folder.Items
            Dim ci As New ContactInfo
            ci.FullName = contact.FullName
            ci.Title = contact.Title
            ci.FirstName = contact.FirstName
            ci.MiddleName = contact.MiddleName
            ci.LastName = contact.LastName
            ci.Suffix = contact.Suffix
            ci.Company = contact.CompanyName
            ci.JobTitle = contact.JobTitle
            ci.EmailAddress1 = contact.Email1Address
            ci.EmailAddress2 = contact.Email2Address
            ci.EmailAddress3 = contact.Email3Address
            ci.WebPage = contact.WebPage
            ci.HomePhone = contact.HomeTelephoneNumber
            ci.MobilePhone = contact.MobileTelephoneNumber
            ci.BusinessPhone = contact.BusinessTelephoneNumber
            ci.BusinessFax = contact.BusinessFaxNumber
            ci.OtherPhone = contact.OtherTelephoneNumber
            ci.Notes = contact.Body
            ci.HomeStreet = contact.HomeAddressStreet
            ci.HomeCity = contact.HomeAddressCity
            ci.HomeState = contact.HomeAddressState
            ci.HomePostal = contact.HomeAddressPostalCode
            ci.HomeCountry = contact.HomeAddressCountry
            ci.BusinessStreet = contact.BusinessAddressStreet
            ci.BusinessCity = contact.BusinessAddressCity
            ci.BusinessState = contact.BusinessAddressState
            ci.BusinessPostal = contact.BusinessAddressPostalCode
            ci.BusinessCountry = contact.BusinessAddressCountry
            Dim attach As Microsoft.Office.Interop.Outlook.Attachment
            For Each attach In contact.Attachments
                ' Only an attachment with exactly this file name is taken as the contact picture.
                If attach.FileName = "ContactPicture.jpg" Then
                    Dim photoPath As String = System.IO.Path.Combine(TempFolder, contact.EntryID & ".jpg")
                    ' Any file left from an earlier import of the same contact is removed before
                    ' the attachment is saved under that name.
                    If File.Exists(photoPath) Then
                        File.Delete(photoPath)
                    End If
                    attach.SaveAsFile(photoPath)
                    ' The image is made from the file's bytes, so the file is not kept open and a
                    ' later import of the same contact can delete it.
                    ci.Photo = System.Drawing.Image.FromStream(New System.IO.MemoryStream(File.ReadAllBytes(photoPath)))
                End If
            Next
            ' As with vCard drops, an entry whose text equals the full name is taken as the same
            ' contact.
            Dim i As Integer = ContactItems.FindStringExact(ci.FullName)
            If i >= 0 Then
                ContactItems.SelectedIndex = i
                Dim oldci As ContactInfo = ContactItems.Items(i)
                If MessageBox.Show("""" & ci.FullName & """ already exists. Do you want to replace the contact?", "Replace Contact", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    ci.ContactID = oldci.ContactID
                    ContactItems.Items.Item(i) = ci
                    ' LoadForm records this entry as m_lastindex so SaveContact(False) writes the
                    ' imported values to the existing row; the second LoadForm shows the stored
                    ' result.
                    LoadForm()
                    SaveContact(False)
                    LoadForm()
                End If
            Else
                ' New contacts get a row with the name and job fields first; the full record and
                ' photo follow through SaveContact(False) once the id has been read back.
                Dim sql As String = "insert into [" & m_addressbook & "](title, firstname, middlename, lastname, suffix, company, jobtitle) values('" & quoter(ci.Title) & "', '" & quoter(ci.FirstName) & "', '" & quoter(ci.MiddleName) & "', '" & quoter(ci.LastName) & "', '" & quoter(ci.Suffix) & "', '" & quoter(ci.Company) & "', '" & quoter(ci.JobTitle) & "')"
                Execute(sql)
                Call CloseConnection()
                'Clear the database Object Pool to release the file lock
                System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
                Call OpenConnection()
                Dim myreader As System.Data.OleDb.OleDbDataReader = GetReader("select top 1 contactid from [" & m_addressbook & "] where firstname = '" & quoter(ci.FirstName) & "' and lastname = '" & quoter(ci.LastName) & "' order by contactid desc")
                If myreader.Read Then
                    ci.ContactID = Convert.ToInt32(myreader.Item("contactid"))
                    ContactItems.SelectedIndex = -1
                    m_changed = False
                    i = ContactItems.Items.Add(ci)
                    ContactItems.SelectedIndex = i
                    LoadForm()
                    SaveContact(False)
                    LoadForm()
                Else
                    MessageBox.Show("Sorry, the contact could not be added. Please try again.", "Add Contact", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                myreader.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops the current book's table after confirmation, then falls back to the default Contacts
    ''' book. The menu item is shown only when another book is current.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        If MessageBox.Show("Are you sure you want to delete this address book?", "Delete Address Book", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Call CloseConnection()

            'Clear the database Object Pool to release the file lock
            System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
            ' m_cn is cycled both before the drop and after it.
            Call OpenConnection()
            ' The table is dropped through Execute's own connection.
            Execute("drop table [" & m_addressbook & "]")

            Call CloseConnection()
            'Clear the database Object Pool to release the file lock
            System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
            Call OpenConnection()

            m_addressbook = "Contacts"

            Call GetAddressBooks()
            ' Selecting Contacts raises the selector's change handler, which reloads the list; if
            ' no Contacts table exists the index is -1 and the handler does nothing.
            cbAddressBooks.SelectedIndex = cbAddressBooks.FindStringExact(m_addressbook)
        End If
    End Sub
End Class
