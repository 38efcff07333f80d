''' <summary>
''' Login dialog that opens the database through SqlAbstract with the trimmed user name, password
''' and host. It reports success as DialogResult OK, or failure as Abort with an error message.
''' </summary>
Public Class FrmLogin

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化で InitializeComponent() 呼び出しの後に追加します。
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

        txtPasswd.PasswordChar = "*"

    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        Dim oSql As SqlAbstract = SqlAbstract.Create

        Dim strPasswd As String
        Dim bln As Boolean

        Dim strUserName As String = Trim$(txtUserName.Text)
        strPasswd = Trim$(txtPasswd.Text)
        Dim strHostChar As String = Trim$(txtHostChar.Text)

        bln = oSql.openDatabase(strUserName, strPasswd, strHostChar)

        ' Only a True return gives OK. Callers can tell a failed open (Abort) apart from a cancel.
        If bln = True Then
            MyBase.DialogResult = DialogResult.OK
        Else
            MyBase.DialogResult = DialogResult.Abort
            MsgBox(Msg.getMsg(eMsg.ERR_DB_OPEN), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
        End If

        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Setting DialogResult closes a modal dialog without an explicit Close.
        MyBase.DialogResult = DialogResult.Cancel

    End Sub

End Class
