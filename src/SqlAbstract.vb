''' <summary>
''' Contract for the data store behind every screen: residents with rooms, staff users with
''' passwords and authority, vital-sign rows, and compaction. Each operation returns True on success
''' and False on failure, except getMaxClientId and getMaxUserId, which return an Integer. Callers
''' must check the Boolean, because a failure is reported through that value rather than by the
''' signature. Row ids are passed in as Strings while the max-id methods return Integer, so callers
''' convert between the two when building the next id. The list methods write into a ComboBox or
''' DataTable that the caller creates and owns.
''' </summary>
Public MustInherit Class SqlAbstract

	''' <summary>
	''' Factory that callers use instead of naming the concrete store. It always returns a new
	''' SqlMdb, so this is the one place that decides which store every caller of Create gets.
	''' </summary>
	Public Overloads Shared Function Create() As SqlAbstract
		' A fresh object on every call. Two calls to Create give two separate instances, so code
		' that opens the database on one instance must keep using that same instance.
		Return New SqlMdb
	End Function

	'◆◇--------------------------------------------------------------------------------
	'◆基本メソッド
	'◆基本メソッド
	'◆◇--------------------------------------------------------------------------------
	'-------------------------------------------------------
	'  関数名  : openDatabase
	'  機能    : データベースをオープン
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : ユーザID, パスワード, 文字コード
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function openDatabase(ByVal strUidPara As String, ByVal strPwdPara As String, ByVal strCharPara As String) As Boolean
	'-------------------------------------------------------
	'  関数名  : closeDatabase
	'  機能    : データベースをクローズ
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : なし
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function closeDatabase() As Boolean

	'◆◇--------------------------------------------------------------------------------
	'◆クライアントテーブル操作メソッド
	'◆クライアントテーブル操作メソッド
	'◆◇--------------------------------------------------------------------------------
	'-------------------------------------------------------
	'  関数名  : setClientAdd
	'  機能    : クライアントテーブルに行を追加
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : id, セックス, 名前, ふりがな, 生年月日, 病室番号
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function setClientAdd( _
               ByVal strId As String, _
               ByVal strSex As String, _
               ByVal strName As String, _
               ByVal strFurigana As String, _
               ByVal strBirthday As String, _
               ByVal strSickRoomNo As String) As Boolean

	'-------------------------------------------------------
	'  関数名  : setClientChg
	'  機能    : クライアントテーブルにある行を変更する
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : id, セックス, 名前, ふりがな, 生年月日, 病室番号
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function setClientChg( _
               ByVal strId As String, _
               ByVal strSex As String, _
               ByVal strName As String, _
               ByVal strFurigana As String, _
               ByVal strBirthday As String, _
               ByVal strSickRoomNo As String) As Boolean

	'-------------------------------------------------------
	'  関数名  : setClientDel
	'  機能    : クライアントテーブルにある行を削除する
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : id
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function setClientDel(ByVal strId As String) As Boolean

	'-------------------------------------------------------
	'  関数名  : getMaxClientId
	'  機能    : クライアントテーブルの最大ID番号を取得
	'  返り値  : 最大ID番号
	'  引数    : なし
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function getMaxClientId() As Integer

	'-------------------------------------------------------
	'  関数名  : getSickRoomNoList()
	'  機能    : 部屋一覧を読み込む
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : 部屋一覧を入れるコンボボックス
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function getSickRoomNoList(ByVal cmbSickRoomNo As System.Windows.Forms.ComboBox) As Boolean

	'-------------------------------------------------------
	'  関数名  : getClientIdList()
	'  機能    : IDの一覧を読み込む
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : IDを入れるコンボボックス
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function getClientIdList(ByVal cmbId As System.Windows.Forms.ComboBox) As Boolean

	'-------------------------------------------------------
	' 関数名: 	getClientList
	' 機能: 	クライアントテーブルを読み込む
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	要素を入れるテーブル、id
	' 備考: 	
	Public MustOverride Function getClientList(ByVal table As DataTable, _
                                          ByVal strId As String) As Boolean

	'-------------------------------------------------------
	' 関数名: 	getClientList
	' 機能: 	クライアントテーブルを読み込む
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	要素を入れるテーブル、検索条件
	' 備考: 	
	Public MustOverride Function getClientList(ByVal table As DataTable, _
                                          ByVal strId As String, ByVal strClientName As String, ByVal strSickRoomNo As String) As Boolean
	''' <summary>
	''' Third getClientList overload, which adds a birthday filter to the name and room filters. The
	''' overloads differ only in how many String arguments they take: two, four or five. Because
	''' every argument is a String, the compiler cannot catch swapped positions. A birthday passed
	''' where the room number belongs still compiles and is sent through as the wrong filter.
	''' </summary>
	Public MustOverride Function getClientList(ByVal table As DataTable, _
                                          ByVal strId As String, ByVal strClientName As String, ByVal strBirthday As String, ByVal strSickRoomNo As String) As Boolean

	'◆◇--------------------------------------------------------------------------------
	'◆ユーザテーブル操作メソッド
	'◆ユーザテーブル操作メソッド
	'◆◇--------------------------------------------------------------------------------
	'-------------------------------------------------------
	'  関数名  : setUserAdd
	'  機能    : ユーザテーブルに行を追加
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : userid, 名前, パスワード, 権限
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function setUserAdd(ByVal strId As String, _
                                        ByVal strName As String, _
                                        ByVal strPasswd As String, _
                                        ByVal strAuthority As String) As Boolean

	'-------------------------------------------------------
	'  関数名  : setUserChg
	'  機能    : ユーザテーブルにある行を変更する
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : userid, 名前, パスワード, 権限
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function setUserChg(ByVal strId As String, _
	ByVal strName As String, _
	ByVal strPasswd As String, _
	ByVal strAuthority As String) As Boolean

	'-------------------------------------------------------
	'  関数名  : setUserDel
	'  機能    : ユーザテーブルにある行を削除する
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : userid
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function setUserDel(ByVal strId As String) As Boolean

	'-------------------------------------------------------
	'  関数名  : getMaxUserId
	'  機能    : ユーザテーブルの最大ID番号を取得
	'  返り値  : 最大ID番号
	'  引数    : なし
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function getMaxUserId() As Integer

	'-------------------------------------------------------
	'  関数名  : getUserIdList()
	'  機能    : IDの一覧を読み込む
	'  返り値  : 成功したらtrue失敗したらfalse
	'  引数    : IDを入れるコンボボックス
	'  備考    : 
	'-------------------------------------------------------
	Public MustOverride Function getUserIdList(ByVal cmbId As System.Windows.Forms.ComboBox) As Boolean

	'-------------------------------------------------------
	' 関数名: 	getUserList
	' 機能: 	ユーザテーブルを読み込む
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	要素を入れるテーブル、id、名前
	' 備考: 	
	Public MustOverride Function getUserList(ByVal table As DataTable, _
	ByVal strId As String, _
	ByVal strName As String) As Boolean

	'◆◇--------------------------------------------------------------------------------
	'◆バイタルテーブル操作メソッド
	'◆バイタルテーブル操作メソッド
	'◆◇--------------------------------------------------------------------------------
	'-------------------------------------------------------
	' 関数名: getVitalList
	' 機能: 	一覧を読み込む
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	要素を入れるテーブル、id
	' 備考: 	
	Public MustOverride Function getVitalList(ByVal table As DataTable, _
	ByVal strId As String) As Boolean

	' 関数名: setVitalList
	' 機能: 	一行を更新に書き込む
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	行、id
	' 備考: 
	Public MustOverride Function setVitalList(ByVal oRow As System.Data.DataRow, ByVal strId As String) As Boolean

	' 関数名: setVitalAdd
	' 機能: 	一行を追加する
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	行、id
	' 備考: 
	Public MustOverride Function setVitalAdd(ByVal oRow As System.Data.DataRow, ByVal strId As String) As Boolean

	' 関数名: setVitalDel
	' 機能: 	一行を削除する
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	id
	' 備考: 
	Public MustOverride Function setVitalDel(ByVal strId As String) As Boolean

	'◆◇--------------------------------------------------------------------------------
	'◆データベースメソッド(最適化)
	'◆データベースメソッド(最適化)
	'◆◇--------------------------------------------------------------------------------
	' 関数名: 	optimize
	' 機能: 	データベースをコンパクト化
	' 返り値: 	成功したらtrue失敗したらfalse
	' 引数: 	なし
	' 備考:
	Public MustOverride Function optimize() As Boolean

End Class
