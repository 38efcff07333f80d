''' <summary>
''' Values are implicit and follow declaration order from ERR_TAITOL = 0, so ERR_EXIT is 1.
''' Inserting, removing or reordering a member shifts the number of every later member; new codes
''' are safest appended at the end.
''' </summary>
Public Enum eMsg
  ERR_TAITOL = 0
  ERR_EXIT                      '終了確認メッセージ
  ERR_LICENSE_KEY               'キーファイル作成エラー
  ERR_LICENSE_ENTYR             'ライセンス認証エラー
  ERR_LICENSE_EXTRA_ENTRY       '追加ライセンス認証時エラー
  ERR_LICENSE_INIT              '初期化エラー
  ERR_LICENSE_INIT_LICENSE      '初期化エラー(本体)
  ERR_LICENSE_INIT_EXTRA        '初期化エラー(追加)
  ERR_LICENSE_INST              'インストールエラー
  ERR_LICENSE_CNV_DEC           'ライセンスの変換(Hexto10進数)エラー
  ERR_DB_OPEN                   'DB使用エラー
  ERR_FRM_USER_DATASEL          'データが選択されていない
  ERR_FRM_USER_ID_NO            '職員IDが未入力
  ERR_FRM_USER_ID               '入力した職員IDが半角英数字でない
  ERR_FRM_USER_PWD_NO           'パスワードが未入力
  ERR_FRM_USER_PWD_IDEN_NO      'パスワードが１つもインディケータを含まない
  ERR_FRM_USER_PWD_SAME         'パスワードが2回目と異なる
  ERR_FRM_USER_PWD_CHAR         'パスワードに半角英数字以外の「文字」を含む
  ERR_FRM_USER_AUTHORITY_SEL    '権限が未入力
  ERR_FRM_USER_NAME             '職員氏名が未入力
  ERR_FRM_USER_ADD              '既に登録されている職員のため追加できない
  ERR_FRM_USER_CHG              '既に登録されている職員のため変更できない
  ERR_FRM_USER_DEL              '削除できない
  ERR_FRM_CLIENT_DATASEL        'データが選択されていない
  ERR_FRM_CLIENT_SEXSEL         '性別が未選択
  ERR_FRM_CLIENT_ID_NO          'I Dが未入力
  ERR_FRM_CLIENT_ID             '入力したI Dが半角数字でない、または４桁でない
  ERR_FRM_CLIENT_NAME           '利用者氏名が未入力
  ERR_FRM_CLIENT_NAME_DOUBLE    '同一氏名の登録を許可しない場合に同一名が存在する時
  ERR_FRM_CLIENT_FURI           'ふりがなが漢字や英数字などを含んでいるまたは未入力
  ERR_FRM_CLIENT_KANA           'カナが全角文字でない
  ERR_FRM_CLIENT_BATHDAY_SURA   '生年月日が存在しない日付
  ERR_FRM_CLIENT_BATHDAY_DIGIT  '生年月日の日付が数値以外の場合
  ERR_FRM_CLIENT_BATHDAY        '生年月日が未来の場合
  ERR_FRM_CLIENT_SICK_ROOM_NO   '病室番号が未入力
  ERR_FRM_CLIENT_DOUBLE         'Ｉ.Ｄが既存にある時
  ERR_FRM_CLIENT_ADD            '追加できない
  ERR_FRM_CLIENT_CHG            '変更できない
  ERR_FRM_CLIENT_DEL            '削除できない
  ERR_FRM_VITAL_DIGIT           '血圧値、Pulse値、体温値が数値でない
  ERR_FRM_VITAL_DOUBLE          'Dateが既存にある時
  ERR_FRM_VITAL_CHG             '変更できない
  ERR_FRM_SEL                   '戻り値を返さない場合
  ERR_FRM_LICENSE_SET           'より大きいライセンスに変更しようとしている場合
  ERR_FRM_DATETIME_NOTIME       '時刻を入力していない場合
  ERR_FRM_DATETIME_DOUBLE       '年月日時刻が同一
  ERR_FRM_DATETIME_EQUAL        '選択入力日付と記録日が一致しない

  ''' <summary>
  ''' Numbering does not restart here: this member continues from ERR_FRM_DATETIME_EQUAL (46) and is
  ''' 47, so the MSG_ group shares one range with the ERR_ group.
  ''' </summary>
  MSG_TAITOL_CONF       'タイトル名称
  MSG_FRM_CLIENT_ADD    '利用者を追加します。よろしいですか？
  MSG_FRM_CLIENT_DEL    '利用者を削除します。復帰しませんがよろしいですか？
  MSG_FRM_VITAL_ADD     'バイタルを追加します。よろしいですか？
  MSG_FRM_VITAL_ADD_NOCHG '行の未入力のバイタルデータを、現在の日時で追加します。よろしいですか？
End Enum
