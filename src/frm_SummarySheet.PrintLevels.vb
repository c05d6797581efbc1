' Copies the rows of spd_Lower_Sheet1 that belong to the node selected in tre_Tree into the
' XlsCreator1 output, at one of three grouping depths: OutPutNaigaiData, OutPutTypeData and
' OutPutStepData compare four, five and six leading grid columns with the node and its ancestors.
' Each method walks the grid once from row 0. It writes matched detail rows, the subtotal rows
' that follow them and every 合計 row through OutRoomInfo to consecutive output rows from 29 upward,
' and applies OutPutSyoukeiSelect to the subtotal and total rows. A local DataBreakFlg carries the
' "inside the selected block" state from one row to the next. OutPutBui is called before the walk
' with the bui and category variables that are handed to DesignSet after it, and any exception
' ends the walk with a message box.
Imports ExcelCreator
Partial Public Class frm_SummarySheet

#Region "内外に区分部分"
    ''' <summary>
    ''' A row belongs to the selected node when columns 3, 2, 1 and 0 equal the texts of the node,
    ''' its parent, grandparent and great-grandparent, each passed through CText.gco_Ckara. The node
    ''' therefore needs at least three ancestors; with fewer, reading Text on a Nothing parent
    ''' throws and the Catch reports it.
    ''' </summary>
    Private Sub OutPutNaigaiData()
        Dim SelectNode As TreeNode = tre_Tree.SelectedNode
        '明細追加用
        Dim cnt As Integer = 0
        Dim Parts_Col As Integer = 0
        Dim DataBreakFlg As Boolean = False
        Dim spdLowerMode As Integer = 0
        Dim parts_Row As Integer = 0

        '出力用エクセル設定格納用
        Dim Parts_Top_Col As Integer = 8
        Dim Parts_Max_Col As Integer = 100
        Dim Parts_Bottom_Col As Integer = spd_Lower_Sheet1.Rows.Count()
        Dim Parts_Top_Row As Integer = 8
        Dim spdLowerData As Integer = 0

        '建物数量を取得
        Dim bui As Integer = 0
        Dim category As Integer = 0
        Dim SheetNum As Integer = 0
        ' Holds the value returned by the latest OutRoomInfo call; it goes to OutPutSyoukeiSelect
        ' right after that write and to DesignSet after the loop, so DesignSet sees the value from
        ' the last written row.
        Dim RoomInfoLine As Integer = 0

        '小計開始行
        Dim StartTotalKouku As Integer = 30
        ' All six subtotal start rows begin at 30, one past the first output row 29, and the same
        ' variables are passed to OutPutSyoukeiSelect on every subtotal and total row.
        Dim StartTotalZone As Integer = 30
        Dim StartTotalTou As Integer = 30
        Dim StartTotalNaigai As Integer = 30
        Dim StartTotalType As Integer = 30
        Dim StartTotalStep As Integer = 30

        Dim RoomBui As Integer

        'VVVV内外に区分VVVV
        Try
            'サイズを取得するために棟の数を調べる
            RoomBui = OutPutBui(bui, category)

            ' SheetNo is set to 0 before any helper writes, so the helpers start on the first
            ' sheet.
            With XlsCreator1
                SheetNum = 0
                ' Overrides the initial 8; the 0 is what OutPutSyoukeiSelect and DesignSet
                ' receive.
                Parts_Top_Col = 0
                parts_Row = 0
                .SheetNo = SheetNum
                ' Every branch that writes a grid row advances spdLowerData by exactly one, so
                ' output rows have no gaps. Example: three matched rows and one 合計 row fill rows
                ' 29 to 32 and leave 33 for DesignSet.
                spdLowerData = 29

                '棟・タイプ数分、ループを回す
                While parts_Row < spd_Lower_Sheet1.Rows.Count()
                    ' Reset for each grid row, so every OutRoomInfo and OutPutSyoukeiSelect call
                    ' on this row starts from mode 0.
                    spdLowerMode = 0

                    ' Branch order carries the state: while DataBreakFlg is False every non-合計 row
                    ' comes here for the path search, and once a row matches, later rows go to the
                    ' subtotal, 合計 and path branches instead. A 合計 row never enters this branch
                    ' whatever the flag, and it cannot pass the 小計 pattern test either, so it
                    ' always reaches the 合計 branch.
                    If spd_Lower_Sheet1.Cells(parts_Row, 7).Value <> "合計" AndAlso Not DataBreakFlg = True Then
                        '1Loop 

                        '行が選択されているTreeViewの名称と一致しない場合

                        If spd_Lower_Sheet1.Cells(parts_Row, 3).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) Then

                            ' The mismatch test uses Or, so all four columns are compared; any
                            ' difference writes nothing and keeps the flag False. The ElseIf below
                            ' is its exact complement, so each row reaching here either stays
                            ' outside or opens the block.
                            DataBreakFlg = False

                            'VVVV一致してる場合(行の追加)VVVV
                        ElseIf spd_Lower_Sheet1.Cells(parts_Row, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) Then

                            ' The first matching row opens the block and is written at the current
                            ' output row.
                            DataBreakFlg = True
                            'データ書き込み
                            RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                            spdLowerData = spdLowerData + 1
                        End If

                        '小計を見つけた場合
                    ElseIf DataBreakFlg AndAlso spd_Lower_Sheet1.Cells(parts_Row, 7).Value Like "*小計" AndAlso _
                    spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "工区" AndAlso spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "ゾーン" AndAlso _
                    spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "棟" Then

                        '小計を見つけた後のデータが工区、またはゾーン、または棟の場合SubTotal


                        If (spd_Lower_Sheet1.Cells(parts_Row + 1, 7).Value Like "*小計") = False OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "工区" OrElse spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "ゾーン" OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "棟" Then
                            ' Reached only inside a block, for rows ending in 小計 whose column 8 is
                            ' not 工区, ゾーン or 棟. The look-ahead closes the block after this row
                            ' when the next row is not a subtotal or is a subtotal of those three
                            ' levels. Example: detail, タイプ subtotal, detail: the subtotal is
                            ' written, the flag drops, and the next detail row goes back through
                            ' the path search.
                            DataBreakFlg = False
                        End If


                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        '小計の設定
                        OutPutSyoukeiSelect(Parts_Top_Col, spdLowerData, parts_Row, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, RoomInfoLine, spdLowerMode)

                        ' The increment follows OutPutSyoukeiSelect, so that call receives the
                        ' same output row OutRoomInfo just wrote, along with its returned
                        ' RoomInfoLine.
                        spdLowerData = spdLowerData + 1

                        '合計を見つけた場合
                    ElseIf spd_Lower_Sheet1.Cells(parts_Row, 7).Value = "合計" Then
                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        '小計の設定
                        OutPutSyoukeiSelect(Parts_Top_Col, spdLowerData, parts_Row, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, RoomInfoLine, spdLowerMode)

                        ' 合計 rows are written with their subtotal setting whatever the flag, and
                        ' the flag is left unchanged.
                        spdLowerData = spdLowerData + 1
                        '最終行を見つけた場合
                    ElseIf spd_Lower_Sheet1.Cells(parts_Row, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) Then
                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        ' Reached with the flag True for rows that are neither accepted subtotals
                        ' nor 合計, such as further detail rows. They are written only if the four
                        ' path columns still match, and a row that fails is skipped without
                        ' closing the block.
                        spdLowerData = spdLowerData + 1
                    End If
                    ' Every grid row is visited once; DesignSet then gets spdLowerData one past
                    ' the last written row, the last RoomInfoLine, and parts_Row equal to the
                    ' grid's row count.
                    parts_Row = parts_Row + 1
                End While
                '罫線設定
                DesignSet(category, bui, spdLowerData, Parts_Top_Col, RoomInfoLine, parts_Row, cnt)
            End With
        Catch ex As Exception

            ' The exception is not rethrown, so an error stops the walk at that row, skips
            ' DesignSet, and the caller carries on after the message.
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)

        End Try


    End Sub
