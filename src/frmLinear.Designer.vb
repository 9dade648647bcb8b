Partial Class frmLinear
#Region "Windows フォーム デザイナで生成されたコード "
	'Form overrides dispose to clean up the component list.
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
	Public WithEvents cmdRoad As System.Windows.Forms.Button
    Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents cmdPrev As System.Windows.Forms.Button
	Public WithEvents fraRep As System.Windows.Forms.GroupBox
	Public WithEvents cmdDual As System.Windows.Forms.Button
    Public WithEvents cmdLast As System.Windows.Forms.Button
    Public WithEvents cmdSimplex As System.Windows.Forms.Button
    Public WithEvents cmdResult As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optRep2 As System.Windows.Forms.RadioButton
    Public WithEvents optRep1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblVar As System.Windows.Forms.Label
    Friend WithEvents lblCond As System.Windows.Forms.Label
    Friend WithEvents cmdTEdit As System.Windows.Forms.Button
    Friend WithEvents cmdTextIn As System.Windows.Forms.Button
    Public WithEvents optRep3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBaseOut As System.Windows.Forms.CheckBox
    Friend WithEvents chkBaseIn As System.Windows.Forms.CheckBox
    Friend WithEvents cmdTextOut As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLinear))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdRoad = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdPrev = New System.Windows.Forms.Button
        Me.fraRep = New System.Windows.Forms.GroupBox
        Me.optRep3 = New System.Windows.Forms.RadioButton
        Me.optRep2 = New System.Windows.Forms.RadioButton
        Me.optRep1 = New System.Windows.Forms.RadioButton
        Me.cmdDual = New System.Windows.Forms.Button
        Me.cmdLast = New System.Windows.Forms.Button
        Me.cmdSimplex = New System.Windows.Forms.Button
        Me.cmdResult = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblVar = New System.Windows.Forms.Label
        Me.lblCond = New System.Windows.Forms.Label
        Me.cmdTEdit = New System.Windows.Forms.Button
        Me.cmdTextIn = New System.Windows.Forms.Button
        Me.cmdTextOut = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkBaseOut = New System.Windows.Forms.CheckBox
        Me.chkBaseIn = New System.Windows.Forms.CheckBox
        Me.fraRep.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdRoad
        '
        Me.cmdRoad.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRoad.Location = New System.Drawing.Point(291, 78)
        Me.cmdRoad.Name = "cmdRoad"
        Me.cmdRoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRoad.Size = New System.Drawing.Size(41, 24)
        Me.cmdRoad.TabIndex = 0
        Me.cmdRoad.Text = "確認"
        Me.cmdRoad.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(99, 107)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(57, 23)
        Me.cmdNext.TabIndex = 4
        Me.cmdNext.Text = "次へ"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdPrev
        '
        Me.cmdPrev.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrev.Location = New System.Drawing.Point(27, 107)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrev.Size = New System.Drawing.Size(57, 23)
        Me.cmdPrev.TabIndex = 5
        Me.cmdPrev.Text = "前へ"
        Me.cmdPrev.UseVisualStyleBackColor = False
        '
        'fraRep
        '
        Me.fraRep.BackColor = System.Drawing.SystemColors.Control
        Me.fraRep.Controls.Add(Me.optRep3)
        Me.fraRep.Controls.Add(Me.optRep2)
        Me.fraRep.Controls.Add(Me.optRep1)
        Me.fraRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRep.Location = New System.Drawing.Point(173, 116)
        Me.fraRep.Name = "fraRep"
        Me.fraRep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRep.Size = New System.Drawing.Size(159, 58)
        Me.fraRep.TabIndex = 15
        Me.fraRep.TabStop = False
        Me.fraRep.Text = "表示"
        '
        'optRep3
        '
        Me.optRep3.BackColor = System.Drawing.SystemColors.Control
        Me.optRep3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRep3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRep3.Location = New System.Drawing.Point(73, 35)
        Me.optRep3.Name = "optRep3"
        Me.optRep3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRep3.Size = New System.Drawing.Size(60, 16)
        Me.optRep3.TabIndex = 3
        Me.optRep3.TabStop = True
        Me.optRep3.Text = "仮分数"
        Me.optRep3.UseVisualStyleBackColor = False
        '
        'optRep2
        '
        Me.optRep2.BackColor = System.Drawing.SystemColors.Control
        Me.optRep2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRep2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRep2.Location = New System.Drawing.Point(73, 16)
        Me.optRep2.Name = "optRep2"
        Me.optRep2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRep2.Size = New System.Drawing.Size(60, 16)
        Me.optRep2.TabIndex = 2
        Me.optRep2.TabStop = True
        Me.optRep2.Text = "帯分数"
        Me.optRep2.UseVisualStyleBackColor = False
        '
        'optRep1
        '
        Me.optRep1.BackColor = System.Drawing.SystemColors.Control
        Me.optRep1.Checked = True
        Me.optRep1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRep1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRep1.Location = New System.Drawing.Point(14, 16)
        Me.optRep1.Name = "optRep1"
        Me.optRep1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRep1.Size = New System.Drawing.Size(49, 16)
        Me.optRep1.TabIndex = 1
        Me.optRep1.TabStop = True
        Me.optRep1.Text = "小数"
        Me.optRep1.UseVisualStyleBackColor = False
        '
        'cmdDual
        '
        Me.cmdDual.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDual.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDual.Location = New System.Drawing.Point(28, 201)
        Me.cmdDual.Name = "cmdDual"
        Me.cmdDual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDual.Size = New System.Drawing.Size(128, 24)
        Me.cmdDual.TabIndex = 8
        Me.cmdDual.Text = "双対問題生成"
        Me.cmdDual.UseVisualStyleBackColor = False
        '
        'cmdLast
        '
        Me.cmdLast.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLast.Location = New System.Drawing.Point(28, 136)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLast.Size = New System.Drawing.Size(129, 23)
        Me.cmdLast.TabIndex = 6
        Me.cmdLast.Text = "最終Simplex表"
        Me.cmdLast.UseVisualStyleBackColor = False
        '
        'cmdSimplex
        '
        Me.cmdSimplex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSimplex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSimplex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSimplex.Location = New System.Drawing.Point(28, 78)
        Me.cmdSimplex.Name = "cmdSimplex"
        Me.cmdSimplex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSimplex.Size = New System.Drawing.Size(129, 23)
        Me.cmdSimplex.TabIndex = 3
        Me.cmdSimplex.Text = "初期Simplex表"
        Me.cmdSimplex.UseVisualStyleBackColor = False
        '
        'cmdResult
        '
        Me.cmdResult.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResult.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResult.Location = New System.Drawing.Point(28, 165)
        Me.cmdResult.Name = "cmdResult"
        Me.cmdResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResult.Size = New System.Drawing.Size(129, 23)
        Me.cmdResult.TabIndex = 7
        Me.cmdResult.Text = "結果出力"
        Me.cmdResult.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!,
                                                 System.Drawing.FontStyle.Regular,
                                                 System.Drawing.GraphicsUnit.Point,
                                                 CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(14, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(105, 23)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "線形計画法"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(199, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(49, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "変数："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(199, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "制約式："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVar
        '
        Me.lblVar.Location = New System.Drawing.Point(255, 78)
        Me.lblVar.Name = "lblVar"
        Me.lblVar.Size = New System.Drawing.Size(24, 16)
        Me.lblVar.TabIndex = 18
        '
        'lblCond
        '
        Me.lblCond.Location = New System.Drawing.Point(255, 94)
        Me.lblCond.Name = "lblCond"
        Me.lblCond.Size = New System.Drawing.Size(24, 16)
        Me.lblCond.TabIndex = 19
        '
        'cmdTEdit
        '
        Me.cmdTEdit.Location = New System.Drawing.Point(28, 45)
        Me.cmdTEdit.Name = "cmdTEdit"
        Me.cmdTEdit.Size = New System.Drawing.Size(88, 24)
        Me.cmdTEdit.TabIndex = 22
        Me.cmdTEdit.Text = "テキストエディタ"
        '
        'cmdTextIn
        '
        Me.cmdTextIn.Location = New System.Drawing.Point(134, 45)
        Me.cmdTextIn.Name = "cmdTextIn"
        Me.cmdTextIn.Size = New System.Drawing.Size(88, 24)
        Me.cmdTextIn.TabIndex = 23
        Me.cmdTextIn.Text = "グリッド出力"
        '
        'cmdTextOut
        '
        Me.cmdTextOut.Location = New System.Drawing.Point(240, 45)
        Me.cmdTextOut.Name = "cmdTextOut"
        Me.cmdTextOut.Size = New System.Drawing.Size(88, 24)
        Me.cmdTextOut.TabIndex = 24
        Me.cmdTextOut.Text = "テキスト出力"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkBaseOut)
        Me.GroupBox3.Controls.Add(Me.chkBaseIn)
        Me.GroupBox3.Location = New System.Drawing.Point(173, 182)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(159, 43)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Base In/Out"
        '
        'chkBaseOut
        '
        Me.chkBaseOut.AutoSize = True
        Me.chkBaseOut.Location = New System.Drawing.Point(81, 18)
        Me.chkBaseOut.Name = "chkBaseOut"
        Me.chkBaseOut.Size = New System.Drawing.Size(74, 16)
        Me.chkBaseOut.TabIndex = 26
        Me.chkBaseOut.Text = "Out:後から"
        Me.chkBaseOut.UseVisualStyleBackColor = True
        '
        'chkBaseIn
        '
        Me.chkBaseIn.AutoSize = True
        Me.chkBaseIn.Location = New System.Drawing.Point(12, 18)
        Me.chkBaseIn.Name = "chkBaseIn"
        Me.chkBaseIn.Size = New System.Drawing.Size(65, 16)
        Me.chkBaseIn.TabIndex = 0
        Me.chkBaseIn.Text = "In:後から"
        Me.chkBaseIn.UseVisualStyleBackColor = True
        '
        'frmLinear
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(356, 243)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdTextOut)
        Me.Controls.Add(Me.cmdTextIn)
        Me.Controls.Add(Me.cmdTEdit)
        Me.Controls.Add(Me.lblCond)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.cmdRoad)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.fraRep)
        Me.Controls.Add(Me.cmdDual)
        Me.Controls.Add(Me.cmdLast)
        Me.Controls.Add(Me.cmdSimplex)
        Me.Controls.Add(Me.cmdResult)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(170, 111)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLinear"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "ＯＲ"
        Me.fraRep.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
