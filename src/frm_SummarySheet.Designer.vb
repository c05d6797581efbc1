Partial Class frm_SummarySheet
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim LineBorder1 As FarPoint.Win.LineBorder = New FarPoint.Win.LineBorder(System.Drawing.SystemColors.WindowFrame)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_SummarySheet))
        Me.rmn_Tree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rmnu_Tree_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Change = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Move = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Tou = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Naigai = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Youto = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Tree_Kai = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmn_Upper = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rmnu_Upper_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_InsPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_Clear = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_RowIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_RowDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_ColIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_ColDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.rmnu_Upper_Tekiyou = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_RyakuSrch = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_Meisai = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.rmnu_Upper_Undo = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_Redo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.rmnu_Upper_Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_Search = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Upper_Replace = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmn_Lower = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rmnu_Lower_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_RowInsPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Clear = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_RowIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_RowDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_ColIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_ColDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.rmnu_Lower_Suryo = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Hojyo = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Undo = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Redo = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Search = New System.Windows.Forms.ToolStripMenuItem()
        Me.rmnu_Lower_Replace = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.XlsCreator1 = New ExcelCreator.XlsCreator(Me.components)
        Me.spd_Upper_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spd_Upper = New FarPoint.Win.Spread.FpSpread()
        Me.spd_Middle_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spd_Middle = New FarPoint.Win.Spread.FpSpread()
        Me.grp_chusyutsu = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_Skbn = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmb_Sonota = New System.Windows.Forms.ComboBox()
        Me.cmb_KuKbn = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_SiKbn = New System.Windows.Forms.ComboBox()
        Me.spd_Lower_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spd_Lower = New FarPoint.Win.Spread.FpSpread()
        Me.pnl_Tree = New System.Windows.Forms.Panel()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tre_Tree = New System.Windows.Forms.TreeView()
        Me.spl_Main = New System.Windows.Forms.SplitContainer()
        Me.rmn_Tree.SuspendLayout()
        Me.rmn_Upper.SuspendLayout()
        Me.rmn_Lower.SuspendLayout()
        CType(Me.spd_Upper_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd_Upper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd_Middle_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd_Middle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_chusyutsu.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.spd_Lower_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd_Lower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_Tree.SuspendLayout()
        Me.spl_Main.Panel1.SuspendLayout()
        Me.spl_Main.Panel2.SuspendLayout()
        Me.spl_Main.SuspendLayout()
        Me.SuspendLayout()
        'rmn_Tree
        Me.rmn_Tree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rmnu_Tree_Cut, Me.rmnu_Tree_Copy, Me.rmnu_Tree_Paste, Me.rmnu_Tree_Change, Me.rmnu_Tree_Delete, Me.rmnu_Tree_Move, Me.rmnu_Tree_Tou, Me.rmnu_Tree_Naigai, Me.rmnu_Tree_Youto, Me.rmnu_Tree_Kai})
        Me.rmn_Tree.Name = "rmn_Tree"
        Me.rmn_Tree.Size = New System.Drawing.Size(119, 224)
        'rmnu_Tree_Cut
        Me.rmnu_Tree_Cut.Name = "rmnu_Tree_Cut"
        Me.rmnu_Tree_Cut.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Cut.Text = "切り取り"
        'rmnu_Tree_Copy
        Me.rmnu_Tree_Copy.Name = "rmnu_Tree_Copy"
        Me.rmnu_Tree_Copy.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Copy.Text = "コピー"
        'rmnu_Tree_Paste
        Me.rmnu_Tree_Paste.Name = "rmnu_Tree_Paste"
        Me.rmnu_Tree_Paste.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Paste.Text = "貼付け"
        'rmnu_Tree_Change
        Me.rmnu_Tree_Change.Name = "rmnu_Tree_Change"
        Me.rmnu_Tree_Change.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Change.Text = "変更"
        'rmnu_Tree_Delete
        Me.rmnu_Tree_Delete.Name = "rmnu_Tree_Delete"
        Me.rmnu_Tree_Delete.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Delete.Text = "削除"
        'rmnu_Tree_Move
        Me.rmnu_Tree_Move.Name = "rmnu_Tree_Move"
        Me.rmnu_Tree_Move.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Move.Text = "移動"
        'rmnu_Tree_Tou
        Me.rmnu_Tree_Tou.Name = "rmnu_Tree_Tou"
        Me.rmnu_Tree_Tou.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Tou.Text = "棟選択"
        'rmnu_Tree_Naigai
        Me.rmnu_Tree_Naigai.Name = "rmnu_Tree_Naigai"
        Me.rmnu_Tree_Naigai.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Naigai.Text = "内外選択"
        'rmnu_Tree_Youto
        Me.rmnu_Tree_Youto.Name = "rmnu_Tree_Youto"
        Me.rmnu_Tree_Youto.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Youto.Text = "用途選択"
        'rmnu_Tree_Kai
        Me.rmnu_Tree_Kai.Name = "rmnu_Tree_Kai"
        Me.rmnu_Tree_Kai.Size = New System.Drawing.Size(118, 22)
        Me.rmnu_Tree_Kai.Text = "階選択"
        'rmn_Upper
        Me.rmn_Upper.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rmnu_Upper_Cut, Me.rmnu_Upper_Copy, Me.rmnu_Upper_Paste, Me.rmnu_Upper_InsPaste, Me.rmnu_Upper_Clear, Me.rmnu_Upper_RowIns, Me.rmnu_Upper_RowDel, Me.rmnu_Upper_ColIns, Me.rmnu_Upper_ColDel, Me.ToolStripSeparator2, Me.rmnu_Upper_Tekiyou, Me.rmnu_Upper_RyakuSrch, Me.rmnu_Upper_Meisai, Me.ToolStripSeparator3, Me.rmnu_Upper_Undo, Me.rmnu_Upper_Redo, Me.ToolStripSeparator4, Me.rmnu_Upper_Close, Me.rmnu_Upper_Search, Me.rmnu_Upper_Replace})
        Me.rmn_Upper.Name = "ContextMenu"
        Me.rmn_Upper.Size = New System.Drawing.Size(143, 396)
        'rmnu_Upper_Cut
        Me.rmnu_Upper_Cut.Name = "rmnu_Upper_Cut"
        Me.rmnu_Upper_Cut.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Cut.Text = "切り取り"
        'rmnu_Upper_Copy
        Me.rmnu_Upper_Copy.Name = "rmnu_Upper_Copy"
        Me.rmnu_Upper_Copy.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Copy.Text = "コピー"
        'rmnu_Upper_Paste
        Me.rmnu_Upper_Paste.Name = "rmnu_Upper_Paste"
        Me.rmnu_Upper_Paste.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Paste.Text = "貼り付け"
        'rmnu_Upper_InsPaste
        Me.rmnu_Upper_InsPaste.Name = "rmnu_Upper_InsPaste"
        Me.rmnu_Upper_InsPaste.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_InsPaste.Text = "挿入貼り付け"
        'rmnu_Upper_Clear
        Me.rmnu_Upper_Clear.Name = "rmnu_Upper_Clear"
        Me.rmnu_Upper_Clear.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Clear.Text = "クリア"
        'rmnu_Upper_RowIns
        Me.rmnu_Upper_RowIns.Name = "rmnu_Upper_RowIns"
        Me.rmnu_Upper_RowIns.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_RowIns.Text = "行挿入"
        'rmnu_Upper_RowDel
        Me.rmnu_Upper_RowDel.Name = "rmnu_Upper_RowDel"
        Me.rmnu_Upper_RowDel.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_RowDel.Text = "行削除"
        'rmnu_Upper_ColIns
        Me.rmnu_Upper_ColIns.Name = "rmnu_Upper_ColIns"
        Me.rmnu_Upper_ColIns.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_ColIns.Text = "列挿入"
        'rmnu_Upper_ColDel
        Me.rmnu_Upper_ColDel.Name = "rmnu_Upper_ColDel"
        Me.rmnu_Upper_ColDel.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_ColDel.Text = "列削除"
        'ToolStripSeparator2
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(139, 6)
        'rmnu_Upper_Tekiyou
        Me.rmnu_Upper_Tekiyou.Name = "rmnu_Upper_Tekiyou"
        Me.rmnu_Upper_Tekiyou.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Tekiyou.Text = "名称摘要確認"
        'rmnu_Upper_RyakuSrch
        Me.rmnu_Upper_RyakuSrch.Name = "rmnu_Upper_RyakuSrch"
        Me.rmnu_Upper_RyakuSrch.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_RyakuSrch.Text = "略称検索"
        'rmnu_Upper_Meisai
        Me.rmnu_Upper_Meisai.Name = "rmnu_Upper_Meisai"
        Me.rmnu_Upper_Meisai.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Meisai.Text = "明細マスター"
        'ToolStripSeparator3
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(139, 6)
        'rmnu_Upper_Undo
        Me.rmnu_Upper_Undo.Name = "rmnu_Upper_Undo"
        Me.rmnu_Upper_Undo.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Undo.Text = "Undo"
        'rmnu_Upper_Redo
        Me.rmnu_Upper_Redo.Name = "rmnu_Upper_Redo"
        Me.rmnu_Upper_Redo.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Redo.Text = "Redo"
        'ToolStripSeparator4
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(139, 6)
        'rmnu_Upper_Close
        Me.rmnu_Upper_Close.Name = "rmnu_Upper_Close"
        Me.rmnu_Upper_Close.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Close.Text = "閉じる"
        'rmnu_Upper_Search
        Me.rmnu_Upper_Search.Name = "rmnu_Upper_Search"
        Me.rmnu_Upper_Search.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.rmnu_Upper_Search.ShowShortcutKeys = False
        Me.rmnu_Upper_Search.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Search.Text = "検索"
        Me.rmnu_Upper_Search.Visible = False
        'rmnu_Upper_Replace
        Me.rmnu_Upper_Replace.Name = "rmnu_Upper_Replace"
        Me.rmnu_Upper_Replace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.rmnu_Upper_Replace.ShowShortcutKeys = False
        Me.rmnu_Upper_Replace.Size = New System.Drawing.Size(142, 22)
        Me.rmnu_Upper_Replace.Text = "置換"
        Me.rmnu_Upper_Replace.Visible = False
        'rmn_Lower
        Me.rmn_Lower.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rmnu_Lower_Cut, Me.rmnu_Lower_Copy, Me.rmnu_Lower_Paste, Me.rmnu_Lower_RowInsPaste, Me.rmnu_Lower_Clear, Me.rmnu_Lower_RowIns, Me.rmnu_Lower_RowDel, Me.rmnu_Lower_ColIns, Me.rmnu_Lower_ColDel, Me.ToolStripSeparator1, Me.rmnu_Lower_Suryo, Me.rmnu_Lower_Hojyo, Me.rmnu_Lower_Undo, Me.rmnu_Lower_Redo, Me.rmnu_Lower_Close, Me.rmnu_Lower_Search, Me.rmnu_Lower_Replace})
        Me.rmn_Lower.Name = "ContextMenu"
        Me.rmn_Lower.Size = New System.Drawing.Size(179, 362)
        'rmnu_Lower_Cut
        Me.rmnu_Lower_Cut.Name = "rmnu_Lower_Cut"
        Me.rmnu_Lower_Cut.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Cut.Text = "切り取り"
        'rmnu_Lower_Copy
        Me.rmnu_Lower_Copy.Name = "rmnu_Lower_Copy"
        Me.rmnu_Lower_Copy.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Copy.Text = "コピー"
        'rmnu_Lower_Paste
        Me.rmnu_Lower_Paste.Name = "rmnu_Lower_Paste"
        Me.rmnu_Lower_Paste.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Paste.Text = "貼り付け"
        'rmnu_Lower_RowInsPaste
        Me.rmnu_Lower_RowInsPaste.Name = "rmnu_Lower_RowInsPaste"
        Me.rmnu_Lower_RowInsPaste.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_RowInsPaste.Text = "挿入貼り付け"
        'rmnu_Lower_Clear
        Me.rmnu_Lower_Clear.Name = "rmnu_Lower_Clear"
        Me.rmnu_Lower_Clear.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Clear.Text = "クリア"
        'rmnu_Lower_RowIns
        Me.rmnu_Lower_RowIns.Name = "rmnu_Lower_RowIns"
        Me.rmnu_Lower_RowIns.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_RowIns.Text = "行挿入"
        'rmnu_Lower_RowDel
        Me.rmnu_Lower_RowDel.Name = "rmnu_Lower_RowDel"
        Me.rmnu_Lower_RowDel.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_RowDel.Text = "行削除"
        'rmnu_Lower_ColIns
        Me.rmnu_Lower_ColIns.Name = "rmnu_Lower_ColIns"
        Me.rmnu_Lower_ColIns.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_ColIns.Text = "列挿入"
        'rmnu_Lower_ColDel
        Me.rmnu_Lower_ColDel.Name = "rmnu_Lower_ColDel"
        Me.rmnu_Lower_ColDel.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_ColDel.Text = "列削除"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        'rmnu_Lower_Suryo
        Me.rmnu_Lower_Suryo.Name = "rmnu_Lower_Suryo"
        Me.rmnu_Lower_Suryo.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Suryo.Text = "数値計算式入力"
        'rmnu_Lower_Hojyo
        Me.rmnu_Lower_Hojyo.Name = "rmnu_Lower_Hojyo"
        Me.rmnu_Lower_Hojyo.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Hojyo.Text = "補助金申請数量入力"
        'rmnu_Lower_Undo
        Me.rmnu_Lower_Undo.Name = "rmnu_Lower_Undo"
        Me.rmnu_Lower_Undo.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Undo.Text = "Undo"
        'rmnu_Lower_Redo
        Me.rmnu_Lower_Redo.Name = "rmnu_Lower_Redo"
        Me.rmnu_Lower_Redo.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Redo.Text = "Redo"
        'rmnu_Lower_Close
        Me.rmnu_Lower_Close.Name = "rmnu_Lower_Close"
        Me.rmnu_Lower_Close.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Close.Text = "閉じる"
        'rmnu_Lower_Search
        Me.rmnu_Lower_Search.Name = "rmnu_Lower_Search"
        Me.rmnu_Lower_Search.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.rmnu_Lower_Search.ShowShortcutKeys = False
        Me.rmnu_Lower_Search.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Search.Text = "検索"
        Me.rmnu_Lower_Search.Visible = False
        'rmnu_Lower_Replace
        Me.rmnu_Lower_Replace.Name = "rmnu_Lower_Replace"
        Me.rmnu_Lower_Replace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.rmnu_Lower_Replace.ShowShortcutKeys = False
        Me.rmnu_Lower_Replace.Size = New System.Drawing.Size(178, 22)
        Me.rmnu_Lower_Replace.Text = "置換"
        Me.rmnu_Lower_Replace.Visible = False
        'btnEnd
        Me.btnEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnd.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnEnd.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.ForeColor = System.Drawing.Color.Snow
        Me.btnEnd.Location = New System.Drawing.Point(932, 21)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(85, 30)
        Me.btnEnd.TabIndex = 72
        Me.btnEnd.Text = "終了"
        Me.btnEnd.UseVisualStyleBackColor = False
        'btnPrint
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnPrint.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrint.ForeColor = System.Drawing.Color.Snow
        Me.btnPrint.Location = New System.Drawing.Point(841, 21)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(85, 30)
        Me.btnPrint.TabIndex = 71
        Me.btnPrint.Text = "Excel出力"
        Me.btnPrint.UseVisualStyleBackColor = False
        'XlsCreator1
        Me.XlsCreator1.DoubleMode = False
        Me.XlsCreator1.TempPath = ""
        'spd_Upper_Sheet1
        Me.spd_Upper_Sheet1.Reset()
        Me.spd_Upper_Sheet1.SheetName = "Sheet1"
        Me.spd_Upper_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd_Upper_Sheet1.ColumnCount = 1
        Me.spd_Upper_Sheet1.RowCount = 27
        Me.spd_Upper_Sheet1.Cells.Get(4, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(4, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(5, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(5, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(6, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(6, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(7, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(7, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(8, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(8, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(9, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(9, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(10, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(10, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(11, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(11, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(12, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(12, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(13, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(13, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(14, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(14, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(15, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(15, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(16, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(16, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(17, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(17, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(18, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(18, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(19, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(19, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(20, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(20, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(21, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(21, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(22, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(22, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(23, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(23, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(24, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(24, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(25, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(25, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Cells.Get(26, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Cells.Get(26, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ""
        Me.spd_Upper_Sheet1.ColumnHeader.Rows.Get(0).Height = 5.0!
        Me.spd_Upper_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd_Upper_Sheet1.Columns.Get(0).Label = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ""
        Me.spd_Upper_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Upper_Sheet1.Columns.Get(0).Width = 130.0!
        Me.spd_Upper_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.Black)
        Me.spd_Upper_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(0, 0).Value = "躯体"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(1, 0).Value = "仕上"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(2, 0).Value = "その他"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(3, 0).Value = "集計部位"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(4, 0).Value = "詳細部位"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(5, 0).Value = "合成名称"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(6, 0).Value = "仕上1 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(7, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(8, 0).Value = "仕上2 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(9, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(10, 0).Value = "仕上3 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(11, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(12, 0).Value = "仕上4 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(13, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(14, 0).Value = "仕上5 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(15, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(16, 0).Value = "仕上6 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(17, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(18, 0).Value = "仕上7 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(19, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(20, 0).Value = "仕上8 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(21, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(22, 0).Value = "仕上9 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(23, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(24, 0).Value = "仕上10 品名"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(25, 0).Value = "　 　 　規格"
        Me.spd_Upper_Sheet1.RowHeader.Cells.Get(26, 0).Value = "内外区分"
        CType(Me.spd_Upper_Sheet1.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        Me.spd_Upper_Sheet1.RowHeader.Columns.Get(0).Width = 116.0!
        Me.spd_Upper_Sheet1.Rows.Get(0).Label = "躯体"
        Me.spd_Upper_Sheet1.Rows.Get(0).Visible = False
        Me.spd_Upper_Sheet1.Rows.Get(1).Label = "仕上"
        Me.spd_Upper_Sheet1.Rows.Get(1).Visible = False
        Me.spd_Upper_Sheet1.Rows.Get(2).Label = "その他"
        Me.spd_Upper_Sheet1.Rows.Get(2).Visible = False
        Me.spd_Upper_Sheet1.Rows.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(4).Label = "詳細部位"
        Me.spd_Upper_Sheet1.Rows.Get(4).Locked = True
        Me.spd_Upper_Sheet1.Rows.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(5).Label = "合成名称"
        Me.spd_Upper_Sheet1.Rows.Get(5).Locked = True
        Me.spd_Upper_Sheet1.Rows.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(6).Label = "仕上1 品名"
        Me.spd_Upper_Sheet1.Rows.Get(7).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(7).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(8).Label = "仕上2 品名"
        Me.spd_Upper_Sheet1.Rows.Get(9).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(9).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(10).Label = "仕上3 品名"
        Me.spd_Upper_Sheet1.Rows.Get(11).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(11).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(12).Label = "仕上4 品名"
        Me.spd_Upper_Sheet1.Rows.Get(13).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(13).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(14).Label = "仕上5 品名"
        Me.spd_Upper_Sheet1.Rows.Get(15).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(15).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(16).Label = "仕上6 品名"
        Me.spd_Upper_Sheet1.Rows.Get(17).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(17).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(18).Label = "仕上7 品名"
        Me.spd_Upper_Sheet1.Rows.Get(19).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(19).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(20).Label = "仕上8 品名"
        Me.spd_Upper_Sheet1.Rows.Get(21).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(21).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(22).Label = "仕上9 品名"
        Me.spd_Upper_Sheet1.Rows.Get(23).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(23).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(23).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(24).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(24).Label = "仕上10 品名"
        Me.spd_Upper_Sheet1.Rows.Get(25).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(25).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(25).Label = "　 　 　規格"
        Me.spd_Upper_Sheet1.Rows.Get(26).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spd_Upper_Sheet1.Rows.Get(26).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd_Upper_Sheet1.Rows.Get(26).Label = "内外区分"
        Me.spd_Upper_Sheet1.Rows.Get(26).Visible = False
        Me.spd_Upper_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.Black)
        Me.spd_Upper_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        'spd_Upper
        Me.spd_Upper.AccessibleDescription = "spd_Upper, Sheet1, Row 0, Column 0, "
        Me.spd_Upper.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spd_Upper.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.spd_Upper.Location = New System.Drawing.Point(235, 7)
        Me.spd_Upper.Name = "spd_Upper"
        Me.spd_Upper.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd_Upper_Sheet1})
        Me.spd_Upper.Size = New System.Drawing.Size(637, 192)
        Me.spd_Upper.TabIndex = 77
        'spd_Middle_Sheet1
        Me.spd_Middle_Sheet1.Reset()
        Me.spd_Middle_Sheet1.SheetName = "Sheet1"
        Me.spd_Middle_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd_Middle_Sheet1.ColumnCount = 1
        Me.spd_Middle_Sheet1.RowCount = 2
        Me.spd_Middle_Sheet1.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_Middle_Sheet1.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_Middle_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_Middle_Sheet1.Columns.Get(0).Width = 130.0!
        Me.spd_Middle_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.Black)
        Me.spd_Middle_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        Me.spd_Middle_Sheet1.RowHeader.Cells.Get(0, 0).Value = "単位"
        Me.spd_Middle_Sheet1.RowHeader.Cells.Get(1, 0).Value = "合計"
        CType(Me.spd_Middle_Sheet1.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        Me.spd_Middle_Sheet1.RowHeader.Columns.Get(0).Width = 116.0!
        Me.spd_Middle_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.Black)
        Me.spd_Middle_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        'spd_Middle
        Me.spd_Middle.AccessibleDescription = "spd_Middle, Sheet1, Row 0, Column 0, "
        Me.spd_Middle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spd_Middle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd_Middle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.spd_Middle.Location = New System.Drawing.Point(237, 175)
        Me.spd_Middle.Name = "spd_Middle"
        Me.spd_Middle.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd_Middle_Sheet1})
        Me.spd_Middle.Size = New System.Drawing.Size(616, 92)
        Me.spd_Middle.TabIndex = 76
        Me.spd_Middle.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        'grp_chusyutsu
        Me.grp_chusyutsu.Controls.Add(Me.Label4)
        Me.grp_chusyutsu.Controls.Add(Me.cmb_Skbn)
        Me.grp_chusyutsu.Location = New System.Drawing.Point(11, 14)
        Me.grp_chusyutsu.Name = "grp_chusyutsu"
        Me.grp_chusyutsu.Size = New System.Drawing.Size(214, 84)
        Me.grp_chusyutsu.TabIndex = 79
        Me.grp_chusyutsu.TabStop = False
        Me.grp_chusyutsu.Text = "抽出"
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 72
        Me.Label4.Text = "躯体仕上区分"
        'cmb_Skbn
        Me.cmb_Skbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Skbn.FormattingEnabled = True
        Me.cmb_Skbn.Location = New System.Drawing.Point(29, 42)
        Me.cmb_Skbn.Name = "cmb_Skbn"
        Me.cmb_Skbn.Size = New System.Drawing.Size(145, 20)
        Me.cmb_Skbn.TabIndex = 71
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.cmb_Sonota)
        Me.GroupBox1.Controls.Add(Me.cmb_KuKbn)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmb_SiKbn)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 110)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 84)
        Me.GroupBox1.TabIndex = 80
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "頭出し"
        'cmb_Sonota
        Me.cmb_Sonota.FormattingEnabled = True
        Me.cmb_Sonota.Location = New System.Drawing.Point(31, 39)
        Me.cmb_Sonota.Name = "cmb_Sonota"
        Me.cmb_Sonota.Size = New System.Drawing.Size(143, 20)
        Me.cmb_Sonota.TabIndex = 76
        Me.cmb_Sonota.Visible = False
        'cmb_KuKbn
        Me.cmb_KuKbn.FormattingEnabled = True
        Me.cmb_KuKbn.Location = New System.Drawing.Point(31, 39)
        Me.cmb_KuKbn.Name = "cmb_KuKbn"
        Me.cmb_KuKbn.Size = New System.Drawing.Size(143, 20)
        Me.cmb_KuKbn.TabIndex = 75
        Me.cmb_KuKbn.Visible = False
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 74
        Me.Label9.Text = "集計部位"
        'cmb_SiKbn
        Me.cmb_SiKbn.FormattingEnabled = True
        Me.cmb_SiKbn.Location = New System.Drawing.Point(31, 39)
        Me.cmb_SiKbn.Name = "cmb_SiKbn"
        Me.cmb_SiKbn.Size = New System.Drawing.Size(143, 20)
        Me.cmb_SiKbn.TabIndex = 73
        'spd_Lower_Sheet1
        Me.spd_Lower_Sheet1.Reset()
        Me.spd_Lower_Sheet1.SheetName = "Sheet1"
        Me.spd_Lower_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd_Lower_Sheet1.ColumnCount = 10
        Me.spd_Lower_Sheet1.RowCount = 1
        CType(Me.spd_Lower_Sheet1.ColumnFooter.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        Me.spd_Lower_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.Black)
        Me.spd_Lower_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.Black)
        Me.spd_Lower_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.Black)
        Me.spd_Lower_Sheet1.ColumnFooterSheetCornerStyle.Border = LineBorder1
        Me.spd_Lower_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd_Lower_Sheet1.ColumnFooterSheetCornerStyle.Parent = "CornerEnhanced"
        Me.spd_Lower_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.Black)
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "工区"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "ゾーン"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "棟"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "内外"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "タイプ"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "階"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "No"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "部屋名称"
        Me.spd_Lower_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ""
        CType(Me.spd_Lower_Sheet1.ColumnHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        Me.spd_Lower_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.Black)
        Me.spd_Lower_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.Black)
        CType(Me.spd_Lower_Sheet1.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        Me.spd_Lower_Sheet1.Columns.Get(0).Label = "工区"
        Me.spd_Lower_Sheet1.Columns.Get(0).Width = 39.0!
        Me.spd_Lower_Sheet1.Columns.Get(1).Label = "ゾーン"
        Me.spd_Lower_Sheet1.Columns.Get(1).Width = 39.0!
        Me.spd_Lower_Sheet1.Columns.Get(2).Label = "棟"
        Me.spd_Lower_Sheet1.Columns.Get(2).Width = 32.0!
        Me.spd_Lower_Sheet1.Columns.Get(3).Label = "内外"
        Me.spd_Lower_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Lower_Sheet1.Columns.Get(3).Width = 34.0!
        Me.spd_Lower_Sheet1.Columns.Get(4).Label = "タイプ"
        Me.spd_Lower_Sheet1.Columns.Get(4).Width = 40.0!
        Me.spd_Lower_Sheet1.Columns.Get(5).Label = "階"
        Me.spd_Lower_Sheet1.Columns.Get(5).Width = 27.0!
        Me.spd_Lower_Sheet1.Columns.Get(6).Label = "No"
        Me.spd_Lower_Sheet1.Columns.Get(6).Width = 26.0!
        Me.spd_Lower_Sheet1.Columns.Get(7).Label = "部屋名称"
        Me.spd_Lower_Sheet1.Columns.Get(7).Width = 114.0!
        Me.spd_Lower_Sheet1.Columns.Get(8).Visible = False
        Me.spd_Lower_Sheet1.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd_Lower_Sheet1.Columns.Get(9).Label = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ""
        Me.spd_Lower_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd_Lower_Sheet1.Columns.Get(9).Width = 130.0!
        Me.spd_Lower_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.Black)
        Me.spd_Lower_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        CType(Me.spd_Lower_Sheet1.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        Me.spd_Lower_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.Black)
        Me.spd_Lower_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        'spd_Lower
        Me.spd_Lower.AccessibleDescription = "spd_Lower, Sheet1, Row 0, Column 0, "
        Me.spd_Lower.AccessibleRole = System.Windows.Forms.AccessibleRole.OutlineButton
        Me.spd_Lower.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spd_Lower.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.spd_Lower.Location = New System.Drawing.Point(0, 212)
        Me.spd_Lower.Name = "spd_Lower"
        Me.spd_Lower.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd_Lower_Sheet1})
        Me.spd_Lower.Size = New System.Drawing.Size(874, 299)
        Me.spd_Lower.TabIndex = 78
        'pnl_Tree
        Me.pnl_Tree.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnl_Tree.Controls.Add(Me.lblStep)
        Me.pnl_Tree.Controls.Add(Me.Label2)
        Me.pnl_Tree.Controls.Add(Me.lblType)
        Me.pnl_Tree.Controls.Add(Me.Label3)
        Me.pnl_Tree.Controls.Add(Me.Label5)
        Me.pnl_Tree.Controls.Add(Me.Label1)
        Me.pnl_Tree.Controls.Add(Me.Label8)
        Me.pnl_Tree.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Tree.Name = "pnl_Tree"
        Me.pnl_Tree.Size = New System.Drawing.Size(233, 595)
        Me.pnl_Tree.TabIndex = 65
        'lblStep
        Me.lblStep.BackColor = System.Drawing.Color.DodgerBlue
        Me.lblStep.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStep.ForeColor = System.Drawing.Color.White
        Me.lblStep.Location = New System.Drawing.Point(126, 52)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(29, 21)
        Me.lblStep.TabIndex = 79
        Me.lblStep.Text = "階"
        Me.lblStep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label2
        Me.Label2.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(91, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 21)
        Me.Label2.TabIndex = 82
        Me.Label2.Text = "棟"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblType
        Me.lblType.BackColor = System.Drawing.Color.DodgerBlue
        Me.lblType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblType.ForeColor = System.Drawing.Color.White
        Me.lblType.Location = New System.Drawing.Point(80, 52)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(40, 21)
        Me.lblType.TabIndex = 78
        Me.lblType.Text = "タイプ"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label3
        Me.Label3.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(7, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 21)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "工区"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label5
        Me.Label5.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(45, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 21)
        Me.Label5.TabIndex = 80
        Me.Label5.Text = "ゾーン"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(103, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 19)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "階層"
        'Label8
        Me.Label8.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(126, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 21)
        Me.Label8.TabIndex = 77
        Me.Label8.Text = "内外"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'tre_Tree
        Me.tre_Tree.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tre_Tree.ContextMenuStrip = Me.rmn_Tree
        Me.tre_Tree.Location = New System.Drawing.Point(0, 72)
        Me.tre_Tree.Name = "tre_Tree"
        Me.tre_Tree.Size = New System.Drawing.Size(165, 523)
        Me.tre_Tree.TabIndex = 2
        'spl_Main
        Me.spl_Main.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spl_Main.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.spl_Main.Location = New System.Drawing.Point(3, 72)
        Me.spl_Main.Name = "spl_Main"
        'spl_Main.Panel1
        Me.spl_Main.Panel1.Controls.Add(Me.tre_Tree)
        Me.spl_Main.Panel1.Controls.Add(Me.pnl_Tree)
        'spl_Main.Panel2
        Me.spl_Main.Panel2.Controls.Add(Me.spd_Lower)
        Me.spl_Main.Panel2.Controls.Add(Me.GroupBox1)
        Me.spl_Main.Panel2.Controls.Add(Me.grp_chusyutsu)
        Me.spl_Main.Panel2.Controls.Add(Me.spd_Middle)
        Me.spl_Main.Panel2.Controls.Add(Me.spd_Upper)
        Me.spl_Main.Size = New System.Drawing.Size(1019, 513)
        Me.spl_Main.SplitterDistance = 133
        Me.spl_Main.SplitterWidth = 1
        Me.spl_Main.TabIndex = 59
        'frm_SummarySheet
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1028, 597)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.spl_Main)
        Me.Controls.Add(Me.btnPrint)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_SummarySheet"
        Me.Text = "集計表"
        Me.rmn_Tree.ResumeLayout(False)
        Me.rmn_Upper.ResumeLayout(False)
        Me.rmn_Lower.ResumeLayout(False)
        CType(Me.spd_Upper_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd_Upper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd_Middle_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd_Middle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_chusyutsu.ResumeLayout(False)
        Me.grp_chusyutsu.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.spd_Lower_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd_Lower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_Tree.ResumeLayout(False)
        Me.pnl_Tree.PerformLayout()
        Me.spl_Main.Panel1.ResumeLayout(False)
        Me.spl_Main.Panel2.ResumeLayout(False)
        Me.spl_Main.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
