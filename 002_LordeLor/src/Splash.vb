' Splash form that paints an embedded PNG stretched to the form's size. ShowSplash shows the form
' once on the calling thread and records that thread. HideSplash does nothing before ShowSplash;
' after it, HideSplash queues the close onto the form's thread.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Threading
Public Class Splash

    Private thSplash As Thread

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub RunDialog()
        Me.Show()
        Me.Refresh()
    End Sub

    Private Sub DestroyDialog()
        If Me.IsDisposed Then
            Return
        End If

        Me.Close()
    End Sub

    Public Sub ShowSplash()
        If thSplash IsNot Nothing Then
            Return
        End If

        ' Shown on the calling thread, whose message loop paints it and carries out HideSplash's
        ' Close; under Mono a second loop on its own thread would take the main window's events.
        thSplash = Thread.CurrentThread
        RunDialog()
    End Sub

    Public Sub HideSplash()
        If thSplash Is Nothing Then
            Return
        End If


        ' BeginInvoke posts DestroyDialog to the form's thread, so HideSplash can be called from
        ' another thread; DestroyDialog skips a form that is already disposed.
        BeginInvoke(New MethodInvoker(AddressOf DestroyDialog))
    End Sub

    Private Function GetEmbeddedResourceStream(ByVal ResourceName As String) As IO.Stream
        Return System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(ResourceName)
    End Function

    Private Function GetSplashImage() As Image
        ' The copy into a new Bitmap lets the stream and source image be disposed here, since
        ' Image.FromStream needs its stream kept open for as long as the image is used.
        Using stream As IO.Stream = GetEmbeddedResourceStream("LordeLor.Splash.png"), img As Image = Image.FromStream(stream)
            Return New Bitmap(img)
        End Using
    End Function

    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Using img As Image = GetSplashImage()
            e.Graphics.DrawImage(img, New Rectangle(0, 0, Me.Width, Me.Height))
        End Using
    End Sub
End Class