#End Region


#Region "タイプ区分部分"
    ''' <summary>
    ''' Same walk as OutPutNaigaiData with a five-level path: columns 4 down to 0 are compared with
    ''' the node and four ancestors, so the node needs at least four ancestors. 内外 joins the
    ''' subtotal levels that are rejected or that close the block.
    ''' </summary>
    Private Sub OutPutTypeData()
        Dim SelectNode As TreeNode = tre_Tree.SelectedNode
        '明細追加用
        Dim cnt As Integer = 0
        Dim Parts_Col As Integer = 0
        Dim DataBreakFlg As Boolean = False
        Dim spdLowerMode As Integer = 0
        Dim parts_Row As Integer = 0

        '出力用エクセル設定格納用
        Dim Parts_Top_Col As Integer = 8
        Dim Parts_Max_Col As Integer = 100
        Dim Parts_Bottom_Col As Integer = spd_Lower_Sheet1.Rows.Count()
        Dim Parts_Top_Row As Integer = 8
        Dim spdLowerData As Integer = 0

        '建物数量を取得
        Dim bui As Integer = 0
        Dim category As Integer = 0
        Dim SheetNum As Integer = 0
        Dim RoomInfoLine As Integer = 0

        '小計開始行
        Dim StartTotalKouku As Integer = 30
        Dim StartTotalZone As Integer = 30
        Dim StartTotalTou As Integer = 30
        Dim StartTotalNaigai As Integer = 30
        Dim StartTotalType As Integer = 30
        Dim StartTotalStep As Integer = 30

        Dim RoomBui As Integer

        'VVVVタイプ区分VVVV
        Try
            'サイズを取得するために棟の数を調べる
            RoomBui = OutPutBui(bui, category)

            With XlsCreator1
                SheetNum = 0
                Parts_Top_Col = 0
                parts_Row = 0
                .SheetNo = SheetNum
                spdLowerData = 29

                '棟・タイプ数分、ループを回す
                While parts_Row < spd_Lower_Sheet1.Rows.Count()
                    spdLowerMode = 0

                    ' As in the Naigai walk, this search runs only outside a block and never for
                    ' 合計 rows.
                    If spd_Lower_Sheet1.Cells(parts_Row, 7).Value <> "合計" AndAlso Not DataBreakFlg = True Then
                        '1Loop 

                        '行が選択されているTreeViewの名称と一致しない場合

                        If spd_Lower_Sheet1.Cells(parts_Row, 4).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 3).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) Then

                            ' Column 4 holds the node's own text here, one column to the right of
                            ' the Naigai case, and all five columns are compared.
                            DataBreakFlg = False

                            'VVVV一致してる場合(行の追加)VVVV
                        ElseIf spd_Lower_Sheet1.Cells(parts_Row, 4).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) Then

                            ' Opens the block on the first row whose five path columns all match.
                            DataBreakFlg = True
                            'データ書き込み
                            RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                            spdLowerData = spdLowerData + 1
                        End If

                        '小計を見つけた場合
                    ElseIf DataBreakFlg AndAlso spd_Lower_Sheet1.Cells(parts_Row, 7).Value Like "*小計" AndAlso _
                    spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "工区" AndAlso spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "ゾーン" AndAlso _
                    spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "棟" AndAlso spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "内外" Then

                        '小計を見つけた後のデータが工区、またはゾーン、または棟の場合SubTotal


                        If (spd_Lower_Sheet1.Cells(parts_Row + 1, 7).Value Like "*小計") = False OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "工区" OrElse spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "ゾーン" OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "棟" OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "内外" Then
                            ' Example: a タイプ subtotal followed by another タイプ subtotal keeps the
                            ' flag, so both are written. One followed by a 内外 subtotal drops the
                            ' flag, and that 内外 row goes back through the path search.
                            DataBreakFlg = False
                        End If


                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        '小計の設定
                        OutPutSyoukeiSelect(Parts_Top_Col, spdLowerData, parts_Row, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, RoomInfoLine, spdLowerMode)

                        ' Advanced after the subtotal setting, matching the order used in the
                        ' Naigai walk.
                        spdLowerData = spdLowerData + 1

                        '合計を見つけた場合
                    ElseIf spd_Lower_Sheet1.Cells(parts_Row, 7).Value = "合計" Then
                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        '小計の設定
                        OutPutSyoukeiSelect(Parts_Top_Col, spdLowerData, parts_Row, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, RoomInfoLine, spdLowerMode)

                        ' The total row always closes out with OutPutSyoukeiSelect, independent of
                        ' the selected path.
                        spdLowerData = spdLowerData + 1
                        '最終行を見つけた場合
                    ElseIf spd_Lower_Sheet1.Cells(parts_Row, 4).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) Then
                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        ' The five-column test again, so detail rows inside the block that differ
                        ' from the selected path are skipped rather than written.
                        spdLowerData = spdLowerData + 1
                    End If
                    ' The loop ends after the grid's last row, whether or not a block is still
                    ' open.
                    parts_Row = parts_Row + 1
                End While
                '罫線設定
                DesignSet(category, bui, spdLowerData, Parts_Top_Col, RoomInfoLine, parts_Row, cnt)
            End With
        Catch ex As Exception

            ' Errors from a missing fourth ancestor land here as well, and DesignSet is skipped.
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)

        End Try


    End Sub
#End Region

#Region "ステップ区分部分"
    ''' <summary>
    ''' Deepest of the three walks: columns 5 down to 0 are compared with the node and five
    ''' ancestors, and タイプ joins the rejected and block-closing subtotal levels.
    ''' </summary>
    Private Sub OutPutStepData()
        Dim SelectNode As TreeNode = tre_Tree.SelectedNode
        '明細追加用
        Dim cnt As Integer = 0
        Dim Parts_Col As Integer = 0
        Dim DataBreakFlg As Boolean = False
        Dim spdLowerMode As Integer = 0
        Dim parts_Row As Integer = 0

        '出力用エクセル設定格納用
        Dim Parts_Top_Col As Integer = 8
        Dim Parts_Max_Col As Integer = 100
        Dim Parts_Bottom_Col As Integer = spd_Lower_Sheet1.Rows.Count()
        Dim Parts_Top_Row As Integer = 8
        Dim spdLowerData As Integer = 0

        '建物数量を取得
        Dim bui As Integer = 0
        Dim category As Integer = 0
        Dim SheetNum As Integer = 0
        Dim RoomInfoLine As Integer = 0

        '小計開始行
        Dim StartTotalKouku As Integer = 30
        Dim StartTotalZone As Integer = 30
        Dim StartTotalTou As Integer = 30
        Dim StartTotalNaigai As Integer = 30
        Dim StartTotalType As Integer = 30
        Dim StartTotalStep As Integer = 30

        Dim RoomBui As Integer

        'VVVVステップ区分VVVV
        Try
            'サイズを取得するために棟の数を調べる
            RoomBui = OutPutBui(bui, category)

            With XlsCreator1
                SheetNum = 0
                Parts_Top_Col = 0
                parts_Row = 0
                .SheetNo = SheetNum
                ' Starts at 29 as in the other two walks, so each report's detail area begins on
                ' the same sheet row.
                spdLowerData = 29

                '棟・タイプ数分、ループを回す
                While parts_Row < spd_Lower_Sheet1.Rows.Count()
                    spdLowerMode = 0

                    If spd_Lower_Sheet1.Cells(parts_Row, 7).Value <> "合計" AndAlso Not DataBreakFlg = True Then
                        '1Loop 

                        '行が選択されているTreeViewの名称と一致しない場合

                        If spd_Lower_Sheet1.Cells(parts_Row, 5).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 4).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 3).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) Or _
                        spd_Lower_Sheet1.Cells(parts_Row, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Parent.Text) Then

                            ' Column 5 holds the node's own text; because Or checks all six
                            ' columns, a row that differs only in column 5 stays outside.
                            DataBreakFlg = False

                            'VVVV一致してる場合(行の追加)VVVV
                        ElseIf spd_Lower_Sheet1.Cells(parts_Row, 5).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 4).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Parent.Text) Then

                            ' Opens the block; from here on rows are tested by the later branches
                            ' until a look-ahead drops the flag.
                            DataBreakFlg = True
                            'データ書き込み
                            RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                            spdLowerData = spdLowerData + 1
                        End If

                        '小計を見つけた場合
                    ElseIf DataBreakFlg AndAlso spd_Lower_Sheet1.Cells(parts_Row, 7).Value Like "*小計" AndAlso _
                    spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "工区" AndAlso spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "ゾーン" AndAlso _
                    spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "棟" AndAlso spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "内外" AndAlso _
                    spd_Lower_Sheet1.Cells(parts_Row, 8).Value <> "タイプ" Then

                        '小計を見つけた後のデータが工区、またはゾーン、または棟の場合SubTotal


                        If (spd_Lower_Sheet1.Cells(parts_Row + 1, 7).Value Like "*小計") = False OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "工区" OrElse spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "ゾーン" OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "棟" OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "内外" OrElse _
                        spd_Lower_Sheet1.Cells(parts_Row + 1, 8).Value = "タイプ" Then
                            ' With タイプ added, only subtotals outside 工区, ゾーン, 棟, 内外 and タイプ are
                            ' written here, and a following subtotal of any of those five levels
                            ' ends the block.
                            DataBreakFlg = False
                        End If


                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        '小計の設定
                        OutPutSyoukeiSelect(Parts_Top_Col, spdLowerData, parts_Row, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, RoomInfoLine, spdLowerMode)

                        ' One output row per accepted subtotal, written before the counter moves.
                        spdLowerData = spdLowerData + 1

                        '合計を見つけた場合
                    ElseIf spd_Lower_Sheet1.Cells(parts_Row, 7).Value = "合計" Then
                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        '小計の設定
                        OutPutSyoukeiSelect(Parts_Top_Col, spdLowerData, parts_Row, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, RoomInfoLine, spdLowerMode)

                        ' 合計 rows still land directly after whatever was written last, with no
                        ' blank row between.
                        spdLowerData = spdLowerData + 1
                        '最終行を見つけた場合
                    ElseIf spd_Lower_Sheet1.Cells(parts_Row, 5).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 4).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(parts_Row, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) AndAlso spd_Lower_Sheet1.Cells(parts_Row, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Parent.Text) Then
                        'データ書き込み
                        RoomInfoLine = OutRoomInfo(spdLowerData, parts_Row, spdLowerMode)
                        ' Detail rows inside the block must match all six path columns to be
                        ' written.
                        spdLowerData = spdLowerData + 1
                    End If
                    ' Each grid row is visited once, so the output order follows the grid order.
                    parts_Row = parts_Row + 1
                End While
                '罫線設定
                DesignSet(category, bui, spdLowerData, Parts_Top_Col, RoomInfoLine, parts_Row, cnt)
            End With
        Catch ex As Exception

            ' Any failure, including a node with fewer than five ancestors, ends here without
            ' calling DesignSet.
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)

        End Try


    End Sub
#End Region

End Class
