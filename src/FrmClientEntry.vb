''' <summary>
''' A form for adding, changing or deleting person records (ID, sex, name, furigana, birthday,
''' sickroom number) through SqlAbstract. The Add, Change and Delete radio buttons set which fields
''' are editable, refill the ID combo and clear the inputs. cmdEntry runs Entry_Check, asks for
''' confirmation, then performs the chosen database action and refreshes the combo or the fields.
''' Choosing an ID in the combo, or a row in FrmSeek, loads that record through setFrmData. Every
''' change to the birthday text recomputes the age label.
''' </summary>
Public Class FrmClientEntry

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
        'スクリーン中央表示
        StartPosition = FormStartPosition.CenterScreen
        '最大化ボタン表示の切り替え
        MaximizeBox = False
        'リサイズ不可
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        '編集禁止
        Me.cmbId.DropDownStyle = ComboBoxStyle.DropDownList

        ' Input modes are set per field: hiragana for the name, katakana for the furigana, and IME
        ' off for the birthday and room number, which take ASCII-style input.
        Me.txtName.ImeMode = ImeMode.Hiragana
        Me.txtFurigana.ImeMode = ImeMode.Katakana
        Me.txtBirthday.ImeMode = ImeMode.Off
        Me.txtSickRoomNo.ImeMode = ImeMode.Off
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles cmdEnd.Click

        '戻る
        Me.Close()

    End Sub

    Private Sub cmdCrear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                            Handles cmdCrear.Click
        ' Because the constructor makes cmbId a DropDownList, controlClear never blanks the ID
        ' here; only the detail fields are reset.
        controlClear()
    End Sub

	Private Sub cmdEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEntry.Click
		Dim OKCancel As MsgBoxResult
        'チェック
        If Entry_Check() = False Then
            Exit Sub
        End If

        '確認
        If rdoAdd.Checked = True Or rdoChg.Checked = True Then
			' Add and Change share one confirmation message; Delete has its own.
			OKCancel = MsgBox(Msg.getMsg(eMsg.MSG_FRM_CLIENT_ADD), vbYesNo, Msg.getMsg(eMsg.MSG_TAITOL_CONF))
        Else
			OKCancel = MsgBox(Msg.getMsg(eMsg.MSG_FRM_CLIENT_DEL), vbYesNo, Msg.getMsg(eMsg.MSG_TAITOL_CONF))
        End If
        '
        If OKCancel <> vbYes Then
            Exit Sub
        End If

        '実行
        Dim sql As SqlAbstract = SqlAbstract.Create

        ' Sex stays "" in Delete mode, where it is not sent; otherwise it is "1" for man or "2"
        ' for woman. Entry_Check has already required one of the two to be checked.
        Dim Sex As String = ""

        If rdoAdd.Checked = True Or rdoChg.Checked = True Then
            If rdoMan.Checked = True Then
                Sex = "1"
            Else
                Sex = "2"
            End If
        End If

        If rdoAdd.Checked = True Then           'INSERT
            If sql.setClientAdd(cmbId.Text, _
                               Sex, _
                               txtName.Text, _
                               txtFurigana.Text, _
                               txtBirthday.Text, _
                               txtSickRoomNo.Text) = False Then
                MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_ADD), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                Exit Sub
            End If
            'IDリスト
            cmbId.Items.Clear()
            ' After an insert, the combo is rebuilt from the stored IDs plus one new ID one past
            ' the maximum (for example, max 41 appends 42). Selecting that item fires
            ' SelectedIndexChanged, so getClient runs for an ID with no row yet, leaving the
            ' fields as they are until controlClear empties them.
            UtilShared.getClientIdList(cmbId)
            cmbId.Items.Add(UtilShared.getMaxClientId() + 1)
            cmbId.SelectedIndex = cmbId.Items.Count - 1

            controlClear()
        End If
        '
        If rdoChg.Checked = True Then           'UPDATE
            ' After a successful update, getClient reloads the stored row so the form shows what
            ' the database now holds.
            If sql.setClientChg(cmbId.Text, _
                               Sex, _
                               txtName.Text, _
                               txtFurigana.Text, _
                               txtBirthday.Text, _
                               txtSickRoomNo.Text) = False Then
                MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_CHG), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                Exit Sub
            End If
            'Controlに表示
            getClient()
        End If
        '
        If rdoDel.Checked = True Then           'DELETE
            ' The record is deleted first. Its vital rows are then looked up by the same ID and
            ' deleted only when at least one exists. Any failed step shows the same delete error
            ' and stops.
            If sql.setClientDel(cmbId.Text) = False Then
                MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_DEL), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                Exit Sub
            End If
            Dim dt As New DataTable
            '実績データの存在を確認する
            If sql.getVitalList(dt, cmbId.Text) = False Then
                MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_DEL), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                Exit Sub
            End If
            '実績済みの場合
            If 0 < dt.Rows.Count Then
                If sql.setVitalDel(cmbId.Text) = False Then
                    MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_DEL), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                    Exit Sub
                End If
            End If
            'IDリスト
            cmbId.Items.Clear()
            ' The combo is refilled with the IDs that remain after the delete.
            UtilShared.getClientIdList(cmbId)
            '
            controlClear()
        End If

    End Sub

    '-----------------------------------------------------------------------------
    ' 機能  : 日付チェック
    ' 引数  : ｙｙｙｙ／ｍｍ／ｄｄ
    ' 戻り値: True：正常、False 警告
    '-----------------------------------------------------------------------------
    Private Function day_check(ByVal day As String) As Boolean
        ' DateTime.Parse uses the current culture, so any text it accepts passes the first test.
        ' Text it rejects shows the birthday error.
        Dim d As Date

        Try
            d = DateTime.Parse(day)
        Catch ex_r As Exception
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_BATHDAY), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End Try

        ' The second test requires a slash as the fifth character, i.e. a four-digit year first.
        ' "1950/04/01" passes, while "1950-04-01" parses but is rejected with the slash message.
        ' OrElse keeps Chars(4) from being read on strings shorter than five characters.
        If day.Length < 5 OrElse "/" <> day.Chars(4) Then
            '正常な日付だけど、和暦でのチェックのため
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_BATHDAY_SURA), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order, shows the message for the first one that fails and returns
    ''' False. Delete mode is validated too, but its fields are disabled, so it passes only when a
    ''' record has been loaded into them.
    ''' </summary>
    Private Function Entry_Check() As Boolean
        '必須
        If rdoAdd.Checked = False And rdoChg.Checked = False And rdoDel.Checked = False Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_DATASEL), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        '必須
        If cmbId.Text.Trim.Length < 1 Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_ID_NO), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        '数値
        If UtilShared.chkDigit(cmbId.Text.Trim) = False Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_ID), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        '必須
        If rdoMan.Checked = False And rdoWoman.Checked = False Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_SEXSEL), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        '必須
        If txtName.Text.Trim.Length < 1 Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_NAME), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        '必須
        If txtFurigana.Text.Trim.Length < 1 Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_FURI), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        'カナ
        If UtilShared.chkKatakana(txtFurigana.Text.Trim) = False Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_KANA), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        'yyyy/mm/dd
        If day_check(txtBirthday.Text.Trim) = False Then
            Return False
        End If

        '英数小文字大文字
        If UtilShared.chkAlphaDigit(txtSickRoomNo.Text.Trim) = False Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_SICK_ROOM_NO), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If

        ' Duplicate guard for Add: it searches by trimmed name and birthday. find becomes True
        ' only when the query succeeds and returns no rows, so both a failed query and an existing
        ' match block the insert with the duplicate message.
        If rdoAdd.Checked = True Then           'INSERT
            Dim find As Boolean
            Dim sqlCom As SqlAbstract
            sqlCom = SqlAbstract.Create()
            Dim dtCom As New DataTable()
            find = False
            If sqlCom.getClientList(dtCom, "", txtName.Text.Trim, txtBirthday.Text.Trim, "") = True Then
                If dtCom.Rows.Count <= 0 Then
                    find = True
                End If
            End If

            If find = False Then
                MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_DOUBLE), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
                Return False
            End If
        End If
        '

        Return True

    End Function

    ''' <summary>
    ''' In Add mode, Up and Down are swallowed so the generated ID cannot be changed from the
    ''' keyboard.
    ''' </summary>
    Private Sub cmbId_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbId.KeyDown
        '新規時
        If rdoAdd.Checked = True Then
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when a button is unchecked, so the handler of the mode being left
    ''' runs as well as that of the mode being entered.
    ''' </summary>
    Private Sub rdoAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoAdd.CheckedChanged
        txtName.Enabled = True
        txtFurigana.Enabled = True
        txtBirthday.Enabled = True
        rdoMan.Enabled = True
        rdoWoman.Enabled = True
        txtSickRoomNo.Enabled = True
        ' In Add mode the combo is locked and holds only max ID + 1. Setting SelectedIndex fires
        ' getClient before controlClear empties the fields.
        cmbId.Enabled = False
        cmbId.Items.Clear()

        cmbId.Items.Add(UtilShared.getMaxClientId() + 1)
        cmbId.SelectedIndex = cmbId.Items.Count - 1
        controlClear()

        cmdSel.Enabled = False
        cmdCrear.Enabled = True

    End Sub

    ''' <summary>
    ''' Delete mode locks every detail field; their values come only from a combo selection or from
    ''' FrmSeek.
    ''' </summary>
    Private Sub rdoDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDel.CheckedChanged
        txtName.Enabled = False
        txtFurigana.Enabled = False
        txtBirthday.Enabled = False
        rdoMan.Enabled = False
        rdoWoman.Enabled = False
        txtSickRoomNo.Enabled = False
        cmbId.Enabled = True
        cmbId.Items.Clear()

        UtilShared.getClientIdList(cmbId)
        controlClear()

        cmdSel.Enabled = True
        cmdCrear.Enabled = False

    End Sub

    ''' <summary>
    ''' Change mode unlocks the fields and lists the existing IDs so a record can be picked and
    ''' edited.
    ''' </summary>
    Private Sub rdoChg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoChg.CheckedChanged
        txtName.Enabled = True
        txtFurigana.Enabled = True
        txtBirthday.Enabled = True
        rdoMan.Enabled = True
        rdoWoman.Enabled = True
        txtSickRoomNo.Enabled = True
        cmbId.Enabled = True
        cmbId.Items.Clear()

        UtilShared.getClientIdList(cmbId)
        controlClear()

        cmdSel.Enabled = True
        cmdCrear.Enabled = True

    End Sub

    Private Sub cmbId_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                          Handles cmbId.SelectedIndexChanged
        getClient()
    End Sub

	Private Function getClient() As Boolean

		Dim result As Boolean

		Try
			Dim sql As SqlAbstract = SqlAbstract.Create
			Dim dt As New DataTable
			' Only the first row returned for the trimmed ID is shown; an empty result leaves the
			' fields unchanged.
			sql.getClientList(dt, _
							  cmbId.Text.Trim())
			If 0 < dt.Rows.Count Then
				setFrmData(dt.Rows(0))
			End If

		Catch ex As Exception
			' A StackFrame with file info captures this location's file name and line number for
			' the log text.
			Dim trace As New Diagnostics.StackTrace(New Diagnostics.StackFrame(True))
			Dim errorInfo As String = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString

			VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
							"ユーザーデータ取得に失敗しました" + errorInfo, _
							EventLogEntryType.Error)
			VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
							ex.ToString(), _
							EventLogEntryType.Error)
			' After a failed lookup the inputs are emptied so stale data from the previous record
			' is not left on screen.
			controlClear()
		End Try

		Return result

	End Function

    ''' <summary>
    ''' Columns are read by name into the controls. Setting txtBirthday fires the age recalculation.
    ''' A SEX value other than "1" or "2" leaves both radio buttons as they were.
    ''' </summary>
    Private Sub setFrmData(ByVal row As DataRow)
        cmbId.Text = row("ID")
        txtName.Text = row("NAME")
        txtFurigana.Text = row("FURIGANA")
        txtBirthday.Text = row("BIRTHDAY")
        If "1" = row("SEX") Then
            rdoMan.Checked = True
        ElseIf "2" = row("SEX") Then
            rdoWoman.Checked = True
        End If
        txtSickRoomNo.Text = row("SICKROOM_NO")
    End Sub

    Private Sub controlClear()
		Dim selectedIndex As Integer

		selectedIndex = cmbId.SelectedIndex
		If cmbId.Enabled = True Then
			If ComboBoxStyle.DropDownList <> cmbId.DropDownStyle Then
				cmbId.SelectedIndex = -1
				cmbId.Text = ""
			End If
		End If
        txtName.Text = ""
        txtFurigana.Text = ""
        txtBirthday.Text = ""
        ' Both sex buttons are unchecked. TabStop on rdoMan is restored so Tab can still reach the
        ' group when neither is checked.
        If rdoMan.Checked = True Then
            rdoMan.Checked = False
        End If
        If rdoWoman.Checked = True Then
            rdoWoman.Checked = False
        End If
        If rdoMan.TabStop = False Then
            rdoMan.TabStop = True
        End If
        lblAgeData.Text = ""
        txtSickRoomNo.Text = ""
    End Sub

	''' <summary>
	''' Runs on every keystroke. Text that does not parse, such as a partly typed date, lands in the
	''' Catch and blanks the age.
	''' </summary>
	Private Sub txtBirthday_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBirthday.TextChanged
		Try
			Dim prevDay As String = txtBirthday.Text.Trim
			Dim prevDt As DateTime = DateTime.Parse(prevDay)
			Dim todayDt As DateTime = Today
			Dim prevDayVal As Integer
			Dim todayDayVal As Integer
			Dim age As Integer

			' Each date is packed as yyyymmdd. Integer division of the difference by 10000 gives
			' completed years: a difference of 499930 yields 49, while 500000 yields 50, so the
			' age increases on the birthday itself.
			prevDayVal = prevDt.Year() * 10000 + prevDt.Month * 100 + prevDt.Day
			todayDayVal = todayDt.Year() * 10000 + todayDt.Month * 100 + todayDt.Day

			age = (todayDayVal - prevDayVal) \ 10000

			lblAgeData.Text = age.ToString

		Catch ex As Exception
			lblAgeData.Text = ""
			Return
		End Try
	End Sub

    Private Sub cmdSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel.Click

        '処理選択
        If rdoAdd.Checked = False And rdoChg.Checked = False And rdoDel.Checked = False Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_SEL), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Exit Sub
        End If

        '検索
        Me.Hide()
        Dim FrmSeek As New FrmSeek(Me.Name)
        If FrmSeek.ShowDialog() = DialogResult.OK Then

            setFrmData(FrmSeek.rowSel)

        End If
        ' FrmSeek is disposed explicitly because a form shown with ShowDialog is not disposed when
        ' it closes.
        FrmSeek.Dispose()
        Me.Show()

    End Sub

End Class
