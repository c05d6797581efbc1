<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SekisanTool
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_SekisanTool))
        Me.cmd_End = New System.Windows.Forms.Button()
        Me.cmd_ChgData = New System.Windows.Forms.Button()
        Me.cap_KenchikuSekisanMSG = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.txt_InputFileName = New System.Windows.Forms.TextBox()
        Me.cmd_InputFileNameRefer = New System.Windows.Forms.Button()
        Me.cmd_ChkData = New System.Windows.Forms.Button()
        Me.cmd_View = New System.Windows.Forms.Button()
        Me.spdSekisanMsg = New FarPoint.Win.Spread.FpSpread()
        Me.spdSekisanMsg_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.btnChgVisible = New System.Windows.Forms.Button()
        Me.spdErrorList = New FarPoint.Win.Spread.FpSpread()
        Me.spdErrorList_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.btnErrorVisible = New System.Windows.Forms.Button()
        Me.btnErrorExl = New System.Windows.Forms.Button()
        Me.XlsCreator1 = New ExcelCreator.XlsCreator(Me.components)
        CType(Me.spdSekisanMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdSekisanMsg_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdErrorList_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmd_End
        '
        Me.cmd_End.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_End.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmd_End.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd_End.ForeColor = System.Drawing.Color.Snow
        Me.cmd_End.Location = New System.Drawing.Point(926, 620)
        Me.cmd_End.Name = "cmd_End"
        Me.cmd_End.Size = New System.Drawing.Size(75, 24)
        Me.cmd_End.TabIndex = 3
        Me.cmd_End.Text = "終了"
        Me.cmd_End.UseVisualStyleBackColor = False
        '
        'cmd_ChgData
        '
        Me.cmd_ChgData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_ChgData.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmd_ChgData.Enabled = False
        Me.cmd_ChgData.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd_ChgData.ForeColor = System.Drawing.Color.Snow
        Me.cmd_ChgData.Location = New System.Drawing.Point(839, 620)
        Me.cmd_ChgData.Name = "cmd_ChgData"
        Me.cmd_ChgData.Size = New System.Drawing.Size(75, 24)
        Me.cmd_ChgData.TabIndex = 2
        Me.cmd_ChgData.Text = "データ変換"
        Me.cmd_ChgData.UseVisualStyleBackColor = False
        '
        'cap_KenchikuSekisanMSG
        '
        Me.cap_KenchikuSekisanMSG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cap_KenchikuSekisanMSG.AutoSize = True
        Me.cap_KenchikuSekisanMSG.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cap_KenchikuSekisanMSG.Location = New System.Drawing.Point(21, 39)
        Me.cap_KenchikuSekisanMSG.Name = "cap_KenchikuSekisanMSG"
        Me.cap_KenchikuSekisanMSG.Size = New System.Drawing.Size(53, 16)
        Me.cap_KenchikuSekisanMSG.TabIndex = 0
        Me.cap_KenchikuSekisanMSG.Text = "ファイル"
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.BackColor = System.Drawing.Color.White
        Me.txtFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFile.Location = New System.Drawing.Point(12, 82)
        Me.txtFile.Multiline = True
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFile.Size = New System.Drawing.Size(989, 516)
        Me.txtFile.TabIndex = 4
        Me.txtFile.Visible = False
        Me.txtFile.WordWrap = False
        '
        'txt_InputFileName
        '
        Me.txt_InputFileName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_InputFileName.BackColor = System.Drawing.Color.White
        Me.txt_InputFileName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_InputFileName.Location = New System.Drawing.Point(102, 36)
        Me.txt_InputFileName.MaxLength = 255
        Me.txt_InputFileName.Name = "txt_InputFileName"
        Me.txt_InputFileName.Size = New System.Drawing.Size(781, 19)
        Me.txt_InputFileName.TabIndex = 2
        Me.txt_InputFileName.TabStop = False
        '
        'cmd_InputFileNameRefer
        '
        Me.cmd_InputFileNameRefer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_InputFileNameRefer.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmd_InputFileNameRefer.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd_InputFileNameRefer.ForeColor = System.Drawing.Color.Snow
        Me.cmd_InputFileNameRefer.Location = New System.Drawing.Point(913, 33)
        Me.cmd_InputFileNameRefer.Name = "cmd_InputFileNameRefer"
        Me.cmd_InputFileNameRefer.Size = New System.Drawing.Size(60, 30)
        Me.cmd_InputFileNameRefer.TabIndex = 3
        Me.cmd_InputFileNameRefer.Text = "参照"
        Me.cmd_InputFileNameRefer.UseVisualStyleBackColor = False
        '
        'cmd_ChkData
        '
        Me.cmd_ChkData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_ChkData.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmd_ChkData.Enabled = False
        Me.cmd_ChkData.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd_ChkData.ForeColor = System.Drawing.Color.Snow
        Me.cmd_ChkData.Location = New System.Drawing.Point(664, 620)
        Me.cmd_ChkData.Name = "cmd_ChkData"
        Me.cmd_ChkData.Size = New System.Drawing.Size(75, 24)
        Me.cmd_ChkData.TabIndex = 5
        Me.cmd_ChkData.Text = "データチェック"
        Me.cmd_ChkData.UseVisualStyleBackColor = False
        '
        'cmd_View
        '
        Me.cmd_View.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_View.BackColor = System.Drawing.Color.DodgerBlue
        Me.cmd_View.Enabled = False
        Me.cmd_View.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd_View.ForeColor = System.Drawing.Color.Snow
        Me.cmd_View.Location = New System.Drawing.Point(752, 620)
        Me.cmd_View.Name = "cmd_View"
        Me.cmd_View.Size = New System.Drawing.Size(75, 24)
        Me.cmd_View.TabIndex = 6
        Me.cmd_View.Text = "ビューワ"
        Me.cmd_View.UseVisualStyleBackColor = False
        '
        'spdSekisanMsg
        '
        Me.spdSekisanMsg.AccessibleDescription = "spdSekisanMsg, Sheet1, Row 0, Column 0, "
        Me.spdSekisanMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spdSekisanMsg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.spdSekisanMsg.Location = New System.Drawing.Point(12, 82)
        Me.spdSekisanMsg.Name = "spdSekisanMsg"
        Me.spdSekisanMsg.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdSekisanMsg_Sheet1})
        Me.spdSekisanMsg.Size = New System.Drawing.Size(989, 516)
        Me.spdSekisanMsg.TabIndex = 116
        '
        'spdSekisanMsg_Sheet1
        '
        Me.spdSekisanMsg_Sheet1.Reset()
        Me.spdSekisanMsg_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdSekisanMsg_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdSekisanMsg_Sheet1.ColumnCount = 53
        Me.spdSekisanMsg_Sheet1.RowCount = 0
        Me.spdSekisanMsg_Sheet1.ActiveColumnIndex = -1
        Me.spdSekisanMsg_Sheet1.ActiveRowIndex = -1
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "明細コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "補助金申請有無表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "補助金申請有無区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "工区表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "工区区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "ゾーン表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "ゾーン区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "棟表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "棟区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "内部/外部区分コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "タイプ表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "タイプ区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "タイプ倍数"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "階表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "階区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "躯体仕上コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "集計部位コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "部位表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "合成名称コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 19).Value = "合成名称単位"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "合成名称"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 21).Value = "躯体品目名称コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 22).Value = "部屋名（部屋略称）"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 23).Value = "部屋コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 24).Value = "部屋表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 25).Value = "部屋倍数"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 26).Value = "積算数量"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 27).Value = "合成名称内順位コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 28).Value = "明細データ属性コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 29).Value = "補助明細コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 30).Value = "表現名称"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 31).Value = "拾い仕上コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 32).Value = "建設資機材コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 33).Value = "品名・名称"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 34).Value = "規格・仕様・摘要"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 35).Value = "設計記号・機器記号"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 36).Value = "詳細部位表示順コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 37).Value = "詳細部位"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 38).Value = "部分別コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 39).Value = "明細別工種・科目コード"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 40).Value = "科目"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 41).Value = "細目"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 42).Value = "部位区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 43).Value = "明細数量"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 44).Value = "明細数量掛率"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 45).Value = "明細数量単位"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 46).Value = "材料単価"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 47).Value = "材料単価掛率"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 48).Value = "単価"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 49).Value = "定価"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 50).Value = "単価掛率"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 51).Value = "仕分け区分"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Cells.Get(0, 52).Value = "明細別備考欄"
        Me.spdSekisanMsg_Sheet1.ColumnHeader.Rows.Get(0).Height = 25.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(0).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(0).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(0).Label = "明細コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(0).Width = 92.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(1).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(1).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(1).Label = "補助金申請有無表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(1).Width = 124.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(2).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(2).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(2).Label = "補助金申請有無区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(2).Width = 98.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(3).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(3).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(3).Label = "工区表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(3).Width = 99.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(4).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(4).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(4).Label = "工区区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(4).Width = 86.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(5).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(5).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(5).Label = "ゾーン表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(5).Width = 107.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(6).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(6).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(6).Label = "ゾーン区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(6).Width = 91.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(7).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(7).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(7).Label = "棟表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(7).Width = 90.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(8).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(8).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(8).Label = "棟区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(8).Width = 75.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(9).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(9).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(9).Label = "内部/外部区分コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(9).Width = 95.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(10).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(10).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(10).Label = "タイプ表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(10).Width = 100.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(11).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(11).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(11).Label = "タイプ区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(11).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(12).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(12).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(12).Label = "タイプ倍数"
        Me.spdSekisanMsg_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(12).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(13).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(13).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(13).Label = "階表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(13).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(14).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(14).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(14).Label = "階区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(14).Width = 76.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(15).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(15).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(15).Label = "躯体仕上コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(15).Width = 87.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(16).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(16).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(16).Label = "集計部位コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(16).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(17).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(17).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(17).Label = "部位表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(17).Width = 100.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(18).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(18).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(18).Label = "合成名称コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(18).Width = 91.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(19).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(19).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(19).Label = "合成名称単位"
        Me.spdSekisanMsg_Sheet1.Columns.Get(19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(19).Width = 89.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(20).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(20).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(20).Label = "合成名称"
        Me.spdSekisanMsg_Sheet1.Columns.Get(20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(20).Width = 94.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(21).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(21).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(21).Label = "躯体品目名称コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(21).Width = 97.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(22).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(22).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(22).Label = "部屋名（部屋略称）"
        Me.spdSekisanMsg_Sheet1.Columns.Get(22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(22).Width = 143.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(23).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(23).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(23).Label = "部屋コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(23).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(23).Width = 78.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(24).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(24).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(24).Label = "部屋表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(24).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(24).Width = 100.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(25).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(25).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(25).Label = "部屋倍数"
        Me.spdSekisanMsg_Sheet1.Columns.Get(25).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(25).Width = 89.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(26).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(26).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(26).Label = "積算数量"
        Me.spdSekisanMsg_Sheet1.Columns.Get(26).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(26).Width = 87.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(27).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(27).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(27).Label = "合成名称内順位コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(27).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(27).Width = 103.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(28).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(28).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(28).Label = "明細データ属性コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(28).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(28).Width = 99.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(29).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(29).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(29).Label = "補助明細コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(29).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(29).Width = 86.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(30).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(30).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(30).Label = "表現名称"
        Me.spdSekisanMsg_Sheet1.Columns.Get(30).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(30).Width = 95.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(31).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(31).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(31).Label = "拾い仕上コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(31).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(31).Width = 85.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(32).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(32).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(32).Label = "建設資機材コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(32).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(32).Width = 105.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(33).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(33).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(33).Label = "品名・名称"
        Me.spdSekisanMsg_Sheet1.Columns.Get(33).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(33).Width = 97.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(34).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(34).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(34).Label = "規格・仕様・摘要"
        Me.spdSekisanMsg_Sheet1.Columns.Get(34).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(34).Width = 125.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(35).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(35).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(35).Label = "設計記号・機器記号"
        Me.spdSekisanMsg_Sheet1.Columns.Get(35).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(35).Width = 94.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(36).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(36).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(36).Label = "詳細部位表示順コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(36).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(36).Width = 124.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(37).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(37).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(37).Label = "詳細部位"
        Me.spdSekisanMsg_Sheet1.Columns.Get(37).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(37).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(38).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(38).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(38).Label = "部分別コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(38).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(38).Width = 74.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(39).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(39).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(39).Label = "明細別工種・科目コード"
        Me.spdSekisanMsg_Sheet1.Columns.Get(39).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(39).Width = 111.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(40).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(40).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(40).Label = "科目"
        Me.spdSekisanMsg_Sheet1.Columns.Get(40).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(40).Width = 66.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(41).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(41).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(41).Label = "細目"
        Me.spdSekisanMsg_Sheet1.Columns.Get(41).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(41).Width = 72.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(42).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(42).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(42).Label = "部位区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(42).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(42).Width = 90.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(43).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(43).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(43).Label = "明細数量"
        Me.spdSekisanMsg_Sheet1.Columns.Get(43).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(43).Width = 87.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(44).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(44).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(44).Label = "明細数量掛率"
        Me.spdSekisanMsg_Sheet1.Columns.Get(44).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(44).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(45).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(45).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(45).Label = "明細数量単位"
        Me.spdSekisanMsg_Sheet1.Columns.Get(45).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(45).Width = 87.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(46).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(46).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(46).Label = "材料単価"
        Me.spdSekisanMsg_Sheet1.Columns.Get(46).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(46).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(47).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(47).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(47).Label = "材料単価掛率"
        Me.spdSekisanMsg_Sheet1.Columns.Get(47).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(47).Width = 89.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(48).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(48).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(48).Label = "単価"
        Me.spdSekisanMsg_Sheet1.Columns.Get(48).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(48).Width = 67.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(49).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(49).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(49).Label = "定価"
        Me.spdSekisanMsg_Sheet1.Columns.Get(49).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(49).Width = 66.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(50).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(50).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(50).Label = "単価掛率"
        Me.spdSekisanMsg_Sheet1.Columns.Get(50).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(50).Width = 88.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(51).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(51).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(51).Label = "仕分け区分"
        Me.spdSekisanMsg_Sheet1.Columns.Get(51).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(51).Width = 73.0!
        Me.spdSekisanMsg_Sheet1.Columns.Get(52).AllowAutoFilter = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(52).AllowAutoSort = True
        Me.spdSekisanMsg_Sheet1.Columns.Get(52).Label = "明細別備考欄"
        Me.spdSekisanMsg_Sheet1.Columns.Get(52).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdSekisanMsg_Sheet1.Columns.Get(52).Width = 123.0!
        Me.spdSekisanMsg_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        Me.spdSekisanMsg_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdSekisanMsg_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btnChgVisible
        '
        Me.btnChgVisible.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnChgVisible.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnChgVisible.Enabled = False
        Me.btnChgVisible.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnChgVisible.ForeColor = System.Drawing.Color.Snow
        Me.btnChgVisible.Location = New System.Drawing.Point(12, 620)
        Me.btnChgVisible.Name = "btnChgVisible"
        Me.btnChgVisible.Size = New System.Drawing.Size(75, 24)
        Me.btnChgVisible.TabIndex = 117
        Me.btnChgVisible.Text = "表示切替"
        Me.btnChgVisible.UseVisualStyleBackColor = False
        '
        'spdErrorList
        '
        Me.spdErrorList.AccessibleDescription = "spdErrorList, Sheet1, Row 0, Column 0, "
        Me.spdErrorList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spdErrorList.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.spdErrorList.Location = New System.Drawing.Point(12, 333)
        Me.spdErrorList.Name = "spdErrorList"
        Me.spdErrorList.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdErrorList_Sheet1})
        Me.spdErrorList.Size = New System.Drawing.Size(989, 274)
        Me.spdErrorList.TabIndex = 118
        Me.spdErrorList.Visible = False
        Me.spdErrorList.ActiveSheetIndex = -1
        Me.spdErrorList.SetActiveViewport(0, -1, -1)
        '
        'spdErrorList_Sheet1
        '
        Me.spdErrorList_Sheet1.Reset()
        Me.spdErrorList_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdErrorList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdErrorList_Sheet1.ColumnCount = 3
        Me.spdErrorList_Sheet1.RowCount = 0
        Me.spdErrorList_Sheet1.ActiveColumnIndex = -1
        Me.spdErrorList_Sheet1.ActiveRowIndex = -1
        Me.spdErrorList_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "行Ｎｏ."
        Me.spdErrorList_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "エラー内容"
        Me.spdErrorList_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "修正方法"
        Me.spdErrorList_Sheet1.Columns.Get(0).AllowAutoFilter = True
        Me.spdErrorList_Sheet1.Columns.Get(0).AllowAutoSort = True
        Me.spdErrorList_Sheet1.Columns.Get(0).Label = "行Ｎｏ."
        Me.spdErrorList_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdErrorList_Sheet1.Columns.Get(0).Width = 70.0!
        Me.spdErrorList_Sheet1.Columns.Get(1).AllowAutoFilter = True
        Me.spdErrorList_Sheet1.Columns.Get(1).AllowAutoSort = True
        Me.spdErrorList_Sheet1.Columns.Get(1).Label = "エラー内容"
        Me.spdErrorList_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdErrorList_Sheet1.Columns.Get(1).Width = 450.0!
        Me.spdErrorList_Sheet1.Columns.Get(2).AllowAutoFilter = True
        Me.spdErrorList_Sheet1.Columns.Get(2).AllowAutoSort = True
        Me.spdErrorList_Sheet1.Columns.Get(2).Label = "修正方法"
        Me.spdErrorList_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdErrorList_Sheet1.Columns.Get(2).Width = 450.0!
        Me.spdErrorList_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        Me.spdErrorList_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdErrorList_Sheet1.Visible = False
        Me.spdErrorList_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btnErrorVisible
        '
        Me.btnErrorVisible.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnErrorVisible.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnErrorVisible.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnErrorVisible.ForeColor = System.Drawing.Color.Snow
        Me.btnErrorVisible.Location = New System.Drawing.Point(102, 620)
        Me.btnErrorVisible.Name = "btnErrorVisible"
        Me.btnErrorVisible.Size = New System.Drawing.Size(117, 24)
        Me.btnErrorVisible.TabIndex = 120
        Me.btnErrorVisible.Text = "エラーリスト表示切替"
        Me.btnErrorVisible.UseVisualStyleBackColor = False
        Me.btnErrorVisible.Visible = False
        '
        'btnErrorExl
        '
        Me.btnErrorExl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnErrorExl.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnErrorExl.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnErrorExl.ForeColor = System.Drawing.Color.Snow
        Me.btnErrorExl.Location = New System.Drawing.Point(235, 620)
        Me.btnErrorExl.Name = "btnErrorExl"
        Me.btnErrorExl.Size = New System.Drawing.Size(117, 24)
        Me.btnErrorExl.TabIndex = 121
        Me.btnErrorExl.Text = "エラーリストExcel出力"
        Me.btnErrorExl.UseVisualStyleBackColor = False
        Me.btnErrorExl.Visible = False
        '
        'XlsCreator1
        '
        Me.XlsCreator1.DoubleMode = False
        Me.XlsCreator1.TempPath = ""
        '
        'frm_SekisanTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1016, 666)
        Me.Controls.Add(Me.spdSekisanMsg)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.btnErrorExl)
        Me.Controls.Add(Me.btnErrorVisible)
        Me.Controls.Add(Me.btnChgVisible)
        Me.Controls.Add(Me.cmd_View)
        Me.Controls.Add(Me.cmd_ChkData)
        Me.Controls.Add(Me.cmd_InputFileNameRefer)
        Me.Controls.Add(Me.cap_KenchikuSekisanMSG)
        Me.Controls.Add(Me.txt_InputFileName)
        Me.Controls.Add(Me.cmd_ChgData)
        Me.Controls.Add(Me.cmd_End)
        Me.Controls.Add(Me.spdErrorList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(350, 34)
        Me.Name = "frm_SekisanTool"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "t"
        CType(Me.spdSekisanMsg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdSekisanMsg_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdErrorList_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmd_End As System.Windows.Forms.Button
    Friend WithEvents cmd_ChgData As System.Windows.Forms.Button
    Friend WithEvents cap_KenchikuSekisanMSG As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents txt_InputFileName As System.Windows.Forms.TextBox
    Friend WithEvents cmd_InputFileNameRefer As System.Windows.Forms.Button
    Friend WithEvents cmd_ChkData As System.Windows.Forms.Button
    Friend WithEvents cmd_View As System.Windows.Forms.Button
    Friend WithEvents spdSekisanMsg As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdSekisanMsg_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnChgVisible As System.Windows.Forms.Button
    Friend WithEvents spdErrorList As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdErrorList_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnErrorVisible As System.Windows.Forms.Button
    Friend WithEvents btnErrorExl As System.Windows.Forms.Button
    Friend WithEvents XlsCreator1 As ExcelCreator.XlsCreator
End Class
