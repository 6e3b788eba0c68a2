''' <summary>
''' The update check at start. The check itself is the main window's IsVersionNewer, which asks the
''' version server and offers the download page when it has a newer version, and says nothing when
''' the server can't be reached.
''' </summary>
Public Class Updater

    ''' <summary>
    ''' Started on its own thread at start when settings.CheckUpdates is set; the check runs on the
    ''' main window's thread, which owns the question it may ask.
    ''' </summary>
    Public Shared Sub DoCheckUpdates()
        Try
            For Each f As Form In Application.OpenForms
                If TypeOf f Is CopyPassage Then
                    f.Invoke(New Func(Of Boolean)(AddressOf CType(f, CopyPassage).IsVersionNewer))
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
