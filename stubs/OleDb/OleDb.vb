' Stand-in for the Jet OLE DB 4.0 provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which
' this machine lacks. Only the types and members that LordeLor calls. It hands on to
' System.Data.SQLite: the connection string's Data Source is opened as the SQLCipher file at that
' path, keyed with "Jet OLEDB:Database Password", and the Jet SQL that the code sends is turned into
' SQLite SQL here.
Imports System.Data
Imports System.Data.SQLite
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        VarBinary = 204
    End Enum

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Private m_cn As SQLiteConnection
        Private m_cs As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            m_cs = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return m_cs
            End Get
            Set(ByVal value As String)
                m_cs = value
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                If m_cn Is Nothing Then Return ConnectionState.Closed
                Return m_cn.State
            End Get
        End Property

        Friend ReadOnly Property Inner() As SQLiteConnection
            Get
                Return m_cn
            End Get
        End Property

        ''' <summary>
        ''' Opens the file named by Data Source; a file that does not exist is an error, as in Jet.
        ''' </summary>
        Public Sub Open()
            ' The connection string is split on every semicolon, so quoted values are not
            ' understood, unlike the real parser. Calling Open on an open connection replaces the
            ' inner connection without closing it, whereas the real OleDbConnection throws
            ' InvalidOperationException.
            Dim source As String = "", password As String = ""
            For Each part As String In m_cs.Split(";"c)
                Dim i As Integer = part.IndexOf("="c)
                If i > 0 Then
                    Dim key As String = part.Substring(0, i).Trim().ToLowerInvariant()
                    If key = "data source" Then source = part.Substring(i + 1).Trim()
                    If key = "jet oledb:database password" Then password = part.Substring(i + 1)
                End If
            Next
            source = source.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(source) Then
                ' A missing file raises InvalidOperationException here, whereas the real Jet
                ' provider raises OleDbException for this case.
                Throw New InvalidOperationException("Could not find file '" & source & "'.")
            End If
            Dim b As New SQLiteConnectionStringBuilder()
            b.DataSource = source
            If password <> "" Then b.Password = password
            m_cn = New SQLiteConnection(b.ToString())
            m_cn.Open()
        End Sub

        Public Sub Close()
            If m_cn IsNot Nothing Then
                m_cn.Close()
                m_cn.Dispose()
                m_cn = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' The body is empty here. The real ResetState refreshes State from the provider, but in
        ''' this stub State reads the inner connection every time anyway.
        ''' </summary>
        Public Sub ResetState()
        End Sub

        Public Shared Sub ReleaseObjectPool()
            SQLiteConnection.ClearAllPools()
        End Sub

        ''' <summary>
        ''' Tables only: one row a user table, with TABLE_NAME and TABLE_TYPE "TABLE".
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions() As Object) As DataTable
            ' Both arguments are ignored, so a restriction such as a TABLE_TYPE of "TABLE" filters
            ' nothing. The real call applies the restrictions, returns more columns, and also
            ' lists views and system tables.
            Dim dt As New DataTable("Tables")
            dt.Columns.Add("TABLE_NAME", GetType(String))
            dt.Columns.Add("TABLE_TYPE", GetType(String))
            Using cmd As New SQLiteCommand("select name from sqlite_master where type = 'table' and name not like 'sqlite_%' order by name", m_cn)
                Using r As SQLiteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        dt.Rows.Add(r.GetString(0), "TABLE")
                    End While
                End Using
            End Using
            Return dt
        End Function
    End Class

    Public Class OleDbParameter
        Public ParameterName As String
        Public Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, _
                       ByVal isNullable As Boolean, ByVal precision As Byte, ByVal scale As Byte, ByVal srcColumn As String, _
                       ByVal srcVersion As DataRowVersion, ByVal value As Object)
            ' Every argument except name and value is dropped, so a type such as VarBinary, a size
            ' or a direction has no effect here, unlike in the real OleDbParameter.
            Me.New(name, value)
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Shadows Function Add(ByVal p As OleDbParameter) As OleDbParameter
            MyBase.Add(p)
            Return p
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function
    End Class

    Public Class OleDbCommand
        Private m_sql As String
        Private m_cn As OleDbConnection
        Private m_params As New OleDbParameterCollection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            m_sql = sql
            m_cn = connection
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return m_params
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            Using cmd As SQLiteCommand = Build()
                Return New OleDbDataReader(cmd.ExecuteReader())
            End Using
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SQLiteCommand = Build()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Jet binds parameters by position, whatever their names: each marker (? or @name) outside
        ''' quotes takes the next parameter.
        ''' </summary>
        Friend Function Build() As SQLiteCommand
            If m_cn Is Nothing OrElse m_cn.Inner Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim n As Integer = 0
            Dim sql As String = JetSql.Translate(m_sql, Function(marker As String)
                                                              n += 1
                                                              Return "@__p" & n
                                                          End Function)
            Dim cmd As New SQLiteCommand(sql, m_cn.Inner)
            ' Markers beyond Parameters.Count are left unbound and extra parameters are dropped,
            ' whereas Jet fails with "No value given for one or more required parameters" when
            ' values are missing.
            For i As Integer = 1 To Math.Min(n, m_params.Count)
                cmd.Parameters.AddWithValue("@__p" & i, If(m_params(i - 1).Value, DBNull.Value))
            Next
            Return cmd
        End Function
    End Class

    ''' <summary>
    ''' Holds the rows of its query, read at once, so that an open reader keeps no lock on the file
    ''' and the program's other connections can write while it is open, as with Jet.
    ''' </summary>
    Public Class OleDbDataReader
        Implements IDisposable

        Private m_names As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Private m_rows As New List(Of Object())
        Private m_pos As Integer = -1

        Friend Sub New(ByVal r As SQLiteDataReader)
            Using r
                For i As Integer = r.FieldCount - 1 To 0 Step -1
                    m_names(r.GetName(i)) = i
                Next
                While r.Read()
                    Dim values(r.FieldCount - 1) As Object
                    r.GetValues(values)
                    For i As Integer = 0 To values.Length - 1
                        ' Jet's whole numbers (Long, counter) are 32-bit, where SQLite gives Int64.
                        If TypeOf values(i) Is Long AndAlso CLng(values(i)) >= Integer.MinValue AndAlso CLng(values(i)) <= Integer.MaxValue Then values(i) = CInt(values(i))
                    Next
                    m_rows.Add(values)
                End While
            End Using
        End Sub

        Public Function Read() As Boolean
            m_pos += 1
            Return m_pos < m_rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                If Not m_names.ContainsKey(name) Then Throw New IndexOutOfRangeException(name)
                Return m_rows(m_pos)(m_names(name))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                ' Reading a value before the first Read, or after Read has returned False, throws
                ' ArgumentOutOfRangeException from the list, whereas the real reader throws
                ' InvalidOperationException.
                Return m_rows(m_pos)(index)
            End Get
        End Property

        Public ReadOnly Property HasRows() As Boolean
            Get
                Return m_rows.Count > 0
            End Get
        End Property

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private m_cmd As OleDbCommand

        Public Sub New(ByVal cmd As OleDbCommand)
            m_cmd = cmd
        End Sub

        Public Function Fill(ByVal ds As DataSet, ByVal table As String) As Integer
            ' Fill skips the reader's narrowing of whole numbers, so integer columns arrive as
            ' Int64 here rather than the Int32 that Jet gives.
            Using adp As New SQLiteDataAdapter(m_cmd.Build())
                Return adp.Fill(ds, table)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Turns the Jet SQL that the code sends into SQLite SQL. Only what stands outside quotes and
    ''' brackets is changed.
    ''' </summary>
    Friend Module JetSql
        Private ReadOnly TopN As New Regex("^\s*select\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
        Private ReadOnly Types As New Regex("\b(counter|text\s*\(\s*\d+\s*\)|text|memo|yesno|oleobject)(?!\w)", RegexOptions.IgnoreCase)
        Private ReadOnly Markers As New Regex("\?|@\w+|#[^#]*#")

        Function Translate(ByVal sql As String, ByVal marker As Func(Of String, String)) As String
            Dim limit As String = ""
            Dim m As Match = TopN.Match(sql)
            If m.Success Then
                limit = " limit " & m.Groups(1).Value
                sql = "select " & sql.Substring(m.Length)
            End If
            Dim ddl As Boolean = sql.TrimStart().StartsWith("create table", StringComparison.OrdinalIgnoreCase)
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                Dim close As Char = If(c = "'"c, "'"c, If(c = """"c, """"c, If(c = "["c, "]"c, ChrW(0))))
                Dim j As Integer
                If close <> ChrW(0) Then
                    j = sql.IndexOf(close, i + 1)
                    If j < 0 Then j = sql.Length - 1
                    sb.Append(sql, i, j - i + 1)
                Else
                    j = sql.IndexOfAny(New Char() {"'"c, """"c, "["c}, i) - 1
                    If j < 0 Then j = sql.Length - 1
                    Dim part As String = sql.Substring(i, j - i + 1)
                    part = Markers.Replace(part, Function(x As Match) If(x.Value.StartsWith("#"), JetDate(x.Value), marker(x.Value)))
                    If ddl Then part = Types.Replace(part, AddressOf JetType)
                    sb.Append(part)
                End If
                i = j + 1
            End While
            Return sb.ToString().TrimEnd().TrimEnd(";"c) & limit
        End Function

        Private Function JetDate(ByVal literal As String) As String
            ' Date.Parse reads the literal in the current culture, whereas Jet always reads #...#
            ' literals as month/day/year.
            Return "'" & Date.Parse(literal.Trim("#"c)).ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End Function

        Private Function JetType(ByVal m As Match) As String
            Select Case m.Value.ToLowerInvariant()
                Case "counter"
                    Return "integer"
                Case "yesno"
                    Return "integer"
                Case "oleobject"
                    Return "blob"
                Case Else
                    Return "text collate nocase"
            End Select
        End Function
    End Module

End Namespace
