Imports 建築積算データチェックツール

''' <summary>The rules データチェック applies to each field, a group of cases a test.</summary>
Public Class CheckRuleTests

    ''' <summary>Loads the lines, runs データチェック and returns "row|error|correction" per problem.</summary>
    Private Shared Function Check(ParamArray lines() As String) As List(Of String)
        ' Each call gets its own new folder from WriteCsv, so reusing the name a.csv between calls
        ' is harmless.
        Dim file = Ui.WriteCsv("a.csv", lines)
        Using form As New frm_SekisanTool()
            form.Show()
            Ui.Click(form.cmd_InputFileNameRefer, file)
            ' No file dialog opens for the check, so no path is passed; any message box it shows
            ' is answered and its text dropped.
            Ui.Click(form.cmd_ChkData)
            Dim found As New List(Of String)
            With form.spdErrorList_Sheet1
                ' Column 0 of the error list holds the 1-based line number, column 1 the error and
                ' column 2 the correction, so a line with two problems gives two rows in the order
                ' the checks report them.
                For r = 0 To .RowCount - 1
                    found.Add(.Cells(r, 0).Value & "|" & .Cells(r, 1).Value & "|" & .Cells(r, 2).Value)
                Next
            End With
            Return found
        End Using
    End Function

    Private Shared Function L(ParamArray changes() As Object) As String
        Dim d As New Dictionary(Of Integer, String)
        ' Arguments come as index, value pairs: L(22, "部", 9, "") replaces fields 22 and 9 of the
        ' default line. A repeated index keeps the later value, and an odd count fails on
        ' changes(i + 1).
        For i = 0 To changes.Length - 1 Step 2
            d(CInt(changes(i))) = CStr(changes(i + 1))
        Next
        Return Ui.Line(d)
    End Function

    <Fact>
    Public Sub LimitsCountShiftJisBytes()
        ' Limits count Shift_JIS bytes. 50 'A' are 50 bytes and pass, while 51 fail. 16 '部' are 32
        ' bytes and pass, while 17 are 34 and fail. 32 half-width 'ｱ' take one byte each and pass.
        ' Row 6 holds 18 characters with its spaces and is expected to raise nothing.
        Dim found = Check(L(0, New String("A"c, 50)), L(0, New String("A"c, 51)),
                          L(22, New String("部"c, 16)), L(22, New String("部"c, 17)),
                          L(22, New String("ｱ"c, 32)), L(52, " " & New String("x"c, 16) & " "))
        Assert.Equal({"2|文字数がオーバーしています|明細コード：半角50文字以下で入力してください",
                      "4|文字数がオーバーしています|部屋名（部屋略称）：全角16文字又は半角32文字以下で入力してください"}, found)
    End Sub

    <Fact>
    Public Sub RequiredFieldsDependOnKutaiSiageCode()
        ' 仕上 (2) needs 内外, 階, 集計部位 and the room; 躯体 (1) needs 階区分 and 躯体品目名称コード;
        ' その他 (9) needs only the fields every line needs.
        Dim found = Check(L(0, ""),
                          L(15, "2", 9, "", 23, ""),
                          L(15, "1", 9, "", 13, "", 16, "", 23, "", 24, "", 25, "", 21, ""),
                          L(15, "9", 9, "", 13, "", 14, "", 16, "", 23, "", 24, "", 25, ""))
        ' Row 3 blanks seven fields yet expects only the 躯体品目名称コード error, and row 4 blanks as many
        ' with none. Row 2 lists 内外 before the room code.
        Assert.Equal({"1|明細コードは必須入力チェックです|明細コード：明細コードを入力してください",
                      "2|内部/外部区分コードは必須入力チェックです|内部/外部区分コード：内部/外部区分コードを入力してください",
                      "2|部屋コードは必須入力チェックです|部屋コード：部屋コードを入力してください",
                      "3|躯体品目名称コードは必須入力チェックです|躯体品目名称コード：躯体品目名称コードを入力してください"}, found)
    End Sub

    <Fact>
    Public Sub CodesMustBeInTheirLists()
        ' Rows 1 to 6 hold one bad code each. Rows 7 to 9 hold values from the same lists that are
        ' accepted (内外 9, 集計部位 2900 and 1100, 補助明細 50, 部分別 9900, 躯体品目 304), so the list must stop
        ' at row 6.
        Dim found = Check(L(9, "3"), L(15, "3"), L(16, "2011"), L(15, "1", 21, "101"), L(29, "51"), L(38, "1234"),
                          L(9, "9", 16, "2900", 29, "50", 38, "9900"), L(15, "1", 21, "304"), L(16, "1100"))
        Assert.Equal({"1|3は無効な内部/外部区分コードです|内部/外部区分コード：指定された内部/外部区分コードを入力してください",
                      "2|3は無効な躯体仕上コードです|躯体仕上コード：指定された躯体仕上コードを入力してください",
                      "3|2011は無効な集計部位コードです|集計部位コード：指定された集計部位コードを入力してください",
                      "4|101は無効な躯体品目名称コードです|躯体品目名称コード：指定された躯体品目名称コードを入力してください",
                      "5|51は無効な補助明細コードです|補助明細コード：00～50の補助明細コードを入力してください",
                      "6|1234は無効な部分別コードです|部分別コード：指定された部分別コードを入力してください"}, found)
    End Sub

    <Fact>
    Public Sub NumbersAcceptWhatParsesAndEmptyOptionalFields()
        ' Row 1 changes 単価, empties the optional 掛率 and gives タイプ倍数 -1, with no error expected;
        ' only the unparsable 12a and x are reported.
        Dim found = Check(L(48, "1,200", 44, "", 12, "-1"), L(48, "12a"), L(12, "x"))
        Assert.Equal({"2|12aは数値ではありません|単価：単価には数値を入力してください",
                      "3|xは数値ではありません|タイプ倍数：タイプ倍数には数値を入力してください"}, found)
    End Sub

End Class
