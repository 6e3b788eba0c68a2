' Stands in for Microsoft.Office.Interop.Outlook (a host program). The store is the folder named
' by the environment variable LORDELOR_OUTLOOK_STORE: each subfolder, at any depth, is a contacts
' folder, and each .txt file in it a contact of Property=Value lines (FirstName=Ann). A .jpg file
' beside it with the same base name is the contact's photo, as the attachment ContactPicture.jpg.
' Without the variable, or when its folder is missing, New Application fails as it does where
' Outlook is not installed.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
    End Enum

    Public Class Application
        Private m_store As String

        Public Sub New()
            m_store = Environment.GetEnvironmentVariable("LORDELOR_OUTLOOK_STORE")
            If m_store Is Nothing OrElse m_store = "" OrElse Not Directory.Exists(m_store) Then
                Throw New COMException("Outlook is not available: LORDELOR_OUTLOOK_STORE names no folder.")
            End If
            m_store = Path.GetFullPath(m_store).TrimEnd("/"c)
        End Sub

        Public Function GetNamespace(ByVal type As String) As [NameSpace]
            If type <> "MAPI" Then Return Nothing
            Return New [NameSpace](m_store)
        End Function
    End Class

    Public Class [NameSpace]
        Private m_store As String

        Friend Sub New(ByVal store As String)
            m_store = store
        End Sub

        ''' <summary>The store's top folder.</summary>
        Public ReadOnly Property Folders As List(Of Folder)
            Get
                ' This returns a 0-based List holding only the one store folder. The real Folders
                ' collection is indexed from 1 and holds a folder for each store in the profile.
                Return New List(Of Folder) From {New Folder(m_store, "")}
            End Get
        End Property

        Public Function GetFolderFromID(ByVal entryID As String) As MAPIFolder
            ' An entry ID that is not made of hex digits fails in FromEntryID with
            ' FormatException, whereas the real GetFolderFromID raises COMException for an unknown
            ' ID.
            Dim folder As New Folder(m_store, FromEntryID(entryID))
            If Not Directory.Exists(folder.FullPath) Then Throw New COMException("No folder has the ID " & entryID & ".")
            Return folder
        End Function
    End Class

    ''' <summary>A folder of the store, named by its path below the store folder ("" for the top).</summary>
    Public Class MAPIFolder
        Private m_store As String
        Private m_relative As String

        Friend Sub New(ByVal store As String, ByVal relative As String)
            m_store = store
            m_relative = relative
        End Sub

        Friend ReadOnly Property FullPath As String
            Get
                Return m_store & m_relative
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(FullPath)
            End Get
        End Property

        ''' <summary>\\Store\Folder\Subfolder, as Outlook writes it.</summary>
        Public ReadOnly Property FolderPath As String
            Get
                Return "\\" & Path.GetFileName(m_store) & m_relative.Replace("/", "\")
            End Get
        End Property

        Public ReadOnly Property EntryID As String
            Get
                Return ToEntryID(m_relative)
            End Get
        End Property

        Public ReadOnly Property DefaultItemType As OlItemType
            Get
                If m_relative = "" Then Return OlItemType.olMailItem
                Return OlItemType.olContactItem
            End Get
        End Property

        Public ReadOnly Property Folders As List(Of Folder)
            Get
                Dim found As New List(Of Folder)
                Dim names As String() = Directory.GetDirectories(FullPath)
                Array.Sort(names)
                For Each d As String In names
                    found.Add(New Folder(m_store, m_relative & "/" & Path.GetFileName(d)))
                Next
                Return found
            End Get
        End Property

        ''' <summary>The contacts of the folder, one for each .txt file.</summary>
        Public ReadOnly Property Items As List(Of ContactItem)
            Get
                ' Items is a 0-based List of contacts only, and it is empty for the top folder.
                ' The real Items collection is indexed from 1 and can hold items of any type.
                Dim found As New List(Of ContactItem)
                If DefaultItemType <> OlItemType.olContactItem Then Return found
                Dim names As String() = Directory.GetFiles(FullPath, "*.txt")
                Array.Sort(names)
                For Each f As String In names
                    found.Add(New ContactItem(f, ToEntryID(m_relative & "/" & Path.GetFileName(f))))
                Next
                Return found
            End Get
        End Property
    End Class

    Public Class Folder
        Inherits MAPIFolder

        Friend Sub New(ByVal store As String, ByVal relative As String)
            MyBase.New(store, relative)
        End Sub
    End Class

    ''' <summary>
    ''' All properties are read-only and nothing is ever written back to the .txt file, whereas the
    ''' real ContactItem's properties can be set and are stored by calling Save.
    ''' </summary>
    Public Class ContactItem
        Private m_values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private m_entryID As String
        Private m_attachments As New List(Of Attachment)

        Friend Sub New(ByVal file As String, ByVal entryID As String)
            m_entryID = entryID
            For Each line As String In IO.File.ReadAllLines(file, Encoding.UTF8)
                Dim i As Integer = line.IndexOf("="c)
                If i > 0 Then m_values(line.Substring(0, i).Trim) = line.Substring(i + 1).Trim
            Next
            Dim photo As String = Path.ChangeExtension(file, ".jpg")
            If IO.File.Exists(photo) Then m_attachments.Add(New Attachment("ContactPicture.jpg", photo))
        End Sub

        Private Function Value(ByVal name As String) As String
            If m_values.ContainsKey(name) Then Return m_values(name)
            Return ""
        End Function

        Public ReadOnly Property EntryID As String
            Get
                Return m_entryID
            End Get
        End Property

        ''' <summary>
        ''' This is a 0-based List, whereas the real Attachments collection is indexed from 1.
        ''' </summary>
        Public ReadOnly Property Attachments As List(Of Attachment)
            Get
                Return m_attachments
            End Get
        End Property

        ''' <summary>The FullName line, else first, middle and last name joined.</summary>
        Public ReadOnly Property FullName As String
            Get
                If Value("FullName") <> "" Then Return Value("FullName")
                Return String.Join(" ", New String() {FirstName, MiddleName, LastName}.Where(Function(s) s <> ""))
            End Get
        End Property

        Public ReadOnly Property Title As String
            Get
                Return Value("Title")
            End Get
        End Property
        Public ReadOnly Property FirstName As String
            Get
                Return Value("FirstName")
            End Get
        End Property
        Public ReadOnly Property MiddleName As String
            Get
                Return Value("MiddleName")
            End Get
        End Property
        Public ReadOnly Property LastName As String
            Get
                Return Value("LastName")
            End Get
        End Property
        Public ReadOnly Property Suffix As String
            Get
                Return Value("Suffix")
            End Get
        End Property
        Public ReadOnly Property CompanyName As String
            Get
                Return Value("CompanyName")
            End Get
        End Property
        Public ReadOnly Property JobTitle As String
            Get
                Return Value("JobTitle")
            End Get
        End Property
        Public ReadOnly Property Email1Address As String
            Get
                Return Value("Email1Address")
            End Get
        End Property
        Public ReadOnly Property Email2Address As String
            Get
                Return Value("Email2Address")
            End Get
        End Property
        Public ReadOnly Property Email3Address As String
            Get
                Return Value("Email3Address")
            End Get
        End Property
        Public ReadOnly Property WebPage As String
            Get
                Return Value("WebPage")
            End Get
        End Property
        Public ReadOnly Property HomeTelephoneNumber As String
            Get
                Return Value("HomeTelephoneNumber")
            End Get
        End Property
        Public ReadOnly Property MobileTelephoneNumber As String
            Get
                Return Value("MobileTelephoneNumber")
            End Get
        End Property
        Public ReadOnly Property BusinessTelephoneNumber As String
            Get
                Return Value("BusinessTelephoneNumber")
            End Get
        End Property
        Public ReadOnly Property BusinessFaxNumber As String
            Get
                Return Value("BusinessFaxNumber")
            End Get
        End Property
        Public ReadOnly Property OtherTelephoneNumber As String
            Get
                Return Value("OtherTelephoneNumber")
            End Get
        End Property
        Public ReadOnly Property Body As String
            Get
                Return Value("Body")
            End Get
        End Property
        Public ReadOnly Property HomeAddressStreet As String
            Get
                Return Value("HomeAddressStreet")
            End Get
        End Property
        Public ReadOnly Property HomeAddressCity As String
            Get
                Return Value("HomeAddressCity")
            End Get
        End Property
        Public ReadOnly Property HomeAddressState As String
            Get
                Return Value("HomeAddressState")
            End Get
        End Property
        Public ReadOnly Property HomeAddressPostalCode As String
            Get
                Return Value("HomeAddressPostalCode")
            End Get
        End Property
        Public ReadOnly Property HomeAddressCountry As String
            Get
                Return Value("HomeAddressCountry")
            End Get
        End Property
        Public ReadOnly Property BusinessAddressStreet As String
            Get
                Return Value("BusinessAddressStreet")
            End Get
        End Property
        Public ReadOnly Property BusinessAddressCity As String
            Get
                Return Value("BusinessAddressCity")
            End Get
        End Property
        Public ReadOnly Property BusinessAddressState As String
            Get
                Return Value("BusinessAddressState")
            End Get
        End Property
        Public ReadOnly Property BusinessAddressPostalCode As String
            Get
                Return Value("BusinessAddressPostalCode")
            End Get
        End Property
        Public ReadOnly Property BusinessAddressCountry As String
            Get
                Return Value("BusinessAddressCountry")
            End Get
        End Property
    End Class

    Public Class Attachment
        Private m_fileName As String
        Private m_source As String

        Friend Sub New(ByVal fileName As String, ByVal source As String)
            m_fileName = fileName
            m_source = source
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return m_fileName
            End Get
        End Property

        Public Sub SaveAsFile(ByVal path As String)
            IO.File.Copy(m_source, path, True)
        End Sub
    End Class

    ''' <summary>Entry IDs are the hex digits of the UTF-8 path below the store, so they hold no separators.</summary>
    Friend Module EntryIDs
        Public Function ToEntryID(ByVal relative As String) As String
            Return BitConverter.ToString(Encoding.UTF8.GetBytes(relative)).Replace("-", "")
        End Function

        Public Function FromEntryID(ByVal entryID As String) As String
            Dim bytes(entryID.Length \ 2 - 1) As Byte
            For i As Integer = 0 To bytes.Length - 1
                bytes(i) = Convert.ToByte(entryID.Substring(i * 2, 2), 16)
            Next
            Return Encoding.UTF8.GetString(bytes)
        End Function
    End Module

End Namespace
