<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmResultText
#Region "Windows フォーム デザイナーで生成されたコード"
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		'InitializeComponent() 呼び出しの後で初期化を追加します。

		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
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
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtData As System.Windows.Forms.TextBox
	Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
	Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents M_File As ToolStripMenuItem
    Friend WithEvents M_F_Save As ToolStripMenuItem
    Friend WithEvents M_F_PSetup As ToolStripMenuItem
    Friend WithEvents M_F_Print As ToolStripMenuItem
    Friend WithEvents M_F_eXit As ToolStripMenuItem
    Friend WithEvents M_Edit As ToolStripMenuItem
    Friend WithEvents M_E_Acopy As ToolStripMenuItem
    Friend WithEvents M_E_Copy As ToolStripMenuItem
    Friend WithEvents M_E_cuT As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents M_E_Paste As ToolStripMenuItem
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultText))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtData = New System.Windows.Forms.TextBox()
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
		Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Acopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_cuT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_E_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtData
        '
        Me.txtData.AcceptsReturn = True
        Me.txtData.AcceptsTab = True
        Me.txtData.BackColor = System.Drawing.SystemColors.Window
        Me.txtData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtData.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtData.Location = New System.Drawing.Point(0, 27)
        Me.txtData.MaxLength = 0
        Me.txtData.Multiline = True
        Me.txtData.Name = "txtData"
        Me.txtData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtData.Size = New System.Drawing.Size(385, 209)
        Me.txtData.TabIndex = 0
        '
        'PrintDocument1
        '
        '
        'PageSetupDialog1
        '
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(436, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_File
        '
        Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_Save, Me.ToolStripSeparator1, Me.M_F_PSetup, Me.M_F_Print, Me.ToolStripSeparator2, Me.M_F_eXit})
        Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_File.MergeIndex = 1
        Me.M_File.Name = "M_File"
        Me.M_File.Size = New System.Drawing.Size(66, 20)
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
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Acopy, Me.M_E_Copy, Me.M_E_cuT, Me.M_E_Paste})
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
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(130, 22)
        Me.M_E_Copy.Text = "コピー(&C)"
        '
        'M_E_cuT
        '
        Me.M_E_cuT.Name = "M_E_cuT"
        Me.M_E_cuT.Size = New System.Drawing.Size(130, 22)
        Me.M_E_cuT.Text = "切り取り(&T)"
        '
        'M_E_Paste
        '
        Me.M_E_Paste.Name = "M_E_Paste"
        Me.M_E_Paste.Size = New System.Drawing.Size(130, 22)
        Me.M_E_Paste.Text = "貼り付け(&P)"
        '
        'frmResultText
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(436, 257)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(340, 184)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmResultText"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "結果テキスト"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
