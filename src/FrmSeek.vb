''' <summary>
''' Form名   : 検索画面
''' 機能概要 : 検索条件を指定して、検索を行う
''' </summary>
Partial Public Class FrmSeek

#Region " 初期処理 "

    ''' <summary>
    ''' Form size recorded at the last layout change; it stays zero until the first chgSize call,
    ''' which fills it from the current size so that first call computes a zero size change.
    ''' </summary>
    Private szFrmold As Size
    Private szSelHigh As Size
    ''' <summary>
    ''' Set only by the one-argument constructor; the value "FrmUserEntry" selects user search, and
    ''' any other value, including Nothing from the parameterless constructor, selects client
    ''' search.
    ''' </summary>
    Private fromFrmName As String

    '利用者カラム名
    Private strClientColName() As String = {"ID", "氏名", "フリガナ", "生年月日", "性別", "病室No"}
    '性別
    Private strSexName() As String = {"男性", "女性"}
    'ユーザー名
    Private strUserColName() As String = {"ユーザーID", "ユーザー名", "パスワード", "権限"}
    '権限
    Private strAuthorityName() As String = {"全権限"}

#End Region

#Region " その他処理 "
    ''' <summary>
    ''' 画面ロード処理
    ''' 前処理に渡された、呼び出し元の画面名によって、動作を切り替える
    ''' </summary>
    Private Sub FrmSeek_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ユーザエントリーか否かで、表示を切り替える
        If (fromFrmName = "FrmUserEntry") Then
            ' User search has no room filter, so the room label and combo are hidden.
            lblName.Text = "ユーザー名"
            Me.lblSickRoomNo.Visible = False
            Me.cmbSickRoomNo.Visible = False
        Else
            lblName.Text = "氏名"
            Me.lblSickRoomNo.Visible = True
            Me.cmbSickRoomNo.Visible = True
        End If

        ' Right and bottom margins between the grid and the form edge; for example, form height
        ' 400 with the grid at Y 50 and height 300 gives 50.
        szSelHigh.Height = Me.Height - (Me.dataGrid1.Location.Y + Me.dataGrid1.Height)
        szSelHigh.Width = Me.Width - (Me.dataGrid1.Location.X + Me.dataGrid1.Width)

    End Sub

    ''' <summary>
    ''' 画面の初期表示を行う
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' This constructor fills no combos and runs no search, and fromFrmName stays Nothing, so
        ' later searches run in client mode.
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' 前処理に画面名を渡し、画面の初期表示を行う
    ''' </summary>
    ''' <param name="fromName">前処理画面名</param>
    Public Sub New(ByVal fromName As String)
        MyBase.New()

        InitializeComponent()
        Me.StartPosition = FormStartPosition.CenterScreen
        ' ID input starts with the IME off, and name input starts in Hiragana mode.
        cmbId.ImeMode = ImeMode.Off
        txtName.ImeMode = ImeMode.Hiragana

        fromFrmName = fromName

        ' The ID combo lists user IDs or client IDs to match the search mode, and only client mode
        ' fills the room list.
        If fromFrmName = "FrmUserEntry" Then
            'ユーザーエントリーからの呼び出しの場合
            Call UtilShared.getUserIdList(Me.cmbId)
        Else
            'ユーザーエントリー以外からの呼び出しの場合
            Call UtilShared.getClientIdList(Me.cmbId)
            Call UtilShared.getSickRoomNoList(Me.cmbSickRoomNo)
        End If

        'データグリッドに検索結果が表示された状態でフォームが開く
        Call seekData()
    End Sub

    ''' <summary>
    ''' 検索処理
    ''' 前処理で受け取った画面名により、動作を切り替えて検索を行う
    ''' </summary>
    Private Sub seekData()
        ' Each search builds a new table, and the grid rebinds to it, so earlier results and
        ' renamed columns are dropped.
        Dim table As New DataTable

        If fromFrmName = "FrmUserEntry" Then    'ユーザエントリー画面から呼び出されている
            Call seekUser(table)
        Else
            Call seekClient(table)
        End If

        ' The table must be bound first, because setDataGridStyle reads the currency manager of
        ' the current DataSource.
        Me.dataGrid1.DataSource = table

        'データグリッドのスタイル設定
        Call setDataGridStyle()

    End Sub

    ''' <summary>
    ''' 利用者の検索を行う
    ''' </summary>
    ''' <param name="table">検索結果格納テーブル</param>
    Private Sub seekClient(ByVal table As DataTable)
        Dim sql As SqlAbstract

        sql = SqlAbstract.Create()
        ' Filters are trimmed, so leading or trailing spaces typed in the controls do not reach
        ' the query.
        Call sql.getClientList(table, Me.cmbId.Text.Trim(), Me.txtName.Text.Trim(), Me.cmbSickRoomNo.Text.Trim())

        Dim iCol As Integer

        For iCol = 0 To table.Columns.Count - 1 Step 1
            table.Columns(iCol).ColumnName = strClientColName(iCol)
        Next iCol

        Dim iRow As Integer

        For iRow = 0 To table.Rows.Count - 1 Step 1
            ' The sex column now carries its display name; for example, "2" becomes "女性", and any
            ' other value is left unchanged.
            If (table.Rows(iRow).Item("性別") = "1") Then
                table.Rows(iRow).Item("性別") = strSexName(0)
            ElseIf (table.Rows(iRow).Item("性別") = "2") Then
                table.Rows(iRow).Item("性別") = strSexName(1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' ユーザーの検索を行う
    ''' </summary>
    ''' <param name="table">検索結果格納テーブル</param>
    Private Sub seekUser(ByVal table As DataTable)
        Dim sql As SqlAbstract

        sql = SqlAbstract.Create
        Call sql.getUserList(table, Me.cmbId.Text.Trim(), Me.txtName.Text.Trim())

        Dim iCol As Integer

        For iCol = 0 To table.Columns.Count - 1 Step 1
            table.Columns(iCol).ColumnName = strUserColName(iCol)
        Next iCol

        Dim iRow As Integer

        For iRow = 0 To table.Rows.Count - 1 Step 1
            ' Every password is overwritten with a fixed mask before display.
            table.Rows(iRow).Item("パスワード") = "*******"

            If (table.Rows(iRow).Item("権限") = "1") Then
                table.Rows(iRow).Item("権限") = strAuthorityName(0)
            End If
        Next
    End Sub

#End Region

#Region " 検索画面処理 "

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Call seekData()
    End Sub

    ''' <summary>
    ''' 検索条件のクリア＆データグリッドのクリア
    ''' </summary>
    Private Sub cmdCrear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrear.Click
        ' 検索条件のクリア
        Me.cmbId.SelectedIndex = -1
        ' Both the selection and the typed text are cleared, since an editable combo keeps its
        ' text after SelectedIndex is set to -1.
        Me.cmbId.Text = ""
        Me.txtName.Text = ""
        Me.cmbSickRoomNo.SelectedIndex = -1
        Me.cmbSickRoomNo.Text = ""

        '一覧表のクリア
        Me.dataGrid1.DataSource = Nothing

    End Sub

    ''' <summary>
    ''' 画面リサイズ時の処理
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        chgSize()
    End Sub

    ''' <summary>
    ''' コントロールの位置変更
    ''' </summary>
    Private Sub chgSize()

        'フォーム再表示時の状態を保持
        If (szFrmold.Width <= 0) Then szFrmold.Width = Me.Width
        ' A zero width or height is replaced by the current size, so the first resize computes no
        ' change.
        If (szFrmold.Height <= 0) Then szFrmold.Height = Me.Height

        Dim ptWk As Point
        Dim szWk As Size
        'サイズ変更分を求める
        szWk.Width = Me.Size.Width - szFrmold.Width
        ' For example, growing the width from 600 to 650 gives a change of 50.
        szWk.Height = Me.Size.Height - szFrmold.Height

        'データグリッドの大きさ変更
        Me.dataGrid1.Width = Me.dataGrid1.Size.Width + szWk.Width
        Me.dataGrid1.Height = Me.dataGrid1.Size.Height + szWk.Height

        '選択ボタンの移動
        ptWk.X = Me.cmdSet.Location.X + szWk.Width
        ' The select button follows both the right and bottom edges.
        ptWk.Y = Me.cmdSet.Location.Y + szWk.Height
        Me.cmdSet.Location = ptWk
        '戻るボタン
        ptWk.X = Me.cmdCancel.Location.X + szWk.Width
        ' The back button keeps its vertical position and moves only sideways.
        ptWk.Y = Me.cmdCancel.Location.Y
        Me.cmdCancel.Location = ptWk

        szFrmold.Width = Me.Width
        ' The new size becomes the baseline for the next change.
        szFrmold.Height = Me.Height

    End Sub

    ''' <summary>
    ''' データグリッドの見た目等の設定
    ''' テーブルスタイルを設定する関数
    ''' </summary>
    Private Sub setDataGridStyle()
        ' When a DataTable is bound, the currency manager's list is a DataView, which is what
        ' allows this cast.
        Dim cm As CurrencyManager = CType(Me.dataGrid1.BindingContext(Me.dataGrid1.DataSource, Me.dataGrid1.DataMember), CurrencyManager)
        Dim dv As DataView = CType(cm.List, DataView)

        ' Blocks the new-row line at the bottom of the grid.
        dv.AllowNew = False             ' 追加禁止
        Me.dataGrid1.AllowSorting = False   ' ソート禁止

    End Sub

#End Region

#Region " 戻る・選択処理 "

    ''' <summary>
    ''' 戻るボタン押下処理
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' 選択ボタン押下処理
    ''' 選択データを、一覧から取り出せるようにする
    ''' </summary>
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        Dim rowIndex As Integer
        Dim sql As SqlAbstract
        Dim table As New DataTable

        ' This is -1 when the grid has no current row, for example after Clear unbinds it.
        rowIndex = Me.dataGrid1.CurrentRowIndex

        If (rowIndex < 0) Then
            Me.DialogResult = DialogResult.Cancel
            Exit Sub
        End If

        sql = SqlAbstract.Create()

        If fromFrmName = "FrmUserEntry" Then
            ' The selected row is queried again by the ID in its first column, so rowSel gets a
            ' row with the query's own column names, free of the renaming and masking applied to
            ' the grid.
            Call sql.getUserList(table, CStr(dataGrid1.Item(rowIndex, 0)), "")
        Else
            Call sql.getClientList(table, CStr(dataGrid1.Item(rowIndex, 0)))
        End If

        ' An ID that no longer matches any record ends the selection as a cancel.
        If (table.Rows.Count <= 0) Then
            Me.DialogResult = DialogResult.Cancel
            Exit Sub
        End If

        ' rowSel is Shared, so the caller reads it after the dialog returns, and each new
        ' selection overwrites it for all instances.
        rowSel = table.Rows(0)

        ' For a form shown with ShowDialog, setting DialogResult closes it and returns this value
        ' to the caller.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' 選択列の受け渡し変数
    ''' </summary>
    Public Shared rowSel As DataRow

#End Region

End Class
