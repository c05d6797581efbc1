' Builds the tre_Tree hierarchy one level at a time from the [建築積算メッセージファイル] table, and uses the
' spd_Lower_Sheet1 grid to fill in missing levels. fco_SetTreeView either resets the tree to a
' single 全て root or fills the selected node with the distinct values of the next level (工区, ゾーン,
' 棟, 内外, タイプ, 階). Those values are filtered by the 躯体仕上コード chosen in cmb_Skbn and by the text of
' each ancestor. Each new child above the 階 level gets an empty placeholder child so it can be
' expanded, and the next expansion replaces that placeholder. When the query yields no blank
' value, TreeNone scans the grid for rows blank at that level to decide whether to add a "なし"
' node, while SyokeiRowNoDisp hides grid rows whose column 8 names a level coarser than a given
' one.
Option Explicit On 

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.OleDb
Imports System.Text
Imports ExcelCreator


Imports System
Imports System.Runtime.InteropServices

Partial Public Class frm_SummarySheet

    '関数
    Public Function fco_SetTreeView(ByVal pint_Mode As Integer) As Boolean
        ' Returns True once the tree has been reset or the selected node's children have been
        ' rebuilt, and False when the selected node is at level 6 or any step throws. Mode 1 needs
        ' a selected node, because its Level is read before any query runs and a missing node ends
        ' in the Catch.
        Dim GcsString As String = "" '文字列
        Dim flgNone As Boolean = False
        Dim odcm_DataCommnad As OleDbCommand '----COMMAND操作用
        Dim odr_DataReader As OleDbDataReader                   '-----読込用
        ' tnode_AddTreeNode is the empty placeholder template: the root gets it directly, and
        ' every other new child gets its own Clone, because a TreeNode can belong to only one
        ' collection.
        Dim tnode_AddTreeNode As TreeNode
        Dim tnode_SelectTreeNode As TreeNode

        ' The click handler is detached for the whole rebuild and reattached in Finally, so every
        ' exit, including GoTo lblExit and exceptions, attaches it again exactly once.
        RemoveHandler tre_Tree.NodeMouseClick, AddressOf tre_Tree_NodeMouseClick

        ' The selected node is captured here for the level switch and read again after the query;
        ' both reads give the same node, since nothing in between changes the selection.
        tnode_SelectTreeNode = tre_Tree.SelectedNode
        tnode_AddTreeNode = New TreeNode
        odr_DataReader = Nothing

        Dim strNaigaiCode As String = ""
        Dim GStrSQL As New StringBuilder

        Dim Gcsw_Skbn As String = ""

        Try
            ' Maps the combo choice to the code stored in the table: 躯体 gives "1", 仕上 "2" and その他
            ' "9". Any other selection leaves "", so the queries then match only rows whose code
            ' is the empty string.
            Select Case cmb_Skbn.SelectedItem
                Case "躯体"
                    Gcsw_Skbn = "1"
                Case "仕上"
                    Gcsw_Skbn = "2"

                Case "その他"
                    Gcsw_Skbn = "9"

            End Select


            ' Mode 1 expands the selected node in place; any other mode discards the whole tree
            ' and starts over from a single root.
            If pint_Mode = 1 Then

                With GStrSQL

                    .Length = 0
                    ' The selected node's depth picks the column to list next. A node at level n
                    ' was built from the level n query, so the texts of its ancestors supply the
                    ' filters, each passed through CText.gco_Ckara with single quotes doubled so a
                    ' name such as O'X stays inside its SQL literal.
                    Select Case tnode_SelectTreeNode.Level
                        Case 0  '工区ノードなら
                            .Append("SELECT DISTINCT ")
                            .Append(" 工区表示順コード ")
                            .Append(" ,工区区分 ")
                            .Append(" FROM ")
                            .Append("[建築積算メッセージファイル]")

                            ' Blank 工区 values are excluded here, so a 工区なし child under the root
                            ' can only come from the TreeNone(0) check after the loop.
                            .Append(" WHERE 工区区分 IS NOT NULL AND 工区区分 <> ''")
                            .Append(" AND 躯体仕上コード =  '" & Gcsw_Skbn & "'")

                            .Append(" ORDER BY 工区表示順コード ")

                        Case 1
                            .Append("SELECT DISTINCT ")
                            .Append(" ゾーン表示順コード ")
                            .Append(",ゾーン区分 ")
                            .Append(" FROM ")
                            .Append("[建築積算メッセージファイル]")

                            ' At level 1 the selected node is a 工区 node, so its own text filters
                            ' 工区区分.
                            .Append(" WHERE 工区区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Text), "'", "''") & "'")
                            .Append(" AND 躯体仕上コード =  '" & Gcsw_Skbn & "'")

                            .Append(" ORDER BY ゾーン表示順コード ")

                        Case 2
                            .Append("SELECT DISTINCT ")
                            .Append(" 棟表示順コード ")
                            .Append(" ,棟区分 ")
                            .Append(vbTab & "FROM ")
                            .Append("[建築積算メッセージファイル]")
                            .Append(" WHERE ")
                            ' At level 2 the parent is the 工区 node and the selected node is the
                            ' ゾーン node.
                            .Append(" 工区区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text), "'", "''") & "' ")
                            .Append(" AND ")
                            .Append("ゾーン区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Text), "'", "''") & "' ")

                            .Append(" AND 躯体仕上コード =  '" & Gcsw_Skbn & "'")

                            .Append(" ORDER BY 棟表示順コード ")

                        Case 3
                            ' Only the code is read at this level. The loop below turns 1 and 2
                            ' into the 外部 and 内部 labels and other codes into その他, and the level 4
                            ' and 5 branches turn the label back into a code.
                            .Append("SELECT DISTINCT ")
                            .Append(" 内部外部区分コード ")
                            .Append(vbTab & "FROM ")
                            .Append("[建築積算メッセージファイル]")
                            .Append(" WHERE 工区区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text), "'", "''") & "' ")
                            .Append(" AND ゾーン区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text), "'", "''") & "' ")
                            .Append(" AND 棟区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Text), "'", "''") & "' ")

                            .Append(" AND 躯体仕上コード =  '" & Gcsw_Skbn & "'")

                        Case 4

                            ' The node shows a label, but the table stores a code: 外部 gives "1",
                            ' 内部 gives "2", "内外なし" gives the empty (NULL) code, and anything else,
                            ' including "その他", gives "9". This must mirror the code-to-label mapping
                            ' used when the 内外 nodes are built.
                            If tre_Tree.SelectedNode.Text = "外部" Then
                                strNaigaiCode = "1"
                            ElseIf tre_Tree.SelectedNode.Text = "内部" Then
                                strNaigaiCode = "2"
                            ElseIf tre_Tree.SelectedNode.Text = "内外なし" Then
                                strNaigaiCode = ""
                            Else
                                strNaigaiCode = "9"
                            End If

                            .Append("SELECT DISTINCT ")
                            .Append(" タイプ表示順コード ")
                            .Append(" ,タイプ区分 ")
                            .Append(vbTab & "FROM ")
                            .Append("[建築積算メッセージファイル]")
                            .Append(" WHERE 工区区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text), "'", "''") & "' ")
                            .Append(" AND ゾーン区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text), "'", "''") & "' ")
                            .Append(" AND 棟区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text), "'", "''") & "' ")
                            ' The iif turns a NULL code into '', so for 内外なし both NULL and empty
                            ' codes match the "" passed in.
                            .Append(" AND iif(内部外部区分コード IS NULL, '', 内部外部区分コード) = '" & strNaigaiCode & "' ")


                            .Append(" AND 躯体仕上コード =  '" & Gcsw_Skbn & "'")
                            .Append(" ORDER BY タイプ表示順コード ")

                        Case 5

                            ' Here the selected node is a タイプ node, so the 内外 label comes from its
                            ' parent, using the same label-to-code mapping as the level 4 branch.
                            If tre_Tree.SelectedNode.Parent.Text = "外部" Then
                                strNaigaiCode = "1"
                            ElseIf tre_Tree.SelectedNode.Parent.Text = "内部" Then
                                strNaigaiCode = "2"
                            ElseIf tre_Tree.SelectedNode.Parent.Text = "内外なし" Then
                                strNaigaiCode = ""
                            Else
                                strNaigaiCode = "9"
                            End If

                            .Append("SELECT DISTINCT ")
                            .Append(" 階表示順コード ")
                            .Append(" ,階区分 ")
                            .Append(vbTab & "FROM ")
                            .Append("[建築積算メッセージファイル]")

                            ' Four levels up from a タイプ node is the 工区 node; each step up the
                            ' chain names one coarser level.
                            .Append(" WHERE 工区区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text), "'", "''") & "' ")
                            .Append(" AND ゾーン区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text), "'", "''") & "' ")
                            .Append(" AND 棟区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text), "'", "''") & "' ")
                            .Append(" AND iif(内部外部区分コード IS NULL, '', 内部外部区分コード) = '" & strNaigaiCode & "' ")

                            .Append(" AND タイプ区分 = '" & Replace(CText.gco_Ckara(tre_Tree.SelectedNode.Text), "'", "''") & "' ")

                            .Append(" AND 躯体仕上コード =  '" & Gcsw_Skbn & "'")
                            .Append(" ORDER BY  階表示順コード ")

                        ' 階 nodes have no further level, so selecting one returns False without a
                        ' query. Finally still reattaches the handler, and since the reader is
                        ' still Nothing, nothing is closed.
                        Case 6
                            GoTo lblExit
                    End Select

                End With

                ' ExecuteReader needs the connection returned by frm_SekisanTool.GetConection to
                ' be open already; this method opens nothing and closes only the reader.
                m_DataConnection = frm_SekisanTool.GetConection
                odcm_DataCommnad = New OleDbCommand(GStrSQL.ToString, m_DataConnection)

                '----読込
                odr_DataReader = odcm_DataCommnad.ExecuteReader

                tnode_SelectTreeNode = tre_Tree.SelectedNode

                If odr_DataReader.HasRows = True Then '----データがある場合　　　'----データがなくても下に行く　子データがない場合は、追加で一個追加する-----------------------------

                End If
                ' Clearing removes the placeholder, and any children from an earlier expansion,
                ' before rows are added, so expanding the same node again does not duplicate its
                ' children.
                tnode_SelectTreeNode.Nodes.Clear() '追加する前にノードのクリア

                While odr_DataReader.Read() = True '------Nodeを追加。

                    ' Each row becomes one child named by that level's 区分 value. A blank value
                    ' becomes the matching "なし" child and sets flgNone, so the step after the loop
                    ' adds no second one.
                    Select Case tnode_SelectTreeNode.Level
                        Case 0  '工区ノードなら
                            GcsString = CText.gco_Ckara(odr_DataReader("工区区分"))
                            If GcsString <> "" Then
                                tnode_SelectTreeNode.Nodes.Add(GcsString)
                            Else
                                tnode_SelectTreeNode.Nodes.Add("工区なし")
                                flgNone = True

                            End If
                        Case 1
                            GcsString = CText.gco_Ckara(odr_DataReader("ゾーン区分"))
                            If GcsString <> "" Then
                                tnode_SelectTreeNode.Nodes.Add(GcsString)
                            Else
                                tnode_SelectTreeNode.Nodes.Add("ゾーンなし")
                                flgNone = True
                            End If

                        Case 2
                            GcsString = CText.gco_Ckara(odr_DataReader("棟区分"))
                            If GcsString <> "" Then
                                tnode_SelectTreeNode.Nodes.Add(GcsString)
                            Else
                                tnode_SelectTreeNode.Nodes.Add("棟なし")
                                flgNone = True
                            End If
                        Case 3
                            GcsString = CText.gco_Ckara(odr_DataReader("内部外部区分コード"))
                            If GcsString <> "" Then
                                ' The code is compared as a number, so "1" gives 外部 and "2" gives
                                ' 内部; any other non-blank code gives その他.
                                If GcsString = 1 Then
                                    tnode_SelectTreeNode.Nodes.Add("外部")
                                ElseIf GcsString = 2 Then
                                    tnode_SelectTreeNode.Nodes.Add("内部")
                                Else
                                    tnode_SelectTreeNode.Nodes.Add("その他")
                                End If
                            Else
                                tnode_SelectTreeNode.Nodes.Add("内外なし")
                                flgNone = True
                            End If
                        Case 4
                            GcsString = CText.gco_Ckara(odr_DataReader("タイプ区分"))
                            If GcsString <> "" Then
                                tnode_SelectTreeNode.Nodes.Add(GcsString)
                            Else
                                tnode_SelectTreeNode.Nodes.Add("タイプなし")
                                flgNone = True
                            End If

                        Case 5
                            GcsString = CText.gco_Ckara(odr_DataReader("階区分"))
                            If GcsString <> "" Then
                                tnode_SelectTreeNode.Nodes.Add(GcsString)
                            Else
                                tnode_SelectTreeNode.Nodes.Add("階なし")
                                flgNone = True
                            End If

                        Case 6
                            GoTo lblExit
                    End Select

                    tnode_SelectTreeNode.Nodes.Item(tnode_SelectTreeNode.Nodes.Count - 1).Text = tnode_SelectTreeNode.Nodes.Item(tnode_SelectTreeNode.Nodes.Count - 1).Text

                    ' New children at levels 1 to 4 get a cloned empty child so the tree shows
                    ' them as expandable. Children of a level 5 (タイプ) node are 階 nodes and get
                    ' none.
                    If tnode_SelectTreeNode.Level < 5 Then

                        Dim WORK_CLONE As TreeNode = tnode_AddTreeNode.Clone
                        tnode_SelectTreeNode.Nodes.Item(tnode_SelectTreeNode.Nodes.Count - 1).Nodes.Add(WORK_CLONE)

                    End If
                End While
                ' The step after the loop runs only when the rows produced no "なし" child and the
                ' selected node is not a タイプ node.
                If Not flgNone Then
                    If tnode_SelectTreeNode.Level <> 5 Then
                        ' The root always goes to the grid check. For any other node, rows from
                        ' the query end the step. Example: a 工区 node A whose ゾーン query returns Z1
                        ' and Z2 jumps to True_PASS. If A's query returns nothing, it falls to
                        ' FALSE_PASS and gets ゾーンなし only if TreeNone(1) finds a grid row for A
                        ' with a blank ゾーン.
                        If tnode_SelectTreeNode.Level <> 0 Then
                            ' These texts mark a node that stands for blank values. Its query
                            ' still filters on the node's text, so for such a node the grid is
                            ' checked even when the query returned rows.
                            If tre_Tree.SelectedNode.Text = "工区なし" Then GoTo FALSE_PASS
                            If tre_Tree.SelectedNode.Text = "ゾーンなし" Then GoTo FALSE_PASS
                            If tre_Tree.SelectedNode.Text = "棟なし" Then GoTo FALSE_PASS
                            If tre_Tree.SelectedNode.Text = "内外なし" Then GoTo FALSE_PASS
                            If tre_Tree.SelectedNode.Text = "タイプなし" Then GoTo FALSE_PASS
                            If odr_DataReader.HasRows = True Then GoTo True_PASS
                        End If
FALSE_PASS:                '複数工区戻る

                        ' TreeNone is given the selected node's level and reads
                        ' tre_Tree.SelectedNode, which is still the node being filled.
                        Select Case tnode_SelectTreeNode.Level

                            Case 0 : If TreeNone(0) Then tnode_SelectTreeNode.Nodes.Add("工区なし")
                            Case 1 : If TreeNone(1) Then tnode_SelectTreeNode.Nodes.Add("ゾーンなし")
                            Case 2 : If TreeNone(2) Then tnode_SelectTreeNode.Nodes.Add("棟なし")
                            Case 3 : If TreeNone(3) Then tnode_SelectTreeNode.Nodes.Add("内外なし")
                            Case 4 : If TreeNone(4) Then tnode_SelectTreeNode.Nodes.Add("タイプなし")

                        End Select

                        ' Only a "なし" node just added has no placeholder yet; with none added the
                        ' last child, if any, already has its own.
                        If tnode_SelectTreeNode.Nodes.Count > 0 AndAlso tnode_SelectTreeNode.LastNode.Nodes.Count = 0 Then
                            tnode_SelectTreeNode.Nodes.Item(tnode_SelectTreeNode.Nodes.Count - 1).Text = tnode_SelectTreeNode.Nodes.Item(tnode_SelectTreeNode.Nodes.Count - 1).Text

                            ' A "なし" node added here gets a placeholder like the others, so it can
                            ' be expanded in turn.
                            If tnode_SelectTreeNode.Level < 5 Then

                                Dim WORK_CLONE As TreeNode = tnode_AddTreeNode.Clone
                                tnode_SelectTreeNode.Nodes.Item(tnode_SelectTreeNode.Nodes.Count - 1).Nodes.Add(WORK_CLONE)

                            End If
                        End If
                    End If
True_PASS:
                End If

            Else
                ' On reset the tree becomes one 全て root tagged ALL, selected, holding the template
                ' as its placeholder, so the first expansion runs the level 0 query.
                tre_Tree.Nodes.Clear()
                tre_Tree.Nodes.Add("全て")
                tre_Tree.Nodes.Item(tre_Tree.Nodes.Count - 1).Tag = "ALL"
                tre_Tree.SelectedNode = tre_Tree.Nodes(0)
                tre_Tree.SelectedNode.Nodes.Add(tnode_AddTreeNode)
            End If

            ' lblExit follows this Return, so it is reached only by the GoTo from the level 6
            ' branches.
            Return True

lblExit:
            Return False

        Catch ex As Exception

            ' Any exception, including a query error, is shown in a message box and reported as
            ' False; children already added before the failure stay in the tree.
            MsgBox(ex.Message(), MsgBoxStyle.Critical) '----エラーメッセージ
            Return False

        Finally
            ' any code entered here will always run

            AddHandler tre_Tree.NodeMouseClick, AddressOf tre_Tree_NodeMouseClick
            ' The reader is still Nothing when the method leaves before ExecuteReader, as in reset
            ' mode or at level 6.
            If IsNothing(odr_DataReader) Then
            Else
                odr_DataReader.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Returns True when spd_Lower_Sheet1 holds a row that matches the selected node's path in the
    ''' columns before TreeLevel and is blank in column TreeLevel. Rows whose column 7 ends in 小計 or
    ''' equals 合計 are skipped. Columns 0 to 5 are compared as 工区, ゾーン, 棟, 内外, タイプ and 階, in that
    ''' order.
    ''' </summary>
    Private Function TreeNone(ByVal TreeLevel As Integer) As Boolean
        Dim count As Integer = 0
        Try

            Select Case TreeLevel

                Case 0 '工区なし
                    ' Scans the rows in order and stops at the first match; an empty sheet or no
                    ' match falls through to Return False.
                    While count < spd_Lower_Sheet1.Rows.Count

                        If spd_Lower_Sheet1.Cells(count, 0).Value = "" Then
                            If spd_Lower_Sheet1.Cells(count, 7).Value Like "*小計" = False Then
                                If spd_Lower_Sheet1.Cells(count, 7).Value <> "合計" Then
                                    Return True
                                End If

                            End If
                        End If
                        count += 1
                    End While
                Case 1 'ゾーンなし
                    While count < spd_Lower_Sheet1.Rows.Count


                        ' At level 1 the selected node is a 工区 node, so its text is the only path
                        ' filter.
                        If spd_Lower_Sheet1.Cells(count, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then '工区あった
                            If spd_Lower_Sheet1.Cells(count, 1).Value = "" Then

                                If spd_Lower_Sheet1.Cells(count, 7).Value Like "*小計" = False Then
                                    If spd_Lower_Sheet1.Cells(count, 7).Value <> "合計" Then
                                        Return True

                                    End If

                                End If
                            End If
                        End If
                        count += 1

                    End While

                Case 2 '棟なし
                    While count < spd_Lower_Sheet1.Rows.Count

                        ' Each deeper level adds one more ancestor comparison: here the selected
                        ' ゾーン node must match column 1 and its parent 工区 node must match column 0.
                        If spd_Lower_Sheet1.Cells(count, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then 'ゾーンあった
                            If spd_Lower_Sheet1.Cells(count, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then

                                If spd_Lower_Sheet1.Cells(count, 2).Value = "" Then

                                    If spd_Lower_Sheet1.Cells(count, 7).Value Like "*小計" = False Then
                                        If spd_Lower_Sheet1.Cells(count, 7).Value <> "合計" Then
                                            Return True

                                        End If

                                    End If
                                End If

                            End If
                        End If
                        count += 1

                    End While
                Case 3 '内外なし
                    While count < spd_Lower_Sheet1.Rows.Count

                        If spd_Lower_Sheet1.Cells(count, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Then '工区あった
                            If spd_Lower_Sheet1.Cells(count, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then 'ゾーンあった
                                If spd_Lower_Sheet1.Cells(count, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then '棟あった

                                    If spd_Lower_Sheet1.Cells(count, 3).Value = "" Then
                                        '空白判別

                                        If spd_Lower_Sheet1.Cells(count, 7).Value Like "*小計" = False Then
                                            If spd_Lower_Sheet1.Cells(count, 7).Value <> "合計" Then
                                                Return True

                                            End If

                                        End If
                                    End If

                                End If

                            End If
                        End If
                        count += 1

                    End While
                Case 4 'タイプなし
                    While count < spd_Lower_Sheet1.Rows.Count

                        If spd_Lower_Sheet1.Cells(count, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) Then '工区あった
                            If spd_Lower_Sheet1.Cells(count, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Then 'ゾーンあった
                                If spd_Lower_Sheet1.Cells(count, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then '棟あった
                                    ' Column 3 is compared with the node's text, that is, the 外部,
                                    ' 内部, その他 or 内外なし label, not the numeric code used in the
                                    ' database query.
                                    If spd_Lower_Sheet1.Cells(count, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then '内外あった
                                        If spd_Lower_Sheet1.Cells(count, 4).Value = "" Then
                                            '空白判別
                                            If spd_Lower_Sheet1.Cells(count, 7).Value Like "*小計" = False Then
                                                If spd_Lower_Sheet1.Cells(count, 7).Value <> "合計" Then
                                                    Return True

                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        count += 1

                    End While

                ' fco_SetTreeView never passes 5, because its step after the loop skips タイプ nodes.
                Case 5 '階なし
                    While count < spd_Lower_Sheet1.Rows.Count

                        If spd_Lower_Sheet1.Cells(count, 0).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Parent.Text) Then '工区あった
                            If spd_Lower_Sheet1.Cells(count, 1).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Parent.Text) Then 'ゾーンあった
                                If spd_Lower_Sheet1.Cells(count, 2).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Parent.Text) Then '棟あった
                                    If spd_Lower_Sheet1.Cells(count, 3).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Parent.Text) Then '内外あった
                                        If spd_Lower_Sheet1.Cells(count, 4).Value = CText.gco_Ckara(tre_Tree.SelectedNode.Text) Then 'タイプあった
                                            If spd_Lower_Sheet1.Cells(count, 5).Value = "" Then
                                                '空白判別
                                                If spd_Lower_Sheet1.Cells(count, 7).Value Like "*小計" = False Then
                                                    If spd_Lower_Sheet1.Cells(count, 7).Value <> "合計" Then
                                                        Return True

                                                    End If

                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        count += 1

                    End While
            End Select
        Catch ex As Exception

            ' After the message box the function returns False, so the caller adds no なし node.
            MsgBox(ex.Message(), MsgBoxStyle.Critical) '----エラーメッセージ

        End Try
        Return False

    End Function
    ''' <summary>
    ''' Hides grid rows whose column 8 names a level coarser than Target and keeps rows for Target
    ''' and finer levels. For example, Target タイプ hides rows marked 工区, ゾーン, 棟 or 内外 and leaves タイプ
    ''' and 階 rows visible. It only ever hides rows, so rows hidden by an earlier call stay hidden,
    ''' and a Target of 工区 or any unlisted value changes nothing.
    ''' </summary>
    Private Sub SyokeiRowNoDisp(ByVal Target As String)
        Dim intLoop As Integer = 0
        Try

            With Me.spd_Lower_Sheet1
                Select Case Target
                    Case "階"
                        Do While intLoop < .RowCount
                            ' Under 階, a row marked with any of the five coarser level names is
                            ' hidden; rows marked 階 or anything else stay as they are.
                            If .Cells(intLoop, 8).Value = "工区" _
                            Or .Cells(intLoop, 8).Value = "ゾーン" _
                            Or .Cells(intLoop, 8).Value = "棟" _
                            Or .Cells(intLoop, 8).Value = "内外" _
                            Or .Cells(intLoop, 8).Value = "タイプ" Then

                                .Rows(intLoop).Visible = False

                            End If
                            intLoop = intLoop + 1
                        Loop
                    Case "タイプ"

                        Do While intLoop < .RowCount
                            If .Cells(intLoop, 8).Value = "工区" _
                            Or .Cells(intLoop, 8).Value = "ゾーン" _
                            Or .Cells(intLoop, 8).Value = "棟" _
                            Or .Cells(intLoop, 8).Value = "内外" Then

                                .Rows(intLoop).Visible = False

                            End If
                            intLoop = intLoop + 1
                        Loop
                    Case "内外"

                        Do While intLoop < .RowCount
                            If .Cells(intLoop, 8).Value = "工区" _
                            Or .Cells(intLoop, 8).Value = "ゾーン" _
                            Or .Cells(intLoop, 8).Value = "棟" Then
                                .Rows(intLoop).Visible = False

                            End If
                            intLoop = intLoop + 1
                        Loop

                    Case "棟"

                        Do While intLoop < .RowCount
                            If .Cells(intLoop, 8).Value = "工区" _
                            Or .Cells(intLoop, 8).Value = "ゾーン" Then


                                .Rows(intLoop).Visible = False

                            End If
                            intLoop = intLoop + 1
                        Loop
                    Case "ゾーン"

                        Do While intLoop < .RowCount
                            If .Cells(intLoop, 8).Value = "工区" Then
                                .Rows(intLoop).Visible = False
                            End If
                            intLoop = intLoop + 1
                        Loop

                End Select

            End With

        Catch ex As Exception
            ' An error stops the scan at the failing row, so the rows after it keep their current
            ' visibility.
            MsgBox(ex.Message(), MsgBoxStyle.Critical) '----エラーメッセージ

        End Try

    End Sub

End Class
