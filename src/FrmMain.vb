' Serves as the program's main menu window, centred on screen. Each menu button hides this form,
' opens one sub-form modally, and shows this form again when that sub-form closes. The end button
' closes the form, then asks the database object to close and optimize.
Option Explicit On 

Public Class FrmMain

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.StartPosition = FormStartPosition.CenterScreen
        ' No maximize box and a fixed tool-window border keep the menu at its designed size.
        Me.MaximizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

        lblCommodity.Text = "mideLin"
        lblVer.Text = "Version.0.0.0.1"
        lblCopyright.Text = "Copyright(C) 2008 Example Soft All Rights Reserved."
        lblMail.Text = "MAIL  info@mail.example"

    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' The handler keeps running after Close returns, so the database steps below still
        ' execute.
        Me.Close()
        Dim sql As SqlAbstract
        sql = SqlAbstract.Create()
        sql.closeDatabase()
        sql.optimize()
    End Sub

    Private Sub btnVital_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVital.Click
        Dim Vital As FrmVital

        ' ShowDialog blocks until the sub-form closes, so hiding first and showing afterwards
        ' keeps one window visible at a time.
        Me.Hide()
        Vital = New FrmVital()
        Vital.ShowDialog()
        Me.Show()
    End Sub


    Private Sub btnUserMst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserMst.Click
        Dim UserEntry As FrmUserEntry

        Me.Hide()
        UserEntry = New FrmUserEntry()
        UserEntry.ShowDialog()
        Me.Show()
    End Sub

    Private Sub btnClientMst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClientMst.Click
        Dim ClientEntry As FrmClientEntry

        Me.Hide()
        ClientEntry = New FrmClientEntry()
        ClientEntry.ShowDialog()
        Me.Show()
    End Sub
End Class
