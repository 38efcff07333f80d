Imports System.Data.OleDb
Imports System.IO
Imports JRO

''' <summary>
''' Implements the SqlAbstract operations against an Access database file through OleDb, using one
''' shared connection and one shared command. Every method except openDatabase and optimize expects
''' a login by openDatabase to have left the connection open. Because the command and its Parameters
''' collection are shared, two calls must never run at the same time. Each catch block writes three
''' log entries and rethrows, so callers see the same exception object.
''' </summary>
Public Class SqlMdb
    Inherits SqlAbstract

    ''' <summary>
    ''' One connection serves all instances. openDatabase leaves it open only when a login succeeds,
    ''' and every other method expects it to be open already.
    ''' </summary>
    Private Shared m_oConn As OleDbConnection = New OleDbConnection
    ''' <summary>
    ''' Shared by every instance and every method. OleDb binds "?" placeholders by position, not by
    ''' name, so each method clears Parameters first and then adds values in exactly the order the
    ''' "?" appear in its SQL text.
    ''' </summary>
    Private Shared m_oCommand As OleDbCommand = New OleDbCommand
    ''' <summary>
    ''' ID of the logged-in user. It is set only by a successful openDatabase and is written into
    ''' ENTRY_USER_ID and UP_USER_ID. It stays 0 until some login has succeeded. Being Shared, it is
    ''' the same for every instance.
    ''' </summary>
    Private Shared m_iUserId As Integer = 0


    ''
    ' DBパス+DB名
    '
    ' @param なし
    ' @return DBのパス+DB名
    '
    Private Function getDbPathName() As String
        ' getDbPath supplies the folder and this adds the file name with a "/" separator, which
        ' Windows file APIs accept as well as "\". openDatabase and optimize both use this result,
        ' so both always refer to the same database file.
        Try
            Return getDbPath() & "/mideLin.mdb"
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            ' StackFrame(True) captures the frame of this catch block with its file information.
            ' The location logged is therefore the handler, not the line that threw; ex.ToString
            ' in the next entry carries the thrower's own stack.
            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            ' Without debug symbols the file name is Nothing and the line number is 0, so this
            ' logs as ":0".
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            ' The caller receives the same exception object after both log entries are written.
            Throw (ex)
        End Try
    End Function

    ''
    ' DBパス
    '
    ' @param なし
    ' @return DBパス
    '
    Private Function getDbPath() As String
        ' Application.StartupPath is the folder of the running executable with no trailing
        ' separator, which is why the callers add "/" before each file name.
        Try

            ' DBファイルはapp.dllと同じ所にあると仮定
            getDbPath = Application.StartupPath
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Throw (ex)
        End Try
    End Function

    ''
    ' SQLパラメータを追加する
    '
    ' @param oType   パラメータの型
    ' @param oValue  パラメータの値
    '
    Private Sub addParam(ByVal oType As OleDbType, ByVal oValue As Object)
        ' The name is built from the count before the Add, so the first value is "@p0", the next
        ' "@p1", and so on. The names only keep entries distinct; binding goes by the order of the
        ' Add calls. This relies on the caller having cleared Parameters first, so that the count
        ' starts at 0.
        m_oCommand.Parameters.Add("@p" & m_oCommand.Parameters.Count.ToString(), oType).Value = oValue
    End Sub

    ''
    ' DBを開く
    '
    ' @param strUidPara  ログインID
    ' @param strPwdPara  パスワード
    ' @param strCharPara キャラクタセット
    ' @return ログインID、パスワード一致(True)  不一致・失敗(False)
    ' ※DB接続
    '
    Public Overrides Function openDatabase(ByVal strUidPara As String, ByVal strPwdPara As String, ByVal strCharPara As String) As Boolean
        ' Declared outside the inner Try so that the inner Finally can close the reader even if
        ' Read or a column access throws.
        Dim oDr As OleDbDataReader = Nothing
        Dim strId As String
        Dim strPwd As String
        Dim strChar As String
        Dim strCnctstr As String
        ' Starts False and becomes True only after a matching name and password; the outer Finally
        ' reads it to decide whether the connection stays open.
        Dim bRetCheck As Boolean = False
        Dim strDbPathName As String

        ' Order: build the connection string, bind the shared command to the connection, open it,
        ' look up the user by name, compare the decrypted password, and remember the user's ID.
        Try

            'DB(MDB)パス+DB名
            strDbPathName = getDbPathName()

            ' DB接続オブジェクトの生成
            strCnctstr = "Provider=Microsoft.jet.OLEDB.4.0" & ";Data Source=" & strDbPathName
            ' MDBファイル作成時に設定したパスワードを設定
            strCnctstr = strCnctstr & ";Persist Security Info=False" & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            ' ADO.NET rejects a new connection string on an open connection, so this must run with
            ' the connection closed.
            m_oConn.ConnectionString = strCnctstr
            ' The other methods never set Connection themselves, so they only work after this
            ' assignment has run at least once.
            m_oCommand.Connection = m_oConn

            'DB接続
            m_oConn.Open()

            'ログインIDとパスワード、キャラクタセットを取得する。
            strId = Trim(strUidPara)
            ' The typed ID and password are trimmed, so leading or trailing spaces typed at login
            ' are ignored before comparison.
            strPwd = Trim(strPwdPara)
            strChar = Trim(strCharPara)

            'ログインIDとパスワード、キャラクタセットをテーブルから取得する。
            m_oCommand.Parameters.Clear()
            ' The lookup is by NAME, not ID.
            m_oCommand.CommandText = "SELECT * FROM USER_MST WHERE NAME=? AND ISNULL(DEL_FLG)"
            ' VarWChar binds the name as Unicode text. It is the only parameter, matching the
            ' single "?" in the SQL.
            Call addParam(OleDbType.VarWChar, strId)
            ' With no matching undeleted row, Read returns False at once, bRetCheck stays False
            ' and the outer Finally closes the connection.
            oDr = m_oCommand.ExecuteReader()

            Try
                'レコード値がある場合、ログインID、パスワードを設定する。
                While oDr.Read()
                    ' Jet's "=" ignores case. This VB comparison is case-sensitive under Option
                    ' Compare Binary, so it narrows the database match to an exact one.
                    If strId = oDr("NAME") Then
                        Dim strPasswdbCrypto As String
                        Dim strPasswd As String
                        ' PASSWD holds the value produced by UtilShared.EncryptString in
                        ' setUserAdd and setUserChg. The comparison works only while DecryptString
                        ' reverses that function.
                        strPasswdbCrypto = oDr("PASSWD")
                        strPasswd = UtilShared.DecryptString(strPasswdbCrypto)
                        If Not strPwd = strPasswd Then
                            ' Only the first row with an equal NAME is tested. A wrong password
                            ' ends the search instead of trying further rows with the same NAME.
                            Exit While
                        End If
                        ' ユーザーIDを覚えておくこと
                        m_iUserId = oDr("ID")
                        ' True makes the outer Finally skip closeDatabase, so the connection stays
                        ' open for the other methods until closeDatabase is called.
                        bRetCheck = True
                        Exit While
                    End If
                End While
            Finally
                ' The reader is closed here, before the outer Finally may close the connection it
                ' uses.
                If Not oDr Is Nothing Then
                    oDr.Close()
                End If
            End Try

        Catch ex As Exception
            ' On any exception bRetCheck is still False, so after logging and rethrowing, the
            ' outer Finally also closes the connection.
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            ' CommandText is the last SQL assigned to the shared command. If the failure came
            ' before the SELECT was assigned, this logs SQL from an earlier call, or nothing.
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            ' Every path except a successful login ends here with the connection closed: no such
            ' user, wrong password, or an exception that is rethrown after this runs.
            If Not bRetCheck Then
                bRetCheck = False
                ' DB切断
                Call closeDatabase()
            End If
        End Try

        ' 戻り値を返す
        Return bRetCheck
    End Function

    ''
    ' DBを閉じる
    '
    ' @param なし
    '
    Public Overrides Function closeDatabase() As Boolean
        ' DB接続をクローズ
        If m_oConn IsNot Nothing Then
            ' Closing a connection that is already closed does nothing in ADO.NET, so calling this
            ' twice is harmless.
            Call m_oConn.Close()
        End If
    End Function

    ''
    ' 利用者を追加する
    '
    ' @param strId            ID
    ' @param strSex           性別
    ' @param strName          名前
    ' @param strFurigana      ふりがな
    ' @param strBirthday      生年月日
    ' @param strSickRoomNo    病室番号
    '
    Public Overrides Function setClientAdd(ByVal strId As String, ByVal strSex As String, ByVal strName As String, ByVal strFurigana As String, ByVal strBirthday As String, ByVal strSickRoomNo As String) As Boolean
        ' ENTRY_DATE and ENTRY_USER_ID are written into the SQL text as literals, not as "?". They
        ' add no parameter, so the six placeholders line up with the six addParam calls in column
        ' order: ID, NAME, FURIGANA, BIRTHDAY, SEX, SICKROOM_NO.
        Try
            Dim strSql As String

            ' Removes the parameters left by the previous call on the shared command; without this
            ' the values would be bound in the wrong positions.
            m_oCommand.Parameters.Clear()
            ' The column order here must match the order in which the VALUES placeholders and
            ' their parameters are added below.
            strSql = "INSERT INTO CLIENT_MST(ID,NAME,FURIGANA,BIRTHDAY,SEX,SICKROOM_NO,ENTRY_DATE,ENTRY_USER_ID) "
            strSql = strSql & "VALUES("
            strSql = strSql & "?,"
            ' The caller supplies the ID. A non-numeric ID throws InvalidCastException before
            ' anything is written.
            Call addParam(OleDbType.Integer, CInt(strId))
            ' NAME
            strSql = strSql & "?,"
            ' Trim is called on each argument, so a Nothing argument throws
            ' NullReferenceException; callers pass "" for an empty field, which is stored as empty
            ' text.
            Call addParam(OleDbType.VarWChar, strName.Trim)
            ' FURIGANA
            strSql = strSql & "?,"
            Call addParam(OleDbType.VarWChar, strFurigana.Trim)
            'BIRTHDAY
            strSql = strSql & "?,"
            ' CDate parses with the current culture. An empty birthday throws, so a birthday is
            ' required here.
            Call addParam(OleDbType.Date, CDate(strBirthday.Trim))
            'SEX
            strSql = strSql & "?,"
            ' SEX is stored as trimmed text exactly as given; no check limits it to particular
            ' values.
            Call addParam(OleDbType.VarWChar, strSex.Trim)
            'SICKROOM_NO
            strSql = strSql & "?,"
            ' The sick room number is stored as text, so "201" and "0201" are different values for
            ' the list and filter queries.
            Call addParam(OleDbType.VarWChar, strSickRoomNo.Trim)
            ' ENTRY_DATE
            strSql = strSql & "#" & Date.Now & "#,"
            ' ENTRY_USER_ID
            strSql = strSql & m_iUserId.ToString()
            ' Date.Now is turned into text with the current culture's date format and enclosed in
            ' "#" so Jet reads it as a date literal.
            strSql = strSql & ")"

            ' The statement text is assigned only after all parts are appended, so the logged
            ' CommandText on failure is the previous SQL if an exception came from CInt or CDate
            ' above.
            m_oCommand.CommandText = strSql
            ' Any rejection by the database, such as a duplicate key, raises an exception that the
            ' catch logs and rethrows.
            m_oCommand.ExecuteNonQuery()

            ' This is the only assignment to the result, and the catch always rethrows, so the
            ' method either returns True or throws.
            setClientAdd = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        End Try

    End Function

    ''
    ' 利用者情報を変更する
    '
    ' @param strId            ID
    ' @param strSex           性別
    ' @param strName          名前
    ' @param strFurigana      ふりがな
    ' @param strBirthday      生年月日
    ' @param strSickRoomNo    病室番号
    '
    Public Overrides Function setClientChg(ByVal strId As String, ByVal strSex As String, ByVal strName As String, ByVal strFurigana As String, ByVal strBirthday As String, ByVal strSickRoomNo As String) As Boolean

        ' The SET values are bound first and the WHERE ID last, because the "?" marks are bound by
        ' position. Example: NAME, FURIGANA, BIRTHDAY, SEX and SICKROOM_NO take positions 0–4 and
        ' ID takes position 5.
        Try
            Dim strSql As String

            ' Clears parameters from the previous call so that positions start at 0.
            m_oCommand.Parameters.Clear()
            strSql = "UPDATE CLIENT_MST SET "
            ' NAME
            strSql = strSql & "NAME=?,"
            ' Every field is overwritten, so the caller must pass the full current record, not
            ' only the fields that changed.
            Call addParam(OleDbType.VarWChar, strName.Trim)
            ' FURIGANA
            strSql = strSql & "FURIGANA=?,"
            Call addParam(OleDbType.VarWChar, strFurigana.Trim)
            ' BIRTHDAY
            strSql = strSql & "BIRTHDAY=?,"
            ' CDate of an empty or unparsable birthday throws before any SQL runs, so nothing is
            ' changed.
            Call addParam(OleDbType.Date, CDate(strBirthday.Trim))
            ' SEX
            strSql = strSql & "SEX=?,"
            Call addParam(OleDbType.VarWChar, strSex.Trim)
            ' SICKROOM_NO
            strSql = strSql & "SICKROOM_NO=?,"
            Call addParam(OleDbType.VarWChar, strSickRoomNo.Trim)
            ' UP DATE
            strSql = strSql & "UP_DATE=#" & Date.Now & "#,"
            ' UP USER
            strSql = strSql & "UP_USER_ID=" & m_iUserId.ToString() & " "
            ' WHERE
            strSql = strSql & "WHERE ID=?"
            ' Trimmed before CInt; a non-numeric ID throws InvalidCastException and nothing is
            ' written.
            Call addParam(OleDbType.Integer, CInt(strId.Trim))

            m_oCommand.CommandText = strSql
            ' An ID that matches no row updates zero rows without error, and the method still
            ' returns True.
            m_oCommand.ExecuteNonQuery()

            ' Reached only when ExecuteNonQuery did not throw; the affected row count is not
            ' examined.
            setClientChg = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        End Try
    End Function

    ''
    ' 利用者を削除する
    '
    ' @param strId      ID
    '
    Public Overrides Function setClientDel(ByVal strId As String) As Boolean

        ' Only DEL_FLG and the audit columns change; the other client data stays in the row.
        Try
            Dim strSql As String

            m_oCommand.Parameters.Clear()
            ' Soft delete. The list queries keep only rows whose DEL_FLG is Null, so any value set
            ' here hides the row.
            strSql = "UPDATE CLIENT_MST SET DEL_FLG='1' "
            ' UP DATE
            strSql = strSql & ",UP_DATE=#" & Date.Now & "#"
            ' UP USER
            strSql = strSql & ",UP_USER_ID=" & m_iUserId.ToString() & " "
            ' WHERE
            strSql = strSql & "WHERE ID=?"
            ' The only parameter, matching the single "?" in the WHERE clause.
            Call addParam(OleDbType.Integer, CInt(strId.Trim))

            m_oCommand.CommandText = strSql
            ' A soft-deleted client's ID still counts in getMaxClientId, because that query does
            ' not filter on DEL_FLG.
            m_oCommand.ExecuteNonQuery()

            setClientDel = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        End Try

    End Function

    ''
    ' IDの最大値を取得する
    '
    ' @param なし
    ' @return IDの最大値
    Public Overrides Function getMaxClientId() As Integer
        ' The reader is kept outside the Try so the Finally can close it on both the success path
        ' and the failure path.
        Dim oDr As OleDbDataReader = Nothing

        Try
            ' Defaults to 0, so the result is 0 when the aggregate comes back Null.
            Dim rtn As Integer
            m_oCommand.Parameters.Clear()
            ' MAX runs over all rows, deleted ones included. Example: IDs 1, 2 and 5 with 5
            ' soft-deleted still return 5, so an ID derived from this value does not reuse 5.
            m_oCommand.CommandText = "SELECT MAX(ID) FROM CLIENT_MST "
            oDr = m_oCommand.ExecuteReader()

            While oDr.Read()
                ' oDr.Item(0) is an Object; assigning it to the Integer rtn converts it
                ' implicitly.
                If Not oDr.IsDBNull(0) Then
                    rtn = oDr.Item(0)
                Else
                    ' An empty table makes MAX return one Null row, which becomes 0.
                    rtn = 0
                End If
                ' An aggregate without GROUP BY returns exactly one row, so only that first row is
                ' read.
                Exit While
            End While
            ' The value is read before the Finally closes the reader.
            getMaxClientId = rtn
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try
    End Function

    ''
    ' 病室番号リストを取得する
    '
    ' @param cmbSickRoomNo     コンボボックスオブジェクト
    '
    Public Overrides Function getSickRoomNoList(ByVal cmbSickRoomNo As ComboBox) As Boolean
        ' The reader is closed in the Finally whether or not reading succeeds.
        Dim oDr As OleDbDataReader = Nothing

        Try
            m_oCommand.Parameters.Clear()
            ' Only clients whose DEL_FLG is Null contribute. DISTINCT makes each sick room appear
            ' once, and a Null sick room becomes a single row. If the column is text, ordering is
            ' by characters, so "10" sorts before "9".
            m_oCommand.CommandText = "SELECT DISTINCT SICKROOM_NO FROM CLIENT_MST WHERE ISNULL(DEL_FLG) ORDER BY SICKROOM_NO "
            oDr = m_oCommand.ExecuteReader()

            ' Items are appended to whatever the combo box already holds; the caller must clear it
            ' first to avoid repeated entries.
            While oDr.Read()
                If oDr.IsDBNull(0) Then
                    ' A Null sick room is shown as an empty entry, so clients with no room can
                    ' still be selected.
                    cmbSickRoomNo.Items.Add("")
                Else
                    cmbSickRoomNo.Items.Add(oDr.Item(0))
                End If
            End While

        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try

    End Function

    ''
    ' 利用者IDリストを取得する
    '
    ' @param cmbClientId  コンボボックスオブジェクト
    '
    Public Overrides Function getClientIdList(ByVal cmbClientId As ComboBox) As Boolean

        Dim oDr As OleDbDataReader = Nothing

        Try
            m_oCommand.Parameters.Clear()
            ' Deleted clients are left out, and IDs come back in ascending order.
            m_oCommand.CommandText = "SELECT ID FROM CLIENT_MST WHERE ISNULL(DEL_FLG) ORDER BY ID "
            oDr = m_oCommand.ExecuteReader()

            While oDr.Read()
                If oDr.IsDBNull(0) Then
                    ' A Null ID becomes an empty entry so that the entries stay in step with the
                    ' query rows.
                    cmbClientId.Items.Add("")
                Else
                    cmbClientId.Items.Add(oDr.Item(0))
                End If
            End While

        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try

    End Function

    ''
    ' 利用者一覧を取得する
    '
    ' @param table      データテーブルオブジェクト
    ' @param strId      ID
    '
    Public Overrides Function getClientList(ByVal table As DataTable, ByVal strId As String) As Boolean
        ' Empty strings switch off the name, birthday and sick room filters in the full overload,
        ' so this lists by ID only, or lists every undeleted client when strId is also empty.
        Return getClientList(table, strId, "", "", "")
    End Function

    ''
    ' 利用者一覧を取得する
    '
    ' @param table          データテーブルオブジェクト
    ' @param strId          ID
    ' @param strClientName  名前
    ' @param strSickRoomNo  病室番号
    '
    Public Overrides Function getClientList(ByVal table As DataTable, ByVal strId As String, ByVal strClientName As String, ByVal strSickRoomNo As String) As Boolean
        ' Passes an empty birthday so that only the ID, name and sick room filters can apply.
        Return getClientList(table, strId, strClientName, "", strSickRoomNo)
    End Function

    ''
    ' 利用者一覧を取得する
    '
    ' @param table          データテーブルオブジェクト
    ' @param strId          ID
    ' @param strClientName  名前
    ' @param strBirthday    生年月日
    ' @param strSickRoomNo  病室番号
    '
    Public Overrides Function getClientList(ByVal table As DataTable, ByVal strId As String, ByVal strClientName As String, ByVal strBirthday As String, ByVal strSickRoomNo As String) As Boolean

        ' Filters that are given are combined with AND. An empty or blank argument drops its
        ' filter, while a Nothing argument throws at its Trim call.
        Dim oDr As OleDbDataReader = Nothing

        Try
            Dim strSql As String

            ' Each filter adds its "?" and its parameter together, in the same order, so the
            ' positions line up however many filters are present.
            m_oCommand.Parameters.Clear()
            ' FORMAT returns the birthday as text in year/month/day order, for example 1940/03/07.
            strSql = "SELECT ID, NAME, FURIGANA, FORMAT(BIRTHDAY,'YYYY/MM/DD') AS BIRTHDAY, SEX, SICKROOM_NO "
            ' The base query already has its WHERE clause, so every filter below starts with "
            ' AND".
            strSql = strSql & "FROM CLIENT_MST WHERE ISNULL(DEL_FLG) "

            ' Example: ID "", name "Ta", birthday "", sick room "201" produce two "?" marks, with
            ' "%Ta%" bound at position 0 and "201" at position 1.
            If "" <> strId.Trim() Then
                ' ID
                strSql = strSql & " AND ID = ?"
                ' A non-numeric ID throws InvalidCastException before the query runs.
                Call addParam(OleDbType.Integer, CInt(strId.Trim()))
            End If

            If "" <> strClientName.Trim() Then
                ' NAME
                strSql = strSql & " AND NAME LIKE ?"
                ' Wrapped in "%" so that the name matches anywhere in NAME.
                Call addParam(OleDbType.VarWChar, "%" & strClientName.Trim() & "%")
            End If

            ' An unparsable birthday makes CDate throw; the check above only skips a blank
            ' birthday.
            If "" <> strBirthday.Trim() Then
                ' BIRTHDAY
                strSql = strSql & " AND BIRTHDAY=?"
                ' Compared as a Date, so this matches only rows stored without a time part, as
                ' setClientAdd and setClientChg store them.
                Call addParam(OleDbType.Date, CDate(strBirthday))
            End If

            ' Compared for exact equality as trimmed text; a partial room number matches nothing.
            If "" <> strSickRoomNo.Trim() Then
                ' SICKROOM_NO
                strSql = strSql & " AND SICKROOM_NO = ? "
                Call addParam(OleDbType.VarWChar, strSickRoomNo.Trim())
            End If

            ' Results come back in ascending ID order whatever filters were applied.
            strSql = strSql & " ORDER BY ID "
            m_oCommand.CommandText = strSql
            oDr = m_oCommand.ExecuteReader()

            ' recToTable adds one column per query column to the table, so the table passed in
            ' must not already hold columns with these names.
            Call recToTable(table, oDr)

            ' Reached only if the query and the copy into the table both succeeded.
            getClientList = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try

    End Function

    ''
    ' 利用者を追加する
    '
    ' @param strId          ID
    ' @param strName        名前
    ' @param strPasswd      パスワード
    ' @param strAuthority   利用者権限
    '
    Public Overrides Function setUserAdd(strId As String, strName As String, strPasswd As String, strAuthority As String) As Boolean
        Try
            Dim strPasswdbCrypto As String
            Dim strSql As String

            ' パスワード暗号化
            strPasswdbCrypto = UtilShared.EncryptString(strPasswd)
            ' The password is encrypted before this point, so only the encrypted text reaches the
            ' database; openDatabase decrypts it to compare.
            m_oCommand.Parameters.Clear()
            strSql = "INSERT INTO USER_MST(ID,NAME,PASSWD,AUTHORITY,ENTRY_DATE,ENTRY_USER_ID) "
            strSql = strSql & "VALUES("
            strSql = strSql & "?"
            ' Unlike the other ID arguments this one is not trimmed before CInt; a non-numeric ID
            ' throws before anything is written.
            Call addParam(OleDbType.Integer, CInt(strId))
            strSql = strSql & ",?"
            Call addParam(OleDbType.VarWChar, strName.Trim)
            strSql = strSql & ",?"
            ' The encrypted text is what gets stored; whatever UtilShared.EncryptString returns is
            ' written after Trim.
            Call addParam(OleDbType.VarWChar, strPasswdbCrypto.Trim)
            strSql = strSql & ",?"
            ' AUTHORITY is stored as trimmed text with no check of its value.
            Call addParam(OleDbType.VarWChar, strAuthority.Trim)
            ' The entry date is a "#" literal in the SQL text and adds no parameter, so the four
            ' placeholders still match the four addParam calls.
            strSql = strSql & ",#" & Date.Now & "#"
            ' m_iUserId keeps the ID from the last successful login, even after closeDatabase.
            strSql = strSql & "," & m_iUserId.ToString() & " "
            strSql = strSql & ")"

            m_oCommand.CommandText = strSql
            ' Because openDatabase filters out deleted users only, adding a NAME that already
            ' exists on another active user means only the first matching row is ever tested at
            ' login.
            m_oCommand.ExecuteNonQuery()

            ' Returns True or throws; the inserted row count is not checked.
            setUserAdd = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        End Try

    End Function

    ''
    ' 利用者を変更する
    '
    ' @param strId          ID
    ' @param strName        名前
    ' @param strPasswd      パスワード
    ' @param strAuthority   利用者権限
    '
    Public Overrides Function setUserChg(ByVal strId As String, ByVal strName As String, ByVal strPasswd As String, ByVal strAuthority As String) As Boolean
        Try
            Dim strPasswdbCrypto As String
            Dim strSql As String

            ' パスワード暗号化
            strPasswdbCrypto = UtilShared.EncryptString(strPasswd)
            ' Clears earlier parameters; the four placeholders are then bound as NAME, PASSWD and
            ' AUTHORITY, followed by ID.
            m_oCommand.Parameters.Clear()
            strSql = "UPDATE USER_MST SET "
            ' openDatabase looks users up by NAME, so changing it changes the name needed to log
            ' in.
            strSql = strSql & "NAME=?"
            Call addParam(OleDbType.VarWChar, strName.Trim)
            strSql = strSql & ",PASSWD=?"
            ' PASSWD is always rewritten from strPasswd, so the caller must pass the current
            ' password even when only the name or authority changes.
            Call addParam(OleDbType.VarWChar, strPasswdbCrypto.Trim)
            strSql = strSql & ",AUTHORITY=?"
            Call addParam(OleDbType.VarWChar, strAuthority.Trim)
            strSql = strSql & ",UP_DATE=#" & Date.Now & "#"
            strSql = strSql & ",UP_USER_ID=" & m_iUserId.ToString() & " "
            strSql = strSql & "WHERE ID=?"
            ' Bound last because the WHERE "?" follows the three SET placeholders.
            Call addParam(OleDbType.Integer, CInt(strId.Trim))

            m_oCommand.CommandText = strSql
            ' An ID with no row updates nothing and still returns True.
            m_oCommand.ExecuteNonQuery()

            setUserChg = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        End Try

    End Function

    ''
    ' 利用者を削除する
    '
    ' @param strId   ID
    '
    Public Overrides Function setUserDel(ByVal strId As String) As Boolean
        Try
            Dim strSql As String

            ' openDatabase filters on ISNULL(DEL_FLG), so a soft-deleted user can no longer log
            ' in.
            m_oCommand.Parameters.Clear()
            ' Soft delete. getUserIdList and getUserList then skip this user.
            strSql = "UPDATE USER_MST SET DEL_FLG='1' "
            ' UP DATE
            strSql = strSql & ",UP_DATE=#" & Date.Now & "#"
            ' UP USER
            strSql = strSql & ",UP_USER_ID=" & m_iUserId.ToString() & " "
            ' WHERE
            strSql = strSql & "WHERE ID=?"
            ' A non-numeric ID throws InvalidCastException and no row is changed.
            Call addParam(OleDbType.Integer, CInt(strId.Trim))

            m_oCommand.CommandText = strSql
            ' The deleted user's ID still counts toward getMaxUserId.
            m_oCommand.ExecuteNonQuery()

            setUserDel = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        End Try
    End Function

    ''
    ' IDの最大値を取得する
    '
    ' @param なし
    ' @return IDの最大値
    '
    Public Overrides Function getMaxUserId() As Integer

        ' The reader is closed in the Finally on every path.
        Dim oDr As OleDbDataReader = Nothing

        Try
            Dim rtn As Integer
            m_oCommand.Parameters.Clear()
            ' Deleted users are included, so an ID derived from the maximum does not collide with
            ' a soft-deleted user.
            m_oCommand.CommandText = "SELECT MAX(ID) FROM USER_MST "
            oDr = m_oCommand.ExecuteReader()

            While oDr.Read()
                If Not oDr.IsDBNull(0) Then
                    ' Only the single aggregate row is read; an empty table gives one Null row and
                    ' the result is 0.
                    rtn = oDr.Item(0)
                Else
                    rtn = 0
                End If
                Exit While
            End While
            getMaxUserId = rtn
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try

    End Function

    ''
    ' 利用者IDリストを取得する
    '
    ' @param cmbId      コンボボックスオブジェクト
    '
    Public Overrides Function getUserIdList(ByVal cmbId As ComboBox) As Boolean
        Dim oDr As OleDbDataReader = Nothing

        Try
            m_oCommand.Parameters.Clear()
            ' Deleted users are left out, and IDs come back in ascending order.
            m_oCommand.CommandText = "SELECT ID FROM USER_MST WHERE ISNULL(DEL_FLG) ORDER BY ID "
            oDr = m_oCommand.ExecuteReader()

            ' Entries are appended; the caller must clear the combo box beforehand to avoid
            ' repeats.
            While oDr.Read()
                If oDr.IsDBNull(0) Then
                    cmbId.Items.Add("")
                Else
                    cmbId.Items.Add(oDr.Item(0))
                End If
            End While

        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try

    End Function

    ''
    ' 利用者一覧を取得する
    '
    ' @param table      データテーブルオブジェクト
    ' @param strId      ID
    ' @param strName    名前
    '
    Public Overrides Function getUserList(table As DataTable, strId As String, strName As String) As Boolean

        ' Same filter scheme as getClientList: a blank argument drops its filter, and a Nothing
        ' argument throws at Trim.
        Dim oDr As OleDbDataReader = Nothing

        Try
            Dim strSql As String

            m_oCommand.Parameters.Clear()
            ' PASSWD is selected so that recToTable can decrypt it; the resulting table holds the
            ' readable password.
            strSql = "SELECT ID, NAME, PASSWD, AUTHORITY FROM USER_MST WHERE ISNULL(DEL_FLG) "

            ' ID and name parameters are added in the same order as their "?" marks; with both
            ' given, ID is position 0 and "%name%" is position 1.
            If "" <> strId.Trim() Then
                ' ID
                strSql = strSql & " AND ID = ?"
                Call addParam(OleDbType.Integer, CInt(strId.Trim()))
            End If

            If "" <> strName.Trim() Then
                ' NAME
                strSql = strSql & " AND NAME LIKE ?"
                ' Wrapped in "%" so that a partial name matches anywhere in NAME.
                Call addParam(OleDbType.VarWChar, "%" & strName.Trim() & "%")
            End If

            strSql = strSql & " ORDER BY ID "
            m_oCommand.CommandText = strSql
            oDr = m_oCommand.ExecuteReader()

            ' The table must have no columns named ID, NAME, PASSWD or AUTHORITY yet, because
            ' recToTable adds them.
            Call recToTable(table, oDr)

            getUserList = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try

    End Function

    ''
    ' レコードセットをデータテーブルへ反映する
    '
    ' @param table    データテーブルオブジェクト
    ' @param dr       レコードセット
    '
    Private Sub recToTable(table As DataTable, dr As OleDbDataReader)

        ' Copies every row of the reader into the table, with all values as text.
        Dim iCol As Integer
        Dim oRow As DataRow
        Dim iRow As Integer

        Try
            ' One String column is added for each reader column, named as the query names it. For
            ' example, the alias BIRTHDAY in getClientList becomes the column name. Columns.Add
            ' throws DuplicateNameException if the table already has that name, so each table is
            ' filled only once.
            For iCol = 0 To dr.FieldCount - 1
                table.Columns.Add(dr.GetName(iCol), GetType(String))
            Next iCol

            ' Each value is converted to text by the String column type. Example: ID 12 becomes
            ' "12". The date and time columns of VITAL become text here as well, which
            ' setVitalList later parses back with CDate.
            While dr.Read()
                oRow = table.NewRow()
                ' iRow steps through the columns of the current reader row, using the same index
                ' for the DataRow because the columns were added in reader order.
                For iRow = 0 To dr.FieldCount - 1
                    ' 値がヌルの場合
                    If dr.IsDBNull(iRow) Then
                        ' Null becomes "", so callers check for an empty string rather than
                        ' DBNull.
                        oRow(iRow) = ""
                        ' パスワードの場合
                    ElseIf "PASSWD" = dr.GetName(iRow) Then
                        ' The column-name check is exact and case-sensitive, so only a column
                        ' named PASSWD is decrypted; any other name or alias is copied as stored.
                        oRow(iRow) = UtilShared.DecryptString(dr(iRow))
                    Else
                        oRow(iRow) = dr(iRow)
                    End If
                Next iRow
                ' Rows added before an exception stay in the table, so after a failure in mid-read
                ' the caller's table may hold a partial result.
                table.Rows.Add(oRow)
            End While

        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
        End Try
    End Sub

    ''
    ' バイタル一覧を取得する
    '
    ' @param table    データテーブルオブジェクト
    ' @param strId    ID
    '
    Public Overrides Function getVitalList(ByVal table As DataTable, ByVal strId As String) As Boolean

        ' A Nothing or blank ID returns False without touching the database.
        If strId Is Nothing Then
            Return False
        End If
        If "" = strId.Trim() Then
            Return False
        End If

        Dim oDr As OleDbDataReader = Nothing

        Try
            Dim strSql As String

            m_oCommand.Parameters.Clear()
            ' The table's columns follow this SELECT order: CHK_DATE first, then KT, HR, BP_MAX,
            ' BP_MIN, SaO2 and RR.
            strSql = "SELECT CHK_DATE, KT, HR, BP_MAX, BP_MIN, SaO2, RR FROM VITAL WHERE "
            strSql = strSql & " CLIENT_ID = ?"
            ' Trimmed before CInt; a non-numeric ID throws InvalidCastException.
            Call addParam(OleDbType.Integer, CInt(strId.Trim()))
            strSql = strSql & " AND ISNULL(DEL_FLG)"
            ' Measurements come back oldest first for the given client, with soft-deleted rows
            ' left out.
            strSql = strSql & " ORDER BY CHK_DATE "
            m_oCommand.CommandText = strSql
            oDr = m_oCommand.ExecuteReader()

            ' The table must not already hold these column names, or recToTable throws.
            Call recToTable(table, oDr)

            getVitalList = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try

    End Function

    ''
    ' バイタル情報を変更する
    '
    ' @param oRow   データ行オブジェクト
    ' @param strId  ID
    '
    Public Overrides Function setVitalList(ByVal oRow As DataRow, ByVal strId As String) As Boolean

        ' A Nothing or blank ID returns False before any SQL is built.
        If strId Is Nothing Then
            Return False
        End If
        If "" = strId.Trim() Then
            Return False
        End If

        Dim oDr As OleDbDataReader = Nothing

        Try
            Dim strSql As String

            ' Clears old parameters. The "?" count then varies with how many of the six
            ' measurement fields are filled in.
            m_oCommand.Parameters.Clear()
            ' Placeholder order: CLIENT_ID and CHK_DATE, then only the filled-in fields among KT,
            ' SaO2, HR, RR, BP_MAX and BP_MIN in that order, then CLIENT_ID and CHK_DATE again.
            ' Example: KT "36.5" and HR "72" with the rest blank give six parameters.
            strSql = "UPDATE VITAL SET "
            ' CLIENT_ID
            strSql = strSql & " CLIENT_ID=?"
            ' CLIENT_ID is set to the same value that the WHERE clause matches, so it never moves
            ' a row to another client.
            Call addParam(OleDbType.Integer, CInt(strId))
            ' CHK_DATE
            strSql = strSql & ",CHK_DATE=?"
            ' The row's fields are treated as strings with Trim, as recToTable produces them; a
            ' blank or unparsable CHK_DATE makes CDate throw before any update.
            Call addParam(OleDbType.Date, CDate(oRow("CHK_DATE").Trim()))
            ' KT
            strSql = strSql & ",KT="
            ' An empty or "0" field writes the literal 0 and adds no parameter, so a cleared field
            ' is stored as 0, not Null. Example: KT "36.5" binds 36.5; KT "" gives "KT=0". Because
            ' no parameter is added, the "?" count still matches.
            If "" <> oRow("KT").Trim() And "0" <> oRow("KT").Trim() Then
                strSql = strSql & "?"
                ' CDbl parses with the current culture's decimal separator; text that does not
                ' parse throws and nothing is updated.
                Call addParam(OleDbType.Double, CDbl(oRow("KT").Trim()))
            Else
                strSql = strSql & "0"
            End If
            ' SaO2
            strSql = strSql & ",SaO2="
            If "" <> oRow("SaO2").Trim() And "0" <> oRow("SaO2").Trim() Then
                strSql = strSql & "?"
                ' Same rule as KT: a blank or "0" SaO2 is written as the literal 0 and adds no
                ' parameter.
                Call addParam(OleDbType.Double, CDbl(oRow("SaO2").Trim()))
            Else
                strSql = strSql & "0"
            End If
            ' HR
            strSql = strSql & ",HR="
            If "" <> oRow("HR").Trim() And "0" <> oRow("HR").Trim() Then
                strSql = strSql & "?"
                ' Same rule for HR; only a non-blank, non-"0" value is bound.
                Call addParam(OleDbType.Double, CDbl(oRow("HR").Trim()))
            Else
                strSql = strSql & "0"
            End If
            ' RR
            strSql = strSql & ",RR="
            If "" <> oRow("RR").Trim() And "0" <> oRow("RR").Trim() Then
                strSql = strSql & "?"
                ' Same rule for RR.
                Call addParam(OleDbType.Double, CDbl(oRow("RR").Trim()))
            Else
                strSql = strSql & "0"
            End If
            ' BP_MAX
            strSql = strSql & ",BP_MAX="
            If "" <> oRow("BP_MAX").Trim() And "0" <> oRow("BP_MAX").Trim() Then
                strSql = strSql & "?"
                ' Same rule for BP_MAX.
                Call addParam(OleDbType.Double, CDbl(oRow("BP_MAX").Trim()))
            Else
                strSql = strSql & "0"
            End If
            ' BP_MIN
            strSql = strSql & ",BP_MIN="
            If "" <> oRow("BP_MIN").Trim() And "0" <> oRow("BP_MIN").Trim() Then
                strSql = strSql & "?"
                ' Same rule for BP_MIN; this is the last measurement parameter before the WHERE
                ' values.
                Call addParam(OleDbType.Double, CDbl(oRow("BP_MIN").Trim()))
            Else
                strSql = strSql & "0"
            End If
            ' UP DATE
            strSql = strSql & ",UP_DATE=#" & Date.Now & "# "
            ' UP USER
            strSql = strSql & ",UP_USER_ID=" & m_iUserId.ToString() & " "
            ' WHERE
            strSql = strSql & " WHERE CLIENT_ID=?"
            ' CLIENT_ID and CHK_DATE are bound a second time here because the WHERE placeholders
            ' come after all the SET placeholders.
            Call addParam(OleDbType.Integer, CInt(strId))
            ' The WHERE matches the exact stored date and time. The CHK_DATE text must convert
            ' back to the stored value, or zero rows change and the method returns False.
            strSql = strSql & " AND CHK_DATE=?"
            Call addParam(OleDbType.Date, CDate(oRow("CHK_DATE").Trim()))

            m_oCommand.CommandText = strSql
            ' Exactly one changed row counts as success. Zero rows give False. More than one row
            ' with the same CLIENT_ID and CHK_DATE also gives False, though those rows have
            ' already been updated.
            Dim iRowcnt As Integer
            iRowcnt = m_oCommand.ExecuteNonQuery()
            If 1 = iRowcnt Then
                setVitalList = True
            Else
                setVitalList = False
            End If
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try
    End Function

    ''
    ' 利用者バイタルを追加する
    '
    ' @param oRow   データ行オブジェクト
    ' @param strId  ID
    '
    Public Overrides Function setVitalAdd(oRow As DataRow, strId As String) As Boolean
        ' The column list and the VALUES list are built in two passes with the same conditions in
        ' the same field order, so each included column gets exactly one "?" and one parameter.
        Try
            Dim strSql As String
            ' Clears parameters left by the previous call on the shared command.
            m_oCommand.Parameters.Clear()
            ' Example: KT "36.5" and HR "72" with the other fields blank give the columns
            ' CLIENT_ID, CHK_DATE, KT, HR, ENTRY_DATE and ENTRY_USER_ID, with four bound
            ' parameters.
            strSql = "INSERT INTO VITAL(CLIENT_ID,CHK_DATE"
            'KT
            If "" <> oRow("KT").Trim() Then
                ' A blank field leaves its column out of the insert, so it takes the table's
                ' default. setVitalList instead writes 0 for a blank field.
                strSql = strSql & ",KT"
            End If
            'SaO2
            If "" <> oRow("SaO2").Trim() Then
                ' Unlike setVitalList, a value of "0" is not skipped here; it is included and
                ' bound as 0.
                strSql = strSql & ",SaO2"
            End If
            'HR
            If "" <> oRow("HR").Trim() Then
                strSql = strSql & ",HR"
            End If
            'RR
            If "" <> oRow("RR").Trim() Then
                strSql = strSql & ",RR"
            End If
            'BP_MAX
            If "" <> oRow("BP_MAX").Trim() Then
                strSql = strSql & ",BP_MAX"
            End If
            'BP_MIN
            If "" <> oRow("BP_MIN").Trim() Then
                ' BP_MIN is the last optional column; the audit columns always follow it.
                strSql = strSql & ",BP_MIN"
            End If
            ' ENTRY_DATE
            strSql = strSql & ",ENTRY_DATE"
            ' ENTRY_USER_ID
            strSql = strSql & ",ENTRY_USER_ID"
            ' ENTRY_DATE and ENTRY_USER_ID are always present, so the list is never left ending on
            ' an optional column.
            strSql = strSql & ") "

            strSql = strSql & "VALUES("
            ' The first placeholder belongs to CLIENT_ID, matching the first column in the list.
            strSql = strSql & "?"
            ' CLIENT_ID and CHK_DATE are always present and always come first, matching the column
            ' list.
            Call addParam(OleDbType.Integer, CInt(strId))
            'CHK_DATE
            strSql = strSql & ",?"
            ' CHK_DATE is required; a blank or unparsable value makes CDate throw before anything
            ' is inserted.
            Call addParam(OleDbType.Date, CDate(oRow("CHK_DATE").Trim()))
            'KT
            If "" <> oRow("KT").Trim() Then
                strSql = strSql & ",?"
                ' Bound as Double after CDbl, which parses with the current culture; text that
                ' does not parse throws.
                Call addParam(OleDbType.Double, CDbl(oRow("KT").Trim))
            End If
            'SaO2
            If "" <> oRow("SaO2").Trim() Then
                strSql = strSql & ",?"
                Call addParam(OleDbType.Double, CDbl(oRow("SaO2").Trim))
            End If
            'HR
            If "" <> oRow("HR").Trim() Then
                strSql = strSql & ",?"
                Call addParam(OleDbType.Double, CDbl(oRow("HR").Trim))
            End If
            'RR
            If "" <> oRow("RR").Trim() Then
                strSql = strSql & ",?"
                Call addParam(OleDbType.Double, CDbl(oRow("RR").Trim))
            End If
            'BP_MAX
            If "" <> oRow("BP_MAX").Trim() Then
                strSql = strSql & ",?"
                Call addParam(OleDbType.Double, CDbl(oRow("BP_MAX").Trim))
            End If
            'BP_MIN
            If "" <> oRow("BP_MIN").Trim() Then
                strSql = strSql & ",?"
                Call addParam(OleDbType.Double, CDbl(oRow("BP_MIN").Trim))
            End If
            ' ENTRY_DATE
            strSql = strSql & ",#" & Date.Now & "#"
            ' ENTRY_USER_ID
            strSql = strSql & "," & m_iUserId.ToString() & " "
            ' The audit values are literals, so the parameter count equals the number of "?"
            ' marks.
            strSql = strSql & ")"

            m_oCommand.CommandText = strSql
            ' Whether a second row with the same client and CHK_DATE is accepted depends on the
            ' table's own constraints; if it is, setVitalList later matches both rows and returns
            ' False.
            m_oCommand.ExecuteNonQuery()

            ' Returns True or throws; strId is not checked for Nothing or blank here, unlike
            ' setVitalList and setVitalDel.
            setVitalAdd = True
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        End Try
    End Function

    ''
    ' バイタル情報を削除する
    '
    ' @param  strId ID
    '
    Public Overrides Function setVitalDel(ByVal strId As String) As Boolean
        ' A Nothing or blank ID returns False without touching the database.
        If strId Is Nothing Then
            Return False
        End If
        If "" = strId.Trim() Then
            Return False
        End If

        Dim oDr As OleDbDataReader = Nothing

        Try
            Dim strSql As String
            m_oCommand.Parameters.Clear()
            ' Soft-deletes every VITAL row of the client, not a single measurement. Any non-Null
            ' DEL_FLG hides the rows from getVitalList.
            strSql = "UPDATE VITAL SET "
            ' DEL_FLG
            strSql = strSql & " DEL_FLG=1"
            ' UP DATE
            strSql = strSql & ",UP_DATE=#" & Date.Now & "# "
            ' UP USER
            strSql = strSql & ",UP_USER_ID=" & m_iUserId.ToString() & " "
            ' WHERE
            strSql = strSql & " WHERE CLIENT_ID=?"
            ' The only parameter, bound to the single "?" in the WHERE clause.
            Call addParam(OleDbType.Integer, CInt(strId))

            m_oCommand.CommandText = strSql
            Dim iRowcnt As Integer
            iRowcnt = m_oCommand.ExecuteNonQuery()
            ' True when at least one row changed. The WHERE does not filter on DEL_FLG, so rows
            ' already deleted are matched again and still count. A client with no vital rows gives
            ' False.
            If 0 < iRowcnt Then
                setVitalDel = True
            Else
                setVitalDel = False
            End If
        Catch ex As Exception
            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            Throw (ex)
        Finally
            If oDr IsNot Nothing Then
                oDr.Close()
            End If
        End Try
    End Function

    ''
    '  DBを最適化する
    '
    '  @param なし
    '
    Public Overrides Function optimize() As Boolean

        '最適化失敗時のロックファイル
        Dim curDir As String = Application.StartupPath
        ' Same folder as the database file.
        Dim fileOptPath As String = curDir & "/optimize.lok"

        ' Steps: compact the live file into a new file, copy that file to the backup name and then
        ' over the live file, and delete the new file. CompactDatabase needs the source file free
        ' of open connections, so closeDatabase should run first.
        Try
            Dim fi As FileInfo
            Dim destConnStr As String
            Dim srcConnStr As String

            'DB(MDB)パス+DB名
            Dim strDbPathName As String = getDbPathName()

            'DB(MDB)ファイル
            Dim dbDstPathName As String = getDbPath() + "/mideLinNewDb.mdb"
            ' The backup name is overwritten on each run, so it only ever holds the most recent
            ' compacted copy.
            Dim dbOldPathName As String = getDbPath() + "/mideLinOld.mdb"

            'DB圧縮して新DBファイル作成
            Dim oJro As JetEngine = New JetEngine
            ' Locale Identifier sets the collating order of the compacted file. Source and
            ' destination use the same value so sorting and comparison do not change.
            srcConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strDbPathName + ";Locale Identifier=1041;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            destConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dbDstPathName + ";Locale Identifier=1041;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            ' CompactDatabase needs the destination name to be free. A new file left behind by a
            ' run that failed after this step makes later runs fail until it is removed.
            oJro.CompactDatabase(srcConnStr, destConnStr)

            '新DBを旧DBファイルとDBファイルへコピー
            fi = New FileInfo(dbDstPathName)
            ' mideLinOld.mdb is written before the live file. If the second copy fails, the live
            ' file is untouched and the catch block still runs.
            fi.CopyTo(dbOldPathName, True)
            ' Overwrites the live database file; this copy fails if the file is still held open by
            ' a connection.
            fi.CopyTo(strDbPathName, True)

            '新DBファイル削除
            fi = New FileInfo(dbDstPathName)
            ' Removed only after both copies succeeded; on failure the compacted file stays in the
            ' folder.
            fi.Delete()

            ' Success returns True and leaves any earlier optimize.lok in place.
            Return True
        Catch ex As Exception

            ' Any failure leaves an empty optimize.lok in the startup folder. Create overwrites an
            ' existing one, and Close releases the handle at once. A successful run does not
            ' remove this file.
            Dim fi As FileInfo = New FileInfo(fileOptPath)
            ' Creates the lock file in the startup folder, which getDbPath also returns, so it
            ' sits next to the database.
            fi.Create().Close()

            Dim stack As StackFrame
            Dim trace As StackTrace
            Dim strErrSrcFile As String

            stack = New StackFrame(True)
            trace = New StackTrace(stack)
            strErrSrcFile = trace.GetFrame(0).GetFileName + ":" + trace.GetFrame(0).GetFileLineNumber.ToString
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), "例外が発生しました" & strErrSrcFile, EventLogEntryType.Error)
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), ex.ToString, EventLogEntryType.Error)
            ' CommandText here is the last SQL run by the shared command, not anything from
            ' compaction.
            Call VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), m_oCommand.CommandText & strErrSrcFile, EventLogEntryType.Error)
            ' The exception is rethrown after the lock file is written, so the caller sees the
            ' failure as well as the lock file.
            Throw (ex)
        End Try

    End Function

End Class
