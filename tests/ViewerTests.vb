Imports 建築積算データチェックツール

''' <summary>ビューワ and the summary viewer (集計表), from the main window as the program joins them.</summary>
Public Class ViewerTests

    ''' <summary>Rooms on two 工区, two ゾーン, two 棟, 内外, two タイプ and two 階, with two parts.</summary>
    Friend Shared Function Lines() As List(Of String)
        ' Eight lines, one per 工区, ゾーン and 集計部位 combination, numbered n = 1 to 8. Even n is 別棟, n
        ' Mod 4 below 2 is 内外 1, n over 4 is T2, n divisible by 3 lies on 2F, and both quantities
        ' are n × 10. For example, n = 2 is A工区, Z1, G02, 別棟, 内外 2, T1, 1F, 室2, 20.
        Dim list As New List(Of String)
        Dim n = 0
        For Each k In {"A工区", "B工区"}
            For Each z In {"Z1", "Z2"}
                For Each gousei In {"G01", "G02"}
                    n += 1
                    list.Add(Ui.Line(New Dictionary(Of Integer, String) From {
                        {0, "M" & n}, {3, If(k = "A工区", "1", "2")}, {4, k}, {5, If(z = "Z1", "1", "2")}, {6, z},
                        {7, If(n Mod 2 = 0, "2", "1")}, {8, If(n Mod 2 = 0, "別棟", "本棟")}, {9, If(n Mod 4 < 2, "1", "2")},
                        {11, If(n > 4, "T2", "T1")}, {13, If(n Mod 3 = 0, "2", "1")}, {14, If(n Mod 3 = 0, "2F", "1F")},
                        {16, If(gousei = "G01", "2020", "2040")}, {18, gousei}, {20, If(gousei = "G01", "床仕上", "壁仕上")},
                        {22, "室" & n}, {23, "R" & n}, {24, CStr(n)}, {26, CStr(n * 10)}, {43, CStr(n * 10)}}))
                Next
            Next
        Next
        Return list
    End Function

    ''' <summary>
    ''' The default instance is shared by the viewer and the main window, and CloseAll clears it
    ''' between tests.
    ''' </summary>
    Private Shared ReadOnly Property Main As frm_SekisanTool
        Get
            Return 建築積算データチェックツール.My.MyProject.Forms.frm_SekisanTool
        End Get
    End Property

    ''' <summary>Loads Lines(), one 躯体 line in A工区 and the extra lines, checks them and presses ビューワ.</summary>
    Friend Shared Function OpenViewer(Optional ByVal kutaiNaigai As String = "9", Optional ByVal extra As IEnumerable(Of String) = Nothing) As frm_SummarySheet
        Main.Show()
        Dim all = Lines()
        ' The 躯体 line (躯体仕上コード 1, empty 集計部位) sits with 室1 in A工区/Z1/本棟. Its 内外 is the caller's
        ' choice, 9 by default.
        all.Add(Ui.Line(New Dictionary(Of Integer, String) From {{0, "K1"}, {4, "A工区"}, {6, "Z1"}, {8, "本棟"}, {9, kutaiNaigai}, {11, "T1"},
                        {14, "1F"}, {15, "1"}, {16, ""}, {18, "S01"}, {20, "スラブ"}, {21, "100"}, {22, "室1"}, {23, "R1"}, {24, "1"}}))
        If extra IsNot Nothing Then all.AddRange(extra)
        Ui.Click(Main.cmd_InputFileNameRefer, Ui.WriteCsv("a.csv", all))
        Ui.Click(Main.cmd_ChkData)
        ' ビューワ is expected to open the viewer with no message box. Single then fails if no viewer
        ' or more than one is open.
        Assert.Empty(Ui.Click(Main.cmd_View))
        Return Application.OpenForms.OfType(Of frm_SummarySheet).Single()
    End Function

    Private Shared Sub CloseAll(ByVal viewer As frm_SummarySheet)
        ' Setting the My.Forms instance to Nothing disposes the main window, so the next test
        ' starts with a new one.
        If Not viewer.IsDisposed Then viewer.Close()
        建築積算データチェックツール.My.MyProject.Forms.frm_SekisanTool = Nothing
    End Sub

    Private Shared Function StoredRows() As Long
        ' This counts the rows kept in TEMP.mdb, a SQLite file in the program's folder, which ビューワ
        ' fills and 終了 empties.
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(CDef.GetAppPath(), "TEMP.mdb"))
            con.Open()
            Using cmd = con.CreateCommand()
                cmd.CommandText = "SELECT COUNT(*) FROM [建築積算メッセージファイル]"
                Return CLng(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>The visible lower-grid rows: room rows as "工区/部屋名", subtotal rows as "/label".</summary>
    Private Shared Function VisibleRows(ByVal viewer As frm_SummarySheet) As List(Of String)
        Dim rows As New List(Of String)
        With viewer.spd_Lower_Sheet1
            For r = 0 To .RowCount - 1
                ' Column 0 is the 工区 and column 7 the room name or subtotal label. Subtotal rows
                ' have an empty 工区, hence their leading /.
                If .Rows(r).Visible Then rows.Add(.Cells(r, 0).Text & "/" & .Cells(r, 7).Text)
            Next
        End With
        Return rows
    End Function

    Friend Shared Sub ClickNode(ByVal viewer As frm_SummarySheet, ByVal node As TreeNode)
        Dim b = node.Bounds
        Dim onClick = GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' OnNodeMouseClick is protected, so it is invoked by reflection at the node's centre. This
        ' runs the viewer's click handling as a real click would.
        onClick.Invoke(viewer.tre_Tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, b.X + b.Width \ 2, b.Y + b.Height \ 2)})
    End Sub

    <Fact>
    Public Sub ViewStoresTheRowsAndOpensTheViewer()
        Dim viewer = OpenViewer()
        Try
            ' Nine rows: the eight from Lines plus the 躯体 line.
            Assert.Equal(9, StoredRows())
            ' The main window is hidden while the viewer is open.
            Assert.False(Main.Visible)
            Assert.Equal("集計表  Ver" & Diagnostics.FileVersionInfo.GetVersionInfo(GetType(frm_SummarySheet).Assembly.Location).FileVersion, viewer.Text)
            Assert.Equal("全て", viewer.tre_Tree.Nodes(0).Text)
            Assert.Equal("仕上", viewer.cmb_Skbn.SelectedItem)
            With viewer.spd_Upper_Sheet1
                ' Row 3 of the upper grid labels the part columns: a blank for the 躯体 column and
                ' each of the two 集計部位 twice.
                Assert.Equal({" ", "2020 床", "2020 床", "2040 壁", "2040 壁"}, Enumerable.Range(0, .ColumnCount).Select(Function(c) CStr(.Cells(3, c).Value)).OrderBy(Function(x) x))
            End With
            Assert.Equal("m2", viewer.spd_Middle_Sheet1.Cells(0, 0).Text)
            Assert.Contains("A工区/室1", VisibleRows(viewer))
            ' Floor subtotal rows are labelled with the floor name followed by :小計.
            Assert.Contains("/1F:小計", VisibleRows(viewer))
        Finally
            CloseAll(viewer)
        End Try
    End Sub

    <Fact>
    Public Sub TreeNodeKeepsItsRowsAndRecomputesTotals()
        Dim viewer = OpenViewer()
        Try
            Dim root = viewer.tre_Tree.Nodes(0)
            ClickNode(viewer, root)
            ' Each 工区 has one child before it is clicked, although both hold two zones. The test
            ' therefore clicks and expands each node before reading its children.
            Assert.Equal({"A工区", "B工区"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.All(root.Nodes.Cast(Of TreeNode), Sub(n) Assert.Equal(1, n.Nodes.Count))
            ' Middle row 1, column 0 holds the first part column's total for the current
            ' selection.
            Dim allTotal = viewer.spd_Middle_Sheet1.Cells(1, 0).Text
            root.Expand()
            ClickNode(viewer, root.Nodes(1))
            Dim rooms = VisibleRows(viewer).Where(Function(r) Not r.StartsWith("/")).ToList()
            Assert.NotEmpty(rooms)
            ' Choosing B工区 leaves only B工区 rooms visible and changes that total.
            Assert.All(rooms, Sub(r) Assert.StartsWith("B工区/", r))
            Assert.NotEqual(allTotal, viewer.spd_Middle_Sheet1.Cells(1, 0).Text)
            ' Deeper nodes match their ancestors too: A工区 / Z1 / 別棟 keeps 室2 only.
            ClickNode(viewer, root.Nodes(0))
            root.Nodes(0).Expand()
            ClickNode(viewer, root.Nodes(0).Nodes(0))
            root.Nodes(0).Nodes(0).Expand()
            Dim tou = root.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "別棟")
            ClickNode(viewer, tou)
            ' In A工区/Z1 only n = 2 is 別棟, so 室2 is the single room left.
            Assert.Equal({"A工区/室2"}, VisibleRows(viewer).Where(Function(r) Not r.StartsWith("/")))
            ClickNode(viewer, root)
            ' Returning to the root restores the total for all the data.
            Assert.Equal(allTotal, viewer.spd_Middle_Sheet1.Cells(1, 0).Text)
        Finally
            CloseAll(viewer)
        End Try
    End Sub

    <Fact>
    Public Sub EmptyCodeNodesListTheirOwnRows()
        ' 躯体 lines in A工区/Z1: K1 with no 内外, one with 内外 9 and type T9, one with no 棟.
        Dim kutai = Function(id As String, tou As String, naigai As String, type As String) Ui.Line(New Dictionary(Of Integer, String) From {
            {0, id}, {4, "A工区"}, {6, "Z1"}, {8, tou}, {9, naigai}, {11, type}, {14, "1F"}, {15, "1"}, {16, ""}, {18, "S01"}, {20, "スラブ"}, {21, "100"}})
        ' With 内外 left blank for K1, A工区/Z1 holds K1, K2 and K3 as its 躯体 lines.
        Dim viewer = OpenViewer("", {kutai("K2", "本棟", "9", "T9"), kutai("K3", "", "9", "T1")})
        Try
            viewer.cmb_Skbn.SelectedItem = "躯体"
            Dim open = Function(node As TreeNode) As List(Of String)
                           ' The click runs under Ui.Run so any message box is recorded and
                           ' answered instead of blocking the test.
                           Dim messages = Ui.Run(Sub() ClickNode(viewer, node), {}, Nothing)
                           node.Expand()
                           Return messages
                       End Function
            Dim root = viewer.tre_Tree.Nodes(0)
            open(root)
            open(root.Nodes(0))
            Dim zone = root.Nodes(0).Nodes(0)
            open(zone)
            ' Only 躯体 lines shape the tree now: 室2's 別棟 is absent, and K3's empty 棟 becomes 棟なし
            ' after 本棟.
            Assert.Equal({"本棟", "棟なし"}, zone.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' Opening the empty-code node is expected to show no message.
            Assert.Empty(open(zone.Nodes(1)))
            open(zone.Nodes(0))
            Dim naigai = zone.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "内外なし")
            open(naigai)
            ' Only K1 lacks a 内外, so 内外なし holds just its T1; K2, with 内外 9 and type T9, belongs to
            ' another node.
            Assert.Equal({"T1"}, naigai.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Finally
            CloseAll(viewer)
        End Try
    End Sub

    <Fact>
    Public Sub GridsKeepFloorOrderQuantitiesAndItems()
        ' Room 室RF on floor RF (display order 3) has two G01 records; composite G09 (間仕切, 外部) has eleven items;
        ' G05 (壁) has 0.1, 0.2 and -0.3, which add up to zero.
        Dim line = Function(changes As Dictionary(Of Integer, String)) Ui.Line(changes)
        Dim extra As New List(Of String)
        For Each qty In {"99999.9", "76543.2"}
            ' Two 室RF lines on floor code 3 add 99999.9 + 76543.2 = 176543.1 to the default G01
            ' column.
            extra.Add(line(New Dictionary(Of Integer, String) From {{0, "F" & qty}, {9, "1"}, {13, "3"}, {14, "RF"}, {22, "室RF"}, {23, "RRF"}, {24, "9"}, {26, qty}}))
        Next
        For k = 1 To 11
            ' Eleven lines under G09 differ in field 27 (k) and item names 品1 to 品11; their
            ' quantities keep the default 10.
            extra.Add(line(New Dictionary(Of Integer, String) From {{0, "P" & k}, {9, "1"}, {16, "2090"}, {18, "G09"}, {20, "間仕切"}, {27, CStr(k)}, {33, "品" & k}}))
        Next
        For Each qty In {"0.1", "0.2", "-0.3"}
            extra.Add(line(New Dictionary(Of Integer, String) From {{0, "W" & qty}, {16, "2040"}, {18, "G05"}, {20, "壁"}, {22, "室W" & qty}, {23, "RW" & qty}, {26, qty}}))
        Next
        ' The first argument is left out, so the 躯体 line keeps 内外 9.
        Dim viewer = OpenViewer(, extra)
        Try
            Dim rows = VisibleRows(viewer)
            ' 室RF, on floor code 3, is expected below 室1 of 1F.
            Assert.True(rows.IndexOf("A工区/室RF") > rows.IndexOf("A工区/室1"))
            ' Row 5 of the upper grid holds each column's 集計部位 code and name, and col is the first
            ' G01 column.
            Dim col = Enumerable.Range(0, viewer.spd_Upper_Sheet1.ColumnCount).First(Function(c) CStr(viewer.spd_Upper_Sheet1.Cells(5, c).Value) = "G01 床仕上")
            With viewer.spd_Lower_Sheet1
                ' The lower grid's part columns sit nine places right of the upper grid's. So col
                ' + 9 on the 室RF row is its G01 sum, shown with two decimals.
                Assert.Equal("176543.10", .Cells(Enumerable.Range(0, .RowCount).First(Function(r) .Cells(r, 7).Text = "室RF"), col + 9).Text)
            End With
            ' The middle total adds 10 + 30 + 50 + 70 = 160 from the G01 lines of Lines():
            ' 176543.10 + 160 = 176703.10.
            Assert.Equal("176703.10", viewer.spd_Middle_Sheet1.Cells(1, col).Text)
            viewer.cmb_SiKbn.SelectedItem = "間仕切(外部)"
            ' Choosing a 区分 scrolls the upper grid so that its column is leftmost.
            Assert.Equal("2090 間仕切", viewer.spd_Upper_Sheet1.Cells(3, viewer.spd_Upper.GetViewportLeftColumn(0)).Value)
        Finally
            CloseAll(viewer)
        End Try
    End Sub

    <Fact>
    Public Sub KutaiSiageChoiceHidesTheOtherColumnsAndKubunJumps()
        Dim viewer = OpenViewer()
        Try
            Dim upper = viewer.spd_Upper_Sheet1
            ' These are the distinct labels of the visible upper columns, sorted.
            Dim shown = Function() Enumerable.Range(0, upper.ColumnCount).Where(Function(c) upper.Columns(c).Visible).Select(Function(c) CStr(upper.Cells(3, c).Value)).Distinct().OrderBy(Function(x) x).ToList()
            Assert.Equal({"2020 床", "2040 壁"}, shown())
            viewer.cmb_Skbn.SelectedItem = "躯体"
            ' With 躯体 chosen, only the blank-labelled 躯体 column stays visible. The next checks
            ' confirm that the matching middle and lower columns are shown and that the lower grid
            ' shows just one part column.
            Assert.Equal({" "}, shown())
            Dim slab = Enumerable.Range(0, upper.ColumnCount).First(Function(i) CStr(upper.Cells(3, i).Value) = " ")
            Assert.True(viewer.spd_Lower_Sheet1.Columns(slab + 9).Visible AndAlso viewer.spd_Middle_Sheet1.Columns(slab).Visible)
            Assert.Equal(1, Enumerable.Range(9, viewer.spd_Lower_Sheet1.ColumnCount - 9).Count(Function(c) viewer.spd_Lower_Sheet1.Columns(c).Visible))
            viewer.cmb_Skbn.SelectedItem = "仕上"
            Assert.Equal({"2020 床", "2040 壁"}, shown())
            viewer.cmb_SiKbn.SelectedItem = "壁(内部)"
            ' The upper grid's leftmost column after the jump; middle must match it, and lower
            ' must sit nine columns further right.
            Dim wall = viewer.spd_Upper.GetViewportLeftColumn(0)
            Assert.Equal("2040 壁", upper.Cells(3, wall).Value)
            Assert.Equal(wall, CType(viewer.Controls.Find("spd_Middle", True)(0), FarPoint.Win.Spread.FpSpread).GetViewportLeftColumn(0))
            Assert.Equal(wall + 9, viewer.spd_Lower.GetViewportLeftColumn(0))
        Finally
            CloseAll(viewer)
        End Try
    End Sub

    <Fact>
    Public Sub LowerScrollAndUpperWidthCarryToTheOtherGrids()
        Dim viewer = OpenViewer()
        Try
            ' Lower column 11 maps to upper and middle column 2 because of the lower grid's nine
            ' leading columns.
            viewer.spd_Lower.SetViewportLeftColumn(0, 11)
            Assert.Equal(2, viewer.spd_Upper.GetViewportLeftColumn(0))
            Assert.Equal(2, CType(viewer.Controls.Find("spd_Middle", True)(0), FarPoint.Win.Spread.FpSpread).GetViewportLeftColumn(0))
            ' Drag the right edge of the upper grid's first column header 30 pixels to the right.
            viewer.spd_Upper.SetViewportLeftColumn(0, 0)
            ' x is the right edge of the first column header, the row header width plus column 0's
            ' width. y = 2 keeps the pointer in the header row.
            Dim x = CInt(viewer.spd_Upper_Sheet1.RowHeader.Columns(0).Width + viewer.spd_Upper_Sheet1.Columns(0).Width)
            Dim mouse = Sub(name As String, px As Integer) GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(viewer.spd_Upper, {New MouseEventArgs(MouseButtons.Left, 1, px, 2, 0)})
            Dim before = viewer.spd_Upper_Sheet1.Columns(0).Width
            mouse("OnMouseDown", x)
            mouse("OnMouseMove", x + 30)
            mouse("OnMouseUp", x + 30)
            ' The new width also reaches middle column 0 and lower column 9, which belong to the
            ' same part.
            Assert.Equal(before + 30, viewer.spd_Upper_Sheet1.Columns(0).Width)
            Assert.Equal(before + 30, viewer.spd_Middle_Sheet1.Columns(0).Width)
            Assert.Equal(before + 30, viewer.spd_Lower_Sheet1.Columns(9).Width)
        Finally
            CloseAll(viewer)
        End Try
    End Sub

    <Fact>
    Public Sub PrintWritesTheSelectedLevelFromTheTemplate()
        Dim target = Path.Combine(Path.GetTempPath(), "集計表_" & Guid.NewGuid().ToString("N") & ".xls")
        Dim viewer = OpenViewer()
        Try
            ' Selecting the root makes all the data the printed level.
            ClickNode(viewer, viewer.tre_Tree.Nodes(0))
            ' target is typed into the save dialog, while the notice names 集計表.xls.
            Assert.Equal({"集計表.xls を作成しました。"}, Ui.Click(viewer.btnPrint, target))
        Finally
            CloseAll(viewer)
        End Try
        Using stream = File.OpenRead(target)
            Dim sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheetAt(0)
            Dim text = Function(r As Integer, c As Integer) If(sheet.GetRow(r)?.GetCell(c) Is Nothing, "", sheet.GetRow(r).GetCell(c).ToString())
            Assert.Equal("集計表", sheet.SheetName)
            Assert.Equal("階層", text(2, 0))
            ' Column 8 holds the first part. Rows 3, 5, 6, 7 and 8 carry its labels, item, spec
            ' and unit, and row 9 its total, 10 + 30 + 50 + 70 = 160.
            Assert.Equal({"2020 床", "G01 床仕上", "タイル", "300角", "m2", "160"}, {3, 5, 6, 7, 8, 9}.Select(Function(r) text(r, 8)))
            ' Data starts on zero-based row 11 with 室1, and 内外 1 prints as 外部.
            Assert.Equal({"A工区", "Z1", "本棟", "外部", "T1", "1F", "R1", "室1", "10"}, Enumerable.Range(0, 9).Select(Function(c) text(11, c)))
            ' Subtotals are SUBTOTAL(9, …) formulas, and Excel rows are 1-based, so zero-based row
            ' 11 is I12. SUBTOTAL skips other SUBTOTAL cells in its range, so the 工区 totals can
            ' span their floor subtotals without counting them twice.
            Assert.Equal({"1F:小計", "SUBTOTAL(9,I12:I12)"}, {text(12, 7), text(12, 8)})
            Assert.Equal({"A工区:小計", "SUBTOTAL(9,I12:I37)"}, {text(37, 7), text(37, 8)})
            Assert.Equal({"B工区:小計", "SUBTOTAL(9,I39:I60)"}, {text(60, 7), text(60, 8)})
        End Using
    End Sub

    <Fact>
    Public Sub PrintAtANodeLeavesOutAnEmptyPartAndKeepsTheSubtotalsUnderTheirParts()
        Dim target = Path.Combine(Path.GetTempPath(), "集計表_" & Guid.NewGuid().ToString("N") & ".xls")
        ' With 内外 1 the 躯体 column comes first; under B工区 it has no quantity, so 印刷 leaves it out.
        Dim viewer = OpenViewer("1")
        Dim expected As New List(Of String)
        Try
            Dim root = viewer.tre_Tree.Nodes(0)
            ClickNode(viewer, root)
            root.Expand()
            ClickNode(viewer, root.Nodes(1))
            With viewer.spd_Lower_Sheet1
                ' The lower grid's last row gives column totals for the selected node. Under B工区,
                ' column 9 (躯体) is 0, leaving 10 to 13.
                Dim parts = Enumerable.Range(9, .ColumnCount - 9).Where(Function(c) .Cells(.RowCount - 1, c).Text <> "0").ToList()
                Assert.Equal({10, 11, 12, 13}, parts)
                For r = 0 To .RowCount - 1
                    ' Each visible row whose label ends in 計 becomes label|values. Numbers pass
                    ' through CDbl so that 120.00 and 120 compare equal, and trailing blanks are
                    ' trimmed.
                    If .Rows(r).Visible AndAlso .Cells(r, 7).Text Like "*計" Then
                        expected.Add(.Cells(r, 7).Text & "|" & String.Join("|", parts.Select(Function(c) If(.Cells(r, c).Text = "", "", CDbl(.Cells(r, c).Text).ToString()))).TrimEnd("|"c))
                    End If
                Next
            End With
            Assert.Equal({"集計表.xls を作成しました。"}, Ui.Click(viewer.btnPrint, target))
        Finally
            CloseAll(viewer)
        End Try
        Dim printed As New List(Of String)
        Using stream = File.OpenRead(target)
            Dim book = New NPOI.HSSF.UserModel.HSSFWorkbook(stream)
            Dim evaluator = New NPOI.HSSF.UserModel.HSSFFormulaEvaluator(book)
            Dim sheet = book.GetSheetAt(0)
            ' Printed data starts at row 11, and the printed part columns start at 8, one left of
            ' the lower grid's.
            For r = 11 To sheet.LastRowNum
                Dim row = sheet.GetRow(r)
                If row?.GetCell(7) Is Nothing OrElse Not row.GetCell(7).ToString() Like "*計" Then Continue For
                ' Formula cells are evaluated so the comparison uses values rather than formula
                ' text.
                Dim text = Function(c As Integer) If(row.GetCell(c)?.CellType = NPOI.SS.UserModel.CellType.Formula, evaluator.Evaluate(row.GetCell(c)).NumberValue.ToString(), If(row.GetCell(c)?.ToString(), ""))
                printed.Add(row.GetCell(7).ToString() & "|" & String.Join("|", Enumerable.Range(8, row.LastCellNum - 8).Select(text)).TrimEnd("|"c))
            Next
        End Using
        ' 120 is 50 + 70 from B工区's G01 lines, and 140 is 60 + 80 from its G02 lines.
        Assert.Contains("B工区:小計|120|140|120|140", expected)
        ' Equal lists show that the zero 躯体 column was left out and that each subtotal stayed
        ' under its own part.
        Assert.Equal(expected, printed)
    End Sub

    <Fact>
    Public Sub PrintAtANodeKeepsADecimalRoomCodeAndASevenDigitQuantity()
        Dim target = Path.Combine(Path.GetTempPath(), "集計表_" & Guid.NewGuid().ToString("N") & ".xls")
        ' Beside 室5 in B工区: 室9, coded 1.5, with 1234567 m2 of 床.
        Dim viewer = OpenViewer(, {Ui.Line(New Dictionary(Of Integer, String) From {
            {0, "M9"}, {3, "2"}, {4, "B工区"}, {6, "Z1"}, {8, "本棟"}, {9, "1"}, {11, "T2"}, {14, "1F"}, {22, "室9"}, {23, "1.5"}, {26, "1234567"}})})
        Try
            Dim root = viewer.tre_Tree.Nodes(0)
            ClickNode(viewer, root)
            root.Expand()
            ClickNode(viewer, root.Nodes(1))
            Assert.Equal({"集計表.xls を作成しました。"}, Ui.Click(viewer.btnPrint, target))
        Finally
            CloseAll(viewer)
        End Try
        Using stream = File.OpenRead(target)
            Dim sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheetAt(0)
            Dim text = Function(r As Integer, c As Integer) If(sheet.GetRow(r)?.GetCell(c) Is Nothing, "", sheet.GetRow(r).GetCell(c).ToString())
            ' The G01 total on row 9 is 1234567 + 50 + 70 = 1234687, from 室9 and B工区's two G01
            ' lines.
            Assert.Equal({"2020 床", "1234687"}, {text(3, 8), text(9, 8)})
            ' The first data row is 室9, with room code 1.5 kept as written and its quantity
            ' printed in full digits.
            Assert.Equal({"B工区", "Z1", "本棟", "外部", "T2", "1F", "1.5", "室9", "1234567"}, Enumerable.Range(0, 9).Select(Function(c) text(11, c)))
        End Using
    End Sub

    <Fact>
    Public Sub EndEmptiesTheTableAndBringsTheMainWindowBack()
        Dim viewer = OpenViewer()
        Try
            ' 終了 empties the stored table and shows the main window again.
            viewer.btnEnd.PerformClick()
            Assert.Equal(0, StoredRows())
            Assert.True(Main.Visible)
            Assert.Empty(Ui.Click(Main.cmd_View))
            ' The viewer is reassigned so that Finally closes the new one, which has reloaded all
            ' nine rows.
            viewer = Application.OpenForms.OfType(Of frm_SummarySheet).Single()
            Assert.Equal(9, StoredRows())
        Finally
            CloseAll(viewer)
        End Try
    End Sub

End Class
