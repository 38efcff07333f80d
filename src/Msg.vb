''' <summary>
''' Maps message ids to the Japanese texts used in message boxes. Line breaks inside a message are
''' vbCrLf.
''' </summary>
Public Class Msg

    ''' <summary>
    ''' An id with no case returns "", so a missing case shows an empty box instead of throwing.
    ''' </summary>
    Public Shared Function getMsg(ByVal msgIdx As eMsg) As String
        ' Each Case compares the enum value against one named member, and a match returns at once.
        ' No path leaves this Select without returning, because Case Else catches every value that
        ' has no case of its own.
        Select Case (msgIdx)
            ' Caption for every error box in License and Main.
            Case eMsg.ERR_TAITOL
                Return ("エラー")
            ' Three lines joined with vbCrLf: a system error occurred, processing will end,
            ' contact the author. The text only announces the end, so ending the program is up to
            ' the caller.
            Case eMsg.ERR_EXIT
                Return ( _
                    "システムエラーが発生しました" & vbCrLf & _
                    "処理を終了します" & vbCrLf & _
                    "oChiZu作成者にお問い合わせください")
            ' The license messages from here on are single-line texts with no vbCrLf. The ids are
            ' used as spelled, including ENTYR.
            Case eMsg.ERR_LICENSE_KEY
                Return ("ライセンスキーが違います")
            Case eMsg.ERR_LICENSE_ENTYR
                Return ("ライセンス登録に失敗しました")
            Case eMsg.ERR_LICENSE_EXTRA_ENTRY
                Return ("試用期間延長登録に失敗しました")
            Case eMsg.ERR_LICENSE_INIT
                Return ("ライセンス初期化に失敗しました")
            Case eMsg.ERR_LICENSE_INIT_LICENSE
                Return ("ライセンス初期化登録に失敗しました")
            Case eMsg.ERR_LICENSE_INIT_EXTRA
                Return ("試用期間初期化登録に失敗しました")
            Case eMsg.ERR_LICENSE_INST
                Return ("正しくインストールされていません")
            Case eMsg.ERR_LICENSE_CNV_DEC
                Return ("レジストリの値が壊れています")
            ' The second line asks the user to check the user name, password and host string. The
            ' text carries no details of the failed connection, so a caller wanting to show the
            ' real cause must append it.
            Case eMsg.ERR_DB_OPEN
                Return ( _
                    "データベースへの接続が出来ません" & vbCrLf & _
                    "ユーザー名・パスワード・ホスト文字列を確認してください")

                '   画面毎

            Case eMsg.ERR_FRM_USER_DATASEL
                Return ( _
                    "データ処理選択が選択されていません" & vbCrLf & _
                    "データ処理選択を選択してください")
            ' ID_NO is for an empty user ID and ID is for non-numeric input. The caller picks one
            ' depending on which check failed.
            Case eMsg.ERR_FRM_USER_ID_NO
                Return ( _
                    "ユーザーIDが入力されていません" & vbCrLf & _
                    "ユーザーIDを入力してください")
            Case eMsg.ERR_FRM_USER_ID
                Return ( _
                    "ユーザーIDに数値以外の文字列が存在します" & vbCrLf & _
                    "数値を入力してください")
            Case eMsg.ERR_FRM_USER_NAME
                Return ( _
                    "ユーザー名が入力されていません" & vbCrLf & _
                    "ユーザー名を入力してください")
            Case eMsg.ERR_FRM_USER_ADD
                Return ("ユーザーの登録に失敗しました")
            Case eMsg.ERR_FRM_USER_CHG
                Return ("ユーザーの変更に失敗しました")
            Case eMsg.ERR_FRM_USER_DEL
                Return ("ユーザーの削除に失敗しました")

            ' The CLIENT prefix aside, this text says the user name is already registered and asks
            ' for a different one. It sits among the user form messages.
            Case eMsg.ERR_FRM_CLIENT_NAME_DOUBLE
                Return ( _
                    "ユーザー名が既に登録されています" & vbCrLf & _
                    "別のユーザー名を入力してください")
            Case eMsg.ERR_FRM_USER_PWD_NO
                Return ( _
                    "パスワードが入力されていません" & vbCrLf & _
                    "パスワードを入力してください")
            Case eMsg.ERR_FRM_USER_PWD_IDEN_NO
                Return ( _
                    "パスワード確認が入力されていません" & vbCrLf & _
                    "パスワード確認を入力してください")
            Case eMsg.ERR_FRM_USER_PWD_SAME
                Return ( _
                    "パスワードが一致していません" & vbCrLf & _
                    "パスワードとパスワード確認へは同じパスワードを入力してください")
            ' The text says only letters and digits are allowed. It only describes the rule and
            ' enforces nothing, so a change to the permitted characters must be mirrored here by
            ' hand.
            Case eMsg.ERR_FRM_USER_PWD_CHAR
                Return ( _
                    "パスワードに使用できない文字が含まれています" & vbCrLf & _
                    "アルファベットおよび数字のみ入力可能です")
            Case eMsg.ERR_FRM_USER_AUTHORITY_SEL
                Return ( _
                    "権限が選択されていません" & vbCrLf & _
                    "権限を選択してください")

            ' Same text as ERR_FRM_USER_DATASEL but a separate case. Editing one does not change
            ' the other.
            Case eMsg.ERR_FRM_CLIENT_DATASEL
                Return ( _
                    "データ処理選択が選択されていません" & vbCrLf & _
                    "データ処理選択を選択してください")
            Case eMsg.ERR_FRM_CLIENT_SEXSEL
                Return ( _
                    "性別が選択されていません" & vbCrLf & _
                    "性別を選択してください")
            Case eMsg.ERR_FRM_CLIENT_ID_NO
                Return ( _
                    "患者IDが入力されていません" & vbCrLf & _
                    "患者IDを入力してください")
            Case eMsg.ERR_FRM_CLIENT_ID
                Return ( _
                    "患者IDに数値以外の文字列が存在します" & vbCrLf & _
                    "数値を入力してください")
            Case eMsg.ERR_FRM_CLIENT_NAME
                Return ( _
                    "氏名が入力されていません" & vbCrLf & _
                    "氏名を入力してください")
            Case eMsg.ERR_FRM_CLIENT_FURI
                Return ( _
                    "フリガナが入力されていません" & vbCrLf & _
                    "フリガナを入力してください")
            Case eMsg.ERR_FRM_CLIENT_KANA
                Return ( _
                    "フリガナにカタカナ以外の文字が含まれています" & vbCrLf & _
                    "カタカナを入力してください")
            ' The three birth date errors share their first line and differ in the second: slash
            ' position here, digits next, and overall validity last.
            Case eMsg.ERR_FRM_CLIENT_BATHDAY_SURA
                Return ( _
                    "生年月日の入力が正しくありません" & vbCrLf & _
                    "/を正しい位置に入力してください")
            Case eMsg.ERR_FRM_CLIENT_BATHDAY_DIGIT
                Return ( _
                    "生年月日の入力が正しくありません" & vbCrLf & _
                    "生年月日に数値を入力してください")
            ' The example shows the expected yyyy/MM/dd input form.
            Case eMsg.ERR_FRM_CLIENT_BATHDAY
                Return ( _
                    "生年月日の入力が正しくありません" & vbCrLf & _
                    "生年月日を正しく入力してください　例(1956/12/21)")
            ' Room number input must be digits or letters.
            Case eMsg.ERR_FRM_CLIENT_SICK_ROOM_NO
                Return ( _
                    "病室Noの入力が正しくありません" & vbCrLf & _
                    "病室Noには数字かアルファベットを入力してください")

            ' A duplicate means the same name together with the same birth date. A match on only
            ' one of them is not what this text describes.
            Case eMsg.ERR_FRM_CLIENT_DOUBLE
                Return ( _
                    "名前と生年月日が同じ人が登録されています" & vbCrLf & _
                    "登録者を確認してください")
            Case eMsg.ERR_FRM_CLIENT_ADD
                Return ("患者の登録に失敗しました")
            Case eMsg.ERR_FRM_CLIENT_CHG
                Return ("患者の変更に失敗しました")
            Case eMsg.ERR_FRM_CLIENT_DEL
                Return ("患者の削除に失敗しました")

            ' DIGIT covers whole-number fields, while DOUBLE also accepts a decimal point. Both
            ' texts also cover values out of range.
            Case eMsg.ERR_FRM_VITAL_DIGIT
                Return ( _
                    "範囲外の数値または、数値以外の文字が含まれています" & vbCrLf & _
                    "数値を入力してください")
            Case eMsg.ERR_FRM_VITAL_DOUBLE
                Return ( _
                    "範囲外の数値または、数値と小数点以外の文字が含まれています" & vbCrLf & _
                    "数値か小数点を含む数値を入力してください")
            ' Three lines. They tell the user the data has changed and offer the register button,
            ' or the clear button to discard the change.
            Case eMsg.ERR_FRM_VITAL_CHG
                Return ( _
                    "データが変更されています" & vbCrLf & _
                    "登録ボタンを押してください" & vbCrLf & _
                    "登録しない場合はクリアボタンを押してください")
            ' A single line, shorter than the two DATASEL texts, which also state what is missing.
            Case eMsg.ERR_FRM_SEL
                Return ( _
                    "データ処理選択を選択してください")
            Case eMsg.ERR_FRM_LICENSE_SET
                Return ( _
                    "ライセンスの登録に失敗しました")
            Case eMsg.ERR_FRM_DATETIME_NOTIME
                Return ( _
                    "時間が選択されていません")
            ' Only a sentence tail beginning with a particle. Callers must put the duplicated
            ' value in front of it.
            Case eMsg.ERR_FRM_DATETIME_DOUBLE
                Return ( _
                    "は既に存在します")
            ' For an edit that left the value unchanged. It points the user to the back button.
            Case eMsg.ERR_FRM_DATETIME_EQUAL
                Return ( _
                "変更されていません" & vbCrLf & _
                "変更しない場合は戻るボタンをおしてください")

                '   確認

            Case eMsg.MSG_TAITOL_CONF
                ' Caption for confirmation prompts, the counterpart of the ERR_TAITOL caption.
                Return ("確認")
            Case eMsg.MSG_FRM_CLIENT_ADD
                ' The MSG_ texts are phrased as yes/no questions, suited to a box that asks for a
                ' choice.
                Return ("登録しますか？")
            Case eMsg.MSG_FRM_CLIENT_DEL
                Return ("削除しましか？")
            Case eMsg.MSG_FRM_VITAL_ADD
                ' Same text as MSG_FRM_CLIENT_ADD, kept as its own case.
                Return ("登録しますか？")
            ' Three lines warning that the latest data was not changed and that a changed date and
            ' time will not be applied. It ends by asking whether that is acceptable.
            Case eMsg.MSG_FRM_VITAL_ADD_NOCHG
                Return ( _
                "最新データが変更されていません" & vbCrLf & _
                "変更された日付時間が反映されませんが、" & vbCrLf & _
                "よろしいですか？")
            ' Reached by any eMsg member without a case and by any integer cast to eMsg that is
            ' not a defined member.
            Case Else
                Return ("")
        End Select
    End Function

    ''' <summary>
    ''' Only LOG_SOURCE is known. Any other id returns "".
    ''' </summary>
    Public Shared Function getLogMsg(ByVal msgIdx As eLogMsg) As String

        ' There is no Case Else, so an unmatched value leaves the Select and reaches the return
        ' below.
        Select Case (msgIdx)
            Case eLogMsg.LOG_SOURCE
                ' Event log source name passed to every VbLog.DEBUG_PRT call shown. Entries are
                ' written under this exact spelling, which differs in case from the namespace.
                Return ("mideLin")
        End Select

        ' The fallback for every id except LOG_SOURCE.
        Return ("")
    End Function
End Class
