Partial Class FrmLicense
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

    Friend WithEvents cmdEntry As System.Windows.Forms.Button
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmLicense))
        Me.cmdEntry = New System.Windows.Forms.Button()
        Me.txtLicense = New System.Windows.Forms.TextBox()
        Me.lblLicense = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdEntry
        '
        Me.cmdEntry.Location = New System.Drawing.Point(104, 80)
        Me.cmdEntry.Name = "cmdEntry"
        Me.cmdEntry.TabIndex = 0
        Me.cmdEntry.Text = "登録"
        '
        'txtLicense
        '
        Me.txtLicense.Location = New System.Drawing.Point(24, 40)
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.Size = New System.Drawing.Size(248, 19)
        Me.txtLicense.TabIndex = 1
        Me.txtLicense.Text = ""
        '
        'lblLicense
        '
        Me.lblLicense.Location = New System.Drawing.Point(24, 24)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Size = New System.Drawing.Size(100, 16)
        Me.lblLicense.TabIndex = 2
        Me.lblLicense.Text = "ライセンスキー"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(192, 80)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "キャンセル"
        '
        'FrmLicense
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(292, 118)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblLicense)
        Me.Controls.Add(Me.txtLicense)
        Me.Controls.Add(Me.cmdEntry)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmLicense"
        Me.Text = "ライセンス登録"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
