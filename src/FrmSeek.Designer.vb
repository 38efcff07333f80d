Partial Class FrmSeek
    Inherits System.Windows.Forms.Form

    ''' <summary>
    '''     使用中のリソースをすべてクリーンアップします。
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    '''     必要なデザイナ変数です。
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    '''     Windows フォーム デザイナ サポートに必要なメソッドです。
    '''     このメソッドの内容をコード エディタで変更しないでください。
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmSeek))
        Me.lblName = New System.Windows.Forms.Label
        Me.lblId = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.cmbId = New System.Windows.Forms.ComboBox
        Me.GrpSeek = New System.Windows.Forms.GroupBox
        Me.cmdCrear = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.dataGrid1 = New System.Windows.Forms.DataGrid
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblSickRoomNo = New System.Windows.Forms.Label
        Me.cmbSickRoomNo = New System.Windows.Forms.ComboBox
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
        Me.GrpSeek.Controls.Add(Me.lblSickRoomNo)
        Me.GrpSeek.Controls.Add(Me.cmbSickRoomNo)
        Me.GrpSeek.Location = New System.Drawing.Point(32, 40)
        Me.GrpSeek.Name = "GrpSeek"
        Me.GrpSeek.Size = New System.Drawing.Size(384, 72)
        Me.GrpSeek.TabIndex = 1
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
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(328, 344)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.TabIndex = 3
        Me.cmdSet.Text = "選択"
        '
        'dataGrid1
        '
        Me.dataGrid1.DataMember = ""
        Me.dataGrid1.HeaderFont = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dataGrid1.Location = New System.Drawing.Point(32, 120)
        Me.dataGrid1.Name = "dataGrid1"
        Me.dataGrid1.ReadOnly = True
        Me.dataGrid1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dataGrid1.Size = New System.Drawing.Size(384, 216)
        Me.dataGrid1.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(368, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "戻る"
        '
        'lblSickRoomNo
        '
        Me.lblSickRoomNo.Location = New System.Drawing.Point(208, 16)
        Me.lblSickRoomNo.Name = "lblSickRoomNo"
        Me.lblSickRoomNo.Size = New System.Drawing.Size(48, 23)
        Me.lblSickRoomNo.TabIndex = 14
        Me.lblSickRoomNo.Text = "病室No"
        Me.lblSickRoomNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSickRoomNo
        '
        Me.cmbSickRoomNo.Location = New System.Drawing.Point(256, 16)
        Me.cmbSickRoomNo.Name = "cmbSickRoomNo"
        Me.cmbSickRoomNo.Size = New System.Drawing.Size(120, 20)
        Me.cmbSickRoomNo.TabIndex = 12
        '
        'FrmSeek
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(448, 382)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.dataGrid1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.GrpSeek)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSeek"
        Me.Text = "検索"
        Me.GrpSeek.ResumeLayout(False)
        CType(Me.dataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GrpSeek As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdCrear As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmbId As System.Windows.Forms.ComboBox
    Friend WithEvents dataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblSickRoomNo As System.Windows.Forms.Label
    Friend WithEvents cmbSickRoomNo As System.Windows.Forms.ComboBox

End Class
