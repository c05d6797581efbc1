' Partial form class holding the cleanup routine, the control fields, per-instance state and fixed
' code strings; InitializeComponent and the event handlers live in other parts of the class. The
' constructor builds the controls, and Dispose releases the components container before the base
' form's own cleanup. Fields typed as this same class let one instance keep references to other
' instances of itself. The code constants are plain strings, so any comparison against them is an
' exact text match.
Imports FarPoint.Win.Spread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_SummarySheet

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is released only on an explicit Dispose (disposing True); on the
            ' finalizer path other managed objects may already be gone, so they are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes the base form release its window handle even if disposing
            ' the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of the class bind to these controls;
    ''' assigning a new object to a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents spd_Lower As FarPoint.Win.Spread.FpSpread
    Friend WithEvents pnl_Tree As System.Windows.Forms.Panel
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tre_Tree As System.Windows.Forms.TreeView
    Friend WithEvents spl_Main As System.Windows.Forms.SplitContainer
    Friend WithEvents cmb_Sonota As System.Windows.Forms.ComboBox

#Region "宣言"
    Private mint_Splitterdistanse As Integer = 164
    Private tree As TreeNode
    ''' <summary>
    ''' Shared means every open instance of this form reads and writes this one value, so a change
    ''' made by one instance is seen by all.
    ''' </summary>
    Public Shared KutaiSiage As String
    Private Const mcstr_MessID_Hita As String = "W000000369"

    Private mbol_frm26010_015_IsDisp As Boolean = False     '明細子画面(項目入力)をコード上で表示中かを示すフラグ
    Private mfrm_PreForm As Form = Nothing                  '呼び出し元フォーム
    Private mstr_PathNm As String = ""                      'シート間コピー用パス名
    Private mint_ShoriMode As Integer = 1                   '処理モード

    Private mstr_ButsuriFileNm As String = ""               '物理ファイル名
    Private mobj_frm26010_010_Parent As Form = Nothing      '呼び元(フォーム)
    ''' <summary>
    ''' Both child fields are typed as this same form class and start as Nothing until another part
    ''' of the class assigns them.
    ''' </summary>
    Private mobj_frm26010_010_Child As frm_SummarySheet = Nothing
    Private mobj_frm26010_015_Child As frm_SummarySheet = Nothing
    Private mstr_PrevTag As String = ""             'Treeノード前選択Tag値退避用
    Private mstr_PrevNaigaiTag As String = ""      'Tree内外部ノード前選択Tag値退避用
    ''' <summary>
    ''' The buffered node and the cut flag work as a pair, so code that changes one is expected to
    ''' keep the other in step.
    ''' </summary>
    Private mtrn_ClipNode As TreeNode                    'ノードの切り取り用バッファ
    Private mbol_IsNodeCut As Boolean

#End Region

#Region "工事区分選択"
    Private mstr_NodeTouKbn As String
    Private mstr_NodeNaigaiKbn As String
    Private mstr_NodeYoutoKbn As String
    Private mstr_NodeKaiKbn As String
    Private mstr_NodeHeyaKbn As String

    Private mtrn_PrevTreenode As TreeNode = Nothing

#End Region

#Region "定数"
    Public Const strTableName As String = "建築積算メッセージファイル"
    Public Const SheetMaxCol As Integer = 250
    Private Const mstr_DispName As String = "建築積算見積ツール:集計表"

    ''' <summary>
    ''' The array is declared without a size, so it is Nothing until assigned; indexing it before
    ''' then raises NullReferenceException.
    ''' </summary>
    Public SalesData() As SalesTable

    '工種設定
    Private Const mstr_KBN_Yane As String = "100"
    ''' <summary>
    ''' The codes are compared as text, so "100" and "0100" would not match.
    ''' </summary>
    Private Const mstr_KBN_Yuka As String = "200"
    Private Const mstr_KBN_Habaki As String = "301"
    Private Const mstr_KBN_Kabe As String = "330"
    Private Const mstr_KBN_Harigata As String = "401"
    Private Const mstr_KBN_Tenjou As String = "450"
    Private Const mstr_KBN_Mawaribuchi As String = "460"
    Private Const mstr_KBN_Zatsu As String = "700"
    Private Const mstr_KBN_Majikiri As String = "600"
    Private Const mstr_KBN_Kaikou As String = "500"

    Private Const Yane As String = "2010"
    Private Const Yuka As String = "2020"
    Private Const Habaki As String = "2030"
    Private Const Kabe As String = "2040"
    Private Const HasiraGata As String = "2050"
    Private Const HariGata As String = "2060"
    Private Const MawariHuti As String = "2070"
    Private Const Tenjou As String = "2080"
    Private Const MaSikiri As String = "2090"
    Private Const KaiKoubu As String = "2100"
    Private Const SonotaSiage As String = "2900"


    '工事区分
    Private Const Kiso As String = "1100"
    Private Const Dkiso As String = "1110"
    Private Const Nkiso As String = "1120"
    Private Const Teiban As String = "1130"
    Private Const KisoDai As String = "1140"
    Private Const KisoSyou As String = "1150"
    Private Const KisoHasira As String = "1160"
    Private Const Hasira As String = "1200"
    Private Const MaHasira As String = "1210"
    Private Const DaiTou As String = "1220"
    Private Const SyouTou As String = "1230"
    Private Const KKabe As String = "1240"
    Private Const Surabu As String = "1250"
    Private Const TikaGai As String = "1260"
    Private Const Kaidan As String = "1270"
    Private Const Parapetto As String = "1280"
    Private Const Balukoni As String = "1290"
    Private Const Bures As String = "1300"
    Private Const Zatu As String = "1310"
    Private Const Doma As String = "1320"
    Private Const KSonota As String = "1900"


#End Region

    Private NodeFlgLv1 As Boolean = True

    ''' <summary>
    ''' Field initializers such as 164 and True run before InitializeComponent is called here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
