' Filters the summary spreadsheet down to the branch of the tree that the user clicks, then
' recomputes the column totals over the rows left visible. The click handler picks a filter from
' the clicked node's Level. Each deeper level adds one key column: column 0 for 工区, up to columns
' 0 through 5 for 階. Each key column is compared with one tree text, from the top ancestor down to
' the node itself. SumCal then writes per-column sums into the last row of the lower sheet and
' into row 1 of the middle sheet, and hides any column whose sum is zero in all three sheets. The
' handler detaches itself from NodeMouseClick while it runs and re-attaches itself in Finally, so
' no further click reaches it until it finishes.
Partial Public Class frm_SummarySheet

    ''' <summary>
    ''' Selects the clicked node and branches on its Level. Each branch calls fco_SetTreeView(1)
    ''' first and stops there unless the click landed on the node's label text. Otherwise it calls
    ''' AllDisplay, hides the rows outside the clicked branch, and then calls SyokeiRowNoDisp,
    ''' SumCal and SelectKutaiSiage.
    ''' </summary>
    Private Sub tre_Tree_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) '20110711
        Dim intRowNo, intColNo As Integer
        Dim intNum As Integer = 0
        ' Marks that the row scan is inside the clicked branch's block of rows. It starts False,
        ' and only one case runs per click, so it is never reset between cases.
        Dim blnFlg As Boolean = False
        Dim blnFlg_syokei As Boolean = False

        '再度ツリーをクリックできないようにする
        RemoveHandler tre_Tree.NodeMouseClick, AddressOf tre_Tree_NodeMouseClick '20110711

        Dim NODE As System.Windows.Forms.TreeNode                       '20110711
        '先に選択範囲を求めるために                                     '20110711
        '選択していたノードの位置を求めておく                           '20110711
        '1.C1選択に変更したノードに置き換え、                           '20110711
        '2.C2選択した範囲を求める                                       '20110711
        '3.C3選択モードの取り消し                                       '20110711
        With tre_Tree                                                   '20110711
            NODE = .SelectedNode                                        ''変更前選択していたNode退避'20110711
            intRowNo = 0
            intColNo = 0
            '本マウスクリック処理
            .SelectedNode = e.Node                                      'C1クリックした場所を選択する'20110711
            ' Read back after the assignment, so NODE ends up as the clicked node rather than the
            ' one selected before. The filters below take their key texts from
            ' tre_Tree.SelectedNode.
            NODE = .SelectedNode                                        '変更後選択していたNode退避'20110711

        End With

        ' Every Exit Sub and every caught exception below still passes through Finally, which
        ' re-attaches the handler detached above.
        Try

            ' The hit test at the mouse position decides, in each case below, whether the click
            ' was on the label text. A click anywhere else, such as the expand glyph or blank
            ' space, stops after fco_SetTreeView(1).
            Dim info As TreeViewHitTestInfo = tre_Tree.HitTest(e.Location)      '20110711
            With spd_Lower_Sheet1
                intRowNo = 0
                ' A Level with no matching Case leaves the sheet unchanged.
                Select Case NODE.Level

                    Case enumTreeLevel.全て

                        Call fco_SetTreeView(1)             '20120105

                        ' Parsed as (info.Location = Label) = False, so it exits for any location
                        ' other than the label; Finally still runs.
                        If info.Location = TreeViewHitTestLocations.Label = False Then Exit Sub  '人名等テキスト部分以外クリック時処理を行わない'20120105

                        ' The 全て level shows every row without filtering and then totals them.
                        AllDisplay()

                        SumCal()        '20130227

                        SelectKutaiSiage()

                    Case enumTreeLevel.工区
                        Call fco_SetTreeView(1)             '20120105              '20110724

                        If info.Location = TreeViewHitTestLocations.Label = False Then Exit Sub  '人名等テキスト部分以外クリック時処理を行わない'20120105

                        AllDisplay()
                        intColNo = 0

                        ' A matching detail row sets blnFlg, which keeps the rows after it
                        ' visible. A run of 小計 rows keeps the flag set until the row after the run
                        ' is not a 小計. Example for 工区 A with rows A, A, A 小計, A 小計, B: rows 0 and
                        ' 1 set the flag, row 2 keeps it because row 3 is a 小計, row 3 clears it,
                        ' and row 4 is hidden. This loop never hides the 合計 row.
                        For intRowNo = 0 To .RowCount - 1

                            ' Applies only while no block is open: any non-合計 row whose column 0
                            ' differs from the clicked text is hidden, including 小計 rows.
                            If .Cells(intRowNo, 7).Value <> "合計" AndAlso blnFlg = False _
                                    AndAlso .Cells(intRowNo, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then
                                '該当行以外すべてＮＯＴ表示                 20110523
                                .Rows(intRowNo).Visible = False
                                blnFlg = False

                            ' Does not test blnFlg, so a detail row of the clicked 工区 both opens a
                            ' block and keeps it open.
                            ElseIf .Cells(intRowNo, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) _
                                            AndAlso .Cells(intRowNo, 7).Value Like "*小計" = False Then
                                   'かつ見出し行以外                                                      '20110523
                                blnFlg = True

                            ElseIf blnFlg = True AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                '次行が小計だったら判定文
                                If .Cells(intRowNo + 1, 7).Value Like "*小計" = False Then blnFlg = False
                            ElseIf blnFlg = False AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                ' A 小計 row reached while no block is open is hidden, even when its
                                ' column 0 matches.
                                .Rows(intRowNo).Visible = False
                                blnFlg = False
                            End If
                        Next

                        ' Runs after the filter and before SumCal. SumCal adds only the rows that
                        ' are visible when it runs.
                        Call SyokeiRowNoDisp("工区")

                        SumCal()

                        SelectKutaiSiage()

                    Case enumTreeLevel.ゾーン
                        Call fco_SetTreeView(1)             '20120105              '20110724

                        If info.Location = TreeViewHitTestLocations.Label = False Then Exit Sub  '人名等テキスト部分以外クリック時処理を行わない'20120105

                        AllDisplay()

                        ' Same block scan as for 工区, but a row matches only when column 1 equals
                        ' the node text and column 0 equals the parent's text, so a ゾーン of the
                        ' same name under another 工区 is hidden. The whole test sits under blnFlg =
                        ' False, so while a block is open, non-小計 rows stay visible without being
                        ' checked.
                        For intRowNo = 0 To .RowCount - 1
                            If .Cells(intRowNo, 7).Value <> "合計" AndAlso blnFlg = False Then
                                If .Cells(intRowNo, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) _
                                                Or .Cells(intRowNo, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then
                                    '該当行以外すべてＮＯＴ表示                 20110523
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                ElseIf .Cells(intRowNo, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) _
                                                AndAlso .Cells(intRowNo, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                                AndAlso .Cells(intRowNo, 7).Value Like "*小計" = False Then
                                        'かつ見出し行以外                                                      '20110523
                                    blnFlg = True
                                ElseIf blnFlg = False AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                    ' Reached only by a 小計 row whose key columns match but which
                                    ' arrives with no block open; that row is hidden.
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                End If
                            ElseIf blnFlg = True AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                '次行が小計だったら判定文
                                If .Cells(intRowNo + 1, 7).Value Like "*小計" = False Then blnFlg = False
                            End If
                        Next

                        Call SyokeiRowNoDisp("ゾーン")

                        SumCal()
                        SelectKutaiSiage()

                    Case enumTreeLevel.棟
                        Call fco_SetTreeView(1)             '20120105         '20110724

                        If info.Location = TreeViewHitTestLocations.Label = False Then Exit Sub  '人名等テキスト部分以外クリック時処理を行わない'20120105

                        intRowNo = 0
                        AllDisplay()

                        '棟                                                    20110525
                        For intRowNo = 0 To .RowCount - 1
                            ' Matches columns 0 to 2 against the grandparent, parent and node
                            ' texts. If either ancestor is missing, reading Text on Nothing
                            ' throws, and the Catch shows the message.
                            If .Cells(intRowNo, 7).Value <> "合計" AndAlso blnFlg = False Then
                                If .Cells(intRowNo, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                                      Or .Cells(intRowNo, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                                      Or .Cells(intRowNo, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                ElseIf .Cells(intRowNo, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                                       AndAlso .Cells(intRowNo, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                                       AndAlso .Cells(intRowNo, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) _
                                                       AndAlso .Cells(intRowNo, 7).Value Like "*小計" = False Then
                                    blnFlg = True
                                ElseIf blnFlg = False AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                    ' Same rule as for ゾーン: a matching 小計 row that arrives with no
                                    ' block open is hidden.
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                End If
                            ElseIf blnFlg = True AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                '次行が小計だったら判定文
                                If .Cells(intRowNo + 1, 7).Value Like "*小計" = False Then blnFlg = False
                            End If
                        Next

                        ' Unlike the 工区, ゾーン, タイプ and 階 cases, SumCal and SelectKutaiSiage run
                        ' before SyokeiRowNoDisp here, so SumCal sums the rows exactly as this
                        ' loop left them.
                        SumCal()
                        SelectKutaiSiage()
                        Call SyokeiRowNoDisp("棟")

                    Case enumTreeLevel.内外
                        Call fco_SetTreeView(1)             '20120105               '20110724

                        If info.Location = TreeViewHitTestLocations.Label = False Then Exit Sub  '人名等テキスト部分以外クリック時処理を行わない'20120105

                        AllDisplay()

                        For intRowNo = 0 To .RowCount - 1
                            If .Cells(intRowNo, 7).Value <> "合計" AndAlso blnFlg = False Then
                                ' Four key columns, 0 to 3, are matched from the great-grandparent
                                ' down to the node, so the node needs three ancestors.
                                If .Cells(intRowNo, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) _
                                                Or .Cells(intRowNo, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                                Or .Cells(intRowNo, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                                Or .Cells(intRowNo, 3).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                ElseIf .Cells(intRowNo, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) _
                                                    AndAlso .Cells(intRowNo, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                                    AndAlso .Cells(intRowNo, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                                    AndAlso .Cells(intRowNo, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) _
                                                    AndAlso .Cells(intRowNo, 7).Value Like "*小計" = False Then
                                    blnFlg = True
                                ElseIf blnFlg = False AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                End If
                            ElseIf blnFlg = True AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                '次行が小計だったら判定文
                                If .Cells(intRowNo + 1, 7).Value Like "*小計" = False Then blnFlg = False
                            End If
                        Next

                        SumCal()
                        SelectKutaiSiage()
                        ' As with 棟, this runs after SumCal and SelectKutaiSiage.
                        Call SyokeiRowNoDisp("内外")

                    Case enumTreeLevel.タイプ
                        Call fco_SetTreeView(1)             '20120105              '20110724

                        If info.Location = TreeViewHitTestLocations.Label = False Then Exit Sub  '人名等テキスト部分以外クリック時処理を行わない'20120105

                        AllDisplay()

                        For intRowNo = 0 To .RowCount - 1
                            If .Cells(intRowNo, 7).Value <> "合計" AndAlso blnFlg = False Then
                                ' Five key columns, 0 to 4, are matched, so the node needs four
                                ' ancestors.
                                If .Cells(intRowNo, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) _
                                            Or .Cells(intRowNo, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) _
                                            Or .Cells(intRowNo, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                            Or .Cells(intRowNo, 3).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                            Or .Cells(intRowNo, 4).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                ElseIf .Cells(intRowNo, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 4).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) _
                                                  AndAlso .Cells(intRowNo, 7).Value Like "*小計" = False Then
                                    blnFlg = True
                                ElseIf blnFlg = False AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                End If
                            ElseIf blnFlg = True AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                '次行が小計だったら判定文
                                If .Cells(intRowNo + 1, 7).Value Like "*小計" = False Then blnFlg = False
                            End If
                        Next

                        Call SyokeiRowNoDisp("タイプ")

                        SumCal()    '20130227

                        SelectKutaiSiage()
                    Case enumTreeLevel.階
                        Call fco_SetTreeView(1)             '20120105               '20110724

                        If info.Location = TreeViewHitTestLocations.Label = False Then Exit Sub  '人名等テキスト部分以外クリック時処理を行わない'20120105

                        AllDisplay()
                        intColNo = 0

                        For intRowNo = 0 To .RowCount - 1
                            If .Cells(intRowNo, 7).Value <> "合計" AndAlso blnFlg = False Then
                                ' The deepest filter: six key columns, 0 to 5, are matched, so the
                                ' node needs five ancestors.
                                If .Cells(intRowNo, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Parent.Text) _
                                            Or .Cells(intRowNo, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) _
                                            Or .Cells(intRowNo, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) _
                                            Or .Cells(intRowNo, 3).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                            Or .Cells(intRowNo, 4).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                            Or .Cells(intRowNo, 5).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                ElseIf .Cells(intRowNo, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 4).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) _
                                                  AndAlso .Cells(intRowNo, 5).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) _
                                                  AndAlso .Cells(intRowNo, 7).Value Like "*小計" = False Then
                                    blnFlg = True
                                ElseIf blnFlg = False AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                    .Rows(intRowNo).Visible = False
                                    blnFlg = False
                                End If
                            ElseIf blnFlg = True AndAlso .Cells(intRowNo, 7).Value Like "*小計" Then
                                '次行が小計だったら判定文
                                If .Cells(intRowNo + 1, 7).Value Like "*小計" = False Then blnFlg = False
                            End If
                        Next
                        Call SyokeiRowNoDisp("階")

                        SumCal()

                        SelectKutaiSiage()

                End Select

            End With



        Catch ex As Exception
            ' Rows already hidden before the error stay hidden, and the totals are not recomputed.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            '再度ツリーをクリックできるようにする
            AddHandler tre_Tree.NodeMouseClick, AddressOf tre_Tree_NodeMouseClick
        End Try

    End Sub

    ''' <summary>
    ''' For each lower-sheet column from 9 on, adds up the visible detail rows, skipping 小計 and 合計
    ''' rows, and writes the rounded sum into the sheet's last row. Column c of the lower sheet
    ''' pairs with column c - 9 of the middle and upper sheets. A zero sum hides all three columns,
    ''' while a non-zero sum is also written to row 1 of the middle sheet.
    ''' </summary>
    Private Sub SumCal()
        '総計(合計)行の方に数量を表示(仮置き）
        Dim intColNo As Integer = 9         '20110525 C3配置変更
        Dim intRowNo As Integer = 0
        Dim fltValue As Double = 0
        Dim strHyojiValue As String = ""
        ' Scale used to round the sum to two decimal places.
        Dim iHanni As Integer = 100
        Try
            With spd_Lower_Sheet1
                For intColNo = 9 To .Columns.Count - 1         '20110525 C3配置変更
                    intRowNo = 0
                    fltValue = 0
                    strHyojiValue = ""

                    For intRowNo = 0 To .Rows.Count - 1

                        ' Hidden rows are left out, so the sums follow whatever tree filter is
                        ' currently applied.
                        If .Rows(intRowNo).Visible = True _
                                    And .Cells(intRowNo, 7).Value Like "*小計" = False _
                                    And .Cells(intRowNo, 7).Value <> "合計" Then
                            strHyojiValue = .Cells(intRowNo, intColNo).Value    '20110423 行クリックして総合計行を出して　その後行が変わると0円になってしまう
                            ' Double.Parse throws on text it cannot read as a number. The Catch
                            ' then shows the message, and this column and all later ones keep
                            ' their old totals and visibility.
                            fltValue = fltValue + Double.Parse(CText.gco_CDecZero(strHyojiValue))

                        End If
                    Next

                    ' An exact zero test on the sum, so values that cancel, such as 5 and -5, also
                    ' hide the column. A column with no visible detail rows keeps a sum of 0 and
                    ' is hidden too.
                    If fltValue = 0 Then
                        .Columns(intColNo).Visible = False
                        ' After the inner loop, intRowNo equals Rows.Count, so intRowNo - 1 is the
                        ' last row, which takes the total; with 20 rows, the total goes to row 19.
                        .Cells(intRowNo - 1, intColNo).Value = "0"
                        ' The offset of 9 pairs lower column 9 with column 0 of the middle and
                        ' upper sheets.
                        spd_Middle_Sheet1.Columns(intColNo - 9).Visible = False
                        spd_Upper_Sheet1.Columns(intColNo - 9).Visible = False
                    Else
                        ' Rounds half up to two decimals, for example 12.345 becomes Int(1234.5 +
                        ' 0.5) / 100 = 12.35. Int floors, so negatives round toward zero on a
                        ' half: -1.235 becomes -1.23.
                        fltValue = Int(fltValue * iHanni + 0.5) / iHanni
                        ' "F" with no precision uses the current culture's number decimal digits.
                        ' A sum that rounds to zero, such as 0.1 + 0.2 - 0.3, shows 0.00.
                        .Cells(intRowNo - 1, intColNo).Value = CDbl(CText.gco_CDecZero(fltValue)).ToString("F")
                        ' Writes the same text as the lower total into row 1 of the middle sheet
                        ' at the offset column; lower column 12 lands in middle column 3.
                        spd_Middle_Sheet1.Cells(1, intColNo - 9).Value = CDbl(CText.gco_CDecZero(fltValue)).ToString("F")
                    End If
                Next

            End With

        Catch ex As Exception
            ' Columns handled before the error keep their new totals and visibility.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
