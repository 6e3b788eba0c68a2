''' <summary>
''' Holds the details of one scanned image: an ID, a description, a file name, a type and a date.
''' Each value sits in a private field behind a read-write property, and the date is kept as text
''' between reads and writes.
''' </summary>
Public Class ScannedImage

    Private m_ID As Integer
    Private m_Description As String
    Private m_filename As String
    Private m_Date As String
    Private m_Type As String

    Public Sub New( _
        ByVal id As Integer, _
        ByVal descr As String, _
        ByVal filename As String, _
        ByVal datestamp As DateTime, _
        ByVal type As String)
        m_ID = id
        m_Description = descr
        m_filename = filename
        ' CStr formats the date as text using the current culture, and CurrentDate parses it back
        ' with CDate.
        m_Date = CStr(datestamp)
        m_Type = type
    End Sub

    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal Value As Integer)
            m_ID = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return m_filename
        End Get
        Set(ByVal Value As String)
            m_filename = Value
        End Set
    End Property
    Public Property CurrentDate() As DateTime
        Get
            ' Parsing relies on the same culture that wrote the text, and CStr did not keep the
            ' fraction of a second.
            Return CDate(m_Date)
        End Get
        Set(ByVal Value As DateTime)
            m_Date = CStr(Value)
        End Set
    End Property
    Public Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal Value As String)
            m_Type = Value
        End Set
    End Property
End Class
