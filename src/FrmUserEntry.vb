Partial Public Class FrmUserEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Placeholder text of seven asterisks; it is kept as a field so it can be changed in one
    ''' place.
    ''' </summary>
    Private STR_VISUAL_PASSWD As String = "*******"

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Runs InitializeComponent before touching any control, because txtPasswd, cmbId and the other
    ''' controls exist only after that call; the form then opens centred, at a fixed size, with no
    ''' maximize box.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '起動位置を設定
        StartPosition = FormStartPosition.CenterScreen

        'ウィンドウの大きさを変えられない用に設定
        MaximizeBox = False
        FormBorderStyle = FormBorderStyle.FixedToolWindow

        'パスワードは伏せておく
        txtPasswd.PasswordChar = "*"c
        txtPasswdIdentify.PasswordChar = "*"c
        ' A DropDownList combo accepts no typed text, so the ID can only come from its item list:
        ' the next free ID in add mode, or the IDs loaded by UtilShared.getUserIdList in change
        ' and delete modes.
        cmbId.DropDownStyle = ComboBoxStyle.DropDownList

        ' IME 制御
        txtName.ImeMode = ImeMode.Hiragana
        ' IME is turned off for both password boxes so that typed characters reach them directly;
        ' the name box starts in Hiragana input.
        txtPasswd.ImeMode = ImeMode.Off
        txtPasswdIdentify.ImeMode = ImeMode.Off

    End Sub

#End Region

