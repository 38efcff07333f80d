Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Static helpers grouped by concern: database lookups forwarded to SqlAbstract, input-format
''' checks, HKEY_CURRENT_USER registry reads and writes, and DES string encryption rendered as
''' Base64. Each public method wraps its work in Try. The outer Catch writes the catch location and
''' the exception text through VbLog.DEBUG_PRT and then rethrows, so callers still see the failure.
''' The logging overload used here catches its own file errors.
''' </summary>
Public Class UtilShared

    '**************************************************
    'デリゲート変数/共有関数
    '**************************************************
    '******************************************************************
    '機能：最大のClientIdNoを求める
    '		顧客マスタの数字の1番大きな値を求める
    'パラメータ： 
    '戻り値：顧客１覧に連番で表示するClientIdNo
    '******************************************************************
    Public Shared Function getMaxClientId() As Integer
        Try
            ' UtilShared keeps no state of its own. Each call gets its object from
            ' SqlAbstract.Create and returns whatever that object's getMaxClientId returns, so the
            ' numbering rule lives entirely in that class.
            Dim objSql As SqlAbstract = SqlAbstract.Create

            getMaxClientId = objSql.getMaxClientId()

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            ' Two entries are written: first the location, then Exp.ToString with the message and
            ' stack.
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function
    '******************************************************************
    '機能：顧客マスタの件数と最大件数-1の時は1件目の件数のリストを返す
    '	パラメーター：
    '		[in] cmbClientId：顧客ID表示コンボボックス
    '	返信：なし
    '******************************************************************
    Public Shared Sub getClientIdList(ByVal cmbClientId As ComboBox)
        Try
            Dim objSql As SqlAbstract = SqlAbstract.Create

            ' The ComboBox is handed straight to the SQL object, which fills it. This wrapper adds
            ' only the logging and rethrow, and clears or selects nothing itself.
            objSql.getClientIdList(cmbClientId)

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Sub
    '******************************************************************
    '機能：病室番号の一覧をコンボボックスにセットする
    '	パラメーター：
    '		[in] cmbSickRoomNo：病室番号表示コンボボックス
    '	返信：なし
    '******************************************************************
    Public Shared Sub getSickRoomNoList(ByVal cmbSickRoomNo As ComboBox)
        Try
            Dim objSql As SqlAbstract = SqlAbstract.Create

            ' Same forwarding as getClientIdList. The items placed in the control come from
            ' SqlAbstract.getSickRoomNoList.
            objSql.getSickRoomNoList(cmbSickRoomNo)

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Sub
    '******************************************************************
    '機能：ユーザーマスタの件数と最大件数分のコンボボックスの値をセットする
    '	パラメーター：
    '		[in] cmbUserId：ユーザー表示コンボボックス
    '							ユーザーマスタ件数分と最大数分の項目が返される
    '	返信：なし
    '******************************************************************
    Public Shared Sub getUserIdList(ByVal cmbUserId As ComboBox)
        Try
            Dim objSql As SqlAbstract = SqlAbstract.Create

            ' Same forwarding as getClientIdList. The combo receives its items from
            ' SqlAbstract.getUserIdList.
            objSql.getUserIdList(cmbUserId)

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Sub
    '******************************************************************
    '機能：最大のUserIdNoを求める
    '		ユーザーマスタの数字の1番大きな値を求める
    'パラメータ： 
    '戻り値：顧客１覧に連番で表示するユーザーID
    '******************************************************************
    Public Shared Function getMaxUserId() As Integer
        Try
            Dim objSql As SqlAbstract = SqlAbstract.Create

            ' Same shape as getMaxClientId but forwards to getMaxUserId, and the value comes back
            ' unchanged.
            getMaxUserId = objSql.getMaxUserId()

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function
    '******************************************************************
    '機能:ひらがなチェック
    'パラメータ：Str=チェックする文字列
    '戻り値：チェック結果	True:ひらがなである
    '						False:ひらがなではない
    '******************************************************************
    Public Shared Function chkHiragana(ByVal Str As String) As Boolean
        Try

            ' The pattern uses * and both anchors, so the empty string returns True, and every
            ' character must lie in the Unicode Hiragana block. The long-vowel mark ー belongs to
            ' the Katakana block, so "らーめん" returns False. A Nothing argument makes IsMatch throw
            ' ArgumentNullException, which is logged and rethrown.
            Return System.Text.RegularExpressions.Regex.IsMatch(Str, "^\p{IsHiragana}*$")

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function

    '******************************************************************
    '機能:カタカナチェック
    'パラメータ：str=チェックする文字列
    '戻り値：チェック結果	True:カタカナである
    '						False:カタカナではない
    '******************************************************************
    Public Shared Function chkKatakana(ByVal str As String) As Boolean
        Try
            ' This is a whole-string match against the Katakana block (U+30A0–U+30FF), which
            ' includes ー and ・, so "ラーメン" is True. Half-width forms such as ｱ sit in another block
            ' and give False, and "" gives True because of *.
            Return System.Text.RegularExpressions.Regex.IsMatch(str, "^\p{IsKatakana}*$")
        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function

    '******************************************************************
    '機能：漢字チェック
    '戻り値：チェック結果	True:漢字である
    '						False:漢字以外
    '******************************************************************
    Public Shared Function chkKanji(ByVal PistrStr As String) As Boolean
        Try

            ' Only the main CJK Unified Ideographs block counts. The iteration mark 々 is in CJK
            ' Symbols and Punctuation, so "佐々木" returns False, and ideographs from the extension
            ' blocks also fail. The empty string passes.
            Return System.Text.RegularExpressions.Regex.IsMatch(PistrStr, "^\p{IsCJKUnifiedIdeographs}*$")

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function

    '******************************************************************
    '機能:アルファベットとアラビア数字チェック
    'パラメータ：str=チェックする文字列
    '戻り値：チェック結果	True:英数字である
    '						False:英数字ではない
    '******************************************************************
    Public Shared Function chkAlphaDigit(ByVal str As String) As Boolean

        Try
            ' Only ASCII characters count, and + requires at least one character. So "" is False
            ' here, while the kana and kanji checks accept it, and full-width "ＡＢ１" is also False.
            Return System.Text.RegularExpressions.Regex.IsMatch(str, "^[0-9a-zA-Z]+$")
        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function

    '******************************************************************
    '機能:アルファベットチェック
    'パラメータ：str=チェックする文字列
    '戻り値：チェック結果	True:英語である
    '						False:英語ではない
    '******************************************************************
    Public Shared Function chkAlpha(ByVal str As String) As Boolean
        Try
            ' Same as chkAlphaDigit without digits: "abc" is True, while "abc1" and "" are False.
            Return System.Text.RegularExpressions.Regex.IsMatch(str, "^[a-zA-Z]+$")
        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function

    '******************************************************************
    '機能：数字の入力チェック	
    '戻り値		：チェック結果（True Or False）：数字の入力だった場合はTrue
    '			 	  数字以外の入力だった場合はFalse
    '******************************************************************
    Public Shared Function chkDigit(ByVal str As String) As Boolean
        Try
            Dim i As Integer
            ' Stage one rejects any character that is not a decimal digit, which also rules out
            ' signs, spaces and dots. Char.IsDigit accepts every Unicode decimal digit, so
            ' full-width "１２" passes here and is decided by the parse below. A Nothing argument
            ' fails on str.Length and goes to the outer Catch.
            For i = 0 To str.Length - 1
                If Char.IsDigit(str(i)) = False Then
                    Return False
                End If
            Next

            Try
                Dim toosiNum As Integer
                ' Integer.Parse reads only ASCII digits, so "１２" throws FormatException. "" skips
                ' the loop and then throws FormatException, and "99999999999" throws
                ' OverflowException. Each is logged and turned into False instead of being
                ' rethrown.
                toosiNum = Integer.Parse(str)
                ' The accepted range is 0 to 250 inclusive: "250" returns True, "251" returns
                ' False, and "007" parses to 7 and returns True.
                If 250 < toosiNum Or 0 > toosiNum Then
                    Return False
                End If
            Catch exp As Exception
                Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
                Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
                Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

                VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
                VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), exp.ToString, EventLogEntryType.Error)
                Return False

            End Try
            Return True
        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try

    End Function
    '******************************************************************
    '機能：小数点を含むの入力チェック	
    '戻り値		：チェック結果（True Or False）：数字の入力及び"."の場合はTrue
    '			 	  数字以外の入力及び"."以外の場合はFalse
    '******************************************************************
    Public Shared Function chkDouble(ByVal str As String) As Boolean
        Try
            ' The pattern has no anchors, so flg is True as soon as one digit or dot appears
            ' anywhere. It is combined with the parse result below rather than deciding on its
            ' own.
            Dim flg As Boolean = System.Text.RegularExpressions.Regex.IsMatch(str, "[0-9.]")


            Try
                Dim toosiNum As Double
                ' Double.Parse follows the current culture and the default float styles. So "36.5"
                ' gives 36.5 and True, "300" is out of range and gives False, and "abc" throws and
                ' gives False without being logged. A Nothing argument fails earlier in IsMatch
                ' and is rethrown by the outer Catch.
                toosiNum = Double.Parse(str)
                If 250.0 < toosiNum Or 0.0 > toosiNum Then
                    Return False
                End If
            Catch exp As Exception
                Return False

            End Try
            ' This is reached only when the parse succeeded and the value lies in 0.0–250.0
            ' inclusive, so the result is then just flg.
            Return flg

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try
    End Function

    '******************************************************************
    '機能：数字，アルファベット，アンダーバーの入力チェック	
    '戻り値		：チェック結果（True Or False）：数字,アルファベット,アンダーバーの入力だった場合はTrue
    '			 	  数字,アルファベット,アンダーバー以外の入力だった場合はFalse
    '******************************************************************
    Public Shared Function chkPwd(ByVal str As String) As Boolean
        Try
            ' Like chkAlphaDigit plus the underscore: "ab_12" is True, while "" and any symbol,
            ' space or non-ASCII character give False.
            Dim flg As Boolean = System.Text.RegularExpressions.Regex.IsMatch(str, "^[0-9a-zA-Z_]+$")

            Return flg

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try
    End Function

    '**************************************************
    'レジストリアクセス関数
    '**************************************************
    '******************************************************************
    '機能：指定レジストリ値を返す関数です
    'パラメータ	：
    '	[in]レジストリキーネーム										
    '	[in]レジストリ値ネーム										
    '戻り値		：取得文字列	
    '******************************************************************
    Public Shared Function getRegst(ByVal rKeyName As String, ByVal rValueName As String) As String
        ' This initial value is what the caller gets when reading the value throws.
        Dim str As String = ""
        Try
            ' ***** レジストリ(キー：HKEY_CURRENT_USER)[ Software\******** ]の値を取得する *****
            Dim reg As Microsoft.Win32.RegistryKey = _
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rKeyName, False)
            ' ***** レジストリから文字列を読み込む *****
            Try
                ' If the subkey does not exist, OpenSubKey returns Nothing and this call throws
                ' NullReferenceException; that is caught without logging and the initial str is
                ' returned. If the key exists but the value name does not, GetValue returns
                ' Nothing and the caller receives Nothing. The key is opened read-only.
                str = CType(reg.GetValue(rValueName), String)
            Catch ex As Exception
                Return str
            End Try
            ' リソースを解放する
            reg.Close()

            Return str

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function
    '******************************************************************
    '機能：指定レジストリに値を登録する関数です
    'パラメータ	：
    '	[in]レジストリキーネーム										
    '	[in]レジストリ値ネーム										
    '	[in]書き込み文字列
    '戻り値		：登録結果（True Or False）
    '******************************************************************
    Public Shared Function setRegst(ByVal rKeyName As String, ByVal rValueName As String, ByVal str As String) As Boolean

        ' CreateSubKey opens the key for writing and creates every missing level under
        ' HKEY_CURRENT_USER. If it throws, the outer Catch logs and rethrows, while a failure of
        ' SetValue itself is reported as False.
        Try
            ' ***** レジストリ(キー：HKEY_CURRENT_USER)[ Software\******** ]を開く *****
            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(rKeyName)

            ' ***** レジストリに文字列を書き込む *****
            ' 既にある場合は上書きし、無い場合は新しく作成する
            Try
                ' A String argument is stored as REG_SZ, replacing any existing value of that
                ' name.
                reg.SetValue(rValueName, str)
            Catch ex As Exception
                Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
                Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
                Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

                VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
                VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
                ' RegistryKey.ToString yields the full key name. This assignment replaces the
                ' earlier location text in strExp, so the third log entry reads like rKey=<key>
                ' str=<value>.
                If "" <> reg.ToString Then
                    strExp = "rKey=" & reg.ToString & "  "
                End If
                ' VB string comparison treats Nothing as equal to "", so a Nothing str skips this
                ' append instead of failing on str.ToString.
                If "" <> str Then
                    strExp = strExp & "str=" & str.ToString & "  "
                End If
                VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), strExp, EventLogEntryType.Error)
                Return False
            End Try
            ' リソースを解放する
            reg.Close()

            Return True

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp
        End Try
    End Function

    '******************************************************************
    '機能：指定文字列の暗号化戻り値
    'パラメータ	：[in]暗号化する文字列
    '戻り値		：取得文字列	
    '******************************************************************
    Public Shared Function EncryptRegString(ByVal str As String) As String
        Try
            ' The registry pair uses a key constant of its own, separate from the one in
            ' EncryptString(str). A value must be decrypted with the same constant that encrypted
            ' it, so registry text goes back through DecryptRegString.
            Dim k As String = "REG_ENCRYPTION_KEY_PLACEHOLDER"
            Return EncryptString(str, k)

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try
    End Function

    ''' <summary>
    ''' Inverse of EncryptRegString: the same constant is passed to DecryptString(str, key), so
    ''' DecryptRegString(EncryptRegString(s)) returns s. Invalid Base64, or text encrypted under
    ''' another key, makes the inner call throw; that failure is logged there, logged again here and
    ''' rethrown.
    ''' </summary>
    Public Shared Function DecryptRegString(ByVal str As String) As String
        Try
            Dim k As String = "REG_ENCRYPTION_KEY_PLACEHOLDER"
            Return DecryptString(str, k)

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try
    End Function

    '******************************************************************
    '機能：文字列を暗号化する(パスワード)
    '戻り値 	：　暗号化文字列
    'パラメータ	：[in]暗号化する対象の文字列
    '******************************************************************
    Public Shared Function EncryptString(ByVal str As String) As String
        Try
            ' VB resolves this call to the two-argument EncryptString by its signature, not back
            ' to this method. The key is fixed, so every caller of this overload shares it.
            Dim strKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
            Return EncryptString(str, strKey)

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try

    End Function

    '******************************************************************
    '機能：暗号化文字列を元に戻す(パスワード)
    '戻り値 	：　元に戻した結果の文字列
    'パラメータ	：[in] 暗号化文字列
    '******************************************************************
    Public Shared Function DecryptString(ByVal str As String) As String
        Try
            Dim strKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
            ' This must use the same constant as EncryptString(str); changing either one alone
            ' makes previously stored text undecryptable.
            Return DecryptString(str, strKey)
        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try

    End Function

    '******************************************************************
    '機能：文字列を暗号化する(パスワード)
    '戻り値 	：　暗号化文字列
    'パラメータ	：[in]暗号化する対象の文字列
    '			：[in]暗号化の元になる文字列
    '******************************************************************
    Public Shared Function EncryptString(ByVal str As String, ByVal key As String) As String
        ' The pipeline runs UTF-8 bytes, then DES encryption, then Base64 text. With the default
        ' CBC mode and PKCS7 padding, the ciphertext is the byte count rounded up to the next
        ' multiple of 8, always adding at least one byte. So 5 bytes become 8 bytes and 12 Base64
        ' characters, 8 bytes become 16 bytes and 24 characters, and "" becomes one 8-byte block.
        ' Key and IV depend only on the key string, so the same input always produces the same
        ' output.
        Try
            'UTF-8でbyte型配列に変換
            Dim bytesIn As Byte() = System.Text.Encoding.UTF8.GetBytes(str)

            'DESCryptoServiceProviderオブジェクトの作成
            Dim des As New System.Security.Cryptography.DESCryptoServiceProvider

            '共有キーと初期化ベクタを決定
            'パスワードをバイト配列で指定する
            Dim bytesKey As Byte() = System.Text.Encoding.UTF8.GetBytes(key)

            '共有キーと初期化ベクタを決定
            des.Key = ResizeBytesArray(bytesKey, des.Key.Length)
            ' DES keys and IVs are both 8 bytes, so Key and IV are filled from the same bytes and
            ' end up with identical contents.
            des.IV = ResizeBytesArray(bytesKey, des.IV.Length)

            'ストリームを作成
            Dim ms As New System.IO.MemoryStream
            '暗号化オブジェクトの作成
            Dim encStream As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor()
            '書き込み用ストリームを作成
            Dim cs As New System.Security.Cryptography.CryptoStream(ms, encStream, System.Security.Cryptography.CryptoStreamMode.Write)

            '書き込む
            cs.Write(bytesIn, 0, bytesIn.Length)
            ' FlushFinalBlock writes the padded last block into ms. Reading ms.ToArray before it
            ' would drop that block, and the result could not be decrypted.
            cs.FlushFinalBlock()

            '暗号化されたデータを取得
            Dim bytesOut As Byte() = ms.ToArray()

            '閉じる
            cs.Close()
            ms.Close()

            'Base64で文字列に変更して結果を返す
            Return System.Convert.ToBase64String(bytesOut)

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try

    End Function

    '******************************************************************
    '機能：暗号化文字列を元に戻す(パスワード)
    '戻り値 	：　元に戻した結果の文字列
    'パラメータ	：[in]暗号化する対象の文字列
    '			：[in]暗号化の元になる文字列
    '******************************************************************
    Public Shared Function DecryptString(ByVal str As String, ByVal key As String) As String
        Try
            'DESCryptoServiceProviderオブジェクトの作成
            Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()

            '共有キーと初期化ベクタを決定
            'パスワードをバイト配列で指定する
            Dim bytesKey As Byte() = System.Text.Encoding.UTF8.GetBytes(key)

            '共有キーと初期化ベクタを決定
            des.Key = ResizeBytesArray(bytesKey, des.Key.Length)
            ' Key and IV must be derived exactly as in EncryptString(str, key), from the same
            ' UTF-8 key bytes and the same ResizeBytesArray fold, or decryption fails or yields
            ' wrong text.
            des.IV = ResizeBytesArray(bytesKey, des.IV.Length)

            'Base64で文字列をbyte型配列に戻す
            Dim bytesIn As Byte() = System.Convert.FromBase64String(str)

            'ストリームを作成
            Dim ms As New System.IO.MemoryStream(bytesIn)
            '復号化オブジェクトの作成
            Dim decStream As System.Security.Cryptography.ICryptoTransform = des.CreateDecryptor()
            '読み込み用ストリームを作成
            Dim cs As New System.Security.Cryptography.CryptoStream(ms, decStream, System.Security.Cryptography.CryptoStreamMode.Read)

            '読み込む
            Dim sr As New System.IO.StreamReader(cs, System.Text.Encoding.UTF8)
            ' Decryption and padding removal happen while reading, so a wrong key or altered
            ' ciphertext normally surfaces here as a CryptographicException, which the Catch logs
            ' and rethrows. The UTF-8 reader mirrors the encoding used in EncryptString.
            Dim result As String = sr.ReadToEnd()

            '閉じる
            sr.Close()
            cs.Close()
            ms.Close()

            '復号化された文字列を返す
            Return result

        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try

    End Function

    '******************************************************************
    '機能：DESの共有キーや初期化ベクタに適切な長さの配列を返す
    'パラメータ	：[in]key=配列をもととするキーか初期化ベクタ
    '			：[in]size=希望する配列の長さ
    'パラメータ	：[out]適正な配列の長さになったキーか初期化ベクタ
    '******************************************************************
    Private Shared Function ResizeBytesArray(ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()
        ' Fits a key byte array to the exact length DES demands. The new array starts as all
        ' zeros. Input no longer than newSize is copied to the front, and longer input is folded
        ' in by XOR so that every input byte affects the result.
        Dim newBytes As Byte()

        Try
            'newSize分の長さの配列を用意する
            '長さが足りない場合、末尾に0が追加されている
            newBytes = New Byte(newSize - 1) {}
            ' A Nothing bytes argument fails here on bytes.Length and is rethrown. In the short
            ' case, 3 key bytes copied into 8 leave positions 3 to 7 as 0.
            If bytes.Length <= newSize Then
                '長さが足りている時は、bytesをそのままコピー
                Dim i As Integer
                For i = 0 To bytes.Length - 1
                    newBytes(i) = bytes(i)
                Next i
            Else
                '長さが長い時は、繰り返し排他的論理和を取る
                Dim j As Integer = 0
                Dim i As Integer
                ' In the long case, byte i is XORed into position i mod newSize. So 10 bytes
                ' b0..b9 folded to 8 give b0 Xor b8, b1 Xor b9, then b2..b7 unchanged.
                For i = 0 To bytes.Length - 1
                    newBytes(j) = CType(newBytes(j) Xor bytes(i), Byte)
                    j = j + 1
                    If j >= newBytes.Length Then
                        j = 0
                    End If
                Next i
            End If

            Return newBytes
        Catch Exp As Exception
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strExp, EventLogEntryType.Error)
            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), Exp.ToString, EventLogEntryType.Error)
            Throw Exp

        End Try

    End Function

End Class

''' <summary>
''' Logging helper. The three-argument DEBUG_PRT, used throughout UtilShared, appends time-stamped
''' lines to a log file beside the executable. The one-argument overload writes fixed text to the
''' Windows Event Log and to Trace.
''' </summary>
Public Class VbLog
    Public Shared Sub DEBUG_PRT(ByVal strMsg As String)
        Try
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackFrame(True)
            Dim stt As Diagnostics.StackTrace = New Diagnostics.StackTrace(st)
            Dim strExp As String = stt.GetFrame(0).GetFileName() & ":" & stt.GetFrame(0).GetFileLineNumber.ToString

        Catch Exp As Exception
        End Try

        ' The Event Log and Trace calls sit outside the Try. EventLog.WriteEntry registers the
        ' source on first use if it is missing, which needs administrator rights, so a failure
        ' here reaches the caller.
        EventLog.WriteEntry("sample", "sample.exeを実行します")

        System.Diagnostics.Trace.WriteLine("Trace write")

    End Sub
    ''' <summary>
    ''' Each line has the form &lt;DateTime.Now.ToString&gt;:&lt;strMsg&gt;. Every error, including
    ''' a locked or read-only file, is swallowed, so callers inside Catch blocks get no new
    ''' exception from the write itself.
    ''' </summary>
    Public Shared Sub DEBUG_PRT(ByVal strSrc As String, ByVal strMsg As String, ByVal oErrType As System.Diagnostics.EventLogEntryType)
        Try
            Dim programpath As String = System.Windows.Forms.Application.StartupPath
            Dim objTime As DateTime
            ' The file sits in Application.StartupPath. Without write access to that folder, the
            ' Catch below silently drops the entry.
            Dim fn As String = programpath & "/mideLin.log"	'ログファイル

            If System.IO.File.Exists(fn) Then
                Dim logfileinfo As IO.FileInfo = New IO.FileInfo(fn)
                Dim fs As Long
                fs = logfileinfo.Length
                ' Rotation happens once the file exceeds 1,048,576 bytes; the test is strict, so a
                ' file of exactly 1 MiB is kept. Any older backup is deleted and the current file
                ' is renamed with "bak" appended, leaving at most one backup and starting a fresh
                ' file. Deleting first is needed because File.Move fails when the target exists.
                If 1024 * 1024 < fs Then
                    If System.IO.File.Exists(fn & "bak") Then
                        System.IO.File.Delete(fn & "bak")
                    End If
                    System.IO.File.Move(fn, fn & "bak")
                End If
            End If
            ' Append mode creates the file when it is absent, including right after a rotation.
            Dim objStreamWriter As New System.IO.StreamWriter(fn, True)
            objTime = System.DateTime.Now
            ' DateTime.ToString uses the current culture, so the timestamp format follows the
            ' machine's regional settings.
            objStreamWriter.Write(objTime.ToString & ":" & strMsg & vbCrLf)

            objStreamWriter.Close()
        Catch Exp As Exception
        End Try
    End Sub
End Class
