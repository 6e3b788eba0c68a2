''' <summary>
''' One volume file: a Bible (.adb), commentary (.cdb) or book (.bdb). The version lists show
''' FullName, which callers rewrite to mark the default version.
''' </summary>
Public Class DataDetail

    Private m_ShortName As String
    Private m_FullName As String
    Private m_FileName As String

    Public Sub New(ByVal shortName As String, ByVal fullName As String, ByVal fileName As String)
        m_ShortName = shortName
        m_FullName = fullName
        m_FileName = fileName
    End Sub

    ''' <summary>
    ''' The file name's stem in upper case, e.g. "KJV".
    ''' </summary>
    Public ReadOnly Property ShortName() As String
        Get
            Return m_ShortName
        End Get
    End Property

    ''' <summary>
    ''' The volume's description, from its details table.
    ''' </summary>
    Public Property FullName() As String
        Get
            Return m_FullName
        End Get
        Set(ByVal Value As String)
            m_FullName = Value
        End Set
    End Property

    ''' <summary>
    ''' The file name without a folder, e.g. "kjv.adb".
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            Return m_FileName
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_FullName
    End Function

End Class
