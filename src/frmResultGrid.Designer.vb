Partial Class frmResultGrid
#Region "Windows フォーム デザイナーで生成されたコード "

	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナーで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show
	End Sub

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
	Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
	Friend WithEvents grdData As System.Windows.Forms.DataGridView
	Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
	Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_Edit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_View As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_PSetup As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_Print As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_F_eXit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_Acopy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_eXchange As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_Editor As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents M_V_Format As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_SEditor As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_TEditor As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents M_E_DEditor As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ME_Move As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents MEM_RD As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MEM_LU As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents MEM_Right As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MEM_Left As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MEM_Down As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MEM_Up As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_Insert As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MI_CDelete As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MI_RDelete As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_E_Delniko As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents M_V_Grid As System.Windows.Forms.ToolStripMenuItem
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultGrid))
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
		Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
		Me.grdData = New System.Windows.Forms.DataGridView()
		Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
		Me.M_File = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem()
		Me.ME_Move = New System.Windows.Forms.ToolStripMenuItem()
		Me.MEM_RD = New System.Windows.Forms.ToolStripMenuItem()
		Me.MEM_LU = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
		Me.MEM_Right = New System.Windows.Forms.ToolStripMenuItem()
		Me.MEM_Left = New System.Windows.Forms.ToolStripMenuItem()
		Me.MEM_Down = New System.Windows.Forms.ToolStripMenuItem()
		Me.MEM_Up = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
		Me.M_E_Acopy = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		Me.M_E_Delniko = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_E_eXchange = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
		Me.M_E_SEditor = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_E_TEditor = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_E_DEditor = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_E_Editor = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_Insert = New System.Windows.Forms.ToolStripMenuItem()
		Me.MI_CDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.MI_RDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_View = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_V_Format = New System.Windows.Forms.ToolStripMenuItem()
		Me.M_V_Grid = New System.Windows.Forms.ToolStripMenuItem()
		CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.MenuStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'grdData
		'
		Me.grdData.AllowUserToAddRows = False
		Me.grdData.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.grdData.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.grdData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
		Me.grdData.ColumnHeadersHeight = 18
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.grdData.DefaultCellStyle = DataGridViewCellStyle2
		Me.grdData.Location = New System.Drawing.Point(0, 27)
		Me.grdData.Name = "grdData"
		DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		Me.grdData.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
		Me.grdData.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		Me.grdData.RowTemplate.Height = 18
		Me.grdData.Size = New System.Drawing.Size(268, 143)
		Me.grdData.TabIndex = 0
		'
		'MenuStrip1
		'
		Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit, Me.M_Insert, Me.M_View})
		Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
		Me.MenuStrip1.Name = "MenuStrip1"
		Me.MenuStrip1.Size = New System.Drawing.Size(396, 24)
		Me.MenuStrip1.TabIndex = 1
		Me.MenuStrip1.Text = "MenuStrip1"
		'
		'M_File
		'
		Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_Save, Me.ToolStripSeparator1, Me.M_F_PSetup, Me.M_F_Print, Me.ToolStripSeparator2, Me.M_F_eXit})
		Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_File.MergeIndex = 1
		Me.M_File.Name = "M_File"
		Me.M_File.Size = New System.Drawing.Size(67, 20)
		Me.M_File.Text = "ファイル(&F)"
		'
		'M_F_Save
		'
		Me.M_F_Save.Name = "M_F_Save"
		Me.M_F_Save.Size = New System.Drawing.Size(175, 22)
		Me.M_F_Save.Text = "名前を付けて保存(&S)"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(172, 6)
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
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(172, 6)
		'
		'M_F_eXit
		'
		Me.M_F_eXit.Name = "M_F_eXit"
		Me.M_F_eXit.Size = New System.Drawing.Size(175, 22)
		Me.M_F_eXit.Text = "終了(&X)"
		'
		'M_Edit
		'
		Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ME_Move, Me.ToolStripSeparator5, Me.M_E_Acopy, Me.M_E_Copy, Me.ToolStripSeparator3, Me.M_E_Delniko, Me.M_E_eXchange, Me.ToolStripSeparator4, Me.M_E_SEditor, Me.M_E_TEditor, Me.M_E_DEditor, Me.M_E_Editor})
		Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_Edit.MergeIndex = 2
		Me.M_Edit.Name = "M_Edit"
		Me.M_Edit.Size = New System.Drawing.Size(57, 20)
		Me.M_Edit.Text = "編集(&E)"
		'
		'ME_Move
		'
		Me.ME_Move.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MEM_RD, Me.MEM_LU, Me.ToolStripSeparator6, Me.MEM_Right, Me.MEM_Left, Me.MEM_Down, Me.MEM_Up})
		Me.ME_Move.Name = "ME_Move"
		Me.ME_Move.Size = New System.Drawing.Size(184, 22)
		Me.ME_Move.Text = "枠移動(&F)"
		'
		'MEM_RD
		'
		Me.MEM_RD.Name = "MEM_RD"
		Me.MEM_RD.Size = New System.Drawing.Size(124, 22)
		Me.MEM_RD.Text = "右下へ(&A)"
		'
		'MEM_LU
		'
		Me.MEM_LU.Name = "MEM_LU"
		Me.MEM_LU.Size = New System.Drawing.Size(124, 22)
		Me.MEM_LU.Text = "左上へ(&B)"
		'
		'ToolStripSeparator6
		'
		Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
		Me.ToolStripSeparator6.Size = New System.Drawing.Size(121, 6)
		'
		'MEM_Right
		'
		Me.MEM_Right.Name = "MEM_Right"
		Me.MEM_Right.Size = New System.Drawing.Size(124, 22)
		Me.MEM_Right.Text = "右へ(&R)"
		'
		'MEM_Left
		'
		Me.MEM_Left.Name = "MEM_Left"
		Me.MEM_Left.Size = New System.Drawing.Size(124, 22)
		Me.MEM_Left.Text = "左へ(&L)"
		'
		'MEM_Down
		'
		Me.MEM_Down.Name = "MEM_Down"
		Me.MEM_Down.Size = New System.Drawing.Size(124, 22)
		Me.MEM_Down.Text = "下へ(&D)"
		'
		'MEM_Up
		'
		Me.MEM_Up.Name = "MEM_Up"
		Me.MEM_Up.Size = New System.Drawing.Size(124, 22)
		Me.MEM_Up.Text = "上へ(&U)"
		'
		'ToolStripSeparator5
		'
		Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
		Me.ToolStripSeparator5.Size = New System.Drawing.Size(181, 6)
		'
		'M_E_Acopy
		'
		Me.M_E_Acopy.Name = "M_E_Acopy"
		Me.M_E_Acopy.Size = New System.Drawing.Size(184, 22)
		Me.M_E_Acopy.Text = "全コピー(&A)"
		'
		'M_E_Copy
		'
		Me.M_E_Copy.Name = "M_E_Copy"
		Me.M_E_Copy.Size = New System.Drawing.Size(184, 22)
		Me.M_E_Copy.Text = "コピー(&C)"
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(181, 6)
		'
		'M_E_Delniko
		'
		Me.M_E_Delniko.Name = "M_E_Delniko"
		Me.M_E_Delniko.Size = New System.Drawing.Size(184, 22)
		Me.M_E_Delniko.Text = "^^xx除去(&K)"
		'
		'M_E_eXchange
		'
		Me.M_E_eXchange.Name = "M_E_eXchange"
		Me.M_E_eXchange.Size = New System.Drawing.Size(184, 22)
		Me.M_E_eXchange.Text = "行列交換(&X)"
		'
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(181, 6)
		'
		'M_E_SEditor
		'
		Me.M_E_SEditor.Name = "M_E_SEditor"
		Me.M_E_SEditor.Size = New System.Drawing.Size(184, 22)
		Me.M_E_SEditor.Text = "エディタ貼り付け(&S)"
		'
		'M_E_TEditor
		'
		Me.M_E_TEditor.Name = "M_E_TEditor"
		Me.M_E_TEditor.Size = New System.Drawing.Size(184, 22)
		Me.M_E_TEditor.Text = "エディタ全列追加(&T)"
		'
		'M_E_DEditor
		'
		Me.M_E_DEditor.Name = "M_E_DEditor"
		Me.M_E_DEditor.Size = New System.Drawing.Size(184, 22)
		Me.M_E_DEditor.Text = "エディタ指定列追加(&D)"
		'
		'M_E_Editor
		'
		Me.M_E_Editor.Name = "M_E_Editor"
		Me.M_E_Editor.Size = New System.Drawing.Size(184, 22)
		Me.M_E_Editor.Text = "エディタ頁追加(&E)"
		'
		'M_Insert
		'
		Me.M_Insert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MI_CDelete, Me.MI_RDelete})
		Me.M_Insert.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_Insert.MergeIndex = 3
		Me.M_Insert.Name = "M_Insert"
		Me.M_Insert.Size = New System.Drawing.Size(83, 20)
		Me.M_Insert.Text = "挿入/削除(&I)"
		'
		'MI_CDelete
		'
		Me.MI_CDelete.Name = "MI_CDelete"
		Me.MI_CDelete.Size = New System.Drawing.Size(124, 22)
		Me.MI_CDelete.Text = "列削除(&F)"
		'
		'MI_RDelete
		'
		Me.MI_RDelete.Name = "MI_RDelete"
		Me.MI_RDelete.Size = New System.Drawing.Size(124, 22)
		Me.MI_RDelete.Text = "行削除(&I)"
		'
		'M_View
		'
		Me.M_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_Format, Me.M_V_Grid})
		Me.M_View.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_View.MergeIndex = 4
		Me.M_View.Name = "M_View"
		Me.M_View.Size = New System.Drawing.Size(58, 20)
		Me.M_View.Text = "表示(&V)"
		'
		'M_V_Format
		'
		Me.M_V_Format.Name = "M_V_Format"
		Me.M_V_Format.Size = New System.Drawing.Size(135, 22)
		Me.M_V_Format.Text = "書式(&F)"
		'
		'M_V_Grid
		'
		Me.M_V_Grid.Name = "M_V_Grid"
		Me.M_V_Grid.Size = New System.Drawing.Size(135, 22)
		Me.M_V_Grid.Text = "グリッド幅(&G)"
		'
		'frmResultGrid
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(396, 241)
		Me.Controls.Add(Me.grdData)
		Me.Controls.Add(Me.MenuStrip1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(26, 75)
		Me.MainMenuStrip = Me.MenuStrip1
		Me.Name = "frmResultGrid"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "結果グリッド"
		CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
		Me.MenuStrip1.ResumeLayout(False)
		Me.MenuStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
