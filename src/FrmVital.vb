' Shows vital-sign readings for the client picked in the ID combo box as an editable grid and as a
' line chart. Selecting an ID runs seekData, which calls seekDateGet and setDataGridStyle to pivot
' the stored rows into one column per check hour and six fixed measurement rows, and then
' lineGraph draws that grid into the picture box. The grid's DataView is the shared state: the
' chart, the save, the change check and the column rename all read it back from
' dataGrid1.DataSource. graphViewFlg tells OnResize whether a chart exists to redraw. Saving
' writes the pivoted grid back by position, then queries and draws again.
Imports System.Drawing.Printing


Public Class FrmVital
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the empty screen. The grid stays unbound until an ID is selected, so nothing here
    ''' reads the data source.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' Gray matches the cleared state that lineGraphCrea paints, so an empty chart area looks
        ' the same before and after a clear.
        Me.pictureBox1.BackColor = System.Drawing.Color.Gray

        Me.cmbId.DropDownStyle = ComboBoxStyle.DropDownList
        ' Fills the ID list. Text can then only come from the list or from cmdSearch, which is
        ' what the queries keyed on cmbId.Text expect.
        UtilShared.getClientIdList(cmbId)

        graphViewFlg = False

        ' Label colors use the same indexes as the grid rows built in seekDateGet (0 KT, 1 HR, 2
        ' BP_MAX, 3 BP_MIN, 4 SaO2, 5 RR), so each label matches its chart line.
        lblTemperature.ForeColor = Me.oColorList(0)
        lblPulse.ForeColor = Me.oColorList(1)
        lblPressureHigh.ForeColor = Me.oColorList(2)
        lblPressureLow.ForeColor = Me.oColorList(3)
        lblSao2.ForeColor = Me.oColorList(4)
        lblRespire.ForeColor = Me.oColorList(5)

        ' Enabled only when seekDateGet has appended a column for the current hour, because the
        ' rename always targets the last column.
        cmdEditColName.Enabled = False
        m_colNameChgFlg = False


        cmdPrint.Visible = False
    End Sub


#Region " 変数定義 "

    'フォームサイズ変更の時使われる
    Dim szFrmold As System.Drawing.Size

    'グラフ再表示の為の判断用フラグ
    Dim graphViewFlg As Boolean

    '列名変更フラグ
    Dim m_colNameChgFlg As Boolean = False

#End Region

#Region " 定数定義 "

    ''' <summary>
    ''' Indexed by grid row number in both chart routines, so it needs at least as many entries as
    ''' the grid has rows. Rows 2 and 3 share black.
    ''' </summary>
    Dim oColorList() As System.Drawing.Color = _
        {System.Drawing.Color.Blue, _
         System.Drawing.Color.Red, _
         System.Drawing.Color.Black, _
         System.Drawing.Color.Black, _
         System.Drawing.Color.Green, _
         System.Drawing.Color.Orange, _
         System.Drawing.Color.Indigo, _
         System.Drawing.Color.Purple}

    ''' <summary>
    ''' Parallel to oColorList by index. The chart uses it for points and axis labels, and it has to
    ''' stay the same length and order.
    ''' </summary>
    Dim cColorBrushList() As System.Drawing.Brush = _
        {System.Drawing.Brushes.Blue, _
         System.Drawing.Brushes.Red, _
         System.Drawing.Brushes.Black, _
         System.Drawing.Brushes.Black, _
         System.Drawing.Brushes.Green, _
         System.Drawing.Brushes.Orange, _
         System.Drawing.Brushes.Indigo, _
         System.Drawing.Brushes.Purple}


#End Region

#Region " 検索処理 "
    ''' <summary>
    ''' Each call builds a new DataSet and table, so columns from a previous client or a previous
    ''' save are dropped rather than merged.
    ''' </summary>
    Private Sub seekData()


        Dim dSet As DataSet = New DataSet()

        dSet.Clear()
        Dim dTbl As DataTable = dSet.Tables.Add("バイタル")
        dTbl.Clear()

        seekDateGet(dTbl)

        setDataGridStyle(Me.dataGrid1, dSet, dTbl)

    End Sub


    ''' <summary>
    ''' The style's MappingName must equal the table name, or the grid ignores the style and shows
    ''' default columns.
    ''' </summary>
    Private Sub setDataGridStyle( _
            ByVal oDtGrid As DataGrid, _
            ByVal oDtSet As DataSet, _
            ByVal oDtTable As DataTable)

        Dim style As DataGridTableStyle
        Dim column As DataGridTextBoxColumn
        Dim aryColumn(oDtTable.Columns.Count) As DataColumn
        Dim col As Integer


        style = New DataGridTableStyle()
        style.MappingName = oDtTable.TableName
        ' Clearing first keeps repeated searches from stacking one table style per call.
        oDtGrid.TableStyles.Clear()
        oDtGrid.TableStyles.Add(style)
        style.GridColumnStyles.Clear()

        '各カラム、表示幅設定
        For col = 0 To oDtTable.Columns.Count - 1
            aryColumn(col) = oDtTable.Columns.Item(col)
            column = New DataGridTextBoxColumn()
            column.MappingName = aryColumn(col).ColumnName
            column.HeaderText = aryColumn(col).ColumnName
            column.Alignment = HorizontalAlignment.Right
            column.Width = 70
            style.GridColumnStyles.Add(column)
        Next

        'データセットをデータグリッドに結びつけ
        oDtTable.DefaultView.AllowNew = False
        oDtTable.DefaultView.AllowDelete = False
        oDtTable.DefaultView.AllowEdit = True

        ' Binding the DataView rather than the DataSet matters: lineGraphEx, cmdUpdate, chkChg and
        ' cmdEditColName all cast DataSource straight to DataView.
        oDtGrid.SetDataBinding(oDtTable.DefaultView, "")

        '選択領域以外の色
        style.AllowSorting = False
        style.AlternatingBackColor = Color.LightGray


    End Sub
#End Region


    ''' <summary>
    ''' Builds a three-column table with one fixed row and binds the DataSet by table name. That
    ''' leaves DataSource a DataSet, not the DataView the other methods cast to.
    ''' </summary>
    Private Sub seekDataBak()
        Dim dSet As DataSet = New DataSet()
        Dim dCol0 As DataColumn
        Dim dCol1 As DataColumn
        Dim dCol2 As DataColumn
        Dim dTbl As DataTable
        Dim dCols(4) As DataColumn
        Dim dGridTbl As DataGridTableStyle
        Dim dGridCol As DataGridTextBoxColumn
        Dim dRow As DataRow
        dSet.DataSetName = ("バイタル")

        dTbl = dSet.Tables.Add("商品テーブル")
        dCol0 = dTbl.Columns.Add("ID", GetType(Integer))
        dCol1 = dTbl.Columns.Add("商品", GetType(String))
        dCol2 = dTbl.Columns.Add("個数", GetType(Integer))


        dCols(0) = dCol0
        dCols(1) = dCol1
        dCols(2) = dCol2

        dGridTbl = New DataGridTableStyle()
        dGridTbl.MappingName = dTbl.TableName
        dataGrid1.TableStyles.Add(dGridTbl)

        '各カラム、表示幅設定
        Dim i As Integer
        For i = 0 To 2
            dGridCol = New DataGridTextBoxColumn()
            dGridCol.MappingName = dCols(i).ColumnName
            dGridCol.HeaderText = dCols(i).ColumnName
            dGridCol.Alignment = HorizontalAlignment.Right
            dGridCol.Width = 20
            dGridTbl.GridColumnStyles.Add(dGridCol)
        Next


        'データセット内のテーブルにレコードを追加
        dRow = dTbl.Rows.Add(New Object() {8, "みかん", 100})

        'データセットをデータグリッドに結びつけ
        dataGrid1.SetDataBinding(dSet, dTbl.TableName)

    End Sub

    ''' <summary>
    ''' Pivots the client's readings. Query row i becomes table column i, named by its check hour,
    ''' and each measurement becomes one of six rows. Each CHK_DATE must fall in a different hour,
    ''' since two in the same hour map to one column name, and Columns.Add rejects a duplicate.
    ''' </summary>
    Private Sub seekDateGet(ByVal dtTable As DataTable)

        Dim sqlA As SqlAbstract
        Dim dtData As DataTable
        Dim dRow As DataRow
        Dim dtDate As Date


        '検索データの取得
        sqlA = SqlAbstract.Create()
        dtData = New DataTable()
        ' Column order follows the row order this query returns. cmdUpdate repeats the same query
        ' and pairs grid column i with stored row i.
        sqlA.getVitalList(dtData, cmbId.Text.Trim)

        Dim i As Integer
        '列追加
        Dim strDate As String
        For i = 0 To dtData.Rows.Count - 1
            strDate = CType(dtData.Rows.Item(i).Item("CHK_DATE"), String)
            dtTable.Columns.Add(toColumName(strDate), GetType(String))
        Next


        '日時追加
        dtDate = Date.Now
        ' Appends a column for the current hour unless the newest reading already has that name.
        ' For example, a reading at 14:10 and a current time of 14:50 both give the hour 14, so no
        ' column is added; at 15:05 a new one is.
        Dim strAddColumn As String = toColumName(dtDate.ToString)
        Dim strAftColumn As String = ""

        If 0 = dtTable.Columns.Count Then
            dtTable.Columns.Add(strAddColumn, GetType(String))
        Else
            ' Remembers the last existing column name. It stays empty when there are no readings,
            ' so the comparison further down treats that case as a new column.
            strAftColumn = dtTable.Columns(dtTable.Columns.Count - 1).ColumnName
            If dtTable.Columns(dtTable.Columns.Count - 1).ColumnName <> strAddColumn Then
                dtTable.Columns.Add(strAddColumn, GetType(String))
            End If
        End If

        '行追加
        dRow = dtTable.NewRow()
        dtTable.Rows.Add(dRow)
        dRow = dtTable.NewRow()
        dtTable.Rows.Add(dRow)
        dRow = dtTable.NewRow()
        dtTable.Rows.Add(dRow)
        dRow = dtTable.NewRow()
        dtTable.Rows.Add(dRow)
        dRow = dtTable.NewRow()
        dtTable.Rows.Add(dRow)
        dRow = dtTable.NewRow()
        dtTable.Rows.Add(dRow)

        '行を作成
        Dim iRowKT As Integer = 0
        Dim iRowHR As Integer = 1
        Dim iRowBP_Hi As Integer = 2
        Dim iRowBP_Lo As Integer = 3
        Dim iRowSaO2 As Integer = 4
        Dim iRowRR As Integer = 5

        ' Column i was created from query row i, so the value lands in the matching hour. A stored
        ' "0" is shown as an empty cell, and cmdUpdate turns an untouched empty cell back into no
        ' change.
        For i = 0 To dtData.Rows.Count - 1
            If "0" <> dtData.Rows(i).Item("KT") Then
                dtTable.Rows(iRowKT).Item(i) = dtData.Rows(i).Item("KT")
            Else
                dtTable.Rows(iRowKT).Item(i) = ""
            End If

            If "0" <> dtData.Rows(i).Item("HR") Then
                dtTable.Rows(iRowHR).Item(i) = dtData.Rows(i).Item("HR")
            Else
                dtTable.Rows(iRowHR).Item(i) = ""
            End If

            If "0" <> dtData.Rows(i).Item("BP_MAX") Then
                dtTable.Rows(iRowBP_Hi).Item(i) = dtData.Rows(i).Item("BP_MAX")
            Else
                dtTable.Rows(iRowBP_Hi).Item(i) = ""
            End If

            If "0" <> dtData.Rows(i).Item("BP_MIN") Then
                dtTable.Rows(iRowBP_Lo).Item(i) = dtData.Rows(i).Item("BP_MIN")
            Else
                dtTable.Rows(iRowBP_Lo).Item(i) = ""
            End If

            If "0" <> dtData.Rows(i).Item("SaO2") Then
                dtTable.Rows(iRowSaO2).Item(i) = dtData.Rows(i).Item("SaO2")
            Else
                dtTable.Rows(iRowSaO2).Item(i) = ""
            End If

            If "0" <> dtData.Rows(i).Item("RR") Then
                dtTable.Rows(iRowRR).Item(i) = dtData.Rows(i).Item("RR")
            Else
                dtTable.Rows(iRowRR).Item(i) = ""
            End If

        Next
        ' Cells of the newly added column would otherwise hold DBNull. Empty strings keep the Trim
        ' calls and string comparisons in the chart, the save and chkData working.
        If strAftColumn <> strAddColumn Then
            dtTable.Rows(iRowKT).Item(dtTable.Columns.Count - 1) = ""
            dtTable.Rows(iRowHR).Item(dtTable.Columns.Count - 1) = ""
            dtTable.Rows(iRowBP_Hi).Item(dtTable.Columns.Count - 1) = ""
            dtTable.Rows(iRowBP_Lo).Item(dtTable.Columns.Count - 1) = ""
            dtTable.Rows(iRowSaO2).Item(dtTable.Columns.Count - 1) = ""
            dtTable.Rows(iRowRR).Item(dtTable.Columns.Count - 1) = ""

            ' Renaming is offered only when the last column is the new, unsaved one.
            cmdEditColName.Enabled = True
        Else
            cmdEditColName.Enabled = False
        End If

    End Sub


