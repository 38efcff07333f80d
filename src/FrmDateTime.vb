''' <summary>
''' Dialog for choosing a new date and hour to replace the name of a table's last column. The
''' calendar and the hour list both rebuild a preview label. The change button checks that preview
''' against the current and the other column names. An accepted value is stored in a shared field
''' that getAfterDate reads.
''' </summary>
Public Class FrmDateTime

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化で InitializeComponent() 呼び出しの後に追加します。

    End Sub

    Private m_oTable As DataTable
    ''' <summary>
    ''' Shared, so the last accepted value outlives the dialog and is still returned by getAfterDate
    ''' after the dialog closes.
    ''' </summary>
    Private Shared m_strAfterData As String = ""

    Public Sub New(ByVal oTable As DataTable)
        MyBase.New()
        Me.InitializeComponent()

        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

        ' The last column's name is the value being replaced.
        Dim strBefore As String = oTable.Columns(oTable.Columns.Count - 1).ColumnName

        Me.lblBeforeData.Text = strBefore

        m_oTable = oTable

        Dim i As Integer
        ' Index i equals the hour, so SelectedIndex 0 to 23 maps to 00時 to 23時.
        For i = 0 To 23
            Me.cmbTime.Items.Add(String.Format("{0:D2}", i) & "時")
        Next
        Me.cmbTime.DropDownStyle = ComboBoxStyle.DropDownList

        Me.lblAfterData.Text = ""

        ' No hour is selected yet, so cmbTime.Text is empty and the preview holds only the date
        ' part.
        Call getDateTime()

    End Sub

    Public Shared Function getAfterDate() As String

        getAfterDate = m_strAfterData

    End Function

    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged

        Call getDateTime()

    End Sub

    Private Sub cmbTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTime.SelectedIndexChanged

        Call getDateTime()

    End Sub

    Private Sub getDateTime()

        Dim strChangeDay As String

        ' Takes six characters from index 5 of the date's culture-dependent default string.
        strChangeDay = MonthCalendar1.SelectionStart.Date.ToString.Substring(5, 6)
        strChangeDay &= cmbTime.Text

        Me.lblAfterData.Text = strChangeDay

    End Sub

    Private Sub cmdChg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChg.Click

        If nameChk() = False Then
            Exit Sub
        End If

        ' Setting OK closes a modal dialog, and the caller then reads the value through
        ' getAfterDate.
        m_strAfterData = lblAfterData.Text

        MyBase.DialogResult = DialogResult.OK

    End Sub

    Private Function nameChk() As Boolean

        nameChk = False

        Dim i As Integer

        If 0 > cmbTime.SelectedIndex Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_DATETIME_NOTIME), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
            Exit Function
        End If

        If Me.lblAfterData.Text = Me.lblBeforeData.Text Then
            MsgBox(Msg.getMsg(eMsg.ERR_FRM_DATETIME_EQUAL), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
            Exit Function
        End If

        ' Stops at Count - 2 to skip the last column, which was already compared as the before
        ' value.
        For i = 0 To m_oTable.Columns.Count - 2
            If Me.lblAfterData.Text = m_oTable.Columns(i).ColumnName Then
                MsgBox(lblAfterData.Text & Msg.getMsg(eMsg.ERR_FRM_DATETIME_DOUBLE), MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                Exit Function
            End If
        Next

        nameChk = True

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
