' Makes three FarPoint Spread grids act as one table. Column N of spd_Upper and spd_Middle lines
' up with column N+9 of spd_Lower, so every cross-grid index keeps that offset. Scrolling
' spd_Lower moves both header grids, and widening a spd_Upper column copies the width down. A
' cmb_Skbn choice shows every column, rebuilds the tree, then hides columns not flagged "1" in
' upper row 0, 1 or 2. The detail combos scroll all grids to the first column whose rows 3 and 26
' match the chosen item, and AllDisplay reveals every row and column again.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine.CalcEngineDefinition
Imports System.Data.SqlClient
Imports ExcelCreator

Partial Public Class frm_SummarySheet

#Region " イベント処理 "

    ''' <summary>
    ''' ボタンイベントプロパティ End 終了ボタンクリックで処理
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnd.Click
        ' Any exception raised while closing, for example by a closing handler on the form, is
        ' caught and shown in a message box, so the form stays open.
        Try
            ' フォームを閉じる
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' 横スクロールイベント
    ''' ヘッダー部ともに横にスクロールさせる
    ''' </summary>
    Private Sub Spread_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd_Lower.LeftChange
        ' spd_Lower has nine leading columns with no counterpart in the header grids, so its left
        ' column minus nine gives the matching header column. For example, when the lower grid
        ' scrolls so column 12 is leftmost, both header grids show column 3 first.
        spd_Upper.SetViewportLeftColumn(0, e.NewLeft - 9)
        spd_Middle.SetViewportLeftColumn(0, e.NewLeft - 9)
    End Sub

    ''' <summary>
    ''' 躯体仕上選択によって非表示にする
    ''' </summary>
    ''' <param name="KutaiSiageCD">躯体の場合「躯体」、仕上の場合「仕上」、その他の場合「その他」</param>
    Private Sub fcoSetKutaiSiageCD(ByVal KutaiSiageCD As String)
        ' 1.はじめに
        Dim intCol As Integer = 0

        ' This routine only hides columns; it never makes one visible again. It therefore relies
        ' on the columns having been shown first, as cmb_Skbn_SelectedIndexChanged does, or
        ' columns hidden by an earlier category stay hidden.
        Try

            ' Rows 0, 1 and 2 of the upper sheet hold per-column flags for 躯体, 仕上 and その他. A
            ' column stays visible only when its flag is exactly "1". A KutaiSiageCD matching none
            ' of the three cases leaves every column as it is.
            With spd_Upper_Sheet1

                ' 躯体選択の場合
                Select Case KutaiSiageCD
                    ' Example: if upper row 0 of column 5 is not "1", then upper column 5, middle
                    ' column 5 and lower column 14 are all hidden. If it is "1", nothing is
                    ' changed for that column.
                    Case "躯体"
                        Do While intCol < .Columns.Count
                            If .Cells(0, intCol).Value <> "1" Then
                                .Columns(intCol).Visible = False
                                spd_Middle_Sheet1.Columns(intCol).Visible = False
                                ' The +9 keeps the data column hidden together with its header
                                ' columns; dropping it would hide the wrong lower column.
                                spd_Lower_Sheet1.Columns(intCol + 9).Visible = False
                            End If
                            intCol += 1
                        Loop

                        ' 仕上選択の場合
                    Case "仕上"
                        Do While intCol < .Columns.Count
                            If .Cells(1, intCol).Value <> "1" Then
                                .Columns(intCol).Visible = False
                                spd_Middle_Sheet1.Columns(intCol).Visible = False
                                spd_Lower_Sheet1.Columns(intCol + 9).Visible = False
                            End If
                            intCol += 1
                        Loop

                    Case "その他"
                        Do While intCol < .Columns.Count
                            If .Cells(2, intCol).Value <> "1" Then
                                .Columns(intCol).Visible = False
                                spd_Middle_Sheet1.Columns(intCol).Visible = False
                                spd_Lower_Sheet1.Columns(intCol + 9).Visible = False
                            End If
                            intCol += 1
                        Loop
                End Select

            End With
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' 躯体、仕上、その他を選択時のコンボボックスイベント
    ''' 選択によって列の表示・非表示を切り替える
    ''' </summary>
    Private Sub cmb_Skbn_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Skbn.SelectedIndexChanged

        ' 1.はじめに
        Dim intCol As Integer = 0

        ' Unlike fcoSetKutaiSiageCD, this handler bounds its loops by SumCol rather than the upper
        ' sheet's column count.
        Try
            With spd_Upper_Sheet1

                ' シートを一旦全てを表示
                Do While intCol < SumCol
                    .Columns(intCol).Visible = True
                    spd_Middle_Sheet1.Columns(intCol).Visible = True
                    spd_Lower_Sheet1.Columns(intCol + 9).Visible = True
                    intCol += 1
                Loop

                ' 2. 各コントロールの表示・非表示を切り替える
                intCol = 0
                ' The tree is emptied and rebuilt on every category change, before any columns are
                ' hidden.
                tre_Tree.Nodes.Clear()

                ' ツリーを生成
                fco_SetTreeView(0)

                ' SelectedItem is compared with the literal item text. Any other item leaves all
                ' columns visible and the three detail combos as they were.
                Select Case cmb_Skbn.SelectedItem

                    ' Exactly one of the three detail combos is left visible for each category, so
                    ' only the matching jump list can be used.
                    Case "躯体"
                        ' 躯体のコンボを表示にする
                        cmb_KuKbn.Visible = True
                        cmb_SiKbn.Visible = False
                        cmb_Sonota.Visible = False

                        ' The chosen category is kept in the form-level KutaiSiage so that other
                        ' code on the form can read the current selection.
                        KutaiSiage = "躯体"

                        Do While intCol < SumCol
                            If .Cells(0, intCol).Value <> "1" Then
                                .Columns(intCol).Visible = False
                                spd_Middle_Sheet1.Columns(intCol).Visible = False
                                spd_Lower_Sheet1.Columns(intCol + 9).Visible = False
                            End If
                            intCol = intCol + 1
                        Loop
                        ' 仕上
                    Case "仕上"
                        KutaiSiage = "仕上"

                        ' 仕上のコンボを表示にする
                        cmb_SiKbn.Visible = True
                        cmb_KuKbn.Visible = False
                        cmb_Sonota.Visible = False


                        Do While intCol < SumCol
                            If .Cells(1, intCol).Value <> "1" Then
                                .Columns(intCol).Visible = False
                                spd_Middle_Sheet1.Columns(intCol).Visible = False
                                spd_Lower_Sheet1.Columns(intCol + 9).Visible = False
                            End If
                            intCol = intCol + 1
                        Loop

                        ' その他
                    Case "その他"
                        KutaiSiage = "その他"

                        ' その他のコンボを表示にする
                        cmb_SiKbn.Visible = False
                        cmb_KuKbn.Visible = False
                        cmb_Sonota.Visible = True

                        ' Same filter as the two cases above, reading the その他 flag in row 2.
                        Do While intCol < SumCol
                            If .Cells(2, intCol).Value <> "1" Then
                                .Columns(intCol).Visible = False
                                spd_Middle_Sheet1.Columns(intCol).Visible = False
                                spd_Lower_Sheet1.Columns(intCol + 9).Visible = False
                            End If
                            intCol = intCol + 1
                        Loop

                End Select

            End With
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' 仕上種別選択時のコンボボックスイベント
    ''' 選択した仕上種別へ飛ばす
    ''' </summary>
    Private Sub cmb_SiKbn_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SiKbn.SelectedValueChanged
        ' 1.はじめに
        Dim strTyo As String = ""
        Dim strIO As String = ""
        Dim intCol As Integer = 0

        Try

            ' Each item maps to a pair of values. strTyo is compared with upper-sheet row 3. strIO
            ' is compared with row 26 and is "1" for (外部) items, "2" for (内部) items and "9" for
            ' the plain item. For example, 床(内部) gives "2020 床" and "2".
            Select Case cmb_SiKbn.SelectedItem

                Case "屋根(外部)"
                    strTyo = "2010 屋根"
                    strIO = "1"

                Case "屋根(内部)"
                    strTyo = "2010 屋根"
                    strIO = "2"

                Case "屋根"
                    strTyo = "2010 屋根"
                    strIO = "9"

                Case "床(外部)"
                    strTyo = "2020 床"
                    strIO = "1"

                Case "床(内部)"
                    strTyo = "2020 床"
                    strIO = "2"

                Case "床"
                    strTyo = "2020 床"
                    strIO = "9"

                Case "巾木(外部)"
                    strTyo = "2030 巾木"
                    strIO = "1"

                Case "巾木(内部)"
                    strTyo = "2030 巾木"
                    strIO = "2"

                Case "巾木"
                    strTyo = "2030 巾木"
                    strIO = "9"

                Case "壁(外部)"
                    strTyo = "2040 壁"
                    strIO = "1"

                Case "壁(内部)"
                    strTyo = "2040 壁"
                    strIO = "2"

                Case "壁"
                    strTyo = "2040 壁"
                    strIO = "9"

                Case "柱型(外部)"
                    strTyo = "2050 柱型"
                    strIO = "1"

                Case "柱型(内部)"
                    strTyo = "2050 柱型"
                    strIO = "2"

                Case "柱型"
                    strTyo = "2050 柱型"
                    strIO = "9"

                Case "梁型(外部)"
                    strTyo = "2060 梁型"
                    strIO = "1"

                Case "梁型(内部)"
                    strTyo = "2060 梁型"
                    strIO = "2"

                Case "梁型"
                    strTyo = "2060 梁型"
                    strIO = "9"

                Case "廻り縁(外部)"
                    strTyo = "2070 廻り縁"
                    strIO = "1"

                Case "廻り縁(内部)"
                    strTyo = "2070 廻り縁"
                    strIO = "2"

                Case "廻り縁"
                    strTyo = "2070 廻り縁"
                    strIO = "9"

                Case "天井(外部)"
                    strTyo = "2080 天井"
                    strIO = "1"

                Case "天井(内部)"
                    strTyo = "2080 天井"
                    strIO = "2"

                Case "天井"
                    strTyo = "2080 天井"
                    strIO = "9"

                Case "間仕切(外部)"
                    strTyo = "2090 間仕切"
                    strIO = "1"

                Case "間仕切(内部)"
                    strTyo = "2090 間仕切"
                    strIO = "2"

                Case "間仕切"
                    strTyo = "2090 間仕切"
                    strIO = "9"

                Case "開口部(外部)"
                    strTyo = "2100 開口部"
                    strIO = "1"

                Case "開口部(内部)"
                    strTyo = "2100 開口部"
                    strIO = "2"

                Case "開口部"
                    strTyo = "2100 開口部"
                    strIO = "9"

                Case "その他仕上(外部)"
                    strTyo = "2900 その他仕上"
                    strIO = "1"

                Case "その他仕上(内部)"
                    strTyo = "2900 その他仕上"
                    strIO = "2"

                Case "その他仕上"
                    strTyo = "2900 その他仕上"
                    strIO = "9"

            End Select

            ' 選択された工種の列へスクロールする
            With spd_Upper_Sheet1
                ' The scan stops at the first column whose row 3 and row 26 both match. If no
                ' column matches, none of the grids scrolls.
                Do While intCol < SumCol
                    If .Cells(3, intCol).Value = strTyo AndAlso .Cells(26, intCol).Value = strIO Then
                        ' Upper and middle use the matching column itself, while the lower grid
                        ' uses the same column plus nine, so the header and the data scroll to the
                        ' same place.
                        spd_Upper.SetViewportLeftColumn(0, intCol)
                        spd_Middle.SetViewportLeftColumn(0, intCol)
                        spd_Lower.SetViewportLeftColumn(0, intCol + 9)
                        Exit Do
                    End If
                    intCol = intCol + 1
                Loop
            End With

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' 躯体区分選択時のコンボボックスイベント
    ''' 選択した躯体区分へ飛ばす
    ''' </summary>
    Private Sub cmb_KuKbn_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_KuKbn.SelectedValueChanged
        ' 1.はじめに
        Dim strTyo As String = ""
        Dim strIO As String = ""
        Dim intCol As Integer = 0

        Try

            ' Uses the same mapping scheme as the 仕上 combo, with codes in the 1000 range. Item
            ' text must match exactly. The plain slab item uses full-width parentheses, while the
            ' (外部) and (内部) slab items use half-width ones.
            Select Case cmb_KuKbn.SelectedItem

                Case "基礎(外部)"
                    strTyo = "1100 基礎"
                    strIO = "1"

                Case "基礎(内部)"
                    strTyo = "1100 基礎"
                    strIO = "2"

                Case "基礎"
                    strTyo = "1100 基礎"
                    strIO = "9"

                Case "独立基礎(外部)"
                    strTyo = "1110 独立基礎"
                    strIO = "1"

                Case "独立基礎(内部)"
                    strTyo = "1110 独立基礎"
                    strIO = "2"

                Case "独立基礎"
                    strTyo = "1110 独立基礎"
                    strIO = "9"

                Case "布基盤(外部)"
                    strTyo = "1120 布基盤"
                    strIO = "1"

                Case "布基盤(内部)"
                    strTyo = "1120 布基盤"
                    strIO = "2"

                Case "布基盤"
                    strTyo = "1120 布基盤"
                    strIO = "9"

                Case "底盤(外部)"
                    strTyo = "1130 底盤"
                    strIO = "1"

                Case "底盤(内部)"
                    strTyo = "1130 底盤"
                    strIO = "2"

                Case "底盤"
                    strTyo = "1130 底盤"
                    strIO = "9"

                Case "基礎大梁(外部)"
                    strTyo = "1140 基礎大梁"
                    strIO = "1"

                Case "基礎大梁(内部)"
                    strTyo = "1140 基礎大梁"
                    strIO = "2"

                Case "基礎大梁"
                    strTyo = "1140 基礎大梁"
                    strIO = "9"

                Case "基礎小梁(外部)"
                    strTyo = "1150 基礎小梁"
                    strIO = "1"

                Case "基礎小梁(内部)"
                    strTyo = "1150 基礎小梁"
                    strIO = "2"

                Case "基礎小梁"
                    strTyo = "1150 基礎小梁"
                    strIO = "9"

                Case "基礎柱(外部)"
                    strTyo = "1160 基礎柱"
                    strIO = "1"

                Case "基礎柱(内部)"
                    strTyo = "1160 基礎柱"
                    strIO = "2"

                Case "基礎柱"
                    strTyo = "1160 基礎柱"
                    strIO = "9"

                Case "柱(外部)"
                    strTyo = "1200 柱"
                    strIO = "1"

                Case "柱(内部)"
                    strTyo = "1200 柱"
                    strIO = "2"

                Case "柱"
                    strTyo = "1200 柱"
                    strIO = "9"

                Case "間柱(外部)"
                    strTyo = "1210 間柱"
                    strIO = "1"

                Case "間柱(内部)"
                    strTyo = "1210 間柱"
                    strIO = "2"

                Case "間柱"
                    strTyo = "1210 間柱"
                    strIO = "9"

                Case "大梁(外部)"
                    strTyo = "1220 大梁"
                    strIO = "1"

                Case "大梁(内部)"
                    strTyo = "1220 大梁"
                    strIO = "2"

                Case "大梁"
                    strTyo = "1220 大梁"
                    strIO = "9"

                Case "小梁(外部)"
                    strTyo = "1230 小梁"
                    strIO = "1"

                Case "小梁(内部)"
                    strTyo = "1230 小梁"
                    strIO = "2"

                Case "小梁"
                    strTyo = "1230 小梁"
                    strIO = "9"

                Case "壁(外部)"
                    strTyo = "1240 壁"
                    strIO = "1"

                Case "壁(内部)"
                    strTyo = "1240 壁"
                    strIO = "2"

                Case "壁"
                    strTyo = "1240 壁"
                    strIO = "9"

                Case "床版(外部)"
                    strTyo = "1250 床版（スラブ）"
                    strIO = "1"

                Case "床版(内部)"
                    strTyo = "1250 床版（スラブ）"
                    strIO = "2"

                Case "床版（スラブ）"
                    strTyo = "1250 床版（スラブ）"
                    strIO = "9"

                Case "床版(外部)"
                    strTyo = "1250 床版（スラブ）"
                    strIO = "1"

                Case "床版(内部)"
                    strTyo = "1250 床版（スラブ）"
                    strIO = "2"

                Case "床版（スラブ）"
                    strTyo = "1250 床版（スラブ）"
                    strIO = "9"

                Case "地下外壁(外部)"
                    strTyo = "1260 地下外壁"
                    strIO = "1"

                Case "地下外壁(内部)"
                    strTyo = "1260 地下外壁"
                    strIO = "2"

                Case "地下外壁"
                    strTyo = "1260 地下外壁"
                    strIO = "9"

                Case "階段(外部)"
                    strTyo = "1270 階段"
                    strIO = "1"

                Case "階段(内部)"
                    strTyo = "1270 階段"
                    strIO = "2"

                Case "階段"
                    strTyo = "1270 階段"
                    strIO = "9"

                Case "パラペット(外部)"
                    strTyo = "1280 パラペット"
                    strIO = "1"

                Case "パラペット(内部)"
                    strTyo = "1280 パラペット"
                    strIO = "2"

                Case "パラペット"
                    strTyo = "1280 パラペット"
                    strIO = "9"

                Case "バルコニー(外部)"
                    strTyo = "1290 バルコニー"
                    strIO = "1"

                Case "バルコニー(内部)"
                    strTyo = "1290 バルコニー"
                    strIO = "2"

                Case "バルコニー"
                    strTyo = "1290 バルコニー"
                    strIO = "9"

                Case "ブレース(外部)"
                    strTyo = "1300 ブレース"
                    strIO = "1"

                Case "ブレース(内部)"
                    strTyo = "1300 ブレース"
                    strIO = "2"

                Case "ブレース"
                    strTyo = "1300 ブレース"
                    strIO = "9"

                Case "雑(外部)"
                    strTyo = "1310 雑"
                    strIO = "1"

                Case "雑(内部)"
                    strTyo = "1310 雑"
                    strIO = "2"

                Case "雑"
                    strTyo = "1310 雑"
                    strIO = "9"

                Case "土間(外部)"
                    strTyo = "1320 土間"
                    strIO = "1"

                Case "土間(内部)"
                    strTyo = "1320 土間"
                    strIO = "2"

                Case "土間"
                    strTyo = "1320 土間"
                    strIO = "9"

                Case "その他躯体(外部)"
                    strTyo = "1900 その他躯体"
                    strIO = "1"

                Case "その他躯体(内部)"
                    strTyo = "1900 その他躯体"
                    strIO = "2"

                Case "その他躯体"
                    strTyo = "1900 その他躯体"
                    strIO = "9"

            End Select

            ' 選択された工種の列へスクロールする
            With spd_Upper_Sheet1
                ' The search works as in the 仕上 handler: the first column matching both rows 3 and
                ' 26 is scrolled into view, and if none matches nothing moves.
                Do While intCol < SumCol
                    If .Cells(3, intCol).Value = strTyo AndAlso .Cells(26, intCol).Value = strIO Then
                        spd_Upper.SetViewportLeftColumn(0, intCol)
                        spd_Middle.SetViewportLeftColumn(0, intCol)
                        spd_Lower.SetViewportLeftColumn(0, intCol + 9)
                        Exit Do
                    End If
                    intCol = intCol + 1
                Loop
            End With

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' ColumnWidthChangedイベント
    ''' </summary>
    ''' <param name="e">ColumnWidthChangedEventArgs</param>
    Private Sub spd_Upper_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd_Upper.ColumnWidthChanged
        ' e.ColumnList may hold several ranges of changed columns, and each column in every range
        ' is copied across. Example: widening upper column 4 sets middle column 4 and lower column
        ' 13 to the same width.
        For Each ws As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList
            For lp As Integer = ws.FirstColumn To ws.LastColumn
                Me.spd_Middle.ActiveSheet.Columns(lp).Width = Me.spd_Upper.ActiveSheet.Columns(lp).Width
                ' The lower column is made resizable only around the width assignment and then
                ' locked again, so the user can't drag lower-grid column widths directly.
                Me.spd_Lower.ActiveSheet.Columns(lp + 9).Resizable = True
                Me.spd_Lower.ActiveSheet.Columns(lp + 9).Width = Me.spd_Upper.ActiveSheet.Columns(lp).Width
                Me.spd_Lower.ActiveSheet.Columns(lp + 9).Resizable = False
            Next
        Next
    End Sub

#End Region

#Region " 全表示の場合処理 "
    ''' <summary>
    ''' Undoes any hiding: every row of the lower sheet is shown, and every column of the three
    ''' sheets that lines up across the grids.
    ''' </summary>
    Private Sub AllDisplay()
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0

        ' 三段のシートの行をすべて表示
        Do While intRow < spd_Lower_Sheet1.RowCount
            ' Rows are shown only on spd_Lower; the header grids' rows are not touched here.
            spd_Lower_Sheet1.Rows(intRow).Visible = True
            intRow = intRow + 1
        Loop

        intRow = 0

        ' 三段のシートの列と上部と中部のシートの列をすべて表示
        Do While intCol < spd_Lower_Sheet1.ColumnCount - 9
            ' The loop runs to ColumnCount - 9 so that intCol + 9 stays inside the lower sheet.
            ' The lower sheet's first nine columns are not changed by this loop.
            spd_Lower_Sheet1.Columns(intCol + 9).Visible = True
            spd_Middle_Sheet1.Columns(intCol).Visible = True
            spd_Upper_Sheet1.Columns(intCol).Visible = True
            intCol = intCol + 1
        Loop

        intCol = 0
    End Sub
#End Region

End Class
