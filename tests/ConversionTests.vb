Imports System.Text
Imports 建築積算データチェックツール

''' <summary>
''' The conversion dialog's jobs, opened with データ変換 from the main window after a clean check.
''' The dialog reads the grid through the main window's default instance, as the program has it.
''' </summary>
Public Class ConversionTests

    ''' <summary>
    ''' The converted files are read back in this encoding by Fields and by the cih checks.
    ''' </summary>
    Private Shared ReadOnly ShiftJis As Encoding = Encoding.GetEncoding("shift_jis")

    ''' <summary>One line with the given 明細コード, 内部/外部, 科目コード, 科目, 品名, 規格, 数量, 掛率, 単位.</summary>
    Private Shared Function Item(ByVal id As String, ByVal naigai As String, ByVal code As String, ByVal kamoku As String,
                                 ByVal name As String, ByVal spec As String, ByVal qty As String, ByVal rate As String, ByVal unit As String) As String
        ' All other fields keep Ui.Line's defaults, which is what lets Lines pass the check
        ' asserted in Checked.
        Return Ui.Line(New Dictionary(Of Integer, String) From {{0, id}, {9, naigai}, {39, code}, {40, kamoku},
                       {33, name}, {34, spec}, {43, qty}, {44, rate}, {45, unit}})
    End Function

    ''' <summary>
    ''' Six lines out of order that group into three items: タイル 10 + 5×2 (外部) and 塗装 7 + 3
    ''' (内部) under 内装 0100, 巾木 6 + 6.5 (内部) under 外装 0200.
    ''' </summary>
    Private Shared ReadOnly Lines As String() = {
        Item("M005", "2", "0200", "外装", "巾木", "H60", "6", "", "m"),
        Item("M001", "1", "0100", "内装", "タイル", "300角", "10", "", "m2"),
        Item("M003", "2", "0100", "内装", "塗装", "EP", "7", "", "m2"),
        Item("M006", "2", "0200", "外装", "巾木", "H60", "6.5", "", "m"),
        Item("M002", "1", "0100", "内装", "タイル", "300角", "5", "2", "m2"),
        Item("M004", "2", "0100", "内装", "塗装", "EP", "3", "1", "m2")}

    ''' <summary>The program's main window with the lines (or Lines) loaded from 工事.csv and checked.</summary>
    Private Shared Function Checked(Optional ByVal csv As String() = Nothing) As frm_SekisanTool
        ' The default instance is used rather than New because the dialog reads the grid through
        ' it. Disposing it at the end of a test lets My.Forms build a fresh window on the next
        ' access.
        Dim main = 建築積算データチェックツール.My.MyProject.Forms.frm_SekisanTool
        main.Show()
        ' WriteCsv makes a new folder per call. That folder becomes CarentFolName, where the
        ' converted files are written and which Written lists.
        Ui.Click(main.cmd_InputFileNameRefer, Ui.WriteCsv("工事.csv", If(csv, Lines)))
        ' A check without errors is what enables cmd_ChgData (see MainWindowTests), so the clean
        ' result is asserted before any conversion is tried.
        Assert.Equal({"エラーはありませんでした"}, Ui.Click(main.cmd_ChkData))
        Return main
    End Function

    ''' <summary>Clicks データ変換 and hands the dialog to answer; returns the messages shown.</summary>
    Private Shared Function Convert(ByVal main As frm_SekisanTool, ByVal answer As Action(Of frm_ChangeData),
                                    ParamArray paths() As String) As List(Of String)
        ' No button name is given, so message boxes get Yes or OK. The paths feed the file dialogs
        ' in order. The answer runs on the dialog's own message loop, so the clicks it makes can
        ' open further boxes that the same timer answers.
        Return Ui.Run(Sub() main.cmd_ChgData.PerformClick(), paths, Nothing, Sub(f) answer(CType(f, frm_ChangeData)))
    End Function

    ''' <summary>Fills in the work name and format, presses OK, then closes the dialog.</summary>
    Private Shared Function Write(ByVal format As Func(Of frm_ChangeData, RadioButton), Optional ByVal csv As String() = Nothing) As List(Of String)
        ' The Using block disposes the default window, so each Write gets a new window and a new
        ' folder from its Checked call.
        Using main = Checked(csv)
            Return Convert(main, Sub(d)
                                     d.txtWorkName.Text = "工事"
                                     format(d).Checked = True
                                     d.btnOK.PerformClick()
                                     ' Cancel closes the dialog, ending the modal wait inside
                                     ' PerformClick so Convert can return the messages.
                                     d.btnCancel.PerformClick()
                                 End Sub)
        End Using
    End Function

    ''' <summary>The names of the files in the CSV's folder.</summary>
    Private Shared Function Written() As String()
        ' Before any conversion the folder holds only 工事.csv, since WriteCsv made it for that file
        ' alone.
        Return Directory.GetFiles(frm_SekisanTool.CarentFolName).Select(Function(f) Path.GetFileName(f)).ToArray()
    End Function

    ''' <summary>The given fields of each line of a Shift_JIS file, joined by "|".</summary>
    Private Shared Function Fields(ByVal file As String, ByVal separator As Char, ParamArray columns() As Integer) As String()
        ' Each line is split on separator and the columns are picked by index, so a line with
        ' fewer fields throws instead of yielding blanks.
        Return IO.File.ReadAllLines(file, ShiftJis).Select(Function(l) String.Join("|", columns.Select(Function(c) l.Split(separator)(c)))).ToArray()
    End Function

    <Fact>
    Public Sub ChgDataOpensTheDialogBlank()
        Dim seen As New List(Of Object)
        Using main = Checked()
            Convert(main, Sub(d)
                              seen.AddRange({d.Modal, d.Text, d.txtWorkName.Text, d.txtOutPut.Text,
                                             d.rbnCI_NET.Checked OrElse d.rbnBCS.Checked OrElse d.rbnKBCS.Checked})
                              d.btnCancel.PerformClick()
                          End Sub)
        End Using
        ' The dialog is shown modally, titled データ変換, with the prompt as the work name's text, an
        ' empty output path and no format chosen.
        Assert.Equal(New Object() {True, "データ変換", "工事名称を入力してください", "", False}, seen)
    End Sub

    <Fact>
    Public Sub WorkNameAndFormatSetThePathAndReferSavesThere()
        Dim paths As New List(Of String)
        Dim other = Path.Combine(Path.GetTempPath(), "cim_別.csv")
        Using main = Checked()
            ' The first save dialog is saved with the name it shows, the second with another.
            Convert(main, Sub(d)
                              d.txtWorkName.Text = "工事"
                              ' Checking each format rewrites the output path in CarentFolName:
                              ' CI-NET gives cim_工事.txt, BCS the fixed BCS.CSV, and the compatible
                              ' format cim_工事.csv.
                              For Each button In {d.rbnCI_NET, d.rbnBCS, d.rbnKBCS}
                                  button.Checked = True
                                  paths.Add(d.txtOutPut.Text)
                              Next
                              ' The first 参照 receives the path Nothing, so the save dialog is
                              ' accepted with the name it shows and the box stays cim_工事.csv. The
                              ' second 参照 has other typed in, and the box follows it.
                              d.btnSansyo.PerformClick()
                              paths.Add(d.txtOutPut.Text)
                              d.btnSansyo.PerformClick()
                              paths.Add(d.txtOutPut.Text)
                              d.btnCancel.PerformClick()
                          End Sub, Nothing, other)
        End Using
        Dim folder = frm_SekisanTool.CarentFolName
        Assert.Equal({folder & "cim_工事.txt", folder & "BCS.CSV", folder & "cim_工事.csv", folder & "cim_工事.csv", other}, paths)
    End Sub

    <Fact>
    Public Sub CiNetWritesTabSeparatedCimAndCihInShiftJis()
        ' Write answers Yes to the confirmation, so both the question and the completion notice
        ' are recorded.
        Assert.Equal({"CI-NET LiteS 互換中間ファイルへデータ変換を行います。よろしいですか？",
                      "CI-NET LiteS 互換中間ファイルのデータ変換が終了しました。"}, Write(Function(d) d.rbnCI_NET))
        Dim folder = frm_SekisanTool.CarentFolName
        ' These are fields 0, 4, 5, 6, 7 and 9. The code grows by four digits per level: 0001 is
        ' the work, 00010001 the 内装 category, and 00010001000n its rows. 80 rows open a 内外 section
        ' and 90 rows close it. 内装 0100 comes before 外装 0200 although M005, of 0200, is the first
        ' input line.
        Assert.Equal({"0001|00|||建築工事|1", "00010001|00|||内装|1",
                      "000100010001|80|(外部)|||", "000100010002|00|タイル|300角||20", "000100010003|90|外部計|||",
                      "000100010004|80|(内部)|||", "000100010005|00|塗装|EP||10", "000100010006|90|内部計|||",
                      "00010002|00|||外装|1", "000100020001|80|(内部)|||", "000100020002|00|巾木|H60||12.5", "000100020003|90|内部計|||"},
                     Fields(folder & "cim_工事.txt", ControlChars.Tab, 0, 4, 5, 6, 7, 9))
        ' The cih file is one tab-separated record. Its first three fields are two fixed values
        ' and today's date as yyyyMMdd, and field 14 holds the work name typed into the dialog.
        Dim cih = IO.File.ReadAllText(folder & "cih_工事.txt", ShiftJis).Split(ControlChars.Tab)
        Assert.Equal({"00001", "0305", Now.ToString("yyyyMMdd")}, cih.Take(3))
        Assert.Equal("工事", cih(14))
    End Sub

    <Fact>
    Public Sub BcsWritesNestedRowsWithTotals()
        Assert.Equal({"BCS.CSV ファイルへデータ変換を行います。よろしいですか？",
                      "BCS.CSV ファイルのデータ変換が終了しました。"}, Write(Function(d) d.rbnBCS))
        ' These are columns 0, 1, 7, 9, 10, 11 and 12. Column 7 is the depth (blank, 1, 2, 3), and
        ' column 1 numbers the category, blank above that level. In column 9, P heads the work,
        ' 建築工事 and each category; A opens a 内外 section; D is an item; S closes a section; T closes
        ' a level with its 計 row.
        Assert.Equal({"1|||P|工事||1", "2||1|P|建築工事||1",
                      "2|1|2|P|内装||1", "2|1|3|A|(外部)||", "2|1|3|D|タイル|300角|20", "2|1|3|S|外部計||",
                      "2|1|3|A|(内部)||", "2|1|3|D|塗装|EP|10", "2|1|3|S|内部計||", "2|1|3|T|内装計||",
                      "2|2|2|P|外装||1", "2|2|3|A|(内部)||", "2|2|3|D|巾木|H60|12.5", "2|2|3|S|内部計||", "2|2|3|T|外装計||",
                      "2||2|T|建築工事計||", "1|||T|工事計||"},
                     Fields(frm_SekisanTool.CarentFolName & "BCS.CSV", ","c, 0, 1, 7, 9, 10, 11, 12))
    End Sub

    <Fact>
    Public Sub CompatibleCsvWritesCimWithCodesAndCih()
        Assert.Equal({"BCS.CSV 互換中間ファイルへデータ変換を行います。よろしいですか？",
                      "BCS.CSV 互換中間ファイルのデータ変換が終了しました。"}, Write(Function(d) d.rbnKBCS))
        Dim folder = frm_SekisanTool.CarentFolName
        ' Columns 9, 10 and 12 carry the same kinds, names and quantities as BCS.CSV, in the same
        ' order.
        Assert.Equal({"P|工事|1", "P|建築工事|1", "P|内装|1", "A|(外部)|", "D|タイル|20", "S|外部計|",
                      "A|(内部)|", "D|塗装|10", "S|内部計|", "T|内装計|", "P|外装|1", "A|(内部)|", "D|巾木|12.5",
                      "S|内部計|", "T|外装計|", "T|建築工事計|", "T|工事計|"},
                     Fields(folder & "cim_工事.csv", ","c, 9, 10, 12))
        Dim rows = IO.File.ReadAllLines(folder & "cim_工事.csv", ShiftJis).Select(Function(r) r.Split(","c)).ToArray()
        ' Field 32 of row 0 holds a fixed identifier. Field 30 of the 内装 row and field 27 of the
        ' タイル row carry the input's 科目コード 0100.
        Assert.Equal({"QUOKEN02.00", "0100", "0100"}, {rows(0)(32), rows(2)(30), rows(4)(27)})
        ' Here the work name sits in field 15 of a comma-separated record, not in field 14 of a
        ' tab-separated one as for CI-NET.
        Assert.Equal("工事", IO.File.ReadAllText(folder & "cih_工事.csv", ShiftJis).Split(","c)(15))
    End Sub

    <Fact>
    Public Sub LastCategoryOfCode9RowsOnlyEndsWithItsTotals()
        ' 雑 0300 has only 内部/外部 9 rows, so it opens no section and closes none.
        Dim csv = Lines.Concat({Item("M007", "9", "0300", "雑", "養生", "", "4", "", "式")}).ToArray()
        Assert.Equal("BCS.CSV ファイルのデータ変換が終了しました。", Write(Function(d) d.rbnBCS, csv).Last())
        ' Skip(14) starts at 外装計, the last row the six Lines give before the closing totals. 雑
        ' adds its P, D and T rows there, ahead of 建築工事計 and 工事計.
        Assert.Equal({"2|2|3|T|外装計", "2|3|2|P|雑", "2|3|3|D|養生", "2|3|3|T|雑計", "2||2|T|建築工事計", "1|||T|工事計"},
                     Fields(frm_SekisanTool.CarentFolName & "BCS.CSV", ","c, 0, 1, 7, 9, 10).Skip(14))
        Assert.Equal("BCS.CSV 互換中間ファイルのデータ変換が終了しました。", Write(Function(d) d.rbnKBCS, csv).Last())
        Assert.Equal({"T|外装計", "P|雑", "D|養生", "T|雑計", "T|建築工事計", "T|工事計"},
                     Fields(frm_SekisanTool.CarentFolName & "cim_工事.csv", ","c, 9, 10).Skip(14))
        Assert.Equal("CI-NET LiteS 互換中間ファイルのデータ変換が終了しました。", Write(Function(d) d.rbnCI_NET, csv).Last())
        ' Skip(12) drops the twelve rows Lines gives. 雑 becomes category 00010003 and 養生 its first
        ' row with quantity 4, with no 80 or 90 row around it.
        Assert.Equal({"00010003|00|||雑|1", "000100030001|00|養生|||4"},
                     Fields(frm_SekisanTool.CarentFolName & "cim_工事.txt", ControlChars.Tab, 0, 4, 5, 6, 7, 9).Skip(12))
    End Sub

    <Fact>
    Public Sub CancelClosesTheDialogWithoutWriting()
        ' The dialog is kept so its visibility can still be checked after the main window has been
        ' disposed.
        Dim dialog As frm_ChangeData = Nothing
        Using main = Checked()
            Convert(main, Sub(d)
                              dialog = d
                              d.txtWorkName.Text = "工事"
                              d.rbnBCS.Checked = True
                              d.btnCancel.PerformClick()
                          End Sub)
        End Using
        ' Cancel hides the dialog, and the folder still holds only the input file, so nothing was
        ' written.
        Assert.False(dialog.Visible)
        Assert.Equal({"工事.csv"}, Written())
    End Sub

    <Fact>
    Public Sub MistakesAreWarnedAndNothingIsWritten()
        Dim said As List(Of String)
        Using main = Checked()
            ' OK with the placeholder name, a format with no name, 参照 with no format, OK without
            ' "cim_", OK with the wrong extension for CI-NET and for BCS.
            said = Convert(main, Sub(d)
                                     ' The third message comes from 参照 finding no format checked,
                                     ' so the BCS choice made while the name was empty did not
                                     ' stay. The next name lacks cim_, and the one after has the
                                     ' prefix but .csv under CI-NET.
                                     d.btnOK.PerformClick()
                                     d.txtWorkName.Text = ""
                                     d.rbnBCS.Checked = True
                                     d.txtWorkName.Text = "工事"
                                     d.btnSansyo.PerformClick()
                                     d.rbnCI_NET.Checked = True
                                     d.txtOutPut.Text = frm_SekisanTool.CarentFolName & "工事.txt"
                                     d.btnOK.PerformClick()
                                     d.txtOutPut.Text = frm_SekisanTool.CarentFolName & "cim_工事.csv"
                                     d.btnOK.PerformClick()
                                     d.rbnBCS.Checked = True
                                     d.txtOutPut.Text = frm_SekisanTool.CarentFolName & "BCS.txt"
                                     d.btnOK.PerformClick()
                                     d.btnCancel.PerformClick()
                                 End Sub)
        End Using
        Assert.Equal({"工事名称を入力してください", "工事名称を入力してください", "ファイル形式にチェックをしてください",
                      "ファイル名の先頭に「cim_～」を入れてください", "拡張子は「.txt」です。", "拡張子は「.CSV」です。"}, said)
        ' None of the refused OKs left a file beside the input.
        Assert.Equal({"工事.csv"}, Written())
    End Sub

End Class
