<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ChangeData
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_ChangeData))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOutPut = New System.Windows.Forms.TextBox()
        Me.btnSansyo = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbnKBCS = New System.Windows.Forms.RadioButton()
        Me.rbnBCS = New System.Windows.Forms.RadioButton()
        Me.rbnCI_NET = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtWorkName = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 157)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力先"
        '
        'txtOutPut
        '
        Me.txtOutPut.Location = New System.Drawing.Point(108, 153)
        Me.txtOutPut.Name = "txtOutPut"
        Me.txtOutPut.Size = New System.Drawing.Size(313, 19)
        Me.txtOutPut.TabIndex = 2
        '
        'btnSansyo
        '
        Me.btnSansyo.Location = New System.Drawing.Point(429, 151)
        Me.btnSansyo.Name = "btnSansyo"
        Me.btnSansyo.Size = New System.Drawing.Size(58, 23)
        Me.btnSansyo.TabIndex = 3
        Me.btnSansyo.Text = "参照"
        Me.btnSansyo.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbnKBCS)
        Me.GroupBox1.Controls.Add(Me.rbnBCS)
        Me.GroupBox1.Controls.Add(Me.rbnCI_NET)
        Me.GroupBox1.Location = New System.Drawing.Point(35, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(231, 100)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ファイル形式"
        '
        'rbnKBCS
        '
        Me.rbnKBCS.AutoSize = True
        Me.rbnKBCS.Location = New System.Drawing.Point(29, 50)
        Me.rbnKBCS.Name = "rbnKBCS"
        Me.rbnKBCS.Size = New System.Drawing.Size(157, 16)
        Me.rbnKBCS.TabIndex = 2
        Me.rbnKBCS.Text = "BCS.CSV 互換中間ファイル"
        Me.rbnKBCS.UseVisualStyleBackColor = True
        '
        'rbnBCS
        '
        Me.rbnBCS.AutoSize = True
        Me.rbnBCS.Location = New System.Drawing.Point(29, 72)
        Me.rbnBCS.Name = "rbnBCS"
        Me.rbnBCS.Size = New System.Drawing.Size(109, 16)
        Me.rbnBCS.TabIndex = 1
        Me.rbnBCS.Text = "BCS.CSV ファイル"
        Me.rbnBCS.UseVisualStyleBackColor = True
        '
        'rbnCI_NET
        '
        Me.rbnCI_NET.AutoSize = True
        Me.rbnCI_NET.Location = New System.Drawing.Point(29, 28)
        Me.rbnCI_NET.Name = "rbnCI_NET"
        Me.rbnCI_NET.Size = New System.Drawing.Size(178, 16)
        Me.rbnCI_NET.TabIndex = 0
        Me.rbnCI_NET.Text = "CI-NET LiteS 互換中間ファイル"
        Me.rbnCI_NET.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(306, 201)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(412, 201)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(32, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "工事名称"
        '
        'txtWorkName
        '
        Me.txtWorkName.Location = New System.Drawing.Point(108, 128)
        Me.txtWorkName.Name = "txtWorkName"
        Me.txtWorkName.Size = New System.Drawing.Size(313, 19)
        Me.txtWorkName.TabIndex = 1
        Me.txtWorkName.Text = "工事名称を入力してください"
        '
        'frm_ChangeData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 236)
        Me.Controls.Add(Me.txtWorkName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSansyo)
        Me.Controls.Add(Me.txtOutPut)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_ChangeData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データ変換"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOutPut As System.Windows.Forms.TextBox
    Friend WithEvents btnSansyo As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbnKBCS As System.Windows.Forms.RadioButton
    Friend WithEvents rbnBCS As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCI_NET As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWorkName As System.Windows.Forms.TextBox
End Class
