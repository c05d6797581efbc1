Public Class frm_StBar
	Private plngMaxCnt As Integer


	Public Sub New()
		MyBase.New()

		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加します。

	End Sub

	Public Sub New(ByVal lsTitle As String, ByVal lsProcessName As String, ByVal llMaxDataCnt As Long)
		InitializeComponent()

		'フォームタイトルセット
		If lsTitle = "" Then lsTitle = "ファイルを取り込んでいます"
		Me.Text = lsTitle

		'プロセス名称セット
		If lsProcessName = "" Then lsProcessName = "しばらくお待ちください..."
		Me.cap_Process.Text = lsProcessName

		'MAXカウントセット
		plngMaxCnt = llMaxDataCnt

		'データ0件の場合、プログレスバー非表示
		If plngMaxCnt = 0 Then
			Me.ProgressBar.Visible = False
		End If
		'親をセット
		Me.Owner = System.Windows.Forms.Application.OpenForms.Item(System.Windows.Forms.Application.OpenForms.Count - 1)
	End Sub
	Public Sub ps_Proccess(ByVal lsProsName As String, ByVal liDataCnt As Integer)
		If plngMaxCnt = 0 Then
			plngMaxCnt = 1
		End If
		' This is a percentage of plngMaxCnt, so 30 of 120 gives 25. A ratio above 100 shows a
		' full bar, and a zero maximum counts as 1.
		Me.ProgressBar.Value = IIf((((liDataCnt / plngMaxCnt) * 100) > 100), 100, ((liDataCnt / plngMaxCnt) * 100))
		Me.cap_Process.Text = lsProsName
		Me.Refresh()
	End Sub


End Class
