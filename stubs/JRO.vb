' Stand-in for JRO.JetEngine (Jet and Replication Objects, a Windows COM library), which compacts a
' Jet database. It hands the work on to SQLite's VACUUM INTO through Mono.Data.Sqlite.
Imports System.IO
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.JRO

    Public Class JetEngine

        ''' <summary>
        ''' Writes a compacted copy of the source database to the destination; both are Jet
        ''' connection strings. Fails when the destination already exists, as JRO does.
        ''' </summary>
        Public Sub CompactDatabase(ByVal strSource As String, ByVal strDestination As String)
            Dim strDst As String = OleDbConnection.dataSource(strDestination)
            If File.Exists(strDst) Then
                Throw New IOException("Database '" & strDst & "' already exists.")
            End If
            Dim oSrc As New OleDbConnection With {.ConnectionString = strSource}
            oSrc.Open()
            Try
                Using oCmd As SqliteCommand = oSrc.Sqlite.CreateCommand()
                    oCmd.CommandText = "VACUUM INTO ?"
                    oCmd.Parameters.Add(New SqliteParameter() With {.Value = strDst})
                    oCmd.ExecuteNonQuery()
                End Using
            Finally
                oSrc.Close()
            End Try
        End Sub

    End Class

End Namespace
