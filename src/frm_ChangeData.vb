''' <summary>
''' Exports the rows shown on frm_SekisanTool's sheet in one of three file formats, chosen by radio
''' button: a tab-separated CI_NET .txt file plus a companion cih file, a comma-separated BCS.CSV
''' file, or a wider comma-separated KBCS .csv file plus a cih file. On OK, the sheet rows are
''' copied into the BCS output table of TEMP.mdb through the shared m_DataConnection. GetDataSql
''' then groups and sums them, and the chosen export function walks the ordered result, breaking on
''' the work-item code and the inside/outside code and calling the row writers further down. The row
''' writers emit fixed field layouts, and MidB cuts Shift_JIS text by bytes to fit field widths. The
''' steps must run in this order: fncInputCheck, table delete, InsertBcsTBL, export; btnOK_Click
''' closes the connection when it ends.
''' </summary>
Public Class frm_ChangeData
#Region "定数宣言"
    'フォームID 
    Private Const mcstr_FormName As String = "建築積算メッセージ"
    'モジュールID 
    Private Const mcstr_PGName As String = "frm_ChangeData"

    Public Const strTableName As String = "建築積算メッセージファイル"
    ''' <summary>
    ''' Work table in TEMP.mdb. btnOK_Click empties it, InsertBcsTBL fills it with one row per sheet
    ''' item, and GetDataSql reads it back grouped. All three export paths read only from this
    ''' table, so its column names must match both the INSERT list and the SELECT list.
    ''' </summary>
    Public Const strBCSTableName As String = "BCS出力TBL"

    ''' <summary>
    ''' Encoding name shared by every output StreamWriter and by MidB's byte counting. Byte limits
    ''' such as 32 for names, 30 for specs and 4 for units are therefore measured in Shift_JIS,
    ''' where full-width characters take two bytes.
    ''' </summary>
    Private Const mcstr_Encode As String = "Shift_JIS"

#End Region

#Region "変数宣言"
    ''' <summary>
    ''' Shared connection set in btnOK_Click and used, without being passed, by InsertBcsTBL and the
    ''' three export functions. It is only usable between the open in btnOK_Click and the Close in
    ''' its Finally block; called outside that window, those functions find it Nothing or closed.
    ''' </summary>
    Public Shared m_DataConnection As System.Data.OleDb.OleDbConnection = Nothing
#End Region

