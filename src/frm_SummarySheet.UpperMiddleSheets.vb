' Fills the Upper and Middle summary spreads from the 建築積算メッセージファイル table through the connection
' returned by frm_SekisanTool.GetConection. fco_UpperBuiGouseiSpread builds one Upper column per
' distinct composite-name group and returns how many columns it wrote. The other three functions
' take that count and, for each column, read the composite code back from Upper row 5 to run one
' parameterised query per column. The Upper pass must run first, and the Middle unit pass must
' come before the Middle quantity pass, because only the unit pass adds Middle columns past column
' 0. Every function reports an exception in a message box, which ends that pass and leaves the
' remaining columns unfilled.
Imports System.Text

Partial Public Class frm_SummarySheet

#Region "UpperBui積算数量集計表の数量セット"

    '********************************************************
    '機能      :UpperBui積算数量集計表のデータ取得・挿入
    '********************************************************
    Private Function fco_UpperBuiGouseiSpread() As Integer


        ' Writes one Upper column per grouped record: row 3 holds the part code and label, row 4
        ' the detail part, row 5 the composite code and name, and row 26 the inside/outside code.
        ' The count it returns becomes SyukeiColumn for the later passes; after an exception it is
        ' the number of columns written before the failure.
        Dim Data As OleDb.OleDbDataReader = Nothing
        'SQLコマンド
        Dim Com As OleDb.OleDbCommand = Nothing
        '件数用
        Dim Cnt As String = ""
        Dim strSQL As New StringBuilder
        Dim Row As Integer = 0
        Dim SyukeiColumn As Integer = 0
        Dim buiHinmei As String = ""
        Dim buiCode As String = ""

        Try
            Dim DataCode As String

            '初期化
            With strSQL
                .Length = 0
                'SQL作成
                .Append("SELECT ")
                .Append(" 集計部位コード ")
                .Append(",詳細部位 ")
                .Append(",合成名称コード ")
                .Append(",合成名称 ")
                .Append(",Min(部位表示順コード) ")
                .Append(",内部外部区分コード ")
                .Append(" FROM ")
                .Append("[建築積算メッセージファイル]")
                ' Each distinct combination of the five grouped fields becomes exactly one column,
                ' so records that share all five collapse into a single column.
                .Append(" GROUP BY ")
                .Append(" 集計部位コード ")
                .Append(",詳細部位 ")
                .Append(",合成名称コード ")
                .Append(",合成名称 ")
                .Append(",内部外部区分コード ")
                .Append(" ORDER BY ")
                ' Val sorts numerically, so inside/outside code "2" comes before "10", which a
                ' text sort would reverse; within each inside/outside group the columns follow the
                ' summary part code.
                .Append("  Val(内部外部区分コード) ")
                .Append(" ,Val(集計部位コード) ")
            End With
            '接続文字列
            m_DataConnection = frm_SekisanTool.GetConection

            ' The connection is a shared form field taken from frm_SekisanTool; it is neither
            ' opened nor closed in this file.
            Com = New OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)

            'SQL実行
            Data = Com.ExecuteReader()


            'レコード分ループ
            While (Data.Read())
                ' Turns the summary part code into the label written in row 3. Kabe and KKabe both
                ' show "壁", so only the code tells those columns apart. A code that matches no
                ' Case leaves both values empty, because they are reset after every record, and
                ' row 3 then shows a single space.
                Dim syukeibuiCode As String = CText.gco_Ckara(Data("集計部位コード"))
                Select Case syukeibuiCode
                    Case Yane
                        buiHinmei = "屋根"
                        buiCode = Yane
                    Case Yuka
                        buiHinmei = "床"
                        buiCode = Yuka
                    Case Habaki
                        buiHinmei = "巾木"
                        buiCode = Habaki
                    Case Kabe
                        buiHinmei = "壁"
                        buiCode = Kabe
                    Case HasiraGata
                        buiHinmei = "柱型"
                        buiCode = HasiraGata
                    Case HariGata
                        buiHinmei = "梁型"
                        buiCode = HariGata
                    Case MawariHuti
                        buiHinmei = "廻り縁"
                        buiCode = MawariHuti
                    Case Tenjou
                        buiHinmei = "天井"
                        buiCode = Tenjou
                    Case MaSikiri
                        buiHinmei = "間仕切"
                        buiCode = MaSikiri
                    Case KaiKoubu
                        buiHinmei = "開口部"
                        buiCode = KaiKoubu
                    Case SonotaSiage
                        buiHinmei = "その他仕上"
                        buiCode = SonotaSiage
                    Case Kiso
                        buiHinmei = "基礎"
                        buiCode = Kiso
                    Case Dkiso
                        buiHinmei = "独立基礎"
                        buiCode = Dkiso
                    Case Nkiso
                        buiHinmei = "布基盤"
                        buiCode = Nkiso
                    Case Teiban
                        buiHinmei = "底盤"
                        buiCode = Teiban
                    Case KisoDai
                        buiHinmei = "基礎大梁"
                        buiCode = KisoDai
                    Case KisoSyou
                        buiHinmei = "基礎小梁"
                        buiCode = KisoSyou
                    Case KisoHasira
                        buiHinmei = "基礎柱"
                        buiCode = KisoHasira
                    Case Hasira
                        buiHinmei = "柱"
                        buiCode = Hasira
                    Case MaHasira
                        buiHinmei = "間柱"
                        buiCode = MaHasira
                    Case DaiTou
                        buiHinmei = "大梁"
                        buiCode = DaiTou
                    Case SyouTou
                        buiHinmei = "小梁"
                        buiCode = SyouTou
                    Case KKabe
                        buiHinmei = "壁"
                        buiCode = KKabe
                    Case Surabu
                        buiHinmei = "床版（スラブ）"
                        buiCode = Surabu
                    Case TikaGai
                        buiHinmei = "地下外壁"
                        buiCode = TikaGai
                    Case Kaidan
                        buiHinmei = "階段"
                        buiCode = Kaidan
                    Case Parapetto
                        buiHinmei = "パラペット"
                        buiCode = Parapetto
                    Case Balukoni
                        buiHinmei = "バルコニー"
                        buiCode = Balukoni
                    Case Bures
                        buiHinmei = "ブレース"
                        buiCode = Bures
                    Case Zatu
                        buiHinmei = "雑"
                        buiCode = Zatu
                    Case Doma
                        buiHinmei = "土間"
                        buiCode = Doma
                    Case KSonota
                        buiHinmei = "その他躯体"
                        buiCode = KSonota
                End Select

                With spd_Upper_Sheet1
                    ' Freezes rows 0-5, which hold the flag rows 0-2 filled by the next pass and
                    ' the header rows 3-5. It is reassigned on every record with the same value.
                    .FrozenRowCount = 6
                    ' Row always stays 0, so Row + n is simply absolute row n.
                    Row = 0
                    '先頭列の場合

                    If SyukeiColumn = 0 Then
                        ' Column 0 already exists on the sheet, so only values are written here;
                        ' the width and alignment given to added columns are not applied to it.
                        .Cells(Row + 3, SyukeiColumn).Value = buiCode & " " & buiHinmei
                        .Cells(Row + 4, SyukeiColumn).Value = CText.gco_Ckara(Data("詳細部位"))
                        If CText.gco_Ckara(Data("合成名称コード")) = "10002" Then
                            DataCode = "10002"
                        End If

                        ' The code and the name are joined by one space, and the later passes
                        ' split on that space and keep the first piece, so a code containing a
                        ' space would be cut short.
                        .Cells(Row + 5, SyukeiColumn).Value = CText.gco_Ckara(Data("合成名称コード")) & " " & CText.gco_Ckara(Data("合成名称"))
                        ' Row 26 lies just below the item area (rows 6-25) that the item/spec pass
                        ' fills.
                        .Cells(Row + 26, SyukeiColumn).Value = CText.gco_Ckara(Data("内部外部区分コード"))
                    Else
                        'スプレットカラム追加
                        .Columns.Add(SyukeiColumn, 1)
                        .Columns(SyukeiColumn).Width = 130
                        .ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
                        '各セルに値及び書式の設定
                        .Columns(SyukeiColumn).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Columns(SyukeiColumn).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                        .Cells(Row + 3, SyukeiColumn).Value = buiCode & " " & buiHinmei
                        .Cells(Row + 3, SyukeiColumn).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(Row + 3, SyukeiColumn).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                        .Cells(Row + 4, SyukeiColumn).Value = CText.gco_Ckara(Data("詳細部位"))
                        .Cells(Row + 4, SyukeiColumn).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(Row + 4, SyukeiColumn).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                        .Cells(Row + 5, SyukeiColumn).Value = CText.gco_Ckara(Data("合成名称コード")) & " " & CText.gco_Ckara(Data("合成名称"))
                        .Cells(Row + 5, SyukeiColumn).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .Cells(Row + 5, SyukeiColumn).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                        .Cells(Row + 26, SyukeiColumn).Value = CText.gco_Ckara(Data("内部外部区分コード"))
                    End If
                    ' Moves to the next column and clears the label so that an unmatched code on
                    ' the next record does not inherit this one.
                    SyukeiColumn += 1
                    buiHinmei = String.Empty
                    buiCode = String.Empty
                End With
            End While
            ' HasRows is False only when the query returned nothing; SyukeiColumn is then still 0,
            ' and Exit Function also yields 0.
            If Data.HasRows = False Then
                Exit Function

            End If

        Catch err As Exception
            MsgBox(err.Message, vbCritical)
        Finally
            ' Runs on every exit path, including the early Exit Function and the catch, so the
            ' reader is always closed.
            If IsNothing(Data) = False Then Data.Close()
            If IsNothing(strSQL) = False Then strSQL.Length = 0
        End Try
        Return SyukeiColumn
    End Function

    '********************************************************
    '機能      :UpperB品名規格集計表の数量セット
    '********************************************************
    Private Function fco_UpperHinmeiKikakuSpread(ByVal SyukeiColumn As Integer) As Boolean


        ' For each Upper column, sets the flags in rows 0-2 and the item/spec pairs from row 6
        ' down. It depends on row 5 written by fco_UpperBuiGouseiSpread and on the count that
        ' function returned.
        Dim Data As OleDb.OleDbDataReader = Nothing
        'SQLコマンド
        Dim Com As OleDb.OleDbCommand = Nothing
        '件数用
        Dim Cnt As String = ""
        Dim i As Integer = 0
        Dim Row As Integer = 0
        Dim strSQL As New StringBuilder
        Dim strSekisanSuryou As String = ""
        Dim strbuiHinmei As String = ""
        Try

            With strSQL
                '初期化
                For i = 0 To SyukeiColumn - 1

                    ' One StringBuilder is reused for every column, so it is emptied before each
                    ' query is built.
                    .Length = 0
                    Dim SyukeiBui() As String
                    Dim strSyukeizyoutai As String = spd_Upper_Sheet1.Cells.Item(5, i).Value
                    ' For a row 5 value such as "10002 name", SyukeiBui(0) is "10002", the
                    ' composite code used as the query filter.
                    SyukeiBui = strSyukeizyoutai.Split(" ")
                    'SQL作成
                    .Append("SELECT ")
                    .Append(" 躯体仕上コード ")
                    .Append(",補助明細コード ")
                    .Append(",品名・名称 ")
                    .Append(",規格・仕様・摘要 ")

                    .Append(" FROM ")
                    .Append("[建築積算メッセージファイル]")
                    .Append(" WHERE ")
                    .Append(" 合成名称コード = ?")
                    .Append(" GROUP BY ")
                    .Append(" 躯体仕上コード ")
                    .Append(",補助明細コード ")
                    .Append(",品名・名称 ")
                    .Append(",規格・仕様・摘要 ")
                    ' Grouping also on the in-composite rank keeps identical item rows that appear
                    ' under different ranks as separate rows.
                    .Append(",合成名称内順位コード ")
                    '###2009/01/28 修正　補助明細コード順にソートできないため修正
                    .Append(" ORDER BY ")
                    ' Sorting by rank and then by detail code numerically puts a rank's "00" row
                    ' (Val 0) ahead of its detail rows with higher numeric codes, so the spec
                    ' lines that follow attach to that item.
                    .Append(" Val(合成名称内順位コード) ")
                    .Append(",Val(補助明細コード) ")
                    '###補助明細コード順にソートできないため修正　ここまで

                    '接続文字列
                    m_DataConnection = frm_SekisanTool.GetConection

                    Com = New OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)
                    ' OleDb binds "?" markers by position, so this single parameter fills the one
                    ' marker whatever name it is given.
                    Com.Parameters.AddWithValue("@合成名称コード", SyukeiBui(0))

                    'SQL実行
                    If IsNothing(Data) = False Then Data.Close()
                    Data = Com.ExecuteReader()

                    ' Each column starts its item area at row 6.
                    Dim SyukeiRow As Integer = 6
                    Dim Sose_buiHinmei As String   '合成用変数
                    'レコード分ループ
                    While (Data.Read())
                        With spd_Upper_Sheet1

                            Sose_buiHinmei = CText.gco_Ckara(Data("躯体仕上コード"))
                            ' Codes "1", "2" and "9" put "1" in row 0, 1 or 2 of the column; other
                            ' codes set no flag, and a flag once set is never cleared within the
                            ' pass.
                            Select Case Sose_buiHinmei

                                Case "1"
                                    .Cells(0, i).Value = "1"
                                Case "2"
                                    .Cells(1, i).Value = "1"
                                Case "9"
                                    .Cells(2, i).Value = "1"

                            End Select


                            ' Rows 6-25 hold ten items and row 26 keeps the inside/outside code, so
                            ' an eleventh item and the specs after it are left out.
                            If CText.gco_Ckara(Data("補助明細コード")) = "00" AndAlso SyukeiRow >= 26 Then
                                SyukeiRow = SyukeiRow + 2
                                '補助明細コードが”00”なら品名規格を表示
                            ElseIf CText.gco_Ckara(Data("補助明細コード")) = "00" Then
                                .Cells(SyukeiRow, i).Value = CText.gco_Ckara(Data("品名・名称"))

                                ' The note carries the same text as the cell, so the full item
                                ' name can be read even when it does not fit the 130-wide column.
                                .Cells(SyukeiRow, i).Note = CText.gco_Ckara(Data("品名・名称"))   '20120301　add
                                .Cells(SyukeiRow, i).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
                                .Cells(SyukeiRow, i).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                                .Cells(SyukeiRow, i).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                .Cells(SyukeiRow + 1, i).Value = CText.gco_Ckara(Data("規格・仕様・摘要"))
                                .Cells(SyukeiRow + 1, i).Note = CText.gco_Ckara(Data("規格・仕様・摘要"))         '20120301　add
                                .Cells(SyukeiRow + 1, i).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote

                                .Cells(SyukeiRow + 1, i).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                                .Cells(SyukeiRow + 1, i).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                ' Each item takes a name row and a spec row, starting at row 6.
                                ' Items fill 6-7, 8-9 and so on, so ten items reach row 25.
                                SyukeiRow = SyukeiRow + 2
                                '規格が空白でない場合
                            ElseIf CText.gco_Ckara(Data("規格・仕様・摘要")) <> "" AndAlso SyukeiRow <= 26 Then
                                ' A non-"00" row with a spec is appended to row SyukeiRow-1, the
                                ' spec row of the last item written: after an item at rows 6-7,
                                ' SyukeiRow is 8 and the text goes to row 7. The limit of 26 still
                                ' admits specs for the tenth item (row 25) but not after a skipped
                                ' eleventh item, which pushes SyukeiRow to 28. If such a row comes
                                ' before any "00" row in the column, SyukeiRow-1 is 5, the
                                ' composite header row.
                                strbuiHinmei = .Cells(SyukeiRow - 1, i).Value
                                ' The cell text is joined with a run of spaces, while the note
                                ' below uses a line break, so the sticky note lists each spec on
                                ' its own line.
                                strbuiHinmei = strbuiHinmei & "                     " & CText.gco_Ckara(Data("規格・仕様・摘要"))
                                .Cells(SyukeiRow - 1, i).Value = strbuiHinmei
                                strbuiHinmei = ""

                                strbuiHinmei = .Cells(SyukeiRow - 1, i).Note  '20120301　add
                                strbuiHinmei = strbuiHinmei & vbCrLf & CText.gco_Ckara(Data("規格・仕様・摘要"))
                                .Cells(SyukeiRow - 1, i).Note = strbuiHinmei

                            End If

                        End With
                    End While
                Next

            End With
            ' Data holds only the last column's reader here, so this check reflects that column
            ' alone.
            If Data.HasRows = False Then

                Exit Function

            End If

        Catch err As Exception
            MsgBox(err.Message, vbCritical)
        Finally
            If IsNothing(Data) = False Then Data.Close()
            If IsNothing(strSQL) = False Then strSQL.Length = 0
        End Try
    End Function

    '********************************************************
    '機能      :Middle単位集計表の数量セット
    '********************************************************
    Private Function fco_MiddleUnitSpread(ByVal SyukeiColumn As Integer) As Boolean


        ' Writes each column's unit into Middle row 0 and inserts the Middle columns after column
        ' 0 that the quantity pass later writes into.
        Dim Data As OleDb.OleDbDataReader = Nothing
        'SQLコマンド
        Dim Com As OleDb.OleDbCommand = Nothing
        '件数用
        Dim Cnt As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim strSQL As New StringBuilder
        Dim strUnit As String
        Dim UnitCount As Single = 0
        Dim Unit As String = ""

        Try

            '初期化
            With strSQL
                For j = 0 To SyukeiColumn - 1
                    .Length = 0

                    'UpperSheetより、詳細部位コードを抽出する。
                    Dim SyukeiBui() As String
                    Dim strSyukeizyoutai As String = spd_Upper_Sheet1.Cells.Item(5, j).Value
                    SyukeiBui = strSyukeizyoutai.Split(" ")
                    'SQL作成
                    .Append("SELECT ")
                    .Append(" 合成名称単位 ")
                    .Append(" FROM ")
                    .Append("[建築積算メッセージファイル]")
                    .Append(" WHERE ")
                    .Append(" 合成名称コード = ?")
                    .Append(" GROUP BY ")

                    .Append(" 合成名称単位 ")
                    ' Only the first row read is used, so the grouping matters only through which
                    ' row the rank ordering puts first.
                    .Append(",合成名称内順位コード")
                    .Append(",積算数量 ")
                    .Append(",工区区分 ")
                    .Append(",棟区分 ")
                    .Append(",内部外部区分コード ")
                    .Append(",タイプ区分 ")
                    .Append(",階区分 ")
                    '20120302 add
                    .Append(",部屋名（部屋略称）")
                    .Append(" ORDER BY ")
                    .Append(" Val(合成名称内順位コード)")


                    '接続文字列
                    m_DataConnection = frm_SekisanTool.GetConection

                    Com = New OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)
                    Com.Parameters.AddWithValue("@合成名称コード", SyukeiBui(0))

                    'SQL実行
                    Data = Com.ExecuteReader()

                    ' The result of Read is not checked; when the composite code has no records,
                    ' reading the field throws, the catch shows the message, and the remaining
                    ' columns get no unit.
                    Data.Read()

                    strUnit = CText.gco_Ckara(Data("合成名称単位"))
                    ' The reader is closed as soon as its single value is taken, so the next
                    ' column's query can open a new one.
                    Data.Close()

                    'スプレットの１レコード分ループ
                    With spd_Middle_Sheet1

                        'Middle対象ユニットの表示
                        '集計条件取得
                        '先頭行の場合
                        If j = 0 Then

                            'ユニット
                            .ColumnHeaderVisible = False
                            ' i is never changed from 0, so the unit always goes to row 0.
                            .Cells(i, j).Value = strUnit
                            .Cells(i, j).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(i, j).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                        Else

                            'スプレットカラム追加
                            .Columns.Add(j, 1)
                            .Columns(j).Width = 130
                            .ColumnHeaderVisible = False

                            '各セルに値及び書式の設定
                            'ユニット
                            .Cells(i, j).Value = strUnit
                            .Cells(i, j).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Cells(i, j).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

                        End If
                    End With
                Next
            End With

        Catch err As Exception
            MsgBox(err.Message, vbCritical)
        Finally
            If IsNothing(Data) = False Then Data.Close()
            If IsNothing(strSQL) = False Then strSQL.Length = 0
        End Try
    End Function

    '********************************************************
    '機能      :Middle数量集計表の数量セット
    '********************************************************
    Private Function fco_MiddleSuryoSpread(ByVal SyukeiColumn As Integer) As Boolean


        ' Sums the quantities of each column's composite code, rounds the total, and writes it to
        ' Middle row 1 of that column. It adds no columns, so the unit pass must already have
        ' created columns 1 and up.
        Dim Data As OleDb.OleDbDataReader = Nothing
        'SQLコマンド
        Dim Com As OleDb.OleDbCommand = Nothing
        '件数用
        Dim Cnt As String = ""
        Dim j As Integer = 0
        Dim strSQL As New StringBuilder
        Dim SekisanSuryou As Single = 0
        Dim i As Integer = 0
        Dim UnitCount As String = ""

        Dim SuuryouKeta As Integer = 100
        Try

            '初期化
            With strSQL
                For j = 0 To SyukeiColumn - 1   '列数文ループする（対象のカラム数）

                    .Length = 0
                    'Upper集計表より、詳細部位コードを抽出する。
                    Dim SyukeiBui() As String
                    Dim strSyukeizyoutai As String = spd_Upper_Sheet1.Cells.Item(5, j).Value
                    SyukeiBui = strSyukeizyoutai.Split(" ")
                    'SQL作成
                    .Append("SELECT ")
                    .Append("積算数量 ")
                    .Append(" FROM ")
                    .Append("[建築積算メッセージファイル]")

                    .Append(" WHERE ")
                    .Append(" 合成名称コード = ?")

                    .Append(" GROUP BY ")
                    ' Rows that are equal in quantity and in all six section fields collapse into
                    ' one, so the sum counts them once: two records of 5.0 with the same 工区, 棟,
                    ' inside/outside, type, floor and room add 5.0, while a third 5.0 in another
                    ' room adds another 5.0.
                    .Append(" 積算数量 ")
                    .Append(",工区区分 ")
                    .Append(",棟区分 ")
                    .Append(",内部外部区分コード ")
                    .Append(",タイプ区分 ")
                    .Append(",階区分 ")
                    '20120302　add
                    .Append(",部屋名（部屋略称）")

                    '接続文字列
                    m_DataConnection = frm_SekisanTool.GetConection

                    Com = New OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)
                    Com.Parameters.AddWithValue("@合成名称コード", SyukeiBui(0))

                    'SQL実行
                    If IsNothing(Data) = False Then Data.Close()
                    Data = Com.ExecuteReader()

                    Dim checksuuryounn As Single = 0
                    Dim u As Integer = 0
                    Dim goukei As Double = 0
                    ' With no matching records the loop does not run, and goukei stays 0.
                    Do Until Data.Read = False

                        ' Double.Parse uses the current culture. A value it cannot parse throws,
                        ' and the catch ends the whole pass, leaving later columns unfilled.
                        goukei = goukei + Double.Parse(CText.gco_Ckara(Data("積算数量")))

                    Loop

                    ' Rounds the total to two decimals because SuuryouKeta is 100. Int floors, so
                    ' halves go upward: 3.456 gives Int(346.1) = 346, then 3.46, and -0.125 gives
                    ' Int(-12) = -12, then -0.12.
                    goukei = (Int(goukei * SuuryouKeta + 0.5) / SuuryouKeta)

                    'スプレットの１レコード分ループ
                    With spd_Middle_Sheet1

                        ' Both branches do the same thing; column j already exists because the
                        ' unit pass created it.
                        If j = 0 Then
                            '数量
                            If goukei <> 0 Then

                                ' "F" uses the culture's default number of decimals, which is two
                                ' in common cultures, so 3.46 shows as "3.46" and 12 as "12.00".
                                .Cells(i + 1, j).Value = CDbl(CText.gco_NULL(goukei)).ToString("F")
                            End If
                            .Cells(i + 1, j).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            .Cells(i + 1, j).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom

                        Else
                            '数量
                            If goukei <> 0 Then
                                .Cells(i + 1, j).Value = CDbl(CText.gco_NULL(goukei)).ToString("F")
                            End If

                            .Cells(i + 1, j).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            .Cells(i + 1, j).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                        End If

                    End With

                Next
            End With

            ' As in the item pass, this tests only the reader of the last column queried.
            If Data.HasRows = False Then Exit Function

        Catch err As Exception
            MsgBox(err.Message, vbCritical)
        Finally
            ' Runs on every path, so the last reader is closed even after an exception.
            If IsNothing(Data) = False Then Data.Close()
            If IsNothing(strSQL) = False Then strSQL.Length = 0
        End Try
    End Function

#End Region

End Class
