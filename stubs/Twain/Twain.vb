' Stands in for Atalasoft.Twain (scanner, a device). Its one source is present when the
' environment variable LORDELOR_SCAN_IMAGE names an existing image file; Acquire delivers that
' file's image through Acquisition.ImageAcquired. With none set, ShowSelectSource finds no source.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Namespace Atalasoft.Twain

    Public Enum CountryCode
        Usa = 1
    End Enum

    Public Enum LanguageType
        EnglishUsa = 13
    End Enum

    <Flags()> Public Enum TwainDataGroupFlags
        Control = 1
        Image = 2
        Audio = 4
    End Enum

    ''' <summary>What the program says about itself to the scanner; only kept.</summary>
    Public Class Identity
        Public Property Country As CountryCode
        Public Property Info As String
        Public Property Language As LanguageType
        Public Property Manufacturer As String
        Public Property ProductFamily As String
        Public Property ProductName As String
        Public Property ProtocolMajor As Short
        Public Property ProtocolMinor As Short
        Public Property SupportedGroups As TwainDataGroupFlags
        Public Property VersionMajor As Short
        Public Property VersionMinor As Short
    End Class

    Public Class AcquireEventArgs
        Inherits EventArgs

        Private m_image As Image

        Public Sub New(ByVal image As Image)
            m_image = image
        End Sub

        Public ReadOnly Property Image As Image
            Get
                Return m_image
            End Get
        End Property
    End Class

    Public Class Acquisition
        Private m_identity As New Identity

        Public Event ImageAcquired(ByVal sender As Object, ByVal e As AcquireEventArgs)

        Public Property Parent As Control

        Public ReadOnly Property ApplicationIdentity As Identity
            Get
                Return m_identity
            End Get
        End Property

        ''' <summary>The one source when LORDELOR_SCAN_IMAGE names an existing file, else Nothing.</summary>
        Public Function ShowSelectSource() As Device
            Dim file As String = Environment.GetEnvironmentVariable("LORDELOR_SCAN_IMAGE")
            If file Is Nothing OrElse file = "" OrElse Not IO.File.Exists(file) Then Return Nothing
            Return New Device(Me, file)
        End Function

        Friend Sub RaiseImageAcquired(ByVal image As Image)
            RaiseEvent ImageAcquired(Me, New AcquireEventArgs(image))
        End Sub
    End Class

    Public Class Device
        Private m_owner As Acquisition
        Private m_file As String

        ''' <summary>When True, Acquire returns after the image was delivered; else the image comes later on the UI thread.</summary>
        Public Property ModalAcquire As Boolean

        Friend Sub New(ByVal owner As Acquisition, ByVal file As String)
            m_owner = owner
            m_file = file
        End Sub

        Public Sub Acquire()
            ' A copy, so the file is not kept open.
            Dim copy As Image
            Using source As Image = Image.FromFile(m_file)
                copy = New Bitmap(source)
            End Using
            Dim parent As Control = m_owner.Parent
            If ModalAcquire OrElse parent Is Nothing OrElse Not parent.IsHandleCreated Then
                m_owner.RaiseImageAcquired(copy)
            Else
                parent.BeginInvoke(New Action(Of Image)(AddressOf m_owner.RaiseImageAcquired), copy)
            End If
        End Sub
    End Class

End Namespace
