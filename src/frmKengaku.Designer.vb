Option Strict Off
Option Explicit On

Partial Class frmKengaku
#Region "Windows フォーム デザイナーで生成されたコード "
	Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナーで必要です。
		InitializeComponent()
		Me.MdiParent = g_frmMDIAnalysis
		Me.Show()
	End Sub
	'Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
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
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtProb2 As System.Windows.Forms.TextBox
    Public WithEvents txtProb1 As System.Windows.Forms.TextBox
    Public WithEvents txtData2 As System.Windows.Forms.TextBox
	Public WithEvents txtData1 As System.Windows.Forms.TextBox
    Public WithEvents Label5b As System.Windows.Forms.Label
    Public WithEvents Label5a As System.Windows.Forms.Label
    Public WithEvents cmdClear2 As System.Windows.Forms.Button
    Public WithEvents cmdClear1 As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmKengaku))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdClear2 = New System.Windows.Forms.Button()
		Me.txtProb2 = New System.Windows.Forms.TextBox()
		Me.txtProb1 = New System.Windows.Forms.TextBox()
		Me.txtData2 = New System.Windows.Forms.TextBox()
		Me.txtData1 = New System.Windows.Forms.TextBox()
		Me.cmdTest = New System.Windows.Forms.Button()
		Me.cmdClear1 = New System.Windows.Forms.Button()
		Me.Label5b = New System.Windows.Forms.Label()
		Me.Label5a = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdClear2
		'
		Me.cmdClear2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear2.Location = New System.Drawing.Point(272, 111)
		Me.cmdClear2.Name = "cmdClear2"
		Me.cmdClear2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear2.Size = New System.Drawing.Size(49, 23)
		Me.cmdClear2.TabIndex = 5
		Me.cmdClear2.Text = "クリア"
		'
		'txtProb2
		'
		Me.txtProb2.AcceptsReturn = True
		Me.txtProb2.AutoSize = False
		Me.txtProb2.BackColor = System.Drawing.SystemColors.Window
		Me.txtProb2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtProb2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtProb2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtProb2.Location = New System.Drawing.Point(184, 111)
		Me.txtProb2.MaxLength = 0
		Me.txtProb2.Name = "txtProb2"
		Me.txtProb2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtProb2.Size = New System.Drawing.Size(73, 23)
		Me.txtProb2.TabIndex = 4
		Me.txtProb2.Text = ""
		'
		'txtProb1
		'
		Me.txtProb1.AcceptsReturn = True
		Me.txtProb1.AutoSize = False
		Me.txtProb1.BackColor = System.Drawing.SystemColors.Window
		Me.txtProb1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtProb1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtProb1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtProb1.Location = New System.Drawing.Point(96, 111)
		Me.txtProb1.MaxLength = 0
		Me.txtProb1.Name = "txtProb1"
		Me.txtProb1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtProb1.Size = New System.Drawing.Size(73, 23)
		Me.txtProb1.TabIndex = 3
		Me.txtProb1.Text = ""
		'
		'txtData2
		'
		Me.txtData2.AcceptsReturn = True
		Me.txtData2.AutoSize = False
		Me.txtData2.BackColor = System.Drawing.SystemColors.Window
		Me.txtData2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtData2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtData2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtData2.Location = New System.Drawing.Point(184, 81)
		Me.txtData2.MaxLength = 0
		Me.txtData2.Name = "txtData2"
		Me.txtData2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtData2.Size = New System.Drawing.Size(73, 23)
		Me.txtData2.TabIndex = 1
		Me.txtData2.Text = ""
		'
		'txtData1
		'
		Me.txtData1.AcceptsReturn = True
		Me.txtData1.AutoSize = False
		Me.txtData1.BackColor = System.Drawing.SystemColors.Window
		Me.txtData1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtData1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtData1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtData1.Location = New System.Drawing.Point(96, 81)
		Me.txtData1.MaxLength = 0
		Me.txtData1.Name = "txtData1"
		Me.txtData1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtData1.Size = New System.Drawing.Size(73, 23)
		Me.txtData1.TabIndex = 0
		Me.txtData1.Text = ""
		'
		'cmdTest
		'
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(96, 170)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(161, 30)
		Me.cmdTest.TabIndex = 6
		Me.cmdTest.Text = "検定"
		'
		'cmdClear1
		'
		Me.cmdClear1.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear1.Location = New System.Drawing.Point(272, 81)
		Me.cmdClear1.Name = "cmdClear1"
		Me.cmdClear1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear1.Size = New System.Drawing.Size(49, 23)
		Me.cmdClear1.TabIndex = 2
		Me.cmdClear1.Text = "クリア"
		'
		'Label5b
		'
		Me.Label5b.BackColor = System.Drawing.SystemColors.Control
		Me.Label5b.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5b.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label5b.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5b.Location = New System.Drawing.Point(200, 59)
		Me.Label5b.Name = "Label5b"
		Me.Label5b.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5b.Size = New System.Drawing.Size(57, 23)
		Me.Label5b.TabIndex = 12
		Me.Label5b.Text = "はずれ"
		'
		'Label5a
		'
		Me.Label5a.BackColor = System.Drawing.SystemColors.Control
		Me.Label5a.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5a.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label5a.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5a.Location = New System.Drawing.Point(112, 59)
		Me.Label5a.Name = "Label5a"
		Me.Label5a.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5a.Size = New System.Drawing.Size(57, 23)
		Me.Label5a.TabIndex = 11
		Me.Label5a.Text = "あたり"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(24, 81)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(56, 23)
		Me.Label4.TabIndex = 10
		Me.Label4.Text = "データ"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 111)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(73, 23)
		Me.Label3.TabIndex = 9
		Me.Label3.Text = "指定比率"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(16, 15)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(209, 23)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "見学会（試してみよう）"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(112, 140)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(144, 16)
		Me.Label7.TabIndex = 7
		Me.Label7.Text = "例： 0.5 または 1/2 など"
		'
		'frmKengaku
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(345, 227)
		Me.Controls.Add(Me.cmdClear2)
		Me.Controls.Add(Me.txtProb2)
		Me.Controls.Add(Me.txtProb1)
		Me.Controls.Add(Me.txtData2)
		Me.Controls.Add(Me.txtData1)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.cmdClear1)
		Me.Controls.Add(Me.Label5b)
		Me.Controls.Add(Me.Label5a)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label7)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmKengaku"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "試してみよう"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
