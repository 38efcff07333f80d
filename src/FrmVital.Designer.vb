Partial Class FrmVital
    Inherits System.Windows.Forms.Form

    'Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'フォームがデザイナをサポートするために必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: Windows フォーム デザイナには以下のプロシージャが必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents GrpSeek As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdCrear As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmbId As System.Windows.Forms.ComboBox
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents dataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents lblTemperature As System.Windows.Forms.Label
    Friend WithEvents lblPulse As System.Windows.Forms.Label
    Friend WithEvents lblPressure As System.Windows.Forms.Label
    Friend WithEvents lblPressureHigh As System.Windows.Forms.Label
    Friend WithEvents lblPressureLow As System.Windows.Forms.Label
    Friend WithEvents lblRespire As System.Windows.Forms.Label
    Friend WithEvents lblSao2 As System.Windows.Forms.Label
    Friend WithEvents cmdEditColName As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmVital))
        Me.lblName = New System.Windows.Forms.Label
        Me.lblId = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.cmbId = New System.Windows.Forms.ComboBox
        Me.GrpSeek = New System.Windows.Forms.GroupBox
        Me.cmdCrear = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.dataGrid1 = New System.Windows.Forms.DataGrid
        Me.lblTemperature = New System.Windows.Forms.Label
        Me.lblSao2 = New System.Windows.Forms.Label
        Me.lblPulse = New System.Windows.Forms.Label
        Me.lblPressure = New System.Windows.Forms.Label
        Me.lblPressureHigh = New System.Windows.Forms.Label
        Me.lblPressureLow = New System.Windows.Forms.Label
        Me.lblRespire = New System.Windows.Forms.Label
        Me.cmdEditColName = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.GrpSeek.SuspendLayout()
        CType(Me.dataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 40)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(48, 23)
        Me.lblName.TabIndex = 15
        Me.lblName.Text = "氏名"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblId
        '
        Me.lblId.Location = New System.Drawing.Point(8, 16)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(40, 23)
        Me.lblId.TabIndex = 14
        Me.lblId.Text = "ID"
        Me.lblId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(56, 40)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(120, 19)
        Me.txtName.TabIndex = 13
        Me.txtName.Text = ""
        '
        'cmbId
        '
        Me.cmbId.Location = New System.Drawing.Point(56, 16)
        Me.cmbId.Name = "cmbId"
        Me.cmbId.Size = New System.Drawing.Size(120, 20)
        Me.cmbId.TabIndex = 12
        '
        'GrpSeek
        '
        Me.GrpSeek.Controls.Add(Me.cmdCrear)
        Me.GrpSeek.Controls.Add(Me.cmdSearch)
        Me.GrpSeek.Controls.Add(Me.cmbId)
        Me.GrpSeek.Controls.Add(Me.lblId)
        Me.GrpSeek.Controls.Add(Me.txtName)
        Me.GrpSeek.Controls.Add(Me.lblName)
        Me.GrpSeek.Location = New System.Drawing.Point(32, 40)
        Me.GrpSeek.Name = "GrpSeek"
        Me.GrpSeek.Size = New System.Drawing.Size(384, 72)
        Me.GrpSeek.TabIndex = 2
        Me.GrpSeek.TabStop = False
        Me.GrpSeek.Text = "検索条件"
        '
        'cmdCrear
        '
        Me.cmdCrear.Location = New System.Drawing.Point(296, 40)
        Me.cmdCrear.Name = "cmdCrear"
        Me.cmdCrear.TabIndex = 17
        Me.cmdCrear.Text = "クリア"
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(208, 40)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.TabIndex = 16
        Me.cmdSearch.Text = "検索"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(328, 424)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.TabIndex = 4
        Me.cmdUpdate.Text = "登録"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(312, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(128, 23)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "メインメニューへ戻る"
        '
        'pictureBox1
        '
        Me.pictureBox1.Location = New System.Drawing.Point(32, 288)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(384, 128)
        Me.pictureBox1.TabIndex = 20
        Me.pictureBox1.TabStop = False
        '
        'dataGrid1
        '
        Me.dataGrid1.DataMember = ""
        Me.dataGrid1.HeaderFont = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dataGrid1.Location = New System.Drawing.Point(56, 120)
        Me.dataGrid1.Name = "dataGrid1"
        Me.dataGrid1.Size = New System.Drawing.Size(360, 160)
        Me.dataGrid1.TabIndex = 3
        '
        'lblTemperature
        '
        Me.lblTemperature.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTemperature.Location = New System.Drawing.Point(8, 160)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.Size = New System.Drawing.Size(48, 16)
        Me.lblTemperature.TabIndex = 24
        Me.lblTemperature.Text = "体     温"
        '
        'lblSao2
        '
        Me.lblSao2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSao2.Location = New System.Drawing.Point(8, 224)
        Me.lblSao2.Name = "lblSao2"
        Me.lblSao2.Size = New System.Drawing.Size(56, 16)
        Me.lblSao2.TabIndex = 24
        Me.lblSao2.Text = "酸素濃度"
        '
        'lblPulse
        '
        Me.lblPulse.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPulse.Location = New System.Drawing.Point(8, 176)
        Me.lblPulse.Name = "lblPulse"
        Me.lblPulse.Size = New System.Drawing.Size(48, 16)
        Me.lblPulse.TabIndex = 24
        Me.lblPulse.Text = "脈     拍"
        '
        'lblPressure
        '
        Me.lblPressure.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPressure.Location = New System.Drawing.Point(8, 200)
        Me.lblPressure.Name = "lblPressure"
        Me.lblPressure.Size = New System.Drawing.Size(32, 16)
        Me.lblPressure.TabIndex = 24
        Me.lblPressure.Text = "血圧"
        '
        'lblPressureHigh
        '
        Me.lblPressureHigh.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPressureHigh.Location = New System.Drawing.Point(40, 192)
        Me.lblPressureHigh.Name = "lblPressureHigh"
        Me.lblPressureHigh.Size = New System.Drawing.Size(24, 16)
        Me.lblPressureHigh.TabIndex = 24
        Me.lblPressureHigh.Text = "高"
        '
        'lblPressureLow
        '
        Me.lblPressureLow.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPressureLow.Location = New System.Drawing.Point(40, 208)
        Me.lblPressureLow.Name = "lblPressureLow"
        Me.lblPressureLow.Size = New System.Drawing.Size(24, 16)
        Me.lblPressureLow.TabIndex = 24
        Me.lblPressureLow.Text = "低"
        '
        'lblRespire
        '
        Me.lblRespire.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRespire.Location = New System.Drawing.Point(8, 240)
        Me.lblRespire.Name = "lblRespire"
        Me.lblRespire.Size = New System.Drawing.Size(56, 16)
        Me.lblRespire.TabIndex = 24
        Me.lblRespire.Text = "呼　　 吸"
        '
        'cmdEditColName
        '
        Me.cmdEditColName.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdEditColName.Location = New System.Drawing.Point(416, 144)
        Me.cmdEditColName.Name = "cmdEditColName"
        Me.cmdEditColName.Size = New System.Drawing.Size(32, 23)
        Me.cmdEditColName.TabIndex = 25
        Me.cmdEditColName.Text = "日付"
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(224, 8)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.TabIndex = 26
        Me.cmdPrint.Text = "印刷"
        '
        'FrmVital
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(448, 454)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdEditColName)
        Me.Controls.Add(Me.lblTemperature)
        Me.Controls.Add(Me.dataGrid1)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.GrpSeek)
        Me.Controls.Add(Me.lblSao2)
        Me.Controls.Add(Me.lblPulse)
        Me.Controls.Add(Me.lblPressure)
        Me.Controls.Add(Me.lblPressureHigh)
        Me.Controls.Add(Me.lblPressureLow)
        Me.Controls.Add(Me.lblRespire)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmVital"
        Me.Text = "バイタル"
        Me.GrpSeek.ResumeLayout(False)
        CType(Me.dataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
