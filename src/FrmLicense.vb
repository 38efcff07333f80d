''' <summary>
''' Dialog that passes the trimmed license text to License.entry and then closes.
''' </summary>
Public Class FrmLicense

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化で InitializeComponent() 呼び出しの後に追加します。
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEntry.Click

        ' The dialog closes after this call whatever happens, with no DialogResult set.
        License.entry(txtLicense.Text.Trim)

        Me.Close()

    End Sub

End Class
