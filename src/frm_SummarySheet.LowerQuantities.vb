' Fills the lower spread with estimating quantities, one quantity column per column of the upper
' sheet, and fills the 躯体/仕上 combo box. Both spread methods share one lower-sheet layout. Columns
' 0–7 hold a row's key (工区, ゾーン, 棟, 内外 text, タイプ, 階, 部屋コード, 部屋名). Column 8 is blank on detail rows
' and holds a level label (工区, ゾーン, 棟, 内外, タイプ, 階) on subtotal rows. Quantities start at column 9.
' Every amount is rounded to two decimals with Int(v * 100 + 0.5) / 100 and written with format
' "F".
Option Explicit On
Imports FarPoint.Win.Spread

Partial Public Class frm_SummarySheet

    ''' <summary>
    ''' Queries the records for each upper-sheet column, adds their quantities into matching detail
    ''' rows, carries each matched quantity onto the next subtotal row, and writes the sum of the
    ''' subtotal rows to the last row.
    ''' </summary>
    Private Function fco_SuryoSpread() As Boolean
        Dim drReader As OleDb.OleDbDataReader = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer = 0
        Dim x As Integer = 0
        Dim auxAdd As Double = 0
        ' Carries the last matched record's quantity down the rows until the next subtotal row
        ' absorbs it.
        Dim resultAdd As Double = 0
        Dim NaigaiHantei As String = ""
        Dim DispNaigai As String = ""
        Dim subRow As Integer = 0
        Dim SesangoukeiAdd As String = ""
        Dim Sflg As Boolean = True
        Dim Siyou As String = ""
        Dim iHanni As Integer = 100 '入力範囲調査(小数点以下桁数)
        Try
            With sb
                ' The count is read again on every pass, so the loop runs once per upper-sheet
                ' column; x is both that column's index and the offset of its quantity column (x +
                ' 9).
                While x < spd_Upper_Sheet1.Columns.Count
                    .Length = 0
                    ' If the cell has no value, Siyou is Nothing and Split throws, which ends the
                    ' whole run through the Catch.
                    Siyou = spd_Upper_Sheet1.Cells(5, x).Value   '合成名称
                    Dim strName As String() = Siyou.Split(New Char() {" "c})

                    ' The GROUP BY covers every selected column plus the order codes, including
                    ' 積算数量. Identical records therefore collapse into one row, while records that
                    ' differ only in quantity stay separate. Val makes the display codes sort as
                    ' numbers.
                    .Append("SELECT ")
                    .Append(" 工区区分 ")
                    .Append(",ゾーン区分 ")
                    .Append(",棟区分 ")
                    .Append(",内部外部区分コード ")
                    .Append(",タイプ区分 ")
                    .Append(",階区分 ")
                    .Append(",部屋コード ")
                    .Append(",部屋名（部屋略称） ")
                    .Append(",積算数量 ")
                    .Append(" FROM ")
                    .Append("[建築積算メッセージファイル]")
                    .Append(" WHERE ")
                    .Append(" 合成名称コード = ?")
                    .Append(" GROUP BY ")
                    .Append(" 工区区分 ")
                    .Append(",ゾーン区分 ")
                    .Append(",棟区分 ")
                    .Append(",内部外部区分コード ")
                    .Append(",タイプ区分 ")
                    .Append(",階区分 ")
                    .Append(",部屋コード ")
                    .Append(",部屋名（部屋略称） ")
                    .Append(",工区表示順コード ")
                    .Append(",ゾーン表示順コード ")
                    .Append(",棟表示順コード ")
                    .Append(",内部外部区分コード ")
                    .Append(",タイプ表示順コード ")
                    .Append(",部屋表示順コード ")
                    .Append(",積算数量 ")
                    .Append(" ORDER BY ")
                    .Append(" Val(工区表示順コード) ")
                    .Append(",Val(ゾーン表示順コード) ")
                    .Append(",Val(棟表示順コード) ")
                    .Append(",Val(内部外部区分コード) ")
                    .Append(",Val(タイプ表示順コード) ")
                    .Append(",Val(階区分) ")
                    .Append(",Val(部屋表示順コード) ")

                    ' The connection is fetched again for every column.
                    m_DataConnection = frm_SekisanTool.GetConection()

                    cmd = New OleDb.OleDbCommand(sb.ToString, m_DataConnection)
                    ' OleDb binds ? placeholders by position, so only the order matters here, not
                    ' the parameter name. The first space-separated token of the 合成名称 cell is the
                    ' code.
                    cmd.Parameters.AddWithValue("@GasseiCode", strName(0))
                    ' The previous column's reader is closed before a new one is opened, because
                    ' an OleDb connection allows only one open reader at a time.
                    If Not IsNothing(drReader) Then drReader.Close()
                    drReader = cmd.ExecuteReader

                    With spd_Lower_Sheet1
                        ' Columns 0–8 (key plus label) stay visible while the quantity columns
                        ' scroll.
                        .FrozenColumnCount = 9
                        ' Column 9 already serves x = 0. For any later column, a new one is
                        ' inserted at x + 9, so x = 2 inserts at index 11.
                        If x <> 0 Then
                            .Columns.Add(x + 9, 1)
                            .Columns(x + 9).Width = 130
                            .Columns(x + 9).Label = "                            "
                        End If
                        ' Each record is compared against every row of the sheet, so one record
                        ' can fill several rows with the same key.
                        Do While drReader.Read()
                            subRow = 0
                            Do Until subRow >= .RowCount
                                ' The code is turned into the same text as column 3 so the key
                                ' comparison below can match it.
                                If CText.gco_Ckara(drReader("内部外部区分コード")) = "1" Then
                                    NaigaiHantei = "外部"
                                ElseIf CText.gco_Ckara(drReader("内部外部区分コード")) = "2" Then
                                    NaigaiHantei = "内部"
                                Else
                                    NaigaiHantei = "その他"
                                End If
                                ' ゾーン, 棟, 内外, タイプ and 階 rows always count as subtotal rows here. A
                                ' 工区 row counts only while a carried quantity is nonzero;
                                ' otherwise it is compared like a detail row.
                                If (resultAdd <> 0 AndAlso .Cells(subRow, 8).Value = "工区") OrElse _
                                .Cells(subRow, 8).Value = "ゾーン" OrElse _
                                .Cells(subRow, 8).Value = "棟" OrElse _
                                .Cells(subRow, 8).Value = "内外" OrElse _
                                .Cells(subRow, 8).Value = "タイプ" OrElse _
                                .Cells(subRow, 8).Value = "階" Then
                                    ' Double.Parse uses the current culture. Non-numeric text
                                    ' throws and ends the whole run through the Catch.
                                    If .Cells(subRow, x + 9).Value <> "" Then
                                        ' The carried quantity is added to the subtotal already in
                                        ' the cell. For example, 3.00 in the cell plus a carried
                                        ' 1.25 writes 4.25.
                                        resultAdd = resultAdd + Double.Parse(.Cells(subRow, x + 9).Value)
                                        ' Rounding example: 1.234 becomes Int(123.9) / 100 = 1.23,
                                        ' and 1.235 becomes Int(124.0) / 100 = 1.24.
                                        resultAdd = Int(resultAdd * iHanni + 0.5) / iHanni
                                        SesangoukeiAdd = resultAdd.ToString
                                        If SesangoukeiAdd = "0" Then
                                            SesangoukeiAdd = ""
                                        End If
                                        .Cells(subRow, x + 9).Value = resultAdd.ToString("F")
                                    Else
                                        ' When the cell is empty it is filled only with a nonzero
                                        ' carry, but its alignment is set either way.
                                        resultAdd = Int(resultAdd * iHanni + 0.5) / iHanni
                                        SesangoukeiAdd = Math.Round(resultAdd, 3).ToString
                                        If SesangoukeiAdd = "0" Then
                                            SesangoukeiAdd = ""
                                        End If
                                        If SesangoukeiAdd <> "" Then
                                            .Cells(subRow, x + 9).Value = resultAdd.ToString("F")
                                        End If
                                        .Cells(subRow, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                                        .Cells(subRow, x + 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                    End If
                                    ' Clearing the carry here means only the first subtotal row
                                    ' below a matched detail row receives it.
                                    resultAdd = 0
                                Else
                                    ' A record matches only if all eight key columns agree with
                                    ' the row.
                                    If .Cells(subRow, 0).Value = CText.gco_Ckara(drReader("工区区分")) AndAlso _
                                    .Cells(subRow, 1).Value = CText.gco_Ckara(drReader("ゾーン区分")) AndAlso _
                                    .Cells(subRow, 2).Value = CText.gco_Ckara(drReader("棟区分")) AndAlso _
                                    .Cells(subRow, 3).Value = NaigaiHantei AndAlso _
                                    .Cells(subRow, 4).Value = CText.gco_Ckara(drReader("タイプ区分")) AndAlso _
                                    .Cells(subRow, 5).Value = CText.gco_Ckara(drReader("階区分")) AndAlso _
                                    .Cells(subRow, 6).Value = CText.gco_Ckara(drReader("部屋コード")) AndAlso _
                                    .Cells(subRow, 7).Value = CText.gco_Ckara(drReader("部屋名(部屋略称)")) Then
                                        ' A quantity that is not numeric throws here and ends the
                                        ' run through the Catch.
                                        resultAdd = Double.Parse(CText.gco_Ckara(drReader("積算数量")))
                                        resultAdd = Int(resultAdd * iHanni + 0.5) / iHanni

                                        ' Records of one room that differ in quantity add up in its cell.
                                        .Cells(subRow, x + 9).Value = (resultAdd + CText.gco_CDecZero(.Cells(subRow, x + 9).Value)).ToString("F")
                                        .Cells(subRow, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                                        .Cells(subRow, x + 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                                    End If
                                End If
                                subRow += 1
                            Loop
                        Loop
                    End With
                    Dim gassei As Integer = 0
                    Dim value As String = ""
                    With spd_Lower_Sheet1
                        While gassei < spd_Lower_Sheet1.Rows.Count
                            ' This sums every subtotal-label row of the column, 工区 included,
                            ' without the carry condition used above.
                            If .Cells(gassei, 8).Value = "工区" OrElse .Cells(gassei, 8).Value = "ゾーン" OrElse .Cells(gassei, 8).Value = "棟" OrElse .Cells(gassei, 8).Value = "内外" OrElse .Cells(gassei, 8).Value = "タイプ" OrElse .Cells(gassei, 8).Value = "階" Then
                                value = .Cells(gassei, x + 9).Value
                                auxAdd += Double.Parse(CText.gco_CDecZero(value))
                            End If
                            gassei += 1
                        End While
                        ' For example, subtotals of 4.25 and 1.10 give 5.35 in the last row.
                        auxAdd = Int(auxAdd * iHanni + 0.5) / iHanni
                        ' The total goes to the last row, also when no record was read.
                        .Cells(.RowCount - 1, x + 9).Value = auxAdd.ToString("F")
                        .Cells(.RowCount - 1, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                        .Cells(.RowCount - 1, x + 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    End With
                    ' The total and the carry state are cleared before the next upper-sheet
                    ' column.
                    auxAdd = 0
                    x = x + 1
                    i = 0
                    Sflg = True
                End While
            End With
            If drReader.HasRows Then
            End If
        Catch ex As Exception
            ' After an error, columns not yet processed stay unfilled.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            'DBへの接続を終了
            If Not IsNothing(drReader) Then
                ' The last reader is closed even after an error.
                drReader.Close()
            End If
            'StringBuilderのクリア
            If Not IsNothing(sb) Then
                sb.Length = 0
            End If
        End Try
    End Function

    ''' <summary>
    ''' Recomputes every subtotal row from the detail rows above it, column by column, and then
    ''' calls SumCal.
    ''' </summary>
    Private Function fco_SyoukeiSpread() As Boolean
        Dim x As Integer = 0
        Dim i As Integer = 0
        Dim resultKouku As Double = 0
        Dim resultZone As Double = 0
        Dim resultTou As Double = 0
        Dim resultNaigai As Double = 0
        Dim resultType As Double = 0
        Dim resultKai As Double = 0
        Dim iHanni As Integer = 100 '入力範囲調査(小数点以下桁数)

        Try

            ' All six level totals start at zero for each quantity column.
            While x < spd_Upper_Sheet1.Columns.Count
                resultKouku = 0
                resultZone = 0
                resultTou = 0
                resultNaigai = 0
                resultType = 0
                resultKai = 0

                With spd_Lower_Sheet1
                    While i < .RowCount
                        ' A detail row (blank label, nonempty quantity) adds its value to all six
                        ' level totals at once. Each level's total is cleared only at its own
                        ' subtotal row, so it covers every detail row since the last row of that
                        ' level. For example, details 1.20 and 2.35 followed by a 階 row give 3.55.
                        ' Then 0.50 followed by another 階 row gives 0.50, and a following タイプ row
                        ' gives 4.05.
                        If .Cells(i, x + 9).Value <> "" AndAlso .Cells(i, 8).Value = "" Then
                            resultKouku = resultKouku + Double.Parse(CText.gco_CDecZero(.Cells(i, x + 9).Value))
                            resultZone = resultZone + Double.Parse(CText.gco_CDecZero(.Cells(i, x + 9).Value))
                            resultTou = resultTou + Double.Parse(CText.gco_CDecZero(.Cells(i, x + 9).Value))
                            resultNaigai = resultNaigai + Double.Parse(CText.gco_CDecZero(.Cells(i, x + 9).Value))
                            resultType = resultType + Double.Parse(CText.gco_CDecZero(.Cells(i, x + 9).Value))
                            resultKai = resultKai + Double.Parse(CText.gco_CDecZero(.Cells(i, x + 9).Value))
                        End If
                        ' For 階, 内外 and 棟, a zero total leaves the cell's existing value untouched
                        ' and only sets the alignment.
                        If .Cells(i, 8).Value = "階" Then
                            resultKai = Int(resultKai * iHanni + 0.5) / iHanni
                            If resultKai <> 0 Then
                                .Cells(i, x + 9).Value = CDbl(CText.gco_NULL(resultKai)).ToString("F")
                            End If
                            .Cells(i, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            resultKai = 0
                        End If
                        ' For タイプ, ゾーン and 工区, the total is always written, so a zero shows as
                        ' 0.00.
                        If .Cells(i, 8).Value = "タイプ" Then
                            resultType = Int(resultType * iHanni + 0.5) / iHanni
                            .Cells(i, x + 9).Value = CDbl(CText.gco_CDecZero(resultType)).ToString("F")
                            .Cells(i, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            resultType = 0
                        End If
                        If .Cells(i, 8).Value = "内外" Then
                            resultNaigai = Int(resultNaigai * iHanni + 0.5) / iHanni
                            If resultNaigai <> 0 Then
                                .Cells(i, x + 9).Value = CDbl(CText.gco_NULL(resultNaigai)).ToString("F")
                            End If
                            .Cells(i, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            resultNaigai = 0
                        End If
                        If .Cells(i, 8).Value = "棟" Then
                            resultTou = Int(resultTou * iHanni + 0.5) / iHanni
                            If resultTou <> 0 Then
                                .Cells(i, x + 9).Value = CDbl(CText.gco_NULL(resultTou)).ToString("F")
                            End If
                            .Cells(i, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            resultTou = 0
                        End If
                        If .Cells(i, 8).Value = "ゾーン" Then
                            resultZone = Int(resultZone * iHanni + 0.5) / iHanni
                            .Cells(i, x + 9).Value = CDbl(CText.gco_CDecZero(resultZone)).ToString("F")
                            .Cells(i, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            resultZone = 0
                        End If
                        If .Cells(i, 8).Value = "工区" Then
                            resultKouku = Int(resultKouku * iHanni + 0.5) / iHanni
                            .Cells(i, x + 9).Value = CDbl(CText.gco_CDecZero(resultKouku)).ToString("F")
                            .Cells(i, x + 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            resultKouku = 0
                        End If
                        i += 1
                    End While
                End With
                x += 1
                ' The row index is reset so the next column scans again from row 0.
                i = 0
            End While
            ' Runs once, after all columns have their subtotals.
            SumCal()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Adds one combo entry for each distinct 躯体仕上コード in the message table.
    ''' </summary>
    Private Function fco_MakeSComb() As Integer
        Dim drReader As OleDb.OleDbDataReader = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim DispNaigai As String = ""
        Dim sb As New System.Text.StringBuilder
        Dim sdbValue As Integer = 0
        Dim i As Integer = 0
        Dim value As String = ""
        Dim FileName As String = ""
        Try
            With sb
                .Length = 0
                ' DISTINCT returns each code once, but the combo is not cleared first, so each
                ' call appends another set of entries.
                .Append("SELECT DISTINCT ")
                .Append(" 躯体仕上コード ")
                .Append(" FROM ")
                .Append("[建築積算メッセージファイル]")
            End With

            m_DataConnection = frm_SekisanTool.GetConection()

            cmd = New OleDb.OleDbCommand(sb.ToString, m_DataConnection)
            drReader = cmd.ExecuteReader

            ' Code 1 shows as 躯体 and code 2 as 仕上. Every other distinct code adds its own その他
            ' entry, so that label can appear more than once.
            Do While drReader.Read()
                If CText.gco_Ckara(drReader("躯体仕上コード")) = "1" Then
                    cmb_Skbn.Items.Add("躯体")
                ElseIf CText.gco_Ckara(drReader("躯体仕上コード")) = "2" Then
                    cmb_Skbn.Items.Add("仕上")
                Else
                    cmb_Skbn.Items.Add("その他")
                End If
            Loop

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not IsNothing(drReader) Then
                ' The reader is closed whether or not the query succeeded.
                drReader.Close()
            End If
            If Not IsNothing(sb) Then
                sb.Length = 0
            End If
        End Try
    End Function

End Class
