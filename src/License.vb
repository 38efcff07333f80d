''' <summary>
''' Keeps a license state and an install date in the registry, and stores each value through
''' UtilShared's encryption. entry decrypts a key typed by the user and passes it to entryLicense
''' and to entryExtra. entryLicense marks the license as granted. entryExtra replaces the stored
''' install date with a date carried in the key. getLicense reports whether the stored license value
''' decrypts to the granted marker. getInstDate returns the stored date, but first runs initLicense
''' to write a not-granted marker and today's date when that date is empty or equals m_strStartDate.
''' All members are Shared and use the same registry key and value names.
''' </summary>
Public Class License

    ' インストールした日付（文字列）  yyyy/MM/dd
    Private Shared m_strStartDate As String = "2008/5/31"
    ' レジストリ用キー
    Private Shared m_strKeyExtra As String = "ExtraDate"
    ' レジストリ用キー
    Private Shared m_strKeyLicense As String = "MideLin_LicenseAll"
    ' レジストリ登録用文字列（暗号化）
    Private Shared m_strLicenseOk As String = "chizuLicenseOk"
    ' レジストリ登録用文字列（暗号化）
    Private Shared m_strLicenseNo As String = "LicenseChizuNo"

    '---
    ' レジストリ インストール時の日付
    Private Shared m_rKeyName As String = "SOFTWARE\dorCahgioZnu"          ' Key.
    ''' <summary>
    ''' Holds the encrypted install date. initLicense and entryExtra write it, and getInstDate reads
    ''' it.
    ''' </summary>
    Private Shared m_rValueNameInstDay As String = "Iis"    ' [0]
    ''' <summary>
    ''' Holds the encrypted license marker, which is m_strLicenseOk or m_strLicenseNo. entryLicense
    ''' and initLicense write it, and getLicense reads it.
    ''' </summary>
    Private Shared m_rValueNameLicense As String = "fid"    ' [0]
    Private Shared m_rValueNameVer As String = "ver"    ' [0]

    ''' <summary>
    ''' ライセンスキーの文字列のチック、文字列の取得処理
    ''' </summary>
    ''' <param name="strLicense">ライセンスキー</param>
    ''' <returns>登録許可・不許可</returns>
    Public Shared Function entry(ByVal strLicense As String) As Boolean

        Dim strDecReg As String
        ' Starts False, so the key is rejected unless one of the two checks below sets it.
        Dim flgEntry As Boolean

        ' Set before Try so that the Catch block can tell whether decryption produced a value
        ' before the failure.
        strDecReg = Nothing

        Try
            ' 暗号化解除
            strDecReg = UtilShared.DecryptRegString(strLicense)

            ' KeyLicense
            If License.entryLicense(strDecReg) Then
                ' Both checks run on the same decrypted text. The literal prefix entryExtra needs
                ' cannot pass the after-eight-characters test in entryLicense, so at most one of
                ' them accepts a key.
                flgEntry = True
            End If

            ' 特別延長
            If License.entryExtra(strDecReg) Then
                flgEntry = True
            End If

            ' The generic error is shown only when neither check accepted the key. Registry-write
            ' failures inside either check have already shown their own message.
            If flgEntry = False Then
                MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_KEY), _
                MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
            End If

            ' True means the registry was updated by one of the two checks.
            Return (flgEntry)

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
            Dim tmp As String
            If Nothing <> strLicense Then
                tmp = "strLicense=" & strLicense & "  "
            Else
                tmp = "strLicense=NULL  "
            End If
            If Nothing <> strDecReg Then
                tmp = "strDecReg=" & strDecReg
            Else
                tmp = "strDecReg=NULL"
            End If

            ' The input and the decrypted text are added to the log before rethrowing, so a bad
            ' key can be traced from the log.
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
                                                tmp, _
                                                EventLogEntryType.Error)
            ' Rethrown after logging, so the caller still sees the failure.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' 登録可能なタイプなのかどうかを返す
    ''' </summary>
    ''' <param name="strLicense">ライセンスキー</param>
    ''' <returns>登録許可・不許可</returns>
    Public Shared Function entryLicense(ByVal strLicense As String) As Boolean

        Dim strTmp As String
        Try
            ' Skips the first eight characters. For a 10-character value this keeps the last two.
            ' A value shorter than eight characters throws, and the Catch below handles it.
            strTmp = strLicense.Substring(8)

            ' An ordinal, case-sensitive match on the rest of the string is required.
            If License.m_strKeyLicense = strTmp Then
                ' 暗号化
                Dim strEnc As String = UtilShared.EncryptRegString(m_strLicenseOk)
                ' 書き込み
                If False = UtilShared.setRegst(m_rKeyName, m_rValueNameLicense, strEnc) Then
                    MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_ENTYR), _
                    MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                    ' A failed write rejects the key even though it matched.
                    Return (False)
                End If
                Return (True)
            End If

            ' A non-matching key returns without a message, and entry shows the generic error
            ' instead.
            Return (False)

        Catch ex As Exception

            ' This message appears before the exception reaches entry, which logs it again and
            ' rethrows.
            MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_ENTYR), _
                   MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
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
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Accepts text that starts with m_strKeyExtra followed by a date, and stores that date as the
    ''' new install date.
    ''' </summary>
    Public Shared Function entryExtra(ByVal strExtra As String) As Boolean

        Try
            ' Input shorter than the 9-character prefix returns False here, instead of making
            ' Substring below throw.
            If License.m_strKeyExtra.Length > strExtra.Length Then
                Return (False)
            End If
            ' The prefix is compared case-sensitively, and everything after it must be a date.
            If License.m_strKeyExtra = strExtra.Substring(0, m_strKeyExtra.Length) Then

                ' CDate parses the remainder using the current culture. Text that does not parse
                ' throws and reaches the Catch.
                Dim strAddDay As Date = CDate(strExtra.Substring(m_strKeyExtra.Length))
                ' Normalised to the same year/month/day layout that initLicense writes. In this
                ' format string "/" is the culture's date separator.
                Dim strVal As String = strAddDay.ToString("yyyy/MM/dd")
                Dim strEnc As String = UtilShared.EncryptRegString(strVal)
                ' 書き込み
                If False = UtilShared.setRegst(m_rKeyName, m_rValueNameInstDay, strEnc) Then
                    MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_EXTRA_ENTRY), _
                    MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
                    Return (False)
                End If
                Return (True)
            Else
                Return (False)
            End If

        Catch ex As Exception

            MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_EXTRA_ENTRY), _
                   MsgBoxStyle.Critical, Msg.getMsg(eMsg.ERR_TAITOL))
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

            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' ライセンス発行済み
    ''' 引数無しの場合使用。
    ''' 許可・不許可かを返す
    ''' </summary>
    ''' <returns>不許可・許可</returns>
    Public Overloads Shared Function getLicense() As Boolean
        Try
            Dim strVal As String
            Dim strReg As String
            ' An empty read is treated as "no license stored".
            strReg = UtilShared.getRegst(m_rKeyName, m_rValueNameLicense)
            If "" = strReg Then
                Return (False)
            End If

            strVal = UtilShared.DecryptRegString(strReg)
            ' Only the exact granted marker counts. The not-granted marker from initLicense, or
            ' any other text, returns False.
            If License.m_strLicenseOk <> strVal Then
                Return (False)
            Else
                Return (True)
            End If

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
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks>初期処理に失敗した場合ソフトがその場で停止する</remarks>
    Public Shared Function initLicense() As Boolean
        Try

            ' ライセンス不許可
            Dim strEnc As String = UtilShared.EncryptRegString(m_strLicenseNo)
            ' 書き込み
            If False = UtilShared.setRegst(m_rKeyName, m_rValueNameLicense, strEnc) Then
                MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_INIT_LICENSE), _
                MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
                Return (False)
            End If
            ' インストール日
            ' 書き込み
            Dim strDate As Date = System.DateTime.Now
            Dim strVal As String = strDate.ToString("yyyy/MM/dd")
            Dim strEncDate As String = UtilShared.EncryptRegString(strVal)
            If False = UtilShared.setRegst(m_rKeyName, m_rValueNameInstDay, strEncDate) Then
                MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_INIT_EXTRA), _
                MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
                Return (False)
            End If

            ' True only when both registry values were written.
            Return (True)

        Catch ex As Exception

            MsgBox(Msg.getMsg(eMsg.ERR_LICENSE_INIT), _
                   MsgBoxStyle.Exclamation, Msg.getMsg(eMsg.ERR_TAITOL))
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
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' インストールした日時を返す
    ''' </summary>
    ''' <returns>インストールした日時</returns>
    Public Shared Function getInstDate() As String

        Try
            ' Starts empty, so a missing registry value falls into the initialisation branch
            ' below.
            Dim strDate As String = ""
            Dim strReg As String
            strReg = UtilShared.getRegst(m_rKeyName, m_rValueNameInstDay)
            If "" <> strReg Then
                strDate = UtilShared.DecryptRegString(strReg)
            End If

            ' Either condition triggers initLicense. That also resets the license marker to
            ' not-granted, not only the date.
            If ((License.m_strStartDate = strDate) Or _
                ("" = strDate)) Then

                ' 日付が初期設定の際は初期処理を行う。

                If False = initLicense() Then
                    ' Nothing tells the caller that initialisation failed. initLicense has already
                    ' shown a message.
                    Return (Nothing)
                End If
                ' Re-read from the registry, so the returned value is exactly what initLicense
                ' stored.
                strReg = UtilShared.getRegst(m_rKeyName, m_rValueNameInstDay)
                strDate = UtilShared.DecryptRegString(strReg)
            End If
            Return (strDate)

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
            Throw ex
        End Try

    End Function


End Class
