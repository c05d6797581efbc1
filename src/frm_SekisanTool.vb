' Loads a comma-separated estimate file into a spreadsheet grid, checks every cell against
' per-column byte limits, required-field rules and code lists, and then copies the rows into an
' Access table for a summary form. The steps run in a fixed order. fco_ReferInputFileName fills
' spdSekisanMsg and strCSV and disables the later buttons. cmd_ChkData_Click fills spdErrorList
' and enables cmd_View and cmd_ChgData only when it writes no error row. cmd_View_Click then
' empties the table and calls MakeInsMsgSql. Every validator appends an error row at the index it
' is given and returns False, after which the caller advances ErrRowCount, and grid column
' positions 0 through 52 must match between the checks and the INSERT parameter order.
Imports FarPoint.Win.Spread
Public Class frm_SekisanTool
    ''' <summary>
    ''' Summary form created by cmd_View_Click once the table is filled; this form is then hidden
    ''' rather than closed, so both forms remain open.
    ''' </summary>
    Private mobj_frm_SummarySheet_Main As frm_SummarySheet
    Private mint_ProgressCnt As Integer
    ''' <summary>
    ''' Database file name under G_strDataDBDir; cmd_View_Click combines the two and opens the
    ''' result through CDB.m_Open.
    ''' </summary>
    Public Const CG_LCCDATA_NAME As String = "TEMP.mdb"
    ''' <summary>
    ''' Target table for MakeInsMsgSql; the DELETE in cmd_View_Click spells the same name out
    ''' literally, so renaming the table means changing both places.
    ''' </summary>
    Public Const strTableName As String = "建築積算メッセージファイル"
    Private Const mcstr_FormName As String = "建築積算メッセージ"
    Private Const mcstr_PGName As String = "frmSekisanTool"
    ''' <summary>
    ''' Encoding used by GetByteCount. In Shift_JIS a half-width ASCII character takes one byte and
    ''' a full-width character two, which is why the messages pair limits such as 30 bytes with 15
    ''' full-width or 30 half-width characters.
    ''' </summary>
    Private Const mcstr_Encode As String = "Shift_JIS"
    Private Const mcstr_Start As String = "開始"
    Private Const mcstr_End As String = "終了"
    ''' <summary>
    ''' Dialog created fresh on each cmd_ChgData_Click and disposed as soon as its modal display
    ''' returns.
    ''' </summary>
    Private mobj_frm_ChangeData As frm_ChangeData
    ''' <summary>
    ''' Text placed in column 1 of every length-overflow error row written by cmd_ChkData_Click.
    ''' </summary>
    Private Const OverChar As String = "文字数がオーバーしています"
    ''' <summary>
    ''' Set by fco_ReferInputFileName from the chosen path; being Shared, these are reached through
    ''' the class name and keep the values of the last loaded file.
    ''' </summary>
    Public Shared KoujiName As String = ""
    Public Shared CarentFolName As String = ""
    ''' <summary>
    ''' Full path of the executable whose file version goes into the title bar; set in
    ''' frmSekisanTool_Load.
    ''' </summary>
    Public Shared ExePath As String = ""
    ''' <summary>
    ''' Initialised once from CDef.GetAppPath when the class is first used; frmSekisanTool_Load
    ''' builds the executable path from it and cmd_View_Click builds the database path from it.
    ''' </summary>
    Public Shared G_strDataDBDir As String = CDef.GetAppPath()
    ''' <summary>
    ''' Every line of the last imported file exactly as read, kept so btnChgVisible_Click can build
    ''' a numbered text view; it stays Nothing until a file is loaded.
    ''' </summary>
    Public Shared strCSV() As String
    ''' <summary>
    ''' Allowed 集計部位コード values, compared as text by IsSumBuiCheck. The 2xxx group is tested case by
    ''' case and the 1xxx group in one combined Case, so a new code has to be declared here and also
    ''' added to that Select Case.
    ''' </summary>
    Const Yane As String = "2010"
    Const Yuka As String = "2020"
    Const Habaki As String = "2030"
    Const Kabe As String = "2040"
    Const HasiraGata As String = "2050"
    Const HariGata As String = "2060"
    Const MawariHuti As String = "2070"
    Const Tenjou As String = "2080"
    Const MaSikiri As String = "2090"
    Const KaiKoubu As String = "2100"
    Const SonotaSiage As String = "2900"
    Const Kiso As String = "1100"
    Const Dkiso As String = "1110"
    Const Nkiso As String = "1120"
    Const Teiban As String = "1130"
    Const KisoDai As String = "1140"
    Const KisoSyou As String = "1150"
    Const KisoHasira As String = "1160"
    Const Hasira As String = "1200"
    Const MaHasira As String = "1210"
    Const DaiTou As String = "1220"
    Const SyouTou As String = "1230"
    Const KKabe As String = "1240"
    Const Surabu As String = "1250"
    Const TikaGai As String = "1260"
    Const Kaidan As String = "1270"
    Const Parapetto As String = "1280"
    Const Balukoni As String = "1290"
    Const Bures As String = "1300"
    Const Zatu As String = "1310"
    Const Doma As String = "1320"
    Const KSonota As String = "1900"
    ''' <summary>
    ''' Connection opened in cmd_View_Click and handed out by GetConection; it is Nothing until that
    ''' handler has run.
    ''' </summary>
    Public Shared m_DataConnection As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Rejects a second running copy, then puts the file version of the executable into the title
    ''' bar and sets the two text boxes to read-only.
    ''' </summary>
    Private Sub frmSekisanTool_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' GetProcessesByName includes this process itself, so a count above 1 means another
            ' process with the same name is already running.
            If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
                MessageBox.Show("二重起動はできません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
            End If
            ' The version comes from a fixed file name in the application folder, not from the
            ' running assembly. If that file is absent, GetVersionInfo throws, the Catch shows the
            ' message, the title keeps its designer text and the ReadOnly lines below are skipped.
            ExePath = G_strDataDBDir & IO.Path.DirectorySeparatorChar & "建築積算データチェックツール.exe"
            Dim objFvInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(ExePath)
            Me.Text = "建築積算データチェックツール" & "  Ver" & objFvInfo.FileVersion
            ' txtFile only displays text built from strCSV by btnChgVisible_Click, and
            ' txt_InputFileName shows the path set by fco_ReferInputFileName; neither takes typed
            ' input.
            txtFile.ReadOnly = True
            txt_InputFileName.ReadOnly = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' fco_ReferInputFileName handles failures inside its own Try, so this Catch covers only what
    ''' escapes it, such as a failure creating its status form before that Try.
    ''' </summary>
    Private Sub cmd_InputFileNameRefer_Click(sender As System.Object, e As System.EventArgs) Handles cmd_InputFileNameRefer.Click
        Try
            fco_ReferInputFileName()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub cmd_End_Click(sender As System.Object, e As System.EventArgs) Handles cmd_End.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switches between the grid and a numbered plain-text view of the same file. The text is built
    ''' from strCSV only while txtFile is empty. fco_ReferInputFileName clears it on every import,
    ''' so the text is built once per file and later clicks only swap visibility.
    ''' </summary>
    Private Sub btnChgVisible_Click(sender As System.Object, e As System.EventArgs) Handles btnChgVisible.Click
        Try

            Dim DispIcount As Integer

            DispIcount = 0
            If spdSekisanMsg.Visible = True Then
                Cursor.Current = Cursors.WaitCursor
                ' Count here is the number of characters in the text, so zero means no text view
                ' has been built for the current file yet.
                If txtFile.Text.Count = 0 Then
                    ' One pass per line of strCSV, which holds the file as read, so the text view
                    ' still shows the quotes and commas that the grid has removed or split.
                    While DispIcount < strCSV.Count
                        If DispIcount < 9 Then
                            txtFile.Text = txtFile.Text & "   " & DispIcount + 1 & "行 " & strCSV(DispIcount) & Environment.NewLine
                        ElseIf DispIcount < 99 Then
                            txtFile.Text = txtFile.Text & "  " & DispIcount + 1 & "行 " & strCSV(DispIcount) & Environment.NewLine
                        ElseIf DispIcount < 999 Then
                            txtFile.Text = txtFile.Text & " " & DispIcount + 1 & "行 " & strCSV(DispIcount) & Environment.NewLine
                        Else
                            txtFile.Text = txtFile.Text & DispIcount + 1 & "行 " & strCSV(DispIcount) & Environment.NewLine
                        End If
                        DispIcount = DispIcount + 1
                    End While
                    ' Visibility is swapped only after the whole text is built; the wait cursor
                    ' stays up meanwhile and is reset in Finally.
                    spdSekisanMsg.Visible = False
                    txtFile.Visible = True
                Else
                    spdSekisanMsg.Visible = False
                    txtFile.Visible = True
                End If
            Else
                spdSekisanMsg.Visible = True
                txtFile.Visible = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the checked grid into the Access table and opens the summary form. It is enabled only
    ''' by cmd_ChkData_Click after a check that produced no error rows, and fco_ReferInputFileName
    ''' disables it again on every import.
    ''' </summary>
    Private Sub cmd_View_Click(sender As System.Object, e As System.EventArgs) Handles cmd_View.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            Dim objCommand As OleDb.OleDbCommand

            ' The opened connection is stored in the Shared field, where GetConection and
            ' MakeInsMsgSql's caller read it.
            m_DataConnection = CType(CDB.m_Open(My.Computer.FileSystem.CombinePath(G_strDataDBDir, CG_LCCDATA_NAME)), OleDb.OleDbConnection)

            Dim strMsgSQL As New System.Text.StringBuilder

            ' GetConection returns this same Shared field, so this assignment leaves the
            ' connection as opened above.
            m_DataConnection = GetConection()
            With strMsgSQL
                ' Every row is removed first so that the table ends up holding only the current
                ' grid; DELETE * is the Access SQL form of a full-table delete.
                .Append(" DELETE * FROM ")
                .Append("[建築積算メッセージファイル]")
            End With
            objCommand = New OleDb.OleDbCommand(strMsgSQL.ToString, m_DataConnection)
            objCommand.ExecuteNonQuery()

            ' MakeInsMsgSql has already shown its own message on failure. Rows inserted before the
            ' failing one stay in the table, because no transaction wraps the DELETE and the
            ' inserts.
            If Not MakeInsMsgSql(strTableName, m_DataConnection) Then
                Exit Sub
            End If

            mobj_frm_SummarySheet_Main = New frm_SummarySheet()
            mobj_frm_SummarySheet_Main.Show()
            ' This form is hidden instead of closed, so its grid and shared fields stay available
            ' while the summary form is open.
            Me.Visible = False
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the data-change dialog modally and disposes it when it returns; the button is enabled
    ''' only under the same condition as cmd_View.
    ''' </summary>
    Private Sub cmd_ChgData_Click(sender As System.Object, e As System.EventArgs) Handles cmd_ChgData.Click
        Try
            mobj_frm_ChangeData = New frm_ChangeData
            mobj_frm_ChangeData.ShowDialog()
            mobj_frm_ChangeData.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Validates every grid row column by column and lists each problem in spdErrorList. Each block
    ''' handles one column and advances ColCount exactly once, so the blocks must stay in the grid's
    ''' column order 0 through 52, which is also the order MakeInsMsgSql binds. One cell can produce
    ''' several error rows, for example one for its length and one for an invalid code.
    ''' </summary>
    Private Sub cmd_ChkData_Click(sender As System.Object, e As System.EventArgs) Handles cmd_ChkData.Click
        Dim ErrRowCount As Integer
        Dim IntSekisanSpdRows As Integer
        Dim ColCount As Integer
        Dim RowCount As Integer

        ' The row count is captured once before the loop; nothing in the loop adds rows to this
        ' sheet.
        IntSekisanSpdRows = spdSekisanMsg_Sheet1.Rows.Count
        ColCount = 0
        RowCount = 0
        ErrRowCount = 0

        Try
            ' Exit Sub here still runs the Finally block, which reports on whatever the error
            ' sheet holds at that moment.
            If spdSekisanMsg_Sheet1.RowCount = 0 Then
                MessageBox.Show("チェックするファイルを選んで下さい", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            spdErrorList_Sheet1.RowHeaderVisible = False
            ' Clearing the sheet makes ErrRowCount, which starts at 0, equal to the next free
            ' index for the whole run.
            spdErrorList_Sheet1.Rows().Clear()
            'スプレッドデータエラーチェック

            While RowCount < IntSekisanSpdRows
                ' Error rows share one layout. Column 0 holds the 1-based grid row, column 1 the
                ' problem, and column 2 the column name, a full-width colon and the instruction.
                ' spdErrorList_EnterCell splits column 2 at that colon to find the cell, so new
                ' messages must keep this pattern.
                With spdSekisanMsg_Sheet1
                    ColCount = 0
                    ' GetByteCount trims the value and counts its Shift_JIS bytes, treating an
                    ' empty cell as one byte, so an empty cell never fails a limit. For example, a
                    ' 明細コード of 26 full-width characters counts 52 bytes and fails the 50-byte
                    ' limit.
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 50 Then
                        ' Rows.Add(ErrRowCount, 1) inserts one row at index ErrRowCount; since
                        ' ErrRowCount always equals the sheet's row count here, the row is
                        ' appended at the end.
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "明細コード：半角50文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' IsNullCheck writes its own error row at ErrRowCount when the cell is empty,
                    ' and the counter is advanced here only in that case.
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    ' The 4-byte code columns allow four half-width characters, but each
                    ' full-width character counts two, so two full-width characters already fill
                    ' the limit.
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 4 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "補助金申請有無表示順コード：半角4文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 30 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "補助金申請有無区分：全角15文字又は半角30文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 4 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "工区表示順コード：半角4文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 30 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "工区区分：全角15文字又は半角30文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 4 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "ゾーン表示順コード：半角4文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 30 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "ゾーン区分：全角15文字又は半角30文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 4 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "棟表示順コード：半角4文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 30 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "棟区分：全角15文字又は半角30文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 4 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "内部/外部区分コード：半角4文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' Column 15 is 躯体仕上コード, read here before its own block validates it. It is
                    ' compared as text with "2" and "1", so an invalid or space-padded value
                    ' triggers none of the conditional required rules. With "2", 内部/外部区分コード,
                    ' 階表示順コード, 階区分, 集計部位コード, 部屋コード, 部屋表示順コード and 部屋倍数 must be filled; with "1",
                    ' 階区分 and 躯体品目名称コード must be filled.
                    If .Cells(RowCount, 15).Value = "2" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ' The code list is consulted only for a non-empty value; emptiness is handled
                    ' by the rule above, and IsNaiGaiCheck trims its argument before comparing.
                    If .Cells(RowCount, ColCount).Value <> "" Then
                        If IsNaiGaiCheck(.Cells(RowCount, ColCount).Value, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 4 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "タイプ表示順コード：半角4文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 30 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "タイプ区分：全角15文字又は半角30文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    ' タイプ倍数 allows three bytes and, when filled, must parse as a number, so "100"
                    ' passes while "1000" fails the length check even though it is numeric.
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 3 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "タイプ倍数：半角数字3文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' IsNumberCheck returns True for an empty value, so this column may be left
                    ' blank; when it is filled, it must parse as a number.
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 6 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "階表示順コード：半角6文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If .Cells(RowCount, 15).Value = "2" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ' This check runs even after the required check above has reported the cell as
                    ' empty; IsNumberCheck passes empty values, so no second row appears for that
                    ' case.
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 30 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "階区分：半角30文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    '躯体仕上コードが「2：躯体（包あり）」又は「1：躯体（包なし）」の時は、階区分は必須入力。

                    If .Cells(RowCount, 15).Value = "2" OrElse .Cells(RowCount, 15).Value = "1" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1
                    ' Together with the code list below, a value such as "12" yields two error
                    ' rows: one for its length and one for the invalid code.
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 1 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "躯体仕上コード：半角1文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' The code list is checked only when the cell is non-empty, so an empty
                    ' 躯体仕上コード produces exactly one error row.
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    Else
                        If IsKtaiSiageCheck(.Cells(RowCount, ColCount).Value, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 4 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "集計部位コード：半角4文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    '躯体仕上コートが〝2：躯体（包あり）〟の時は、集計部位コードは必須入力。
                    '躯体仕上コードが〝2：躯体（包あり）〟以外の時は、集計部位コードは任意入力。
                    If .Cells(RowCount, 15).Value = "2" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ' IsSumBuiCheck compares without trimming, so a value with surrounding spaces
                    ' passes the length check, which trims, but still fails here.
                    If .Cells(RowCount, ColCount).Value <> "" Then
                        If IsSumBuiCheck(.Cells(RowCount, ColCount).Value, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部位表示順コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' 部位表示順コード is required on every row, whatever 躯体仕上コード holds.
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "合成名称コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 6 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "合成名称単位：全角3文字又は半角6文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 32 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "合成名称：全角16文字又は半角32文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "躯体品目名称コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    '躯体仕上コードが「1」の時は、躯体品目名称コードは必須入力。
                    If .Cells(RowCount, 15).Value = "1" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If

                    ' IsKutaiNameCheck accepts an empty value on its own as well, so this guard
                    ' only saves the call.
                    If .Cells(RowCount, ColCount).Value <> "" Then
                        If IsKutaiNameCheck(.Cells(RowCount, ColCount).Value, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1

                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 32 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部屋名（部屋略称）：全角16文字又は半角32文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部屋コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    '躯体仕上コードが〝2：躯体（包あり）〟の時は、部屋コードは必須入力。
                    If .Cells(RowCount, 15).Value = "2" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部屋表示順コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    '躯体仕上コードが〝2：躯体（包あり）〟の時は、部屋表示順コードは必須入力。
                    If .Cells(RowCount, 15).Value = "2" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 3 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部屋倍数：半角数字3文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    '躯体仕上コードが〝2：躯体（包あり）〟の時は、部屋倍数は必須入力。
                    If .Cells(RowCount, 15).Value = "2" Then
                        If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    'スプレッドが空白ならチェックしない
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 7 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "積算数量：半角数字7文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' 積算数量 must be filled and numeric. IsNumberCheck uses NumberStyles.Any, so
                    ' "1,250" passes as a number, and its five bytes still fit the 7-byte limit.
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 2 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "合成名称内順位コード：半角2文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    ' 明細データ属性コード gets only a length check; no required or code-list rule applies
                    ' to it.
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 1 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "明細データ属性コード：半角1文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 2 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "補助明細コード：半角2文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' 補助明細コード must be present and then be one of the two-digit strings that
                    ' IsHojoMeisaiCheck accepts.
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    Else
                        If IsHojoMeisaiCheck(.Cells(RowCount, ColCount).Value, ErrRowCount, RowCount) = False Then
                            ErrRowCount += 1
                        End If
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 32 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "表現名称：全角16文字又は半角32文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "拾い仕上コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 40 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "建設資機材コード：半角40文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 54 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "品名・名称：全角27文字又は半角54文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 66 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "規格・仕様・摘要：全角33文字又は半角66文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "設計記号・機器記号：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "詳細部位表示順コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 20 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "詳細部位：全角20文字又は半角20文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部分別コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' This call has no emptiness guard; IsBubunCheck returns True for an empty
                    ' cell, so 部分別コード is optional.
                    If IsBubunCheck(.Cells(RowCount, ColCount).Value, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "明細別工種・科目コード：半角12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 20 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "科目：全角10文字で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 20 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "細目：全角10文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 10 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部位区分：全角5文字又は半角10文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 7 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "明細数量：半角数字7文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ' 明細数量 follows the same sequence as 積算数量: length, then required, then numeric.
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 7 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "明細数量掛率：半角数字7文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 6 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "明細数量単位：全角3文字又は半角6文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNullCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "材料単価：半角数字12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 7 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "材料単価掛率：半角数字7文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "単価：半角数字12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 12 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "定価：半角数字12文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    If IsNumberCheck(.Cells(RowCount, ColCount).Value, .Columns(ColCount).Label, ErrRowCount, RowCount) = False Then
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 3 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "単価掛率：半角数字3文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    ' The last two columns, 仕分け区分 and 明細別備考欄, get a length check only.
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 24 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "仕分け区分：半角24文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                    ColCount += 1
                    If GetByteCount(.Cells(RowCount, ColCount).Value) > 16 Then
                        spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                        spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = RowCount + 1
                        spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = OverChar
                        spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "明細別備考欄：全角8文字又は半角16文字以下で入力してください"
                        ErrRowCount += 1
                    End If
                End With
                ' Advancing RowCount after the With block moves every check to the next grid row,
                ' and ColCount is reset to 0 at the top of the block.
                RowCount += 1
            End While

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Finally
            ' Runs after success, after an exception and after the early exit above. With no error
            ' rows, cmd_View and cmd_ChgData are enabled. Otherwise they are disabled and the data
            ' views shrink to Me.Height - 460, leaving 290 pixels for the error list; on an
            ' 800-pixel-tall form the grid drops from 630 to 340.
            If spdErrorList_Sheet1.Rows.Count = 0 Then
                MessageBox.Show("エラーはありませんでした", "データチェック", MessageBoxButtons.OK, MessageBoxIcon.Information)
                cmd_View.Enabled = True
                cmd_ChgData.Enabled = True
            Else
                ' The number reported counts error rows, not faulty grid rows, because one grid
                ' row can contribute several error rows.
                MessageBox.Show(spdErrorList_Sheet1.Rows.Count & "件のエラーが見つかりました", "データチェック", MessageBoxButtons.OK, MessageBoxIcon.Information)
                spdErrorList_Sheet1.Visible = True
                spdErrorList.Visible = True
                btnErrorVisible.Visible = True
                btnErrorExl.Visible = True
                cmd_View.Enabled = False
                cmd_ChgData.Enabled = False
                spdSekisanMsg.SetBounds(12, 82, Me.Width - 35, Me.Height - 460)
                txtFile.SetBounds(12, 82, Me.Width - 35, Me.Height - 460)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Accepts 1, 2 or 9. Select Case on a String compares the Integer cases as text, so "01" and
    ''' text that is not a number match none. Any other value writes an error into row ErrRowCount
    ''' and returns False.
    ''' The caller moves the counter on.
    ''' </summary>
    Private Function IsNaiGaiCheck(NaiGai As String, ErrRowCount As Integer, i As Integer) As Boolean
        Try
            Dim Nai As String = NaiGai.Trim
            Select Case Nai
                Case 1
                    Return True
                Case 2
                    Return True
                Case 9
                    Return True
            End Select
            ' Reached only when no Case returned. The error row goes at the index the caller
            ' passed, and the caller advances its counter on the False result.
            spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
            spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
            spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = Nai & "は無効な内部/外部区分コードです"
            spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "内部/外部区分コード：指定された内部/外部区分コードを入力してください"
            Return False

        Catch ex As Exception
            ' After this message the function reaches its end without a Return and yields False,
            ' the Boolean default, without having written an error row.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Same rule and same accepted values as IsNaiGaiCheck. The value is compared as text after
    ''' Trim. This is only called once IsNullCheck has passed, so the value is never empty here.
    ''' </summary>
    Private Function IsKtaiSiageCheck(KtaiSiage As String, ErrRowCount As Integer, i As Integer) As Boolean
        Try
            ' Trimming here lets " 2" pass this check, while the required-field rules in
            ' cmd_ChkData_Click compare column 15 without trimming.
            Dim Siage As String = KtaiSiage.Trim
            Select Case Siage
                Case 1
                    Return True

                Case 2
                    Return True

                Case 9
                    Return True

            End Select
            spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
            spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
            spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = Siage & "は無効な躯体仕上コードです"
            spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "躯体仕上コード：指定された躯体仕上コードを入力してください"
            Return False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' An empty code is accepted; whether it is allowed is decided by the caller. Other values are
    ''' compared as text against the listed codes, so "0100" does not match 100.
    ''' </summary>
    Private Function IsKutaiNameCheck(KutaiName As String, ErrRowCount As Integer, i As Integer) As Boolean

        Try
            ' The empty Case is tested after Trim, so a value made only of spaces is accepted as
            ' empty.
            Dim NameCode As String = KutaiName.Trim
            Select Case NameCode
                Case ""
                    Return True
                Case 100
                    Return True
                Case 200
                    Return True
                Case 300
                    Return True
                Case 301
                    Return True
                Case 302
                    Return True
                Case 303
                    Return True
                Case 304
                    Return True
                Case 400
                    Return True
                Case 900
                    Return True

            End Select
            spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
            spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
            spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = NameCode & "は無効な躯体品目名称コードです"
            spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "躯体品目名称コード：指定された躯体品目名称コードを入力してください"
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' An empty code is accepted. Non-empty values are compared as text with the listed codes, for
    ''' example "1000" or "8100".
    ''' </summary>
    Private Function IsBubunCheck(Bubun As String, ErrRowCount As Integer, i As Integer) As Boolean
        Try
            ' An empty cell arrives here as Nothing or as an empty string; VB string comparison
            ' treats both as equal to the empty string, so both take the first Case.
            Select Case Bubun
                Case ""
                    Return True
                Case 1000
                    Return True
                Case 2000
                    Return True
                Case 3000
                    Return True
                Case 4000
                    Return True
                Case 5000
                    Return True
                Case 6000
                    Return True
                Case 7000
                    Return True
                Case 8100
                    Return True
                Case 8200
                    Return True
                Case 8300
                    Return True
                Case 8400
                    Return True
                Case 8500
                    Return True
                Case 9900
                    Return True
            End Select
            spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
            spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
            spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = Bubun & "は無効な部分別コードです"
            spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "部分別コード：指定された部分別コードを入力してください"
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Compared as text against the 2xxx and 1xxx constants, with no Trim and no numeric conversion.
    ''' The value must be exactly one of the four-character codes, for example "2010" or "1100".
    ''' </summary>
    Private Function IsSumBuiCheck(SumBui As String, ErrRowCount As Integer, i As Integer) As Boolean
        Try
            ' A blank code never reaches this method, because cmd_ChkData_Click calls it only for
            ' non-empty cells.
            Select Case SumBui
                Case Yane
                    Return True
                Case Yuka
                    Return True
                Case Habaki
                    Return True
                Case Kabe
                    Return True
                Case HasiraGata
                    Return True
                Case HariGata
                    Return True
                Case MawariHuti
                    Return True
                Case Tenjou
                    Return True
                Case MaSikiri
                    Return True
                Case KaiKoubu
                    Return True
                Case SonotaSiage
                    Return True
                ' The 1xxx codes share one Case list; their order in the list does not matter,
                ' because the first match returns.
                Case Kiso, Dkiso, Nkiso, Teiban, KisoDai, KisoSyou, KisoHasira, Hasira, MaHasira, DaiTou, SyouTou,
                     KKabe, Surabu, TikaGai, Kaidan, Parapetto, Balukoni, Bures, Zatu, Doma, KSonota
                    Return True

            End Select
            spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
            spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
            spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = SumBui & "は無効な集計部位コードです"
            spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "集計部位コード：指定された集計部位コードを入力してください"
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Accepts exactly the two-character strings "00" through "50" after trimming. The comparison
    ''' is plain text, so "5" and "050" are rejected. Called only after IsNullCheck has passed, so
    ''' the value is not empty here.
    ''' </summary>
    Private Function IsHojoMeisaiCheck(HojoMesai As String, ErrRowCount As Integer, i As Integer) As Boolean
        Try
            Dim MeiseaiCode As String = HojoMesai.Trim
            Select Case MeiseaiCode
                Case "00"
                    Return True
                Case "01"
                    Return True
                Case "02"
                    Return True
                Case "03"
                    Return True
                Case "04"
                    Return True
                Case "05"
                    Return True
                Case "06"
                    Return True
                Case "07"
                    Return True
                Case "08"
                    Return True
                Case "09"
                    Return True
                Case "10"
                    Return True
                Case "11"
                    Return True
                Case "12"
                    Return True
                Case "13"
                    Return True
                Case "14"
                    Return True
                Case "15"
                    Return True
                Case "16"
                    Return True
                Case "17"
                    Return True
                Case "18"
                    Return True
                Case "19"
                    Return True
                Case "20"
                    Return True
                Case "21"
                    Return True
                Case "22"
                    Return True
                Case "23"
                    Return True
                Case "24"
                    Return True
                Case "25"
                    Return True
                Case "26"
                    Return True
                Case "27"
                    Return True
                Case "28"
                    Return True
                Case "29"
                    Return True
                Case "30"
                    Return True
                Case "31"
                    Return True
                Case "32"
                    Return True
                Case "33"
                    Return True
                Case "34"
                    Return True
                Case "35"
                    Return True
                Case "36"
                    Return True
                Case "37"
                    Return True
                Case "38"
                    Return True
                Case "39"
                    Return True
                Case "40"
                    Return True
                Case "41"
                    Return True
                Case "42"
                    Return True
                Case "43"
                    Return True
                Case "44"
                    Return True
                Case "45"
                    Return True
                Case "46"
                    Return True
                Case "47"
                    Return True
                Case "48"
                    Return True
                Case "49"
                    Return True
                Case "50"
                    Return True
            End Select
            spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
            spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
            spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = MeiseaiCode & "は無効な補助明細コードです"
            spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = "補助明細コード：00～50の補助明細コードを入力してください"
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Reports an empty required cell. Target = "" is also True for Nothing, so an untouched cell
    ''' counts as empty, while a cell holding only spaces does not. The error text is built from
    ''' ColName, the grid column label, which spdErrorList_EnterCell later looks up.
    ''' </summary>
    Private Function IsNullCheck(Target As String, ColName As String, ErrRowCount As Integer, i As Integer) As Boolean
        Try
            If Target = "" Then
                spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
                spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = ColName & "は必須入力チェックです"
                spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = ColName & "：" & ColName & "を入力してください"
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Empty values pass, leaving emptiness to IsNullCheck. Otherwise Double.TryParse with
    ''' NumberStyles.Any and the current culture decides, so thousands separators, a sign,
    ''' parentheses, an exponent and the culture's currency symbol are all accepted. "1,000" passes,
    ''' while "12a" fails and writes an error row.
    ''' </summary>
    Private Function IsNumberCheck(Number As String, ColName As String, ErrRowCount As Integer, i As Integer) As Boolean
        Try
            If Number = "" Then
                Return True
            End If
            Dim ShufukuChk As Double
            Dim ShufukuFlg As Boolean
            ShufukuFlg = Double.TryParse(Number, Globalization.NumberStyles.Any, Nothing, ShufukuChk)
            If ShufukuFlg = False Then
                spdErrorList_Sheet1.Rows.Add(ErrRowCount, 1)
                spdErrorList_Sheet1.Cells(ErrRowCount, 0).Value = i + 1
                spdErrorList_Sheet1.Cells(ErrRowCount, 1).Value = Number & "は数値ではありません"
                spdErrorList_Sheet1.Cells(ErrRowCount, 2).Value = ColName & "：" & ColName & "には数値を入力してください"
                Return False
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Lets the user pick a CSV file and reads it as Shift_JIS. It fills spdSekisanMsg with one row
    ''' per line and one cell per comma-separated field, showing progress in a status form. It also
    ''' resets the error list, records the path in txt_InputFileName, KoujiName and CarentFolName,
    ''' and disables cmd_View and cmd_ChgData so the new data has to be checked again.
    ''' </summary>
    Private Sub fco_ReferInputFileName()
        ' Created before the Try so the Finally block has an instance to close even when the
        ' dialog is cancelled; once a file is chosen, the variable is replaced by one sized to the
        ' line count.
        Dim mobj_frm_StBar As New frm_StBar
        Try
            ' Initial folder offered by the open dialog.
            Dim strFilePath As String = "C:\Documents and Settings\User\デスクトップ\"
            Const strSeparator As String = ","

            Dim strFileName As String = ""
            Dim strFileNm As String = ""
            Dim ShebetsuDataPathArr() As String
            Dim IsCSVSekisanCnt As Integer
            ' strFileName is read afterwards as the full path of the chosen file.
            Dim DR As DialogResult = CFile.gco_OpenFileDlg(strFilePath, CDef.gcenm_FileType.CSV, strFileName, False, strFileNm, Nothing, False)
            If DR = DialogResult.OK Then

                ' The error list is hidden and emptied when it is showing or already empty, and
                ' the grid and text view go back to the fixed 989 by 516 layout.
                If spdErrorList.Visible = True OrElse spdErrorList_Sheet1.RowCount = 0 Then
                    spdErrorList.Visible = False
                    spdErrorList_Sheet1.Rows.Clear()
                    spdSekisanMsg.SetBounds(12, 82, 989, 516)
                    txtFile.SetBounds(12, 82, 989, 516)
                End If
                btnErrorVisible.Visible = False
                btnErrorExl.Visible = False
                Cursor.Current = Cursors.WaitCursor
                ' The whole file is read at once. Every line, including a header line if the file
                ' has one, becomes a grid row and is validated like data.
                strCSV = System.IO.File.ReadAllLines(strFileName, System.Text.Encoding.GetEncoding("shift_jis"))
                ' The status form is given the line count as its total, matching the one progress
                ' call per line below.
                mobj_frm_StBar = New frm_StBar("", "", strCSV.Count)
                mobj_frm_StBar.Show()

                IsCSVSekisanCnt = 0
                Dim ColCount As Integer
                ColCount = 0
                txtFile.Text = String.Empty
                ' Both views are reset so that btnChgVisible_Click rebuilds the text view from the
                ' new strCSV.
                spdSekisanMsg_Sheet1.Rows().Clear()
                While IsCSVSekisanCnt < strCSV.Count
                    With spdSekisanMsg_Sheet1
                        Dim TextStr As String = strCSV(IsCSVSekisanCnt)
                        ' Splits on every comma without regard for quotes, and the quotes are
                        ' removed afterwards. A quoted field holding a,b followed by c therefore
                        ' becomes three cells a, b and c, shifting every later field one column to
                        ' the right.
                        ShebetsuDataPathArr = TextStr.Split(strSeparator)
                        ' Inserting at index IsCSVSekisanCnt appends, because the sheet was
                        ' cleared above and exactly one row is added per line.
                        .Rows.Add(IsCSVSekisanCnt, 1)
                        ColCount = 0
                        While ColCount < ShebetsuDataPathArr.Count
                            .Cells(IsCSVSekisanCnt, ColCount).Value = ShebetsuDataPathArr(ColCount).Replace("""", "")
                            .Cells(IsCSVSekisanCnt, ColCount).Locked = True
                            ColCount += 1
                        End While
                    End With
                    IsCSVSekisanCnt += 1
                    ' Progress is reported as the number of lines done so far, out of the total
                    ' passed to the status form's constructor.
                    mobj_frm_StBar.ps_Proccess("インポート中", IsCSVSekisanCnt)
                    mobj_frm_StBar.Refresh()
                End While
                txt_InputFileName.Text = strFileName
                ' Splitting the path on the directory separator leaves the file name as the last
                ' element.
                ShebetsuDataPathArr = strFileName.Split(IO.Path.DirectorySeparatorChar)
                Dim intPathLen As Integer = 0
                intPathLen = ShebetsuDataPathArr.Count
                ' For example, "C:\data\工事A.csv" gives KoujiName "工事A" and CarentFolName
                ' "C:\data\", with the trailing separator. Replace is case-sensitive, so a ".CSV"
                ' extension stays in KoujiName.
                KoujiName = ShebetsuDataPathArr(intPathLen - 1).Replace(".csv", "")
                CarentFolName = strFileName.Replace(ShebetsuDataPathArr(intPathLen - 1), "")
            Else
                Exit Sub
            End If
            ' btnChgVisible and cmd_ChkData are enabled only when at least one line was read; a
            ' check must then pass before cmd_View and cmd_ChgData are enabled again.
            If spdSekisanMsg_Sheet1.Rows.Count <> 0 Then
                btnChgVisible.Enabled = True
                cmd_ChkData.Enabled = True
            End If
            cmd_View.Enabled = False
            cmd_ChgData.Enabled = False
            ' The grid view is shown after every successful import, even if the text view was
            ' showing before.
            spdSekisanMsg.Visible = True
            txtFile.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Finally
            ' Runs on cancel too: the status form is closed and both views are sized for the
            ' layout without the error list.
            mobj_frm_StBar.Close()
            spdSekisanMsg.Width = Me.Width - 35
            spdSekisanMsg.Height = Me.Height - 170
            txtFile.Width = Me.Width - 35
            txtFile.Height = Me.Height - 170
            Cursor.Current = Cursors.Default

        End Try

    End Sub
    Public Function MakeInsMsgSql(ByVal strTableName As String, m_DataConnection As OleDb.OleDbConnection) As Boolean

        '----------------------------------------------------------------------------------------------------------------
        '機能    建築積算メッセージをInsertするSQLを作成・実行する関数
        '引数    strTableName        IN  Insertする先のテーブル名
        '        m_DataConnection    IN  データベースのコネクション
        '戻り値  True - 正常終了 / False - 異常終了
        '機能説明    スプレッドの各行をInsertするSQLを作成し実行する
        '
        '備考            Charactor Code(ANSI)
        '----------------------------------------------------------------------------------------------------------------
        Dim StrSql As New System.Text.StringBuilder
        Dim IntRowNo As Integer
        Dim intColNo As Integer
        Dim CmdSql As OleDb.OleDbCommand
        Dim intMaxLength As Integer

        IntRowNo = 0
        ' The row count is taken once; each row gets its own command carrying 53 parameters.
        intMaxLength = spdSekisanMsg_Sheet1.RowCount
        Try
            With StrSql
                While IntRowNo < intMaxLength
                    intColNo = 0
                    ' Setting Length to 0 empties the builder, so each row's SQL starts fresh
                    ' instead of being appended to the previous statement.
                    .Length = 0
                    .Append(" INSERT INTO ")
                    .Append("[" & strTableName & "]")
                    ' The column list must keep the grid's column order. OleDb parameters are
                    ' positional, so the names @p0 to @p52 given below are ignored, and the Nth
                    ' value goes to the Nth column listed here.
                    .Append(" (")
                    .Append(" 明細コード ,")
                    .Append(" 補助金申請有無表示順コード ,")
                    .Append(" 補助金申請有無区分 ,")
                    .Append(" 工区表示順コード ,")
                    .Append(" 工区区分 ,")
                    .Append(" ゾーン表示順コード ,")
                    .Append(" ゾーン区分 ,")
                    .Append(" 棟表示順コード ,")
                    .Append(" 棟区分 ,")
                    .Append(" 内部外部区分コード ,")
                    .Append(" タイプ表示順コード ,")
                    .Append(" タイプ区分 ,")
                    .Append(" タイプ倍数 ,")
                    .Append(" 階表示順コード ,")
                    .Append(" 階区分 ,")
                    .Append(" 躯体仕上コード ,")
                    .Append(" 集計部位コード ,")
                    .Append(" 部位表示順コード ,")
                    .Append(" 合成名称コード ,")
                    .Append(" 合成名称単位 ,")
                    .Append(" 合成名称 ,")
                    .Append(" 躯体品目名称コード ,")
                    .Append(" 部屋名（部屋略称） ,")
                    .Append(" 部屋コード ,")
                    .Append(" 部屋表示順コード ,")
                    .Append(" 部屋倍数 ,")
                    .Append(" 積算数量 ,")
                    .Append(" 合成名称内順位コード ,")
                    .Append(" 明細データ属性コード ,")
                    .Append(" 補助明細コード ,")
                    .Append(" 表現名称（拾い仕上名称） ,")
                    .Append(" 拾い仕上コード ,")
                    .Append(" 建設資機材コード ,")
                    .Append(" 品名・名称 ,")
                    .Append(" 規格・仕様・摘要 ,")
                    .Append(" 設計記号・機器記号 ,")
                    .Append(" 詳細部位表示順コード ,")
                    .Append(" 詳細部位 ,")
                    .Append(" 部分別コード ,")
                    .Append(" 明細別工種・科目コード ,")
                    .Append(" 科目 ,")
                    .Append(" 細目 ,")
                    .Append(" 部位区分 ,")
                    .Append(" 明細数量 ,")
                    .Append(" 明細数量掛率 ,")
                    .Append(" 明細数量単位 ,")
                    .Append(" 材料単価 ,")
                    .Append(" 材料単価掛率 ,")
                    .Append(" 単価 ,")
                    .Append(" 定価 ,")
                    .Append(" 単価掛率 ,")
                    .Append(" 仕分け区分 ,")
                    .Append(" 明細別備考欄 )")
                    .Append(" VALUES ( ")
                    ' 52 "?," followed by the final "?" gives 53 placeholders, one per column
                    ' listed above; adding a column means changing both loop limits and this list.
                    While intColNo < 52
                        .Append("?,")
                        intColNo = intColNo + 1
                    End While
                    .Append("? ) ")

                    CmdSql = New OleDb.OleDbCommand(StrSql.ToString, m_DataConnection)
                    intColNo = 0
                    While intColNo < 53
                        ' ToDbText turns an empty or missing cell into DBNull, so a blank grid
                        ' cell is stored as NULL rather than as an empty string.
                        CmdSql.Parameters.AddWithValue("@p" & intColNo, ToDbText(spdSekisanMsg_Sheet1.Cells(IntRowNo, intColNo).Value))
                        intColNo = intColNo + 1
                    End While
                    IntRowNo = IntRowNo + 1

                    ' Each row is inserted as soon as its command is built. If one fails, the
                    ' Catch reports it and returns False, and rows inserted earlier remain in the
                    ' table.
                    CmdSql.ExecuteNonQuery()
                End While
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            MakeInsMsgSql = False
            Exit Function
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns the Shift_JIS byte length of the trimmed value, the measure every length limit in
    ''' cmd_ChkData_Click uses. An empty value is counted as "0", giving 1 rather than 0, which
    ''' never exceeds a limit. For example, "ABC" gives 3 and "工区A" gives 5. If the encoding call
    ''' fails, the message is shown and 0 is returned.
    ''' </summary>
    Public Function GetByteCount(target As String) As Integer
        Dim Count As Integer
        Dim TextTarget As String
        Try
            If target = "" Then
                target = "0"
            End If
            ' Trim is applied after the empty substitution, so spaces around a value do not count
            ' toward its limit: " AB " counts 2 bytes.
            TextTarget = target.Trim

            Count = System.Text.Encoding.GetEncoding(mcstr_Encode).GetByteCount(TextTarget)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
        Return Count
    End Function

    ''' <summary>
    ''' Returns the Shared connection as last set by cmd_View_Click, or Nothing before that handler
    ''' has run.
    ''' </summary>
    Public Shared Function GetConection() As OleDb.OleDbConnection
        Return m_DataConnection
    End Function

    ''' <summary>
    ''' Maps Nothing, DBNull and the empty string to DBNull.Value for insertion, and passes anything
    ''' else on in its string form, so "0" stays "0" and a cell of spaces is stored as spaces.
    ''' </summary>
    Private Shared Function ToDbText(value As Object) As Object
        If value Is Nothing OrElse IsDBNull(value) OrElse CStr(value) = "" Then
            Return DBNull.Value
        End If
        Return CStr(value)
    End Function

    ''' <summary>
    ''' Shows or hides the error sheet and resizes the data views to match: Me.Height - 460 with the
    ''' error list showing, Me.Height - 170 without it. It toggles the sheet's Visible, while
    ''' frm_SekisanTool_Resize decides by the spdErrorList control's Visible and sets the sheet to
    ''' match, so a resize shows the sheet again whenever the control is visible.
    ''' </summary>
    Private Sub btnErrorVisible_Click(sender As System.Object, e As System.EventArgs) Handles btnErrorVisible.Click
        Try
            If spdErrorList_Sheet1.Visible = True Then
                spdErrorList_Sheet1.Visible = False
                spdSekisanMsg.SetBounds(12, 82, Me.Width - 35, Me.Height - 170)
                txtFile.SetBounds(12, 82, Me.Width - 35, Me.Height - 170)
            Else
                spdErrorList_Sheet1.Visible = True
                spdSekisanMsg.SetBounds(12, 82, Me.Width - 35, Me.Height - 460)
                txtFile.SetBounds(12, 82, Me.Width - 35, Me.Height - 460)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the error list to an .xls workbook based on the エラーリスト.xls template in the
    ''' application folder, then offers to open the file.
    ''' </summary>
    Private Sub btnErrorExl_Click(sender As System.Object, e As System.EventArgs) Handles btnErrorExl.Click
        Dim SheetCount As Integer = 1
        Dim rowCnt As Integer = 0
        Dim ColCount As Integer = 0
        Dim MaxRows As Integer = spdErrorList_Sheet1.Rows.Count
        Dim DR As DialogResult
        Dim strPath As String


        Try
            ' The default file name carries the current date as yyyyMMdd; strPath is afterwards
            ' used as the path chosen in the save dialog.
            strPath = "エラーリスト_" & DateTime.Now.ToString("yyyyMMdd") & ".xls"

            DR = CFile.gco_SaveFileDlg("", CDef.gcenm_FileType.XLS, strPath, False, Nothing, Nothing, False)

            If DR <> DialogResult.OK Then
                Exit Sub
            End If
            With XlsCreator1
                ' OpenBook takes the output path and the template path, so the new book starts
                ' from the template's layout.
                .OpenBook(strPath, CDef.GetAppPath() & "\エラーリスト.xls")

                .Size(ExcelCreator.xlOrientation.xlPortrait, 100, System.Drawing.Printing.PaperKind.A3)
                .SheetName = "エラーリスト"
                ' &D, &P and &N are Excel header codes for the date, the page number and the page
                ' count.
                .Header("", "&20エラーリスト", "&D    &P/&Nページ")
                .ModeGrid = False
                ' A2 holds the number of error rows; the column headings go in row 3.
                .Cell("A2").Str = MaxRows & "件"


                .Cell("A3").Attr.FontPoint = 11
                .Cell("A3").ColWidth = 6
                .Cell("A3").Str = "行No."
                .Cell("A3").Attr.Box(ExcelCreator.xlBoxType.xlBoxOutline, ExcelCreator.xlLineStyle.xlMedium)
                .Cell("B3").Attr.FontPoint = 11
                .Cell("B3").ColWidth = 48
                .Cell("B3").Str = "エラー内容"
                .Cell("B3").Attr.Box(ExcelCreator.xlBoxType.xlBoxOutline, ExcelCreator.xlLineStyle.xlMedium)

                .Cell("C3").Attr.FontPoint = 11
                .Cell("C3").ColWidth = 75
                .Cell("C3").Str = "修正内容"
                .Cell("C3").Attr.Box(ExcelCreator.xlBoxType.xlBoxOutline, ExcelCreator.xlLineStyle.xlMedium)
                ' Error row rowCnt is written at row index rowCnt + 3, directly after the
                ' headings. Column 0 keeps its value type through Value, while the two text
                ' columns use Str.
                While rowCnt < spdErrorList_Sheet1.Rows.Count

                    .Pos(0, rowCnt + 3).Value = spdErrorList_Sheet1.Cells(rowCnt, 0).Value
                    .Pos(0, rowCnt + 3).Attr.Box(ExcelCreator.xlBoxType.xlBoxOutline, ExcelCreator.xlLineStyle.xlThin)

                    .Pos(1, rowCnt + 3).Str = spdErrorList_Sheet1.Cells(rowCnt, 1).Value
                    .Pos(1, rowCnt + 3).Attr.Box(ExcelCreator.xlBoxType.xlBoxOutline, ExcelCreator.xlLineStyle.xlThin)

                    .Pos(2, rowCnt + 3).Str = spdErrorList_Sheet1.Cells(rowCnt, 2).Value
                    .Pos(2, rowCnt + 3).Attr.Box(ExcelCreator.xlBoxType.xlBoxOutline, ExcelCreator.xlLineStyle.xlThin)
                    rowCnt = rowCnt + 1
                End While
                ' The outer border spans the same row indexes the loop wrote, 3 through rowCnt +
                ' 2; with 5 error rows that is 3 to 7.
                .Pos(0, 3, 2, rowCnt + 2).Attr.Box(ExcelCreator.xlBoxType.xlBoxOutline, ExcelCreator.xlLineStyle.xlMedium)
                ' CloseBook(True) saves the workbook, so the file exists on disk only from this
                ' point.
                .CloseBook(True)
            End With
            ' Offers to open the file only when Excel is registered (COM, so only on Windows).
            ' Process.Start opens it with whatever program is associated with .xls.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse Type.GetTypeFromProgID("Excel.Application") Is Nothing Then
                MessageBox.Show("エラーリスト.xls を作成しました。", "完了メッセージ")
            Else
                Dim DialogRtn As System.Windows.Forms.DialogResult
                DialogRtn = MessageBox.Show("エラーリスト.xls を作成しました。" & vbLf & vbCr _
                                    & "作成した Excel ファイルを開きますか？", "完了メッセージ",
                                    System.Windows.Forms.MessageBoxButtons.YesNo)



                If DialogRtn = DialogResult.Yes Then
                    System.Diagnostics.Process.Start(strPath)
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the data views at the form's width minus 35 and chooses their height by whether the
    ''' spdErrorList control is visible, making the sheet's visibility follow the control.
    ''' </summary>
    Private Sub frm_SekisanTool_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        Try
            spdSekisanMsg.Width = Me.Width - 35
            spdSekisanMsg.Height = Me.Height - 170
            txtFile.Width = Me.Width - 35
            txtFile.Height = Me.Height - 170
            If spdErrorList.Visible = True Then
                spdErrorList_Sheet1.Visible = True
                spdSekisanMsg.SetBounds(12, 82, Me.Width - 35, Me.Height - 460)
                txtFile.SetBounds(12, 82, Me.Width - 35, Me.Height - 460)
            Else
                spdErrorList_Sheet1.Visible = False
                spdSekisanMsg.SetBounds(12, 82, Me.Width - 35, Me.Height - 170)
                txtFile.SetBounds(12, 82, Me.Width - 35, Me.Height - 170)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Scrolls the data grid to the cell an error row refers to. The row comes from column 0, which
    ''' holds the 1-based grid row, hence the minus 1. The column is found by matching the text
    ''' before the full-width colon in column 2 against each column label of spdSekisanMsg.
    ''' </summary>
    Private Sub spdErrorList_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdErrorList.EnterCell
        Dim ColumnCount As Integer = 0
        Dim ColomnName As String
        Dim intRowCount = spdErrorList_Sheet1.Models.Selection.LeadRow
        ' Column 0 always holds RowCount + 1 as written by cmd_ChkData_Click and its helpers,
        ' which Integer.Parse reads back as a number.
        Dim intRowNo As Integer = Integer.Parse(spdErrorList_Sheet1.Cells(intRowCount, 0).Value)
        Dim Remarks As String
        Dim IndexOfColon As Integer

        Remarks = spdErrorList_Sheet1.Cells(intRowCount, 2).Value
        ' Every error row written in this class contains "：" in column 2, and this lookup depends
        ' on it.
        IndexOfColon = Remarks.IndexOf("：")
        ColomnName = Remarks.Substring(0, IndexOfColon)
        With spdSekisanMsg_Sheet1
            ' If no label matches, ColumnCount ends equal to the sheet's column count, one past
            ' the last column, and that value is passed to SetViewportLeftColumn.
            While ColumnCount < spdSekisanMsg_Sheet1.ColumnCount
                If .Columns(ColumnCount).Label = ColomnName Then
                    Exit While
                End If
                ColumnCount += 1
            End While
        End With
        ' Viewport index 0 is the grid's first viewport; scrolling it puts the matched column at
        ' the left edge and the erroneous row at the top.
        spdSekisanMsg.SetViewportLeftColumn(0, ColumnCount)
        spdSekisanMsg.SetViewportTopRow(0, intRowNo - 1)
    End Sub

End Class