#Region "メソッド"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Centers the form on its owner and moves the output box caret to the end, so the file-name
    ''' end of a long path stays visible.
    ''' </summary>
    Private Sub frm_ChangeData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterParent
        Me.txtOutPut.SelectionStart = txtOutPut.TextLength
    End Sub

    ''' <summary>
    ''' Builds a default output path from frm_SekisanTool.CarentFolName, the prefix "cim_", the work
    ''' name and the chosen format's extension, then opens the save dialog with it. BCS always uses
    ''' the fixed name BCS.CSV. Example: with a folder value ending in a separator, work name A and
    ''' CI_NET checked, the box gets that folder followed by cim_A.txt.
    ''' </summary>
    Private Sub btnSansyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSansyo.Click
        Try
            ' The placeholder prompt counts as no name, so a file name is never built from the
            ' prompt text itself.
            If Me.txtWorkName.Text = String.Empty Or Me.txtWorkName.Text = "工事名称を入力してください" Then
                MessageBox.Show("工事名称を入力してください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Radio buttons are tested in this order. If none is checked, the warning below shows,
            ' the path box is left unchanged and no dialog opens.
            If Me.rbnCI_NET.Checked Then

                Me.txtOutPut.Text = frm_SekisanTool.CarentFolName & "cim_" & Me.txtWorkName.Text & ".txt"

            ElseIf Me.rbnKBCS.Checked Then

                Me.txtOutPut.Text = frm_SekisanTool.CarentFolName & "cim_" & Me.txtWorkName.Text & ".csv"

            ElseIf Me.rbnBCS.Checked Then

                Me.txtOutPut.Text = frm_SekisanTool.CarentFolName & "BCS.CSV"

            Else
                MessageBox.Show("ファイル形式にチェックをしてください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Exit Sub
            End If

            ' Runs only after txtOutPut holds the default, because fco_ReferOutputFileName hands
            ' that text to the dialog as the starting file name.
            fco_ReferOutputFileName()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the save dialog in a fixed starting folder, using the TEXT filter for CI_NET and the
    ''' CSV filter for the other two formats. Only when the dialog returns OK is the box
    ''' overwritten; cancelling keeps the default built by btnSansyo_Click. Errors are shown in a
    ''' message box and leave the box as it was.
    ''' </summary>
    Private Sub fco_ReferOutputFileName()

        Try
            ' Fixed starting folder for the dialog, independent of CarentFolName, which is used
            ' only for the default name.
            Dim strDir As String = "C:\Documents and Settings\User\デスクトップ\"
            Dim enmFileType As CDef.gcenm_FileType

            Dim strReadFileName As String = Me.txtOutPut.Text
            Dim strPathName As String = ""
            Dim dge_Result As Windows.Forms.DialogResult

            ' CI_NET writes .txt while BCS and KBCS write .csv, so the dialog filter follows the
            ' same split as the extension rule in fncInputCheck.
            If Me.rbnCI_NET.Checked Then

                enmFileType = CDef.gcenm_FileType.TEXT

            Else

                enmFileType = CDef.gcenm_FileType.CSV

            End If

            ' strReadFileName starts as the current box text and is the value copied back to the
            ' box when the result is OK.
            dge_Result = CFile.gco_SaveFileDlg(strDir, enmFileType, strReadFileName, False, strPathName, Nothing, False)

            If dge_Result = Windows.Forms.DialogResult.OK Then
                Me.txtOutPut.Text = strReadFileName
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Checking BCS requires a work name. Without one, the warning shows and the button is
    ''' unchecked again; that raises this handler once more with Checked False, and the second run
    ''' does nothing. With a name, the output box gets the fixed BCS.CSV path under CarentFolName.
    ''' </summary>
    Private Sub rbnBCS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnBCS.CheckedChanged
        Try

            If Me.rbnBCS.Checked Then
                If Me.txtWorkName.Text = "" Or Me.txtWorkName.Text = "工事名称を入力してください" Then
                    MessageBox.Show("工事名称を入力してください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.rbnBCS.Checked = False
                    Exit Sub
                End If

                Me.txtOutPut.Text = frm_SekisanTool.CarentFolName & "BCS.CSV"
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Same guard as the BCS handler. On success the default becomes CarentFolName &amp; "cim_"
    ''' &amp; work name &amp; ".csv", which already meets the cim_ prefix and .csv extension that
    ''' fncInputCheck demands for this format.
    ''' </summary>
    Private Sub rbnKBCS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnKBCS.CheckedChanged
        Try

            If Me.rbnKBCS.Checked Then
                If Me.txtWorkName.Text = "" Or Me.txtWorkName.Text = "工事名称を入力してください" Then
                    MessageBox.Show("工事名称を入力してください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.rbnKBCS.Checked = False
                    Exit Sub
                End If

                Me.txtOutPut.Text = frm_SekisanTool.CarentFolName & "cim_" & Me.txtWorkName.Text & ".csv"

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Same guard again; the default gets the .txt extension that fncInputCheck requires for
    ''' CI_NET, together with the cim_ prefix it also checks.
    ''' </summary>
    Private Sub rbnCI_NET_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCI_NET.CheckedChanged
        Try
            If Me.rbnCI_NET.Checked Then
                If Me.txtWorkName.Text = "" Or Me.txtWorkName.Text = "工事名称を入力してください" Then
                    MessageBox.Show("工事名称を入力してください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.rbnCI_NET.Checked = False
                    Exit Sub
                End If

                Me.txtOutPut.Text = frm_SekisanTool.CarentFolName & "cim_" & Me.txtWorkName.Text & ".txt"

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole export in a fixed order: fncInputCheck validates and asks for confirmation,
    ''' the connection to TEMP.mdb is opened, the BCS output table is emptied, InsertBcsTBL refills
    ''' it from the sheet, and only then does the selected export function read it. Any exception
    ''' shows its message. The Finally block always resets the wait cursor set by fncInputCheck and
    ''' closes the reader and the shared connection, so each click opens a fresh connection.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strSQL As System.Text.StringBuilder
        Dim ocmd_SelectCommand As System.Data.OleDb.OleDbCommand = Nothing
        Dim odr_DataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim istr_OrderByString As String = ""
        Dim strfilecname As String

        strSQL = New System.Text.StringBuilder()
        Dim count As Integer = 0
        Dim MeiCount As Integer = 0
        Dim TmpName As String = ""
        Dim strFilter As String = ""
        Dim strFilePath As String = ""
        Dim ds As DataSet = Nothing

        Dim objEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(mcstr_Encode)
        Dim objSW As System.IO.StreamWriter = Nothing

        Try

            'INPUT CHECK
            If Not fncInputCheck() Then
                ' fncInputCheck has already shown its own message, including when the user cancels
                ' the confirmation question.
                Exit Sub
            End If

            'ACCESSのオープン
            m_DataConnection = CDB.m_Open(My.Computer.FileSystem.CombinePath(frm_SekisanTool.G_strDataDBDir, "TEMP.mdb"))

            'Insert関連は消す

            ' データを削除する
            With strSQL
                .Length = 0
                ' DELETE * with no WHERE clause clears every row left by an earlier run, so the
                ' grouping in GetDataSql never mixes old and new rows.
                .Append(" DELETE * FROM ")
                .Append("[" & strBCSTableName & "]")

            End With

            'データアダプタを設定
            ocmd_SelectCommand = New System.Data.OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)
            ocmd_SelectCommand.ExecuteNonQuery()

            ' This must run after the delete and before any export. After an error it has shown,
            ' nothing is exported from the partly filled table.
            If Not InsertBcsTBL() Then
                Exit Sub
            End If

            strSQL = GetDataSql()

            'データアダプタを設定
            ocmd_SelectCommand = New System.Data.OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)

            'データリーダーの設定
            odr_DataReader = ocmd_SelectCommand.ExecuteReader()

            ' The path is used as typed or chosen. Each export overwrites that file, and the
            ' CI_NET and KBCS exports also derive and overwrite the cih file next to it.
            strfilecname = Me.txtOutPut.Text

            ' Select Case True runs the first Case whose radio button is checked. If none is
            ' checked, no file is written, although the work table has already been refilled.
            Select Case True
                Case Me.rbnCI_NET.Checked
                    ' Each export shows its own error in a message box before returning False, so
                    ' a failure shows two messages: the error text first and then this one.
                    If OutPutBCSCI_Net(strfilecname) Then
                        MessageBox.Show(rbnCI_NET.Text & "のデータ変換が終了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else
                        MessageBox.Show(rbnCI_NET.Text & "のデータ変換が異常終了しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Case Me.rbnBCS.Checked
                    If OutPutBCS(strfilecname) Then
                        MessageBox.Show(rbnBCS.Text & "のデータ変換が終了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else
                        MessageBox.Show(rbnBCS.Text & "のデータ変換が異常終了しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Case Me.rbnKBCS.Checked
                    If OutPutExBCS(strfilecname) Then
                        MessageBox.Show(rbnKBCS.Text & "のデータ変換が終了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(rbnKBCS.Text & "のデータ変換が異常終了しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
            End Select

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

        Finally

            ' Restores the cursor that fncInputCheck set to WaitCursor, whether the export
            ' finished, failed, or stopped at a check or a cancelled question.
            Cursor.Current = System.Windows.Forms.Cursors.Default
            If Not odr_DataReader Is Nothing Then odr_DataReader.Close()
            ' Closing here ends m_DataConnection's use for this click; the export functions rely
            ' on it staying open while they run.
            If Not m_DataConnection Is Nothing Then m_DataConnection.Close()

        End Try
    End Sub

    ''' <summary>
    ''' CI-NETデータ変換用出力
    ''' </summary>
    Private Function OutPutBCSCI_Net(ByVal FilePath As String) As Boolean
        Dim strSQL As System.Text.StringBuilder
        Dim ocmd_SelectCommand As System.Data.OleDb.OleDbCommand = Nothing
        Dim odr_DataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim istr_OrderByString As String = ""

        strSQL = New System.Text.StringBuilder()
        Dim count As Integer = 0
        Dim MeiCount As Integer = 0
        Dim TmpName As String = ""
        Dim strFilter As String = ""
        Dim ds As DataSet = Nothing
        Dim objEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(mcstr_Encode)
        Dim objSW As System.IO.StreamWriter = Nothing

        ' Writes the CI_NET pair of files. The .txt file holds one CISyumokuRow, then, for each
        ' work-item code group, a CIKamokuRow, section comment lines, one CIMeisaiRow per grouped
        ' item, its extra spec lines and a closing section subtotal line. The cih file holds the
        ' single AllInfoRow line. Returns True once both are written, or shows the error and
        ' returns False.
        Try

            ' Runs its own grouped query on m_DataConnection, so it depends on InsertBcsTBL having
            ' filled the table first in this click.
            strSQL = GetDataSql()

            'データアダプタを設定
            ocmd_SelectCommand = New System.Data.OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)

            'データリーダーの設定
            odr_DataReader = ocmd_SelectCommand.ExecuteReader()

            ' False overwrites any existing file rather than appending, and every value is encoded
            ' as Shift_JIS.
            objSW = New System.IO.StreamWriter(FilePath, False, objEncoding)

            CISyumokuRow(objSW)

            With objSW

                ' kJud holds the previous row's work-item code. It starts empty, so the first row
                ' opens group 1 unless that row's code is itself empty.
                Dim kJud As String = ""
                Dim KeepKamoku As String = ""
                Dim CountKamoku As Integer = 0
                Dim KeepKikakuRow As Integer = 1
                ' MeisaiRow numbers the lines within the current group, section headings and
                ' subtotals included, and becomes the last four digits of each CI line key.
                Dim MeisaiRow As Integer = 1
                Dim NaiGai As String = "" '内部外部区分
                Dim KikakuCount As Integer = 3
                Dim KikauCount2 As Integer = 1

                ' Rows arrive sorted by numeric work-item code and then by inside/outside code, so
                ' each code forms one contiguous block and any change of value marks a group
                ' boundary.
                While (odr_DataReader.Read)
                    If kJud <> CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード")) Then
                        ' A section is open only after a heading line has set NaiGai, so a group
                        ' whose rows all carry code "9" gets no subtotal line.
                        If NaiGai <> "" Then
                            CISumCommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                            MeisaiRow += 1
                        End If

                        ' Group numbers run 1, 2, 3 in reading order and appear in the key of
                        ' every following line of the group.
                        CountKamoku += 1
                        KeepKamoku = CText.gco_Ckara(odr_DataReader("FST_科目"))
                        CIKamokuRow(objSW, CountKamoku, KeepKamoku, CText.gco_Ckara(odr_DataReader("FST_建設資機材コード")), CText.gco_Ckara(odr_DataReader("FST_設計記号・機器記号")),
                                    CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード")), CText.gco_Ckara(odr_DataReader("FST_詳細部位表示順コード")), CText.gco_Ckara(odr_DataReader("FST_定価")),
                                    CText.gco_Ckara(odr_DataReader("FST_単価掛率")), CText.gco_Ckara(odr_DataReader("FST_仕分け区分")))
                        ' Resetting here makes each group's numbering restart at 1 and start with
                        ' no open section.
                        MeisaiRow = 1
                        NaiGai = ""
                        KeepKikakuRow = 1
                    End If

                    '内部記号が"9"の場合は集計時にセット
                    If CText.gco_Ckara(odr_DataReader("内部外部区分コード")) <> "9" Then
                        ' Example: codes 1, 1, 2 in one group give a (外部) heading before the first
                        ' row, then 外部計 and a (内部) heading before the third row, and 内部計 when the
                        ' group closes. A "9" row is listed under whichever section is open at
                        ' that point.
                        If NaiGai <> CText.gco_Ckara(odr_DataReader("内部外部区分コード")) Then
                            If NaiGai <> "" Then
                                CISumCommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                                MeisaiRow += 1
                            End If
                            NaiGai = CText.gco_Ckara(odr_DataReader("内部外部区分コード"))
                            CICommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                            MeisaiRow += 1
                        End If
                    End If
                    ' Updated after the break test, so the next row compares against this one.
                    kJud = CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード"))
                    ' The quantity is the summed SUM_明細数量 value passed as text; CIMeisaiRow rounds
                    ' it to two decimals before writing.
                    CIMeisaiRow(objSW, CountKamoku, MeisaiRow, CText.gco_Ckara(odr_DataReader("FST_品名・名称")), CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要1")),
                               CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要2")), CStr(CText.gco_CDecZero(odr_DataReader("SUM_明細数量"))), CText.gco_Ckara(odr_DataReader("FST_明細数量単位")),
                               CText.gco_Ckara(odr_DataReader("FST_単価")), CText.gco_Ckara(odr_DataReader("FST_明細別備考欄")), CText.gco_Ckara(odr_DataReader("FST_建設資機材コード")),
                               CText.gco_Ckara(odr_DataReader("FST_設計記号・機器記号")), CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード")), CText.gco_Ckara(odr_DataReader("FST_詳細部位表示順コード")),
                               CText.gco_Ckara(odr_DataReader("FST_定価")), CText.gco_Ckara(odr_DataReader("FST_単価掛率")), CText.gco_Ckara(odr_DataReader("FST_仕分け区分")), CText.gco_Ckara(odr_DataReader("FST_詳細部位")))

                    ' Extra spec lines below take the following numbers, so an item line and its
                    ' spec lines share one numbering.
                    MeisaiRow += 1
                    KikakuCount = 3
                    KikauCount2 = 1
                    ' Columns 3 to 50 are read in pairs (3,4), (5,6) up to (49,50), giving at most
                    ' 24 extra lines. The loop stops at the first empty odd column. Example: 摘要3
                    ' "A", 摘要4 "B", 摘要5 "C", with 摘要6 and 摘要7 empty, gives two lines: A and B,
                    ' then C with an empty second value.
                    For KikakuCount = 3 To 50 Step 2
                        If CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & KikakuCount)) = "" Then
                            Exit For
                        End If

                        ' KikauCount2 restarts at 1 for every item, so each item's spec lines
                        ' carry 01, 02 and so on in their fifth value.
                        CIKikakuCommentRow(objSW, CountKamoku, MeisaiRow, KikauCount2, CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & KikakuCount)),
                                           CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & KikakuCount + 1)))
                        MeisaiRow += 1
                        KikauCount2 += 1
                    Next

                End While
                ' Closes the last open section. Unlike OutPutBCS, this format writes no group or
                ' overall total lines.
                If NaiGai <> "" Then
                    CISumCommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                End If
                ' .Close finishes the .txt file before objSW is reassigned to the cih writer, so
                ' the Finally block afterwards deals only with the cih writer.
                .Close()
            End With


            'cihファイル
            FilePath = IO.Path.Combine(IO.Path.GetDirectoryName(FilePath), Replace(IO.Path.GetFileName(FilePath), "cim", "cih"))

            ' The cih path is the cim path with "cim" replaced by "cih" in the file name only.
            ' fncInputCheck requires the file name to start with "cim_", so the two names always
            ' differ.
            objSW = New System.IO.StreamWriter(FilePath, False, objEncoding)

            ' AllInfoRow writes one line and closes the writer itself, so the later Close in
            ' Finally has no further effect.
            AllInfoRow(objSW)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Return False

        Finally
            ' On an exception these closes release whatever file and reader are open; a failed
            ' export leaves a partly written file but no open handle.
            If Not objSW Is Nothing Then objSW.Close()
            If Not odr_DataReader Is Nothing Then odr_DataReader.Close()
        End Try
    End Function


    ''' <summary>
    ''' Writes BCS.CSV as a nested series of comma-separated rows. A work-name row and a 建築工事 row
    ''' come first. Each work-item code then gets a KamokuRow, section heading, item and spec rows,
    ''' and a SumKamokuRow. SumSyumokuRow and SumKoujiNameRow come last, closing the top two rows in
    ''' reverse order of opening. Returns True after the file is closed, or shows the error and
    ''' returns False.
    ''' </summary>
    Private Function OutPutBCS(ByVal FilePath As String) As Boolean
        Dim strSQL As System.Text.StringBuilder
        Dim ocmd_SelectCommand As System.Data.OleDb.OleDbCommand = Nothing
        Dim odr_DataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim istr_OrderByString As String = ""

        strSQL = New System.Text.StringBuilder()
        Dim count As Integer = 0
        Dim MeiCount As Integer = 0
        Dim TmpName As String = ""
        Dim strFilter As String = ""
        Dim ds As DataSet = Nothing
        Dim objEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(mcstr_Encode)
        Dim objSW As System.IO.StreamWriter = Nothing

        '明細の規格項目の確定用変数
        Dim NextKikakuCount As Integer = 3

        Try

            ' The query's sort order is what keeps the nesting correct; sorting it differently
            ' would split groups and repeat their header and total rows.
            strSQL = GetDataSql()

            'データアダプタを設定
            ocmd_SelectCommand = New System.Data.OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)

            'データリーダーの設定
            odr_DataReader = ocmd_SelectCommand.ExecuteReader()

            objSW = New System.IO.StreamWriter(FilePath, False, objEncoding)

            ' Both top rows are written before any data, even when the query returns no rows.
            KoujiNameRow(objSW)

            SyumokuRow(objSW)

            With objSW

                Dim kJud As String = ""
                Dim KeepKamoku As String = ""
                Dim NaiGai As String = "" '内部外部区分
                Dim CountKamoku As Integer = 0
                Dim KeepKikakuRow As Integer = 1
                ' Line number within the group, written to field 8 of section, item, spec and
                ' subtotal rows; group header and group total rows leave field 8 empty.
                Dim MeisaiRowNo As Integer = 1

                While (odr_DataReader.Read)
                    ' On a code change, the previous group is closed first (the open section's
                    ' subtotal, then the group total row) before the new group's header, so rows
                    ' stay properly nested.
                    If kJud <> CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード")) Then
                        If NaiGai <> "" Then
                            SumCommentRow(objSW, CountKamoku, MeisaiRowNo, NaiGai)
                            MeisaiRowNo += 1
                        End If
                        ' kJud is empty before the first group, so no total row is written ahead
                        ' of the first header.
                        If kJud <> "" Then
                            SumKamokuRow(objSW, CountKamoku, KeepKamoku)
                        End If

                        ' CountKamoku goes into field 1 of every row of the group. KeepKamoku is
                        ' kept so the group's total row can repeat the name with 計 appended.
                        CountKamoku += 1
                        KeepKamoku = CText.gco_Ckara(odr_DataReader("FST_科目"))
                        KamokuRow(objSW, CountKamoku, KeepKamoku)
                        ' Each group's line numbers start again at 1.
                        MeisaiRowNo = 1
                        NaiGai = ""
                        KeepKikakuRow = 1
                    End If

                    '内部記号が"9"の場合は集計時にセット
                    If CText.gco_Ckara(odr_DataReader("内部外部区分コード")) <> "9" Then
                        ' A new non-"9" code closes any open section with SumCommentRow and opens
                        ' the next with CommentRow; each takes the next line number.
                        If NaiGai <> CText.gco_Ckara(odr_DataReader("内部外部区分コード")) Then
                            If NaiGai <> "" Then
                                SumCommentRow(objSW, CountKamoku, MeisaiRowNo, NaiGai)
                                MeisaiRowNo += 1
                            End If
                            NaiGai = CText.gco_Ckara(odr_DataReader("内部外部区分コード"))
                            CommentRow(objSW, CountKamoku, MeisaiRowNo, NaiGai)
                            MeisaiRowNo += 1
                        End If
                    End If
                    kJud = CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード"))
                    ' This layout takes only the name, specs 1 and 2, summed quantity, unit,
                    ' price, remark and 詳細部位; the code columns read for the other formats are not
                    ' written here.
                    MeisaiRow(objSW, CountKamoku, MeisaiRowNo, CText.gco_Ckara(odr_DataReader("FST_品名・名称")), CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要1")), _
                               CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要2")), CStr(CText.gco_CDecZero(odr_DataReader("SUM_明細数量"))), CText.gco_Ckara(odr_DataReader("FST_明細数量単位")), _
                               CText.gco_Ckara(odr_DataReader("FST_単価")), CText.gco_Ckara(odr_DataReader("FST_明細別備考欄")), CText.gco_Ckara(odr_DataReader("FST_詳細部位")))

                    MeisaiRowNo += 1
                    NextKikakuCount = 3

                    ' Same pairing of spec columns as the CI_NET export, but KikakuCommentRow
                    ' carries no counter of its own; the line number alone orders the spec rows.
                    For NextKikakuCount = 3 To 50 Step 2
                        If CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & NextKikakuCount)) = "" Then
                            Exit For
                        End If

                        KikakuCommentRow(objSW, CountKamoku, MeisaiRowNo, CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & NextKikakuCount)), _
                                           CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & NextKikakuCount + 1)))
                        MeisaiRowNo += 1
                        If NextKikakuCount = 47 Then
                            NextKikakuCount = 47
                        End If

                    Next


                End While

                ' Final closing sequence: the last section's subtotal, then the last group's
                ' total, then the 建築工事 and work-name totals. With no rows at all, SumKamokuRow is
                ' still written, with group 0 and the name "計".
                If NaiGai <> "" Then
                    SumCommentRow(objSW, CountKamoku, MeisaiRowNo, NaiGai)
                End If
                SumKamokuRow(objSW, CountKamoku, KeepKamoku)
                SumSyumokuRow(objSW)
                SumKoujiNameRow(objSW)
                ' .Close flushes the file, so the Close in Finally has no further effect on
                ' success.
                .Close()
            End With


            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Return False

        Finally
            If Not objSW Is Nothing Then objSW.Close()
            If Not odr_DataReader Is Nothing Then odr_DataReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes the KBCS .csv file with the same nesting as OutPutBCS, but through the wider Ex row
    ''' writers. These add 建設資機材コード, 設計記号・機器記号, 明細別工種・科目コード, 詳細部位表示順コード, 定価, 単価掛率 and 仕分け区分. Section
    ''' heading and subtotal rows come from the same writers OutPutBCS uses. A cih file with one
    ''' ExAllInfoRow line follows. Returns True after both files, or shows the error and returns
    ''' False.
    ''' </summary>
    Private Function OutPutExBCS(ByVal FilePath As String) As Boolean
        Dim strSQL As System.Text.StringBuilder
        Dim ocmd_SelectCommand As System.Data.OleDb.OleDbCommand = Nothing
        Dim odr_DataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim istr_OrderByString As String = ""

        strSQL = New System.Text.StringBuilder()
        Dim count As Integer = 0
        Dim MeiCount As Integer = 0
        Dim TmpName As String = ""
        Dim strFilter As String = ""
        Dim ds As DataSet = Nothing
        Dim objEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(mcstr_Encode)
        Dim objSW As System.IO.StreamWriter = Nothing

        '明細の規格項目の確定用変数
        Dim NextKikakuCount As Integer = 3

        Try

            strSQL = GetDataSql()

            'データアダプタを設定
            ocmd_SelectCommand = New System.Data.OleDb.OleDbCommand(strSQL.ToString(), m_DataConnection)

            'データリーダーの設定
            odr_DataReader = ocmd_SelectCommand.ExecuteReader()

            ' Overwrites any existing file; both this file and the cih file are written in
            ' Shift_JIS.
            objSW = New System.IO.StreamWriter(FilePath, False, objEncoding)
            ' Header rows come before any data, as in OutPutBCS, so an empty result still yields a
            ' file with header and total rows.
            ExKoujiNameRow(objSW)

            ExSyumokuRow(objSW)

            With objSW

                Dim kJud As String = ""
                Dim KeepKamoku As String = ""
                Dim CountKamoku As Integer = 0
                Dim KeepKikakuRow As Integer = 1
                Dim MeisaiRow As Integer = 1
                Dim NaiGai As String = "" '内部外部区分

                While (odr_DataReader.Read)
                    ' Same control break as OutPutBCS. The first row of each group also supplies
                    ' the code columns passed to ExKamokuRow, so later rows of the group do not
                    ' change the header.
                    If kJud <> CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード")) Then
                        If NaiGai <> "" Then
                            SumCommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                            MeisaiRow += 1
                        End If
                        If kJud <> "" Then
                            ExSumKamokuRow(objSW, CountKamoku, KeepKamoku)
                        End If

                        CountKamoku += 1
                        KeepKamoku = CText.gco_Ckara(odr_DataReader("FST_科目"))
                        ExKamokuRow(objSW, CountKamoku, KeepKamoku, CText.gco_Ckara(odr_DataReader("FST_建設資機材コード")), CText.gco_Ckara(odr_DataReader("FST_設計記号・機器記号")),
                                    CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード")), CText.gco_Ckara(odr_DataReader("FST_詳細部位表示順コード")), CText.gco_Ckara(odr_DataReader("FST_定価")),
                                    CText.gco_Ckara(odr_DataReader("FST_単価掛率")), CText.gco_Ckara(odr_DataReader("FST_仕分け区分")))
                        MeisaiRow = 1
                        NaiGai = ""
                        KeepKikakuRow = 1
                    End If

                    '内部記号が"9"の場合は集計時にセット
                    If CText.gco_Ckara(odr_DataReader("内部外部区分コード")) <> "9" Then
                        If NaiGai <> CText.gco_Ckara(odr_DataReader("内部外部区分コード")) Then
                            If NaiGai <> "" Then
                                SumCommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                                MeisaiRow += 1
                            End If
                            NaiGai = CText.gco_Ckara(odr_DataReader("内部外部区分コード"))
                            CommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                            MeisaiRow += 1
                        End If
                    End If
                    kJud = CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード"))
                    ' ExMeisaiRow splits the name and remark by byte length exactly as MeisaiRow
                    ' does, then appends this row's code columns in fields 25 to 31.
                    ExMeisaiRow(objSW, CountKamoku, MeisaiRow, CText.gco_Ckara(odr_DataReader("FST_品名・名称")), CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要1")), _
                               CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要2")), CStr(CText.gco_CDecZero(odr_DataReader("SUM_明細数量"))), CText.gco_Ckara(odr_DataReader("FST_明細数量単位")), _
                               CText.gco_Ckara(odr_DataReader("FST_単価")), CText.gco_Ckara(odr_DataReader("FST_明細別備考欄")), CText.gco_Ckara(odr_DataReader("FST_建設資機材コード")),
                               CText.gco_Ckara(odr_DataReader("FST_設計記号・機器記号")), CText.gco_Ckara(odr_DataReader("FST_明細別工種・科目コード")), CText.gco_Ckara(odr_DataReader("FST_詳細部位表示順コード")),
                               CText.gco_Ckara(odr_DataReader("FST_定価")), CText.gco_Ckara(odr_DataReader("FST_単価掛率")), CText.gco_Ckara(odr_DataReader("FST_仕分け区分")), CText.gco_Ckara(odr_DataReader("FST_詳細部位")))

                    MeisaiRow += 1

                    Dim NumStr As String = CText.gco_Ckara(odr_DataReader("FST_建設資機材コード"))

                    For NextKikakuCount = 3 To 50 Step 2
                        If CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & NextKikakuCount)) = "" Then
                            Exit For
                        End If

                        KikakuCommentRow(objSW, CountKamoku, MeisaiRow, CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & NextKikakuCount)),
                                           CText.gco_Ckara(odr_DataReader("FST_規格・仕様・摘要" & NextKikakuCount + 1)))
                        MeisaiRow += 1
                        If NextKikakuCount = 47 Then
                            NextKikakuCount = 47
                        End If

                    Next

                End While

                If NaiGai <> "" Then
                    SumCommentRow(objSW, CountKamoku, MeisaiRow, NaiGai)
                End If
                ' Same closing totals as OutPutBCS, written by the Ex writers.
                ExSumKamokuRow(objSW, CountKamoku, KeepKamoku)
                ExSumSyumokuRow(objSW)
                ExSumKoujiNameRow(objSW)
                ' Closes the csv before objSW points at the cih writer. The With block still
                ' refers to the first writer, so this .Close cannot touch the new one.
                .Close()

                'cihファイル
                FilePath = IO.Path.Combine(IO.Path.GetDirectoryName(FilePath), Replace(IO.Path.GetFileName(FilePath), "cim", "cih"))

                ' The cih name replaces every "cim" in the file name only, leaving the directory
                ' alone. Example: cim_A.csv becomes cih_A.csv.
                objSW = New System.IO.StreamWriter(FilePath, False, objEncoding)

                ' ExAllInfoRow closes the writer it receives, so the Close in Finally afterwards
                ' has no further effect.
                ExAllInfoRow(objSW)

            End With

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Return False

        Finally
            If Not objSW Is Nothing Then objSW.Close()
            If Not odr_DataReader Is Nothing Then odr_DataReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the SELECT every export reads. It returns one row per distinct combination of
    ''' work-item code, inside/outside code, grouping and display-order codes, material code, name,
    ''' the 50 spec columns and unit. Quantities are summed, and other columns are taken from one
    ''' row of the combination. Exceptions are shown in a message box.
    ''' </summary>
    Private Function GetDataSql() As System.Text.StringBuilder

        Dim strSQL As System.Text.StringBuilder

        Try
            strSQL = New System.Text.StringBuilder()

            Dim strActName As String = ""

            'データ抽出のクエリを設定
            With strSQL
                .AppendLine("SELECT ")
                ' For grouped columns FIRST simply returns the group's value. For ungrouped ones
                ' such as 単価 or 科目, items differing only there are merged and one value is kept.
                .AppendLine(" FIRST(品名・名称) AS FST_品名・名称 ")
                .AppendLine(",FIRST(規格・仕様・摘要1) AS FST_規格・仕様・摘要1 ")
                .AppendLine(",FIRST(規格・仕様・摘要2) AS FST_規格・仕様・摘要2 ")
                .AppendLine(",FIRST(規格・仕様・摘要3) AS FST_規格・仕様・摘要3 ")
                .AppendLine(",FIRST(規格・仕様・摘要4) AS FST_規格・仕様・摘要4 ")
                .AppendLine(",FIRST(規格・仕様・摘要5) AS FST_規格・仕様・摘要5 ")
                .AppendLine(",FIRST(規格・仕様・摘要6) AS FST_規格・仕様・摘要6 ")
                .AppendLine(",FIRST(規格・仕様・摘要7) AS FST_規格・仕様・摘要7 ")
                .AppendLine(",FIRST(規格・仕様・摘要8) AS FST_規格・仕様・摘要8 ")
                .AppendLine(",FIRST(規格・仕様・摘要9) AS FST_規格・仕様・摘要9 ")
                .AppendLine(",FIRST(規格・仕様・摘要10) AS FST_規格・仕様・摘要10 ")
                .AppendLine(",FIRST(規格・仕様・摘要11) AS FST_規格・仕様・摘要11 ")
                .AppendLine(",FIRST(規格・仕様・摘要12) AS FST_規格・仕様・摘要12 ")
                .AppendLine(",FIRST(規格・仕様・摘要13) AS FST_規格・仕様・摘要13 ")
                .AppendLine(",FIRST(規格・仕様・摘要14) AS FST_規格・仕様・摘要14 ")
                .AppendLine(",FIRST(規格・仕様・摘要15) AS FST_規格・仕様・摘要15 ")
                .AppendLine(",FIRST(規格・仕様・摘要16) AS FST_規格・仕様・摘要16 ")
                .AppendLine(",FIRST(規格・仕様・摘要17) AS FST_規格・仕様・摘要17 ")
                .AppendLine(",FIRST(規格・仕様・摘要18) AS FST_規格・仕様・摘要18 ")
                .AppendLine(",FIRST(規格・仕様・摘要19) AS FST_規格・仕様・摘要19 ")
                .AppendLine(",FIRST(規格・仕様・摘要20) AS FST_規格・仕様・摘要20 ")
                .AppendLine(",FIRST(規格・仕様・摘要21) AS FST_規格・仕様・摘要21 ")
                .AppendLine(",FIRST(規格・仕様・摘要22) AS FST_規格・仕様・摘要22 ")
                .AppendLine(",FIRST(規格・仕様・摘要23) AS FST_規格・仕様・摘要23 ")
                .AppendLine(",FIRST(規格・仕様・摘要24) AS FST_規格・仕様・摘要24 ")
                .AppendLine(",FIRST(規格・仕様・摘要25) AS FST_規格・仕様・摘要25 ")
                .AppendLine(",FIRST(規格・仕様・摘要26) AS FST_規格・仕様・摘要26 ")
                .AppendLine(",FIRST(規格・仕様・摘要27) AS FST_規格・仕様・摘要27 ")
                .AppendLine(",FIRST(規格・仕様・摘要28) AS FST_規格・仕様・摘要28 ")
                .AppendLine(",FIRST(規格・仕様・摘要29) AS FST_規格・仕様・摘要29 ")
                .AppendLine(",FIRST(規格・仕様・摘要30) AS FST_規格・仕様・摘要30 ")
                .AppendLine(",FIRST(規格・仕様・摘要31) AS FST_規格・仕様・摘要31 ")
                .AppendLine(",FIRST(規格・仕様・摘要32) AS FST_規格・仕様・摘要32 ")
                .AppendLine(",FIRST(規格・仕様・摘要33) AS FST_規格・仕様・摘要33 ")
                .AppendLine(",FIRST(規格・仕様・摘要34) AS FST_規格・仕様・摘要34 ")
                .AppendLine(",FIRST(規格・仕様・摘要35) AS FST_規格・仕様・摘要35 ")
                .AppendLine(",FIRST(規格・仕様・摘要36) AS FST_規格・仕様・摘要36 ")
                .AppendLine(",FIRST(規格・仕様・摘要37) AS FST_規格・仕様・摘要37 ")
                .AppendLine(",FIRST(規格・仕様・摘要38) AS FST_規格・仕様・摘要38 ")
                .AppendLine(",FIRST(規格・仕様・摘要39) AS FST_規格・仕様・摘要39 ")
                .AppendLine(",FIRST(規格・仕様・摘要40) AS FST_規格・仕様・摘要40 ")
                .AppendLine(",FIRST(規格・仕様・摘要41) AS FST_規格・仕様・摘要41 ")
                .AppendLine(",FIRST(規格・仕様・摘要42) AS FST_規格・仕様・摘要42 ")
                .AppendLine(",FIRST(規格・仕様・摘要43) AS FST_規格・仕様・摘要43 ")
                .AppendLine(",FIRST(規格・仕様・摘要44) AS FST_規格・仕様・摘要44 ")
                .AppendLine(",FIRST(規格・仕様・摘要45) AS FST_規格・仕様・摘要45 ")
                .AppendLine(",FIRST(規格・仕様・摘要46) AS FST_規格・仕様・摘要46 ")
                .AppendLine(",FIRST(規格・仕様・摘要47) AS FST_規格・仕様・摘要47 ")
                .AppendLine(",FIRST(規格・仕様・摘要48) AS FST_規格・仕様・摘要48 ")
                .AppendLine(",FIRST(規格・仕様・摘要49) AS FST_規格・仕様・摘要49 ")
                .AppendLine(",FIRST(規格・仕様・摘要50) AS FST_規格・仕様・摘要50 ")
                .AppendLine(",FIRST(明細数量単位) AS FST_明細数量単位 ")
                ' Each quantity is multiplied by its rate, with an empty rate text counted as 1.
                ' Example: two merged rows with 2 and an empty rate, and 3 with rate 1.5, give 2 +
                ' 4.5 = 6.5.
                .AppendLine(",SUM(明細数量 * iif(明細数量掛率 = """",1,明細数量掛率)) AS SUM_明細数量 ")
                .AppendLine(",FIRST(単価) AS FST_単価 ")
                .AppendLine(",FIRST(明細別備考欄) AS FST_明細別備考欄 ")
                .AppendLine(",FIRST(建設資機材コード) AS FST_建設資機材コード ")
                .AppendLine(",FIRST(設計記号・機器記号) AS FST_設計記号・機器記号 ")
                .AppendLine(",FIRST(詳細部位表示順コード) AS FST_詳細部位表示順コード ")
                .AppendLine(",FIRST(定価) AS FST_定価 ")
                .AppendLine(",FIRST(単価掛率) AS FST_単価掛率 ")
                .AppendLine(",FIRST(仕分け区分) AS FST_仕分け区分 ")
                .AppendLine(",FIRST(科目) AS FST_科目 ")
                .AppendLine(",FIRST(明細別工種・科目コード) AS FST_明細別工種・科目コード ")
                ' Selected bare because it is in GROUP BY, so the exports read it as 内部外部区分コード,
                ' without an FST_ prefix.
                .AppendLine(",内部外部区分コード ")
                .AppendLine(",FIRST(詳細部位) AS FST_詳細部位 ")
                .AppendLine(" FROM ")
                ' Reads only the work table that InsertBcsTBL filled in this click.
                .AppendLine("[" & strBCSTableName & "]")

                ' 集計部位コード and 部位表示順コード are grouped and sorted on but not selected, so items
                ' differing only in those stay separate lines.
                .AppendLine(" GROUP BY ")
                .AppendLine(" 明細別工種・科目コード ")
                .AppendLine(",内部外部区分コード ")
                .AppendLine(",集計部位コード ")
                .AppendLine(",部位表示順コード ")
                .AppendLine(",詳細部位表示順コード ")
                .AppendLine(",建設資機材コード ")
                .AppendLine(",品名・名称 ")
                .AppendLine(",規格・仕様・摘要1")
                .AppendLine(",規格・仕様・摘要2")
                .AppendLine(",規格・仕様・摘要3")
                .AppendLine(",規格・仕様・摘要4")
                .AppendLine(",規格・仕様・摘要5")
                .AppendLine(",規格・仕様・摘要6")
                .AppendLine(",規格・仕様・摘要7")
                .AppendLine(",規格・仕様・摘要8")
                .AppendLine(",規格・仕様・摘要9")
                .AppendLine(",規格・仕様・摘要10")
                .AppendLine(",規格・仕様・摘要11")
                .AppendLine(",規格・仕様・摘要12")
                .AppendLine(",規格・仕様・摘要13")
                .AppendLine(",規格・仕様・摘要14")
                .AppendLine(",規格・仕様・摘要15")
                .AppendLine(",規格・仕様・摘要16")
                .AppendLine(",規格・仕様・摘要17")
                .AppendLine(",規格・仕様・摘要18")
                .AppendLine(",規格・仕様・摘要19")
                .AppendLine(",規格・仕様・摘要20")
                .AppendLine(",規格・仕様・摘要21")
                .AppendLine(",規格・仕様・摘要22")
                .AppendLine(",規格・仕様・摘要23")
                .AppendLine(",規格・仕様・摘要24")
                .AppendLine(",規格・仕様・摘要25")
                .AppendLine(",規格・仕様・摘要26")
                .AppendLine(",規格・仕様・摘要27")
                .AppendLine(",規格・仕様・摘要28")
                .AppendLine(",規格・仕様・摘要29")
                .AppendLine(",規格・仕様・摘要30")
                .AppendLine(",規格・仕様・摘要31")
                .AppendLine(",規格・仕様・摘要32")
                .AppendLine(",規格・仕様・摘要33")
                .AppendLine(",規格・仕様・摘要34")
                .AppendLine(",規格・仕様・摘要35")
                .AppendLine(",規格・仕様・摘要36")
                .AppendLine(",規格・仕様・摘要37")
                .AppendLine(",規格・仕様・摘要38")
                .AppendLine(",規格・仕様・摘要39")
                .AppendLine(",規格・仕様・摘要40")
                .AppendLine(",規格・仕様・摘要41")
                .AppendLine(",規格・仕様・摘要42")
                .AppendLine(",規格・仕様・摘要43")
                .AppendLine(",規格・仕様・摘要44")
                .AppendLine(",規格・仕様・摘要45")
                .AppendLine(",規格・仕様・摘要46")
                .AppendLine(",規格・仕様・摘要47")
                .AppendLine(",規格・仕様・摘要48")
                .AppendLine(",規格・仕様・摘要49")
                .AppendLine(",規格・仕様・摘要50")

                .AppendLine(",明細数量単位 ")
                .AppendLine(" ORDER BY ")
                ' Val sorts the text codes numerically, so code 10 comes after 9 rather than after
                ' 1. The exports' control breaks rely on this order to keep each code contiguous.
                .AppendLine(" Val(明細別工種・科目コード) ")
                .AppendLine(",Val(内部外部区分コード) ")
                .AppendLine(",Val(集計部位コード) ")
                .AppendLine(",Val(部位表示順コード) ")
                .AppendLine(",Val(詳細部位表示順コード) ")
                .AppendLine(",Val(建設資機材コード) ")
            End With

            Return strSQL

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
        End Try
    End Function

#Region "変換前入力チェック fncInputCheck()"
    ''' <summary>
    ''' 変換前入力チェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Function fncInputCheck() As Boolean
        ' Validates the form before export and asks for confirmation, returning False after the
        ' first failed rule's message. The checks run in order: work name present and not the
        ' placeholder, output path present, cim_ prefix for CI_NET and KBCS, extension .txt for
        ' CI_NET or .csv otherwise, and finally an OK/Cancel question naming the checked format.
        Dim strbuf As String()
        Dim cim As String

        Try
            strbuf = Nothing

            ' The wait cursor stays set after this returns, whatever the result; btnOK_Click's
            ' Finally block resets it.
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' OrElse stops at the first true test, so the placeholder comparison runs only when
            ' the box is not empty.
            If Me.txtWorkName.Text = "" OrElse Me.txtWorkName.Text = "工事名称を入力してください" Then
                MessageBox.Show("工事名称を入力してください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' Only emptiness is tested here; whether the folder exists is not checked, and a bad
            ' path fails later when the file is opened.
            If Me.txtOutPut.Text = "" Then
                MessageBox.Show("出力先を入力してください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            If Me.rbnCI_NET.Checked OrElse Me.rbnKBCS.Checked Then
                ' The last part after splitting on the platform's directory separator is the file
                ' name. For names shorter than 4 characters, Substring throws, and the Catch shows
                ' the exception text and returns False.
                strbuf = Me.txtOutPut.Text.Split(IO.Path.DirectorySeparatorChar)
                cim = strbuf(strbuf.Length - 1).Substring(0, 4)
                If cim <> "cim_" Then
                    MessageBox.Show("ファイル名の先頭に「cim_～」を入れてください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
            ' Only the last four characters are compared, and only all-lower or all-upper forms
            ' pass, so ".Txt" or ".cSv" are rejected. A path shorter than four characters throws
            ' into the Catch.
            If Me.rbnCI_NET.Checked Then
                If Me.txtOutPut.Text.Substring(Me.txtOutPut.Text.Length - 4, 4) = ".txt" _
                 OrElse Me.txtOutPut.Text.Substring(Me.txtOutPut.Text.Length - 4, 4) = ".TXT" Then
                Else
                    MessageBox.Show("拡張子は「.txt」です。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            Else
                If Me.txtOutPut.Text.Substring(Me.txtOutPut.Text.Length - 4, 4) = ".csv" _
                 OrElse Me.txtOutPut.Text.Substring(Me.txtOutPut.Text.Length - 4, 4) = ".CSV" Then
                Else
                    MessageBox.Show("拡張子は「.CSV」です。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If

            ' When no format is checked, no question is asked and the method returns True;
            ' btnOK_Click then writes no file.
            Select Case True
                Case Me.rbnCI_NET.Checked
                    If MessageBox.Show(rbnCI_NET.Text & "へデータ変換を行います。よろしいですか？", "質問", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If
                Case Me.rbnBCS.Checked
                    If MessageBox.Show(rbnBCS.Text & "へデータ変換を行います。よろしいですか？", "質問", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If
                Case Me.rbnKBCS.Checked
                    If MessageBox.Show(rbnKBCS.Text & "へデータ変換を行います。よろしいですか？", "質問", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If
            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Return False

        End Try

        Return True
    End Function

#End Region

#Region "データ出力"
    ''' <summary>
    ''' First line of BCS.CSV: 19 comma-separated fields, 0 to 18. It carries level 1 in field 0,
    ''' "P" in field 9, the work name in field 10, and quantity 1, unit 式 and 0 in fields 12 to 14.
    ''' </summary>
    Private Sub KoujiNameRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(1)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write("")      '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            ' Field 9 letters used by these writers: "P" on this row, on SyumokuRow and on group
            ' headers; "A" on section headings and spec rows; "D" on item rows; "S" on section
            ' subtotals; "T" on the closing total rows.
            .Write("P")     '9
            .Write(","c)
            ' SumKoujiNameRow writes the same text with 計 appended, so the header and its closing
            ' total stay paired.
            .Write(Me.txtWorkName.Text)   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write(1)      '12
            .Write(","c)
            .Write("式")     '13
            .Write(","c)
            .Write(0)    '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' KBCS form of KoujiNameRow: the same fields 0 to 18, empty fields 19 to 31, and the fixed
    ''' "QUOKEN02.00" in field 32.
    ''' </summary>
    Private Sub ExKoujiNameRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(1)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write("")      '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("P")     '9
            .Write(","c)
            .Write(Me.txtWorkName.Text)   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write(1)      '12
            .Write(","c)
            .Write("式")     '13
            .Write(","c)
            .Write(0)    '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(","c)
            .Write("")    '19
            .Write(","c)
            .Write("")    '20
            .Write(","c)
            .Write("")    '21
            .Write(","c)
            .Write("")    '22
            .Write(","c)
            .Write("")    '23
            .Write(","c)
            .Write("")    '24
            .Write(","c)
            .Write("")    '25
            .Write(","c)
            .Write("")    '26
            .Write(","c)
            .Write("")    '27
            .Write(","c)
            .Write("")    '28
            .Write(","c)
            .Write("")    '29
            .Write(","c)
            .Write("")    '30
            .Write(","c)
            .Write("")    '31
            .Write(","c)
            .Write("QUOKEN02.00")     '32
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' First line of the CI_NET .txt file. Every value is followed by a tab, so the line ends with
    ''' a tab before CRLF. Its key "0001" is the prefix every later CI line key extends with group
    ''' and line numbers.
    ''' </summary>
    Private Sub CISyumokuRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write("0001" & vbTab)
            .Write("1" & vbTab)
            .Write("1" & vbTab)
            .Write("0" & vbTab)
            .Write("00" & vbTab)
            .Write(vbTab)   '施工間接費コード
            .Write(vbTab)   '一般細分コード
            .Write("建築工事" & vbTab)
            .Write(vbTab)
            .Write("1" & vbTab)
            .Write("式" & vbTab)
            .Write("0" & vbTab)
            .Write("1" & vbTab)
            .Write("式" & vbTab)
            .Write("0" & vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' Second line of BCS.CSV: field 0 is 2, field 7 is 1 and the name is 建築工事. SumSyumokuRow
    ''' closes it near the end of the file.
    ''' </summary>
    Private Sub SyumokuRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            ' Field 7 is 1 on this row, 2 on group headers and on SumSyumokuRow, and 3 on section,
            ' item, spec, subtotal and group-total rows.
            .Write(1)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("P")     '9
            .Write(","c)
            .Write("建築工事")   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write(1)      '12
            .Write(","c)
            .Write("式")     '13
            .Write(","c)
            .Write(0)    '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With
    End Sub


    ''' <summary>
    ''' KBCS form of SyumokuRow, with empty fields 19 to 32 added.
    ''' </summary>
    Private Sub ExSyumokuRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(1)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("P")     '9
            .Write(","c)
            .Write("建築工事")   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write(1)      '12
            .Write(","c)
            .Write("式")     '13
            .Write(","c)
            .Write(0)    '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(","c)
            .Write("")    '19
            .Write(","c)
            .Write("")    '20
            .Write(","c)
            .Write("")    '21
            .Write(","c)
            .Write("")    '22
            .Write(","c)
            .Write("")    '23
            .Write(","c)
            .Write("")    '24
            .Write(","c)
            .Write("")    '25
            .Write(","c)
            .Write("")    '26
            .Write(","c)
            .Write("")    '27
            .Write(","c)
            .Write("")    '28
            .Write(","c)
            .Write("")    '29
            .Write(","c)
            .Write("")    '30
            .Write(","c)
            .Write("")    '31
            .Write(","c)
            .Write("")    '32
            .Write(vbCrLf)
        End With
    End Sub


    ''' <summary>
    ''' Group header line for CI_NET. Its key is "0001" plus the group number in four digits; group
    ''' 3 gives 00010003. The group number also appears alone in the third value, and the group's 科目
    ''' in the eighth.
    ''' </summary>
    Private Sub CIKamokuRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, _
                            ByVal Kamoku As String, ByVal Kizai As String, _
                            ByVal Kigou As String, ByVal MeiCD As String, ByVal BuiKbn As String, ByVal Teika As String, ByVal TankaRitu As String, ByVal Siwake As String)
        With pobj_Writer
            .Write("0001" & String.Format("{0:D4}", Count) & vbTab)
            .Write("2" & vbTab)
            .Write(CStr(Count) & vbTab)
            .Write("0" & vbTab)
            .Write("00" & vbTab)
            .Write("" & vbTab)   '施工間接費コード
            .Write("" & vbTab)   '一般細分コード
            .Write(Kamoku & vbTab)
            .Write("" & vbTab)
            .Write("1" & vbTab)
            .Write("式" & vbTab)
            .Write("0" & vbTab)
            .Write("" & vbTab)
            .Write("" & vbTab)
            .Write("0" & vbTab)
            .Write("" & vbTab)
            .Write("" & vbTab)
            .Write("" & vbTab)
            .Write("" & vbTab)
            .Write("" & vbTab)
            .Write("" & vbTab)
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' BCS group header: field 0 is 2, field 1 the group number, field 7 is 2, "P" in field 9 and
    ''' the 科目 name in field 10. SumKamokuRow closes the group with the same group number.
    ''' </summary>
    Private Sub KamokuRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal Kamoku As String)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(2)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("P")     '9
            .Write(","c)
            .Write(Kamoku)     '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write(1)      '12
            .Write(","c)
            .Write("式")     '13
            .Write(","c)
            .Write(0)    '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With
    End Sub


    ''' <summary>
    ''' KBCS group header. It has the KamokuRow fields, empty fields 19 to 27, then the group's
    ''' first-row values of 建設資機材コード, 設計記号・機器記号, 明細別工種・科目コード, 詳細部位表示順コード, 定価, 単価掛率 and 仕分け区分 in
    ''' fields 28 to 34, and an empty field 35.
    ''' </summary>
    Private Sub ExKamokuRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, _
                            ByVal Kamoku As String, ByVal Kizai As String, _
                            ByVal Kigou As String, ByVal MeiCD As String, ByVal BuiKbn As String, ByVal Teika As String, ByVal TankaRitu As String, ByVal Siwake As String)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(2)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("P")     '9
            .Write(","c)
            .Write(Kamoku)     '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write(1)      '12
            .Write(","c)
            .Write("式")     '13
            .Write(","c)
            .Write(0)    '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(","c)
            .Write("")    '19
            .Write(","c)
            .Write("")    '20
            .Write(","c)
            .Write("")    '21
            .Write(","c)
            .Write("")    '22
            .Write(","c)
            .Write("")    '23
            .Write(","c)
            .Write("")    '24
            .Write(","c)
            .Write("")    '25
            .Write(","c)
            .Write("")    '26
            .Write(","c)
            .Write("")    '27
            .Write(","c)
            .Write(Kizai)    '28
            .Write(","c)
            .Write(Kigou)    '29
            .Write(","c)
            .Write(MeiCD)    '30
            .Write(","c)
            .Write(BuiKbn)    '31
            .Write(","c)
            .Write(Teika)    '32
            .Write(","c)
            .Write(TankaRitu)    '33
            .Write(","c)
            .Write(Siwake)    '34
            .Write(","c)
            .Write("")    '35
            .Write(vbCrLf)
        End With
    End Sub

    Private Sub CICommentRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal Naigai As String)
        With pobj_Writer
            .Write("0001" & String.Format("{0:D4}", Count) & String.Format("{0:D4}", MeiCount) & vbTab)
            .Write("3" & vbTab)
            .Write(CStr(MeiCount) & vbTab)
            .Write("5" & vbTab)
            .Write("80" & vbTab)
            ' Naigai is text compared with the number 1, so "1" writes (外部) and any other numeric
            ' code writes (内部).
            If Naigai = 1 Then
                .Write("(外部)" & vbTab)
            Else
                .Write("(内部)" & vbTab)
            End If
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' BCS section heading: field 7 is 3, field 8 the line number, "A" in field 9, and (外部) or (内部)
    ''' in field 10, chosen as in CICommentRow. OutPutExBCS writes its headings with this method
    ''' too.
    ''' </summary>
    Private Sub CommentRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal Naigai As String)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(3)       '7
            .Write(","c)
            .Write(MeiCount)      '8
            .Write(","c)
            .Write("A")     '9
            .Write(","c)
            If Naigai = 1 Then
                .Write("(外部)")     '10
            Else
                .Write("(内部)")     '10
            End If
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With
    End Sub
    ''' <summary>
    ''' CI_NET item line. The name goes in the sixth value, cut to 32 bytes. A name over 32 bytes
    ''' with no 詳細部位 is split instead: bytes 33 onward go here, and the first 32 bytes go in the
    ''' eighth value, where 詳細部位 would otherwise go. Spec 1 is cut to 30 bytes, the unit to 4 bytes,
    ''' an empty price becomes 0, and the code columns follow the remark.
    ''' </summary>
    Private Sub CIMeisaiRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal Hinmei As String, _
                             ByVal Kikaku As String, ByVal Kikaku2 As String, _
                             ByVal MeisaiSu As String, ByVal MeisaiTani As String, ByVal Tanka As String, _
                             ByVal MeisaiBikou As String, ByVal Kizai As String, _
                             ByVal Kigou As String, ByVal MeiCD As String, ByVal BuiKbn As String, ByVal Teika As String, ByVal TankaRitu As String, ByVal Siwake As String, ByVal Syousai As String)
        Dim BiKou As String = ""
        Dim SyousaiBuff As String = ""
        Dim Kikaku_NoTemp As String = ""
        Dim iHanni As Integer = 100
        Dim ByteCount As Integer
        With pobj_Writer
            .Write("0001" & String.Format("{0:D4}", Count) & String.Format("{0:D4}", MeiCount) & vbTab)
            .Write("3" & vbTab)
            .Write(CStr(MeiCount) & vbTab)
            .Write("5" & vbTab)
            .Write("00" & vbTab)
            ByteCount = frm_SekisanTool.GetByteCount(Hinmei)
            If Syousai = "" Then        '備考欄に詳細部位が入っている場合に32バイトを超えるときは
                ' Example: a 40-byte name with empty Syousai writes bytes 33 to 40 here and keeps
                ' bytes 1 to 32 in SyousaiBuff. A 40-byte name with a Syousai value is simply cut
                ' to its first 32 bytes.
                If ByteCount > 32 Then    '品名名称を32バイトまでとツールで調整する
                    SyousaiBuff = MidB(Hinmei, 1, 32)
                    .Write(MidB(Hinmei, 33, ByteCount) & vbTab)
                Else
                    .Write(MidB(Hinmei, 1, 32) & vbTab)
                End If
            Else
                .Write(MidB(Hinmei, 1, 32) & vbTab)
            End If
            .Write(MidB(Kikaku, 1, 30) & vbTab)
            ' SyousaiBuff is filled only by the split above, and only when Syousai is empty, so
            ' the eighth value gets exactly one of the two.
            If SyousaiBuff = "" Then
                .Write(Syousai & vbTab)
            Else
                .Write(SyousaiBuff & vbTab)
            End If
            .Write(Kikaku2 & vbTab)
            ' Rounds to two decimals by scaling by 100, adding 0.5 and flooring. Example: 3.456
            ' gives 345.6 + 0.5 = 346.1, floored to 346, written as 3.46.
            MeisaiSu = CStr(Int(CDbl(MeisaiSu) * iHanni + 0.5) / iHanni)
            .Write(MeisaiSu & vbTab)
            ' The unit is cut to 4 bytes, so at most two full-width characters survive.
            .Write(MidB(MeisaiTani, 1, 4) & vbTab)
            If Tanka = "" Then
                .Write(0 & vbTab)
            Else
                .Write(Tanka & vbTab)
            End If
            .Write(MeisaiBikou & vbTab)
            .Write(vbTab)            '施工日
            .Write(Kizai & vbTab)
            .Write(Kigou & vbTab)
            .Write(MeiCD & vbTab)
            .Write(BuiKbn & vbTab)
            .Write(Teika & vbTab)
            .Write(TankaRitu & vbTab)
            .Write(Siwake & vbTab)
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' BCS item line. Field 7 is 3, field 8 the line number, "D" in field 9, name in 10, spec in
    ''' 11, rounded quantity in 12, unit cut to 4 bytes in 13, and price in 14 (0 when empty). Field
    ''' 15 holds the remark, 16 the 詳細部位, 17 spec 1 again when spec 2 exists, and 18 the first part
    ''' of a long remark.
    ''' </summary>
    Private Sub MeisaiRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal Hinmei As String, _
                              ByVal Kikaku As String, ByVal Kikaku2 As String, _
                              ByVal MeisaiSu As String, ByVal MeisaiTani As String, ByVal Tanka As String, _
                              ByVal MeisaiBikou As String, ByVal Syousai As String)
        Dim BiKou As String = ""
        Dim SyousaiBuff As String = ""
        Dim Kikaku_NoTemp As String = ""

        Dim iHanni As Integer = 100

        Dim ByteCount As Integer

        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(3)      '7
            .Write(","c)
            .Write(MeiCount)    '8
            .Write(","c)
            .Write("D")    '9
            .Write(","c)
            ' Same 32-byte name split as CIMeisaiRow; the remainder goes to field 10 and the first
            ' part to field 16.
            ByteCount = frm_SekisanTool.GetByteCount(Hinmei)
            If Syousai = "" Then        '備考欄に詳細部位が入っている場合に32バイトを超えるときは
                If ByteCount > 32 Then    '品名名称を32バイトまでとツールで調整する
                    SyousaiBuff = MidB(Hinmei, 1, 32)
                    .Write(MidB(Hinmei, 33, ByteCount))  '10
                Else
                    .Write(MidB(Hinmei, 1, 32))  '10
                End If
            Else
                .Write(MidB(Hinmei, 1, 32))  '10
            End If
            .Write(","c)
            ' With spec 2 empty, field 11 gets spec 1 cut to 30 bytes and field 17 stays empty.
            ' With spec 2 present, field 11 gets spec 2 uncut and spec 1 moves to field 17.
            If Kikaku2 = "" Then
                .Write(MidB(Kikaku, 1, 30))  '11
            Else
                .Write(Kikaku2)  '11
            End If
            .Write(","c)
            ' Int floors, so negative values move down before division: -1.234 gives -123.4 + 0.5
            ' = -122.9, floored to -123, written as -1.23.
            MeisaiSu = CStr(Int(CDbl(MeisaiSu) * iHanni + 0.5) / iHanni)
            .Write(MeisaiSu)  '12
            .Write(","c)
            .Write(MidB(MeisaiTani, 1, 4))  '13
            .Write(","c)
            If Tanka = "" Then
                .Write(0) '14
            Else
                .Write(Tanka) '14
            End If
            .Write(","c)
            ByteCount = frm_SekisanTool.GetByteCount(MeisaiBikou)
            ' A remark over 16 bytes is split: bytes 1 to 16 go to field 18 through BiKou, and
            ' bytes 17 onward go to field 15. Example: a 20-byte remark leaves 4 bytes in field
            ' 15.
            If ByteCount > 16 Then
                BiKou = MidB(MeisaiBikou, 1, 16)
                .Write(MidB(MeisaiBikou, 17, ByteCount))  '15
            Else
                .Write(MeisaiBikou)  '15
            End If
            .Write(","c)
            ' SyousaiBuff is set only when a long name was split above, which happens only when
            ' Syousai is empty, so nothing is lost by the replacement.
            If SyousaiBuff = "" Then
                .Write(Syousai)     '16
            Else
                .Write(SyousaiBuff)     '16
            End If
            .Write(","c)

            '明細の規格摘要を30バイトまで取り込む
            If Kikaku2 <> "" Then
                .Write(MidB(Kikaku, 1, 30))  '17
            Else
                .Write("")  '17
            End If
            .Write(","c)

            ' BiKou stays empty unless the remark exceeded 16 bytes.
            .Write(BiKou)    '18
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' KBCS item line. Fields 0 to 18 match MeisaiRow and come from the same byte splits and
    ''' rounding. Fields 19 to 24 are empty, the seven code columns fill fields 25 to 31, and field
    ''' 32 is empty.
    ''' </summary>
    Private Sub ExMeisaiRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal Hinmei As String, _
                             ByVal Kikaku As String, ByVal Kikaku2 As String, _
                             ByVal MeisaiSu As String, ByVal MeisaiTani As String, ByVal Tanka As String, _
                             ByVal MeisaiBikou As String, ByVal Kizai As String, _
                            ByVal Kigou As String, ByVal MeiCD As String, ByVal BuiKbn As String, ByVal Teika As String, ByVal TankaRitu As String, ByVal Siwake As String, ByVal Syousai As String)
        Dim BiKou As String = ""
        Dim SyousaiBuff As String = ""
        Dim Kikaku_NoTemp As String = ""
        Dim iHanni As Integer = 100
        Dim ByteCount As Integer

        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(3)          '7
            .Write(","c)
            .Write(MeiCount)    '8
            .Write(","c)
            .Write("D")        '9
            .Write(","c)
            ByteCount = frm_SekisanTool.GetByteCount(Hinmei)
            If Syousai = "" Then        '備考欄に詳細部位が入っている場合に32バイトを超えるときは
                If ByteCount > 32 Then    '品名名称を32バイトまでとツールで調整する
                    SyousaiBuff = MidB(Hinmei, 1, 32)
                    .Write(MidB(Hinmei, 33, ByteCount))  '10
                Else
                    .Write(MidB(Hinmei, 1, 32))  '10
                End If
            Else
                .Write(MidB(Hinmei, 1, 32))  '10
            End If
            .Write(","c)
            If Kikaku2 = "" Then
                .Write(MidB(Kikaku, 1, 30))  '11
            Else
                .Write(Kikaku2)  '11
            End If
            .Write(","c)
            MeisaiSu = CStr(Int(CDbl(MeisaiSu) * iHanni + 0.5) / iHanni)
            .Write(MeisaiSu)  '12
            .Write(","c)
            .Write(MidB(MeisaiTani, 1, 4))  '13
            .Write(","c)
            If Tanka = "" Then
                .Write(0)  '14
            Else
                .Write(Tanka)  '14
            End If
            .Write(","c)
            ByteCount = frm_SekisanTool.GetByteCount(MeisaiBikou)
            If ByteCount > 16 Then
                BiKou = MidB(MeisaiBikou, 1, 16)
                .Write(MidB(MeisaiBikou, 17, ByteCount))  '15
            Else
                .Write(MeisaiBikou)  '15
            End If
            .Write(","c)
            If SyousaiBuff = "" Then
                .Write(Syousai)     '16
            Else
                .Write(SyousaiBuff)     '16
            End If
            .Write(","c)

            '明細の規格摘要を30バイトまで取り込む
            If Kikaku2 <> "" Then
                .Write(MidB(Kikaku, 1, 30))  '17
            Else
                .Write("")  '17
            End If
            .Write(","c)

            .Write(BiKou)    '18
            .Write(","c)
            .Write("")    '19
            .Write(","c)
            .Write("")    '20
            .Write(","c)
            .Write("")    '21
            .Write(","c)
            .Write("")    '22
            .Write(","c)
            .Write("")    '23
            .Write(","c)
            .Write("")    '24
            .Write(","c)
            .Write(Kizai)    '25
            .Write(","c)
            .Write(Kigou)    '26
            .Write(","c)
            .Write(MeiCD)    '27
            .Write(","c)
            .Write(BuiKbn)    '28
            .Write(","c)
            .Write(Teika)    '29
            .Write(","c)
            .Write(TankaRitu)    '30
            .Write(","c)
            .Write(Siwake)    '31
            .Write(","c)
            .Write("")    '32
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' CI_NET extra spec line. It uses the same key and line number as item lines, puts the
    ''' per-item spec counter in two digits in the fifth value (01, 02), and places the odd and even
    ''' spec columns, each cut to 30 bytes, in the seventh and ninth values.
    ''' </summary>
    Private Sub CIKikakuCommentRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal KikauRowCount As Integer, _
                                    ByVal KikakuJ As String, ByVal KikakuG As String)
        With pobj_Writer
            .Write("0001" & String.Format("{0:D4}", Count) & String.Format("{0:D4}", MeiCount) & vbTab)
            .Write("3" & vbTab)
            .Write(CStr(MeiCount) & vbTab)
            .Write("5" & vbTab)
            .Write(String.Format("{0:D2}", KikauRowCount) & vbTab)
            .Write(vbTab)
            .Write(MidB(KikakuJ, 1, 30) & vbTab)
            .Write(vbTab)
            .Write(MidB(KikakuG, 1, 30) & vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' BCS and KBCS extra spec row: "A" in field 9, as on a section heading, with field 10 empty,
    ''' the even spec column in field 11 and the odd one in field 17, both uncut.
    ''' </summary>
    Private Sub KikakuCommentRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, _
                                   ByVal KikakuJ As String, ByVal KikakuG As String)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(3)      '7
            .Write(","c)
            .Write(MeiCount)      '8
            .Write(","c)
            .Write("A")     '9
            .Write(","c)
            .Write("")     '10
            .Write(","c)
            .Write(KikakuG)   '11
            .Write(","c)
            .Write("")     '12
            .Write(","c)
            .Write("")      '13
            .Write(","c)
            .Write("")     '14
            .Write(","c)
            .Write("")      '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write(KikakuJ)    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' CI_NET subtotal line closing an inside/outside section: fifth value 90, with 外部計 for code 1
    ''' and 内部計 otherwise.
    ''' </summary>
    Private Sub CISumCommentRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal Naigai As String)
        With pobj_Writer
            .Write("0001" & String.Format("{0:D4}", Count) & String.Format("{0:D4}", MeiCount) & vbTab)
            .Write("3" & vbTab)
            .Write(CStr(MeiCount) & vbTab)
            .Write("5" & vbTab)
            .Write("90" & vbTab)
            If Naigai = 1 Then
                .Write("外部計" & vbTab)
            Else
                .Write("内部計" & vbTab)
            End If
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbCrLf)
        End With

    End Sub

    ''' <summary>
    ''' Section subtotal row used by both CSV exports: "S" in field 9, with 外部計 or 内部計 in field 10
    ''' chosen by the same numeric test as the heading rows.
    ''' </summary>
    Private Sub SumCommentRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal MeiCount As Integer, ByVal Naigai As String)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(3)      '7
            .Write(","c)
            .Write(MeiCount)      '8
            .Write(","c)
            .Write("S")     '9
            .Write(","c)
            If Naigai = 1 Then
                .Write("外部計")   '10
            Else
                .Write("内部計")   '10
            End If
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With

    End Sub
    ''' <summary>
    ''' BCS group total. It carries the group number from its KamokuRow, 3 in field 7, an empty
    ''' field 8, "T" in field 9 and the group name with 計 appended, so 科目 X gives X計.
    ''' </summary>
    Private Sub SumKamokuRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal KeepKamoku As String)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(3)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("T")     '9
            .Write(","c)
            .Write(KeepKamoku & "計")     '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With

    End Sub

    ''' <summary>
    ''' KBCS group total with the same content as SumKamokuRow, plus empty fields 19 to 34.
    ''' </summary>
    Private Sub ExSumKamokuRow(ByVal pobj_Writer As System.IO.StreamWriter, ByVal Count As Integer, ByVal KeepKamoku As String)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write(Count)      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(3)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("T")     '9
            .Write(","c)
            .Write(KeepKamoku & "計")     '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(","c)
            .Write("")    '19
            .Write(","c)
            .Write("")    '20
            .Write(","c)
            .Write("")    '21
            .Write(","c)
            .Write("")    '22
            .Write(","c)
            .Write("")    '23
            .Write(","c)
            .Write("")    '24
            .Write(","c)
            .Write("")    '25
            .Write(","c)
            .Write("")    '26
            .Write(","c)
            .Write("")    '27
            .Write(","c)
            .Write("")    '28
            .Write(","c)
            .Write("")    '29
            .Write(","c)
            .Write("")    '30
            .Write(","c)
            .Write("")    '31
            .Write(","c)
            .Write("")    '32
            .Write(","c)
            .Write("")    '33
            .Write(","c)
            .Write("")    '34
            .Write(vbCrLf)
        End With

    End Sub


    ''' <summary>
    ''' Closes the 建築工事 row opened by SyumokuRow: field 7 is 2, "T" in field 9 and 建築工事計 in field
    ''' 10.
    ''' </summary>
    Private Sub SumSyumokuRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(2)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("T")     '9
            .Write(","c)
            .Write("建築工事計")   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With

    End Sub

    ''' <summary>
    ''' KBCS form of SumSyumokuRow, with empty fields 19 to 33.
    ''' </summary>
    Private Sub ExSumSyumokuRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(2)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write(2)       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("T")     '9
            .Write(","c)
            .Write("建築工事計")   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(","c)
            .Write("")    '19
            .Write(","c)
            .Write("")    '20
            .Write(","c)
            .Write("")    '21
            .Write(","c)
            .Write("")    '22
            .Write(","c)
            .Write("")    '23
            .Write(","c)
            .Write("")    '24
            .Write(","c)
            .Write("")    '25
            .Write(","c)
            .Write("")    '26
            .Write(","c)
            .Write("")    '27
            .Write(","c)
            .Write("")    '28
            .Write(","c)
            .Write("")    '29
            .Write(","c)
            .Write("")    '30
            .Write(","c)
            .Write("")    '31
            .Write(","c)
            .Write("")    '32
            .Write(","c)
            .Write("")    '33
            .Write(vbCrLf)
        End With

    End Sub

    ''' <summary>
    ''' Last line of BCS.CSV, pairing with KoujiNameRow: level 1 in field 0, "T" in field 9 and the
    ''' work name plus 計 in field 10.
    ''' </summary>
    Private Sub SumKoujiNameRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(1)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write("")       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("T")     '9
            .Write(","c)
            .Write(Me.txtWorkName.Text & "計")   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' KBCS form of SumKoujiNameRow, with empty fields 19 to 32.
    ''' </summary>
    Private Sub ExSumKoujiNameRow(ByVal pobj_Writer As System.IO.StreamWriter)
        With pobj_Writer
            .Write(1)       '0
            .Write(","c)
            .Write("")      '1
            .Write(","c)
            .Write("")      '2
            .Write(","c)
            .Write("")      '3
            .Write(","c)
            .Write("")      '4
            .Write(","c)
            .Write("")      '5
            .Write(","c)
            .Write("")      '6
            .Write(","c)
            .Write("")       '7
            .Write(","c)
            .Write("")      '8
            .Write(","c)
            .Write("T")     '9
            .Write(","c)
            .Write(Me.txtWorkName.Text & "計")   '10
            .Write(","c)
            .Write("")     '11
            .Write(","c)
            .Write("")      '12
            .Write(","c)
            .Write("")     '13
            .Write(","c)
            .Write("")      '14
            .Write(","c)
            .Write("")    '15
            .Write(","c)
            .Write("")    '16
            .Write(","c)
            .Write("")    '17
            .Write(","c)
            .Write("")    '18
            .Write(","c)
            .Write("")    '19
            .Write(","c)
            .Write("")    '20
            .Write(","c)
            .Write("")    '21
            .Write(","c)
            .Write("")    '22
            .Write(","c)
            .Write("")    '23
            .Write(","c)
            .Write("")    '24
            .Write(","c)
            .Write("")    '25
            .Write(","c)
            .Write("")    '26
            .Write(","c)
            .Write("")    '27
            .Write(","c)
            .Write("")    '28
            .Write(","c)
            .Write("")    '29
            .Write(","c)
            .Write("")    '30
            .Write(","c)
            .Write("")    '31
            .Write(","c)
            .Write("")    '32
            .Write(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' Single line of the CI_NET cih file. It holds "00001", "0305", today's date as eight digits
    ''' (year, month, day) in the third and tenth values, "REQKEN02.00", the work name in the
    ''' fifteenth value and "00001" again. It writes no CRLF and closes the writer it is given, so
    ''' nothing can follow it.
    ''' </summary>
    Private Sub AllInfoRow(ByVal pobj_Writer As System.IO.StreamWriter)
        ' Now is read once, so both date values agree even if the write spans midnight.
        Dim DataStr As String = Format(Now, "yyyyMMdd")
        With pobj_Writer
            .Write("00001" & vbTab)
            .Write("0305" & vbTab)
            .Write(DataStr & vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write("REQKEN02.00" & vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(DataStr & vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(Me.txtWorkName.Text & vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write("00001" & vbTab)   '内訳項目  項番
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Write(vbTab)
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Single line of the KBCS cih file. It holds the AllInfoRow values as comma-separated fields,
    ''' preceded by "ZZZZZZZ" in field 0, so each value sits one position later: dates in fields 3
    ''' and 10, work name in 15, the second "00001" in 21. It ends without CRLF and closes the
    ''' writer.
    ''' </summary>
    Private Sub ExAllInfoRow(ByVal pobj_Writer As System.IO.StreamWriter)
        Dim DataStr As String = Format(Now, "yyyyMMdd")
        With pobj_Writer
            .Write("ZZZZZZZ")        '0
            .Write(","c)
            .Write("00001")        '1
            .Write(","c)
            .Write("0305")        '2
            .Write(","c)
            .Write(DataStr)        '3
            .Write(","c)
            .Write("")             '4
            .Write(","c)
            .Write("")              '5
            .Write(","c)
            .Write("REQKEN02.00")        '6
            .Write(","c)
            .Write("")       '7
            .Write(","c)
            .Write("")             '8
            .Write(","c)
            .Write("")             '9
            .Write(","c)
            .Write(DataStr)         '10
            .Write(","c)
            .Write("")             '11
            .Write(","c)
            .Write("")             '12
            .Write(","c)
            .Write("")             '13
            .Write(","c)
            .Write("")              '14
            .Write(","c)
            .Write(Me.txtWorkName.Text)             '15
            .Write(","c)
            .Write("")             '16
            .Write(","c)
            .Write("")              '17
            .Write(","c)
            .Write("")             '18
            .Write(","c)
            .Write("")              '19
            .Write(","c)
            .Write("")              '20
            .Write(","c)
            .Write("00001")           '21
            .Write(","c)
            .Write("")             '22
            .Write(","c)
            .Write("")              '23
            .Write(","c)
            .Write("")              '24
            .Write(","c)
            .Write("")              '25
            .Write(","c)
            .Write("")              '26
            .Write(","c)
            .Write("")               '27
            .Write(","c)
            .Write("")              '28
            .Write(","c)
            .Write("")              '29
            .Write(","c)
            .Write("")              '30
            .Write(","c)
            .Write("")               '31
            .Close()
        End With
    End Sub
#End Region

#Region "入力文字バイトカウント取得関数"
    ''' <summary>
    ''' 入力文字をバイト単位で切り出す
    ''' </summary>
    ''' <param name="str"></param>
    ''' <param name="Start"></param>
    ''' <param name="Length"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MidB(ByVal str As String, ByVal Start As Integer, Optional ByVal Length As Integer = 0) As String
        ' Cuts text by Shift_JIS bytes. Start is a 1-based byte position and Length a byte count,
        ' with 0 meaning to the end. The bytes are copied out of the encoded text and decoded
        ' back, and a trailing character may then be dropped by the two tests below. Example:
        ' MidB("ABCDEF", 3, 2) copies bytes 3 and 4 and returns "CD".
        Dim all As Integer
        Dim objEncoding As System.Text.Encoding
        Dim byt As Byte()
        Dim bstr As String
        Dim bytlen As Integer

        Try

            ' Empty text returns at once, so callers may pass empty fields freely.
            If str = "" Then
                Return ""
            End If

            ' all is the number of bytes from Start to the end. Example: 40 bytes from Start 33
            ' gives 40 - 33 + 1 = 8.
            all = System.Text.Encoding.GetEncoding(mcstr_Encode).GetByteCount(str) - Start + 1

            ' A Length of 0, or one running past the end, is shortened to what remains. This is
            ' why callers pass the full byte count as Length to mean the rest of the text.
            If Length = 0 OrElse Length > all Then Length = all

            objEncoding = System.Text.Encoding.GetEncoding("Shift-JIS")

            'バイト配列作成・抽出
            byt = CType(Array.CreateInstance(GetType(Byte), Length), Byte())
            ' Start - 1 converts the 1-based position to an array index. When Start lies past the
            ' end, Length is zero or negative, and the array creation or the Asc test below throws
            ' into the Catch.
            Array.Copy(objEncoding.GetBytes(str), Start - 1, byt, 0, Length)

            '文字列に戻す
            bstr = objEncoding.GetString(byt)

            'バイト長さを取得
            bytlen = System.Text.Encoding.GetEncoding(mcstr_Encode).GetByteCount(bstr) - Start + 1

            ' A character decoding to code 0 at the end is removed.
            If Asc(Microsoft.VisualBasic.Right(bstr, 1)) = 0 Then

                Return bstr.Substring(0, bstr.Length - 1)

            End If

            ' bytlen subtracts Start again, so this matches when the decoded text re-encodes to
            ' Length + Start bytes; for Start 1, that means one byte over Length, and the last
            ' character is dropped.
            If Length = bytlen - 1 Then

                Return bstr.Substring(0, bstr.Length - 1)

            End If

            Return bstr

        Catch ex As Exception

            ' After the message the function returns Nothing, which the row writers then write as
            ' an empty field.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

        End Try

    End Function

#End Region

#Region "BCS出力TBLへセット InsertBcsTBL()"
    ''' <summary>
    ''' BCS出力TBLへセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Function InsertBcsTBL() As Boolean
        ' Copies the sheet on frm_SekisanTool into the work table. Rows with the same column 0
        ' value form one item, and the first row of each run becomes one INSERT. Its 50 spec
        ' columns come from column 34 of that row and of the next 49 rows; every other value comes
        ' from a fixed sheet column of the first row, passed through CDB.gcdb_TextNull.
        Dim StrSql As New System.Text.StringBuilder
        Dim Count As Integer
        Dim cmd_CommandClass As System.Data.OleDb.OleDbCommand
        ' RowCount is read once, before the loop starts.
        Dim CountMax As Integer = frm_SekisanTool.spdSekisanMsg_Sheet1.RowCount
        Dim TmpMeisaiId As String = ""

        Try

            With StrSql

                ' Count advances by one on both branches, so every sheet row is visited once.
                While Count < CountMax

                    ' Only a change from the previous row's value starts a new item; the rest of a
                    ' run falls to the Else branch. A value that returns after a different one, as
                    ' in A, B, A, starts a second item for A. Leading rows whose value equals the
                    ' initial empty TmpMeisaiId are skipped.
                    If frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value <> TmpMeisaiId Then   '前の明細IDと検索中の明細IDが違っているとき

                        '再び代入する
                        TmpMeisaiId = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value

                        'SQLの生成
                        .Length = 0

                        ' The builder was emptied just above, so each INSERT is rebuilt from
                        ' scratch with no text left from the previous item.
                        .AppendLine(" INSERT INTO ")
                        .AppendLine("[" & strBCSTableName & "]")
                        .AppendLine(" (")
                        .AppendLine(" 品名・名称 ")
                        .AppendLine(",規格・仕様・摘要1 ")
                        .AppendLine(",規格・仕様・摘要2 ")
                        .AppendLine(",規格・仕様・摘要3 ")
                        .AppendLine(",規格・仕様・摘要4 ")
                        .AppendLine(",規格・仕様・摘要5 ")
                        .AppendLine(",規格・仕様・摘要6 ")
                        .AppendLine(",規格・仕様・摘要7 ")
                        .AppendLine(",規格・仕様・摘要8 ")
                        .AppendLine(",規格・仕様・摘要9 ")
                        .AppendLine(",規格・仕様・摘要10 ")
                        .AppendLine(",規格・仕様・摘要11 ")
                        .AppendLine(",規格・仕様・摘要12 ")
                        .AppendLine(",規格・仕様・摘要13 ")
                        .AppendLine(",規格・仕様・摘要14 ")
                        .AppendLine(",規格・仕様・摘要15 ")
                        .AppendLine(",規格・仕様・摘要16 ")
                        .AppendLine(",規格・仕様・摘要17 ")
                        .AppendLine(",規格・仕様・摘要18 ")
                        .AppendLine(",規格・仕様・摘要19 ")
                        .AppendLine(",規格・仕様・摘要20 ")
                        .AppendLine(",規格・仕様・摘要21 ")
                        .AppendLine(",規格・仕様・摘要22 ")
                        .AppendLine(",規格・仕様・摘要23 ")
                        .AppendLine(",規格・仕様・摘要24 ")
                        .AppendLine(",規格・仕様・摘要25 ")
                        .AppendLine(",規格・仕様・摘要26 ")
                        .AppendLine(",規格・仕様・摘要27 ")
                        .AppendLine(",規格・仕様・摘要28 ")
                        .AppendLine(",規格・仕様・摘要29 ")
                        .AppendLine(",規格・仕様・摘要30 ")
                        .AppendLine(",規格・仕様・摘要31 ")
                        .AppendLine(",規格・仕様・摘要32 ")
                        .AppendLine(",規格・仕様・摘要33 ")
                        .AppendLine(",規格・仕様・摘要34 ")
                        .AppendLine(",規格・仕様・摘要35 ")
                        .AppendLine(",規格・仕様・摘要36 ")
                        .AppendLine(",規格・仕様・摘要37 ")
                        .AppendLine(",規格・仕様・摘要38 ")
                        .AppendLine(",規格・仕様・摘要39 ")
                        .AppendLine(",規格・仕様・摘要40 ")
                        .AppendLine(",規格・仕様・摘要41 ")
                        .AppendLine(",規格・仕様・摘要42 ")
                        .AppendLine(",規格・仕様・摘要43 ")
                        .AppendLine(",規格・仕様・摘要44 ")
                        .AppendLine(",規格・仕様・摘要45 ")
                        .AppendLine(",規格・仕様・摘要46 ")
                        .AppendLine(",規格・仕様・摘要47 ")
                        .AppendLine(",規格・仕様・摘要48 ")
                        .AppendLine(",規格・仕様・摘要49 ")
                        .AppendLine(",規格・仕様・摘要50 ")
                        .AppendLine(",明細数量単位 ")
                        .AppendLine(",明細数量 ")
                        .AppendLine(",明細数量掛率 ")
                        .AppendLine(",単価 ")
                        .AppendLine(",明細別備考欄 ")
                        .AppendLine(",建設資機材コード ")
                        .AppendLine(",設計記号・機器記号 ")
                        .AppendLine(",部位区分 ")
                        .AppendLine(",定価 ")
                        .AppendLine(",単価掛率 ")
                        .AppendLine(",仕分け区分 ")
                        .AppendLine(",科目 ")
                        .AppendLine(",明細別工種・科目コード ")
                        .AppendLine(",内部外部区分コード ")
                        .AppendLine(",詳細部位 ")
                        .AppendLine(",集計部位コード ")
                        .AppendLine(",部位表示順コード ")
                        .AppendLine(",補助明細コード ")
                        .AppendLine(",詳細部位表示順コード )")
                        .AppendLine(" VALUES ( ")
                        ' Column 33 of the first row gives 品名・名称, and column 34 of the same row
                        ' gives spec 1.
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 33).Value, 1) & ",") '品名・名称を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 34).Value, 1) & ",") '規格・仕様・摘要1を取得

                        '次のレコードも同じ明細のとき次の規格・仕様・摘要を取得/次のレコードが次の明細のとき空文字
                        If CountMax > Count + 1 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 1, 0).Value Then
                            ' Spec n takes column 34 of row Count + n - 1 when that row is inside
                            ' the sheet and has the same column 0 value. Rows are tested one by
                            ' one, not as an unbroken run. Example: rows 0 to 2 with M1 and row 3
                            ' with M2 give specs 1 to 3 from rows 0 to 2 and '' from spec 4
                            ' onward, unless a later row within reach is M1 again.
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 1, 34).Value, 1) & ",")
                        Else
                            ' An empty SQL text literal fills each spec with no matching row, so
                            ' the value count always matches the column list.
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 2 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 2, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 2, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 3 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 3, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 3, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 4 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 4, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 4, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 5 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 5, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 5, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 6 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 6, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 6, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 7 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 7, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 7, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 8 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 8, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 8, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 9 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 9, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 9, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 10 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 10, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 10, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 11 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 11, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 11, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 12 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 12, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 12, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 13 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 13, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 13, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 14 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 14, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 14, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 15 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 15, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 15, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 16 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 16, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 16, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 17 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 17, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 17, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 18 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 18, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 18, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 19 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 19, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 19, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 20 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 20, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 20, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 21 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 21, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 21, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 22 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 22, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 22, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 23 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 23, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 23, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 24 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 24, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 24, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 25 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 25, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 25, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 26 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 26, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 26, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 27 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 27, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 27, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 28 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 28, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 28, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 29 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 29, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 29, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 30 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 30, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 30, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 31 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 31, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 31, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 32 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 32, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 32, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 33 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 33, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 33, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 34 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 34, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 34, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 35 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 35, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 35, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 36 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 36, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 36, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 37 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 37, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 37, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 38 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 38, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 38, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 39 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 39, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 39, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 40 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 40, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 40, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 41 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 41, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 41, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 42 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 42, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 42, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 43 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 43, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 43, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 44 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 44, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 44, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 45 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 45, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 45, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 46 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 46, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 46, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 47 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 47, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 47, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        If CountMax > Count + 48 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 48, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 48, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If
                        ' Spec 50 is the furthest reach, so an item spread over more than 50 sheet
                        ' rows loses the spec text of rows beyond the fiftieth.
                        If CountMax > Count + 49 AndAlso frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 0).Value = frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 49, 0).Value Then
                            .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count + 49, 34).Value, 1) & ",")
                        Else
                            .AppendLine("'',")
                        End If

                        ' The remaining values all come from the first row of the item, in the
                        ' same order as the column list above; changing either list means changing
                        ' the other to match.
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 45).Value, 1) & ",") '明細数量単位を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 43).Value, 1) & ",") '明細数量を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 44).Value, 1) & ",") '明細数量掛率を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 48).Value, 1) & ",") '単価を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 52).Value, 1) & ",") '明細別備考欄を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 32).Value, 1) & ",") '建設資機材コードを取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 35).Value, 1) & ",") '設計記号・機器記号を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 42).Value, 1) & ",") '部位区分を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 49).Value, 1) & ",") '定価を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 50).Value, 1) & ",") '単価掛率を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 51).Value, 1) & ",") '仕分け区分を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 40).Value, 1) & ",") '科目を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 39).Value, 1) & ",") '科目コードを取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 9).Value, 1) & ",") '内部外部区分コードを取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 37).Value, 1) & ",") '詳細部位を取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 16).Value, 1) & ",") '集計部位コードを取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 17).Value, 1) & ",") '部位表示順コードを取得
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 29).Value, 1) & ",") '補助明細コードを取得
                        ' The last value has no trailing comma, which closes the list before the
                        ' ")".
                        .AppendLine(CDB.gcdb_TextNull(frm_SekisanTool.spdSekisanMsg_Sheet1.Cells(Count, 36).Value, 1)) '詳細部位表示順コードを取得
                        .AppendLine(")")

                        ' Count moves past the first row before the command runs; the other rows
                        ' of the run are then skipped by the Else branch.
                        Count += 1

                        'クエリを設定
                        cmd_CommandClass = New System.Data.OleDb.OleDbCommand(StrSql.ToString, m_DataConnection)
                        ' Each item is inserted by its own command with no transaction, so an
                        ' error stops the loop with the earlier items already in the table.
                        cmd_CommandClass.ExecuteNonQuery()

                    Else

                        Count += 1
                    End If

                End While

            End With

        Catch ex As Exception

            ' An error here shows a message and returns False, so btnOK_Click exports nothing.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Return False

        End Try
        ' Reached after every sheet row has been visited. An empty sheet inserts nothing and still
        ' returns True, so the export then reads an empty result.
        Return True
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Keeps the caret at the end whenever the path changes, whether from code or from typing;
    ''' typing in the middle moves the caret to the end after each keystroke.
    ''' </summary>
    Private Sub txtOutPut_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutPut.TextChanged
        Me.txtOutPut.SelectionStart = txtOutPut.TextLength
    End Sub

End Class