#Region "イベント処理"

    ''' <summary>
    ''' 終了
    ''' </summary>
    ''' <param name="sender">制御オブジェクト</param>
    ''' <param name="e">イベント</param>
    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        'メニューへ
        Me.Close()
    End Sub

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <param name="sender">制御オブジェクト</param>
    ''' <param name="e">イベント</param>
    Private Sub cmdCrear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrear.Click
        ' Clears the name, both password boxes and the authority option, but not the mode radio
        ' buttons.
        Call controlClear()
    End Sub

    ''' <summary>
    ''' 検索
    ''' </summary>
    ''' <param name="sender">制御オブジェクト</param>
    ''' <param name="e">イベント</param>
    Private Sub cmdSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSel.Click
        'データ処理選択が選択されていない場合
        If rdoAdd.Checked = False And rdoChg.Checked = False And rdoDel.Checked = False Then
            ' The search dialog must not open until an operation is chosen, because the combo's
            ' contents and which fields are enabled depend on that choice.
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_SEL), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Exit Sub
        End If

        ' This form stays hidden while the modal FrmSeek dialog is open and is shown again however
        ' the dialog closes. FrmSeek receives this form's Name.
        Call Me.Hide()

        Dim frmUserSeek As FrmSeek = New FrmSeek(Me.Name)
        If frmUserSeek.ShowDialog() = DialogResult.OK Then
            ' Only an OK result loads data, using the row exposed as rowSel through FrmSeek;
            ' Cancel leaves the fields unchanged.
            Call setFrmData(FrmSeek.rowSel)
        End If
        frmUserSeek.Dispose()
        Call Me.Show()

    End Sub

    ''' <summary>
    ''' フォームデータセット
    ''' </summary>
    ''' <param name="row">取得データ行</param>
    Private Sub setFrmData(ByVal row As DataRow)
        '取得データ設定
        cmbId.Text = row.Item("ID")
        ' Fields are read by column name, so the DataRow must contain ID, NAME, PASSWD and
        ' AUTHORITY.
        txtName.Text = row.Item("NAME")

        txtPasswd.Text = row.Item("PASSWD")
        ' The stored password is put into both boxes, so Entry_Check's "both filled and equal"
        ' test passes unless the user edits one of them.
        txtPasswdIdentify.Text = row.Item("PASSWD")

        ' Only an AUTHORITY value of "1" checks rdoAll; any other value clears it.
        If "1" = row.Item("AUTHORITY") Then
            rdoAll.Checked = True
        Else
            rdoAll.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' 全項目クリア
    ''' </summary>
    Private Sub controlClear()
        Dim iSelIdx As Integer = cmbId.SelectedIndex

        '新規登録の場合はコンボボックス初期化しない
        If cmbId.Enabled AndAlso _
            ComboBoxStyle.DropDownList <> cmbId.DropDownStyle Then
            ' Index -1 and empty text together leave the combo with no selection.
            cmbId.SelectedIndex = -1
            cmbId.Text = ""
        End If


        txtName.Text = ""

        txtPasswd.Text = ""
        txtPasswdIdentify.Text = ""

        rdoAll.Checked = False

    End Sub

    ''' <summary>新規登録時処理</summary>
    ''' <param name="sender">制御オブジェクト</param>
    ''' <param name="e">イベント</param>
    ''' <remarks>新規登録時初期化</remarks>
    Private Sub rdoAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoAdd.CheckedChanged
        '新規登録の場合登録可能として初期化
        txtName.Enabled = True
        txtPasswd.Enabled = True
        txtPasswdIdentify.Enabled = True
        rdoAll.Enabled = True
        ' The combo is disabled in add mode, so the user cannot change the generated ID.
        cmbId.Enabled = False


        '新規登録の場合
        '最大ID取得して表示
        cmbId.Items.Clear()
        ' The new ID is one more than the current maximum; for example, a maximum of 12 gives 13.
        ' It becomes the combo's only item.
        cmbId.Items.Add(UtilShared.getMaxUserId() + 1)
        ' Selecting the item raises SelectedIndexChanged, which runs getUser for the new ID. The
        ' controlClear call that follows empties whatever that lookup put into the fields.
        cmbId.SelectedIndex = cmbId.Items.Count - 1

        ' Search is disabled in add mode because the record does not exist yet.
        Call controlClear()
        cmdSel.Enabled = False
        cmdCrear.Enabled = True

    End Sub
    ''' <summary>修正時処理</summary>
    ''' <param name="sender">制御オブジェクト</param>
    ''' <param name="e">イベント</param>
    ''' <remarks>修正時初期化</remarks>
    Private Sub rdoChg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoChg.CheckedChanged
        '修正の場合登録可能として初期化
        txtName.Enabled = True
        txtPasswd.Enabled = True
        txtPasswdIdentify.Enabled = True
        rdoAll.Enabled = True
        cmbId.Enabled = True

        cmbId.Items.Clear()
        ' Change mode fills the combo with existing IDs, and picking one loads that user through
        ' cmbId_SelectedIndexChanged.
        UtilShared.getUserIdList(cmbId)
        Call controlClear()
        cmdSel.Enabled = True
        cmdCrear.Enabled = True
    End Sub
    Private Sub rdoDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDel.CheckedChanged
        '削除の場合は基本項目以外ロック
        txtName.Enabled = False
        ' In delete mode only the ID can be edited; name, passwords and authority are locked, and
        ' Entry_Check skips their tests.
        txtPasswd.Enabled = False
        txtPasswdIdentify.Enabled = False
        rdoAll.Enabled = False
        cmbId.Enabled = True

        cmbId.Items.Clear()
        UtilShared.getUserIdList(cmbId)
        Call controlClear()
        cmdSel.Enabled = True
        ' Clear is disabled in delete mode, since the locked fields have nothing the user could
        ' clear.
        cmdCrear.Enabled = False
    End Sub


    ''' <summary>
    ''' 登録押下
    ''' </summary>
    ''' <param name="sender">制御オブジェクト</param>
    ''' <param name="e">イベント</param>
    Private Sub cmdEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEntry.Click
        '事前チェック
        If Entry_Check() = False Then
            ' All validation, including the check that the name is not already taken, runs before
            ' the confirmation prompt, so the user is only asked once the input is acceptable.
            Exit Sub
        End If

        If rdoAdd.Checked = True Or rdoChg.Checked = True Then
            '新規追加or修正の場合
            If Microsoft.VisualBasic.MsgBoxResult.Yes <> _
                Microsoft.VisualBasic.MsgBox(Msg.getMsg(eMsg.MSG_FRM_CLIENT_ADD), _
                               MsgBoxStyle.YesNo, Msg.getMsg(eMsg.MSG_TAITOL_CONF)) Then
                Exit Sub
            End If
        Else
            '削除の場合
            If Microsoft.VisualBasic.MsgBoxResult.Yes <> _
            Microsoft.VisualBasic.MsgBox(Msg.getMsg(eMsg.MSG_FRM_CLIENT_DEL), _
                           MsgBoxStyle.YesNo, Msg.getMsg(eMsg.MSG_TAITOL_CONF)) Then
                Exit Sub
            End If
        End If


        ' One SqlAbstract instance serves whichever of the add, change or delete branches runs
        ' below.
        Dim _sql As SqlAbstract = SqlAbstract.Create

        Dim sAuthority As String
        With Me
            ' Authority stays an empty string for delete. For add and change, Entry_Check has
            ' already rejected an unchecked rdoAll, so those paths always send "1".
            sAuthority = ""
            '新規追加or修正の場合処理
            If (.rdoAdd.Checked = True Or .rdoChg.Checked = True) AndAlso .rdoAll.Checked = True Then
                sAuthority = "1"
            End If

            '新規追加の場合
            If .rdoAdd.Checked = True Then
                ' On failure, the form keeps the entered data so the user can retry.
                If _sql.setUserAdd(.cmbId.Text, .txtName.Text, .txtPasswd.Text, sAuthority) = False Then
                    Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_ADD), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                    Exit Sub
                Else
                    'データ登録後処理
                    .cmbId.Items.Clear()
                    ' After an add, the combo holds the existing IDs and then the next free ID,
                    ' selected. For example, after adding 13 the list ends with 13 followed by 14.
                    UtilShared.getUserIdList(.cmbId)
                    .cmbId.Items.Add(UtilShared.getMaxUserId() + 1)
                    .cmbId.SelectedIndex = .cmbId.Items.Count - 1
                    Call controlClear()
                End If
            End If


            '修正の場合
            If .rdoChg.Checked = True Then
                ' On success, getUser reloads the saved row from the database, so the form shows
                ' the stored values.
                If _sql.setUserChg(.cmbId.Text, .txtName.Text, .txtPasswd.Text, sAuthority) = False Then
                    Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_CHG), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                    Exit Sub
                Else
                    'データ登録後処理
                    getUser()
                End If

            End If

            '削除の場合処理
            If .rdoDel.Checked = True Then
                If _sql.setUserDel(.cmbId.Text) = False Then
                    Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_DEL), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                    Exit Sub
                Else
                    'データ登録後処理
                    .cmbId.Items.Clear()
                    ' After a delete, the ID list is reloaded without the removed user and the
                    ' fields are cleared.
                    UtilShared.getUserIdList(.cmbId)

                    Call controlClear()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, showing one message per failure:
    ''' operation chosen, ID present, ID numeric, name present, name unused (add only), and then,
    ''' for add and change only, the password and authority rules.
    ''' </summary>
    Private Function Entry_Check() As Boolean

        'データ処理選択が選択されいない
        If rdoAdd.Checked = False And rdoChg.Checked = False And rdoDel.Checked = False Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_DATASEL), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        'ID設定
        If cmbId.Text.Trim.Length <= 0 Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_ID_NO), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If

        '半角数値かどうか
        If False = UtilShared.chkDigit(cmbId.Text.Trim()) Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_ID), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        '名称設定
        If txtName.Text.Trim.Length <= 0 Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_NAME), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If

        '存在チェック
        If rdoAdd.Checked = True Then
            Dim _sql As SqlAbstract = SqlAbstract.Create()
            Dim _result As DataTable = New DataTable
            Dim _bExist As Boolean = False
            ' The lookup is by name with an empty ID. The name counts as free only when the query
            ' succeeds and returns zero rows, so a failed query is also reported as a duplicate.
            If True = _sql.getUserList(_result, "", txtName.Text.Trim()) Then
                If 0 >= _result.Rows.Count Then
                    _bExist = True
                End If
            End If
            If _bExist = False Then
                'ユーザー重複エラー
                Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_CLIENT_NAME_DOUBLE), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
                Return False
            End If
        End If

        '削除の場合、ロックされたパスワードと権限はチェックしない
        If rdoDel.Checked = True Then
            Return True
        End If

        'パスワード設定
        If txtPasswd.Text.Trim.Length <= 0 Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_PWD_NO), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        If txtPasswdIdentify.Text.Trim.Length <= 0 Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_PWD_IDEN_NO), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If
        'パスワードと確認パスワードが同じでないと設定できない
        If txtPasswd.Text <> txtPasswdIdentify.Text Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_PWD_SAME), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If

        'パスワードに使用できない文字が含まれています
        If False = UtilShared.chkPwd(txtPasswd.Text.Trim()) Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_PWD_CHAR), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If

        '権限が選択されていない
        If Not (rdoAll.Checked) Then
            Call MsgBox(Msg.getMsg(eMsg.ERR_FRM_USER_AUTHORITY_SEL), MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' ID選択変更時の処理
    ''' </summary>
    ''' <param name="sender">制御オブジェクト</param>
    ''' <param name="e">イベント</param>
    Private Sub cmbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbId.SelectedIndexChanged
        ' Any change of selection, including one made in code, reloads the user for the new ID.
        Call getUser()
    End Sub

    Private Function getUser() As Boolean

        Try
            Dim _sql As SqlAbstract = SqlAbstract.Create()
            Dim _result As DataTable = New DataTable
            ' The lookup is by ID with an empty name. Only the first returned row is used, and
            ' when no row matches, the fields are left as they are.
            _sql.getUserList(_result, cmbId.Text.Trim(), "")
            If Not 0 >= _result.Rows.Count Then
                Call setFrmData(_result.Rows(0))
            End If

            ' Callers in this form ignore the return value; False only means an exception was
            ' caught and logged.
            Return True

        Catch ex As Exception
            ' StackFrame(True) captures this method's frame with file information, so the log
            ' shows the file and line where the failure was handled.
            Dim _sf As StackFrame = New StackFrame(True)
            Dim _st As StackTrace = New StackTrace(_sf)
            Dim _sPos As String = _st.GetFrame(0).GetFileName() + ":" + _st.GetFrame(0).GetFileLineNumber.ToString()

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "ユーザーデータ取得に失敗しました" & _sPos, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString(), EventLogEntryType.Error)

            ' The fields are cleared after a failed lookup, so data from the previous user is not
            ' left showing.
            Call controlClear()
            Return False
        End Try
    End Function


#End Region
End Class
