Partial Class FrmClientEntry
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents GrpSel As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSel As System.Windows.Forms.Button
    Friend WithEvents grpRecode As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEntry As System.Windows.Forms.Button
    Friend WithEvents cmdCrear As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents lblClientId As System.Windows.Forms.Label
    Friend WithEvents rdoAdd As System.Windows.Forms.RadioButton
    Friend WithEvents rdoChg As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDel As System.Windows.Forms.RadioButton
    Friend WithEvents lblBirthday As System.Windows.Forms.Label
    Friend WithEvents lblFurigana_name As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtBirthday As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents GrpSex As System.Windows.Forms.GroupBox
    Friend WithEvents rdoMan As System.Windows.Forms.RadioButton
    Friend WithEvents rdoWoman As System.Windows.Forms.RadioButton
    Friend WithEvents lblAge As System.Windows.Forms.Label
    Friend WithEvents lblAgeData As System.Windows.Forms.Label
    Friend WithEvents txtFurigana As System.Windows.Forms.TextBox
    Friend WithEvents cmbId As System.Windows.Forms.ComboBox
    Friend WithEvents lblSickRoomNo As System.Windows.Forms.Label
    Friend WithEvents txtSickRoomNo As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmClientEntry))
        Me.GrpSel = New System.Windows.Forms.GroupBox
        Me.rdoAdd = New System.Windows.Forms.RadioButton
        Me.rdoChg = New System.Windows.Forms.RadioButton
        Me.rdoDel = New System.Windows.Forms.RadioButton
        Me.cmdSel = New System.Windows.Forms.Button
        Me.grpRecode = New System.Windows.Forms.GroupBox
        Me.lblAgeData = New System.Windows.Forms.Label
        Me.lblAge = New System.Windows.Forms.Label
        Me.GrpSex = New System.Windows.Forms.GroupBox
        Me.rdoWoman = New System.Windows.Forms.RadioButton
        Me.rdoMan = New System.Windows.Forms.RadioButton
        Me.lblBirthday = New System.Windows.Forms.Label
        Me.lblFurigana_name = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblClientId = New System.Windows.Forms.Label
        Me.txtBirthday = New System.Windows.Forms.TextBox
        Me.txtFurigana = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.cmbId = New System.Windows.Forms.ComboBox
        Me.cmdEntry = New System.Windows.Forms.Button
        Me.cmdCrear = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.lblSickRoomNo = New System.Windows.Forms.Label
        Me.txtSickRoomNo = New System.Windows.Forms.TextBox
        Me.GrpSel.SuspendLayout()
        Me.grpRecode.SuspendLayout()
        Me.GrpSex.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpSel
        '
        Me.GrpSel.Controls.Add(Me.rdoAdd)
        Me.GrpSel.Controls.Add(Me.rdoChg)
        Me.GrpSel.Controls.Add(Me.rdoDel)
        Me.GrpSel.Controls.Add(Me.cmdSel)
        Me.GrpSel.Location = New System.Drawing.Point(48, 40)
        Me.GrpSel.Name = "GrpSel"
        Me.GrpSel.Size = New System.Drawing.Size(352, 48)
        Me.GrpSel.TabIndex = 1
        Me.GrpSel.TabStop = False
        Me.GrpSel.Text = "データ処理選択"
        '
        'rdoAdd
        '
        Me.rdoAdd.Location = New System.Drawing.Point(8, 16)
        Me.rdoAdd.Name = "rdoAdd"
        Me.rdoAdd.Size = New System.Drawing.Size(72, 24)
        Me.rdoAdd.TabIndex = 0
        Me.rdoAdd.TabStop = True
        Me.rdoAdd.Text = "新規登録"
        '
        'rdoChg
        '
        Me.rdoChg.Location = New System.Drawing.Point(88, 16)
        Me.rdoChg.Name = "rdoChg"
        Me.rdoChg.Size = New System.Drawing.Size(56, 24)
        Me.rdoChg.TabIndex = 1
        Me.rdoChg.TabStop = True
        Me.rdoChg.Text = "修正"
        '
        'rdoDel
        '
        Me.rdoDel.Location = New System.Drawing.Point(160, 16)
        Me.rdoDel.Name = "rdoDel"
        Me.rdoDel.Size = New System.Drawing.Size(56, 24)
        Me.rdoDel.TabIndex = 2
        Me.rdoDel.TabStop = True
        Me.rdoDel.Text = "削除"
        '
        'cmdSel
        '
        Me.cmdSel.Location = New System.Drawing.Point(264, 16)
        Me.cmdSel.Name = "cmdSel"
        Me.cmdSel.TabIndex = 4
        Me.cmdSel.Text = "検索"
        '
        'grpRecode
        '
        Me.grpRecode.Controls.Add(Me.lblAgeData)
        Me.grpRecode.Controls.Add(Me.lblAge)
        Me.grpRecode.Controls.Add(Me.GrpSex)
        Me.grpRecode.Controls.Add(Me.lblBirthday)
        Me.grpRecode.Controls.Add(Me.lblFurigana_name)
        Me.grpRecode.Controls.Add(Me.lblName)
        Me.grpRecode.Controls.Add(Me.lblClientId)
        Me.grpRecode.Controls.Add(Me.txtBirthday)
        Me.grpRecode.Controls.Add(Me.txtFurigana)
        Me.grpRecode.Controls.Add(Me.txtName)
        Me.grpRecode.Controls.Add(Me.cmbId)
        Me.grpRecode.Controls.Add(Me.lblSickRoomNo)
        Me.grpRecode.Controls.Add(Me.txtSickRoomNo)
        Me.grpRecode.Location = New System.Drawing.Point(48, 88)
        Me.grpRecode.Name = "grpRecode"
        Me.grpRecode.Size = New System.Drawing.Size(352, 216)
        Me.grpRecode.TabIndex = 2
        Me.grpRecode.TabStop = False
        '
        'lblAgeData
        '
        Me.lblAgeData.Location = New System.Drawing.Point(200, 120)
        Me.lblAgeData.Name = "lblAgeData"
        Me.lblAgeData.Size = New System.Drawing.Size(24, 23)
        Me.lblAgeData.TabIndex = 17
        Me.lblAgeData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAge
        '
        Me.lblAge.Location = New System.Drawing.Point(224, 120)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.Size = New System.Drawing.Size(16, 23)
        Me.lblAge.TabIndex = 16
        Me.lblAge.Text = "歳"
        Me.lblAge.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrpSex
        '
        Me.GrpSex.Controls.Add(Me.rdoWoman)
        Me.GrpSex.Controls.Add(Me.rdoMan)
        Me.GrpSex.Location = New System.Drawing.Point(224, 8)
        Me.GrpSex.Name = "GrpSex"
        Me.GrpSex.Size = New System.Drawing.Size(120, 40)
        Me.GrpSex.TabIndex = 6
        Me.GrpSex.TabStop = False
        Me.GrpSex.Text = "性別"
        '
        'rdoWoman
        '
        Me.rdoWoman.Location = New System.Drawing.Point(64, 16)
        Me.rdoWoman.Name = "rdoWoman"
        Me.rdoWoman.Size = New System.Drawing.Size(48, 16)
        Me.rdoWoman.TabIndex = 1
        Me.rdoWoman.TabStop = True
        Me.rdoWoman.Text = "女性"
        '
        'rdoMan
        '
        Me.rdoMan.Location = New System.Drawing.Point(8, 16)
        Me.rdoMan.Name = "rdoMan"
        Me.rdoMan.Size = New System.Drawing.Size(56, 16)
        Me.rdoMan.TabIndex = 0
        Me.rdoMan.TabStop = True
        Me.rdoMan.Text = "男性"
        '
        'lblBirthday
        '
        Me.lblBirthday.Location = New System.Drawing.Point(8, 120)
        Me.lblBirthday.Name = "lblBirthday"
        Me.lblBirthday.Size = New System.Drawing.Size(64, 23)
        Me.lblBirthday.TabIndex = 12
        Me.lblBirthday.Text = "生年月日"
        Me.lblBirthday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFurigana_name
        '
        Me.lblFurigana_name.Location = New System.Drawing.Point(8, 88)
        Me.lblFurigana_name.Name = "lblFurigana_name"
        Me.lblFurigana_name.Size = New System.Drawing.Size(64, 23)
        Me.lblFurigana_name.TabIndex = 11
        Me.lblFurigana_name.Text = "フリガナ"
        Me.lblFurigana_name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 56)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(64, 24)
        Me.lblName.TabIndex = 10
        Me.lblName.Text = "氏名"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblClientId
        '
        Me.lblClientId.Location = New System.Drawing.Point(8, 24)
        Me.lblClientId.Name = "lblClientId"
        Me.lblClientId.Size = New System.Drawing.Size(64, 23)
        Me.lblClientId.TabIndex = 9
        Me.lblClientId.Text = "ID"
        Me.lblClientId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBirthday
        '
        Me.txtBirthday.Location = New System.Drawing.Point(80, 120)
        Me.txtBirthday.Name = "txtBirthday"
        Me.txtBirthday.Size = New System.Drawing.Size(72, 19)
        Me.txtBirthday.TabIndex = 9
        Me.txtBirthday.Text = ""
        '
        'txtFurigana
        '
        Me.txtFurigana.Location = New System.Drawing.Point(80, 88)
        Me.txtFurigana.Name = "txtFurigana"
        Me.txtFurigana.Size = New System.Drawing.Size(200, 19)
        Me.txtFurigana.TabIndex = 8
        Me.txtFurigana.Text = ""
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(80, 56)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(120, 19)
        Me.txtName.TabIndex = 7
        Me.txtName.Text = ""
        '
        'cmbId
        '
        Me.cmbId.Location = New System.Drawing.Point(80, 24)
        Me.cmbId.Name = "cmbId"
        Me.cmbId.Size = New System.Drawing.Size(120, 20)
        Me.cmbId.TabIndex = 5
        '
        'cmdEntry
        '
        Me.cmdEntry.Location = New System.Drawing.Point(224, 312)
        Me.cmdEntry.Name = "cmdEntry"
        Me.cmdEntry.TabIndex = 3
        Me.cmdEntry.Text = "登録"
        '
        'cmdCrear
        '
        Me.cmdCrear.Location = New System.Drawing.Point(312, 312)
        Me.cmdCrear.Name = "cmdCrear"
        Me.cmdCrear.TabIndex = 4
        Me.cmdCrear.Text = "クリア"
        '
        'cmdEnd
        '
        Me.cmdEnd.Location = New System.Drawing.Point(328, 8)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(112, 23)
        Me.cmdEnd.TabIndex = 0
        Me.cmdEnd.Text = "メインメニューへ戻る"
        '
        'lblSickRoomNo
        '
        Me.lblSickRoomNo.Location = New System.Drawing.Point(8, 152)
        Me.lblSickRoomNo.Name = "lblSickRoomNo"
        Me.lblSickRoomNo.Size = New System.Drawing.Size(64, 23)
        Me.lblSickRoomNo.TabIndex = 12
        Me.lblSickRoomNo.Text = "病室No"
        Me.lblSickRoomNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSickRoomNo
        '
        Me.txtSickRoomNo.Location = New System.Drawing.Point(80, 152)
        Me.txtSickRoomNo.Name = "txtSickRoomNo"
        Me.txtSickRoomNo.Size = New System.Drawing.Size(72, 19)
        Me.txtSickRoomNo.TabIndex = 10
        Me.txtSickRoomNo.Text = ""
        '
        'FrmClientEntry
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(448, 342)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdCrear)
        Me.Controls.Add(Me.cmdEntry)
        Me.Controls.Add(Me.grpRecode)
        Me.Controls.Add(Me.GrpSel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmClientEntry"
        Me.Text = "患者登録編集"
        Me.GrpSel.ResumeLayout(False)
        Me.grpRecode.ResumeLayout(False)
        Me.GrpSex.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
