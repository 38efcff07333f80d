Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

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


    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblPasswd As System.Windows.Forms.Label
    Friend WithEvents lblHostChar As System.Windows.Forms.Label
    Friend WithEvents txtPasswd As System.Windows.Forms.TextBox
    Friend WithEvents txtHostChar As System.Windows.Forms.TextBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmLogin))
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblPasswd = New System.Windows.Forms.Label()
        Me.lblHostChar = New System.Windows.Forms.Label()
        Me.txtPasswd = New System.Windows.Forms.TextBox()
        Me.txtHostChar = New System.Windows.Forms.TextBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblUserName
        '
        Me.lblUserName.Location = New System.Drawing.Point(16, 24)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(72, 16)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "ユーザー名"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(96, 16)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(104, 19)
        Me.txtUserName.TabIndex = 1
        Me.txtUserName.Text = ""
        '
        'lblPasswd
        '
        Me.lblPasswd.Location = New System.Drawing.Point(16, 56)
        Me.lblPasswd.Name = "lblPasswd"
        Me.lblPasswd.Size = New System.Drawing.Size(64, 16)
        Me.lblPasswd.TabIndex = 2
        Me.lblPasswd.Text = "パスワード"
        '
        'lblHostChar
        '
        Me.lblHostChar.Location = New System.Drawing.Point(16, 88)
        Me.lblHostChar.Name = "lblHostChar"
        Me.lblHostChar.Size = New System.Drawing.Size(72, 16)
        Me.lblHostChar.TabIndex = 3
        Me.lblHostChar.Text = "ホスト文字列"
        '
        'txtPasswd
        '
        Me.txtPasswd.Location = New System.Drawing.Point(96, 48)
        Me.txtPasswd.Name = "txtPasswd"
        Me.txtPasswd.Size = New System.Drawing.Size(104, 19)
        Me.txtPasswd.TabIndex = 4
        Me.txtPasswd.Text = ""
        '
        'txtHostChar
        '
        Me.txtHostChar.Location = New System.Drawing.Point(96, 80)
        Me.txtHostChar.Name = "txtHostChar"
        Me.txtHostChar.Size = New System.Drawing.Size(104, 19)
        Me.txtHostChar.TabIndex = 5
        Me.txtHostChar.Text = ""
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(24, 128)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(112, 128)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "キャンセル"
        '
        'FrmLogin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(216, 182)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.txtHostChar)
        Me.Controls.Add(Me.txtPasswd)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblHostChar)
        Me.Controls.Add(Me.lblPasswd)
        Me.Controls.Add(Me.lblUserName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmLogin"
        Me.Text = "ログイン"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
