''' <summary>
''' One row of a Bible's books table, as Print Entire Bible walks them.
''' </summary>
Public Class BookInfo

    Private m_ID As Integer
    Private m_BookName As String
    Private m_Chapters As Integer

    Public Sub New(ByVal id As Integer, ByVal bookName As String, ByVal chapters As Integer)
        m_ID = id
        m_BookName = bookName
        m_Chapters = chapters
    End Sub

    Public ReadOnly Property ID() As Integer
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property BookName() As String
        Get
            Return m_BookName
        End Get
    End Property

    ''' <summary>
    ''' The number of chapters in the book.
    ''' </summary>
    Public ReadOnly Property Chapters() As Integer
        Get
            Return m_Chapters
        End Get
    End Property

End Class
