' Runs SQL against a password-protected Jet database file named data.rdb. The constructor loads
' settings, picks the folder and opens one long-lived connection for GetReader. Execute opens and
' disposes its own connection for each statement. Failures are shown in an ErrorForm dialog rather
' than thrown.
Imports System.Data.OleDb

Public Class SysRDB
    Private cn As New OleDbConnection
    Private m_settings As New AppSettings
    Private m_path As String = ""

    Public Sub New()
        m_settings.LoadSettings()
        ' When convergence is enabled, the database lives in the configured folder; otherwise it
        ' sits beside the running assembly.
        If m_settings.EnableConvergence = True Then
            'have to find converge path
            m_path = m_settings.ConvergeFolder
        Else
            m_path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        End If

        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_path & "\data.rdb;" & _
        "Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"

        cn.Open()
    End Sub

    Public Sub CloseConnection()
        cn.ResetState()
        If cn.State <> ConnectionState.Closed Then
            cn.Close()
        End If
        ' Lets OLE DB clear its pooled provider objects once the last one is released.
        OleDb.OleDbConnection.ReleaseObjectPool()
    End Sub

    Public Sub Compact()

    End Sub

    Public Sub Reopen()
        CloseConnection()
        cn.Open()
    End Sub

    Public Function GetReader(ByVal sql As String) As OleDbDataReader
        Return GetReader(sql, cn)
    End Function

    Public Function GetReader(ByVal sql As String, ByVal conn As OleDbConnection) As OleDbDataReader
        Try
            Dim cmd As New OleDbCommand(sql, conn)
            ' The reader holds the shared connection until the caller closes it. On error, the
            ' caller gets Nothing and must check for it.
            Return cmd.ExecuteReader
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, sql)
            ef.ShowDialog()
            Return Nothing
        End Try
    End Function

    Public Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        If sql = "" Then Exit Sub
        Try
            Using cn2 As New OleDbConnection
                cn2.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_path & "\data.rdb;" & _
             "Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
                cn2.Open()

                Dim cmd As New OleDbCommand(sql, cn2)
                For Each v As Object In values
                    ' Jet parameters are positional, so the values bind to the ? marks in the
                    ' order they are passed.
                    cmd.Parameters.AddWithValue("?", v)
                Next
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            Dim ef As New ErrorForm(ex, sql)
            ef.ShowDialog()
        End Try

    End Sub
End Class
