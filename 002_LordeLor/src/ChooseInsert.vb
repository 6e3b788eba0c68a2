''' <summary>
''' Picks a picture to put into a note, from a file or from the scanner. After OK, MyImage holds
''' it.
''' </summary>
Public Class ChooseInsert

    ''' <summary>
    ''' Set only through ShowImage, so MyImage and the picture box always hold the same picture.
    ''' </summary>
    Private m_image As Image

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property MyImage() As Image
        Get
            Return m_image
        End Get
    End Property

    ''' <summary>
    ''' OK is enabled only while a picture is held, so the dialog cannot return OK with MyImage
    ''' still Nothing.
    ''' </summary>
    Private Sub ShowImage(ByVal i As Image)
        m_image = i
        PictureBox1.Image = i
        btnOK.Enabled = i IsNot Nothing
    End Sub

    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFile.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Images (*.jpg,*.gif,*.png,*.bmp)|*.jpg;*.jpeg;*.gif;*.png;*.bmp|All Files (*.*)|*.*"
        ofd.FilterIndex = 1
        ofd.Multiselect = False
        ofd.Title = "Insert Picture"
        If Notes.ShowOwned(ofd, Me) = Windows.Forms.DialogResult.OK Then
            Try
                ' A copy, so the file is not kept open.
                Using source As Image = Image.FromFile(ofd.FileName)
                    ShowImage(New Bitmap(source))
                End Using
            Catch ex As Exception
                ' Any load failure, a file that is not a picture among them, shows this message
                ' and keeps the picture shown before.
                MessageBox.Show("""" & IO.Path.GetFileName(ofd.FileName) & """ is not a picture that can be inserted.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The scanned picture arrives through ImageAcquired.
    ''' </summary>
    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        Try
            Dim dev As Atalasoft.Twain.Device = aqScan.ShowSelectSource
            ' No device ends the scan here, before Acquire is called.
            If dev Is Nothing Then
                MessageBox.Show("No scanner was found.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            dev.ModalAcquire = True
            dev.Acquire()
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "Acquiring Image")
            ef.ShowDialog()
        End Try
    End Sub

    Private Sub aqScan_ImageAcquired(ByVal sender As Object, ByVal e As Atalasoft.Twain.AcquireEventArgs) Handles aqScan.ImageAcquired
        ' An event without an image leaves the current picture and the state of OK as they were.
        If e.Image IsNot Nothing Then ShowImage(e.Image)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes the modal dialog; the caller then reads MyImage.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
