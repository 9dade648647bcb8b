Partial Class frmISM
#Region "Windows フォーム デザイナで生成されたコード"
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows Form デザイナで必要とされます。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdIMatrix As System.Windows.Forms.Button
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents cmdPrev As System.Windows.Forms.Button
	Public WithEvents cmdVar As System.Windows.Forms.Button
	Public WithEvents cmdHMatrix As System.Windows.Forms.Button
	Public WithEvents cmdRMatrix As System.Windows.Forms.Button
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents grpData As System.Windows.Forms.GroupBox
	Public WithEvents optData2 As System.Windows.Forms.RadioButton
	Public WithEvents optData1 As System.Windows.Forms.RadioButton
	Public WithEvents grpSheet As System.Windows.Forms.GroupBox
	Public WithEvents optSheet2 As System.Windows.Forms.RadioButton
	Public WithEvents optSheet1 As System.Windows.Forms.RadioButton
	Friend WithEvents optGrid1 As System.Windows.Forms.RadioButton
	Friend WithEvents optGrid2 As System.Windows.Forms.RadioButton
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdDMatrix As System.Windows.Forms.Button
    Friend WithEvents cmdSMatrix As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpGrid As System.Windows.Forms.GroupBox
    Friend WithEvents txtGrid As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdHAMatrix As System.Windows.Forms.Button
    Friend WithEvents cmdDAMatrix As System.Windows.Forms.Button
    Friend WithEvents cmdDAGraph As Button
    Friend WithEvents cmdHAGraph As Button
    Friend WithEvents cmdSGraph As Button
    Friend WithEvents chkThre As CheckBox
    Friend WithEvents txtThre As TextBox
    Friend WithEvents Label5 As Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmISM))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpData = New System.Windows.Forms.GroupBox()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.cmdIMatrix = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdPrev = New System.Windows.Forms.Button()
        Me.cmdVar = New System.Windows.Forms.Button()
        Me.cmdHMatrix = New System.Windows.Forms.Button()
        Me.cmdRMatrix = New System.Windows.Forms.Button()
        Me.grpSheet = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.optSheet2 = New System.Windows.Forms.RadioButton()
        Me.optSheet1 = New System.Windows.Forms.RadioButton()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.grpGrid = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtGrid = New System.Windows.Forms.TextBox()
        Me.optGrid2 = New System.Windows.Forms.RadioButton()
        Me.optGrid1 = New System.Windows.Forms.RadioButton()
        Me.cmdDMatrix = New System.Windows.Forms.Button()
        Me.cmdSMatrix = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdHAMatrix = New System.Windows.Forms.Button()
        Me.cmdDAMatrix = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdDAGraph = New System.Windows.Forms.Button()
        Me.cmdHAGraph = New System.Windows.Forms.Button()
        Me.cmdSGraph = New System.Windows.Forms.Button()
        Me.chkThre = New System.Windows.Forms.CheckBox()
        Me.txtThre = New System.Windows.Forms.TextBox()
        Me.grpData.SuspendLayout()
        Me.grpSheet.SuspendLayout()
        Me.grpGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpData
        '
        Me.grpData.BackColor = System.Drawing.SystemColors.Control
        Me.grpData.Controls.Add(Me.optData2)
        Me.grpData.Controls.Add(Me.optData1)
        Me.grpData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpData.Location = New System.Drawing.Point(24, 192)
        Me.grpData.Name = "grpData"
        Me.grpData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpData.Size = New System.Drawing.Size(137, 56)
        Me.grpData.TabIndex = 10
        Me.grpData.TabStop = False
        Me.grpData.Text = "データの種類"
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(16, 32)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(97, 16)
        Me.optData2.TabIndex = 7
        Me.optData2.TabStop = True
        Me.optData2.Text = "+/-/u データ"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Checked = True
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(16, 15)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(105, 15)
        Me.optData1.TabIndex = 6
        Me.optData1.TabStop = True
        Me.optData1.Text = "0/1    データ"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'cmdIMatrix
        '
        Me.cmdIMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIMatrix.Location = New System.Drawing.Point(184, 48)
        Me.cmdIMatrix.Name = "cmdIMatrix"
        Me.cmdIMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIMatrix.Size = New System.Drawing.Size(113, 28)
        Me.cmdIMatrix.TabIndex = 8
        Me.cmdIMatrix.Text = "隣接（関係）行列"
        Me.cmdIMatrix.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(248, 88)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(49, 24)
        Me.cmdNext.TabIndex = 10
        Me.cmdNext.Text = "次へ"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdPrev
        '
        Me.cmdPrev.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrev.Location = New System.Drawing.Point(184, 88)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrev.Size = New System.Drawing.Size(49, 24)
        Me.cmdPrev.TabIndex = 9
        Me.cmdPrev.Text = "前へ"
        Me.cmdPrev.UseVisualStyleBackColor = False
        '
        'cmdVar
        '
        Me.cmdVar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVar.Location = New System.Drawing.Point(337, 30)
        Me.cmdVar.Name = "cmdVar"
        Me.cmdVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVar.Size = New System.Drawing.Size(73, 25)
        Me.cmdVar.TabIndex = 0
        Me.cmdVar.Text = "変数選択"
        Me.cmdVar.UseVisualStyleBackColor = False
        '
        'cmdHMatrix
        '
        Me.cmdHMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHMatrix.Location = New System.Drawing.Point(312, 120)
        Me.cmdHMatrix.Name = "cmdHMatrix"
        Me.cmdHMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHMatrix.Size = New System.Drawing.Size(113, 24)
        Me.cmdHMatrix.TabIndex = 12
        Me.cmdHMatrix.Text = "階層化可到達行列"
        Me.cmdHMatrix.UseVisualStyleBackColor = False
        '
        'cmdRMatrix
        '
        Me.cmdRMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRMatrix.Location = New System.Drawing.Point(184, 120)
        Me.cmdRMatrix.Name = "cmdRMatrix"
        Me.cmdRMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRMatrix.Size = New System.Drawing.Size(113, 24)
        Me.cmdRMatrix.TabIndex = 11
        Me.cmdRMatrix.Text = "可到達行列"
        Me.cmdRMatrix.UseVisualStyleBackColor = False
        '
        'grpSheet
        '
        Me.grpSheet.BackColor = System.Drawing.SystemColors.Control
        Me.grpSheet.Controls.Add(Me.Label3)
        Me.grpSheet.Controls.Add(Me.optSheet2)
        Me.grpSheet.Controls.Add(Me.optSheet1)
        Me.grpSheet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpSheet.Location = New System.Drawing.Point(24, 112)
        Me.grpSheet.Name = "grpSheet"
        Me.grpSheet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpSheet.Size = New System.Drawing.Size(137, 72)
        Me.grpSheet.TabIndex = 8
        Me.grpSheet.TabStop = False
        Me.grpSheet.Text = "複数データ処理"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "半数以上が1で値が1"
        '
        'optSheet2
        '
        Me.optSheet2.BackColor = System.Drawing.SystemColors.Control
        Me.optSheet2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSheet2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSheet2.Location = New System.Drawing.Point(16, 32)
        Me.optSheet2.Name = "optSheet2"
        Me.optSheet2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSheet2.Size = New System.Drawing.Size(113, 16)
        Me.optSheet2.TabIndex = 5
        Me.optSheet2.TabStop = True
        Me.optSheet2.Text = "複数シートの処理"
        Me.optSheet2.UseVisualStyleBackColor = False
        '
        'optSheet1
        '
        Me.optSheet1.BackColor = System.Drawing.SystemColors.Control
        Me.optSheet1.Checked = True
        Me.optSheet1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSheet1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSheet1.Location = New System.Drawing.Point(16, 15)
        Me.optSheet1.Name = "optSheet1"
        Me.optSheet1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSheet1.Size = New System.Drawing.Size(113, 15)
        Me.optSheet1.TabIndex = 4
        Me.optSheet1.TabStop = True
        Me.optSheet1.Text = "単独シートの処理"
        Me.optSheet1.UseVisualStyleBackColor = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(16, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(41, 23)
        Me.lblTitle.TabIndex = 9
        Me.lblTitle.Text = "ISM"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'grpGrid
        '
        Me.grpGrid.Controls.Add(Me.Label1)
        Me.grpGrid.Controls.Add(Me.txtGrid)
        Me.grpGrid.Controls.Add(Me.optGrid2)
        Me.grpGrid.Controls.Add(Me.optGrid1)
        Me.grpGrid.Location = New System.Drawing.Point(24, 40)
        Me.grpGrid.Name = "grpGrid"
        Me.grpGrid.Size = New System.Drawing.Size(136, 64)
        Me.grpGrid.TabIndex = 11
        Me.grpGrid.TabStop = False
        Me.grpGrid.Text = "グリッド幅"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(112, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "桁"
        '
        'txtGrid
        '
        Me.txtGrid.Location = New System.Drawing.Point(72, 32)
        Me.txtGrid.Name = "txtGrid"
        Me.txtGrid.Size = New System.Drawing.Size(32, 19)
        Me.txtGrid.TabIndex = 3
        Me.txtGrid.Text = "4"
        '
        'optGrid2
        '
        Me.optGrid2.Location = New System.Drawing.Point(16, 32)
        Me.optGrid2.Name = "optGrid2"
        Me.optGrid2.Size = New System.Drawing.Size(56, 16)
        Me.optGrid2.TabIndex = 2
        Me.optGrid2.Text = "指定"
        '
        'optGrid1
        '
        Me.optGrid1.Checked = True
        Me.optGrid1.Location = New System.Drawing.Point(16, 16)
        Me.optGrid1.Name = "optGrid1"
        Me.optGrid1.Size = New System.Drawing.Size(56, 16)
        Me.optGrid1.TabIndex = 1
        Me.optGrid1.TabStop = True
        Me.optGrid1.Text = "標準"
        '
        'cmdDMatrix
        '
        Me.cmdDMatrix.Location = New System.Drawing.Point(184, 184)
        Me.cmdDMatrix.Name = "cmdDMatrix"
        Me.cmdDMatrix.Size = New System.Drawing.Size(112, 24)
        Me.cmdDMatrix.TabIndex = 14
        Me.cmdDMatrix.Text = "縮約階層化行列"
        '
        'cmdSMatrix
        '
        Me.cmdSMatrix.Location = New System.Drawing.Point(185, 250)
        Me.cmdSMatrix.Name = "cmdSMatrix"
        Me.cmdSMatrix.Size = New System.Drawing.Size(112, 24)
        Me.cmdSMatrix.TabIndex = 16
        Me.cmdSMatrix.Text = "構造化行列"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(41, 256)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 24)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "縮約階層化行列等造語があります。"
        '
        'cmdHAMatrix
        '
        Me.cmdHAMatrix.Location = New System.Drawing.Point(185, 152)
        Me.cmdHAMatrix.Name = "cmdHAMatrix"
        Me.cmdHAMatrix.Size = New System.Drawing.Size(112, 24)
        Me.cmdHAMatrix.TabIndex = 13
        Me.cmdHAMatrix.Text = "階層化隣接行列"
        '
        'cmdDAMatrix
        '
        Me.cmdDAMatrix.Location = New System.Drawing.Point(185, 216)
        Me.cmdDAMatrix.Name = "cmdDAMatrix"
        Me.cmdDAMatrix.Size = New System.Drawing.Size(112, 24)
        Me.cmdDAMatrix.TabIndex = 15
        Me.cmdDAMatrix.Text = "縮約隣接行列"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(310, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 16)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "数値データも0/1に変換"
        '
        'cmdDAGraph
        '
        Me.cmdDAGraph.Location = New System.Drawing.Point(312, 216)
        Me.cmdDAGraph.Name = "cmdDAGraph"
        Me.cmdDAGraph.Size = New System.Drawing.Size(113, 24)
        Me.cmdDAGraph.TabIndex = 18
        Me.cmdDAGraph.Text = "縮約構造図"
        Me.cmdDAGraph.UseVisualStyleBackColor = True
        '
        'cmdHAGraph
        '
        Me.cmdHAGraph.Location = New System.Drawing.Point(312, 154)
        Me.cmdHAGraph.Name = "cmdHAGraph"
        Me.cmdHAGraph.Size = New System.Drawing.Size(113, 24)
        Me.cmdHAGraph.TabIndex = 19
        Me.cmdHAGraph.Text = "構造図"
        Me.cmdHAGraph.UseVisualStyleBackColor = True
        '
        'cmdSGraph
        '
        Me.cmdSGraph.Location = New System.Drawing.Point(312, 250)
        Me.cmdSGraph.Name = "cmdSGraph"
        Me.cmdSGraph.Size = New System.Drawing.Size(113, 24)
        Me.cmdSGraph.TabIndex = 20
        Me.cmdSGraph.Text = "階層構造図"
        Me.cmdSGraph.UseVisualStyleBackColor = True
        '
        'chkThre
        '
        Me.chkThre.AutoSize = True
        Me.chkThre.Location = New System.Drawing.Point(312, 93)
        Me.chkThre.Name = "chkThre"
        Me.chkThre.Size = New System.Drawing.Size(64, 16)
        Me.chkThre.TabIndex = 21
        Me.chkThre.Text = "しきい値"
        Me.chkThre.UseVisualStyleBackColor = True
        '
        'txtThre
        '
        Me.txtThre.Location = New System.Drawing.Point(382, 91)
        Me.txtThre.Name = "txtThre"
        Me.txtThre.Size = New System.Drawing.Size(42, 19)
        Me.txtThre.TabIndex = 22
        '
        'frmISM
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(446, 296)
        Me.Controls.Add(Me.txtThre)
        Me.Controls.Add(Me.chkThre)
        Me.Controls.Add(Me.cmdSGraph)
        Me.Controls.Add(Me.cmdHAGraph)
        Me.Controls.Add(Me.cmdDAGraph)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdDAMatrix)
        Me.Controls.Add(Me.cmdHAMatrix)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSMatrix)
        Me.Controls.Add(Me.cmdDMatrix)
        Me.Controls.Add(Me.grpGrid)
        Me.Controls.Add(Me.grpData)
        Me.Controls.Add(Me.cmdIMatrix)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.cmdVar)
        Me.Controls.Add(Me.cmdHMatrix)
        Me.Controls.Add(Me.cmdRMatrix)
        Me.Controls.Add(Me.grpSheet)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(222, 129)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmISM"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "社会システム分析"
        Me.grpData.ResumeLayout(False)
        Me.grpSheet.ResumeLayout(False)
        Me.grpGrid.ResumeLayout(False)
        Me.grpGrid.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