#Region " イベント処理 "

    ''' <summary>
    ''' Hides this form while the search dialog is open. The result comes back through
    ''' FrmSeek.rowSel, with the ID at index 0 and the name at index 1.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click

        Me.Hide()

        Dim SeekIf As FrmSeek
        SeekIf = New FrmSeek(Me.Name)

        If (SeekIf.ShowDialog() = DialogResult.OK) Then
            Me.cmbId.Text = CType(FrmSeek.rowSel(0), String)
            Me.txtName.Text = CType(FrmSeek.rowSel(1), String)
        End If
        SeekIf.Dispose()

        Me.Show()

    End Sub

    Private Sub cmdCrear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrear.Click

        ' Setting SelectedIndex to -1 raises SelectedIndexChanged with empty text, which that
        ' handler ignores.
        cmbId.SelectedIndex = -1
        cmbId.Text = ""
        txtName.Text = ""
        ' The grid is unbound here, and lineGraphCrea then clears graphViewFlg, so a later resize
        ' does not try to redraw from the missing data.
        Me.dataGrid1.DataSource = Nothing

        lineGraphCrea()

        cmdEditColName.Enabled = False

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Checks for unsaved edits only when a client is selected, because without one the grid
        ' may be unbound. Close then triggers OnClosing, which runs the same check again.
        If "" <> cmbId.Text.Trim Then
            If Not chkChg() Then
                Exit Sub
            End If
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Paints the box gray, drops the chart image and clears graphViewFlg, so OnResize does not
    ''' redraw from a grid that is no longer bound.
    ''' </summary>
    Private Sub lineGraphCrea()

        Dim iHeight As Integer
        Dim iWidth As Integer

        With Me.pictureBox1.Size
            iHeight = .Height
            iWidth = .Width
        End With

        Dim g As Graphics
        g = pictureBox1.CreateGraphics
        Dim p As Pen = New Pen(Color.Black, 1)


        ' Drawing through CreateGraphics paints only the current screen surface. Setting Image to
        ' Nothing is what keeps the box gray after a repaint.
        g.FillRectangle(Brushes.Gray, 0, 0, iWidth, iHeight)
        p.Dispose()
        g.Dispose()
        pictureBox1.Image = Nothing
        graphViewFlg = False

    End Sub

    ''' <summary>
    ''' OnResize, the ID change and the save all redraw through this single entry point.
    ''' </summary>
    Private Sub lineGraph()

        lineGraphEx()

    End Sub


    ''' <summary>
    ''' Draws a chart with a separate vertical scale for each measurement row. Each row's value is
    ''' mapped from its own min..max range onto the same seven bands, so the lines can be compared
    ''' by shape but not by a shared unit.
    ''' </summary>
    Private Sub lineGraphEx()


        Dim iTop As Integer = pictureBox1.Top
        Dim iLeft As Integer = pictureBox1.Left
        Dim iHeight As Integer
        Dim iWidth As Integer

        With Me.pictureBox1.Size
            iHeight = .Height
            iWidth = .Width
        End With

        Dim iMarginWidth As Integer = 40
        Dim iMarginHeight As Integer = 10

        Dim iWmx As Integer = 7


        ' Band height in pixels. With a 128-pixel-high box, (128 - 20) / 7 ≈ 15.43.
        Dim dStepHeihgt As Double = (iHeight - iMarginHeight * 2) / iWmx

        With pictureBox1
            ' Frees the previous bitmap before replacing it, because every resize redraws.
            If .Image IsNot Nothing Then .Image.Dispose()
            .Image = New Bitmap(.Size.Width, .Size.Height)
        End With
        Dim g As Graphics
        g = Graphics.FromImage(pictureBox1.Image)
        Dim p As Pen = New Pen(Color.Black, 1)


        g.FillRectangle(Brushes.LightBlue, 0, 0, iWidth, iHeight)
        g.FillRectangle(Brushes.LightGray, iMarginWidth, iMarginHeight, iWidth - iMarginWidth * 2, iHeight - iMarginHeight * 2)

        g.DrawLine(p, iMarginWidth, iMarginHeight, iMarginWidth, iHeight - iMarginHeight)
        g.DrawLine(p, iMarginWidth, iHeight - iMarginHeight, iWidth - iMarginWidth, iHeight - iMarginHeight)

        '基準線の設定
        p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        ' Dashed lines at each of the seven band boundaries, measured up from the bottom margin.
        For x As Integer = 1 To iWmx
            Dim iStepY As Integer = CInt(x * dStepHeihgt)
            g.DrawLine(p, iMarginWidth, iHeight - (iStepY + iMarginHeight), iWidth - iMarginWidth, iHeight - (iStepY + iMarginHeight))
        Next x

        'グラフデータの設定
        Dim l1 As New Font("MS UI Gothic", 9)
        Dim iMarginX As Integer = 15
        ' Axis ranges by row index: 34–41, 30–170, unused, unused, 30–100 and 0–70. Rows 2 and 3
        ' are skipped in both the axis labels and the lines.
        Dim iValueMax() As Integer = _
                        {41, 170, 0, 0, 100, 70}
        Dim iValueMin() As Integer = _
                        {34, 30, 0, 0, 30, 0}

        '軸データ設定
        For iCho As Integer = 0 To iValueMax.Length - 1
            If 2 <> iCho And 3 <> iCho Then
                For iIndx As Integer = 0 To iWmx
                    Dim iValue As Integer
                    Dim iAdjaX As Integer
                    Dim iImaginWidth As Integer

                    ' Label value for band iIndx. For row 1 at band 3: 3 * (140 / 7) = 60, plus 30
                    ' gives 90.
                    iValue = CInt(iIndx * ((iValueMax(iCho) - iValueMin(iCho)) / iWmx))
                    iValue = iValue + iValueMin(iCho)

                    ' Shifts shorter numbers right so the digits line up: 0 pixels for three
                    ' digits, 5 for two and 10 for one.
                    If 2 < iValue.ToString.Length Then
                        iAdjaX = 0
                    ElseIf 1 < iValue.ToString.Length Then
                        iAdjaX = 5
                    Else
                        iAdjaX = 10
                    End If

                    ' Odd rows move right by half the margin, so two scales can share one side.
                    ' Rows 0 and 1 go in the left margin and rows 4 and 5 in the right. For
                    ' example, with a 400-pixel width, row 5's label "70" lands at 5 + 20 + 360 =
                    ' 385.
                    iImaginWidth = CInt(iAdjaX + (iMarginWidth / 2 * (iCho Mod 2)))
                    If 2 <= iCho Then
                        iImaginWidth = iImaginWidth + (iWidth - iMarginWidth)
                    End If
                    ' Subtracting 15 sets each label just above its gridline.
                    g.DrawString(iValue.ToString, l1, cColorBrushList(iCho), iImaginWidth, iHeight - (iIndx * dStepHeihgt + iMarginX))
                Next iIndx
            End If
        Next iCho

        'データを設定
        Dim data1 As DataTable
        Dim dv As DataView

        Dim iDataStart As Integer = 50      'データ開始位置
        'データを設定
        dv = dataGrid1.DataSource

        data1 = dv.Table


        Dim dDataMarginY As Double = 0
        ' Horizontal spacing between columns. With a 400-pixel width and 5 columns: (400 - 40 -
        ' 50) / 4 = 77.5 pixels. With a single column the whole width is used, but only x = 50 is
        ' ever plotted.
        If 1 < data1.Columns.Count Then
            dDataMarginY = (iWidth - iMarginWidth - iDataStart) / (data1.Columns.Count - 1)
        Else
            dDataMarginY = (iWidth - iMarginWidth - iDataStart) / data1.Columns.Count
        End If

        ' Pixels per measurement unit for each row. The zero ranges of rows 2 and 3 give Double
        ' infinity here, but those rows are never plotted.
        Dim dHightStep(iValueMax.Length) As Double
        For iStep As Integer = 0 To iValueMax.Length - 1
            dHightStep(iStep) = (iHeight - iMarginHeight * 2) / (iValueMax(iStep) - iValueMin(iStep))
        Next

        p.Width = 2
        p.DashStyle = Drawing2D.DashStyle.Solid
        p.StartCap = Drawing2D.LineCap.RoundAnchor
        p.EndCap = Drawing2D.LineCap.RoundAnchor

        ' Row index picks both the color and the axis range, so the grid's row order decides which
        ' scale each line uses.
        For iRow As Integer = 0 To data1.Rows.Count - 1
            If 2 <> iRow And 3 <> iRow Then
                p.Color = oColorList(iRow)
                Dim st As New Point
                Dim ed As New Point
                Dim stSave As New Point
                Dim edSave As New Point
                ' For each column, st is this column's point and ed is the next column's point. A
                ' cell that is not a number leaves the previous point in place.
                For iCol As Integer = 0 To data1.Columns.Count - 1
                    Dim blSt As Boolean = False
                    Dim nowData As String = data1.Rows.Item(iRow).Item(iCol).Trim

                    If Double.TryParse(nowData, Nothing) Then
                        st.X = CInt(dDataMarginY * iCol + iDataStart)
                        ' Maps a value to y, measured from the bottom margin. A temperature of 37
                        ' gives 128 - (3 * 15.4 + 10) ≈ 72. A cell that is no number counts as blank.
                        st.Y = CInt(iHeight - ((Double.Parse(nowData) - iValueMin(iRow)) * dHightStep(iRow) + iMarginHeight))
                    Else
                        If Not stSave.IsEmpty And Not blSt Then
                            st = stSave
                            blSt = True
                        End If
                    End If

                    Dim nextData As String = ""

                    ' The last column has no neighbor, so nextData stays empty and fails TryParse.
                    If data1.Columns.Count > iCol + 1 Then
                        nextData = data1.Rows.Item(iRow).Item(iCol + 1).Trim
                    End If

                    If Double.TryParse(nextData, Nothing) Then
                        ed.X = CInt(dDataMarginY * (iCol + 1) + iDataStart)
                        ed.Y = CInt(iHeight - ((Double.Parse(nextData) - iValueMin(iRow)) * dHightStep(iRow) + iMarginHeight))
                    Else
                        If Not stSave.IsEmpty And Not blSt Then
                            ed = stSave
                            blSt = True
                        End If
                    End If

                    ' Point.IsEmpty is true only at (0,0), so nothing is drawn for a row until a
                    ' numeric value has set a point. Dots are 6 pixels wide and centered on each
                    ' point.
                    If Not st.IsEmpty And Not ed.IsEmpty Then
                        g.DrawLine(p, st, ed)
                    End If
                    If Not st.IsEmpty Then
                        g.FillEllipse(cColorBrushList(iRow), st.X - 3, st.Y - 3, 6, 6)
                    End If
                    If Not ed.IsEmpty Then
                        g.FillEllipse(cColorBrushList(iRow), ed.X - 3, ed.Y - 3, 6, 6)
                    End If

                Next iCol
            End If
        Next iRow

        l1.Dispose()
        p.Dispose()
        g.Dispose()

        ' Set only after a complete draw, and OnResize relies on it.
        graphViewFlg = True
    End Sub

    '直線でグラフ化した場合
    Private Sub lineGraphAll()

        '数値データ
        Dim data1 As DataTable
        Dim dv As DataView

        dv = dataGrid1.DataSource

        data1 = dv.Table

        Dim iTop As Integer = pictureBox1.Top
        Dim iLeft As Integer = pictureBox1.Left
        Dim iHeight As Integer
        Dim iWidth As Integer
        Dim iSteps As Integer  'と思ったので、Max - min
        Dim iSteped As Integer
        Dim iCutMax As Integer
        Dim iCutMin As Integer
        Dim iYStep As Integer
        Dim iYStepLimit As Integer
        Dim iMarginWidth As Integer = 20
        Dim iMarginHeight As Integer = 10

        With Me.pictureBox1.Size
            iHeight = .Height
            iWidth = .Width
        End With

        iSteps = 180
        iCutMin = 10
        iYStep = 5

        ' Holds the divisors of 34 (1, 2, 17, 34) in its first slots. The remaining slots stay 0
        ' and mark the end of the list.
        Dim dValueMax(CInt((iSteps - iCutMin) / iYStep)) As Integer
        iSteped = 0
        Dim iWidthAdja As Integer = 0

        iMarginWidth = 20
        iMarginHeight = 10
        iCutMax = 0
        '値の表示倍率
        For iMaxInt As Integer = 1 To CInt((iSteps - iCutMin) / iYStep)
            If 0 = CInt((iSteps - iCutMin) / iYStep) Mod iMaxInt Then
                dValueMax(iSteped) = iMaxInt
                iSteped = iSteped + 1
            End If
        Next iMaxInt
        iCutMax = 1
        ' Most gridlines that keep bands at least 20 pixels apart. With a height of 128: (128 -
        ' 20) / 20 = 5.4, which rounds to 5, so iCutMax ends as 2.
        iYStepLimit = CInt(((iHeight - iMarginHeight * 2) / iMarginWidth))
        ' Keeps the largest divisor within the limit. It stops at the first empty slot or the
        ' first divisor over the limit, since the divisors are in ascending order.
        For i As Integer = 0 To CInt((iSteps - iCutMin) / iYStep)
            If dValueMax(i) <= iYStepLimit Then
                If iCutMax < dValueMax(i) Then
                    iCutMax = dValueMax(i)
                End If
            End If
            If 0 = dValueMax(i) Or iYStepLimit < dValueMax(i) Then
                Exit For
            End If
        Next


        Dim dStepHeihgt As Double = (iHeight - 20) / iCutMax

        With pictureBox1
            .Image = New Bitmap(.Size.Width, .Size.Height)
        End With
        Dim g As Graphics
        g = Graphics.FromImage(pictureBox1.Image)
        Dim p As Pen = New Pen(Color.Black, 1)

        g.FillRectangle(Brushes.Black, 0, 0, iWidth, iHeight)
        g.FillRectangle(Brushes.LightGray, iMarginWidth, iMarginHeight, iWidth - iMarginWidth * 2, iHeight - iMarginHeight * 2)

        g.DrawLine(p, iMarginWidth, iMarginHeight, iMarginWidth, iHeight - iMarginHeight)
        g.DrawLine(p, iMarginWidth, iHeight - iMarginHeight, iWidth - iMarginWidth, iHeight - iMarginHeight)

        p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash

        For x As Integer = 1 To iCutMax
            Dim iStepY As Integer = CInt(x * dStepHeihgt)
            g.DrawLine(p, iMarginWidth, iHeight - (iStepY + iMarginHeight), iWidth - iMarginWidth, iHeight - (iStepY + iMarginHeight))
        Next x
        Dim l1 As New Font("MS UI Gothic", 9)
        Dim iMarginX As Integer = 15
        For iVaty As Integer = 0 To iCutMax
            Dim iValue As Integer
            Dim iAdjaX As Integer
            ' With iCutMax 2 the labels are 10, 95 and 180.
            iValue = CInt(iVaty * ((iSteps - iCutMin) / iCutMax))
            iValue = iValue + iCutMin

            If 2 < iValue.ToString.Length Then
                iAdjaX = 0
            ElseIf 1 < iValue.ToString.Length Then
                iAdjaX = 5
            Else
                iAdjaX = 10
            End If
            g.DrawString(iValue.ToString, l1, Brushes.White, iAdjaX, (iHeight - (iVaty * dStepHeihgt + iMarginX)))
        Next iVaty

        Dim iDataStart As Integer = 30


        Dim dDataMarginY As Double = 0
        If 1 < data1.Columns.Count Then
            dDataMarginY = (iWidth - iMarginWidth - iDataStart) / (data1.Columns.Count - 1)
        Else
            dDataMarginY = (iWidth - iMarginWidth - iDataStart) / data1.Columns.Count
        End If

        ' Pixels per unit across the whole 10–180 range.
        Dim dDataMarginHeight As Double = (iHeight - iMarginHeight * 2) / (iSteps - iCutMin)

        p.Width = 2
        p.DashStyle = Drawing2D.DashStyle.Solid
        p.StartCap = Drawing2D.LineCap.RoundAnchor
        p.EndCap = Drawing2D.LineCap.RoundAnchor


        ' Unlike lineGraphEx, this draws all rows, including 2 and 3.
        For iRow As Integer = 0 To data1.Rows.Count - 1
            p.Color = oColorList(iRow)
            Dim st As New Point
            Dim ed As New Point
            Dim stSave As New Point
            Dim edSave As New Point
            For iCol As Integer = 0 To data1.Columns.Count - 1
                Dim blSt As Boolean = False
                Dim nowData As String = data1.Rows.Item(iRow).Item(iCol).Trim

                ' Only an empty cell is skipped. Any other text goes straight to Double.Parse,
                ' which throws a FormatException if it is not a number.
                If "" <> nowData Then
                    st.X = CInt(dDataMarginY * iCol + iDataStart)
                    st.Y = CInt(iHeight - ((Double.Parse(nowData) - iCutMin) * dDataMarginHeight + iMarginHeight))
                Else
                    If Not stSave.IsEmpty And Not blSt Then
                        st = stSave
                        blSt = True
                    End If
                End If

                Dim nextData As String = ""

                If data1.Columns.Count > iCol + 1 Then
                    nextData = data1.Rows.Item(iRow).Item(iCol + 1).Trim
                End If

                If "" <> nextData Then
                    ed.X = CInt(dDataMarginY * (iCol + 1) + iDataStart)
                    ed.Y = CInt(iHeight - ((Double.Parse(nextData) - iCutMin) * dDataMarginHeight + iMarginHeight))
                Else
                    If Not stSave.IsEmpty And Not blSt Then
                        ed = stSave
                        blSt = True
                    End If
                End If

                If Not st.IsEmpty And Not ed.IsEmpty Then
                    g.DrawLine(p, st, ed)
                End If
                If Not st.IsEmpty Then
                    g.FillEllipse(cColorBrushList(iRow), st.X - 3, st.Y - 3, 6, 6)
                End If
                If Not ed.IsEmpty Then
                    g.FillEllipse(cColorBrushList(iRow), ed.X - 3, ed.Y - 3, 6, 6)
                End If

            Next iCol
        Next iRow

        p.Dispose()
        g.Dispose()

        graphViewFlg = True

    End Sub

    ''' <summary>
    ''' Controls are resized first, but not while the form is minimized. The chart is redrawn only
    ''' when one is shown, because the redraw reads the grid's data source.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)

        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        chgSize()
        If graphViewFlg Then
            lineGraph()
        End If

    End Sub

    ''' <summary>
    ''' Applies the change in form size since the last call to the grid, the chart and the buttons.
    ''' On the first call szFrmold is still zero, so it takes the current size and the change is 0.
    ''' </summary>
    Private Sub chgSize()

        Dim PointIf As Point
        Dim SizeIf As Size

        If 0 >= szFrmold.Width Then
            szFrmold.Width = Me.Width
        End If
        If 0 >= szFrmold.Height Then
            szFrmold.Height = Me.Height
        End If


        '広げた分をSize(幅、高さ)に設定
        SizeIf.Width = Me.Size.Width - szFrmold.Width
        SizeIf.Height = Me.Size.Height - szFrmold.Height
        '変更

        '子ウィンドウ
        Me.dataGrid1.Width = Me.dataGrid1.Size.Width + SizeIf.Width

        'グラフ表示
        PointIf.X = Me.pictureBox1.Location.X
        PointIf.Y = Me.pictureBox1.Location.Y
        Me.pictureBox1.Location = PointIf
        Me.pictureBox1.Width = Me.pictureBox1.Width + SizeIf.Width
        Me.pictureBox1.Height = Me.pictureBox1.Height + SizeIf.Height

        'ボタン(登録)
        PointIf.X = Me.cmdUpdate.Location.X + SizeIf.Width
        ' Only the update button also follows height changes. Cancel and column edit move
        ' horizontally only.
        PointIf.Y = Me.cmdUpdate.Location.Y + SizeIf.Height
        Me.cmdUpdate.Location = PointIf

        'ボタン(戻る)
        PointIf.X = Me.cmdCancel.Location.X + SizeIf.Width
        PointIf.Y = Me.cmdCancel.Location.Y
        Me.cmdCancel.Location = PointIf

        '列変更ボタン
        PointIf.X = Me.cmdEditColName.Location.X + SizeIf.Width
        PointIf.Y = Me.cmdEditColName.Location.Y
        Me.cmdEditColName.Location = PointIf

        ' Stores the size so the next call applies only the new change.
        szFrmold.Width = Me.Width
        szFrmold.Height = Me.Height


    End Sub

    ''' <summary>
    ''' Loads the name, the grid and the chart for the selected ID. Empty text, which comes from a
    ''' clear, and an unknown ID both leave the screen unchanged.
    ''' </summary>
    Private Sub CmbId_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbId.SelectedIndexChanged

        If "" = cmbId.Text.Trim Then
            Exit Sub
        End If

        'データ取得
        Dim sqlA As SqlAbstract
        Dim dtData As DataTable

        sqlA = SqlAbstract.Create()
        dtData = New DataTable()
        sqlA.getClientList(dtData, cmbId.Text.Trim)
        If 0 = dtData.Rows.Count Then
            Exit Sub
        End If

        '表示
        txtName.Text = dtData.Rows.Item(0).Item("NAME")

        ' seekData must run first because lineGraph reads the newly bound grid.
        seekData()
        lineGraph()

    End Sub

    ''' <summary>
    ''' Writes the grid back to storage. Grid column i is paired with stored row i in query order.
    ''' An extra last column is added as a new record, and any stored row whose values differ is
    ''' updated.
    ''' </summary>
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click

        If "" = cmbId.Text.Trim Then
            Exit Sub
        End If


        Dim data1 As DataTable
        Dim dv As DataView


        ' The grid must be bound to a DataView here. With an ID selected,
        ' CmbId_SelectedIndexChanged has already bound it.
        dv = dataGrid1.DataSource
        data1 = dv.Table

        Dim i As Integer

        ' After a rename, asks for confirmation if the renamed last column holds no value, since
        ' an all-empty new column is not saved further down. The flag is cleared even if the user
        ' answers No.
        If m_colNameChgFlg Then
            m_colNameChgFlg = False

            Dim blFlg As Boolean = False

            For i = 0 To data1.Rows.Count - 1
                If "" <> data1.Rows(i).Item(data1.Columns.Count - 1).trim Then
                    blFlg = True
                    Exit For
                End If
            Next

            If Not blFlg Then
                If MsgBoxResult.Yes <> MsgBox(Msg.getMsg(eMsg.MSG_FRM_VITAL_ADD_NOCHG), _
                                           MsgBoxStyle.YesNo, _
                                           Msg.getMsg(eMsg.MSG_TAITOL_CONF)) Then
                    Exit Sub
                End If
            End If
        End If

        If MsgBoxResult.Yes <> MsgBox(Msg.getMsg(eMsg.MSG_FRM_VITAL_ADD), _
                                    MsgBoxStyle.YesNo, _
                                    Msg.getMsg(eMsg.MSG_TAITOL_CONF)) Then
            Exit Sub
        End If

        '入力チェック
        If Not chkData(data1) Then
            Exit Sub
        End If


        '更新
        Dim sqlA As SqlAbstract
        Dim dtDataIn As DataTable
        Dim tableColumName() As String = _
            {"CHK_DATE", _
             "KT", _
             "HR", _
             "BP_MAX", _
             "BP_MIN", _
             "SaO2", _
             "RR"}

        sqlA = SqlAbstract.Create()
        dtDataIn = New DataTable()
        ' Queried again so the comparison uses what is stored now. Position 0 of each row is read
        ' as the date and positions 1 onward are compared field by field, so the query's field
        ' order must match tableColumName.
        sqlA.getVitalList(dtDataIn, cmbId.Text.Trim)

        Dim dtDataChg As DataTable = New DataTable()

        ' Runs from 0 to Rows.Count, giving seven fields: the date plus one for each of the six
        ' grid rows.
        For i = 0 To data1.Rows.Count
            dtDataChg.Columns.Add(tableColumName(i), GetType(String))
        Next


        Dim iCol As Integer     '列ID
        Dim iRow As Integer     '行ID

        Dim strDate As String

        ' Transposes the grid back: each column becomes one record.
        For iCol = 0 To data1.Columns.Count - 1
            Dim Row As DataRow = dtDataChg.NewRow

            '日付
            If iCol >= dtDataIn.Rows.Count Then
                strDate = ""
            Else
                strDate = dtDataIn.Rows.Item(iCol).Item(0)
            End If

            Row.Item(0) = toDate(data1.Columns(iCol).ColumnName, strDate)

            For iRow = 0 To data1.Rows.Count - 1
                Dim strTmp As String
                strTmp = CType(data1.Rows(iRow).Item(iCol), String)

                ' A "0" is saved as empty, the same way seekDateGet shows a stored "0" as empty.
                If "0" <> strTmp Then
                    Row.Item(iRow + 1) = data1.Rows(iRow).Item(iCol)
                Else
                    Row.Item(iRow + 1) = ""
                End If
            Next
            dtDataChg.Rows.Add(Row)
        Next

        '追加
        If dtDataIn.Rows.Count < dtDataChg.Rows.Count Then
            Dim AddRow As DataRow = dtDataChg.Rows(dtDataChg.Rows.Count - 1)

            Dim bladd As Boolean = False

            For i = 1 To dtDataChg.Columns.Count - 1
                Dim st As String = CType(AddRow.Item(i), String)
                If "" <> st.Trim Then
                    bladd = True
                End If
            Next

            If bladd Then
                sqlA.setVitalAdd(AddRow, Me.cmbId.Text)
            End If
            dtDataChg.Rows.RemoveAt(dtDataChg.Rows.Count - 1)
        End If

        Dim j As Integer      '列ID
        Dim strAft As String
        Dim strBef As String
        ' Each changed record is written once. Exit For stops at its first differing field.
        For i = 0 To dtDataIn.Rows.Count - 1
            Dim AftRow As DataRow = dtDataChg.Rows(i)
            Dim BefRow As DataRow = dtDataIn.Rows(i)
            For j = 1 To dtDataIn.Columns.Count - 1
                If BefRow.Item(j) <> AftRow.Item(j) Then
                    strBef = CType(BefRow.Item(j), String)
                    strAft = CType(AftRow.Item(j), String)

                    ' Skips the case where the stored value is "0" and the edited value is empty.
                    ' That is only the blank that seekDateGet showed for a zero, so nothing was
                    ' changed.
                    If Not ("0" = strBef.Trim) Or Not ("" = strAft.Trim) Then
                        sqlA.setVitalList(dtDataChg.Rows.Item(i), Me.cmbId.Text)
                        Exit For
                    End If
                End If
            Next
        Next

        ' Query and draw again so the grid and the chart show what was stored.
        seekData()
        lineGraph()

    End Sub


    ''' <summary>
    ''' Validates every non-empty cell. Row 0 goes through UtilShared.chkDouble and all other rows
    ''' through UtilShared.chkDigit. The first failing cell is reported by column name and 1-based
    ''' row, and the function returns False. Empty cells always pass.
    ''' </summary>
    Private Function chkData(ByVal oTable As DataTable) As Boolean
        '入力チェック
        Dim iRow As Integer
        Dim iCol As Integer

        For iRow = 0 To oTable.Rows.Count - 1
            For iCol = 0 To oTable.Columns.Count - 1

                Dim temp As String
                Dim tempTrim As String
                temp = CType(oTable.Rows(iRow).Item(iCol), String)
                tempTrim = temp.Trim

                '1行目は全て小数
                If 0 = iRow And ("" <> tempTrim) Then
                    If Not UtilShared.chkDouble(tempTrim) Then
                        Dim dMsg As String
                        dMsg = oTable.Columns.Item(iCol).ColumnName & _
                        "の" & (iRow + 1).ToString & "行目に" & _
                        Msg.getMsg(eMsg.ERR_FRM_VITAL_DOUBLE)
                        MsgBox(dMsg, _
                               MsgBoxStyle.Exclamation, _
                               Msg.getMsg(eMsg.ERR_TAITOL))

                        Return False
                    End If
                ElseIf ("" <> tempTrim) Then
                    If Not UtilShared.chkDigit(tempTrim) Then
                        Dim dMsg As String
                        dMsg = oTable.Columns.Item(iCol).ColumnName & _
                        "の" & (iRow + 1).ToString & "行目に" & _
                        Msg.getMsg(eMsg.ERR_FRM_VITAL_DIGIT)
                        MsgBox(dMsg, _
                               MsgBoxStyle.Exclamation, _
                               Msg.getMsg(eMsg.ERR_TAITOL))

                        Return False
                    End If

                End If
            Next iCol
        Next iRow

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the table from the database and compares it with the grid cell by cell, by
    ''' position, so a renamed column still matches. Only the columns both tables hold are compared,
    ''' since the rebuilt one gains a column once the hour has passed. The first difference is
    ''' reported and returns False. seekDateGet also resets the date button's enabled state.
    ''' </summary>
    Private Function chkChg() As Boolean

        Dim dv As DataView
        Dim dt As DataTable
        Dim dt2 As DataTable

        dv = dataGrid1.DataSource
        dt = dv.Table

        dt2 = New DataTable
        seekDateGet(dt2)

        Dim iRow As Integer
        Dim iCol As Integer

        For iRow = 0 To dt2.Rows.Count - 1
            For iCol = 0 To Math.Min(dt2.Columns.Count, dt.Columns.Count) - 1
                If dt2.Rows(iRow).Item(iCol) <> dt.Rows(iRow).Item(iCol) Then
                    Dim dMsg As String

                    dMsg = dt.Columns.Item(iCol).ColumnName & _
                    "　" & (iRow + 1).ToString & "行目の" & _
                    Msg.getMsg(eMsg.ERR_FRM_VITAL_CHG)
                    MsgBox(dMsg, _
                           MsgBoxStyle.Exclamation, _
                           Msg.getMsg(eMsg.ERR_TAITOL))
                    Return False
                End If
            Next iCol
        Next iRow

        Return True

    End Function

    ''' <summary>
    ''' Parses the date text with the current culture and formats it as "MM/dd HH時". Minutes and
    ''' seconds are dropped, so every time within one hour maps to the same column name. Text that
    ''' cannot be parsed makes Date.Parse throw.
    ''' </summary>
    Private Function toColumName(ByVal strDate As String) As String

        Dim dt As Date

        Dim strFormat As String = "MM/dd HH時"
        dt = Date.Parse(strDate)
        Return dt.ToString(strFormat)
    End Function

    ''' <summary>
    ''' Returns the stored date when there is one. Otherwise it rebuilds a full date-time from a
    ''' column name in toColumName's format.
    ''' </summary>
    Private Function toDate(ByVal strColumsName As String, ByVal strDate As String) As String

        Dim dtNow As Date = Date.Now
        Dim strAft As String
        ' Drops the trailing hour suffix, leaving "MM/dd HH".
        strAft = strColumsName.Substring(0, strColumsName.Length - 1)

        If "" = strDate Then
            ' Takes the leading five and trailing six characters from the current time's default
            ' string. For a "yyyy/MM/dd HH:mm:ss" culture that gives the current year, then the
            ' column's month, day and hour, then the current minutes and seconds.
            strAft = dtNow.ToString.Substring(0, 5) & strAft & dtNow.ToString.Substring(dtNow.ToString.Length - 6)
        Else
            strAft = strDate
        End If

        Return strAft

    End Function

    ''' <summary>
    ''' Reads the cell above the new current cell. The first row is skipped because it has none.
    ''' </summary>
    Private Sub dataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles dataGrid1.CurrentCellChanged

        Dim iCurrow As Integer
        Dim iCellCol As Integer


        iCurrow = dataGrid1.CurrentCell.RowNumber
        iCellCol = dataGrid1.CurrentCell.ColumnNumber

        If 0 <> iCurrow Then
            Dim s As String = CType(dataGrid1.Item(iCurrow - 1, iCellCol), String)
        End If

    End Sub

    'クロージングイベントの処理
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancels any close, including the one cmdCancel issues, while the grid differs from
        ' storage. With no ID selected, the form closes without the check.
        If "" <> cmbId.Text.Trim() Then
            If Not chkChg() Then
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user change the hour of the new last column through FrmDateTime. The new name comes
    ''' back through FrmDateTime.getAfterDate.
    ''' </summary>
    Private Sub cmdEditColName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditColName.Click


        Dim dv As DataView
        Dim data1 As DataTable

        dv = dataGrid1.DataSource
        data1 = dv.Table

        Dim DateTimeIf As FrmDateTime
        DateTimeIf = New FrmDateTime(data1)

        If System.Windows.Forms.DialogResult.OK = DateTimeIf.ShowDialog Then
            Dim strChg As String
            strChg = FrmDateTime.getAfterDate

            Dim col As DataGridTableStyle = dataGrid1.TableStyles(0)
            ' The column style's MappingName is changed before the DataColumn is renamed, so the
            ' style and the column still share one name once both are updated. If they differ, the
            ' grid no longer shows that column.
            col.GridColumnStyles.Item(data1.Columns.Count - 1).MappingName = strChg
            col.GridColumnStyles.Item(data1.Columns.Count - 1).HeaderText = strChg
            data1.Columns.Item(data1.Columns.Count - 1).ColumnName = strChg
            dataGrid1.CurrentCell = New System.Windows.Forms.DataGridCell(0, data1.Columns.Count)

            ' cmdUpdate reads this flag to warn when the renamed column is still empty.
            m_colNameChgFlg = True
        End If
        DateTimeIf.Dispose()

    End Sub

    ''' <summary>
    ''' Opens a landscape print preview of the chart. The constructor hides this button.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        Try

            Dim pd As New PrintDocument()
            pd.DefaultPageSettings.Landscape = True
            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            Dim dlg As New PrintPreviewDialog()

            dlg.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            dlg.Document = pd
            dlg.ShowDialog()

        Catch ex As Exception
            ' Logs this method's file name and line, then the full exception, and rethrows it to
            ' the caller.
            Dim trace As New StackFrame(True)
            Dim stack As New StackTrace(trace)
            Dim logMsg As String = _
            stack.GetFrame(0).GetFileName & _
            ":" & _
            stack.GetFrame(0).GetFileLineNumber().ToString()

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
                            "例外が発生しました" & logMsg, _
                            EventLogEntryType.Error)

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
                            ex.ToString(), _
                           EventLogEntryType.Error)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Prints the chart bitmap on a single page, across the full margin width. It starts one third
    ''' of the way down and is 70% of the margin height tall. For example, a 600-pixel margin height
    ''' gives a 200-pixel offset and a 420-pixel-high image.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, _
                             ByVal e As Printing.PrintPageEventArgs)


        Try

            ' The image is Nothing when no chart has been drawn, and DrawImage then throws into
            ' the logging catch below.
            Dim ig As Image = pictureBox1.Image

            Dim iMarginX As Integer = e.MarginBounds.X
            Dim iMarginY As Integer = e.MarginBounds.Y
            Dim iWidth As Integer = e.MarginBounds.Width
            Dim iHeight As Integer = e.MarginBounds.Height

            Dim rImageMargin As Rectangle = e.MarginBounds

            rImageMargin.X = iMarginX
            rImageMargin.Y = CInt(iMarginY + (iHeight / 3))
            rImageMargin.Width = iWidth
            rImageMargin.Height = CInt(iHeight * 0.7)


            e.Graphics.DrawImage(ig, rImageMargin)
            e.HasMorePages = False

        Catch ex As Exception
            Dim trace As New StackFrame(True)
            Dim stack As New StackTrace(trace)
            Dim logMsg As String = _
            stack.GetFrame(0).GetFileName & _
            ":" & _
            stack.GetFrame(0).GetFileLineNumber().ToString()

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
                            "例外が発生しました" & logMsg, _
                            EventLogEntryType.Error)

            VbLog.DEBUG_PRT(Msg.getLogMsg(eLogMsg.LOG_SOURCE), _
                            ex.ToString(), _
                           EventLogEntryType.Error)
            Throw ex
        End Try


    End Sub

#End Region

End Class
