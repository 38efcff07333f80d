Partial Public Class FrmUserEntry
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
    'Windows フォーム デザイナを使用して変更してください。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents GrpSel As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSel As System.Windows.Forms.Button
    Friend WithEvents grpRecode As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEntry As System.Windows.Forms.Button
    Friend WithEvents cmdCrear As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents rdoAdd As System.Windows.Forms.RadioButton
    Friend WithEvents rdoChg As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDel As System.Windows.Forms.RadioButton
    Friend WithEvents GrpSex As System.Windows.Forms.GroupBox
    Friend WithEvents lblPasswd As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents txtPasswd As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPasswdIdentify As System.Windows.Forms.TextBox
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents cmbId As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmUserEntry))
        Me.GrpSel = New System.Windows.Forms.GroupBox
        Me.rdoAdd = New System.Windows.Forms.RadioButton
        Me.rdoChg = New System.Windows.Forms.RadioButton
        Me.rdoDel = New System.Windows.Forms.RadioButton
        Me.cmdSel = New System.Windows.Forms.Button
        Me.grpRecode = New System.Windows.Forms.GroupBox
        Me.txtPasswdIdentify = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GrpSex = New System.Windows.Forms.GroupBox
        Me.rdoAll = New System.Windows.Forms.RadioButton
        Me.lblPasswd = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblId = New System.Windows.Forms.Label
        Me.txtPasswd = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.cmbId = New System.Windows.Forms.ComboBox
        Me.cmdEntry = New System.Windows.Forms.Button
        Me.cmdCrear = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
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
        Me.cmdSel.TabIndex = 3
        Me.cmdSel.Text = "検索"
        '
        'grpRecode
        '
        Me.grpRecode.Controls.Add(Me.txtPasswdIdentify)
        Me.grpRecode.Controls.Add(Me.Label1)
        Me.grpRecode.Controls.Add(Me.GrpSex)
        Me.grpRecode.Controls.Add(Me.lblPasswd)
        Me.grpRecode.Controls.Add(Me.lblName)
        Me.grpRecode.Controls.Add(Me.lblId)
        Me.grpRecode.Controls.Add(Me.txtPasswd)
        Me.grpRecode.Controls.Add(Me.txtName)
        Me.grpRecode.Controls.Add(Me.cmbId)
        Me.grpRecode.Location = New System.Drawing.Point(48, 88)
        Me.grpRecode.Name = "grpRecode"
        Me.grpRecode.Size = New System.Drawing.Size(352, 216)
        Me.grpRecode.TabIndex = 2
        Me.grpRecode.TabStop = False
        '
        'txtPasswdIdentify
        '
        Me.txtPasswdIdentify.Location = New System.Drawing.Point(88, 120)
        Me.txtPasswdIdentify.Name = "txtPasswdIdentify"
        Me.txtPasswdIdentify.Size = New System.Drawing.Size(200, 19)
        Me.txtPasswdIdentify.TabIndex = 7
        Me.txtPasswdIdentify.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "確認パスワード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrpSex
        '
        Me.GrpSex.Controls.Add(Me.rdoAll)
        Me.GrpSex.Location = New System.Drawing.Point(16, 160)
        Me.GrpSex.Name = "GrpSex"
        Me.GrpSex.Size = New System.Drawing.Size(320, 40)
        Me.GrpSex.TabIndex = 8
        Me.GrpSex.TabStop = False
        Me.GrpSex.Text = "権限"
        '
        'rdoAll
        '
        Me.rdoAll.Location = New System.Drawing.Point(8, 16)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(88, 16)
        Me.rdoAll.TabIndex = 0
        Me.rdoAll.TabStop = True
        Me.rdoAll.Text = "全権限保有"
        '
        'lblPasswd
        '
        Me.lblPasswd.Location = New System.Drawing.Point(8, 88)
        Me.lblPasswd.Name = "lblPasswd"
        Me.lblPasswd.Size = New System.Drawing.Size(64, 23)
        Me.lblPasswd.TabIndex = 4
        Me.lblPasswd.Text = "パスワード"
        Me.lblPasswd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 56)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(64, 24)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "ユーザー名"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblId
        '
        Me.lblId.Location = New System.Drawing.Point(8, 24)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(64, 23)
        Me.lblId.TabIndex = 0
        Me.lblId.Text = "ユーザーID"
        Me.lblId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPasswd
        '
        Me.txtPasswd.Location = New System.Drawing.Point(88, 88)
        Me.txtPasswd.Name = "txtPasswd"
        Me.txtPasswd.Size = New System.Drawing.Size(200, 19)
        Me.txtPasswd.TabIndex = 5
        Me.txtPasswd.Text = ""
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(88, 56)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(120, 19)
        Me.txtName.TabIndex = 3
        Me.txtName.Text = ""
        '
        'cmbId
        '
        Me.cmbId.Location = New System.Drawing.Point(88, 24)
        Me.cmbId.Name = "cmbId"
        Me.cmbId.Size = New System.Drawing.Size(120, 20)
        Me.cmbId.TabIndex = 1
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
        Me.cmdEnd.Location = New System.Drawing.Point(320, 8)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(120, 23)
        Me.cmdEnd.TabIndex = 0
        Me.cmdEnd.Text = "メインメニューへ戻る"
        '
        'FrmUserEntry
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(448, 342)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdCrear)
        Me.Controls.Add(Me.cmdEntry)
        Me.Controls.Add(Me.grpRecode)
        Me.Controls.Add(Me.GrpSel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmUserEntry"
        Me.Text = "ユーザー(職員)登録編集"
        Me.GrpSel.ResumeLayout(False)
        Me.grpRecode.ResumeLayout(False)
        Me.GrpSex.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
