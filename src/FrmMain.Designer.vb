<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnVital As System.Windows.Forms.Button
    Friend WithEvents btnUserMst As System.Windows.Forms.Button
    Friend WithEvents btnClientMst As System.Windows.Forms.Button
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblCommodity As System.Windows.Forms.Label
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.btnEnd = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnUserMst = New System.Windows.Forms.Button
        Me.btnClientMst = New System.Windows.Forms.Button
        Me.btnVital = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblCommodity = New System.Windows.Forms.Label
        Me.lblVer = New System.Windows.Forms.Label
        Me.lblMail = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(256, 8)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.TabIndex = 1
        Me.btnEnd.Text = "終了"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnUserMst)
        Me.GroupBox1.Controls.Add(Me.btnClientMst)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 88)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "マスタ編集"
        '
        'btnUserMst
        '
        Me.btnUserMst.Location = New System.Drawing.Point(152, 24)
        Me.btnUserMst.Name = "btnUserMst"
        Me.btnUserMst.Size = New System.Drawing.Size(120, 23)
        Me.btnUserMst.TabIndex = 2
        Me.btnUserMst.Text = "ユーザー(職員)登録"
        '
        'btnClientMst
        '
        Me.btnClientMst.Location = New System.Drawing.Point(16, 24)
        Me.btnClientMst.Name = "btnClientMst"
        Me.btnClientMst.Size = New System.Drawing.Size(120, 23)
        Me.btnClientMst.TabIndex = 0
        Me.btnClientMst.Text = "患者登録"
        '
        'btnVital
        '
        Me.btnVital.Location = New System.Drawing.Point(16, 24)
        Me.btnVital.Name = "btnVital"
        Me.btnVital.Size = New System.Drawing.Size(120, 23)
        Me.btnVital.TabIndex = 1
        Me.btnVital.Text = "バイタル"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnVital)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 88)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "管理データ"
        '
        'lblCopyright
        '
        Me.lblCopyright.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(88, 240)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(216, 8)
        Me.lblCopyright.TabIndex = 4
        Me.lblCopyright.Text = "Copyright(C) 2008 Example Soft All Rights Reserved."
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCommodity
        '
        Me.lblCommodity.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCommodity.Location = New System.Drawing.Point(192, 232)
        Me.lblCommodity.Name = "lblCommodity"
        Me.lblCommodity.Size = New System.Drawing.Size(40, 8)
        Me.lblCommodity.TabIndex = 5
        Me.lblCommodity.Text = "mideLin"
        '
        'lblVer
        '
        Me.lblVer.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVer.Location = New System.Drawing.Point(232, 232)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(72, 8)
        Me.lblVer.TabIndex = 5
        Me.lblVer.Text = "Version.0.0.0.1"
        Me.lblVer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMail
        '
        Me.lblMail.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMail.Location = New System.Drawing.Point(160, 248)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(144, 16)
        Me.lblMail.TabIndex = 5
        Me.lblMail.Text = "MAIL  info@mail.example"
        Me.lblMail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 21.0!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Pink
        Me.Label1.Location = New System.Drawing.Point(24, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 32)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "MideLin"
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(336, 262)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.lblCommodity)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.lblMail)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.Text = "メインメニュー"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
