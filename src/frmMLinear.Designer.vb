<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMLinear
#Region "Windows フォーム デザイナで生成されたコード "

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

    Public WithEvents cmdRoad As System.Windows.Forms.Button
    Public WithEvents cmdSimplex As System.Windows.Forms.Button
    Public WithEvents cmdResult As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdPayoff As System.Windows.Forms.Button
    Friend WithEvents cmdLResult As System.Windows.Forms.Button
    Friend WithEvents cmbPurpose As System.Windows.Forms.ComboBox
    Friend WithEvents lblPurpose As System.Windows.Forms.Label
    Friend WithEvents lblVar As System.Windows.Forms.Label
    Friend WithEvents lblCond As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdLProblem As System.Windows.Forms.Button
    Friend WithEvents cmdLast As System.Windows.Forms.Button
    Friend WithEvents cmdLLast As System.Windows.Forms.Button
    Friend WithEvents cmdSatisfy As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdTextOut As System.Windows.Forms.Button
    Friend WithEvents cmdTextIn As System.Windows.Forms.Button
    Friend WithEvents cmdTEdit As System.Windows.Forms.Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdRoad = New System.Windows.Forms.Button
        Me.cmdSimplex = New System.Windows.Forms.Button
        Me.cmdResult = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbPurpose = New System.Windows.Forms.ComboBox
        Me.cmdPayoff = New System.Windows.Forms.Button
        Me.cmdLResult = New System.Windows.Forms.Button
        Me.lblPurpose = New System.Windows.Forms.Label
        Me.lblVar = New System.Windows.Forms.Label
        Me.lblCond = New System.Windows.Forms.Label
        Me.cmdLProblem = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdLast = New System.Windows.Forms.Button
        Me.cmdLLast = New System.Windows.Forms.Button
        Me.cmdSatisfy = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtWeight = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdTextOut = New System.Windows.Forms.Button
        Me.cmdTextIn = New System.Windows.Forms.Button
        Me.cmdTEdit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdRoad
        '
        Me.cmdRoad.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRoad.Location = New System.Drawing.Point(240, 104)
        Me.cmdRoad.Name = "cmdRoad"
        Me.cmdRoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRoad.Size = New System.Drawing.Size(41, 24)
        Me.cmdRoad.TabIndex = 0
        Me.cmdRoad.Text = "確認"
        Me.cmdRoad.UseVisualStyleBackColor = False
        '
        'cmdSimplex
        '
        Me.cmdSimplex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSimplex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSimplex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSimplex.Location = New System.Drawing.Point(24, 152)
        Me.cmdSimplex.Name = "cmdSimplex"
        Me.cmdSimplex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSimplex.Size = New System.Drawing.Size(104, 23)
        Me.cmdSimplex.TabIndex = 2
        Me.cmdSimplex.Text = "初期Simplex表"
        Me.cmdSimplex.UseVisualStyleBackColor = False
        '
        'cmdResult
        '
        Me.cmdResult.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResult.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResult.Location = New System.Drawing.Point(24, 216)
        Me.cmdResult.Name = "cmdResult"
        Me.cmdResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResult.Size = New System.Drawing.Size(104, 23)
        Me.cmdResult.TabIndex = 4
        Me.cmdResult.Text = "単独解"
        Me.cmdResult.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(168, 23)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "多目的線形計画法"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(160, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(49, 16)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "変数："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(152, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(57, 16)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "制約式："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(144, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "目的関数："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbPurpose
        '
        Me.cmbPurpose.Location = New System.Drawing.Point(24, 112)
        Me.cmbPurpose.Name = "cmbPurpose"
        Me.cmbPurpose.Size = New System.Drawing.Size(104, 20)
        Me.cmbPurpose.TabIndex = 1
        '
        'cmdPayoff
        '
        Me.cmdPayoff.Location = New System.Drawing.Point(24, 248)
        Me.cmdPayoff.Name = "cmdPayoff"
        Me.cmdPayoff.Size = New System.Drawing.Size(104, 24)
        Me.cmdPayoff.TabIndex = 5
        Me.cmdPayoff.Text = "ペイオフ表"
        '
        'cmdLResult
        '
        Me.cmdLResult.Location = New System.Drawing.Point(168, 216)
        Me.cmdLResult.Name = "cmdLResult"
        Me.cmdLResult.Size = New System.Drawing.Size(104, 24)
        Me.cmdLResult.TabIndex = 8
        Me.cmdLResult.Text = "最良化妥協解"
        '
        'lblPurpose
        '
        Me.lblPurpose.Location = New System.Drawing.Point(216, 96)
        Me.lblPurpose.Name = "lblPurpose"
        Me.lblPurpose.Size = New System.Drawing.Size(24, 16)
        Me.lblPurpose.TabIndex = 37
        '
        'lblVar
        '
        Me.lblVar.Location = New System.Drawing.Point(216, 112)
        Me.lblVar.Name = "lblVar"
        Me.lblVar.Size = New System.Drawing.Size(24, 16)
        Me.lblVar.TabIndex = 38
        '
        'lblCond
        '
        Me.lblCond.Location = New System.Drawing.Point(216, 128)
        Me.lblCond.Name = "lblCond"
        Me.lblCond.Size = New System.Drawing.Size(24, 16)
        Me.lblCond.TabIndex = 39
        '
        'cmdLProblem
        '
        Me.cmdLProblem.Location = New System.Drawing.Point(168, 152)
        Me.cmdLProblem.Name = "cmdLProblem"
        Me.cmdLProblem.Size = New System.Drawing.Size(104, 24)
        Me.cmdLProblem.TabIndex = 6
        Me.cmdLProblem.Text = "最良化問題"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(184, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "グローバル評価法"
        '
        'cmdLast
        '
        Me.cmdLast.Location = New System.Drawing.Point(24, 184)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(104, 24)
        Me.cmdLast.TabIndex = 3
        Me.cmdLast.Text = "最終Simplex表"
        '
        'cmdLLast
        '
        Me.cmdLLast.Location = New System.Drawing.Point(168, 184)
        Me.cmdLLast.Name = "cmdLLast"
        Me.cmdLLast.Size = New System.Drawing.Size(104, 24)
        Me.cmdLLast.TabIndex = 7
        Me.cmdLLast.Text = "最良化最終表"
        '
        'cmdSatisfy
        '
        Me.cmdSatisfy.Location = New System.Drawing.Point(168, 248)
        Me.cmdSatisfy.Name = "cmdSatisfy"
        Me.cmdSatisfy.Size = New System.Drawing.Size(104, 24)
        Me.cmdSatisfy.TabIndex = 9
        Me.cmdSatisfy.Text = "最良化充足率"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 288)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "目的関数ウェイト"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(120, 288)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(112, 19)
        Me.txtWeight.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(120, 320)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 16)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "カンマ区切りで入力（例：2,1,3）"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(120, 336)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 16)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "空欄のときはすべて 1 です。"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(240, 288)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(40, 24)
        Me.cmdClear.TabIndex = 11
        Me.cmdClear.Text = "Clear"
        '
        'cmdTextOut
        '
        Me.cmdTextOut.Location = New System.Drawing.Point(208, 56)
        Me.cmdTextOut.Name = "cmdTextOut"
        Me.cmdTextOut.Size = New System.Drawing.Size(88, 24)
        Me.cmdTextOut.TabIndex = 49
        Me.cmdTextOut.Text = "テキスト出力"
        '
        'cmdTextIn
        '
        Me.cmdTextIn.Location = New System.Drawing.Point(112, 56)
        Me.cmdTextIn.Name = "cmdTextIn"
        Me.cmdTextIn.Size = New System.Drawing.Size(88, 24)
        Me.cmdTextIn.TabIndex = 48
        Me.cmdTextIn.Text = "グリッド出力"
        '
        'cmdTEdit
        '
        Me.cmdTEdit.Location = New System.Drawing.Point(16, 56)
        Me.cmdTEdit.Name = "cmdTEdit"
        Me.cmdTEdit.Size = New System.Drawing.Size(88, 24)
        Me.cmdTEdit.TabIndex = 47
        Me.cmdTEdit.Text = "テキストエディタ"
        '
        'frmMLinear
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(312, 366)
        Me.Controls.Add(Me.cmdTextOut)
        Me.Controls.Add(Me.cmdTextIn)
        Me.Controls.Add(Me.cmdTEdit)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtWeight)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdSatisfy)
        Me.Controls.Add(Me.cmdLLast)
        Me.Controls.Add(Me.cmdLast)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdLProblem)
        Me.Controls.Add(Me.lblCond)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.lblPurpose)
        Me.Controls.Add(Me.cmdLResult)
        Me.Controls.Add(Me.cmdPayoff)
        Me.Controls.Add(Me.cmbPurpose)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdRoad)
        Me.Controls.Add(Me.cmdSimplex)
        Me.Controls.Add(Me.cmdResult)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMLinear"
        Me.Text = "多目的線形計画法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
