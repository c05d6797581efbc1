' Sets up the summary sheet form and clears stored messages when it closes. On load it puts the
' checking tool executable's file version in the title, builds the combo boxes and the upper and
' middle spread blocks, then selects "仕上" and runs that combo's change handler directly. The
' structure block builder returns SumCol, which the later block builders take as input. Shown sets
' the splitter and label layout and builds the tree view. Closing empties the message table inside
' a transaction and makes the main tool form visible again; every handler reports exceptions in a
' critical message box.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Text

Partial Public Class frm_SummarySheet

    Private WithEvents spd_Middle As FarPoint.Win.Spread.FpSpread

    ''' <summary>
    ''' Shared by all instances; set on load from the structure block and passed to each later block
    ''' builder.
    ''' </summary>
    Public Shared SumCol As Integer = 0             '集計表列
    Public Shared CellRow As Integer = 3        'セルの行
    ''' <summary>
    ''' Taken from the main tool form on closing; BeginTransaction needs it already open.
    ''' </summary>
    Public Shared m_DataConnection As OleDb.OleDbConnection = Nothing
#Region "フォームロードイベント"
    ''' <summary>
    ''' フォームロードイベント（シートファイル選択）
    ''' </summary>
    Private Sub frm_SummarySheet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim strModuleNm As String '取得する実行ファイル
            strModuleNm = frm_SekisanTool.G_strDataDBDir & IO.Path.DirectorySeparatorChar & "建築積算データチェックツール.exe"
            Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(strModuleNm)
            Me.Text = "集計表" & "  " & "Ver" & myFVI.FileVersion

            Me.WindowState = FormWindowState.Maximized
            '集計表コンボ設定
            Call fco_MakeSComb()
            Call fco_MakeBComb()
            '集計表上部ブロック設定
            SumCol = fco_UpperBuiGouseiSpread() '構成
            Call fco_UpperHinmeiKikakuSpread(SumCol) '品名規格
            Call fco_MiddleUnitSpread(SumCol)  '単位
            Call fco_MiddleSuryoSpread(SumCol)  '数量
            Call fcoSetSpreadHeya()

            cmb_Skbn.SelectedItem = "仕上"

            ' Called directly, so the handler's work runs for the selected kind during load.
            Call cmb_Skbn_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    Private Sub frm_SummarySheet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Done in Shown, once the maximized form is first displayed.
            Me.spl_Main.SplitterDistance = 245

            Me.lblType.SetBounds(161, 31, 40, 21)   '構成
            Me.lblStep.SetBounds(205, 31, 29, 21)   'No

            Me.Refresh()
            Dim intIndx As Integer = 0      '単価表の選択肢

            Call fco_SetTreeView(0)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

    '********************************************************************************
    '*　機能　：　システムメニューの×ボタン押下時処理
    '*
    'フォームクロージングイベント
    Private Sub frm_SummarySheet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim cmdDelete As OleDb.OleDbCommand
            Dim strSQL As New StringBuilder         'SQL分
            Dim cOleDbTran As OleDb.OleDbTransaction
            m_DataConnection = 建築積算データチェックツール.frm_SekisanTool.GetConection()
            cOleDbTran = m_DataConnection.BeginTransaction

            '前回のデータの削除
            With strSQL
                ' DELETE * removes every row of the table.
                .Append(" DELETE * FROM ")
                .Append("[建築積算メッセージファイル]")
            End With
            cmdDelete = New OleDb.OleDbCommand(strSQL.ToString, m_DataConnection)
            cmdDelete.Transaction = cOleDbTran
            ' If this throws, the Commit and re-showing the main form are skipped, but closing
            ' still goes ahead because e.Cancel is never set.
            cmdDelete.ExecuteNonQuery()

            cOleDbTran.Commit()  'コミット

            建築積算データチェックツール.frm_SekisanTool.Visible = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
