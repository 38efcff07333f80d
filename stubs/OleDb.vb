' Stand-in for the Microsoft Jet 4.0 OLE DB provider (System.Data.OleDb), which cannot be had on
' Linux or Mono. Only the members SqlMdb calls are here. It hands the work on to SQLite through
' Mono.Data.Sqlite, and turns the Jet dialect SqlMdb sends (#date# literals, ISNULL(column),
' FORMAT(column,'YYYY/MM/DD')) into SQLite's. Dates are kept as yyyy-MM-dd HH:mm:ss text.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Only four types exist here, against the many of the real OleDbType, and Date marks a
    ''' parameter whose Date value is sent as text.
    ''' </summary>
    Public Enum OleDbType
        [Integer]
        VarWChar
        [Date]
        [Double]
    End Enum

    Public Class OleDbConnection

        Public Property ConnectionString As String = ""
        Friend Sqlite As SqliteConnection

        ''' <summary>The Data Source part of a Jet connection string.</summary>
        Friend Shared Function dataSource(ByVal strConn As String) As String
            Return Regex.Match(strConn, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
        End Function

        Public Sub Open()
            Dim strPath As String = dataSource(ConnectionString)
            ' Jet does not create a database that is not there.
            If Not File.Exists(strPath) Then
                Throw New FileNotFoundException("Could not find file '" & strPath & "'.", strPath)
            End If
            Sqlite = New SqliteConnection("Data Source=" & strPath & ";Version=3")
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Close()
                Sqlite = Nothing
            End If
        End Sub

    End Class

    Public Class OleDbParameter
        Public Property Value As Object
        Friend OleDbType As OleDbType
    End Class

    Public Class OleDbParameterCollection
        Private m_oList As New List(Of OleDbParameter)

        Public ReadOnly Property Count As Integer
            Get
                Return m_oList.Count
            End Get
        End Property

        Public Sub Clear()
            m_oList.Clear()
        End Sub

        ''' <summary>Values bind by position to the ? marks; the name is not used.</summary>
        Public Function Add(ByVal strName As String, ByVal oType As OleDbType) As OleDbParameter
            Dim oParam As New OleDbParameter With {.OleDbType = oType}
            m_oList.Add(oParam)
            Return oParam
        End Function

        Friend ReadOnly Property Items As List(Of OleDbParameter)
            Get
                Return m_oList
            End Get
        End Property
    End Class

    Public Class OleDbCommand

        Public Property Connection As OleDbConnection
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Friend Shared Function toSqlDate(ByVal dt As Date) As String
            Return dt.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Rewrites the Jet dialect into SQLite's.</summary>
        Friend Shared Function toSqlite(ByVal strSql As String) As String
            ' #date# literals are written from Date.Now in the current culture.
            strSql = Regex.Replace(strSql, "#([^#]*)#", _
                Function(m) "'" & toSqlDate(Date.Parse(m.Groups(1).Value)) & "'")
            strSql = Regex.Replace(strSql, "ISNULL\(\s*(\w+)\s*\)", "($1 IS NULL)", RegexOptions.IgnoreCase)
            Return Regex.Replace(strSql, "FORMAT\(\s*(\w+)\s*,\s*'([^']*)'\s*\)", _
                Function(m) "strftime('" & m.Groups(2).Value.ToUpper().Replace("YYYY", "%Y") _
                    .Replace("MM", "%m").Replace("DD", "%d") & "'," & m.Groups(1).Value & ")", _
                RegexOptions.IgnoreCase)
        End Function

        Private Function createCommand() As SqliteCommand
            ' Unlike OleDbCommand, which throws InvalidOperationException when its connection is
            ' missing or not open, this stub fails there with a NullReferenceException.
            Dim oCmd As SqliteCommand = Connection.Sqlite.CreateCommand()
            oCmd.CommandText = toSqlite(CommandText)
            For Each oParam As OleDbParameter In Parameters.Items
                Dim oValue As Object = oParam.Value
                ' Jet stores a Date parameter as a date; this stub sends it as the same invariant
                ' yyyy-MM-dd HH:mm:ss text as the #date# literals, and passes other values, a
                ' string under Date among them, as they are.
                If OleDbType.Date = oParam.OleDbType AndAlso TypeOf oValue Is Date Then
                    oValue = toSqlDate(CDate(oValue))
                End If
                oCmd.Parameters.Add(New SqliteParameter() With {.Value = oValue})
            Next
            Return oCmd
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(createCommand().ExecuteReader())
        End Function

        ''' <summary>Returns the number of rows affected.</summary>
        Public Function ExecuteNonQuery() As Integer
            Using oCmd As SqliteCommand = createCommand()
                Return oCmd.ExecuteNonQuery()
            End Using
        End Function

    End Class

    Public Class OleDbDataReader

        Private m_oReader As SqliteDataReader

        Friend Sub New(ByVal oReader As SqliteDataReader)
            m_oReader = oReader
        End Sub

        Public Function Read() As Boolean
            Return m_oReader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return m_oReader.GetValue(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                Return m_oReader.GetValue(m_oReader.GetOrdinal(strName))
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return m_oReader.FieldCount
            End Get
        End Property

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return m_oReader.IsDBNull(i)
        End Function

        Public Function GetName(ByVal i As Integer) As String
            Return m_oReader.GetName(i)
        End Function

        Public Sub Close()
            m_oReader.Close()
        End Sub

    End Class

End Namespace
