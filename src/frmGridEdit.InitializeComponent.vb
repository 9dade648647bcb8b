Partial Class frmGridEdit
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGridEdit))
		Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmbReturn = New System.Windows.Forms.ComboBox
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.StatusBar1 = New System.Windows.Forms.StatusBar
		Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
		Me.ToolBar1 = New System.Windows.Forms.ToolBar
		Me.ToolBarButton0 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton9 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton10 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton11 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton12 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton13 = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton14 = New System.Windows.Forms.ToolBarButton
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.txtAnalysis = New System.Windows.Forms.TextBox
		Me.txtNote = New System.Windows.Forms.TextBox
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
		Me.grdData = New System.Windows.Forms.DataGridView
		Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
		Me.M_File = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_New = New System.Windows.Forms.ToolStripMenuItem
		Me.MF_Confirm = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.M_F_Open = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_ASave = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem
		Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
		Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem
		Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Undo = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
		Me.ME_Move = New System.Windows.Forms.ToolStripMenuItem
		Me.MEM_RD = New System.Windows.Forms.ToolStripMenuItem
		Me.MEM_LU = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
		Me.MEM_Right = New System.Windows.Forms.ToolStripMenuItem
		Me.MEM_Left = New System.Windows.Forms.ToolStripMenuItem
		Me.MEM_Down = New System.Windows.Forms.ToolStripMenuItem
		Me.MEM_Up = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
		Me.M_E_AllCopy = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_AllPaste = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
		Me.M_E_Cut = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Paste = New System.Windows.Forms.ToolStripMenuItem
		Me.ME_TrPaste = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_AddPaste = New System.Windows.Forms.ToolStripMenuItem
		Me.MEA_RAdd = New System.Windows.Forms.ToolStripMenuItem
		Me.MEA_CAdd = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
		Me.M_E_Sheet = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Field = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Record = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
		Me.M_E_eXchange = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_RCName = New System.Windows.Forms.ToolStripMenuItem
		Me.M_E_Symmetric = New System.Windows.Forms.ToolStripMenuItem
		Me.M_Insert = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_PAdd = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_PInsert = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_PDelete = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
		Me.M_I_CAdd = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_CInsert = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_CDelete = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
		Me.M_I_RAdd = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_RInsert = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_RDelete = New System.Windows.Forms.ToolStripMenuItem
		Me.M_I_EAdd = New System.Windows.Forms.ToolStripMenuItem
		Me.M_View = New System.Windows.Forms.ToolStripMenuItem
		Me.M_V_First = New System.Windows.Forms.ToolStripMenuItem
		Me.M_V_Previous = New System.Windows.Forms.ToolStripMenuItem
		Me.M_V_Next = New System.Windows.Forms.ToolStripMenuItem
		Me.M_V_Last = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
		Me.M_V_Form = New System.Windows.Forms.ToolStripMenuItem
		Me.M_V_Grid = New System.Windows.Forms.ToolStripMenuItem
		Me.M_Tool = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_Sort = New System.Windows.Forms.ToolStripMenuItem
		Me.MTS_Sheet = New System.Windows.Forms.ToolStripMenuItem
		Me.MTS_RData = New System.Windows.Forms.ToolStripMenuItem
		Me.MTS_CData = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_Search = New System.Windows.Forms.ToolStripMenuItem
		Me.MTS_Search = New System.Windows.Forms.ToolStripMenuItem
		Me.MTS_Replace = New System.Windows.Forms.ToolStripMenuItem
		Me.MTS_AReplace = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
		Me.M_T_Data = New System.Windows.Forms.ToolStripMenuItem
		Me.M_T_Calc = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_Missing = New System.Windows.Forms.ToolStripMenuItem
		Me.MTT_DTrans = New System.Windows.Forms.ToolStripMenuItem
		Me.MTT_Standard = New System.Windows.Forms.ToolStripMenuItem
		Me.MTT_StrtoNo = New System.Windows.Forms.ToolStripMenuItem
		Me.MTT_QtoC = New System.Windows.Forms.ToolStripMenuItem
		Me.MTT_Trans01 = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
		Me.M_T_StrCat = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_Output = New System.Windows.Forms.ToolStripMenuItem
		Me.MTO_VSelect = New System.Windows.Forms.ToolStripMenuItem
		Me.MTO_DExtract = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_Join = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_DataCheck = New System.Windows.Forms.ToolStripMenuItem
		Me.MT_FreeAns = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
		Me.MT_Else = New System.Windows.Forms.ToolStripMenuItem
		Me.MTE_Code = New System.Windows.Forms.ToolStripMenuItem
		Me.MTE_SpDel = New System.Windows.Forms.ToolStripMenuItem
		Me.MTE_CDel = New System.Windows.Forms.ToolStripMenuItem
		Me.MTE_RDel = New System.Windows.Forms.ToolStripMenuItem
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
		Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
		Me.txtCellData = New System.Windows.Forms.TextBox
		Me.M_E_Delniko = New System.Windows.Forms.ToolStripMenuItem
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.MenuStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmbReturn
		'
		Me.cmbReturn.BackColor = System.Drawing.SystemColors.Window
		Me.cmbReturn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbReturn.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbReturn.Location = New System.Drawing.Point(264, 3)
		Me.cmbReturn.Name = "cmbReturn"
		Me.cmbReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbReturn.Size = New System.Drawing.Size(73, 20)
		Me.cmbReturn.TabIndex = 6
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(248, 56)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(49, 19)
		Me.Text1.TabIndex = 5
		Me.Text1.Text = "Text1"
		'
		'StatusBar1
		'
		Me.StatusBar1.Location = New System.Drawing.Point(0, 209)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
		Me.StatusBar1.ShowPanels = True
		Me.StatusBar1.Size = New System.Drawing.Size(434, 25)
		Me.StatusBar1.TabIndex = 4
		'
		'StatusBarPanel1
		'
		Me.StatusBarPanel1.Name = "StatusBarPanel1"
		Me.StatusBarPanel1.Width = 120
		'
		'StatusBarPanel2
		'
		Me.StatusBarPanel2.Name = "StatusBarPanel2"
		Me.StatusBarPanel2.Text = " 分析"
		Me.StatusBarPanel2.Width = 150
		'
		'StatusBarPanel3
		'
		Me.StatusBarPanel3.Name = "StatusBarPanel3"
		Me.StatusBarPanel3.Text = " 備考"
		Me.StatusBarPanel3.Width = 250
		'
		'ToolBar1
		'
		Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton0, Me.ToolBarButton1, Me.ToolBarButton2, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton7, Me.ToolBarButton8, Me.ToolBarButton9, Me.ToolBarButton10, Me.ToolBarButton11, Me.ToolBarButton12, Me.ToolBarButton13, Me.ToolBarButton14})
		Me.ToolBar1.DropDownArrows = True
		Me.ToolBar1.ImageList = Me.ImageList1
		Me.ToolBar1.Location = New System.Drawing.Point(0, 24)
		Me.ToolBar1.Name = "ToolBar1"
		Me.ToolBar1.ShowToolTips = True
		Me.ToolBar1.Size = New System.Drawing.Size(434, 28)
		Me.ToolBar1.TabIndex = 5
		Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
		Me.ToolBar1.Wrappable = False
		'
		'ToolBarButton0
		'
		Me.ToolBarButton0.Name = "ToolBarButton0"
		Me.ToolBarButton0.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'ToolBarButton1
		'
		Me.ToolBarButton1.ImageIndex = 0
		Me.ToolBarButton1.Name = "ToolBarButton1"
		Me.ToolBarButton1.ToolTipText = "新規"
		'
		'ToolBarButton2
		'
		Me.ToolBarButton2.ImageIndex = 1
		Me.ToolBarButton2.Name = "ToolBarButton2"
		Me.ToolBarButton2.ToolTipText = "開く"
		'
		'ToolBarButton3
		'
		Me.ToolBarButton3.ImageIndex = 2
		Me.ToolBarButton3.Name = "ToolBarButton3"
		Me.ToolBarButton3.ToolTipText = "上書き保存"
		'
		'ToolBarButton4
		'
		Me.ToolBarButton4.Name = "ToolBarButton4"
		Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'ToolBarButton5
		'
		Me.ToolBarButton5.ImageIndex = 3
		Me.ToolBarButton5.Name = "ToolBarButton5"
		Me.ToolBarButton5.ToolTipText = "先頭へ"
		'
		'ToolBarButton6
		'
		Me.ToolBarButton6.ImageIndex = 4
		Me.ToolBarButton6.Name = "ToolBarButton6"
		Me.ToolBarButton6.ToolTipText = "前へ"
		'
		'ToolBarButton7
		'
		Me.ToolBarButton7.ImageIndex = 5
		Me.ToolBarButton7.Name = "ToolBarButton7"
		Me.ToolBarButton7.ToolTipText = "後へ"
		'
		'ToolBarButton8
		'
		Me.ToolBarButton8.ImageIndex = 6
		Me.ToolBarButton8.Name = "ToolBarButton8"
		Me.ToolBarButton8.ToolTipText = "最後へ"
		'
		'ToolBarButton9
		'
		Me.ToolBarButton9.Name = "ToolBarButton9"
		Me.ToolBarButton9.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'ToolBarButton10
		'
		Me.ToolBarButton10.ImageIndex = 7
		Me.ToolBarButton10.Name = "ToolBarButton10"
		Me.ToolBarButton10.ToolTipText = "切り取り"
		'
		'ToolBarButton11
		'
		Me.ToolBarButton11.ImageIndex = 8
		Me.ToolBarButton11.Name = "ToolBarButton11"
		Me.ToolBarButton11.ToolTipText = "コピー"
		'
		'ToolBarButton12
		'
		Me.ToolBarButton12.ImageIndex = 9
		Me.ToolBarButton12.Name = "ToolBarButton12"
		Me.ToolBarButton12.ToolTipText = "貼り付け"
		'
		'ToolBarButton13
		'
		Me.ToolBarButton13.Name = "ToolBarButton13"
		Me.ToolBarButton13.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'ToolBarButton14
		'
		Me.ToolBarButton14.ImageIndex = 10
		Me.ToolBarButton14.Name = "ToolBarButton14"
		Me.ToolBarButton14.ToolTipText = "戻す"
		'
		'ImageList1
		'
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.White
		Me.ImageList1.Images.SetKeyName(0, "")
		Me.ImageList1.Images.SetKeyName(1, "")
		Me.ImageList1.Images.SetKeyName(2, "")
		Me.ImageList1.Images.SetKeyName(3, "")
		Me.ImageList1.Images.SetKeyName(4, "")
		Me.ImageList1.Images.SetKeyName(5, "")
		Me.ImageList1.Images.SetKeyName(6, "")
		Me.ImageList1.Images.SetKeyName(7, "")
		Me.ImageList1.Images.SetKeyName(8, "")
		Me.ImageList1.Images.SetKeyName(9, "")
		Me.ImageList1.Images.SetKeyName(10, "")
		'
		'txtAnalysis
		'
		Me.txtAnalysis.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtAnalysis.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.txtAnalysis.Location = New System.Drawing.Point(164, 215)
		Me.txtAnalysis.Name = "txtAnalysis"
		Me.txtAnalysis.Size = New System.Drawing.Size(102, 12)
		Me.txtAnalysis.TabIndex = 7
		Me.txtAnalysis.TabStop = False
		'
		'txtNote
		'
		Me.txtNote.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtNote.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.txtNote.Location = New System.Drawing.Point(312, 216)
		Me.txtNote.Name = "txtNote"
		Me.txtNote.Size = New System.Drawing.Size(103, 12)
		Me.txtNote.TabIndex = 8
		Me.txtNote.TabStop = False
		'
		'grdData
		'
		Me.grdData.AllowUserToAddRows = False
		Me.grdData.AllowUserToDeleteRows = False
		dataGridViewCellStyle1.BackColor = System.Drawing.Color.White
		Me.grdData.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1
		Me.grdData.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.grdData.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
		dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
		dataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
		dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		Me.grdData.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2
		Me.grdData.ColumnHeadersHeight = 20
		dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
		dataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
		dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.grdData.DefaultCellStyle = dataGridViewCellStyle3
		Me.grdData.Location = New System.Drawing.Point(0, 60)
		Me.grdData.Name = "grdData"
		dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
		dataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
		dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		Me.grdData.RowHeadersDefaultCellStyle = dataGridViewCellStyle4
		Me.grdData.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		Me.grdData.RowTemplate.Height = 18
		Me.grdData.Size = New System.Drawing.Size(121, 69)
		Me.grdData.TabIndex = 1
		'
		'MenuStrip1
		'
		Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit, Me.M_Insert, Me.M_View, Me.M_Tool})
		Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
		Me.MenuStrip1.Name = "MenuStrip1"
		Me.MenuStrip1.Size = New System.Drawing.Size(434, 24)
		Me.MenuStrip1.TabIndex = 10
		Me.MenuStrip1.Text = "MenuStrip1"
		'
		'M_File
		'
		Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_New, Me.MF_Confirm, Me.ToolStripSeparator1, Me.M_F_Open, Me.M_F_ASave, Me.M_F_Save, Me.ToolStripSeparator2, Me.M_F_PSetup, Me.M_F_Print, Me.ToolStripSeparator3, Me.M_F_eXit})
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
		'MF_Confirm
		'
		Me.MF_Confirm.Name = "MF_Confirm"
		Me.MF_Confirm.Size = New System.Drawing.Size(175, 22)
		Me.MF_Confirm.Text = "先頭20行確認(&C)"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(172, 6)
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
		Me.M_F_Print.Text = "現在シート印刷(&P)"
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
		Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Undo, Me.ToolStripSeparator4, Me.ME_Move, Me.ToolStripSeparator7, Me.M_E_AllCopy, Me.M_E_AllPaste, Me.ToolStripSeparator14, Me.M_E_Cut, Me.M_E_Copy, Me.M_E_Paste, Me.ME_TrPaste, Me.M_E_AddPaste, Me.ToolStripSeparator6, Me.M_E_Delniko, Me.M_E_Sheet, Me.M_E_Field, Me.M_E_Record, Me.ToolStripSeparator8, Me.M_E_eXchange, Me.M_E_RCName, Me.M_E_Symmetric})
		Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_Edit.MergeIndex = 2
		Me.M_Edit.Name = "M_Edit"
		Me.M_Edit.Size = New System.Drawing.Size(57, 20)
		Me.M_Edit.Text = "編集(&E)"
		'
		'M_E_Undo
		'
		Me.M_E_Undo.Name = "M_E_Undo"
		Me.M_E_Undo.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Undo.Text = "元に戻す(&R)"
		'
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(177, 6)
		'
		'ME_Move
		'
		Me.ME_Move.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MEM_RD, Me.MEM_LU, Me.ToolStripSeparator5, Me.MEM_Right, Me.MEM_Left, Me.MEM_Down, Me.MEM_Up})
		Me.ME_Move.Name = "ME_Move"
		Me.ME_Move.Size = New System.Drawing.Size(180, 22)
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
		'ToolStripSeparator5
		'
		Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
		Me.ToolStripSeparator5.Size = New System.Drawing.Size(121, 6)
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
		'ToolStripSeparator7
		'
		Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
		Me.ToolStripSeparator7.Size = New System.Drawing.Size(177, 6)
		'
		'M_E_AllCopy
		'
		Me.M_E_AllCopy.Name = "M_E_AllCopy"
		Me.M_E_AllCopy.Size = New System.Drawing.Size(180, 22)
		Me.M_E_AllCopy.Text = "全コピー(&A)"
		'
		'M_E_AllPaste
		'
		Me.M_E_AllPaste.Name = "M_E_AllPaste"
		Me.M_E_AllPaste.Size = New System.Drawing.Size(180, 22)
		Me.M_E_AllPaste.Text = "全貼り付け(&B)"
		'
		'ToolStripSeparator14
		'
		Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
		Me.ToolStripSeparator14.Size = New System.Drawing.Size(177, 6)
		'
		'M_E_Cut
		'
		Me.M_E_Cut.Name = "M_E_Cut"
		Me.M_E_Cut.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Cut.Text = "切り取り(&T)"
		'
		'M_E_Copy
		'
		Me.M_E_Copy.Name = "M_E_Copy"
		Me.M_E_Copy.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Copy.Text = "コピー(&C)"
		'
		'M_E_Paste
		'
		Me.M_E_Paste.Name = "M_E_Paste"
		Me.M_E_Paste.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Paste.Text = "貼り付け(&P)"
		'
		'ME_TrPaste
		'
		Me.ME_TrPaste.Name = "ME_TrPaste"
		Me.ME_TrPaste.Size = New System.Drawing.Size(180, 22)
		Me.ME_TrPaste.Text = "行列交換貼り付け(&T)"
		'
		'M_E_AddPaste
		'
		Me.M_E_AddPaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MEA_RAdd, Me.MEA_CAdd})
		Me.M_E_AddPaste.Name = "M_E_AddPaste"
		Me.M_E_AddPaste.Size = New System.Drawing.Size(180, 22)
		Me.M_E_AddPaste.Text = "追加貼り付け(&Q)"
		'
		'MEA_RAdd
		'
		Me.MEA_RAdd.Name = "MEA_RAdd"
		Me.MEA_RAdd.Size = New System.Drawing.Size(180, 22)
		Me.MEA_RAdd.Text = "行追加貼り付け(&R)"
		'
		'MEA_CAdd
		'
		Me.MEA_CAdd.Name = "MEA_CAdd"
		Me.MEA_CAdd.Size = New System.Drawing.Size(180, 22)
		Me.MEA_CAdd.Text = "列追加貼り付け(&C)"
		'
		'ToolStripSeparator6
		'
		Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
		Me.ToolStripSeparator6.Size = New System.Drawing.Size(177, 6)
		'
		'M_E_Sheet
		'
		Me.M_E_Sheet.Name = "M_E_Sheet"
		Me.M_E_Sheet.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Sheet.Text = "シート名入力(&L)"
		'
		'M_E_Field
		'
		Me.M_E_Field.Name = "M_E_Field"
		Me.M_E_Field.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Field.Text = "列名入力(&M)"
		'
		'M_E_Record
		'
		Me.M_E_Record.Name = "M_E_Record"
		Me.M_E_Record.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Record.Text = "行名入力(&N)"
		'
		'ToolStripSeparator8
		'
		Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
		Me.ToolStripSeparator8.Size = New System.Drawing.Size(177, 6)
		'
		'M_E_eXchange
		'
		Me.M_E_eXchange.Name = "M_E_eXchange"
		Me.M_E_eXchange.ShowShortcutKeys = False
		Me.M_E_eXchange.Size = New System.Drawing.Size(180, 22)
		Me.M_E_eXchange.Text = "行列交換(&X)"
		'
		'M_E_RCName
		'
		Me.M_E_RCName.Name = "M_E_RCName"
		Me.M_E_RCName.Size = New System.Drawing.Size(180, 22)
		Me.M_E_RCName.Text = "行列名そろえ(&Y)"
		'
		'M_E_Symmetric
		'
		Me.M_E_Symmetric.Name = "M_E_Symmetric"
		Me.M_E_Symmetric.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Symmetric.Text = "対称行列設定(&S)"
		'
		'M_Insert
		'
		Me.M_Insert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_I_PAdd, Me.M_I_PInsert, Me.M_I_PDelete, Me.ToolStripSeparator9, Me.M_I_CAdd, Me.M_I_CInsert, Me.M_I_CDelete, Me.ToolStripSeparator10, Me.M_I_RAdd, Me.M_I_RInsert, Me.M_I_RDelete, Me.M_I_EAdd})
		Me.M_Insert.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_Insert.MergeIndex = 3
		Me.M_Insert.Name = "M_Insert"
		Me.M_Insert.Size = New System.Drawing.Size(83, 20)
		Me.M_Insert.Text = "挿入/削除(&I)"
		'
		'M_I_PAdd
		'
		Me.M_I_PAdd.Name = "M_I_PAdd"
		Me.M_I_PAdd.Size = New System.Drawing.Size(180, 22)
		Me.M_I_PAdd.Text = "シート追加(&A)"
		'
		'M_I_PInsert
		'
		Me.M_I_PInsert.Name = "M_I_PInsert"
		Me.M_I_PInsert.Size = New System.Drawing.Size(180, 22)
		Me.M_I_PInsert.Text = "シート挿入(&B)"
		'
		'M_I_PDelete
		'
		Me.M_I_PDelete.Name = "M_I_PDelete"
		Me.M_I_PDelete.Size = New System.Drawing.Size(180, 22)
		Me.M_I_PDelete.Text = "シート削除(&C)"
		'
		'ToolStripSeparator9
		'
		Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
		Me.ToolStripSeparator9.Size = New System.Drawing.Size(177, 6)
		'
		'M_I_CAdd
		'
		Me.M_I_CAdd.Name = "M_I_CAdd"
		Me.M_I_CAdd.Size = New System.Drawing.Size(180, 22)
		Me.M_I_CAdd.Text = "列追加(&D)"
		'
		'M_I_CInsert
		'
		Me.M_I_CInsert.Name = "M_I_CInsert"
		Me.M_I_CInsert.Size = New System.Drawing.Size(180, 22)
		Me.M_I_CInsert.Text = "列挿入(&E)"
		'
		'M_I_CDelete
		'
		Me.M_I_CDelete.Name = "M_I_CDelete"
		Me.M_I_CDelete.Size = New System.Drawing.Size(180, 22)
		Me.M_I_CDelete.Text = "列削除(&F)"
		'
		'ToolStripSeparator10
		'
		Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
		Me.ToolStripSeparator10.Size = New System.Drawing.Size(177, 6)
		'
		'M_I_RAdd
		'
		Me.M_I_RAdd.Name = "M_I_RAdd"
		Me.M_I_RAdd.Size = New System.Drawing.Size(180, 22)
		Me.M_I_RAdd.Text = "行追加(&G)"
		'
		'M_I_RInsert
		'
		Me.M_I_RInsert.Name = "M_I_RInsert"
		Me.M_I_RInsert.Size = New System.Drawing.Size(180, 22)
		Me.M_I_RInsert.Text = "行挿入(&H)"
		'
		'M_I_RDelete
		'
		Me.M_I_RDelete.Name = "M_I_RDelete"
		Me.M_I_RDelete.Size = New System.Drawing.Size(180, 22)
		Me.M_I_RDelete.Text = "行削除(&I)"
		'
		'M_I_EAdd
		'
		Me.M_I_EAdd.Enabled = False
		Me.M_I_EAdd.Name = "M_I_EAdd"
		Me.M_I_EAdd.Size = New System.Drawing.Size(180, 22)
		Me.M_I_EAdd.Text = "予測行追加(&J)"
		Me.M_I_EAdd.Visible = False
		'
		'M_View
		'
		Me.M_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_First, Me.M_V_Previous, Me.M_V_Next, Me.M_V_Last, Me.ToolStripSeparator12, Me.M_V_Form, Me.M_V_Grid})
		Me.M_View.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_View.MergeIndex = 4
		Me.M_View.Name = "M_View"
		Me.M_View.Size = New System.Drawing.Size(58, 20)
		Me.M_View.Text = "表示(&V)"
		'
		'M_V_First
		'
		Me.M_V_First.Name = "M_V_First"
		Me.M_V_First.Size = New System.Drawing.Size(180, 22)
		Me.M_V_First.Text = "先頭シート(&T)"
		'
		'M_V_Previous
		'
		Me.M_V_Previous.Name = "M_V_Previous"
		Me.M_V_Previous.Size = New System.Drawing.Size(180, 22)
		Me.M_V_Previous.Text = "前シート(&P)"
		'
		'M_V_Next
		'
		Me.M_V_Next.Name = "M_V_Next"
		Me.M_V_Next.Size = New System.Drawing.Size(180, 22)
		Me.M_V_Next.Text = "次シート(&N)"
		'
		'M_V_Last
		'
		Me.M_V_Last.Name = "M_V_Last"
		Me.M_V_Last.Size = New System.Drawing.Size(180, 22)
		Me.M_V_Last.Text = "最終シート(&L)"
		'
		'ToolStripSeparator12
		'
		Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
		Me.ToolStripSeparator12.Size = New System.Drawing.Size(177, 6)
		'
		'M_V_Form
		'
		Me.M_V_Form.Name = "M_V_Form"
		Me.M_V_Form.Size = New System.Drawing.Size(180, 22)
		Me.M_V_Form.Text = "書式変更(&F)"
		'
		'M_V_Grid
		'
		Me.M_V_Grid.Name = "M_V_Grid"
		Me.M_V_Grid.Size = New System.Drawing.Size(180, 22)
		Me.M_V_Grid.Text = "グリッド幅(&G)"
		'
		'M_Tool
		'
		Me.M_Tool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MT_Sort, Me.MT_Search, Me.ToolStripSeparator11, Me.M_T_Data, Me.M_T_Calc, Me.MT_Missing, Me.MTT_DTrans, Me.ToolStripSeparator15, Me.M_T_StrCat, Me.MT_Output, Me.MT_Join, Me.MT_DataCheck, Me.MT_FreeAns, Me.ToolStripSeparator13, Me.MT_Else})
		Me.M_Tool.MergeAction = System.Windows.Forms.MergeAction.Insert
		Me.M_Tool.MergeIndex = 5
		Me.M_Tool.Name = "M_Tool"
		Me.M_Tool.Size = New System.Drawing.Size(60, 20)
		Me.M_Tool.Text = "ツール(&T)"
		'
		'MT_Sort
		'
		Me.MT_Sort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MTS_Sheet, Me.MTS_RData, Me.MTS_CData})
		Me.MT_Sort.Name = "MT_Sort"
		Me.MT_Sort.Size = New System.Drawing.Size(171, 22)
		Me.MT_Sort.Text = "並び替え(&A)"
		'
		'MTS_Sheet
		'
		Me.MTS_Sheet.Name = "MTS_Sheet"
		Me.MTS_Sheet.Size = New System.Drawing.Size(157, 22)
		Me.MTS_Sheet.Text = "シート並び替え(&S)"
		'
		'MTS_RData
		'
		Me.MTS_RData.Name = "MTS_RData"
		Me.MTS_RData.Size = New System.Drawing.Size(157, 22)
		Me.MTS_RData.Text = "行並び替え(&R)"
		'
		'MTS_CData
		'
		Me.MTS_CData.Name = "MTS_CData"
		Me.MTS_CData.Size = New System.Drawing.Size(157, 22)
		Me.MTS_CData.Text = "列並び替え(&C)"
		'
		'MT_Search
		'
		Me.MT_Search.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MTS_Search, Me.MTS_Replace, Me.MTS_AReplace})
		Me.MT_Search.Name = "MT_Search"
		Me.MT_Search.Size = New System.Drawing.Size(171, 22)
		Me.MT_Search.Text = "検索・置換(&S)"
		'
		'MTS_Search
		'
		Me.MTS_Search.Name = "MTS_Search"
		Me.MTS_Search.Size = New System.Drawing.Size(138, 22)
		Me.MTS_Search.Text = "検索(&S)"
		'
		'MTS_Replace
		'
		Me.MTS_Replace.Name = "MTS_Replace"
		Me.MTS_Replace.Size = New System.Drawing.Size(138, 22)
		Me.MTS_Replace.Text = "置換(&R)"
		'
		'MTS_AReplace
		'
		Me.MTS_AReplace.Name = "MTS_AReplace"
		Me.MTS_AReplace.Size = New System.Drawing.Size(138, 22)
		Me.MTS_AReplace.Text = "一括置換(&A)"
		'
		'ToolStripSeparator11
		'
		Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
		Me.ToolStripSeparator11.Size = New System.Drawing.Size(168, 6)
		'
		'M_T_Data
		'
		Me.M_T_Data.Name = "M_T_Data"
		Me.M_T_Data.Size = New System.Drawing.Size(171, 22)
		Me.M_T_Data.Text = "データ生成(&D)"
		'
		'M_T_Calc
		'
		Me.M_T_Calc.Name = "M_T_Calc"
		Me.M_T_Calc.Size = New System.Drawing.Size(171, 22)
		Me.M_T_Calc.Text = "計算(&C)"
		'
		'MT_Missing
		'
		Me.MT_Missing.Name = "MT_Missing"
		Me.MT_Missing.Size = New System.Drawing.Size(171, 22)
		Me.MT_Missing.Text = "欠損値処理(&B)"
		'
		'MTT_DTrans
		'
		Me.MTT_DTrans.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MTT_Standard, Me.MTT_StrtoNo, Me.MTT_QtoC, Me.MTT_Trans01})
		Me.MTT_DTrans.Name = "MTT_DTrans"
		Me.MTT_DTrans.Size = New System.Drawing.Size(171, 22)
		Me.MTT_DTrans.Text = "データ変換(&T)"
		'
		'MTT_Standard
		'
		Me.MTT_Standard.Name = "MTT_Standard"
		Me.MTT_Standard.Size = New System.Drawing.Size(179, 22)
		Me.MTT_Standard.Text = "データ標準化(&N)"
		'
		'MTT_StrtoNo
		'
		Me.MTT_StrtoNo.Enabled = False
		Me.MTT_StrtoNo.Name = "MTT_StrtoNo"
		Me.MTT_StrtoNo.Size = New System.Drawing.Size(179, 22)
		Me.MTT_StrtoNo.Text = "文字から数字変換(&S)"
		Me.MTT_StrtoNo.Visible = False
		'
		'MTT_QtoC
		'
		Me.MTT_QtoC.Name = "MTT_QtoC"
		Me.MTT_QtoC.Size = New System.Drawing.Size(179, 22)
		Me.MTT_QtoC.Text = "量から質変換(&Q)"
		'
		'MTT_Trans01
		'
		Me.MTT_Trans01.Name = "MTT_Trans01"
		Me.MTT_Trans01.Size = New System.Drawing.Size(179, 22)
		Me.MTT_Trans01.Text = "データ 0/1 変換(&L)"
		'
		'ToolStripSeparator15
		'
		Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
		Me.ToolStripSeparator15.Size = New System.Drawing.Size(168, 6)
		'
		'M_T_StrCat
		'
		Me.M_T_StrCat.Name = "M_T_StrCat"
		Me.M_T_StrCat.Size = New System.Drawing.Size(171, 22)
		Me.M_T_StrCat.Text = "文字列結合(&M)"
		'
		'MT_Output
		'
		Me.MT_Output.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MTO_VSelect, Me.MTO_DExtract})
		Me.MT_Output.Name = "MT_Output"
		Me.MT_Output.Size = New System.Drawing.Size(171, 22)
		Me.MT_Output.Text = "データ出力・抽出(&O)"
		'
		'MTO_VSelect
		'
		Me.MTO_VSelect.Name = "MTO_VSelect"
		Me.MTO_VSelect.Size = New System.Drawing.Size(141, 22)
		Me.MTO_VSelect.Text = "データ出力(&O)"
		'
		'MTO_DExtract
		'
		Me.MTO_DExtract.Name = "MTO_DExtract"
		Me.MTO_DExtract.Size = New System.Drawing.Size(141, 22)
		Me.MTO_DExtract.Text = "データ抽出(&S)"
		'
		'MT_Join
		'
		Me.MT_Join.Name = "MT_Join"
		Me.MT_Join.Size = New System.Drawing.Size(171, 22)
		Me.MT_Join.Text = "データキー結合(&K)"
		'
		'MT_DataCheck
		'
		Me.MT_DataCheck.Name = "MT_DataCheck"
		Me.MT_DataCheck.Size = New System.Drawing.Size(171, 22)
		Me.MT_DataCheck.Text = "データチェック(&H)"
		'
		'MT_FreeAns
		'
		Me.MT_FreeAns.Name = "MT_FreeAns"
		Me.MT_FreeAns.Size = New System.Drawing.Size(171, 22)
		Me.MT_FreeAns.Text = "自由記述集計(&F)"
		'
		'ToolStripSeparator13
		'
		Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
		Me.ToolStripSeparator13.Size = New System.Drawing.Size(168, 6)
		'
		'MT_Else
		'
		Me.MT_Else.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MTE_Code, Me.MTE_SpDel, Me.MTE_CDel, Me.MTE_RDel})
		Me.MT_Else.Name = "MT_Else"
		Me.MT_Else.Size = New System.Drawing.Size(171, 22)
		Me.MT_Else.Text = "その他処理(&E)"
		'
		'MTE_Code
		'
		Me.MTE_Code.Name = "MTE_Code"
		Me.MTE_Code.Size = New System.Drawing.Size(201, 22)
		Me.MTE_Code.Text = "コード変換(SJIS→utf-8)(&T)"
		'
		'MTE_SpDel
		'
		Me.MTE_SpDel.Name = "MTE_SpDel"
		Me.MTE_SpDel.Size = New System.Drawing.Size(201, 22)
		Me.MTE_SpDel.Text = "文字中空白除去(&B)"
		'
		'MTE_CDel
		'
		Me.MTE_CDel.Name = "MTE_CDel"
		Me.MTE_CDel.Size = New System.Drawing.Size(201, 22)
		Me.MTE_CDel.Text = "列名#除去(&C)"
		'
		'MTE_RDel
		'
		Me.MTE_RDel.Name = "MTE_RDel"
		Me.MTE_RDel.Size = New System.Drawing.Size(201, 22)
		Me.MTE_RDel.Text = "行名#除去(&R)"
		'
		'PrintDialog1
		'
		Me.PrintDialog1.UseEXDialog = True
		'
		'txtCellData
		'
		Me.txtCellData.Enabled = False
		Me.txtCellData.Location = New System.Drawing.Point(291, 27)
		Me.txtCellData.Name = "txtCellData"
		Me.txtCellData.Size = New System.Drawing.Size(131, 19)
		Me.txtCellData.TabIndex = 11
		'
		'M_E_Delniko
		'
		Me.M_E_Delniko.Name = "M_E_Delniko"
		Me.M_E_Delniko.Size = New System.Drawing.Size(180, 22)
		Me.M_E_Delniko.Text = "^^xx削除(&K)"
		'
		'frmGridEdit
		'
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(434, 234)
		Me.Controls.Add(Me.txtCellData)
		Me.Controls.Add(Me.grdData)
		Me.Controls.Add(Me.txtNote)
		Me.Controls.Add(Me.txtAnalysis)
		Me.Controls.Add(Me.ToolBar1)
		Me.Controls.Add(Me.StatusBar1)
		Me.Controls.Add(Me.MenuStrip1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(46, 127)
		Me.MainMenuStrip = Me.MenuStrip1
		Me.MinimumSize = New System.Drawing.Size(450, 180)
		Me.Name = "frmGridEdit"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "データ編集"
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
		Me.MenuStrip1.ResumeLayout(False)
		Me.MenuStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

#End Region
End Class
