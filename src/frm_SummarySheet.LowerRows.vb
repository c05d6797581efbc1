Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports ExcelCreator
Imports System.Text

Partial Public Class frm_SummarySheet

    '======================================================
    'モジュール：Spreadに部屋の行と小計行を設定する
    Sub fcoSetSpreadHeya()

        'レコードセット
        Dim rs As System.Data.OleDb.OleDbDataReader = Nothing
        ' Runs the single SELECT built below against m_DataConnection, and its reader rs is the
        ' only source of records for the grid.
        Dim dbCmd As System.Data.OleDb.OleDbCommand = Nothing

        ' Display label for the 内外 code: "1" gives 外部, "2" gives 内部, and anything else gives その他.
        Dim keiHyouji As String = ""
        ' Holds the query text. The With block appends to it in one fixed order, and the Finally
        ' block empties it again.
        Dim sql As New System.Text.StringBuilder

        ' Trace with every level filled and three records in one group whose floors read 1F, 2F,
        ' 2F: rows 0, 2 and 3 are rooms and row 1 is 1F:小計. Rows 4 to 9 close 2F, タイプ, 内外, 棟, ゾーン
        ' and 工区, and row 10 is 合計, which is where intcount stops.
        Dim intcount As Integer = 0
        Dim intCkijyunSyou As Integer = 0

        ' Keys of the previous record. Each incoming record is compared with them to find where a
        ' group ends.
        Dim CkijyunKaisou As String = ""
        ' CkijyunEda follows 工区区分, CkijyunNana follows ゾーン区分, CkijyunYa follows 棟区分, CkijyunUtiso
        ' follows 内部外部区分コード, CkijyunTtype follows タイプ区分 and CkijyunKaisou follows 階区分. Each holds
        ' the previous record's gco_Ckara result, never a display label.
        Dim CkijyunEda As String = ""
        Dim CkijyunNana As String = ""
        Dim CkijyunYa As String = ""
        Dim CkijyunUtiso As String = ""
        Dim CkijyunTtype As String = ""
        ' Row index of the most recent room row. Subtotal labels are read from this row.
        Dim KiiNoneYukari As Integer = 0
        Dim KiiNoneEda As Integer = 0

        ' Any exception shows a message box. Rows added so far stay in the grid, and the two calls
        ' after the With block are skipped.
        Try
            ' Each is set to the grid row of the latest subtotal inserted for its level: 階, 棟,
            ' タイプ, ゾーン and 内外, in declaration order.
            Dim intKaiSyou As Integer
            Dim intTouSyou As Integer
            Dim intTypeSyou As Integer
            Dim intZoneSyou As Integer
            Dim intNaigaiSyou As Integer

            'sql作成：Select句
            With sql
            ' The query returns one row per distinct room combination, however many message
            ' records share it. The display-order columns are grouped too, so that ORDER BY may
            ' use them.
            .Append("SELECT ")
            ' These eight columns are read by name inside the loop, so renaming one here means
            ' changing every rs lookup that uses it as well.
            .Append(" 工区区分 ")
            .Append(",ゾーン区分 ")
            .Append(",棟区分 ")
            .Append(",内部外部区分コード ")
            .Append(",タイプ区分 ")
            .Append(",階区分 ")
            .Append(",部屋コード ")
            .Append(",部屋名（部屋略称） ")
            .Append(" FROM ")
            ' The square brackets quote the table name so the provider reads it as one identifier.
            .Append("[建築積算メッセージファイル]")
            .Append(" GROUP BY ")
            ' A grouped query may only return columns it groups by, so the eight selected columns
            ' are repeated here first.
            .Append(" 工区区分 ")
            .Append(",ゾーン区分 ")
            .Append(",棟区分 ")
            .Append(",内部外部区分コード ")
            .Append(",タイプ区分 ")
            .Append(",階区分 ")
            .Append(",部屋コード ")
            .Append(",部屋名（部屋略称） ")
            ' Extra grouping columns split a group whenever their values differ. A room
            ' combination that carries two different display-order values comes back as two
            ' records and two grid rows.
            .Append(",部屋表示順コード ")
            .Append(",階区分 ")
            .Append(",階表示順コード ")
            .Append(",タイプ表示順コード ")
            .Append(",棟表示順コード ")
            .Append(",ゾーン表示順コード ")
            .Append(",工区表示順コード ")
            ' The sort nests the same levels, outermost first, as the change tests below: 工区, ゾーン,
            ' 棟, 内外, タイプ, 階. Subtotals are only right while rows with equal keys arrive next to
            ' each other. If the order stops keeping them together, one group gets several
            ' subtotal rows.
            .Append(" ORDER BY ")
            ' Val sorts the text codes as numbers, so "10" follows "9" instead of coming before
            ' "2". Val reads leading digits only, so "12A" sorts as 12 and a code with no leading
            ' digits sorts as 0.
            .Append(" Val(工区表示順コード) ")
            .Append(",Val(ゾーン表示順コード) ")
            .Append(",Val(棟表示順コード) ")
            ' 内外 sorts by its own code because the query has no separate display-order column
            ' for it.
            .Append(",Val(内部外部区分コード) ")
            .Append(",Val(タイプ表示順コード) ")
            .Append(",Val(階表示順コード) ")
            ' 部屋表示順コード only orders rooms inside one floor. Rooms are never compared, so it cannot
            ' cause a subtotal.
            .Append(",Val(部屋表示順コード) ")
            End With

            '建築積算メッセージテーブルからデータを取得する
            m_DataConnection = frm_SekisanTool.GetConection()
            '接続
            dbCmd = New OleDb.OleDbCommand(sql.ToString, m_DataConnection)
            'Select実行によるデータリーダの取得
            rs = dbCmd.ExecuteReader()

            ' intcount is the next free grid row. It counts both room rows and the subtotal rows
            ' inserted between them.
            With Me.spd_Lower_Sheet1

                ' The reader is forward-only, so each record is seen once and compared only with
                ' the record before it.
                While rs.Read()
                    'Excel出力用汎用
                    intCkijyunSyou = 0

                    ' intcount is 0 only for the first record, since every pass advances it at the
                    ' end of the loop. The first record just sets the baseline keys and emits no
                    ' subtotal.
                    If intcount = 0 Then
                        '表示
                        .RowHeaderVisible = False

                        'グリッドに表示
                        '基準タイトルを演算
                        '2009/03/02 旧CkijyunKou-->新CkijyunEdaへ名称変更
                        CkijyunEda = gco_Ckara(rs("工区区分"))
                        ' Row 0 is written without Rows.Add, so the first record fills the row the
                        ' sheet already has.
                        .Cells(intcount, 0).Value = CkijyunEda
                        ' Room rows align text columns Left and centre the 階 and 部屋コード columns,
                        ' the same choice the later room-row code makes.
                        .Cells(intcount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        ' Every field passes through gco_Ckara before it is stored or compared,
                        ' and the change tests treat an empty result as no value at that level.
                        CkijyunNana = gco_Ckara(rs("ゾーン区分"))
                        .Cells(intcount, 1).Value = CkijyunNana
                        .Cells(intcount, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        CkijyunYa = gco_Ckara(rs("棟区分"))
                        .Cells(intcount, 2).Value = CkijyunYa
                        .Cells(intcount, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        ' CkijyunUtiso keeps the raw code, not the label, because the later change
                        ' tests compare codes.
                        CkijyunUtiso = gco_Ckara(rs("内部外部区分コード"))
                        ' The match is on the text exactly as gco_Ckara returns it, so a value
                        ' handed back as "01" takes the その他 branch.
                        If CkijyunUtiso = "1" Then
                            '外部
                            keiHyouji = "外部"
                        ElseIf CkijyunUtiso = "2" Then
                            '内部
                            keiHyouji = "内部"
                        Else
                            'その他区分（外部+内部の害）
                            keiHyouji = "その他"
                        End If
                        ' Column 3 always receives one of the three labels, never an empty value.
                        .Cells(intcount, 3).Value = keiHyouji

                        ' An empty baseline still takes part in the tests. If this タイプ is empty
                        ' and the next record has T1, the タイプ test sees a change, because only the
                        ' incoming value must be non-empty.
                        CkijyunTtype = gco_Ckara(rs("タイプ区分"))
                        .Cells(intcount, 4).Value = CkijyunTtype
                        .Cells(intcount, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        ' Column 5 of this row is where the next 階 subtotal label is read from,
                        ' through KiiNoneYukari.
                        CkijyunKaisou = gco_Ckara(rs("階区分"))
                        .Cells(intcount, 5).Value = CkijyunKaisou
                        .Cells(intcount, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        .Cells(intcount, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        ' 部屋コード and the room name are shown but kept in no baseline, so rooms that
                        ' share every level sit next to each other with no subtotal between them.
                        .Cells(intcount, 6).Value = gco_Ckara(rs("部屋コード"))
                        .Cells(intcount, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        .Cells(intcount, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center


                        ' The room name shares column 7 with the subtotal labels and the 合計 text.
                        ' Column 8 is what tells a subtotal row apart.
                        .Cells(intcount, 7).Value = gco_Ckara(rs("部屋名（部屋略称）"))
                        .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                    Else

                        If intcount = 9 Then
                            intcount = 9
                        End If

                        '工区が一致しない場合
                        If gco_Ckara(rs("工区区分")) <> "" AndAlso CkijyunEda <> gco_Ckara(rs("工区区分")) Then

                            '区分が違う場合小計行入れる
                            If gco_Ckara(rs("階区分")) <> "" Then
                                ' Only the outermost changed level picks a branch, and that branch
                                ' first closes each inner level in the order 階, タイプ, 内外, 棟, ゾーン.
                                ' Example: the previous room has 工区 A, ゾーン Z, 棟 B, 内外 1, タイプ T and
                                ' 階 1F, and the incoming record has 工区 C with every level filled.
                                ' Six rows follow: 1F:小計, T:小計, 外部:小計, B:小計, Z:小計 and A:小計, and
                                ' then the new room.
                                .Rows.Add(intcount, 1)
                                ' Subtotal labels come from KiiNoneYukari, the previous room row,
                                ' so they name the group being closed, not the one starting. The 階
                                ' label has no fallback, so an empty floor gives just ":小計".
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 5).Value & ":小計"
                                ' Column 8 holds the level name of a subtotal row. Room rows leave
                                ' it empty.
                                .Cells(intcount, 8).Value = "階"
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                ' Every subtotal row is SkyBlue and carries its level name in
                                ' column 8. Both are set on each insert.
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intKaiSyou = intcount
                                ' Each inserted row advances intcount by one, so the next insert,
                                ' and finally the room row, land below it.
                                intcount = intcount + 1
                            End If

                            ' Whether an inner subtotal is inserted depends on the incoming record
                            ' having a non-empty value at that level. Its label still comes from
                            ' the previous room row.
                            If gco_Ckara(rs("タイプ区分")) <> "" Then
                                .Rows.Add(intcount, 1)
                                ' Under Option Strict Off this is a late-bound comparison. A cell
                                ' holding Nothing counts as equal to empty text, so it also gets
                                ' the fallback label.
                                If .Cells(KiiNoneYukari, 4).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 4).Value & ":小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                Else
                                    .Cells(intcount, 7).Value = "タイプ:小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intTypeSyou = intcount
                                intcount = intcount + 1
                            End If

                            '内部外部
                            If gco_Ckara(rs("内部外部区分コード")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 3).Value <> "" Then
                                    ' Column 3 holds the display label, not the code, so a closed
                                    ' exterior group reads 外部:小計 even though the change tests
                                    ' compare codes.
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 3).Value & ":小計"
                                    .Cells(intcount, 8).Value = "内外"
                                Else
                                    .Cells(intcount, 7).Value = "内外:小計"
                                    .Cells(intcount, 8).Value = "内外"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intNaigaiSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' 棟 is closed before ゾーン and 工区 because it nests inside them in the
                            ' sort order.
                            If gco_Ckara(rs("棟区分")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 2).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 2).Value & ":小計"
                                    .Cells(intcount, 8).Value = "棟"
                                Else
                                    .Cells(intcount, 7).Value = "棟:小計"
                                    .Cells(intcount, 8).Value = "棟"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intTouSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' The ゾーン subtotal is the last inner one. The changed 工区 gets its row
                            ' after it.
                            If gco_Ckara(rs("ゾーン区分")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 1).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 1).Value & ":小計"
                                    .Cells(intcount, 8).Value = "ゾーン"
                                Else
                                    .Cells(intcount, 7).Value = "ゾーン:小計"
                                    .Cells(intcount, 8).Value = "ゾーン"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intZoneSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' The level that changed always gets its subtotal row. When the
                            ' previous value is empty, the label falls back to the level name.
                            .Rows.Add(intcount, 1)
                            If .Cells(KiiNoneYukari, 0).Value <> "" Then
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 0).Value & ":小計"
                                .Cells(intcount, 8).Value = "工区"
                            Else
                                .Cells(intcount, 7).Value = "工区:小計"
                                .Cells(intcount, 8).Value = "工区"
                            End If
                            .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Rows(intcount).BackColor = Color.SkyBlue
                            intcount = intcount + 1


                        ElseIf gco_Ckara(rs("ゾーン区分")) <> "" AndAlso CkijyunNana <> gco_Ckara(rs("ゾーン区分")) Then
                            '基準1が一致せず基準2が一致する場合

                            '区分が違う場合小計行入れる
                            If gco_Ckara(rs("階区分")) <> "" Then
                                ' This branch runs only when 工区 did not count as changed, either
                                ' because it matches the previous record or because the incoming
                                ' 工区 is empty. It adds at most five rows, 階, タイプ, 内外, 棟 and
                                ' finally ゾーン, and leaves the 工区 group open.
                                .Rows.Add(intcount, 1)
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 5).Value & ":小計"
                                .Cells(intcount, 8).Value = "階"
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intKaiSyou = intcount
                                intcount = intcount + 1
                            End If

                            If gco_Ckara(rs("タイプ区分")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 4).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 4).Value & ":小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                Else
                                    .Cells(intcount, 7).Value = "タイプ:小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intTypeSyou = intcount
                                intcount = intcount + 1
                            End If

                            '内部外部
                            If gco_Ckara(rs("内部外部区分コード")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 3).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 3).Value & ":小計"
                                    .Cells(intcount, 8).Value = "内外"
                                Else
                                    .Cells(intcount, 7).Value = "内外:小計"
                                    .Cells(intcount, 8).Value = "内外"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intNaigaiSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' The same label rule holds as for the other inner levels: the
                            ' previous room's value plus :小計, or the level name when that cell is
                            ' empty.
                            If gco_Ckara(rs("棟区分")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 2).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 2).Value & ":小計"
                                    .Cells(intcount, 8).Value = "棟"
                                Else
                                    .Cells(intcount, 7).Value = "棟:小計"
                                    .Cells(intcount, 8).Value = "棟"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intTouSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' The ゾーン subtotal needs no further test, since the branch condition
                            ' already found a non-empty ゾーン that differs from the previous one.
                            .Rows.Add(intcount, 1)
                            If .Cells(KiiNoneYukari, 1).Value <> "" Then
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 1).Value & ":小計"
                                .Cells(intcount, 8).Value = "ゾーン"
                            Else
                                .Cells(intcount, 7).Value = "ゾーン:小計"
                                .Cells(intcount, 8).Value = "ゾーン"
                            End If
                            .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Rows(intcount).BackColor = Color.SkyBlue
                            intZoneSyou = intcount
                            intcount = intcount + 1

                        ElseIf gco_Ckara(rs("棟区分")) <> "" AndAlso CkijyunYa <> gco_Ckara(rs("棟区分")) Then
                            '基準2が一致せず基準3が一致する場合

                            '区分が違う場合小計行入れる
                            If gco_Ckara(rs("階区分")) <> "" Then
                                ' This branch is reached when neither 工区 nor ゾーン counted as
                                ' changed but 棟 did. Example: 棟 B1 then B2, with floor 1F on both
                                ' sides, still gives 1F:小計 first, because a new 棟 closes its inner
                                ' floors whatever their values.
                                .Rows.Add(intcount, 1)
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 5).Value & ":小計"
                                .Cells(intcount, 8).Value = "階"
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intKaiSyou = intcount
                                intcount = intcount + 1
                            End If

                            If gco_Ckara(rs("タイプ区分")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 4).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 4).Value & ":小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                Else
                                    .Cells(intcount, 7).Value = "タイプ:小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intTypeSyou = intcount
                                intcount = intcount + 1
                            End If

                            '内部外部
                            If gco_Ckara(rs("内部外部区分コード")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 3).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 3).Value & ":小計"
                                    .Cells(intcount, 8).Value = "内外"
                                Else
                                    .Cells(intcount, 8).Value = "内外"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intNaigaiSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' The changed 棟 gets its row last, below the inner subtotals it
                            ' encloses.
                            .Rows.Add(intcount, 1)
                            If .Cells(KiiNoneYukari, 2).Value <> "" Then
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 2).Value & ":小計"
                                .Cells(intcount, 8).Value = "棟"
                            Else
                                .Cells(intcount, 7).Value = "棟:小計"
                                .Cells(intcount, 8).Value = "棟"
                            End If
                            .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Rows(intcount).BackColor = Color.SkyBlue
                            intTouSyou = intcount
                            intcount = intcount + 1

                        ElseIf gco_Ckara(rs("内部外部区分コード")) <> "" AndAlso CkijyunUtiso <> gco_Ckara(rs("内部外部区分コード")) Then
                            '基準3が一致せず基準4が一致する場合

                            '区分が違う場合小計行入れる
                            If gco_Ckara(rs("階区分")) <> "" Then
                                ' This branch is reached when only 内外 and the levels inside it may
                                ' differ. Example: codes "1" then "2" give up to three rows,
                                ' ending with 外部:小計, because the label comes from column 3 of the
                                ' previous room row.
                                .Rows.Add(intcount, 1)
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 5).Value & ":小計"
                                .Cells(intcount, 8).Value = "階"
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intKaiSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' No 棟 subtotal is added here, because 棟 lies outside 内外 and did not
                            ' change.
                            If gco_Ckara(rs("タイプ区分")) <> "" Then
                                .Rows.Add(intcount, 1)
                                If .Cells(KiiNoneYukari, 4).Value <> "" Then
                                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 4).Value & ":小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                Else
                                    .Cells(intcount, 7).Value = "タイプ:小計"
                                    .Cells(intcount, 8).Value = "タイプ"
                                End If
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intTypeSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' This row is always added here, since the branch condition already
                            ' found a non-empty, different 内外 code.
                            .Rows.Add(intcount, 1)
                            If .Cells(KiiNoneYukari, 3).Value <> "" Then
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 3).Value & ":小計"
                                .Cells(intcount, 8).Value = "内外"
                            Else
                                .Cells(intcount, 7).Value = "内外:小計"
                                .Cells(intcount, 8).Value = "内外"
                            End If
                            .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Rows(intcount).BackColor = Color.SkyBlue
                            intNaigaiSyou = intcount
                            intcount = intcount + 1

                        ElseIf gco_Ckara(rs("タイプ区分")) <> "" AndAlso CkijyunTtype <> gco_Ckara(rs("タイプ区分")) Then
                            '基準4が一致せず基準5が一致する場合

                            '区分が違う場合小計行入れる
                            If gco_Ckara(rs("階区分")) <> "" Then
                                ' タイプ changed while every outer level matched or was empty, so at
                                ' most two rows are added: the floor subtotal when the incoming
                                ' floor is filled, then the タイプ subtotal.
                                .Rows.Add(intcount, 1)
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 5).Value & ":小計"
                                .Cells(intcount, 8).Value = "階"
                                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Rows(intcount).BackColor = Color.SkyBlue
                                intKaiSyou = intcount
                                intcount = intcount + 1
                            End If

                            ' The タイプ subtotal is added whatever the incoming floor holds.
                            .Rows.Add(intcount, 1)
                            If .Cells(KiiNoneYukari, 4).Value <> "" Then
                                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 4).Value & ":小計"
                                .Cells(intcount, 8).Value = "タイプ"
                            Else
                                .Cells(intcount, 7).Value = "タイプ:小計"
                                .Cells(intcount, 8).Value = "タイプ"
                            End If
                            .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Rows(intcount).BackColor = Color.SkyBlue
                            intTypeSyou = intcount
                            intcount = intcount + 1

                        ElseIf gco_Ckara(rs("階区分")) <> "" AndAlso CkijyunKaisou <> gco_Ckara(rs("階区分")) Then
                            '基準5が一致せず基準6が一致する場合 2008/09/17修正 

                            '区分が違う場合小計行入れる
                            .Rows.Add(intcount, 1)
                            ' Example: 1F then 2F with every outer level equal gives one row,
                            ' 1F:小計, followed by the 2F room. An empty incoming floor fails the
                            ' branch test, so the room row follows the previous one directly with
                            ' no subtotal.
                            .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 5).Value & ":小計"
                            .Cells(intcount, 8).Value = "階"
                            .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Rows(intcount).BackColor = Color.SkyBlue
                            intKaiSyou = intcount
                            intcount = intcount + 1
                        End If


                        ' The baselines move to this record only after the subtotals are inserted,
                        ' because every test above compares against the previous record's values.
                        CkijyunEda = gco_Ckara(rs("工区区分"))
                        CkijyunNana = gco_Ckara(rs("ゾーン区分"))
                        CkijyunYa = gco_Ckara(rs("棟区分"))
                        CkijyunUtiso = gco_Ckara(rs("内部外部区分コード"))
                        CkijyunTtype = gco_Ckara(rs("タイプ区分"))
                        CkijyunKaisou = gco_Ckara(rs("階区分"))

                        KiiNoneEda = intcount

                        ' The room row goes after any subtotal rows just inserted. Example: with
                        ' the previous room at row 4 and two subtotal rows at 5 and 6, this room
                        ' lands at row 7.
                        .Rows.Add(intcount, 1)
                        .RowHeaderVisible = False

                        ' Room cells are filled straight from the record, apart from column 5, so
                        ' a room row never takes values from the subtotal rows above it.
                        .Cells(intcount, 0).Value = gco_Ckara(rs("工区区分"))
                        .Cells(intcount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center


                        .Cells(intcount, 1).Value = gco_Ckara(rs("ゾーン区分"))
                        .Cells(intcount, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        .Cells(intcount, 2).Value = gco_Ckara(rs("棟区分"))
                        .Cells(intcount, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        ' Same code-to-label mapping as for the first record.
                        If gco_Ckara(rs("内部外部区分コード")) = "1" Then
                            '外部
                            keiHyouji = "外部"
                        ElseIf gco_Ckara(rs("内部外部区分コード")) = "2" Then
                            '内部
                            keiHyouji = "内部"
                        Else
                            'その他区分（外部+内部の害）
                            keiHyouji = "その他"
                        End If
                        .Cells(intcount, 3).Value = keiHyouji
                        .Cells(intcount, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        .Cells(intcount, 4).Value = gco_Ckara(rs("タイプ区分"))
                        .Cells(intcount, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        ' CkijyunKaisou already holds this record's 階区分, updated above.
                        .Cells(intcount, 5).Value = CkijyunKaisou
                        .Cells(intcount, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        .Cells(intcount, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        ' 部屋コード is centred like the floor column, matching the first room row.
                        .Cells(intcount, 6).Value = gco_Ckara(rs("部屋コード"))
                        .Cells(intcount, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        .Cells(intcount, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        .Cells(intcount, 7).Value = gco_Ckara(rs("部屋名（部屋略称）"))
                        .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                    End If

                    ' KiiNoneYukari always ends up on a room row, never on a subtotal row, so the
                    ' next record's subtotal labels read real group values.
                    KiiNoneYukari = intcount
                    ' After the last record, intcount points one past the final room row, which is
                    ' where the closing subtotals begin.
                    intcount = intcount + 1

                End While

                ' After the last record, the final groups are closed. The 階 subtotal is always
                ' added, and the others only when the last room row has a value at that level. The
                ' grid is read here because the reader is past its end. With no records, intcount
                ' and KiiNoneYukari are still 0, so these rows start at row 0 and take their
                ' labels from whatever row 0 holds.
                .Rows.Add(intcount, 1)
                .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 5).Value & ":小計"
                .Cells(intcount, 8).Value = "階"
                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                .Rows(intcount).BackColor = Color.SkyBlue
                intcount = intcount + 1

                ' The closing checks read the last room row rather than the baselines, because
                ' they test whether that room has a value at each level, not whether anything
                ' changed. Their order matches the in-loop closing order.
                If .Cells(KiiNoneYukari, 4).Value <> "" Then
                    .Rows.Add(intcount, 1)
                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 4).Value & ":小計"
                    .Cells(intcount, 8).Value = "タイプ"
                    .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .Rows(intcount).BackColor = Color.SkyBlue
                    intcount = intcount + 1
                End If

                '内部外部
                If .Cells(KiiNoneYukari, 3).Value <> "" Then
                    .Rows.Add(intcount, 1)
                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 3).Value & ":小計"
                    .Cells(intcount, 8).Value = "内外"
                    .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .Rows(intcount).BackColor = Color.SkyBlue
                    intcount = intcount + 1
                End If

                ' An empty 棟 on the last room skips this subtotal, even if earlier rooms had a 棟.
                If .Cells(KiiNoneYukari, 2).Value <> "" Then
                    .Rows.Add(intcount, 1)
                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 2).Value & ":小計"
                    .Cells(intcount, 8).Value = "棟"
                    .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .Rows(intcount).BackColor = Color.SkyBlue
                    intcount = intcount + 1
                End If

                ' With a single record, each filled level of that room gets a closing subtotal, in
                ' one run directly below it.
                If .Cells(KiiNoneYukari, 1).Value <> "" Then
                    .Rows.Add(intcount, 1)
                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 1).Value & ":小計"
                    .Cells(intcount, 8).Value = "ゾーン"
                    .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .Rows(intcount).BackColor = Color.SkyBlue
                    intcount = intcount + 1
                End If

                ' 工区 closes last as the outermost level, directly above the grand total.
                If .Cells(KiiNoneYukari, 0).Value <> "" Then
                    .Rows.Add(intcount, 1)
                    .Cells(intcount, 7).Value = .Cells(KiiNoneYukari, 0).Value & ":小計"
                    .Cells(intcount, 8).Value = "工区"
                    .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .Rows(intcount).BackColor = Color.SkyBlue
                    intcount = intcount + 1
                End If

                ' The grand total row comes last, after every closing subtotal. It is coloured
                ' LemonChiffon to set it apart from the SkyBlue subtotal rows, and its column 8
                ' stays empty.
                .Rows.Add(intcount, 1)
                ' intcount is not advanced after this row, so it ends as the index of the 合計 row.
                .Cells(intcount, 7).Value = "合計"
                .Cells(intcount, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Cells(intcount, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                .Rows(intcount).BackColor = Color.LemonChiffon

            End With

            'Spreadの概要
            fco_SuryoSpread()

            '小計 Spreadの概要
            fco_SyoukeiSpread()

        Catch ex As Exception
            'エラー処理
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The reader is closed even when an error stops the build. rs is still Nothing if the
            ' failure came before ExecuteReader.
            If Not (IsNothing(rs)) Then
                ' Only the reader is closed here. m_DataConnection stays as GetConection returned
                ' it.
                rs.Close()
            End If

            If Not (IsNothing(sql)) Then
                ' Empties the builder's buffer.
                sql.Length = 0
            End If

        End Try

    End Sub

End Class
