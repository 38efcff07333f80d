Partial Class FrmDateTime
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

    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblBeforeData As System.Windows.Forms.Label
    Friend WithEvents lblBefore As System.Windows.Forms.Label
    Friend WithEvents lblAfter As System.Windows.Forms.Label
    Friend WithEvents lblAfterData As System.Windows.Forms.Label
    Friend WithEvents cmdChg As System.Windows.Forms.Button
    Friend WithEvents grpObjectDivision As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTime As System.Windows.Forms.ComboBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmdChg = New System.Windows.Forms.Button()
        Me.lblBeforeData = New System.Windows.Forms.Label()
        Me.lblBefore = New System.Windows.Forms.Label()
        Me.lblAfter = New System.Windows.Forms.Label()
        Me.lblAfterData = New System.Windows.Forms.Label()
        Me.grpObjectDivision = New System.Windows.Forms.GroupBox()
        Me.cmbTime = New System.Windows.Forms.ComboBox()
        Me.grpObjectDivision.SuspendLayout()
        Me.SuspendLayout()
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(8, 80)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(208, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "戻る"
        '
        'cmdChg
        '
        Me.cmdChg.Location = New System.Drawing.Point(192, 232)
        Me.cmdChg.Name = "cmdChg"
        Me.cmdChg.TabIndex = 3
        Me.cmdChg.Text = "変更"
        '
        'lblBeforeData
        '
        Me.lblBeforeData.Location = New System.Drawing.Point(72, 16)
        Me.lblBeforeData.Name = "lblBeforeData"
        Me.lblBeforeData.Size = New System.Drawing.Size(72, 23)
        Me.lblBeforeData.TabIndex = 4
        '
        'lblBefore
        '
        Me.lblBefore.Location = New System.Drawing.Point(24, 16)
        Me.lblBefore.Name = "lblBefore"
        Me.lblBefore.Size = New System.Drawing.Size(48, 23)
        Me.lblBefore.TabIndex = 5
        Me.lblBefore.Text = "変更前"
        '
        'lblAfter
        '
        Me.lblAfter.Location = New System.Drawing.Point(24, 48)
        Me.lblAfter.Name = "lblAfter"
        Me.lblAfter.Size = New System.Drawing.Size(48, 23)
        Me.lblAfter.TabIndex = 5
        Me.lblAfter.Text = "変更後"
        '
        'lblAfterData
        '
        Me.lblAfterData.Location = New System.Drawing.Point(72, 48)
        Me.lblAfterData.Name = "lblAfterData"
        Me.lblAfterData.Size = New System.Drawing.Size(72, 23)
        Me.lblAfterData.TabIndex = 4
        '
        'grpObjectDivision
        '
        Me.grpObjectDivision.Controls.Add(Me.cmbTime)
        Me.grpObjectDivision.Location = New System.Drawing.Point(160, 80)
        Me.grpObjectDivision.Name = "grpObjectDivision"
        Me.grpObjectDivision.Size = New System.Drawing.Size(120, 56)
        Me.grpObjectDivision.TabIndex = 1
        Me.grpObjectDivision.TabStop = False
        Me.grpObjectDivision.Text = "時間選択"
        '
        'cmbTime
        '
        Me.cmbTime.Location = New System.Drawing.Point(8, 24)
        Me.cmbTime.Name = "cmbTime"
        Me.cmbTime.Size = New System.Drawing.Size(104, 20)
        Me.cmbTime.TabIndex = 2
        '
        'FrmDateTime
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.lblBefore)
        Me.Controls.Add(Me.lblBeforeData)
        Me.Controls.Add(Me.cmdChg)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.grpObjectDivision)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.lblAfter)
        Me.Controls.Add(Me.lblAfterData)
        Me.Name = "FrmDateTime"
        Me.Text = "日付変更"
        Me.grpObjectDivision.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
