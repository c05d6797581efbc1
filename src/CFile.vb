' Groups shared helpers for file work in a Windows Forms program: building the log4net config
' path, opening and writing whole Shift-JIS text files, and showing save and open dialogs that
' keep re-prompting until the chosen path has the expected extension and a folder part. The two
' dialog functions share CDef.gstr_OldFolder. An empty start folder falls back to it and then to
' CDef.gstr_OutputDefaultPath, and a successful pick can write the chosen folder back so the next
' dialog of either kind opens there. CLineColor maps indices 0 to 39 to packed RGB integers and
' fills one shared array slot on each read of its Color property.
Imports System.IO

Public Class CFile
#Region "定数定義"
    Private Const mcstr_MsgNoExtErr As String = "W000000326"
    Private Const mcstr_MsgDiffExtErr As String = "W000000327"
#End Region

#Region "定数定義"
    '--- プログラムＩＤ
    Public Const mstr_PGname As String = "CFile"
#End Region

#Region "共通定型処理"
    '##########################################################################################
    ' 機能      : Log4Netのパスを取得する
    ' 返り値    : Log4Netのパス
    ' 履歴      : 2012.08.23
    '##########################################################################################
    Public Shared Function gco_GetLog4NetPath() As String

        Dim strPath As String

        Try
            ' Any exception from Path.Combine, such as one raised for a Nothing CDef value, is
            ' caught and turned into an empty string, so callers test for "" rather than catching
            ' anything.
            strPath = System.IO.Path.Combine(CDef.gstr_ConfigFolderPath, CDef.gstr_Log4NetFileName)

        Catch ex As Exception
            strPath = ""

        End Try

        Return strPath

    End Function

    '----------------------------------------------------------------------------------------
    '   機能    ： テキストファイルを１ブロック読み込む
    '   返り値  ： ＯＫ=true, オープンエラーあるいは読み込み終了
    '   履歴    ： V5                             1998.01.14
    '-------------------------------------------------------------------------------
    Public Shared Function gco_StreamRead(ByVal InPath As String, _
                         ByRef OutLine As System.IO.StreamReader) As Boolean
        Try
            ' The reader goes back to the caller through OutLine and is not closed here, so the
            ' caller owns it and must close it; the file is decoded as Shift-JIS.
            OutLine = New System.IO.StreamReader(InPath, (System.Text.Encoding.GetEncoding("Shift-JIS")))
            gco_StreamRead = True

        Catch ex As Exception
            ' On any open failure OutLine becomes StreamReader.Null, whose reads report end of
            ' stream. A caller that ignores the False result therefore reads no lines instead of
            ' hitting a null reference.
            OutLine = System.IO.StreamReader.Null
            gco_StreamRead = False

        End Try
    End Function

    '----------------------------------------------------------------------------------------
    '   機能    ： テキストファイルを１ブロック書込む
    '   返り値  ： ＯＫ=true, オープンエラーあるいは書込み終了
    '   履歴    ： V5                             1998.01.14
    '-------------------------------------------------------------------------------
    Public Shared Function gco_StreamWrite(ByVal OutPath As String, ByVal InLine As String) As Boolean
        Dim sw As IO.StreamWriter = Nothing

        Try
            ' Append is False, so an existing file is replaced, and InLine is written in one call
            ' with no newline added.
            sw = New System.IO.StreamWriter(OutPath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            sw.Write(InLine)

            ' Returning from inside Try still runs Finally, which closes the writer and flushes
            ' the text before True reaches the caller.
            Return True

        Catch ex As Exception
            Return False

        Finally
            ' sw stays Nothing when the constructor itself fails, for example on a missing folder,
            ' and this check keeps Finally from calling Close on it.
            If IsNothing(sw) = False Then
                sw.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' ファイル保存ダイアログを表示します
    ''' </summary>
    ''' <param name="istr_Directory">表示時のフォルダ</param>
    ''' <param name="iint_FileType">ファイルタイプ(gcenm_FileType)</param>
    ''' <param name="iostr_FileName">ファイル名（初期表示／取得）</param>
    ''' <param name="ibol_MsgShow">ture:メッセージ表示する/false:メッセージ表示しない</param>
    ''' <param name="ostr_PathName">出力：取得されたファイルのフォルダを設定</param>
    ''' <param name="ostr_FileName2">出力：取得されたファイル名部分を設定</param>
    ''' <param name="ibol_SaveOldFolder">true:戻り時前回値として記憶する/false:しない</param>
    ''' <returns>ダイアログ結果</returns>
    Public Shared Function gco_SaveFileDlg( _
                ByVal istr_Directory As String, _
                ByVal iint_FileType As CDef.gcenm_FileType, _
                ByRef iostr_FileName As String, _
                Optional ByVal ibol_MsgShow As Boolean = False, _
                Optional ByRef ostr_PathName As String = Nothing, _
                Optional ByRef ostr_FileName2 As String = Nothing, _
                Optional ByVal ibol_SaveOldFolder As Boolean = False) _
                                    As DialogResult

        Dim wdlog As New SaveFileDialog
        Dim wstrFolder As String
        Dim wdlgRtn As DialogResult
        Dim wstr_FullPath As String
        Dim wstr_Ext As String
        Dim wstr_PathName As String
        Dim wstr_FileName As String
        Dim wint_Dot As Integer

        wstrFolder = String.Empty
        wdlgRtn = DialogResult.None
        wstr_FullPath = String.Empty
        wstr_Ext = String.Empty
        wstr_PathName = String.Empty
        wstr_FileName = String.Empty
        wint_Dot = 0

        ' Cancel is the result unless a later step sets another. The empty Catch swallows any
        ' exception, so a failure before the outputs are assigned yields Cancel and leaves them
        ' unchanged.
        gco_SaveFileDlg = DialogResult.Cancel

        Try
            With wdlog

                '初期表示するフォルダを指定する（任意）
                ' Windows 98, Me等、一部のOSでは起動しないフォルダを指定
                ' するとエラーが発生する(正しく設定すればＯＫ）のため、
                ' Try-Catchブロックで対応する
                'カレントフォルダの設定が前回該当品種なら前回値採用

                If istr_Directory.Trim.Equals(String.Empty) Then
                    ' A blank or all-space start folder falls back to the folder remembered by an
                    ' earlier call made with ibol_SaveOldFolder True. A Nothing istr_Directory
                    ' throws on Trim, and the Catch turns that into Cancel.
                    wstrFolder = CDef.gstr_OldFolder
                Else
                    wstrFolder = istr_Directory
                End If

                ' 前回値も空なら既定の出力フォルダをセット
                If wstrFolder.Trim.Equals(String.Empty) Then
                    wstrFolder = CDef.gstr_OutputDefaultPath
                End If

                .InitialDirectory = wstrFolder

                'ファイルタイプ別のファイル拡張子を表示する
                Select Case iint_FileType
                    ' Each known type sets one filter and a DefaultExt. The loop's extension check
                    ' reuses DefaultExt, so the filter and DefaultExt must be changed together.
                    Case CDef.gcenm_FileType.TEXT
                        .Filter = "text files (*.txt)|*.txt"
                        .DefaultExt = "txt"
                    Case CDef.gcenm_FileType.CSV
                        .Filter = "CSV files (*.csv)|*.csv"
                        .DefaultExt = "csv"
                    Case CDef.gcenm_FileType.PDF
                        .Filter = "PDF files (*.pdf)|*.pdf"
                        .DefaultExt = "pdf"
                    Case CDef.gcenm_FileType.EXCEL
                        .Filter = "Excel files (*.xls)|*.xls"
                        .DefaultExt = "xls"
                    Case CDef.gcenm_FileType.ALL
                        .Filter = "All files (*.*)|*.*"
                        .DefaultExt = ""
                    Case Else
                        ' Any other enum value returns Cancel without showing the dialog.
                        gco_SaveFileDlg = DialogResult.Cancel
                        Return gco_SaveFileDlg
                End Select

                'デフォルトで表示されるファイルの種類を指定する
                .FilterIndex = 1

                '拡張子を自動的に付加するかどうかを指定する（デフォルトTrue)
                .AddExtension = True

                'パスが存在しない場合に警告を表示するかどうかを指定する
                .CheckPathExists = True

                ' 初期表示するファイルを指定する
                .FileName = iostr_FileName

            End With

            '
            ' OKボタンをクリックしたときの処理をする
            '
            Do

                ' The same dialog is shown again after each rejected pick. Only a non-OK result,
                ' such as Cancel or closing the dialog, or a pick that passes all three checks
                ' leaves the loop.
                wdlgRtn = wdlog.ShowDialog()
                If wdlgRtn <> DialogResult.OK Then
                    gco_SaveFileDlg = wdlgRtn
                    Return gco_SaveFileDlg
                End If

                '選択ファイル名の取得
                wstr_FullPath = wdlog.FileName

                ' InStrRev is 1-based and returns 0 when there is no dot, so a value below 1 means
                ' no extension; for "C:\out\a.csv" it returns 9.
                wint_Dot = InStrRev(wstr_FullPath, ".")
                If wint_Dot < 1 Then
                    If ibol_MsgShow Then
                        MessageBox.Show("拡張子の接頭句(ピリオド)が存在しません", _
                                        "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Continue Do
                End If

                ' 拡張子がすべてのファイル以外の場合、拡張子チェックをする
                If iint_FileType <> CDef.gcenm_FileType.ALL Then
                    ' The text after the last dot is upper-cased, so "a.CSV" and "a.csv" both
                    ' match DefaultExt "csv". A dot only in a folder name, as in "C:\a.b\file",
                    ' still counts as found, and the compared text then runs past the separator
                    ' and fails the match.
                    wstr_Ext = CText.gco_Mid(wstr_FullPath, wint_Dot + 1, wstr_FullPath.Length).ToUpper


                    If wstr_Ext <> wdlog.DefaultExt.ToUpper Then
                        ' Unlike the other two warnings in this loop, this one is shown whatever
                        ' ibol_MsgShow says.
                        MessageBox.Show("指定された拡張子を使用してください", _
                                        "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Continue Do
                    End If
                End If

                'パス名とファイル名を分離
                wint_Dot = InStrRev(wstr_FullPath, IO.Path.DirectorySeparatorChar)
                ' For "C:\out\a.csv" the last separator is at 7. That value, not the dot position,
                ' is what Exit Do carries into the split after the loop.
                If wint_Dot < 1 Then
                    If ibol_MsgShow Then
                        MessageBox.Show("パス名が存在しません", _
                                        "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Continue Do
                End If

                ' This is the only way out of the loop that leads on to filling the outputs.
                Exit Do

            Loop

            'パス名とファイル名を分離
            wstr_PathName = CText.gco_Left(wstr_FullPath, wint_Dot)
            ' The folder keeps its trailing separator. "C:\out\a.csv" gives "C:\out\" and "a.csv".
            wstr_FileName = CText.gco_Mid(wstr_FullPath, wint_Dot + 1, wstr_FullPath.Length)

            '取得されたフルパス名を設定
            iostr_FileName = wstr_FullPath

            ' 渡されたオブジェクトがあれば設定
            If Not ostr_PathName Is Nothing Then ostr_PathName = wstr_PathName
            ' An output is filled only when the caller passes a non-Nothing string, such as
            ' String.Empty. An optional argument left at its default Nothing is skipped.
            If Not ostr_FileName2 Is Nothing Then ostr_FileName2 = wstr_FileName
            ' 前回の採用値を記憶するなら
            If ibol_SaveOldFolder Then CDef.gstr_OldFolder = wstr_PathName

            ' At this point wdlgRtn can only be OK, because every other result returned inside the
            ' loop.
            gco_SaveFileDlg = wdlgRtn

        Catch ex As Exception

        Finally

            ' Runs on every exit, including the early Returns inside Try.
            wdlog = Nothing

        End Try

    End Function

    ''' <summary>
    ''' ファイルを開くダイアログを表示します
    ''' </summary>
    ''' <param name="istr_Directory">表示時のフォルダ</param>
    ''' <param name="iint_FileType">ファイルタイプ(gcenm_FileType)</param>
    ''' <param name="iostr_FileName">ファイル名（初期表示／取得）</param>
    ''' <param name="ibol_MsgShow">ture:メッセージ表示する/false:メッセージ表示しない</param>
    ''' <param name="ostr_PathName">出力：取得されたファイルのフォルダを設定</param>
    ''' <param name="ostr_FileName2">出力：取得されたファイル名部分を設定</param>
    ''' <param name="ibol_SaveOldFolder">true:戻り時前回値として記憶する/false:しない</param>
    ''' <returns>ダイアログ結果</returns>
    Public Shared Function gco_OpenFileDlg( _
                ByVal istr_Directory As String, _
                ByVal iint_FileType As CDef.gcenm_FileType, _
                ByRef iostr_FileName As String, _
                Optional ByVal ibol_MsgShow As Boolean = False, _
                Optional ByRef ostr_PathName As String = Nothing, _
                Optional ByRef ostr_FileName2 As String = Nothing, _
                Optional ByVal ibol_SaveOldFolder As Boolean = False) _
                                    As DialogResult

        ' Follows the save dialog step for step, except that here the wrong-extension warning also
        ' depends on ibol_MsgShow. CheckFileExists is left at the OpenFileDialog default.
        Dim wdlog As New OpenFileDialog
        Dim wstrFolder As String
        Dim wdlgRtn As DialogResult
        Dim wstr_FullPath As String
        Dim wstr_Ext As String
        Dim wstr_PathName As String
        Dim wstr_FileName As String
        Dim wint_Dot As Integer

        wstrFolder = String.Empty
        wdlgRtn = DialogResult.None
        wstr_FullPath = String.Empty
        wstr_Ext = String.Empty
        wstr_PathName = String.Empty
        wstr_FileName = String.Empty
        wint_Dot = 0

        gco_OpenFileDlg = DialogResult.Cancel

        Try
            With wdlog

                '初期表示するフォルダを指定する（任意）
                ' Windows 98, Me等、一部のOSでは起動しないフォルダを指定
                ' するとエラーが発生する(正しく設定すればＯＫ）のため、
                ' Try-Catchブロックで対応する
                'カレントフォルダの設定が前回該当品種なら前回値採用

                If istr_Directory.Trim.Equals(String.Empty) Then
                    ' The remembered folder is the same one the save dialog writes, so a folder
                    ' saved there can become the start folder here.
                    wstrFolder = CDef.gstr_OldFolder
                Else
                    wstrFolder = istr_Directory
                End If

                ' 前回値も空なら既定の出力フォルダをセット
                If wstrFolder.Trim.Equals(String.Empty) Then
                    wstrFolder = CDef.gstr_OutputDefaultPath
                End If

                .InitialDirectory = wstrFolder

                'ファイルタイプ別のファイル拡張子を表示する
                Select Case iint_FileType
                    Case CDef.gcenm_FileType.TEXT
                        .Filter = "text files (*.txt)|*.txt"
                        .DefaultExt = "txt"
                    Case CDef.gcenm_FileType.CSV
                        .Filter = "CSV files (*.csv)|*.csv"
                        .DefaultExt = "csv"
                    Case CDef.gcenm_FileType.PDF
                        .Filter = "PDF files (*.pdf)|*.pdf"
                        .DefaultExt = "pdf"
                    Case CDef.gcenm_FileType.EXCEL
                        .Filter = "Excel files (*.xls)|*.xls"
                        .DefaultExt = "xls"
                    Case CDef.gcenm_FileType.ALL
                        .Filter = "All files (*.*)|*.*"
                        .DefaultExt = ""
                    Case Else
                        gco_OpenFileDlg = DialogResult.Cancel
                        ' An unknown file type returns Cancel without showing the dialog.
                        Return gco_OpenFileDlg
                End Select

                'デフォルトで表示されるファイルの種類を指定する
                .FilterIndex = 1

                '拡張子を自動的に付加するかどうかを指定する（デフォルトTrue)
                .AddExtension = True

                'パスが存在しない場合に警告を表示するかどうかを指定する
                .CheckPathExists = True

                ' 初期表示するファイルを指定する
                .FileName = iostr_FileName

            End With

            '
            ' OKボタンをクリックしたときの処理をする
            '
            Do

                ' When ibol_MsgShow is False, a rejected pick simply reopens the dialog with no
                ' explanation.
                wdlgRtn = wdlog.ShowDialog()
                If wdlgRtn <> DialogResult.OK Then
                    gco_OpenFileDlg = wdlgRtn
                    Return gco_OpenFileDlg
                End If

                '選択ファイル名の取得
                wstr_FullPath = wdlog.FileName

                wint_Dot = InStrRev(wstr_FullPath, ".")
                If wint_Dot < 1 Then
                    If ibol_MsgShow Then
                        MessageBox.Show("拡張子の接頭句(ピリオド)が存在しません", _
                                        "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Continue Do
                End If

                ' 拡張子がすべてのファイル以外の場合、拡張子チェックをする
                If iint_FileType <> CDef.gcenm_FileType.ALL Then
                    ' For the CSV type, "report.Csv" yields "CSV" and matches the upper-cased
                    ' DefaultExt.
                    wstr_Ext = CText.gco_Mid(wstr_FullPath, wint_Dot + 1, wstr_FullPath.Length).ToUpper


                    If wstr_Ext <> wdlog.DefaultExt.ToUpper Then
                        If ibol_MsgShow Then
                            MessageBox.Show("指定された拡張子を使用してください", _
                                            "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                        Continue Do
                    End If
                End If

                'パス名とファイル名を分離
                wint_Dot = InStrRev(wstr_FullPath, IO.Path.DirectorySeparatorChar)
                ' wint_Dot now holds the last separator position, which the split after the loop
                ' uses.
                If wint_Dot < 1 Then
                    If ibol_MsgShow Then
                        MessageBox.Show("パス名が存在しません", _
                                        "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Continue Do
                End If

                Exit Do

            Loop

            'パス名とファイル名を分離
            wstr_PathName = CText.gco_Left(wstr_FullPath, wint_Dot)
            ' For "D:\in\data.txt" the split position is 6, giving the folder part "D:\in\" and
            ' the file part "data.txt".
            wstr_FileName = CText.gco_Mid(wstr_FullPath, wint_Dot + 1, wstr_FullPath.Length)

            '取得されたフルパス名を設定
            iostr_FileName = wstr_FullPath

            ' 渡されたオブジェクトがあれば設定
            If Not ostr_PathName Is Nothing Then ostr_PathName = wstr_PathName
            If Not ostr_FileName2 Is Nothing Then ostr_FileName2 = wstr_FileName
            ' 前回の採用値を記憶するなら
            If ibol_SaveOldFolder Then CDef.gstr_OldFolder = wstr_PathName

            ' Only a pick that passed every check reaches here, so the result is OK.
            gco_OpenFileDlg = wdlgRtn

        Catch ex As Exception

        Finally

            wdlog = Nothing

        End Try

    End Function

#End Region

End Class

''' <summary>
''' Declares no members and holds no state or behaviour of its own.
''' </summary>
Public Class CForm
End Class


''' <summary>
''' Converts a colour index from 0 to gcint_ColorMax into a packed RGB integer for ruled lines and
''' text.
''' </summary>
Public Class CLineColor

#Region "定数定義"

    ' 罫線・文字表示色定数（ Form1.cls定義と同期とること）
    Public Const gcint_ColorMax As Integer = 39

#End Region

    '#####################################################################################

    ' 罫線・文字表示色設定配列(RGB値 - kgModule.bas定義)
    Private Structure mcobj_Color
        ''' <summary>
        ''' Holds the array slot number the entry sits in.
        ''' </summary>
        Dim Index As Integer
        ''' <summary>
        ''' Packed as red + green*256 + blue*65536 by RGB, so RGB(255,128,0) is 255 + 32768 = 33023.
        ''' </summary>
        Dim Color As Integer
    End Structure
    ''' <summary>
    ''' Indices 0 to gcint_ColorMax. The last Case must change with gcint_ColorMax.
    ''' </summary>
    Private Shared mcobj_Colors(gcint_ColorMax) As mcobj_Color

#Region "セット及びゲッティング色コード"
    '----------------------------------------------------------------------------------------
    '   機能    ： 罫線・文字色配列にカラーをセットする
    '   履歴    ： V5                             1998.03.24
    '-------------------------------------------------------------------------------
    Private Shared Sub fcObj_Colors(ByVal iint_Index)
        ' Indices above gcint_ColorMax leave the array unchanged.
        If iint_Index > gcint_ColorMax Then
            Exit Sub
        End If

        ' Resets the slot to Index 0 and Color 0 before refilling it, so an index that matches no
        ' Case ends with Color 0.
        mcobj_Colors(iint_Index) = Nothing
        mcobj_Colors(iint_Index).Index = iint_Index

        Select Case iint_Index
            ' Entries 0 to 4 run from black to white. The rest come in groups of five shades of
            ' red, orange, yellow, green, cyan, blue and magenta, each going from dark to light.
            Case 0 : mcobj_Colors(iint_Index).Color = RGB(0, 0, 0)
            Case 1 : mcobj_Colors(iint_Index).Color = RGB(64, 64, 64)
            Case 2 : mcobj_Colors(iint_Index).Color = RGB(128, 128, 128)
            Case 3 : mcobj_Colors(iint_Index).Color = RGB(192, 192, 192)
            Case 4 : mcobj_Colors(iint_Index).Color = RGB(255, 255, 255)
            Case 5 : mcobj_Colors(iint_Index).Color = RGB(85, 0, 0)
            Case 6 : mcobj_Colors(iint_Index).Color = RGB(170, 0, 0)
            Case 7 : mcobj_Colors(iint_Index).Color = RGB(255, 0, 0)
            Case 8 : mcobj_Colors(iint_Index).Color = RGB(255, 85, 85)
            Case 9 : mcobj_Colors(iint_Index).Color = RGB(255, 170, 170)
            Case 10 : mcobj_Colors(iint_Index).Color = RGB(85, 41, 0)
            Case 11 : mcobj_Colors(iint_Index).Color = RGB(170, 85, 0)
            Case 12 : mcobj_Colors(iint_Index).Color = RGB(255, 128, 0)
            Case 13 : mcobj_Colors(iint_Index).Color = RGB(255, 128, 64)
            Case 14 : mcobj_Colors(iint_Index).Color = RGB(255, 200, 100)
            Case 15 : mcobj_Colors(iint_Index).Color = RGB(85, 85, 0)
            Case 16 : mcobj_Colors(iint_Index).Color = RGB(170, 170, 0)
            Case 17 : mcobj_Colors(iint_Index).Color = RGB(255, 255, 0)
            Case 18 : mcobj_Colors(iint_Index).Color = RGB(255, 255, 85)
            Case 19 : mcobj_Colors(iint_Index).Color = RGB(255, 255, 170)
            Case 20 : mcobj_Colors(iint_Index).Color = RGB(0, 85, 0)
            Case 21 : mcobj_Colors(iint_Index).Color = RGB(0, 170, 0)
            Case 22 : mcobj_Colors(iint_Index).Color = RGB(0, 255, 0)
            Case 23 : mcobj_Colors(iint_Index).Color = RGB(85, 255, 85)
            Case 24 : mcobj_Colors(iint_Index).Color = RGB(170, 255, 170)
            Case 25 : mcobj_Colors(iint_Index).Color = RGB(0, 85, 85)
            Case 26 : mcobj_Colors(iint_Index).Color = RGB(0, 170, 170)
            Case 27 : mcobj_Colors(iint_Index).Color = RGB(0, 255, 255)
            Case 28 : mcobj_Colors(iint_Index).Color = RGB(85, 255, 255)
            Case 29 : mcobj_Colors(iint_Index).Color = RGB(170, 255, 255)
            Case 30 : mcobj_Colors(iint_Index).Color = RGB(0, 0, 85)
            Case 31 : mcobj_Colors(iint_Index).Color = RGB(0, 0, 170)
            Case 32 : mcobj_Colors(iint_Index).Color = RGB(0, 0, 255)
            Case 33 : mcobj_Colors(iint_Index).Color = RGB(85, 85, 255)
            Case 34 : mcobj_Colors(iint_Index).Color = RGB(170, 170, 255)
            Case 35 : mcobj_Colors(iint_Index).Color = RGB(85, 0, 85)
            Case 36 : mcobj_Colors(iint_Index).Color = RGB(170, 0, 170)
            Case 37 : mcobj_Colors(iint_Index).Color = RGB(255, 0, 255)
            Case 38 : mcobj_Colors(iint_Index).Color = RGB(255, 85, 255)
            ' This Case uses the constant, so raising gcint_ColorMax moves this colour to the new
            ' top index and leaves 39 and the indices between with no Case.
            Case gcint_ColorMax : mcobj_Colors(iint_Index).Color = RGB(255, 170, 255)
        End Select

    End Sub

    ''' <summary>
    ''' Each Get rebuilds the slot and then reads it, so the array needs no separate setup call; for
    ''' example, Color(12) returns RGB(255,128,0), which is 33023.
    ''' </summary>
    Public Shared ReadOnly Property Color(ByVal iint_Index As Integer) As Integer
        Get
            fcObj_Colors(iint_Index)
            Return mcobj_Colors(iint_Index).Color
        End Get
    End Property
#End Region

End Class
