<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQGraph
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdRsChart = New System.Windows.Forms.Button()
        Me.cmdXChart = New System.Windows.Forms.Button()
        Me.cmdPChart = New System.Windows.Forms.Button()
        Me.cmdNPChart = New System.Windows.Forms.Button()
        Me.cmdRChart = New System.Windows.Forms.Button()
        Me.cmdXbarChart = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.chkManage = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCL = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLCL = New System.Windows.Forms.TextBox()
        Me.txtUCL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdStat = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdBStat = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "管理図"
        '
        'cmdRsChart
        '
        Me.cmdRsChart.Location = New System.Drawing.Point(16, 46)
        Me.cmdRsChart.Name = "cmdRsChart"
        Me.cmdRsChart.Size = New System.Drawing.Size(96, 22)
        Me.cmdRsChart.TabIndex = 13
        Me.cmdRsChart.Text = "R管理図"
        Me.cmdRsChart.UseVisualStyleBackColor = True
        '
        'cmdXChart
        '
        Me.cmdXChart.Location = New System.Drawing.Point(16, 18)
        Me.cmdXChart.Name = "cmdXChart"
        Me.cmdXChart.Size = New System.Drawing.Size(96, 22)
        Me.cmdXChart.TabIndex = 12
        Me.cmdXChart.Text = "X管理図"
        Me.cmdXChart.UseVisualStyleBackColor = True
        '
        'cmdPChart
        '
        Me.cmdPChart.Location = New System.Drawing.Point(16, 46)
        Me.cmdPChart.Name = "cmdPChart"
        Me.cmdPChart.Size = New System.Drawing.Size(96, 22)
        Me.cmdPChart.TabIndex = 11
        Me.cmdPChart.Text = "p管理図"
        Me.cmdPChart.UseVisualStyleBackColor = True
        '
        'cmdNPChart
        '
        Me.cmdNPChart.Location = New System.Drawing.Point(16, 18)
        Me.cmdNPChart.Name = "cmdNPChart"
        Me.cmdNPChart.Size = New System.Drawing.Size(96, 22)
        Me.cmdNPChart.TabIndex = 9
        Me.cmdNPChart.Text = "np管理図"
        Me.cmdNPChart.UseVisualStyleBackColor = True
        '
        'cmdRChart
        '
        Me.cmdRChart.Location = New System.Drawing.Point(15, 139)
        Me.cmdRChart.Name = "cmdRChart"
        Me.cmdRChart.Size = New System.Drawing.Size(96, 22)
        Me.cmdRChart.TabIndex = 8
        Me.cmdRChart.Text = "R/s管理図"
        Me.cmdRChart.UseVisualStyleBackColor = True
        '
        'cmdXbarChart
        '
        Me.cmdXbarChart.Location = New System.Drawing.Point(15, 110)
        Me.cmdXbarChart.Name = "cmdXbarChart"
        Me.cmdXbarChart.Size = New System.Drawing.Size(96, 22)
        Me.cmdXbarChart.TabIndex = 7
        Me.cmdXbarChart.Text = "Xbar管理図"
        Me.cmdXbarChart.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(200, 12)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 22)
        Me.cmdSet.TabIndex = 10
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'chkManage
        '
        Me.chkManage.AutoSize = True
        Me.chkManage.Location = New System.Drawing.Point(15, 20)
        Me.chkManage.Name = "chkManage"
        Me.chkManage.Size = New System.Drawing.Size(96, 16)
        Me.chkManage.TabIndex = 15
        Me.chkManage.Text = "管理用管理図"
        Me.chkManage.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "CL"
        '
        'txtCL
        '
        Me.txtCL.Location = New System.Drawing.Point(56, 63)
        Me.txtCL.Name = "txtCL"
        Me.txtCL.Size = New System.Drawing.Size(52, 19)
        Me.txtCL.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 12)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "LCL"
        '
        'txtLCL
        '
        Me.txtLCL.Location = New System.Drawing.Point(56, 84)
        Me.txtLCL.Name = "txtLCL"
        Me.txtLCL.Size = New System.Drawing.Size(52, 19)
        Me.txtLCL.TabIndex = 19
        '
        'txtUCL
        '
        Me.txtUCL.Location = New System.Drawing.Point(56, 42)
        Me.txtUCL.Name = "txtUCL"
        Me.txtUCL.Size = New System.Drawing.Size(52, 19)
        Me.txtUCL.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 12)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "UCL"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdStat)
        Me.GroupBox1.Controls.Add(Me.cmdXChart)
        Me.GroupBox1.Controls.Add(Me.cmdRsChart)
        Me.GroupBox1.Location = New System.Drawing.Point(161, 47)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(129, 105)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "１点だけ利用"
        '
        'cmdStat
        '
        Me.cmdStat.Location = New System.Drawing.Point(16, 75)
        Me.cmdStat.Name = "cmdStat"
        Me.cmdStat.Size = New System.Drawing.Size(96, 22)
        Me.cmdStat.TabIndex = 23
        Me.cmdStat.Text = "統計指標"
        Me.cmdStat.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdBStat)
        Me.GroupBox2.Controls.Add(Me.cmdXbarChart)
        Me.GroupBox2.Controls.Add(Me.cmdRChart)
        Me.GroupBox2.Controls.Add(Me.chkManage)
        Me.GroupBox2.Controls.Add(Me.txtUCL)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtCL)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtLCL)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 47)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(127, 200)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "複数点利用"
        '
        'cmdBStat
        '
        Me.cmdBStat.Location = New System.Drawing.Point(15, 168)
        Me.cmdBStat.Name = "cmdBStat"
        Me.cmdBStat.Size = New System.Drawing.Size(96, 22)
        Me.cmdBStat.TabIndex = 22
        Me.cmdBStat.Text = "統計指標"
        Me.cmdBStat.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdNPChart)
        Me.GroupBox3.Controls.Add(Me.cmdPChart)
        Me.GroupBox3.Location = New System.Drawing.Point(161, 170)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(129, 77)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "資料数を最初に選択"
        '
        'frmQGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(305, 262)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmQGraph"
        Me.Text = "品質管理"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdRsChart As System.Windows.Forms.Button
    Friend WithEvents cmdXChart As System.Windows.Forms.Button
    Friend WithEvents cmdPChart As System.Windows.Forms.Button
    Friend WithEvents cmdNPChart As System.Windows.Forms.Button
    Friend WithEvents cmdRChart As System.Windows.Forms.Button
    Friend WithEvents cmdXbarChart As System.Windows.Forms.Button
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents chkManage As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCL As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLCL As System.Windows.Forms.TextBox
    Friend WithEvents txtUCL As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdStat As System.Windows.Forms.Button
    Friend WithEvents cmdBStat As System.Windows.Forms.Button
End Class
