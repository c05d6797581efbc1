' Copies the form's three spreadsheet grids into an Excel workbook through XlsCreator1, building a
' summary sheet whose data columns start at sheet column 8 and move to a further sheet whenever
' the column cursor passes SheetMaxCol. The header methods fill rows 3 onward from the upper grid,
' the totals code fills rows 26 and 27 from the middle grid, and the room methods fill rows from
' 29 down from the lower grid. The looping methods walk their grid column by column; on overflow
' they advance a sheet index and reset the column cursor to 8. Methods that write the same columns
' must therefore step sheets the same way to stay aligned. Numbers are mostly rounded to two
' decimals as Int(x * 100 + 0.5) / 100, and errors are shown in a message box rather than raised.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Imports ExcelCreator


Partial Public Class frm_SummarySheet
	
	'------------------------------------------------------------------------------------
	'7/8 変更
	'------------------------------------------------------------------------------------

	'------------------------------------------------------------------------------------
	Private Sub OutPutRoomInfoAll(ByRef MaxRow As Integer, ByRef CellCol As Integer)
        '------------------------'------------------------'------------------------'------------------------
        '機能        :下部室内集約表出力
        '------------------------'------------------------'------------------------'------------------------
        Dim LowRowCount As Integer
        ' Writes the whole lower grid from sheet row 29 down, one sheet column per grid column
        ' starting at the caller's CellCol, and skips grid column 8, which serves only as a marker
        ' for subtotal rows. MaxRow comes back as 29 plus the lower row count and CellCol as the
        ' next free column, both through ByRef. When CellCol passes SheetMaxCol, the next sheet is
        ' selected and grid columns 0–7 are rewritten there in sheet columns 0–7 for every row, so
        ' each sheet repeats the key block before writing resumes at column 8.
        Dim i As Integer
        Dim iHanni As Integer    '入力範囲調査(小数点以下桁数)
        Dim StartTotalKouku As Integer  '小計開始行
        Dim StartTotalZone As Integer
        Dim StartTotalTou As Integer
        Dim StartTotalNaigai As Integer
        Dim StartTotalType As Integer
        Dim StartTotalStep As Integer
        Dim ArrCol As String        '列アルファベットbase
        Dim colpage As Integer
        Dim ListRow As Integer      '列記号Row
        Try
            'デフォルト設定
            colpage = 0
            LowRowCount = 0
            ' iHanni fixes the rounding step at two decimals for every value written below.
            iHanni = 100

            ArrCol = ""


            ListRow = 0
            i = 0
            With XlsCreator1
                For i = 0 To spd_Lower_Sheet1.Columns.Count - 1

                    ' The StartTotal rows are handed to OutPutSyoukei for this column only, so
                    ' each grid column starts them again at row 30.
                    StartTotalKouku = 30
                    StartTotalZone = 30
                    StartTotalTou = 30
                    StartTotalNaigai = 30
                    StartTotalType = 30
                    StartTotalStep = 30
                    If CellCol > SheetMaxCol Then
                        colpage = colpage + 1
                        .SheetNo = colpage
                        Dim RoomMaxCol As Integer = 0
                        Dim RoomMaxRow As Integer = 0
                        MaxRow = 29
                        While RoomMaxCol < 8
                            RoomMaxRow = 0
                            MaxRow = 29
                            While (RoomMaxRow < spd_Lower_Sheet1.Rows.Count)

                                If (IsNumeric(spd_Lower_Sheet1.Cells(RoomMaxRow, RoomMaxCol).Value)) Then
                                    ' Rounds half up to two decimals: 12.345 becomes Int(1234.5 +
                                    ' 0.5) / 100 = 12.35.
                                    .Pos(RoomMaxCol, MaxRow).Value = Int(Double.Parse(CStr(spd_Lower_Sheet1.Cells(RoomMaxRow, RoomMaxCol).Value)) * iHanni + 0.5) / iHanni
                                    .Pos(RoomMaxCol, MaxRow).Attr.Box(xlBoxType.xlBoxAll, xlLineStyle.xlThin)
                                Else
                                    .Pos(RoomMaxCol, MaxRow).Str = CText.gco_Ckara(spd_Lower_Sheet1.Cells(RoomMaxRow, RoomMaxCol).Value)
                                    .Pos(RoomMaxCol, MaxRow).Attr.Box(xlBoxType.xlBoxAll, xlLineStyle.xlThin)
                                End If
                                ' Column 7 closes the key block, so its right edge is drawn medium
                                ' on every row of the new sheet.
                                If RoomMaxCol = 7 Then
                                    .Pos(RoomMaxCol, MaxRow).Attr.LineRight = xlLineStyle.xlMedium
                                End If
                                RoomMaxRow = RoomMaxRow + 1
                                MaxRow = MaxRow + 1
                            End While
                            RoomMaxCol = RoomMaxCol + 1
                        End While

                        CellCol = 8
                        LowRowCount = LowRowCount + 1

                    End If
                    .SheetNo = colpage
                    '2005'06/21'07/05
                    Dim LRowCount As Integer = 0
                    ' Every grid column restarts at row 29, so all cells of one grid row share one
                    ' sheet row.
                    MaxRow = 29
                    If (i <> 8) Then
                        While (LRowCount < spd_Lower_Sheet1.Rows.Count)
                            ' Columns 0–7 are copied as they stand, with numbers rounded. ListRow
                            ' keeps the last row written so that OutPutSyoukei receives it later.
                            If (i < 9) Then
                                If (IsNumeric(spd_Lower_Sheet1.Cells(LRowCount, i).Value)) Then
                                    .Pos(CellCol, MaxRow).Value = Int(Double.Parse(CStr(spd_Lower_Sheet1.Cells(LRowCount, i).Value)) * iHanni + 0.5) / iHanni
                                Else
                                    .Pos(CellCol, MaxRow).Str = CText.gco_Ckara(spd_Lower_Sheet1.Cells(LRowCount, i).Value)
                                End If
                                ListRow = MaxRow
                            ElseIf (IsNumeric(spd_Lower_Sheet1.Cells(LRowCount, i).Value) AndAlso spd_Lower_Sheet1.Cells(LRowCount, 8).Value = "" AndAlso spd_Lower_Sheet1.Cells(LRowCount, 7).Value <> "合計") Then
                                .Pos(CellCol, MaxRow).Value = Int(Double.Parse(CStr(spd_Lower_Sheet1.Cells(LRowCount, i).Value)) * iHanni + 0.5) / iHanni
                            ElseIf (spd_Lower_Sheet1.Cells(LRowCount, 8).Value <> "") Then
                                OutPutSyoukei(CellCol, MaxRow, LRowCount, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, ListRow, i)
                            ElseIf (spd_Lower_Sheet1.Cells(LRowCount, 7).Value = "合計") Then
                                '下部の上部の合計欄が「合計」のとき
                                ArrCol = number2alphabet(CellCol + 1)

                                ' Pos counts columns and rows from zero, so CellCol + 1 names the
                                ' column and MaxRow is the 1-based number of the row above. A
                                ' total at MaxRow 40 sums sheet rows 30 to 40, everything above
                                ' it. Function 9 of SUBTOTAL sums while ignoring other SUBTOTAL
                                ' cells in the range, so nested subtotals are not counted twice.
                                .Pos(CellCol, MaxRow).Func("=subtotal(9," & ArrCol & 30 & ":" & ArrCol & MaxRow & ")", "")

                            Else
                                .Pos(CellCol, MaxRow).Str = CText.gco_Ckara(spd_Lower_Sheet1.Cells(LRowCount, i).Value)
                            End If
                            .Pos(CellCol, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
                            .Pos(CellCol, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                            ' Column 7 takes a medium right edge to match the key block; other
                            ' columns also draw a thin right edge on the row above.
                            If i <> 7 Then
                                .Pos(CellCol, MaxRow - 1).Attr.LineRight = xlLineStyle.xlThin
                            Else
                                .Pos(CellCol, MaxRow).Attr.LineRight = xlLineStyle.xlMedium
                            End If
                            LRowCount = LRowCount + 1
                            MaxRow = MaxRow + 1
                        End While
                        CellCol = CellCol + 1
                    End If
                Next
            End With
        Catch ex As Exception
            ' An exception stops the rest of the grid at the failing cell, and the cells already
            ' written stay in the workbook.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one lower-grid row, LowRowCount, into sheet row MaxRow. HeyaNM writes key columns
    ''' 0–7, then each grid column from LowColCount + 9 on goes to the next sheet column from 8,
    ''' except columns whose last grid row holds "0". It returns the next free sheet column, or -1
    ''' after an error. When the column passes SheetMaxCol, the next sheet is selected and HeyaNM
    ''' repeats the key block there.
    ''' </summary>
    Private Function OutRoomInfo(ByVal MaxRow As Integer, ByVal LowRowCount As Integer, ByVal LowColCount As Integer)
        '2005'06/16
        '部屋情報作成　内訳項目部床、内枠境内
        Dim i As Integer
        Dim iHanni As Integer = 100    '入力範囲調査(小数点以下桁数)


        Dim Ilen As Integer = spd_Lower_Sheet1.Rows.Count
        Dim CellCol As Integer = 8
        i = 0
        Dim colpage As Integer = 0
        Try

            With XlsCreator1
                .SheetNo = colpage

                Call HeyaNM(MaxRow, LowRowCount)
                ' The last lower row acts as a per-column flag. A "0" drops the column without
                ' advancing CellCol, so the kept columns stay packed. OutPutBui tests the same
                ' cell, as column RoomMaxCol + 9, so these room values line up under its headers.
                While (LowColCount + 9) < spd_Lower_Sheet1.Columns.Count
                    '（スプレッドから取得）
                    '項目名
                    If spd_Lower_Sheet1.Cells(Ilen - 1, LowColCount + 9).Value <> "0" Then
                        '内枠数設定

                        If CellCol > SheetMaxCol Then
                            colpage = colpage + 1
                            .SheetNo = colpage
                            Call HeyaNM(MaxRow, LowRowCount)
                            CellCol = 8
                            i = i + 1
                        End If
                        If IsNumeric(spd_Lower_Sheet1.Cells(LowRowCount, LowColCount + 9).Value) Then
                            .Pos(CellCol, MaxRow).Value = Int(Double.Parse(CStr(spd_Lower_Sheet1.Cells(LowRowCount, LowColCount + 9).Value)) * iHanni + 0.5) / iHanni
                            .Pos(CellCol, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                            .Pos(CellCol, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
                        Else
                            ' Non-numeric cells are stored through Value as they are, without the
                            ' CText helpers used for the key block.
                            .Pos(CellCol, MaxRow).Value = spd_Lower_Sheet1.Cells(LowRowCount, LowColCount + 9).Value
                            .Pos(CellCol, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                            .Pos(CellCol, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
                        End If
                        CellCol = CellCol + 1
                    End If
                    LowColCount = LowColCount + 1
                End While
            End With
            OutRoomInfo = CellCol

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            OutRoomInfo = -1
        End Try

    End Function
    ''' <summary>
    ''' Writes the key block of one lower row into sheet columns 0–7 at row MaxRow, each with thin
    ''' right and bottom lines. Columns 0–4 are text passed through CText.gco_Nothing, and columns 5
    ''' and 6 become unrounded numbers when numeric. Column 7 is written raw with a medium right
    ''' line marking where the data columns begin. It selects no sheet, so it writes to whichever
    ''' sheet the caller selected.
    ''' </summary>
    Private Sub HeyaNM(ByVal MaxRow As Integer, ByVal LowRowCount As Integer)

        '室名集計表　内枠数集計表項目
        Try
            With XlsCreator1
                .Pos(0, MaxRow).Str = CText.gco_Nothing(spd_Lower_Sheet1.Cells(LowRowCount, 0).Value)
                .Pos(0, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                .Pos(0, MaxRow).Attr.LineBottom = xlLineStyle.xlThin

                .Pos(1, MaxRow).Str = CText.gco_Nothing(spd_Lower_Sheet1.Cells(LowRowCount, 1).Value)
                .Pos(1, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                .Pos(1, MaxRow).Attr.LineBottom = xlLineStyle.xlThin

                .Pos(2, MaxRow).Str = CText.gco_Nothing(spd_Lower_Sheet1.Cells(LowRowCount, 2).Value)
                .Pos(2, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                .Pos(2, MaxRow).Attr.LineBottom = xlLineStyle.xlThin

                .Pos(3, MaxRow).Str = CText.gco_Nothing(spd_Lower_Sheet1.Cells(LowRowCount, 3).Value)
                .Pos(3, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                .Pos(3, MaxRow).Attr.LineBottom = xlLineStyle.xlThin

                .Pos(4, MaxRow).Str = CText.gco_Nothing(spd_Lower_Sheet1.Cells(LowRowCount, 4).Value)
                .Pos(4, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                .Pos(4, MaxRow).Attr.LineBottom = xlLineStyle.xlThin

                If IsNumeric(spd_Lower_Sheet1.Cells(LowRowCount, 5).Value) Then
                    ' IsNumeric accepts decimals, so the value is read as a Double.
                    .Pos(5, MaxRow).Value = Double.Parse(CStr(spd_Lower_Sheet1.Cells(LowRowCount, 5).Value))
                    .Pos(5, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(5, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
                Else
                    .Pos(5, MaxRow).Str = CText.gco_Nothing(spd_Lower_Sheet1.Cells(LowRowCount, 5).Value)
                    .Pos(5, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(5, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
                End If
                If IsNumeric(spd_Lower_Sheet1.Cells(LowRowCount, 6).Value) Then
                    .Pos(6, MaxRow).Value = Double.Parse(CStr(spd_Lower_Sheet1.Cells(LowRowCount, 6).Value))
                    .Pos(6, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(6, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
                Else
                    .Pos(6, MaxRow).Str = CText.gco_Nothing(spd_Lower_Sheet1.Cells(LowRowCount, 6).Value)
                    .Pos(6, MaxRow).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(6, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
                End If
                .Pos(7, MaxRow).Str = spd_Lower_Sheet1.Cells(LowRowCount, 7).Value
                .Pos(7, MaxRow).Attr.LineRight = xlLineStyle.xlMedium
                .Pos(7, MaxRow).Attr.LineBottom = xlLineStyle.xlThin
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the header area from the upper grid, one sheet column per upper column from 8. When
    ''' the column passes SheetMaxCol, it copies the previous sheet into a new one. Rows 3, 4 and 5
    ''' take upper rows 3, 4 and 5, with row 5 stored as a number when numeric. From row 6 the
    ''' remaining nonblank upper cells are packed downward. MaxCellRow and DelRowS end at the
    ''' deepest row written in any column, and that row bounds the shading and lines drawn at the
    ''' end.
    ''' </summary>
    Private Sub OutPutBuiAll(ByRef DelRowS As Integer)
        '05.07.11 EXCEL版-ここから
        Dim RoomMaxCol As Integer = 0
        Dim BuiMaxCol As Integer = 0
        Dim MaxCellRow As Integer = 1
        Dim CellCol As Integer = 8
        Dim SrcPage As Integer = 0
        Dim colpage As Integer = 0
        Try
            With XlsCreator1


                While (RoomMaxCol < spd_Upper_Sheet1.Columns.Count)


                    If CellCol > SheetMaxCol Then
                        colpage = colpage + 1
                        ' Because & binds looser than +, the name is "集計表" followed by colpage +
                        ' 1, so the copy made when colpage becomes 1 is named "集計表2". The source
                        ' is SrcPage, the sheet just filled, so the new sheet carries its layout.
                        .CopySheet(SrcPage, colpage, "集計表" & colpage + 1)

                        CellCol = 8
                        SrcPage = SrcPage + 1

                    End If

                    .SheetNo = colpage
                    BuiMaxCol = 0
                    ' CellRow is not declared in this method, so this row cursor is state outside
                    ' it and keeps its last value after return.
                    CellRow = 3
                    .Pos(CellCol, CellRow).ColWidth = 15.5
                    .Pos(CellCol, CellRow).Str = spd_Upper_Sheet1.Cells(BuiMaxCol + 3, RoomMaxCol).Value
                    CellRow = CellRow + 1
                    BuiMaxCol = BuiMaxCol + 1
                    .Pos(CellCol, CellRow).Str = spd_Upper_Sheet1.Cells(BuiMaxCol + 3, RoomMaxCol).Value
                    CellRow = CellRow + 1
                    BuiMaxCol = BuiMaxCol + 1
                    If (IsNumeric(spd_Upper_Sheet1.Cells(BuiMaxCol + 3, RoomMaxCol).Value)) Then
                        .Pos(CellCol, CellRow).Value = spd_Upper_Sheet1.Cells(BuiMaxCol + 3, RoomMaxCol).Value    '用紙
                    Else
                        .Pos(CellCol, CellRow).Str = spd_Upper_Sheet1.Cells(BuiMaxCol + 3, RoomMaxCol).Value
                    End If
                    CellRow = CellRow + 1
                    BuiMaxCol = BuiMaxCol + 1
                    ' The last upper row is never read, because the loop stops once BuiMaxCol + 3
                    ' reaches Rows.Count - 1.
                    While BuiMaxCol + 3 < spd_Upper_Sheet1.Rows.Count - 1

                        If spd_Upper_Sheet1.Cells(BuiMaxCol + 3, RoomMaxCol).Value <> "" Then
                            XlsCreator1.Pos(CellCol, CellRow).Str = CStr(spd_Upper_Sheet1.Cells(BuiMaxCol + 3, RoomMaxCol).Value)
                            .Pos(CellCol, CellRow).Attr.LineRight = xlLineStyle.xlThin
                            If MaxCellRow < CellRow Then
                                MaxCellRow = CellRow
                                DelRowS = CellRow
                            End If
                            CellRow = CellRow + 1
                        ElseIf spd_Upper_Sheet1.Cells(BuiMaxCol + 4, RoomMaxCol).Value <> "" Then
                            CellRow = CellRow + 1
                        End If

                        BuiMaxCol = BuiMaxCol + 1
                    End While
                    CellCol = CellCol + 1

                    RoomMaxCol = RoomMaxCol + 1
                End While
                CellRow = 4 + 2
                BuiMaxCol = 1

                ' From row 6 to MaxCellRow, odd rows get a gray pattern across columns 0 to
                ' CellCol - 1, the last column written. Only the sheet selected last receives this
                ' formatting.
                While CellRow < MaxCellRow + 1
                    If CellRow Mod 2 = 0 Then
                        BuiMaxCol = BuiMaxCol + 1
                    Else
                        .Pos(0, CellRow, CellCol - 1, CellRow).Attr.Pattern = XlPattern.xlPatternGray125
                    End If
                    CellRow = CellRow + 1
                End While
                ' Rows 3 to 25 get thin right lines from column 7 up to CellCol - 2, and column 7
                ' is then redrawn medium to set off the key block.
                .Pos(7, 3, CellCol - 2, 25).Attr.LineRight = xlLineStyle.xlThin
                .Pos(7, 3, 7, 25).Attr.LineRight = xlLineStyle.xlMedium
                .Pos(0, 3, CellCol - 1, MaxCellRow).Attr.LineBottom = xlLineStyle.xlThin
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Lays out the same headers as OutPutBuiAll, with three differences: upper columns whose
    ''' lower-grid flag (last lower row, column RoomMaxCol + 9) is "0" are skipped, each header cell
    ''' is boxed, and the sheet index is kept in ActSheetNo. A second pass then fills the name and
    ''' total rows 26 and 27 from the middle grid for the same kept columns. It returns the sheet
    ''' column of the last header written, 0 when no column is kept, or -1 after an error.
    ''' </summary>
    Private Function OutPutBui(ByRef DelRowS As Integer, ByRef ActSheetNo As Integer)
        Dim RoomMaxCol As Integer = 0
        Dim MaxCellRow As Integer = 1
        Dim CellCol As Integer = 8
        Dim CellRow As Integer = 3

        Dim Ilen As Integer = spd_Lower_Sheet1.Rows.Count

        Dim YCount As Integer = 0

        Dim iHanni As Integer = 100
        Dim sp_pitch As Integer = 0
        Dim colpage As Integer = 0
        Try
            With XlsCreator1
                While (RoomMaxCol < spd_Upper_Sheet1.Columns.Count)


                    If CellCol > SheetMaxCol Then
                        ActSheetNo = ActSheetNo + 1
                        ' colpage trails ActSheetNo by one plus the caller's starting ActSheetNo.
                        ' When the caller passes 0, the source is the sheet just before the new
                        ' one.
                        .CopySheet(colpage, ActSheetNo, "集計表" & ActSheetNo + 1)
                        CellCol = 8
                        colpage = colpage + 1

                    End If
                    .SheetNo = ActSheetNo
                    YCount = 0
                    CellRow = 3

                    '＜上部シートから 建物名、用紙、見出し、内訳項目名を貼る＞
                    If (spd_Lower_Sheet1.Cells(Ilen - 1, RoomMaxCol + 9).Value <> "0") Then
                        sp_pitch = CellCol
                        .Pos(CellCol, CellRow).ColWidth = 15.5
                        .Pos(CellCol, CellRow).Str = spd_Upper_Sheet1.Cells(YCount + 3, RoomMaxCol).Value
                        .Pos(CellCol, CellRow).Attr.Box(xlBoxType.xlBoxAll, xlLineStyle.xlThin)
                        CellRow = CellRow + 1
                        YCount = YCount + 1
                        .Pos(CellCol, CellRow).Str = spd_Upper_Sheet1.Cells(YCount + 3, RoomMaxCol).Value
                        .Pos(CellCol, CellRow).Attr.Box(xlBoxType.xlBoxAll, xlLineStyle.xlThin)
                        CellRow = CellRow + 1
                        YCount = YCount + 1
                        If (IsNumeric(spd_Upper_Sheet1.Cells(YCount + 3, RoomMaxCol).Value)) Then
                            .Pos(CellCol, CellRow).Value = spd_Upper_Sheet1.Cells(YCount + 3, RoomMaxCol).Value '用紙(v.4.00)
                            .Pos(CellCol, CellRow).Attr.Box(xlBoxType.xlBoxAll, xlLineStyle.xlThin)
                        Else
                            .Pos(CellCol, CellRow).Str = spd_Upper_Sheet1.Cells(YCount + 3, RoomMaxCol).Value
                            .Pos(CellCol, CellRow).Attr.Box(xlBoxType.xlBoxAll, xlLineStyle.xlThin)
                        End If

                        CellRow = CellRow + 1
                        YCount = YCount + 1

                        '建物名の貼付を終えて、そのあと用紙より下の見出し、項目名を貼る
                        While YCount + 3 < spd_Upper_Sheet1.Rows.Count - 1

                            If spd_Upper_Sheet1.Cells(YCount + 3, RoomMaxCol).Value <> "" Then

                                XlsCreator1.Pos(CellCol, CellRow).Str = spd_Upper_Sheet1.Cells(YCount + 3, RoomMaxCol).Value
                                .Pos(CellCol, CellRow).Attr.Box(xlBoxType.xlBoxAll, xlLineStyle.xlThin)
                                If MaxCellRow < CellRow Then
                                    MaxCellRow = CellRow
                                    DelRowS = CellRow

                                End If
                                CellRow = CellRow + 1
                            ElseIf spd_Upper_Sheet1.Cells(YCount + 4, RoomMaxCol).Value <> "" Then

                                CellRow = CellRow + 1
                            End If
                            YCount = YCount + 1
                        End While


                        CellCol = CellCol + 1
                    End If

                    RoomMaxCol = RoomMaxCol + 1
                End While
                CellRow = 4 + 2
                YCount = 1

                ' DelRowS is overwritten here. Once MaxCellRow reaches 6 it ends at MaxCellRow +
                ' 1, for example 13 for a deepest row of 12. Below 6 the loop does not run, and
                ' DelRowS keeps the deepest row. Shading in this method starts at column 4.
                While CellRow < MaxCellRow + 1
                    If CellRow Mod 2 = 0 Then
                        YCount = YCount + 1
                    Else
                        .Pos(4, CellRow, CellCol - 1, CellRow).Attr.Pattern = XlPattern.xlPatternGray125
                    End If
                    CellRow = CellRow + 1
                    DelRowS = CellRow
                End While
                'v.4.00
                .Pos(8, 3, CellCol - 2, 25).Attr.LineRight = xlLineStyle.xlThin


                .Pos(0, 3, CellCol - 1, MaxCellRow).Attr.LineBottom = xlLineStyle.xlThin
                ' Key columns 0–7 of rows 26 and 27 get thin and medium bottom lines, framing the
                ' totals band the second pass fills.
                .Pos(0, 26, 7, 26).Attr.LineBottom = xlLineStyle.xlThin
                .Pos(0, 27, 7, 27).Attr.LineBottom = xlLineStyle.xlMedium


                ' The second pass restarts at sheet 0 and column 8 and steps sheets only on kept
                ' columns, so each total lands under the header written for the same upper column.
                ' ActSheetNo ends as the last sheet used here.
                CellCol = 8
                RoomMaxCol = 0
                colpage = 0
                ActSheetNo = 0

                While (RoomMaxCol < spd_Upper_Sheet1.Columns.Count)
                    If (spd_Lower_Sheet1.Cells(Ilen - 1, RoomMaxCol + 9).Value <> "0") Then
                        If CellCol > SheetMaxCol Then
                            ActSheetNo = ActSheetNo + 1
                            CellCol = 8

                            colpage = colpage + 1

                        End If
                        .SheetNo = ActSheetNo
                        ' Row 26 takes the middle grid's first row and row 27 its rounded second
                        ' row. The medium top edge on row 26 and bottom edge on row 27 frame the
                        ' band.
                        .Pos(CellCol, 26).Str = spd_Middle_Sheet1.Cells(0, RoomMaxCol).Value
                        .Pos(CellCol, 26).Attr.LineBottom = xlLineStyle.xlThin
                        .Pos(CellCol, 26).Attr.LineRight = xlLineStyle.xlThin
                        .Pos(CellCol, 26).Attr.LineTop = xlLineStyle.xlMedium
                        ' Double.Parse throws on a blank or non-numeric total. The Catch then
                        ' shows the message, and the remaining columns are left unwritten.
                        .Pos(CellCol, 27).Value = Int(Double.Parse(CStr(spd_Middle_Sheet1.Cells(1, RoomMaxCol).Value)) * iHanni + 0.5) / iHanni  '総合計金額(単)

                        .Pos(CellCol, 27).Attr.LineBottom = xlLineStyle.xlMedium
                        .Pos(CellCol, 27).Attr.LineRight = xlLineStyle.xlThin
                        CellCol = CellCol + 1

                    End If
                    RoomMaxCol = RoomMaxCol + 1
                End While
                .Pos(0, 26, 7, 26).Attr.LineTop = xlLineStyle.xlMedium
            End With
            OutPutBui = sp_pitch
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            OutPutBui = -1
        End Try
    End Function
    ''' <summary>
    ''' Writes the totals band, rows 26 and 27, for every upper column without skipping any, moving
    ''' to the next sheet number when the column passes SheetMaxCol. It creates no sheets and only
    ''' selects them by number. This matches the sheets OutPutBuiAll copies, since both step every
    ''' upper column with the same overflow test.
    ''' </summary>
    Private Sub OutPutUnitSum()
        Dim CellCol As Integer = 8
        Dim RoomMaxCol As Integer = 0
        Dim iHanni As Integer
        Dim ii As Integer = 0
        Dim SheetMax As Integer = 0
        iHanni = 100
        Try
            With XlsCreator1

                ' The key cells of rows 26 and 27 are lined on whatever sheet is selected at
                ' entry, while the closing top line after the loop goes to the last sheet
                ' selected.
                .Pos(0, 26, 7, 26).Attr.LineBottom = xlLineStyle.xlThin
                .Pos(0, 27, 7, 27).Attr.LineBottom = xlLineStyle.xlMedium

                While (RoomMaxCol < spd_Upper_Sheet1.Columns.Count)

                    If CellCol > SheetMaxCol Then
                        SheetMax = SheetMax + 1

                        CellCol = 8

                        ii = ii + 1
                    End If

                    .SheetNo = SheetMax
                    .Pos(CellCol, 26).Str = spd_Middle_Sheet1.Cells(0, RoomMaxCol).Value
                    .Pos(CellCol, 26).Attr.LineBottom = xlLineStyle.xlThin
                    .Pos(CellCol, 26).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(CellCol, 26).Attr.LineTop = xlLineStyle.xlMedium
                    ' Double.Parse throws on a blank or non-numeric total. The Catch then shows
                    ' the message, and the remaining columns are left unwritten.
                    .Pos(CellCol, 27).Value = Int(Double.Parse(CStr(spd_Middle_Sheet1.Cells(1, RoomMaxCol).Value)) * iHanni + 0.5) / iHanni
                    .Pos(CellCol, 27).Attr.LineBottom = xlLineStyle.xlMedium
                    .Pos(CellCol, 27).Attr.LineRight = xlLineStyle.xlThin
                    RoomMaxCol = RoomMaxCol + 1
                    CellCol = CellCol + 1
                End While
                .Pos(0, 26, 7, 26).Attr.LineTop = xlLineStyle.xlMedium
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Calls CFile.gco_SaveFileDlg with the Excel file type preselected and an empty title, filter
    ''' and start folder, passing FileName through ByRef. The caller sees whatever the helper leaves
    ''' in FileName. The method ends the same way whatever the dialog result, so FileName is its
    ''' only output.
    ''' </summary>
    Public Sub fco_ReferOutputFileName(ByRef FileName As String)

        Try
            Dim Title As String = ""
            Dim Filter As String = ""
            Dim FilterIndex As CDef.gcenm_FileType = CDef.gcenm_FileType.EXCEL
            Dim InitDir As String = ""
            Dim ret As System.Windows.Forms.DialogResult
            ret = CFile.gco_SaveFileDlg(Filter, FilterIndex, FileName, False, Title, InitDir, False)
            If ret = DialogResult.OK Then Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
