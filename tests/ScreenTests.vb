''' <summary>Each screen job driven as a user drives it, behind the licence gate.</summary>
Public Class ScreenTests

    ''' <summary>
    ''' Lists the IDs of the residents still shown, read through the data layer rather than through
    ''' a screen.
    ''' </summary>
    Private Shared Function clientIds() As String()
        Dim dt As New DataTable
        SqlAbstract.Create().getClientList(dt, "")
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ID"))).ToArray()
    End Function

    ''' <summary>Logs in and opens the resident register in add mode.</summary>
    Private Shared Function clientRegisterInAddMode() As FrmClientEntry
        Ui.LoggedIn()
        Dim fm As New FrmClientEntry
        fm.Show()
        ' In add mode the ID box offers the next ID, which is 1 on the fresh database.
        fm.rdoAdd.Checked = True
        Return fm
    End Function

    ''' <summary>Fills the resident register in add mode and presses 登録, answering Yes.</summary>
    Private Shared Function addClient(ByVal fm As FrmClientEntry, ByVal strName As String, ByVal strKana As String, _
                                      ByVal strBirthday As String, ByVal blnSex As Boolean, ByVal strRoom As String) As List(Of String)
        fm.txtName.Text = strName
        fm.txtFurigana.Text = strKana
        fm.txtBirthday.Text = strBirthday
        ' False only unchecks rdoMan; these tests never check rdoWoman in add mode, so no sex is
        ' chosen.
        fm.rdoMan.Checked = blnSex
        fm.txtSickRoomNo.Text = strRoom
        ' Yes answers the confirm box. Every message shown comes back in order, so an error
        ' appears in place of the success message.
        Return Ui.Run(Sub() fm.cmdEntry.PerformClick(), DialogResult.Yes)
    End Function

    ''' <summary>
    ''' Stores one reading for resident 1 through the data layer, with KT 36.5, HR 72 and the other
    ''' four values empty.
    ''' </summary>
    Private Shared Sub addVital(ByVal strDate As String)
        Dim dt As New DataTable
        For Each strCol As String In {"CHK_DATE", "KT", "HR", "BP_MAX", "BP_MIN", "SaO2", "RR"}
            dt.Columns.Add(strCol)
        Next
        dt.Rows.Add(strDate, "36.5", "72", "", "", "", "")
        SqlAbstract.Create().setVitalAdd(dt.Rows(0), "1")
    End Sub

    <Fact>
    Public Sub LoginWithAWrongPasswordShowsTheErrorAndAborts()
        Ui.FreshDatabase()
        Dim fm As New FrmLogin
        fm.Show()
        fm.txtUserName.Text = "admin"
        fm.txtPasswd.Text = "wrong"
        ' The error box is answered OK, and the login form then ends with Abort rather than OK.
        Dim shown As List(Of String) = Ui.Run(Sub() fm.cmdOk.PerformClick(), DialogResult.OK)
        Assert.Equal({Msg.getMsg(eMsg.ERR_DB_OPEN)}, shown)
        Assert.Equal(DialogResult.Abort, fm.DialogResult)
    End Sub

    <Fact>
    Public Sub MainMenuOpensEachScreenAndEndCompactsTheDatabase()
        Ui.LoggedIn()
        Dim fm As New FrmMain
        fm.Show()
        Dim opened As New List(Of String)
        ' Each button must hide the menu while its screen is open and show it again once that
        ' screen closes. onDialog receives the screen, records its type and closes it.
        For Each btn As Button In {fm.btnClientMst, fm.btnUserMst, fm.btnVital}
            Ui.Run(Sub() btn.PerformClick(), DialogResult.OK, _
                   Sub(f)
                       opened.Add(f.GetType().Name)
                       Assert.False(fm.Visible)
                       f.Close()
                   End Sub)
            Assert.True(fm.Visible)
        Next
        Assert.Equal({"FrmClientEntry", "FrmUserEntry", "FrmVital"}, opened)

        ' End disposes the menu and compacts the database, which leaves mideLinOld.mdb behind.
        fm.btnEnd.PerformClick()
        Assert.True(fm.IsDisposed)
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "mideLinOld.mdb")))
    End Sub

    <Fact>
    Public Sub ResidentIsAddedChangedAndDeleted()
        Dim fm As FrmClientEntry = clientRegisterInAddMode()
        Assert.Equal("1", fm.cmbId.Text)
        Dim shown As List(Of String) = addClient(fm, "山田太郎", "ヤマダタロウ", "1940/03/07", True, "101")
        Assert.Equal({Msg.getMsg(eMsg.MSG_FRM_CLIENT_ADD)}, shown)
        Assert.Equal({"1"}, clientIds())
        ' After a successful add, the ID box moves on to the next ID, 2.
        Assert.Equal("2", fm.cmbId.Text)

        fm.rdoChg.Checked = True
        ' In change mode, choosing the first ID loads the stored resident into the fields, age
        ' included.
        fm.cmbId.SelectedIndex = 0
        Assert.Equal("山田太郎", fm.txtName.Text)
        Assert.Equal("1940/03/07", fm.txtBirthday.Text)
        ' Gives the age in whole years, one less while this year's 7 March is still to come. On
        ' 2026-03-06 it gives 2026 - 1940 - 1 = 85; from 2026-03-07 on, it gives 86.
        Dim iAge As Integer = Today.Year - 1940 - If(Today < New Date(Today.Year, 3, 7), 1, 0)
        Assert.Equal(iAge.ToString(), fm.lblAgeData.Text)
        fm.txtSickRoomNo.Text = "202"
        fm.rdoWoman.Checked = True
        Ui.Run(Sub() fm.cmdEntry.PerformClick(), DialogResult.Yes)
        ' After a change is saved, the fields keep the new room and sex rather than being cleared.
        Assert.Equal("202", fm.txtSickRoomNo.Text)
        Assert.True(fm.rdoWoman.Checked)

        ' A reading for resident 1 lets the delete show that the resident's readings go with it.
        addVital("2026/12/01 09:00:00")

        fm.rdoDel.Checked = True
        fm.cmbId.SelectedIndex = 0
        shown = Ui.Run(Sub() fm.cmdEntry.PerformClick(), DialogResult.Yes)
        Assert.Equal({Msg.getMsg(eMsg.MSG_FRM_CLIENT_DEL)}, shown)
        ' With its only resident gone, the ID box is empty, and no readings remain for ID 1.
        Assert.Empty(fm.cmbId.Items)
        Assert.Empty(clientIds())
        Dim dt As New DataTable
        SqlAbstract.Create().getVitalList(dt, "1")
        Assert.Equal(0, dt.Rows.Count)
    End Sub

    <Fact>
    Public Sub ResidentRegisterRefusesBadInputEachWithItsOwnMessage()
        Dim fm As FrmClientEntry = clientRegisterInAddMode()
        ' Each try breaks one field: furigana in hiragana rather than katakana, a birthday not in
        ' yyyy/MM/dd order, and no sex chosen. The same form is reused, and nothing is stored.
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_CLIENT_KANA)}, addClient(fm, "山田太郎", "やまだたろう", "1940/03/07", True, "101"))
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_CLIENT_BATHDAY_SURA)}, addClient(fm, "山田太郎", "ヤマダタロウ", "03/07/1940", True, "101"))
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_CLIENT_SEXSEL)}, addClient(fm, "山田太郎", "ヤマダタロウ", "1940/03/07", False, "101"))
        Assert.Empty(clientIds())
    End Sub

    <Fact>
    Public Sub SameNameAndBirthdayIsRefusedButAnotherBirthdayIsAccepted()
        Dim fm As FrmClientEntry = clientRegisterInAddMode()
        Assert.Equal({Msg.getMsg(eMsg.MSG_FRM_CLIENT_ADD)}, addClient(fm, "山田太郎", "ヤマダタロウ", "1940/03/07", True, "101"))
        ' The same name and birthday are refused even in another room, while changing only the
        ' birthday is accepted.
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_CLIENT_DOUBLE)}, addClient(fm, "山田太郎", "ヤマダタロウ", "1940/03/07", True, "102"))
        Assert.Equal({"1"}, clientIds())
        Assert.Equal({Msg.getMsg(eMsg.MSG_FRM_CLIENT_ADD)}, addClient(fm, "山田太郎", "ヤマダタロウ", "1941/05/01", True, "102"))
        Assert.Equal({"1", "2"}, clientIds())
    End Sub

    <Fact>
    Public Sub StaffUserIsAddedCheckedChangedAndDeletedAndCanLogIn()
        Ui.LoggedIn()
        Dim fm As New FrmUserEntry
        fm.Show()
        fm.rdoAdd.Checked = True
        ' The shipped database has user 1, so add mode offers ID 2.
        Assert.Equal("2", fm.cmbId.Text)
        ' Fills the name, the password and its repeat, ticks full authority, presses 登録 and
        ' answers Yes, returning the messages shown. A user add reports the same message as a
        ' resident add.
        Dim add = Function(strName As String, strPwd As String, strPwd2 As String)
                      fm.txtName.Text = strName
                      fm.txtPasswd.Text = strPwd
                      fm.txtPasswdIdentify.Text = strPwd2
                      fm.rdoAll.Checked = True
                      Return Ui.Run(Sub() fm.cmdEntry.PerformClick(), DialogResult.Yes)
                  End Function
        Assert.Equal({Msg.getMsg(eMsg.MSG_FRM_CLIENT_ADD)}, add("suzuki", "pass2", "pass2"))
        ' A name already taken is refused even when both passwords agree.
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_CLIENT_NAME_DOUBLE)}, add("suzuki", "pass3", "pass3"))
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_USER_PWD_SAME)}, add("tanaka", "pass3", "pass4"))
        ' A password holding a space and ! is refused even when it is typed the same twice.
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_USER_PWD_CHAR)}, add("tanaka", "pa ss!", "pa ss!"))
        ' User 3 is added through the data layer with an empty last argument instead of "1"; when
        ' it is chosen later, rdoAll is left unchecked.
        SqlAbstract.Create().setUserAdd("3", "sato", "pass3", "")

        fm.rdoChg.Checked = True
        fm.cmbId.SelectedIndex = 1
        Assert.Equal("suzuki", fm.txtName.Text)
        ' Change mode shows the stored password as plain text.
        Assert.Equal("pass2", fm.txtPasswd.Text)
        fm.txtPasswd.Text = "newpass"
        fm.txtPasswdIdentify.Text = "newpass"
        Ui.Run(Sub() fm.cmdEntry.PerformClick(), DialogResult.Yes)
        ' Logging in with the new password shows that the change was stored.
        Assert.True(SqlAbstract.Create().openDatabase("suzuki", "newpass", ""))
        Assert.True(fm.rdoAll.Checked)
        fm.cmbId.SelectedIndex = 2
        Assert.False(fm.rdoAll.Checked)

        ' A user without authority is deleted too, although the authority radio is locked.
        fm.rdoDel.Checked = True
        ' Deletes index 2 before index 1, so deleting the first one does not shift the index of
        ' the one still to go.
        For Each iIdx As Integer In {2, 1}
            fm.cmbId.SelectedIndex = iIdx
            Assert.Equal({Msg.getMsg(eMsg.MSG_FRM_CLIENT_DEL)}, Ui.Run(Sub() fm.cmdEntry.PerformClick(), DialogResult.Yes))
        Next
        ' Only admin, with ID 1, is left.
        Assert.Equal({1}, fm.cmbId.Items.Cast(Of Object)().Select(Function(o) CInt(o)))
    End Sub

    ''' <summary>Picks the row of the search grid whose first cell is strId and presses 選択.</summary>
    Private Shared Function pick(ByVal strId As String, ByVal grid As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   Dim fs As FrmSeek = DirectCast(f, FrmSeek)
                   Dim dt As DataTable = DirectCast(fs.dataGrid1.DataSource, DataTable)
                   ' Records the header and then each row joined by |, so the grid can be compared
                   ' as the user sees it.
                   grid.AddRange(dt.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
                   For Each r As DataRow In dt.Rows
                       grid.Add(String.Join("|", r.ItemArray))
                   Next
                   ' Finds the row by the value in its first column, whatever that column is
                   ' named, and makes it current before pressing 選択. The indexing throws when no
                   ' row has that ID.
                   fs.dataGrid1.CurrentRowIndex = dt.Rows.IndexOf(dt.Select("[" & dt.Columns(0).ColumnName & "]='" & strId & "'")(0))
                   fs.cmdSet.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub SearchFillsEachScreenWithTheChosenRow()
        Ui.LoggedIn()
        Ui.AddResidents()
        SqlAbstract.Create().setUserAdd("2", "suzuki", "pass2", "1")

        Dim grid As New List(Of String)
        Dim fc As New FrmClientEntry
        fc.Show()
        fc.rdoChg.Checked = True
        Ui.Run(Sub() fc.cmdSel.PerformClick(), DialogResult.OK, pick("2", grid))
        ' The grid shows sex as 男性 or 女性 where AddResidents passed 1 or 2.
        Assert.Equal({"ID", "氏名", "フリガナ", "生年月日", "性別", "病室No", _
                      "1|山田太郎|ヤマダタロウ|1940/03/07|男性|101", "2|佐藤花子|サトウハナコ|1945/11/20|女性|102", _
                      "3|山田花子|ヤマダハナコ|1945/11/20|女性|102"}, grid)
        Assert.Equal("佐藤花子", fc.txtName.Text)
        Assert.True(fc.rdoWoman.Checked)

        grid.Clear()
        Dim fu As New FrmUserEntry
        fu.Show()
        fu.rdoChg.Checked = True
        Ui.Run(Sub() fu.cmdSel.PerformClick(), DialogResult.OK, pick("2", grid))
        ' The password shows as seven asterisks, though pass2 has five characters, while the
        ' screen itself receives the plain password.
        Assert.Equal("2|suzuki|*******|全権限", grid.Last())
        Assert.Equal("suzuki", fu.txtName.Text)
        Assert.Equal("pass2", fu.txtPasswd.Text)

        Dim fv As New FrmVital
        fv.Show()
        ' The vital screen searches residents too; picking 1 sets its ID and name.
        Ui.Run(Sub() fv.cmdSearch.PerformClick(), DialogResult.OK, pick("1", New List(Of String)))
        Assert.Equal("1", fv.cmbId.Text)
        Assert.Equal("山田太郎", fv.txtName.Text)
    End Sub

    <Fact>
    Public Sub SearchFiltersByIdNameAndRoom()
        Ui.LoggedIn()
        Ui.AddResidents()
        ' A search form opened for the resident screen starts with every resident listed.
        Dim fs As New FrmSeek("FrmClientEntry")
        fs.Show()
        Dim ids = Function() DirectCast(fs.dataGrid1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
        Assert.Equal({"1", "2", "3"}, ids())
        fs.txtName.Text = "山田"
        fs.cmdSearch.PerformClick()
        Assert.Equal({"1", "3"}, ids())
        ' The filters combine: the name and the room together leave only resident 3.
        fs.cmbSickRoomNo.Text = "102"
        fs.cmdSearch.PerformClick()
        Assert.Equal({"3"}, ids())
        fs.txtName.Text = ""
        fs.cmbSickRoomNo.Text = ""
        ' With the name and room emptied, the ID alone picks resident 2.
        fs.cmbId.Text = "2"
        fs.cmdSearch.PerformClick()
        Assert.Equal({"2"}, ids())
    End Sub

    Private Shared Function storedVitals() As String()
        Dim dt As New DataTable
        SqlAbstract.Create().getVitalList(dt, "1")
        ' Joins each stored reading for resident 1 without its first column, the date, so the
        ' values compare without the timestamp.
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Skip(1))).ToArray()
    End Function

    <Fact>
    Public Sub VitalReadingsAreStoredChangedCheckedAndCleared()
        Ui.LoggedIn()
        Ui.AddResidents()
        Dim fv As New FrmVital
        fv.Show()
        ' Choosing the first resident builds six grid rows, one per value a reading stores besides
        ' its date. It gives them a single column headed with the current hour and draws the
        ' chart.
        fv.cmbId.SelectedIndex = 0
        Dim grid As DataTable = DirectCast(fv.dataGrid1.DataSource, DataView).Table
        Assert.Equal(6, grid.Rows.Count)
        Assert.Equal({Date.Now.ToString("MM/dd HH時")}, grid.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.NotNull(fv.pictureBox1.Image)

        ' Row 0 holds KT and row 1 holds HR, as the stored text shows.
        fv.dataGrid1(0, 0) = "36.5"
        fv.dataGrid1(1, 0) = "80"
        Assert.Equal({Msg.getMsg(eMsg.MSG_FRM_VITAL_ADD)}, Ui.Run(Sub() fv.cmdUpdate.PerformClick(), DialogResult.Yes))
        ' The first save keeps the untouched cells empty.
        Assert.Equal({"36.5|80||||"}, storedVitals())
        Assert.Equal("36.5", fv.dataGrid1(0, 0))

        fv.dataGrid1(1, 0) = "90"
        Ui.Run(Sub() fv.cmdUpdate.PerformClick(), DialogResult.Yes)
        ' Saving again updates the same reading, and this time the empty cells are stored as 0.
        Assert.Equal({"36.5|90|0|0|0|0"}, storedVitals())

        fv.dataGrid1(1, 0) = "abc"
        ' The chart is redrawn on a resize before the check has seen the cell.
        fv.Width += 10
        Dim shown As List(Of String) = Ui.Run(Sub() fv.cmdUpdate.PerformClick(), DialogResult.Yes)
        ' The error counts grid rows from 1, so the HR cell in row index 1 is reported as 2行目.
        Assert.EndsWith("2行目に" & Msg.getMsg(eMsg.ERR_FRM_VITAL_DIGIT), shown.Last())
        fv.dataGrid1(1, 0) = "90"
        ' With HR set right again, a temperature of 300 is refused at row 1. Neither failed save
        ' changes what is stored.
        fv.dataGrid1(0, 0) = "300"
        shown = Ui.Run(Sub() fv.cmdUpdate.PerformClick(), DialogResult.Yes)
        Assert.EndsWith("1行目に" & Msg.getMsg(eMsg.ERR_FRM_VITAL_DOUBLE), shown.Last())
        Assert.Equal({"36.5|90|0|0|0|0"}, storedVitals())

        ' Unsaved changes keep the screen open; クリア drops them and the chart.
        shown = Ui.Run(Sub() fv.cmdCancel.PerformClick(), DialogResult.OK)
        Assert.EndsWith(Msg.getMsg(eMsg.ERR_FRM_VITAL_CHG), shown.Single())
        Assert.True(fv.Visible)
        fv.cmdCrear.PerformClick()
        Assert.Null(fv.dataGrid1.DataSource)
        ' The cleared chart is checked by drawing the picture box into a bitmap; the pixel at (5,
        ' 5) must be the gray background.
        Dim bmp As New Bitmap(fv.pictureBox1.Width, fv.pictureBox1.Height)
        fv.pictureBox1.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
        Assert.Equal(Color.Gray.ToArgb(), bmp.GetPixel(5, 5).ToArgb())
        Assert.Equal("", fv.txtName.Text)
        ' With the changes dropped, cancel now closes and disposes the screen.
        fv.cmdCancel.PerformClick()
        Assert.True(fv.IsDisposed)
    End Sub

    <Fact>
    Public Sub DateButtonRenamesTheNewColumnAndRefusesNoHourOrAnEqualName()
        Ui.LoggedIn()
        Ui.AddResidents()
        ' A reading from yesterday at 9 gives the grid an older column beside the new one for the
        ' current hour.
        Dim dtDay As Date = Today.AddDays(-1)
        addVital(dtDay.ToString("yyyy/MM/dd") & " 09:00:00")
        Dim fv As New FrmVital
        fv.Show()
        fv.cmbId.SelectedIndex = 0
        Assert.True(fv.cmdEditColName.Enabled)

        ' The first press, with no hour chosen, gives NOTIME. The current hour on the calendar's
        ' starting date gives EQUAL, as that is the new column's own name. Yesterday at 10 is
        ' accepted.
        Dim shown As List(Of String) = Ui.Run(Sub() fv.cmdEditColName.PerformClick(), DialogResult.OK, _
            Sub(f)
                Dim fd As FrmDateTime = DirectCast(f, FrmDateTime)
                fd.cmdChg.PerformClick()
                fd.cmbTime.SelectedIndex = Date.Now.Hour
                fd.cmdChg.PerformClick()
                fd.MonthCalendar1.SetDate(dtDay)
                fd.cmbTime.SelectedIndex = 10
                fd.cmdChg.PerformClick()
            End Sub)
        Assert.Equal({Msg.getMsg(eMsg.ERR_FRM_DATETIME_NOTIME), Msg.getMsg(eMsg.ERR_FRM_DATETIME_EQUAL)}, shown)
        Dim strNew As String = dtDay.ToString("MM/dd") & " 10時"
        Assert.Equal(strNew, fv.dataGrid1.TableStyles(0).GridColumnStyles(1).HeaderText)
        ' Both the header and the bound column name change, so the cells the user edits belong to
        ' the renamed column, which stays current.
        Assert.Equal(strNew, fv.dataGrid1.TableStyles(0).GridColumnStyles(1).PropertyDescriptor.Name)
        Assert.Equal(1, fv.dataGrid1.CurrentCell.ColumnNumber)

        fv.dataGrid1(0, 1) = "37.1"
        Ui.Run(Sub() fv.cmdUpdate.PerformClick(), DialogResult.Yes)
        ' The renamed column is saved as yesterday at 10 with only KT, and the fresh current-hour
        ' column added after the save holds no reading.
        Assert.Equal({"36.5|72||||", "37.1|||||"}, storedVitals())
        Dim grid As DataTable = DirectCast(fv.dataGrid1.DataSource, DataView).Table
        Assert.Equal({dtDay.ToString("MM/dd") & " 09時", strNew, Date.Now.ToString("MM/dd HH時")}, _
                     grid.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
    End Sub

End Class
