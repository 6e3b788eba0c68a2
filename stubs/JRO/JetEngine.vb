' Stands in for JRO.JetEngine (Jet and Replication Objects, COM), which AddressBook creates with
' New. The data files are SQLite files here, so compacting is copying the file that the source
' connection string's Data Source names to the one the destination's names.
Imports System.Data.Common
Imports System.IO

Namespace JRO

    Public Class JetEngine

        ''' <summary>Like Jet, fails when the destination file already exists.</summary>
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            File.Copy(DataSource(SourceConnection), DataSource(Destconnection), False)
        End Sub

        Private Shared Function DataSource(ByVal connection As String) As String
            Dim b As New DbConnectionStringBuilder
            b.ConnectionString = connection
            If Not b.ContainsKey("Data Source") Then Throw New ArgumentException("The connection string names no Data Source: " & connection)
            Return b("Data Source").ToString()
        End Function

    End Class

End Namespace
