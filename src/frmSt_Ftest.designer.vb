Partial Class frmSt_Ftest
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show
	End Sub
	'Form1 overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdPrimary As System.Windows.Forms.Button
	Public WithEvents _Label2_3 As System.Windows.Forms.Label
	Public WithEvents _Label2_2 As System.Windows.Forms.Label
	Public WithEvents _Label2_1 As System.Windows.Forms.Label
	Public WithEvents _Label2_0 As System.Windows.Forms.Label
	Public WithEvents lblVar As System.Windows.Forms.Label
	Public WithEvents lblNo As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents txtStdev2 As System.Windows.Forms.TextBox
	Public WithEvents txtStdev1 As System.Windows.Forms.TextBox
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	Public WithEvents txtVar2 As System.Windows.Forms.TextBox
	Public WithEvents txtVar1 As System.Windows.Forms.TextBox
	Public WithEvents txtNo2 As System.Windows.Forms.TextBox
	Public WithEvents txtNo1 As System.Windows.Forms.TextBox
	Public WithEvents optData3 As System.Windows.Forms.RadioButton
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Public WithEvents lblGroup2 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblGroup1 As System.Windows.Forms.Label
	'注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Ftest))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtStdev2 = New System.Windows.Forms.TextBox()
        Me.txtStdev1 = New System.Windows.Forms.TextBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.txtVar2 = New System.Windows.Forms.TextBox()
        Me.txtVar1 = New System.Windows.Forms.TextBox()
        Me.txtNo2 = New System.Windows.Forms.TextBox()
        Me.txtNo1 = New System.Windows.Forms.TextBox()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdPrimary = New System.Windows.Forms.Button()
        Me.optData3 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me._Label2_3 = New System.Windows.Forms.Label()
        Me._Label2_2 = New System.Windows.Forms.Label()
        Me._Label2_1 = New System.Windows.Forms.Label()
        Me._Label2_0 = New System.Windows.Forms.Label()
        Me.lblVar = New System.Windows.Forms.Label()
        Me.lblNo = New System.Windows.Forms.Label()
        Me.lblGroup2 = New System.Windows.Forms.Label()
        Me.lblGroup1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtStdev2
        '
        Me.txtStdev2.AcceptsReturn = True
        Me.txtStdev2.BackColor = System.Drawing.SystemColors.Window
        Me.txtStdev2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStdev2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStdev2.Location = New System.Drawing.Point(235, 148)
        Me.txtStdev2.MaxLength = 0
        Me.txtStdev2.Name = "txtStdev2"
        Me.txtStdev2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStdev2.Size = New System.Drawing.Size(73, 19)
        Me.txtStdev2.TabIndex = 9
        '
        'txtStdev1
        '
        Me.txtStdev1.AcceptsReturn = True
        Me.txtStdev1.BackColor = System.Drawing.SystemColors.Window
        Me.txtStdev1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStdev1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStdev1.Location = New System.Drawing.Point(235, 126)
        Me.txtStdev1.MaxLength = 0
        Me.txtStdev1.Name = "txtStdev1"
        Me.txtStdev1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStdev1.Size = New System.Drawing.Size(73, 19)
        Me.txtStdev1.TabIndex = 8
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(334, 133)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(42, 23)
        Me.cmdClear.TabIndex = 10
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 62)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(105, 16)
        Me.optData2.TabIndex = 2
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(232, 185)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(121, 23)
        Me.cmdTest.TabIndex = 12
        Me.cmdTest.Text = "検定"
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'txtVar2
        '
        Me.txtVar2.AcceptsReturn = True
        Me.txtVar2.BackColor = System.Drawing.SystemColors.Window
        Me.txtVar2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVar2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVar2.Location = New System.Drawing.Point(144, 148)
        Me.txtVar2.MaxLength = 0
        Me.txtVar2.Name = "txtVar2"
        Me.txtVar2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVar2.Size = New System.Drawing.Size(73, 19)
        Me.txtVar2.TabIndex = 7
        '
        'txtVar1
        '
        Me.txtVar1.AcceptsReturn = True
        Me.txtVar1.BackColor = System.Drawing.SystemColors.Window
        Me.txtVar1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVar1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVar1.Location = New System.Drawing.Point(144, 126)
        Me.txtVar1.MaxLength = 0
        Me.txtVar1.Name = "txtVar1"
        Me.txtVar1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVar1.Size = New System.Drawing.Size(73, 19)
        Me.txtVar1.TabIndex = 6
        '
        'txtNo2
        '
        Me.txtNo2.AcceptsReturn = True
        Me.txtNo2.BackColor = System.Drawing.SystemColors.Window
        Me.txtNo2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNo2.Location = New System.Drawing.Point(80, 148)
        Me.txtNo2.MaxLength = 0
        Me.txtNo2.Name = "txtNo2"
        Me.txtNo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNo2.Size = New System.Drawing.Size(49, 19)
        Me.txtNo2.TabIndex = 5
        '
        'txtNo1
        '
        Me.txtNo1.AcceptsReturn = True
        Me.txtNo1.BackColor = System.Drawing.SystemColors.Window
        Me.txtNo1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNo1.Location = New System.Drawing.Point(80, 126)
        Me.txtNo1.MaxLength = 0
        Me.txtNo1.Name = "txtNo1"
        Me.txtNo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNo1.Size = New System.Drawing.Size(49, 19)
        Me.txtNo1.TabIndex = 4
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(232, 22)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdPrimary
        '
        Me.cmdPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrimary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrimary.Location = New System.Drawing.Point(80, 185)
        Me.cmdPrimary.Name = "cmdPrimary"
        Me.cmdPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrimary.Size = New System.Drawing.Size(121, 23)
        Me.cmdPrimary.TabIndex = 11
        Me.cmdPrimary.Text = "データの集計"
        Me.cmdPrimary.UseVisualStyleBackColor = False
        '
        'optData3
        '
        Me.optData3.BackColor = System.Drawing.SystemColors.Control
        Me.optData3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData3.Location = New System.Drawing.Point(24, 82)
        Me.optData3.Name = "optData3"
        Me.optData3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData3.Size = New System.Drawing.Size(81, 16)
        Me.optData3.TabIndex = 3
        Me.optData3.TabStop = True
        Me.optData3.Text = "集計から"
        Me.optData3.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 44)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(105, 16)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け"
        Me.optData1.UseVisualStyleBackColor = False
        '
        '_Label2_3
        '
        Me._Label2_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label2_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_3.Location = New System.Drawing.Point(311, 148)
        Me._Label2_3.Name = "_Label2_3"
        Me._Label2_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_3.Size = New System.Drawing.Size(15, 15)
        Me._Label2_3.TabIndex = 21
        Me._Label2_3.Text = ")"
        '
        '_Label2_2
        '
        Me._Label2_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label2_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_2.Location = New System.Drawing.Point(311, 126)
        Me._Label2_2.Name = "_Label2_2"
        Me._Label2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_2.Size = New System.Drawing.Size(17, 15)
        Me._Label2_2.TabIndex = 20
        Me._Label2_2.Text = ")"
        '
        '_Label2_1
        '
        Me._Label2_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_1.Location = New System.Drawing.Point(221, 148)
        Me._Label2_1.Name = "_Label2_1"
        Me._Label2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_1.Size = New System.Drawing.Size(10, 15)
        Me._Label2_1.TabIndex = 19
        Me._Label2_1.Text = "("
        '
        '_Label2_0
        '
        Me._Label2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_0.Location = New System.Drawing.Point(221, 126)
        Me._Label2_0.Name = "_Label2_0"
        Me._Label2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_0.Size = New System.Drawing.Size(10, 15)
        Me._Label2_0.TabIndex = 18
        Me._Label2_0.Text = "("
        '
        'lblVar
        '
        Me.lblVar.BackColor = System.Drawing.SystemColors.Control
        Me.lblVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVar.Location = New System.Drawing.Point(176, 111)
        Me.lblVar.Name = "lblVar"
        Me.lblVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVar.Size = New System.Drawing.Size(113, 15)
        Me.lblVar.TabIndex = 17
        Me.lblVar.Text = "不偏分散(標準偏差)"
        '
        'lblNo
        '
        Me.lblNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNo.Location = New System.Drawing.Point(80, 111)
        Me.lblNo.Name = "lblNo"
        Me.lblNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNo.Size = New System.Drawing.Size(49, 15)
        Me.lblNo.TabIndex = 16
        Me.lblNo.Text = "データ数"
        '
        'lblGroup2
        '
        Me.lblGroup2.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup2.Location = New System.Drawing.Point(40, 148)
        Me.lblGroup2.Name = "lblGroup2"
        Me.lblGroup2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup2.Size = New System.Drawing.Size(25, 15)
        Me.lblGroup2.TabIndex = 15
        Me.lblGroup2.Text = "群２"
        '
        'lblGroup1
        '
        Me.lblGroup1.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup1.Location = New System.Drawing.Point(40, 126)
        Me.lblGroup1.Name = "lblGroup1"
        Me.lblGroup1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup1.Size = New System.Drawing.Size(25, 15)
        Me.lblGroup1.TabIndex = 14
        Me.lblGroup1.Text = "群１"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(176, 15)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Ｆ検定 （等分散の検定）"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(114, 222)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(239, 12)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "自由度の表示をＦ分布の定義順に変更しました。"
        '
        'frmSt_Ftest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(397, 253)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtStdev2)
        Me.Controls.Add(Me.txtStdev1)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.txtVar2)
        Me.Controls.Add(Me.txtVar1)
        Me.Controls.Add(Me.txtNo2)
        Me.Controls.Add(Me.txtNo1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdPrimary)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me._Label2_3)
        Me.Controls.Add(Me._Label2_2)
        Me.Controls.Add(Me._Label2_1)
        Me.Controls.Add(Me._Label2_0)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.lblNo)
        Me.Controls.Add(Me.lblGroup2)
        Me.Controls.Add(Me.lblGroup1)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Ftest"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
