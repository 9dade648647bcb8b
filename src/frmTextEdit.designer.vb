<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextEdit
#Region "Windows フォーム デザイナーで生成されたコード "

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナーで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
	Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
	Public WithEvents txtData As System.Windows.Forms.TextBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
	Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_New As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_Open As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_ASave As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_PSetup As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_Print As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_eXit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_Edit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_Acopy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_cuT As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_Paste As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
	Friend WithEvents M_Tool As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MT_Search As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MT_ToGrid1 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents MT_ToGrid2 As System.Windows.Forms.ToolStripMenuItem
	'メモ: 以下のプロシージャは、Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.txtData = New System.Windows.Forms.TextBox
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
		Me.M_File = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_New = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_Open = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_ASave = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
		Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem
		Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Acopy = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
		Me.M_E_cuT = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Paste = New System.Windows.Forms.ToolStripMenuItem
		Me.M_Tool = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_Search = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.MT_ToGrid1 = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_ToGrid2 = New System.Windows.Forms.ToolStripMenuItem
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
		Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
		Me.MenuStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtData
		'
		Me.txtData.AcceptsReturn = True
		Me.txtData.AcceptsTab = True
		Me.txtData.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtData.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtData.Location = New System.Drawing.Point(0, 27)
		Me.txtData.MaxLength = 0
		Me.txtData.Multiline = True
		Me.txtData.Name = "txtData"
		Me.txtData.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.txtData.Size = New System.Drawing.Size(432, 198)
		Me.txtData.TabIndex = 0
		'
		'MenuStrip1
		'
		Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit, Me.M_Tool})
		Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
		Me.MenuStrip1.Name = "MenuStrip1"
		Me.MenuStrip1.Size = New System.Drawing.Size(442, 24)
		Me.MenuStrip1.TabIndex = 1
		Me.MenuStrip1.Text = "MenuStrip1"
		'
		'M_File
		'
		Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_New, Me.M_F_Open, Me.M_F_ASave, Me.M_F_Save, Me.ToolStripSeparator2, Me.M_F_PSetup, Me.M_F_Print, Me.ToolStripSeparator3, Me.M_F_eXit})
		Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_File.MergeIndex = 1
		Me.M_File.Name = "M_File"
		Me.M_File.Size = New System.Drawing.Size(67, 20)
		Me.M_File.Text = "ファイル(&F)"
		'
		'M_F_New
		'
		Me.M_F_New.Name = "M_F_New"
		Me.M_F_New.Size = New System.Drawing.Size(175, 22)
		Me.M_F_New.Text = "新規作成(&N)"
		'
		'M_F_Open
		'
		Me.M_F_Open.Name = "M_F_Open"
		Me.M_F_Open.Size = New System.Drawing.Size(175, 22)
		Me.M_F_Open.Text = "開く(&O)"
		'
		'M_F_ASave
		'
		Me.M_F_ASave.Name = "M_F_ASave"
		Me.M_F_ASave.Size = New System.Drawing.Size(175, 22)
		Me.M_F_ASave.Text = "上書き保存(&A)"
		'
		'M_F_Save
		'
		Me.M_F_Save.Name = "M_F_Save"
		Me.M_F_Save.Size = New System.Drawing.Size(175, 22)
		Me.M_F_Save.Text = "名前を付けて保存(&S)"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(172, 6)
		'
		'M_F_PSetup
		'
		Me.M_F_PSetup.Name = "M_F_PSetup"
		Me.M_F_PSetup.Size = New System.Drawing.Size(175, 22)
		Me.M_F_PSetup.Text = "ページ設定(&Q)"
		'
		'M_F_Print
		'
		Me.M_F_Print.Name = "M_F_Print"
		Me.M_F_Print.Size = New System.Drawing.Size(175, 22)
		Me.M_F_Print.Text = "印刷(&P)"
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(172, 6)
		'
		'M_F_eXit
		'
		Me.M_F_eXit.Name = "M_F_eXit"
		Me.M_F_eXit.Size = New System.Drawing.Size(175, 22)
		Me.M_F_eXit.Text = "終了(&X)"
		'
		'M_Edit
		'
		Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Acopy, Me.ToolStripSeparator4, Me.M_E_cuT, Me.M_E_Copy, Me.M_E_Paste})
		Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_Edit.MergeIndex = 2
		Me.M_Edit.Name = "M_Edit"
		Me.M_Edit.Size = New System.Drawing.Size(57, 20)
		Me.M_Edit.Text = "編集(&E)"
		'
		'M_E_Acopy
		'
		Me.M_E_Acopy.Name = "M_E_Acopy"
		Me.M_E_Acopy.Size = New System.Drawing.Size(130, 22)
		Me.M_E_Acopy.Text = "全コピー(&A)"
		'
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(127, 6)
		'
		'M_E_cuT
		'
		Me.M_E_cuT.Name = "M_E_cuT"
		Me.M_E_cuT.Size = New System.Drawing.Size(130, 22)
		Me.M_E_cuT.Text = "切り取り(&T)"
		'
		'M_E_Copy
		'
		Me.M_E_Copy.Name = "M_E_Copy"
		Me.M_E_Copy.Size = New System.Drawing.Size(130, 22)
		Me.M_E_Copy.Text = "コピー(&C)"
		'
		'M_E_Paste
		'
		Me.M_E_Paste.Name = "M_E_Paste"
		Me.M_E_Paste.Size = New System.Drawing.Size(130, 22)
		Me.M_E_Paste.Text = "貼り付け(&P)"
		'
		'M_Tool
		'
		Me.M_Tool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MT_Search, Me.ToolStripSeparator1, Me.MT_ToGrid1, Me.MT_ToGrid2})
		Me.M_Tool.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_Tool.MergeIndex = 3
		Me.M_Tool.Name = "M_Tool"
		Me.M_Tool.Size = New System.Drawing.Size(60, 20)
		Me.M_Tool.Text = "ツール(&T)"
		'
		'MT_Search
		'
		Me.MT_Search.Name = "MT_Search"
		Me.MT_Search.Size = New System.Drawing.Size(180, 22)
		Me.MT_Search.Text = "検索(&S)"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
		'
		'MT_ToGrid1
		'
		Me.MT_ToGrid1.Name = "MT_ToGrid1"
		Me.MT_ToGrid1.Size = New System.Drawing.Size(180, 22)
		Me.MT_ToGrid1.Text = "CSV to Grid(&G)"
		'
		'MT_ToGrid2
		'
		Me.MT_ToGrid2.Name = "MT_ToGrid2"
		Me.MT_ToGrid2.Size = New System.Drawing.Size(180, 22)
		Me.MT_ToGrid2.Text = "TabSV to Grid(&H)"
		'
		'PrintDialog1
		'
		Me.PrintDialog1.UseEXDialog = True
		'
		'frmTextEdit
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.ClientSize = New System.Drawing.Size(442, 249)
		Me.Controls.Add(Me.txtData)
		Me.Controls.Add(Me.MenuStrip1)
		Me.MainMenuStrip = Me.MenuStrip1
		Me.Name = "frmTextEdit"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "テキスト編集"
		Me.MenuStrip1.ResumeLayout(False)
		Me.MenuStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
