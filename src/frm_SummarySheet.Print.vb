' Writes a summary workbook from the form's grids and hides grid columns that do not belong to the
' chosen building category. btnPrint_Click asks for a save path, opens the 集計表.xls template
' through XlsCreator1, sets the page layout and calls OutPutData, which picks one output routine
' from the level of the node selected in tre_Tree. The 工区, ゾーン and 棟 routines walk
' spd_Lower_Sheet1 row by row and write matching rows from worksheet row 29 down through
' OutRoomInfo and OutPutSyoukeiSelect, then DesignSet formats them. All output calls need the book
' opened by OpenBook, and CloseBook saves it afterwards.
Imports ExcelCreator

Partial Public Class frm_SummarySheet

    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :集計表
    '作成　 :2012/05/21
    '　　　 :2022/07/27 統合Ver1.00作成
    '********************************************************************************


    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :建築項目を選択　（ComboBoxの選択結果を比較し、一致しないコラムを非表示にする）
    '作成　 :2012/05/21
    '　　　 :2022/07/27 統合Ver1.00作成
    '********************************************************************************
    Private Sub SelectKutaiSiage()
        ' The counter starts at 0 once, and only one Case runs, so each branch scans columns 0 to
        ' SumCol - 1 exactly once.
        Dim i As Integer = 0
        Try
            With spd_Upper_Sheet1
                ' The selected item is compared as text; an item matching none of the three cases
                ' hides nothing and leaves KutaiSiage as it was.
                Select Case cmb_Skbn.SelectedItem
                    Case "躯体"
                        cmb_KuKbn.Visible = True
                        cmb_SiKbn.Visible = False
                        KutaiSiage = "躯体"
                        ' Row 0 of the upper sheet holds the 躯体 flags; any column whose cell is
                        ' not "1" is hidden in all three grids. This routine only hides columns
                        ' and never makes one visible again.
                        While i < SumCol
                            If .Cells(0, i).Value <> "1" Then
                                .Columns(i).Visible = False
                                spd_Middle_Sheet1.Columns(i).Visible = False
                                ' The lower sheet is shifted 9 columns to the right of the other
                                ' two, so upper column 0 matches lower column 9 and column 5
                                ' matches 14.
                                spd_Lower_Sheet1.Columns(i + 9).Visible = False
                            End If
                            i += 1
                        End While
                    Case "仕上"
                        KutaiSiage = "仕上"
                        cmb_SiKbn.Visible = True
                        cmb_KuKbn.Visible = False
                        While i < SumCol
                            ' Row 1 of the upper sheet holds the 仕上 flags, checked the same way as
                            ' row 0 above.
                            If .Cells(1, i).Value <> "1" Then
                                .Columns(i).Visible = False
                                spd_Middle_Sheet1.Columns(i).Visible = False
                                spd_Lower_Sheet1.Columns(i + 9).Visible = False
                            End If
                            i += 1
                        End While
                    ' This branch leaves both combo boxes as they are and only sets KutaiSiage and
                    ' hides columns.
                    Case "その他"
                        KutaiSiage = "その他"
                        While i < SumCol
                            ' Row 2 of the upper sheet holds the その他 flags.
                            If .Cells(2, i).Value <> "1" Then
                                .Columns(i).Visible = False
                                spd_Middle_Sheet1.Columns(i).Visible = False
                                spd_Lower_Sheet1.Columns(i + 9).Visible = False
                            End If
                            i += 1
                        End While
                End Select
            End With
        Catch ex As Exception
            ' On an error, columns already hidden before it stay hidden, and the rest of the scan
            ' is skipped.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :印刷処理
    '********************************************************************************
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The variable first holds the default name offered in the dialog, and the same variable
        ' is then used as the path for OpenBook and Process.Start.
        Dim tFileName As String
        Dim Ret As DialogResult
        Dim tLpp As Integer = 1

        Dim tRowCnt As Integer
        Dim Ret2 As DialogResult

        tRowCnt = 0

        Try
            With XlsCreator1

                'ファイル名
                tFileName = "集計表_" & DateTime.Now.ToString("yyyyMMdd") & ".xls"

                '出力先を選択させる
                Ret = CFile.gco_SaveFileDlg("", CDef.gcenm_FileType.ExcelBook, tFileName, False, Nothing, Nothing, False)

                ' Any answer other than OK leaves before OpenBook, so no file is created or
                ' overwritten.
                If Ret <> DialogResult.OK Then
                    Exit Sub    'キャンセル時には何もしない
                End If

                '書式の取り込み
                .OpenBook(tFileName, CDef.GetAppPath & "\集計表.xls")

                'セッティング
                .Size(xlOrientation.xlLandscape, 100, Printing.PaperKind.A3)
                ' Margins are set after Size so that they apply to the A3 landscape page.
                .Margin(5, 5, 10, 5, 10, 10)   'マージンの設定

                '各部設定
                .SheetName = "集計表"
                ' In Excel header codes &20 sets a 20-point font for the centre title, and &D, &P
                ' and &N print the date, page number and page count on the right.
                .Header("", "&20集計表", "&D    &P/&Nページ")   'ヘッダー設定
                .ModeGrid = False

                'セル設定
                .Cell("Q1").Attr.FontName = " ＭＳ ゴシック"
                .Cell("Q1").Attr.FontPoint = 11
                .Cell("Q1").Attr.FontColor = xlColor.xcBlack
                '高さ設定
                .Cell("Q1").RowHeight = 24

                '幅設定
                .Cell("Q1").ColWidth = 24

                '階・室名-始点
                .Cell("A3").Attr.FontPoint = 11
                ' Only this label is written before the data; the output routines start their rows
                ' at worksheet row 29.
                .Cell("A3").Str = "階層"

                'データ出力
                OutPutData()

                'ファイル保存
                .CloseBook(True)



            End With

            'Excelがインストールされていない場合

            If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse System.Type.GetTypeFromProgID("Excel.Application") Is Nothing Then
                ' Reached off Windows or when GetTypeFromProgID finds no registered Excel class. The file is then
                ' only reported, and opening it is not offered.
                MessageBox.Show("集計表.xls を作成しました。", "完了メッセージ")
                ' Leaves before the Yes/No prompt, because there is nothing to open the file with.
                Exit Sub
            End If

            ' The book is already saved at this point. The output routines that OutPutData calls
            ' catch their own errors, so a failure inside them still leads to the save and to
            ' this message.
            Ret2 = MessageBox.Show("集計表.xls を作成しました。" & vbLf & vbCr & "作成した Excel ファイルを開きますか？", "完了メッセージ", _
            MessageBoxButtons.YesNo) '2008/03/05 統合Ver改修
            ' Only an explicit Yes opens the file; No just ends the click handler.
            If Ret2 = DialogResult.Yes Then
                'Excelを実行
                ' Start opens the file through its shell file association rather than by launching
                ' Excel directly.
                System.Diagnostics.Process.Start(tFileName)
            End If


        Catch ex As Exception
            ' Errors from OpenBook, the page settings or OutPutData land here; CloseBook is then
            ' not reached, so the book is not saved.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :データを出力
    '作成　 :2012/05/21
    '　　　 :2022/07/27 統合Ver1.00作成
    '********************************************************************************
    Private Sub OutPutData()
        Dim tSelectNode As TreeNode = tre_Tree.SelectedNode
        Dim tCnt As Integer = 0
        Dim tRowCount As Integer = 0
        Dim tHyoujiKai As String = ""
        Dim tHyoujiUnit As String = ""
        Dim tRoomRow As Boolean = False

        Try
            tSelectNode = tre_Tree.SelectedNode
            With spd_Lower_Sheet1
                tCnt = 0
                ' A node deeper than 階 writes nothing. With no node selected, reading Level throws,
                ' and the error goes back to btnPrint_Click, which shows it and saves nothing.
                Select Case tSelectNode.Level
                    ' Each tree level maps to one routine: 全て uses the *All helpers, while 工区, ゾーン
                    ' and 棟 go through OutPutBui, OutRoomInfo, OutPutSyoukeiSelect and DesignSet.
                    Case enumTreeLevel.全て
                        OutPutAllData()
                    Case enumTreeLevel.工区

                        OutPutKoukuData()


                    Case enumTreeLevel.ゾーン
                        OutPutZoneData()
                    Case enumTreeLevel.棟
                        OutPutTouData()
                    Case enumTreeLevel.内外
                        OutPutNaigaiData()
                    Case enumTreeLevel.タイプ
                        OutPutTypeData()
                    Case enumTreeLevel.階
                        OutPutStepData()
                End Select

            End With

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :全体の集計表を出力
    '作成　 :2012/05/21
    '　　　 :2022/07/27 統合Ver1.00作成
    '********************************************************************************
    Private Sub OutPutAllData()
        ' This routine starts the subtotal position at 1, while the other routines start their row
        ' index at 0.
        Dim tSyoukei As Integer = 1 '小計位置集計

        Dim tBuiCol As Integer = 0 '建築項目列位置
        Dim tRooCol As Integer = 0 '室名称位置

        Try

            '建築項目出力
            OutPutBuiAll(tBuiCol) 'Col位置

            '単位数
            Call OutPutUnitSum()

            'スプレッドから出力
            Call OutPutRoomInfoAll(tSyoukei, tRooCol)

            '書式設定
            Call DesignSetAll(tSyoukei, tBuiCol, tRooCol)

        Catch ex As Exception
            ' The error is shown and not rethrown, so btnPrint_Click still saves the book.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :工区の集計表を出力
    '作成　 :2012/05/21
    '　　　 :2022/07/27 統合Ver1.00作成
    '********************************************************************************
    Private Sub OutPutKoukuData()
        Dim tSelectNode As TreeNode = tre_Tree.SelectedNode
        Dim tCnt As Integer = 0      'ループカウント

        Dim tRowCount As Integer = 0
        Dim tRoomRow As Boolean = False
        Dim tColMax As Integer = 0 '最大列数
        Dim tRowCnt As Integer = 0
        Dim tSyoukei As Integer = 0 '小計位置集計
        Dim tFromRow As Integer = 8 '行数開始位置_10/07/05
        Dim tToRow As Integer = 100
        Dim tMaxRow As Integer = spd_Lower_Sheet1.Rows.Count '最大行数
        Dim tHeadRow As Integer = 8
        Dim tLpp As Integer = 0
        Dim tBuiCol As Integer '建築項目列位置
        Dim tRooCol As Integer = 0 '室名称位置
        Dim tWriteRow As Integer = 0 '行数
        Dim tGetUnit_Count As Integer = 0 '単位数
        Dim tRoomName As String = "" '室名称
        Dim StartTotalKouku As Integer = 30 '小計開始行
        Dim StartTotalZone As Integer = 30 '小計開始行
        Dim StartTotalStep As Integer = 30 '小計開始行
        Dim StartTotalTou As Integer = 30 '小計開始行
        Dim StartTotalNaigai As Integer = 30 '小計開始行
        Dim StartTotalType As Integer = 30 '小計開始行

        Try
            'ファイル情報設定
            tBuiCol = OutPutBui(tRooCol, tColMax) 'Col位置

            '出力開始
            With XlsCreator1
                ' The sheet index 0 set from tLpp is set again at the top of every loop pass, so
                ' all rows go to the first worksheet, as in the other outputs.
                tLpp = 0 'シート番号

                'ヘッダーの開始行

                tFromRow = 0
                ' tFromRow drops from 8 to 0 before DesignSet, and tSyoukei is the lower-sheet row
                ' index for the loop.
                tSyoukei = 0


                '書き込み先シート位置
                .SheetNo = tLpp


                '書込み行の設定
                tWriteRow = 29

                '全件処理
                While tSyoukei < spd_Lower_Sheet1.Rows.Count

                    'シート位置
                    .SheetNo = tLpp


                    ' The row count is reset each pass so that OutRoomInfo and OutPutSyoukeiSelect
                    ' see only the current row.
                    tRowCnt = 0


                    '概要欄以外で、棟でないなら
                    If spd_Lower_Sheet1.Cells(tSyoukei, 7).Value <> "合計" AndAlso tRoomRow = False AndAlso _
                       spd_Lower_Sheet1.Cells(tSyoukei, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then
                        ' A row that is not 合計, not inside a written block, and whose column 0
                        ' differs from the selected 工区 name produces no output.
                        tRoomRow = False
                        '棟で、その下に階がないなら、合計を出力
                    ElseIf spd_Lower_Sheet1.Cells(tSyoukei, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) Or spd_Lower_Sheet1.Cells(tSyoukei, 7).Value = "合計" Then

                        '工区行に移行する場合
                        tRoomRow = True
                        '室名称出力
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)

                        'ExcelCreator出力
                        OutPutSyoukeiSelect(tFromRow, tWriteRow, tSyoukei, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, tGetUnit_Count, tRowCnt)

                        '書込み行を移行
                        tWriteRow += 1
                        '工区行を出力中
                    ElseIf tRoomRow = True AndAlso spd_Lower_Sheet1.Cells(tSyoukei, 7).Value Like "*小計" Then

                        ' The block ends when the next row's column 7 does not end in 小計. With
                        ' rows "A小計", "B小計" and then a data row, both subtotals are written and
                        ' the flag drops after the second.
                        If spd_Lower_Sheet1.Cells(tSyoukei + 1, 7).Value Like "*小計" = False Then
                            tRoomRow = False
                        End If

                        'データ開始位置にセット
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)
                        ' Room information and the subtotal figures go to the same worksheet row,
                        ' and only then does the write row advance, so output rows stay contiguous
                        ' from row 29.
                        OutPutSyoukeiSelect(tFromRow, tWriteRow, tSyoukei, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, tGetUnit_Count, tRowCnt)

                        '書込み行を移行
                        tWriteRow += 1

                    End If

                    ' Every lower-sheet row is visited once; rows that match no branch use up no
                    ' output row.
                    tSyoukei += 1

                End While


                ' DesignSet receives the write row one past the last written row, tSyoukei equal
                ' to the lower sheet's row count, and tCnt still 0.
                Call DesignSet(tColMax, tRooCol, tWriteRow, tFromRow, tGetUnit_Count, tSyoukei, tCnt)

            End With

        Catch ex As Exception
            ' Shown and not rethrown, so the book is still saved with whatever rows were written.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :ゾーンの集計表を出力
    '作成　 :2012/05/21
    '　　　 :2022/07/27 統合Ver1.00作成
    '********************************************************************************
    Private Sub OutPutZoneData()
        Dim tSelectNode As TreeNode = tre_Tree.SelectedNode
        Dim tCnt As Integer = 0      'ループカウント

        Dim tRowCount As Integer = 0
        Dim tRoomRow As Boolean = False
        Dim tColMax As Integer = 0 '最大列数
        Dim tRowCnt As Integer = 0
        Dim tSyoukei As Integer = 0 '小計位置集計
        Dim tFromRow As Integer = 8 '行数開始位置_10/07/05
        Dim tToRow As Integer = 100
        Dim tMaxRow As Integer = spd_Lower_Sheet1.Rows.Count '最大行数
        Dim tHeadRow As Integer = 8
        Dim tLpp As Integer = 0
        Dim tBuiCol As Integer '建築項目列位置
        Dim tRooCol As Integer = 0 '室名称位置
        Dim tWriteRow As Integer = 0 '行数
        Dim tGetUnit_Count As Integer = 0 '単位数
        Dim StartTotalKouku As Integer = 30 '小計開始行
        Dim StartTotalZone As Integer = 30 '小計開始行
        Dim StartTotalStep As Integer = 30 '小計開始行
        Dim StartTotalTou As Integer = 30 '小計開始行
        Dim StartTotalNaigai As Integer = 30 '小計開始行
        Dim StartTotalType As Integer = 30 '小計開始行

        Try


            'ファイル情報設定
            tBuiCol = OutPutBui(tRooCol, tColMax) 'Col位置

            '出力開始
            With XlsCreator1
                tLpp = 0 'シート番号

                'ヘッダーの開始行

                tFromRow = 0
                tSyoukei = 0


                '書き込み先シート位置
                .SheetNo = tLpp


                '書込み行の設定
                tWriteRow = 29

                '全件処理
                While tSyoukei < spd_Lower_Sheet1.Rows.Count

                    ' The row count is reset so that the values passed on describe only this row.
                    tRowCnt = 0


                    '概要欄以外なら
                    If spd_Lower_Sheet1.Cells(tSyoukei, 7).Value <> "合計" AndAlso tRoomRow = False Then

                        'ゾーンでなく かつ 工区の次の行でもないなら
                        If spd_Lower_Sheet1.Cells(tSyoukei, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Or _
                           spd_Lower_Sheet1.Cells(tSyoukei, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then

                            ' A row is skipped unless column 1 equals the selected ゾーン and column
                            ' 0 equals its parent 工区, both taken through CText.gco_Ckara.
                            tRoomRow = False

                        ElseIf spd_Lower_Sheet1.Cells(tSyoukei, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso _
                               spd_Lower_Sheet1.Cells(tSyoukei, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then
                            'ゾーンなら
                            tRoomRow = True

                            '室名称出力
                            tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)

                            ' The ゾーン row itself gets only room information; OutPutSyoukeiSelect
                            ' is not called for it.
                            tWriteRow += 1

                        End If
                        'ゾーンの小計を出力
                    ElseIf tRoomRow = True AndAlso spd_Lower_Sheet1.Cells(tSyoukei, 7).Value Like "*小計" AndAlso spd_Lower_Sheet1.Cells(tSyoukei, 8).Value <> "工区" Then
                        ' The block ends before a row that is not a 小計 or that is the 工区 subtotal
                        ' (column 8 "工区"), so only the zone's own subtotals are written.
                        If spd_Lower_Sheet1.Cells(tSyoukei + 1, 7).Value Like "*小計" = False OrElse spd_Lower_Sheet1.Cells(tSyoukei + 1, 8).Value = "工区" Then
                            tRoomRow = False
                        End If

                        'データ開始位置にセット
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)
                        'データコピー
                        OutPutSyoukeiSelect(tFromRow, tWriteRow, tSyoukei, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, tGetUnit_Count, tRowCnt)

                        '書込み行を移行
                        tWriteRow += 1

                    ElseIf spd_Lower_Sheet1.Cells(tSyoukei, 7).Value = "合計" Then
                        ' 合計 rows fail the first two tests whatever the flag is, so each one
                        ' reaches this branch and is written.
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)
                        'データコピー
                        OutPutSyoukeiSelect(tFromRow, tWriteRow, tSyoukei, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, tGetUnit_Count, tRowCnt)

                        '書込み行を移行
                        tWriteRow += 1
                    ElseIf spd_Lower_Sheet1.Cells(tSyoukei, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso _
                           spd_Lower_Sheet1.Cells(tSyoukei, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then

                        '小計以外なら、工区の行を出力
                        '室名称出力
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)
                        '書込み行を移行
                        tWriteRow += 1

                    End If

                    ' A further row of the selected zone that arrives while the flag is still set
                    ' falls to the last branch and gets room information only.
                    tSyoukei += 1


                End While

                ' Same hand-off as in the 工区 output: write row one past the last one written, and
                ' the full row count.
                Call DesignSet(tColMax, tRooCol, tWriteRow, tFromRow, tGetUnit_Count, tSyoukei, tCnt)
            End With

        Catch ex As Exception
            ' The error is not rethrown, so the book is still saved.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    '********************************************************************************
    'Form   :frm_SummarySheet
    '機能　 :棟の集計表を出力
    '作成　 :2012/05/21
    '　　　 :2022/07/27 統合Ver1.00作成
    '********************************************************************************
    Private Sub OutPutTouData()
        Dim tSelectNode As TreeNode = tre_Tree.SelectedNode
        Dim tCnt As Integer = 0      'ループカウント

        Dim tRowCount As Integer = 0
        Dim tRoomRow As Boolean = False
        Dim tColMax As Integer = 0 '最大列数
        Dim tRowCnt As Integer = 0
        Dim tSyoukei As Integer = 0 '小計位置集計
        Dim tFromRow As Integer = 8 '行数開始位置_10/07/05
        Dim tToRow As Integer = 100
        Dim tMaxRow As Integer = spd_Lower_Sheet1.Rows.Count '最大行数
        Dim tHeadRow As Integer = 8
        Dim tLpp As Integer = 0
        Dim tBuiCol As Integer '建築項目列位置
        Dim tRooCol As Integer = 0 '室名称位置
        Dim tWriteRow As Integer = 0 '行数
        Dim tGetUnit_Count As Integer = 0 '単位数
        Dim StartTotalKouku As Integer = 30 '小計開始行
        Dim StartTotalZone As Integer = 30 '小計開始行
        Dim StartTotalStep As Integer = 30 '小計開始行
        Dim StartTotalTou As Integer = 30 '小計開始行
        Dim StartTotalNaigai As Integer = 30 '小計開始行
        Dim StartTotalType As Integer = 30 '小計開始行

        Try

            'ファイル情報設定
            tBuiCol = OutPutBui(tRooCol, tColMax) 'Col位置

            '出力開始
            With XlsCreator1
                tLpp = 0 'シート番号

                'ヘッダーの開始行

                tFromRow = 0
                tSyoukei = 0


                '書き込み先シート位置
                .SheetNo = tLpp


                '書込み行の設定
                tWriteRow = 29

                '全件処理
                While tSyoukei < spd_Lower_Sheet1.Rows.Count

                    ' The row count is cleared for each lower-sheet row before any output call.
                    tRowCnt = 0
                    '概要欄以外なら
                    If spd_Lower_Sheet1.Cells(tSyoukei, 7).Value <> "合計" AndAlso tRoomRow = False Then

                        '棟でないなら
                        If spd_Lower_Sheet1.Cells(tSyoukei, 2).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Text) Or _
                            spd_Lower_Sheet1.Cells(tSyoukei, 1).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Or _
                            spd_Lower_Sheet1.Cells(tSyoukei, 0).Value <> CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Then
                            ' All three columns must match: column 2 the selected 棟, column 1 its
                            ' parent ゾーン and column 0 the grandparent 工区. For 棟 "B" under "Z1"
                            ' under "K1", only rows holding K1, Z1 and B start the block.
                            tRoomRow = False

                        ElseIf spd_Lower_Sheet1.Cells(tSyoukei, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso _
                            spd_Lower_Sheet1.Cells(tSyoukei, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                            spd_Lower_Sheet1.Cells(tSyoukei, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Then
                            '棟なら
                            tRoomRow = True

                            '室名称出力
                            tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)

                            ' As with zones, the 棟 row itself gets room information but no
                            ' subtotal copy.
                            tWriteRow += 1

                        End If
                        '棟の小計を出力
                    ElseIf tRoomRow = True AndAlso spd_Lower_Sheet1.Cells(tSyoukei, 7).Value Like "*小計" AndAlso spd_Lower_Sheet1.Cells(tSyoukei, 8).Value <> "工区" _
                        AndAlso spd_Lower_Sheet1.Cells(tSyoukei, 8).Value <> "ゾーン" Then
                        ' The block ends before a non-小計 row or before a 工区 or ゾーン subtotal, so
                        ' only subtotals below the 棟 level are written.
                        If spd_Lower_Sheet1.Cells(tSyoukei + 1, 7).Value Like "*小計" = False OrElse _
                            spd_Lower_Sheet1.Cells(tSyoukei + 1, 8).Value = "工区" OrElse _
                            spd_Lower_Sheet1.Cells(tSyoukei + 1, 8).Value = "ゾーン" Then
                            tRoomRow = False
                        End If

                        'データ開始位置にセット
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)
                        'データコピー
                        OutPutSyoukeiSelect(tFromRow, tWriteRow, tSyoukei, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, tGetUnit_Count, tRowCnt)

                        '書込み行を移行
                        tWriteRow += 1

                    ElseIf spd_Lower_Sheet1.Cells(tSyoukei, 7).Value = "合計" Then

                        ' Every 合計 row is written, whatever the flag, using the same two calls as
                        ' the subtotals.
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)
                        'データコピー
                        OutPutSyoukeiSelect(tFromRow, tWriteRow, tSyoukei, StartTotalKouku, StartTotalZone, StartTotalTou, StartTotalNaigai, StartTotalType, StartTotalStep, tGetUnit_Count, tRowCnt)

                        '書込み行を移行
                        tWriteRow += 1

                    ElseIf spd_Lower_Sheet1.Cells(tSyoukei, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(tSyoukei, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) AndAlso _
                        spd_Lower_Sheet1.Cells(tSyoukei, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Then
                        '小計以外なら、工区の行を出力
                        '室名称出力
                        tGetUnit_Count = OutRoomInfo(tWriteRow, tSyoukei, tRowCnt)
                        '書込み行を移行
                        tWriteRow += 1
                    End If

                    ' The index moves on in every branch, so the loop ends after the last
                    ' lower-sheet row.
                    tSyoukei += 1
                End While



                ' DesignSet formats the rows from 29 up to the final write row.
                Call DesignSet(tColMax, tRooCol, tWriteRow, tFromRow, tGetUnit_Count, tSyoukei, tCnt)
            End With

        Catch ex As Exception
            ' The error is shown here, and btnPrint_Click still goes on to save and report the
            ' file.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


End Class
