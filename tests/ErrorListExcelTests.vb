Imports NPOI.HSSF.UserModel
Imports 建築積算データチェックツール

''' <summary>エラーリスト Excel output from the main window.</summary>
Public Class ErrorListExcelTests

    Private Shared Function CheckedWithErrors() As frm_SekisanTool
        Dim file = Ui.WriteCsv("a.csv", {Ui.Line(New Dictionary(Of Integer, String) From {{0, ""}, {9, "3"}})})
        Dim form As New frm_SekisanTool()
        form.Show()
        Ui.Click(form.cmd_InputFileNameRefer, file)
        Ui.Click(form.cmd_ChkData)
        Return form
    End Function

    <Fact>
    Public Sub ExcelButtonWritesTheListFromTheTemplate()
        ' A unique name in the temp folder is typed into the save dialog, so existing files cannot
        ' clash with it.
        Dim target = Path.Combine(Path.GetTempPath(), "エラーリスト_" & Guid.NewGuid().ToString("N") & ".xls")
        Using form = CheckedWithErrors()
            Dim said = Ui.Click(form.btnErrorExl, target)
            ' The notice names エラーリスト.xls even though the file was saved under target.
            Assert.Equal({"エラーリスト.xls を作成しました。"}, said)
        End Using
        Using stream = File.OpenRead(target)
            Dim sheet = New HSSFWorkbook(stream).GetSheetAt(0)
            Assert.Equal("エラーリスト", sheet.SheetName)
            ' Row 1 gives the count as 2件 and row 2 the headers. Errors start on row 3 with the
            ' line number stored as a number, and each error cell is expected to carry a bottom
            ' border.
            Assert.Equal("2件", sheet.GetRow(1).GetCell(0).StringCellValue)
            Assert.Equal({"行No.", "エラー内容", "修正内容"}, Enumerable.Range(0, 3).Select(Function(c) sheet.GetRow(2).GetCell(c).StringCellValue))
            Assert.Equal(1.0, sheet.GetRow(3).GetCell(0).NumericCellValue)
            Assert.Equal("明細コードは必須入力チェックです", sheet.GetRow(3).GetCell(1).StringCellValue)
            Assert.Equal("内部/外部区分コード：指定された内部/外部区分コードを入力してください", sheet.GetRow(4).GetCell(2).StringCellValue)
            Assert.NotEqual(NPOI.SS.UserModel.BorderStyle.None, sheet.GetRow(4).GetCell(2).CellStyle.BorderBottom)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledDialogWritesNothing()
        ' Only the lists that btnErrorExl_Click would write there: Mono's dialog adds ~/.recently-used on its own.
        Dim folder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim lists = Function() If(Directory.Exists(folder), Directory.GetFiles(folder, "エラーリスト_*.xls").Length, 0)
        Dim before = lists()
        Using form = CheckedWithErrors()
            ' With no path given, the save dialog is cancelled and no message box is expected.
            Assert.Empty(Ui.Click(form.btnErrorExl))
        End Using
        Assert.Equal(before, lists())
    End Sub

End Class
