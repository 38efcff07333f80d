Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The rules the data jobs rest on, through SqlAbstract.Create as the screens call it.</summary>
Public Class DataTests

    ''' <summary>
    ''' A fresh SqlAbstract is asked for at each step, yet the tests expect a login made through one
    ''' call to serve the queries of the next, as the admin login followed by getMaxUserId shows.
    ''' </summary>
    Private Shared Function sql() As SqlAbstract
        Return SqlAbstract.Create()
    End Function

    ''' <summary>
    ''' Runs the resident search with the four filters and returns the IDs as text in the order
    ''' listed, so an array compare checks the order too. An empty filter leaves that filter out,
    ''' since four empty filters list every resident still shown.
    ''' </summary>
    Private Shared Function clients(ByVal strId As String, ByVal strName As String, ByVal strBirthday As String, ByVal strRoom As String) As String()
        Dim dt As New DataTable
        Assert.True(sql.getClientList(dt, strId, strName, strBirthday, strRoom))
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ID"))).ToArray()
    End Function

    <Fact>
    Public Sub LoginByNameWithTheRightPasswordOnly()
        ' The shipped database has one user, admin with password admin, whose ID is 1.
        Ui.FreshDatabase()
        Assert.False(sql.openDatabase("admin", "wrong", ""))
        ' The failed login leaves the connection closed.
        Assert.ThrowsAny(Of Exception)(Function() sql.getMaxUserId())
        ' The right password under an unknown name fails too, so a password only counts with its
        ' own name.
        Assert.False(sql.openDatabase("nobody", "admin", ""))
        Assert.True(sql.openDatabase("admin", "admin", ""))
        Assert.Equal(1, sql.getMaxUserId())
    End Sub

    <Fact>
    Public Sub ResidentListFiltersAndHidesTheDeleted()
        ' LoggedIn starts from a fresh database, so there are no residents yet and the highest
        ' resident ID is 0.
        Ui.LoggedIn()
        Assert.Equal(0, sql.getMaxClientId())
        Ui.AddResidents()

        Dim dt As New DataTable
        Assert.True(sql.getClientList(dt, "1"))
        ' The birthday comes back as yyyy/MM/dd text, as AddResidents gave it.
        Assert.Equal("1940/03/07", dt.Rows(0)("BIRTHDAY"))
        ' The name filter matches part of a name: 山田 finds 山田太郎 and 山田花子 but not 佐藤花子.
        Assert.Equal({"1", "3"}, clients("", "山田", "", ""))
        Assert.Equal({"2", "3"}, clients("", "", "1945/11/20", ""))
        Assert.Equal({"2", "3"}, clients("", "", "", "102"))
        Assert.Equal({"3"}, clients("3", "", "", ""))

        ' Once resident 2 is deleted, it drops out of both the search list and the ID combo.
        Assert.True(sql.setClientDel("2"))
        Assert.Equal({"1", "3"}, clients("", "", "", ""))
        Dim cmb As New ComboBox
        sql.getClientIdList(cmb)
        Assert.Equal({1, 3}, cmb.Items.Cast(Of Object)().Select(Function(o) CInt(o)))
        Assert.Equal(3, sql.getMaxClientId())
    End Sub

    <Fact>
    Public Sub UserPasswordIsStoredEncryptedAndListedPlainAndDeletedUsersAreHiddenAndCannotLogIn()
        Ui.LoggedIn()
        Assert.True(sql.setUserAdd("2", "suzuki", "pass2", "1"))
        Using oConn As New SqliteConnection("Data Source=" & Path.Combine(Application.StartupPath, "mideLin.mdb"))
            oConn.Open()
            Dim oCmd As SqliteCommand = oConn.CreateCommand()
            oCmd.CommandText = "SELECT PASSWD FROM USER_MST WHERE ID=2"
            Assert.Equal(UtilShared.EncryptString("pass2"), oCmd.ExecuteScalar())
        End Using
        Dim dt As New DataTable
        Assert.True(sql.getUserList(dt, "2", ""))
        Assert.Equal("pass2", dt.Rows(0)("PASSWD"))

        ' A deleted user is not found by name and can no longer log in.
        Assert.True(sql.setUserDel("2"))
        dt = New DataTable
        Assert.True(sql.getUserList(dt, "", "suzuki"))
        Assert.Equal(0, dt.Rows.Count)
        Assert.False(sql.openDatabase("suzuki", "pass2", ""))
    End Sub

    ''' <summary>
    ''' Builds one reading with the seven columns the vital calls read; the four columns not under
    ''' test are empty text.
    ''' </summary>
    Private Shared Function vitalRow(ByVal strDate As String, ByVal strKt As String, ByVal strHr As String) As DataRow
        Dim dt As New DataTable
        For Each strCol As String In {"CHK_DATE", "KT", "HR", "BP_MAX", "BP_MIN", "SaO2", "RR"}
            dt.Columns.Add(strCol, GetType(String))
        Next
        Dim row As DataRow = dt.NewRow()
        For Each strCol As String In {"BP_MAX", "BP_MIN", "SaO2", "RR"}
            row(strCol) = ""
        Next
        row("CHK_DATE") = strDate
        row("KT") = strKt
        row("HR") = strHr
        Return row
    End Function

    <Fact>
    Public Sub VitalRowsAreAddedUpdatedOneByOneAndHidden()
        Ui.LoggedIn()
        Assert.True(sql.setVitalAdd(vitalRow("2026/12/01 09:00:00", "36.5", ""), "1"))
        Assert.True(sql.setVitalAdd(vitalRow("2026/12/02 09:00:00", "37.2", "80"), "1"))

        Dim dt As New DataTable
        Assert.True(sql.getVitalList(dt, "1"))
        Assert.Equal(2, dt.Rows.Count)
        ' The date comes back with the hour unpadded, 9:00:00 rather than 09:00:00, so the test
        ' compares the text as listed rather than as sent.
        Assert.Equal("2026/12/01 9:00:00", dt.Rows(0)("CHK_DATE"))
        Assert.Equal("36.5", dt.Rows(0)("KT"))
        Assert.Equal("", dt.Rows(0)("HR"))

        ' The date read back finds its own row again, and only that one.
        Dim row As DataRow = vitalRow(dt.Rows(1)("CHK_DATE"), "38", "")
        Assert.True(sql.setVitalList(row, "1"))
        ' A date that matches no stored reading changes nothing, and setVitalList gives False.
        Assert.False(sql.setVitalList(vitalRow("2026/12/03 09:00:00", "38", ""), "1"))
        dt = New DataTable
        sql.getVitalList(dt, "1")
        Assert.Equal({"36.5", "38"}, dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("KT"))))
        ' The update stores the empty HR as "0", whereas the add kept the first reading's HR
        ' empty.
        Assert.Equal("0", dt.Rows(1)("HR"))

        ' Deleting clears every reading of resident 1; resident 2 has no readings, and deleting
        ' them gives False.
        Assert.True(sql.setVitalDel("1"))
        dt = New DataTable
        sql.getVitalList(dt, "1")
        Assert.Equal(0, dt.Rows.Count)
        Assert.False(sql.setVitalDel("2"))
    End Sub

    <Fact>
    Public Sub OptimizeCompactsAndCanRunAgain()
        Ui.LoggedIn()
        Ui.AddResidents()
        ' The loop runs twice, so the second compaction must succeed although the first left
        ' mideLinOld.mdb behind. Each time optimize runs with the database closed, and the next
        ' login reopens it.
        For i As Integer = 1 To 2
            sql.closeDatabase()
            Assert.True(sql.optimize())
            Dim strDir As String = Application.StartupPath
            Assert.True(File.Exists(Path.Combine(strDir, "mideLinOld.mdb")))
            Assert.False(File.Exists(Path.Combine(strDir, "mideLinNewDb.mdb")))
            Assert.True(sql.openDatabase("admin", "admin", ""))
            ' The three residents survive each compaction.
            Assert.Equal(3, sql.getMaxClientId())
        Next
    End Sub

End Class
