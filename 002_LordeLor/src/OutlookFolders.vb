Imports Microsoft.Office.Interop

''' <summary>
''' Lists the contact folders of Outlook, at any depth, by their folder path. After OK,
''' SelectedFolder is the chosen folder.
''' </summary>
Public Class OutlookFolders

    ''' <summary>
    ''' On load, the form starts an Outlook application and walks each top-level folder of the MAPI
    ''' namespace, recursing into every subfolder and listing those whose default item type is
    ''' contact. The OK handler copies the selected entry's folder into this field and closes with
    ''' OK. A double-click on a selected entry goes through that same handler.
    ''' </summary>
    Private m_folder As Outlook.MAPIFolder

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property SelectedFolder() As Outlook.MAPIFolder
        Get
            ' Stays Nothing unless OK was pressed with an entry selected.
            Return m_folder
        End Get
    End Property

    ''' <summary>
    ''' One entry of the list, shown by its folder path without the leading "\\".
    ''' </summary>
    Private Class FolderItem
        Public Folder As Outlook.MAPIFolder

        Public Sub New(ByVal folder As Outlook.MAPIFolder)
            Me.Folder = folder
        End Sub

        Public Overrides Function ToString() As String
            Return Folder.FolderPath.TrimStart("\"c)
        End Function
    End Class

    Private Sub OutlookFolders_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim app As New Outlook.Application
            Dim ns As Outlook.NameSpace = app.GetNamespace("MAPI")
            For Each f As Outlook.MAPIFolder In ns.Folders
                AddContactFolders(f)
            Next
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "Listing the Outlook folders")
            ef.ShowDialog()
        End Try
        ' With no entries, OK is disabled and nothing is selected.
        If lbFolders.Items.Count > 0 Then lbFolders.SelectedIndex = 0
        btnOK.Enabled = lbFolders.Items.Count > 0
    End Sub

    Private Sub AddContactFolders(ByVal folder As Outlook.MAPIFolder)
        If folder.DefaultItemType = Outlook.OlItemType.olContactItem Then
            lbFolders.Items.Add(New FolderItem(folder))
        End If
        ' The recursion runs whether or not this folder matched, so contact folders below any
        ' folder are found.
        For Each f As Outlook.MAPIFolder In folder.Folders
            AddContactFolders(f)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lbFolders.SelectedIndex < 0 Then
            MessageBox.Show("Please choose a folder.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_folder = CType(lbFolders.SelectedItem, FolderItem).Folder
        ' Setting DialogResult on a modal form closes it, and ShowDialog returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub lbFolders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbFolders.DoubleClick
        If lbFolders.SelectedIndex >= 0 Then btnOK.PerformClick()
    End Sub

End Class
