''' <summary>
''' Starts the application. FrmLicense is shown only when License.getLicense reports no granted
''' license, and FrmLogin is shown next. FrmMain runs as the message loop only if every dialog shown
''' returned OK, and any other result ends the process at once with End. An exception is logged and
''' reported in a message box, and Main then returns.
''' </summary>
Public Class Main

    ''' <summary>
    ''' Windows Forms dialogs need a single-threaded apartment on the thread that shows them.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Try

            ' ライセンス消費済みかどうか
            If License.getLicense() = False Then
                ' 未登録
                Dim fmStartUp As New FrmLicense
                Dim result As DialogResult = fmStartUp.ShowDialog()
                ' ShowDialog does not dispose the form when it closes, so it is disposed here once
                ' its result has been read.
                fmStartUp.Dispose()
                fmStartUp = Nothing
                ' Only OK continues. Any other result stops the process before login.
                If result = Windows.Forms.DialogResult.OK Then
                Else
                    ' 不許可・中止
                    End
                End If
            End If

            ' 前画面（ログイン)
            Dim fmLogin As New FrmLogin
            ' Defaults to Cancel, so any path that does not set it counts as an abort.
            Dim fmLoginResult As DialogResult = DialogResult.Cancel
            fmLoginResult = fmLogin.ShowDialog()
            fmLogin.Dispose()
            fmLogin = Nothing
            If DialogResult.OK = fmLoginResult Then
                ' 許可
            Else
                ' 中止
                End
            End If

            ' Blocks until FrmMain closes.
            Application.Run(New FrmMain())

        Catch ex As Exception

            ' スタックトレースオブジェクトを作成する
            Dim st As New System.Diagnostics.StackFrame(True)
            Dim trace As New System.Diagnostics.StackTrace(st)

            ' スタックフレーム情報を取得/出力する
            Dim strError As String = _
                trace.GetFrame(0).GetFileName & ":" & _
                trace.GetFrame(0).GetFileLineNumber.ToString()
            ' ログ出力
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
                                            "例外が発生しました" & _
                                            strError, _
                                            EventLogEntryType.Error)
            ' 例外情報を出力する
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
                                                    ex.ToString(), _
                                                    EventLogEntryType.Error)
            ' After this message Main returns, which ends the program.
            MsgBox(Msg.getMsg(eMsg.ERR_EXIT), _
                  MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
        End Try

    End Sub

End Class
