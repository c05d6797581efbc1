' Formats and finishes summary-sheet workbooks built through the form's XlsCreator1 component. The
' two layout routines first walk sheets 0 to MaxSheetNo-1. On each they set borders, font size,
' alternate-row patterns, the total-row colour and the subtotal-row colour. They then treat sheet
' MaxSheetNo as the last, narrower sheet and delete its surplus columns. Rows between the detail
' area and row 25 are deleted only after the index-based formatting, because deletion shifts the
' fixed rows 28 and 29. number2alphabet turns a one-based column number into A1 letters, and
' OutPutSyoukei uses it to write SUBTOTAL formulas and to advance the ByRef group start rows
' supplied by its caller.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports ExcelCreator

Partial Public Class frm_SummarySheet

    '強制固定化
    Private Sub DesignSetAll(ByVal MaxRow As Integer, ByVal DelRowS As Integer, ByVal CellCol As Integer)
        Dim RowCount As Integer = 0 '改修工事データは偶数行に網かけ（行数：30行　縦横線引く）()
        Dim LowRowCount As Integer = 0
        Dim MaxSheetNo As Integer = 0

        Dim LowerCnt As Integer = 0
        Dim MaxLineSheet As Integer = 100
        Dim RowCount2 As Integer = 0
        Dim num As Integer

        Try
            ' Each sheet before MaxSheetNo gets the full-width layout out to SheetMaxCol, and
            ' sheet MaxSheetNo is then formatted only up to column CellCol-1. CellRow is not
            ' declared in this method, so after the call it holds the last row the shading loop
            ' reached.
            With Me.XlsCreator1  '任意のシート
                'シート数分繰り返し
                num = 0
                Do While num < MaxSheetNo
                    .SheetNo = num
                    .Pos(8, 3, SheetMaxCol, MaxRow - 1).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(8, 3, SheetMaxCol, DelRowS).Attr.LineBottom = xlLineStyle.xlThin
                    .Pos(0, DelRowS - 1, 7, DelRowS - 1).Attr.LineBottom = xlLineStyle.xlMedium
                    .Pos(0, 3, SheetMaxCol, MaxRow - 1).Attr.Box(xlBoxType.xlBoxOutline, xlLineStyle.xlMedium)
                    .Pos(0, 3, SheetMaxCol, MaxRow - 1).Attr.FontPoint = 10
                    '6行目から奇数行に色を塗る。
                    CellRow = 6
                    ' Only odd rows from 6 up to DelRowS-1 get the Gray125 pattern; for example,
                    ' DelRowS = 12 shades rows 7, 9 and 11.
                    Do While CellRow < DelRowS  '最終行まで　色塗り
                        If CellRow Mod 2 = 0 Then
                            RowCount2 += 1
                        Else
                            .Pos(0, CellRow, SheetMaxCol, CellRow).Attr.Pattern = xlPattern.xlPatternGray125
                        End If
                        CellRow += 1
                    Loop
                    '合計欄
                    .Pos(0, MaxRow - 1, SheetMaxCol, MaxRow - 1).Attr.BackColor = CType(47, xlColor)

                    RowCount = 0
                    ' Row n of spd_Lower_Sheet1 maps to sheet row n+29. Any grid row whose column
                    ' 8 holds text, which is the grouping level name that OutPutSyoukei switches
                    ' on, gets colour 26 across the full width.
                    Do Until RowCount >= spd_Lower_Sheet1.Rows.Count '印がある行の階の下薄網かけ
                        If spd_Lower_Sheet1.Cells(RowCount, 8).Value <> "" Then
                            .Pos(0, RowCount + 29, SheetMaxCol, RowCount + 29).Attr.BackColor = CType(26, xlColor)
                        End If
                        RowCount += 1
                    Loop
                    '縦横線【修正】2011/5/20514.合計（下段）横線ジレガード
                    .Pos(0, 28, SheetMaxCol, 28).Attr.LineBottom = xlLineStyle.xlMedium
                    .Pos(7, 28).Attr.LineRight = xlLineStyle.xlMedium

                    ' Rows are deleted last so that the fixed indices 28 and 29 used above still
                    ' point at their original rows; for example, DelRowS = 20 removes 5 rows
                    ' starting at 21, that is rows 21 to 25.
                    If DelRowS < 26 Then
                        .RowDelete(DelRowS + 1, 26 - DelRowS - 1)
                    End If
                    num = num + 1
                Loop
                .SheetNo = MaxSheetNo
                .Pos(0, 3, CellCol - 1, MaxRow - 1).Attr.Box(xlBoxType.xlBoxOutline, xlLineStyle.xlMedium)
                ' Columns past CellCol-1 are removed only when num is non-zero, meaning the loop
                ' formatted at least one earlier sheet.
                If num <> 0 Then
                    .ColumnDelete(CellCol, SheetMaxCol - (CellCol - 1))
                End If
                .Pos(0, 3, CellCol - 1, MaxRow - 1).Attr.FontPoint = 10
                .Pos(0, MaxRow - 1, CellCol - 1, MaxRow - 1).Attr.BackColor = CType(47, xlColor)

                RowCount = 0
                ' Applies the same grid-row to sheet-row mapping (n+29) on the last sheet, limited
                ' to columns 0 through CellCol-1.
                Do Until RowCount >= spd_Lower_Sheet1.Rows.Count '印がある行の階の下薄網かけ
                    If spd_Lower_Sheet1.Cells(RowCount, 8).Value <> "" Then
                        .Pos(0, RowCount + 29, CellCol - 1, RowCount + 29).Attr.BackColor = CType(26, xlColor)
                    End If
                    RowCount += 1
                Loop
                '縦横線【修正】2011/5/20514.合計（下段）横線ジレガード
                .Pos(0, 28, CellCol - 1, 28).Attr.LineBottom = xlLineStyle.xlMedium
                .Pos(7, 28).Attr.LineRight = xlLineStyle.xlMedium

                If DelRowS < 26 Then
                    .RowDelete(DelRowS + 1, 26 - DelRowS - 1)
                End If
            End With
        Catch ex As Exception
            ' On any failure the message is shown and the rest of the formatting is abandoned,
            ' while changes already applied stay in the workbook.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub DesignSet(ByVal MaxSheetNo As Integer, ByVal DelRows As Integer, ByVal MaxRow As Integer, ByVal CellCol As Integer, ByVal LastShtCol As Integer, _
                          ByVal LowRowCount As Integer, ByVal RowCount As Integer)

        Dim SheetCnt As Integer = 0
        Dim i As Integer

        Try
            ' Applies the same layout as DesignSetAll, but finds subtotal rows by reading the
            ' sheet's own column H text for a 小計 suffix rather than the lower grid. RowCount and
            ' LowRowCount are ByVal, so the changes made to them here never reach the caller.
            With Me.XlsCreator1  '任意のシート
                'シート数分繰り返し
                Do While SheetCnt < MaxSheetNo

                    .SheetNo = SheetCnt
                    .Pos(8, 3, SheetMaxCol, DelRows).Attr.LineBottom = xlLineStyle.xlThin
                    .Pos(8, 3, SheetMaxCol, DelRows).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(0, DelRows - 1, 7, DelRows - 1).Attr.LineBottom = xlLineStyle.xlMedium

                    '縦横線【修正】2011/5/20514.合計（下段）横線ジレガード
                    .Pos(0, 28, SheetMaxCol, 28).Attr.LineBottom = xlLineStyle.xlMedium
                    .Pos(0, 28, SheetMaxCol, 28).Attr.LineRight = xlLineStyle.xlThin
                    .Pos(0, 3, SheetMaxCol, MaxRow - 1).Attr.Box(xlBoxType.xlBoxOutline, xlLineStyle.xlMedium)
                    .Pos(0, 3, SheetMaxCol, MaxRow - 1).Attr.FontPoint = 10
                    '6行目から奇数行に色を塗る。
                    CellRow = 6
                    ' Odd rows from 6 through DelRows-1 are patterned; for example, DelRows = 10
                    ' shades rows 7 and 9.
                    Do While CellRow < DelRows  '削除行まで　色塗り
                        If CellRow Mod 2 = 0 Then
                            RowCount += 1
                        Else
                            .Pos(0, CellRow, SheetMaxCol, CellRow).Attr.Pattern = xlPattern.xlPatternGray125
                        End If
                        CellRow += 1
                    Loop
                    '合計欄
                    .Pos(0, MaxRow - 1, SheetMaxCol, MaxRow - 1).Attr.BackColor = CType(47, xlColor)

                    LowRowCount = 0
                    ' Checks rows 29 through MaxRow-1 inclusive, and the Like pattern matches any
                    ' text that ends in 小計.
                    For i = 29 To MaxRow - 1
                        If .Pos(7, i).Str Like "*小計" Then
                            .Pos(0, i, SheetMaxCol, i).Attr.BackColor = CType(26, xlColor)
                        End If
                    Next
                    '縦横線【修正】2011/5/20514.合計（下段）横線ジレガード
                    .Pos(7, 28).Attr.LineRight = xlLineStyle.xlMedium

                    ' Removes rows DelRows through 25 when DelRows is below 25; for example,
                    ' DelRows = 20 deletes 6 rows, 20 to 25.
                    If DelRows + 1 < 26 Then .RowDelete(DelRows, 26 - DelRows)

                    SheetCnt = SheetCnt + 1
                Loop

                .SheetNo = MaxSheetNo
                .Pos(0, 28, LastShtCol - 1, 28).Attr.LineRight = xlLineStyle.xlThin
                .Pos(0, 3, LastShtCol - 1, MaxRow - 1).Attr.Box(xlBoxType.xlBoxOutline, xlLineStyle.xlMedium)
                ' With SheetMaxCol = 20 and LastShtCol = 12, 9 columns from index 12 through 20
                ' are removed, leaving columns 0 to 11.
                If SheetCnt <> 0 Then
                    .ColumnDelete(LastShtCol, SheetMaxCol - (LastShtCol - 1))
                End If
                .Pos(0, 3, LastShtCol - 1, MaxRow - 1).Attr.FontPoint = 10
                .Pos(0, MaxRow - 1, LastShtCol - 1, MaxRow - 1).Attr.BackColor = CType(47, xlColor)

                LowRowCount = 0
                ' Unlike the per-sheet loop, this one stops at row MaxRow-2, so the total row at
                ' MaxRow-1 keeps colour 47.
                Do Until LowRowCount + 29 >= MaxRow - 1  '小計行の薄網かけ
                    If .Pos(7, LowRowCount + 29).Value Like "*小計" Then
                        .Pos(0, LowRowCount + 29, LastShtCol - 1, LowRowCount + 29).Attr.BackColor = CType(26, xlColor)
                    End If
                    LowRowCount += 1
                Loop
                '縦横線【修正】2011/5/20514.合計（下段）横線ジレガード
                .Pos(0, 28, LastShtCol - 1, 28).Attr.LineBottom = xlLineStyle.xlMedium
                .Pos(7, 28).Attr.LineRight = xlLineStyle.xlMedium

                If DelRows + 1 < 26 Then .RowDelete(DelRows, 26 - DelRows)

                ' Leaves sheet 1 selected for whatever the caller does next.
                .SheetNo = 1
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Function number2alphabet(ByVal intNumberCol As Integer)
        Try
            Dim strCode As String = ""
            Dim intValue As Integer
            Dim remainder As Integer

            ' Works as base 26 with digits A to Z; for example, 28 gives intValue 1 and remainder
            ' 2, so "AB", while 26 gives 0 and 26, so "Z". At most two letters are built, so 702
            ' ("ZZ") is the largest column it covers.
            intValue = Int((intNumberCol - 1) / 26)
            remainder = intNumberCol - (intValue * 26)

            If intValue > 0 Then
                strCode = Chr(intValue + 64)
            End If

            If remainder > 0 Then
                strCode &= Chr(remainder + 64)
            End If

            number2alphabet = strCode

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ' On an error the caller receives an empty string after the message box.
            number2alphabet = ""
        End Try
    End Function

    '小計の計算式関連 2011/05/23修正 【修正】サマリーシート（修正：201105019）530.小計設定（大->中->小）修正依頼
    Private Sub OutPutSyoukei(ByVal CellCol As Integer, ByVal MaxRow As Integer, ByVal LowRowCount As Integer, ByRef StartTotalKouku As Integer, ByRef StartTotalZone As Integer, ByRef StartTotalTou As Integer, ByRef StartTotalNaigai As Integer, ByRef StartTotalType As Integer, _
                              ByRef StartTotalStep As Integer, ByVal MaxRoomRow As Integer, ByVal LowColCount As Integer)
        Dim RowAlphabet As String = ""
        Dim TotalColCnt As Integer = 2
        Try
            With Me.XlsCreator1

                ' The grouping level name in column 8 of the lower grid at row LowRowCount selects
                ' which running start row the subtotal uses, and any value not listed leaves the
                ' sheet and the start rows untouched.
                Select Case spd_Lower_Sheet1.Cells(LowRowCount, 8).Value
                    Case "工区" '工区
                        If spd_Lower_Sheet1.Cells(LowRowCount, LowColCount).Value <> "" Then
                            ' Pos columns are zero-based, hence CellCol+1 to get the A1 letter.
                            ' SUBTOTAL function 9 sums the range while ignoring nested SUBTOTAL
                            ' cells, so subtotals already written for lower levels inside the
                            ' range are not counted twice.
                            RowAlphabet = number2alphabet(CellCol + 1)
                            .Pos(CellCol, MaxRow).Func("=subtotal(9," & RowAlphabet & (StartTotalKouku) & ":" & RowAlphabet & MaxRow & ")")
                        End If
                        ' MaxRow is ByVal, so advancing it only drives the scan for the next
                        ' group's first row, and the scan stops at MaxRoomRow. For 工区 the start
                        ' row moves only when the LowColCount cell is non-empty. If that cell is
                        ' empty, or no non-subtotal row appears before MaxRoomRow, StartTotalKouku
                        ' keeps its old value.
                        MaxRow = MaxRow + 1
                        Do Until MaxRow >= MaxRoomRow
                            If .Cell("H" & MaxRow).Value Like "*小計" = False Then
                                If spd_Lower_Sheet1.Cells(LowRowCount, LowColCount).Value <> "" Then
                                    StartTotalKouku = MaxRow
                                    Exit Do
                                End If
                            End If
                            MaxRow += 1
                        Loop
                    Case "ゾーン" 'ゾーン
                        If spd_Lower_Sheet1.Cells(LowRowCount, LowColCount).Value <> "" Then
                            RowAlphabet = number2alphabet(CellCol + 1)
                            .Pos(CellCol, MaxRow).Func("=subtotal(9," & RowAlphabet & (StartTotalZone) & ":" & RowAlphabet & MaxRow & ")")
                        End If
                        ' Moves the start row to the first row whose column H text does not end in
                        ' 小計, whatever the LowColCount cell holds; if none is found before
                        ' MaxRoomRow, StartTotalZone is unchanged.
                        MaxRow = MaxRow + 1
                        Do Until MaxRow >= MaxRoomRow
                            If .Cell("H" & MaxRow).Value Like "*小計" = False Then
                                StartTotalZone = MaxRow
                                Exit Do
                            End If
                            MaxRow += 1
                        Loop
                    Case "棟" '棟
                        If spd_Lower_Sheet1.Cells(LowRowCount, LowColCount).Value <> "" Then
                            RowAlphabet = number2alphabet(CellCol + 1)
                            .Pos(CellCol, MaxRow).Func("=subtotal(9," & RowAlphabet & (StartTotalTou) & ":" & RowAlphabet & MaxRow & ")")
                        End If
                        MaxRow = MaxRow + 1
                        Do Until MaxRow >= MaxRoomRow
                            If .Cell("H" & MaxRow).Value Like "*小計" = False Then
                                StartTotalTou = MaxRow
                                Exit Do
                            End If
                            MaxRow += 1
                        Loop
                    Case "内外" '内外
                        If spd_Lower_Sheet1.Cells(LowRowCount, LowColCount).Value <> "" Then
                            RowAlphabet = number2alphabet(CellCol + 1)
                            .Pos(CellCol, MaxRow).Func("=subtotal(9," & RowAlphabet & (StartTotalNaigai) & ":" & RowAlphabet & MaxRow & ")")
                        End If
                        MaxRow = MaxRow + 1
                        Do Until MaxRow >= MaxRoomRow
                            If .Cell("H" & MaxRow).Value Like "*小計" = False Then
                                StartTotalNaigai = MaxRow
                                Exit Do
                            End If
                            MaxRow += 1
                        Loop
                    Case "タイプ" 'タイプ
                        If spd_Lower_Sheet1.Cells(LowRowCount, LowColCount).Value <> "" Then
                            RowAlphabet = number2alphabet(CellCol + 1)
                            .Pos(CellCol, MaxRow).Func("=subtotal(9," & RowAlphabet & (StartTotalType) & ":" & RowAlphabet & MaxRow & ")")
                        End If
                        MaxRow = MaxRow + 1
                        Do Until MaxRow >= MaxRoomRow
                            If .Cell("H" & MaxRow).Value Like "*小計" = False Then
                                StartTotalType = MaxRow
                                Exit Do
                            End If
                            MaxRow += 1
                        Loop
                    Case "階" '階
                        If spd_Lower_Sheet1.Cells(LowRowCount, LowColCount).Value <> "" Then
                            RowAlphabet = number2alphabet(CellCol + 1)
                            .Pos(CellCol, MaxRow).Func("=subtotal(9," & RowAlphabet & (StartTotalStep) & ":" & RowAlphabet & MaxRow & ")")
                        End If
                        MaxRow = MaxRow + 1
                        Do Until MaxRow >= MaxRoomRow
                            If .Cell("H" & MaxRow).Value Like "*小計" = False Then
                                StartTotalStep = MaxRow
                                Exit Do
                            End If
                            MaxRow += 1
                        Loop
                End Select

            End With
        Catch ex As Exception
            ' Any error, such as a failed formula write, is reported here, and the ByRef start
            ' rows keep whatever values they had reached.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
