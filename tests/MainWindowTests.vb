Imports 建築積算データチェックツール

''' <summary>The main window's jobs, through its buttons as a person uses them.</summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Refer opens a file dialog, the path is typed into it, and any message boxes are returned.
    ''' </summary>
    Private Shared Function Load(ByVal form As frm_SekisanTool, ByVal file As String) As List(Of String)
        form.Show()
        Return Ui.Click(form.cmd_InputFileNameRefer, file)
    End Function

    <Fact>
    Public Sub ReferLoadsOneRowPerLine()
        ' Ui.Line(Nothing) is the default line, so row 0 shows タイル in field 33, while row 1
        ' differs only in its 明細コード.
        Dim file = Ui.WriteCsv("工事A.csv", {Ui.Line(Nothing), Ui.Line(New Dictionary(Of Integer, String) From {{0, "M002"}})})
        Using form As New frm_SekisanTool()
            Load(form, file)
            Assert.Equal(2, form.spdSekisanMsg_Sheet1.RowCount)
            Assert.Equal("M002", form.spdSekisanMsg_Sheet1.Cells(1, 0).Value)
            Assert.Equal("タイル", form.spdSekisanMsg_Sheet1.Cells(0, 33).Value)
            Assert.Equal(file, form.txt_InputFileName.Text)
            Assert.True(form.cmd_ChkData.Enabled)
            Assert.True(form.btnChgVisible.Enabled)
            ' The work name is the file name without its extension. CarentFolName is its folder
            ' with a trailing separator, which is why other tests build paths as folder & name.
            Assert.Equal("工事A", frm_SekisanTool.KoujiName)
            Assert.Equal(Path.GetDirectoryName(file) & Path.DirectorySeparatorChar, frm_SekisanTool.CarentFolName)
        End Using
    End Sub

    <Fact>
    Public Sub ChgVisibleShowsNumberedTextAndBack()
        Dim file = Ui.WriteCsv("a.csv", {Ui.Line(Nothing)})
        Using form As New frm_SekisanTool()
            Load(form, file)
            form.btnChgVisible.PerformClick()
            Assert.True(form.txtFile.Visible)
            Assert.False(form.spdSekisanMsg.Visible)
            ' The text view prefixes each line with its number as '   1行 ', followed by the raw
            ' CSV text and a line break.
            Assert.Equal("   1行 " & Ui.Line(Nothing) & Environment.NewLine, form.txtFile.Text)
            form.btnChgVisible.PerformClick()
            Assert.True(form.spdSekisanMsg.Visible)
            Assert.False(form.txtFile.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CheckWithoutErrorsEnablesViewerAndConversion()
        Dim file = Ui.WriteCsv("a.csv", {Ui.Line(Nothing)})
        Using form As New frm_SekisanTool()
            Load(form, file)
            Dim said = Ui.Click(form.cmd_ChkData)
            Assert.Equal({"エラーはありませんでした"}, said)
            Assert.True(form.cmd_View.Enabled)
            Assert.True(form.cmd_ChgData.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CheckListsEachProblemAndEnteringOneScrollsTheGrid()
        Dim lines = Enumerable.Range(1, 40).Select(Function(i) Ui.Line(Nothing)).ToList()
        lines(29) = Ui.Line(New Dictionary(Of Integer, String) From {{43, "abc"}})
        Dim file = Ui.WriteCsv("a.csv", lines)
        Using form As New frm_SekisanTool()
            Load(form, file)
            Dim said = Ui.Click(form.cmd_ChkData)
            Assert.Equal({"1件のエラーが見つかりました"}, said)
            Assert.False(form.cmd_View.Enabled)
            Assert.True(form.spdErrorList.Visible)
            With form.spdErrorList_Sheet1
                Assert.Equal(30, .Cells(0, 0).Value)
                Assert.Equal("abcは数値ではありません", .Cells(0, 1).Value)
                Assert.Equal("明細数量：明細数量には数値を入力してください", .Cells(0, 2).Value)
            End With
            ' A click on the error's row enters it.
            Dim click = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' OnMouseDown is protected, so it is invoked by reflection. The point (100, 30) is
            ' taken to fall on the list's first error row.
            click.Invoke(form.spdErrorList, {New MouseEventArgs(MouseButtons.Left, 1, 100, 30, 0)})
            ' Entering the error scrolls the data grid so that row index 29 is the top row and
            ' field 43, the 明細数量 column, is the leftmost.
            Assert.Equal(29, form.spdSekisanMsg.GetViewportTopRow(0))
            Assert.Equal(43, form.spdSekisanMsg.GetViewportLeftColumn(0))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorVisibleHidesAndShowsTheList()
        Dim file = Ui.WriteCsv("a.csv", {Ui.Line(New Dictionary(Of Integer, String) From {{0, ""}})})
        Using form As New frm_SekisanTool()
            Load(form, file)
            Ui.Click(form.cmd_ChkData)
            ' The height with the error list shown is kept to compare against after hiding and
            ' showing the list.
            Dim splitHeight = form.spdSekisanMsg.Height
            form.btnErrorVisible.PerformClick()
            Assert.False(form.spdErrorList_Sheet1.Visible)
            ' Hiding the list gives its space to the data grid, and showing it again restores the
            ' exact earlier height.
            Assert.True(form.spdSekisanMsg.Height > splitHeight)
            form.btnErrorVisible.PerformClick()
            Assert.True(form.spdErrorList_Sheet1.Visible)
            Assert.Equal(splitHeight, form.spdSekisanMsg.Height)
        End Using
    End Sub

    <Fact>
    Public Sub EndClosesTheWindow()
        Using form As New frm_SekisanTool()
            form.Show()
            form.cmd_End.PerformClick()
            ' Either outcome passes, since closing may dispose the window or only hide it.
            Assert.True(form.IsDisposed OrElse Not form.Visible)
        End Using
    End Sub

End Class
