Partial Class frmSort
	Inherits System.Windows.Forms.Form
	
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmbVar As System.Windows.Forms.ComboBox
    Public WithEvents cmdNew As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'変更するには、Windows フォーム デザイナを使用してください。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSort))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbVar = New System.Windows.Forms.ComboBox()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.optType2 = New System.Windows.Forms.RadioButton()
        Me.optType1 = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.optRank2 = New System.Windows.Forms.RadioButton()
        Me.optRank1 = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdbEditor = New System.Windows.Forms.RadioButton()
        Me.rdbGrid = New System.Windows.Forms.RadioButton()
        Me.cmdVar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstVar = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbVar
        '
        Me.cmbVar.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVar.Location = New System.Drawing.Point(75, 96)
        Me.cmbVar.Name = "cmbVar"
        Me.cmbVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbVar.Size = New System.Drawing.Size(107, 20)
        Me.cmbVar.TabIndex = 0
        '
        'cmdNew
        '
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Location = New System.Drawing.Point(189, 94)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew.Size = New System.Drawing.Size(50, 23)
        Me.cmdNew.TabIndex = 1
        Me.cmdNew.Text = "更新"
        Me.cmdNew.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optType2)
        Me.Frame2.Controls.Add(Me.optType1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(94, 169)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(69, 60)
        Me.Frame2.TabIndex = 11
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "データ型"
        '
        'optType2
        '
        Me.optType2.BackColor = System.Drawing.SystemColors.Control
        Me.optType2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optType2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optType2.Location = New System.Drawing.Point(13, 35)
        Me.optType2.Name = "optType2"
        Me.optType2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optType2.Size = New System.Drawing.Size(50, 16)
        Me.optType2.TabIndex = 5
        Me.optType2.TabStop = True
        Me.optType2.Text = "文字"
        Me.optType2.UseVisualStyleBackColor = False
        '
        'optType1
        '
        Me.optType1.BackColor = System.Drawing.SystemColors.Control
        Me.optType1.Checked = True
        Me.optType1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optType1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optType1.Location = New System.Drawing.Point(13, 18)
        Me.optType1.Name = "optType1"
        Me.optType1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optType1.Size = New System.Drawing.Size(50, 16)
        Me.optType1.TabIndex = 4
        Me.optType1.TabStop = True
        Me.optType1.Text = "数値"
        Me.optType1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optRank2)
        Me.Frame1.Controls.Add(Me.optRank1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(19, 169)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(69, 60)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "並び"
        '
        'optRank2
        '
        Me.optRank2.BackColor = System.Drawing.SystemColors.Control
        Me.optRank2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRank2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRank2.Location = New System.Drawing.Point(13, 35)
        Me.optRank2.Name = "optRank2"
        Me.optRank2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRank2.Size = New System.Drawing.Size(49, 16)
        Me.optRank2.TabIndex = 3
        Me.optRank2.TabStop = True
        Me.optRank2.Text = "降順"
        Me.optRank2.UseVisualStyleBackColor = False
        '
        'optRank1
        '
        Me.optRank1.BackColor = System.Drawing.SystemColors.Control
        Me.optRank1.Checked = True
        Me.optRank1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRank1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRank1.Location = New System.Drawing.Point(13, 18)
        Me.optRank1.Name = "optRank1"
        Me.optRank1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRank1.Size = New System.Drawing.Size(49, 16)
        Me.optRank1.TabIndex = 2
        Me.optRank1.TabStop = True
        Me.optRank1.Text = "昇順"
        Me.optRank1.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(166, 42)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 23)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "出力"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(96, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "行並び替え"
        '
        'rdbEditor
        '
        Me.rdbEditor.AutoSize = True
        Me.rdbEditor.Checked = True
        Me.rdbEditor.Location = New System.Drawing.Point(19, 45)
        Me.rdbEditor.Name = "rdbEditor"
        Me.rdbEditor.Size = New System.Drawing.Size(93, 16)
        Me.rdbEditor.TabIndex = 12
        Me.rdbEditor.TabStop = True
        Me.rdbEditor.Text = "エディタ内出力"
        Me.rdbEditor.UseVisualStyleBackColor = True
        '
        'rdbGrid
        '
        Me.rdbGrid.AutoSize = True
        Me.rdbGrid.Location = New System.Drawing.Point(19, 66)
        Me.rdbGrid.Name = "rdbGrid"
        Me.rdbGrid.Size = New System.Drawing.Size(79, 16)
        Me.rdbGrid.TabIndex = 13
        Me.rdbGrid.Text = "グリッド出力"
        Me.rdbGrid.UseVisualStyleBackColor = True
        '
        'cmdVar
        '
        Me.cmdVar.Location = New System.Drawing.Point(99, 63)
        Me.cmdVar.Name = "cmdVar"
        Me.cmdVar.Size = New System.Drawing.Size(41, 23)
        Me.cmdVar.TabIndex = 14
        Me.cmdVar.Text = "変数"
        Me.cmdVar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 12)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "キー選択"
        '
        'lstVar
        '
        Me.lstVar.FormattingEnabled = True
        Me.lstVar.ItemHeight = 12
        Me.lstVar.Location = New System.Drawing.Point(75, 123)
        Me.lstVar.Name = "lstVar"
        Me.lstVar.Size = New System.Drawing.Size(107, 40)
        Me.lstVar.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 125)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "最優先→"
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(189, 143)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(50, 20)
        Me.cmdReset.TabIndex = 18
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(189, 123)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(50, 20)
        Me.cmdDelete.TabIndex = 19
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 255)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(198, 12)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "データ数が１万を超える場合は遅いです。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 237)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(173, 12)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "整列を優先させバブルソートのため、"
        '
        'frmSort
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(260, 277)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstVar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdVar)
        Me.Controls.Add(Me.rdbGrid)
        Me.Controls.Add(Me.rdbEditor)
        Me.Controls.Add(Me.cmbVar)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSort"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "ツール"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents optType2 As System.Windows.Forms.RadioButton
	Public WithEvents optType1 As System.Windows.Forms.RadioButton
	Public WithEvents optRank2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbEditor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbGrid As System.Windows.Forms.RadioButton
    Friend WithEvents cmdVar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstVar As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents optRank1 As System.Windows.Forms.RadioButton
End Class
