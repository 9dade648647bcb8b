<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQCSampling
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLot = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtN = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtC = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbPoisson = New System.Windows.Forms.RadioButton
        Me.rdbHGeom = New System.Windows.Forms.RadioButton
        Me.rdbBinom = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtP0 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtP1 = New System.Windows.Forms.TextBox
        Me.cmdOC = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "抜き取り検査"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ロットの大きさ N"
        '
        'txtLot
        '
        Me.txtLot.Location = New System.Drawing.Point(140, 43)
        Me.txtLot.Name = "txtLot"
        Me.txtLot.Size = New System.Drawing.Size(56, 19)
        Me.txtLot.TabIndex = 2
        Me.txtLot.Text = "1000"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "サンプルの大きさ n"
        '
        'txtN
        '
        Me.txtN.Location = New System.Drawing.Point(140, 68)
        Me.txtN.Name = "txtN"
        Me.txtN.Size = New System.Drawing.Size(56, 19)
        Me.txtN.TabIndex = 4
        Me.txtN.Text = "50"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "合格判定個数 c"
        '
        'txtC
        '
        Me.txtC.Location = New System.Drawing.Point(140, 93)
        Me.txtC.Name = "txtC"
        Me.txtC.Size = New System.Drawing.Size(56, 19)
        Me.txtC.TabIndex = 6
        Me.txtC.Text = "2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbPoisson)
        Me.GroupBox1.Controls.Add(Me.rdbHGeom)
        Me.GroupBox1.Controls.Add(Me.rdbBinom)
        Me.GroupBox1.Location = New System.Drawing.Point(210, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(110, 80)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "分布"
        '
        'rdbBinom
        '
        Me.rdbBinom.AutoSize = True
        Me.rdbBinom.Checked = True
        Me.rdbBinom.Location = New System.Drawing.Point(10, 16)
        Me.rdbBinom.Name = "rdbBinom"
        Me.rdbBinom.Size = New System.Drawing.Size(71, 16)
        Me.rdbBinom.TabIndex = 0
        Me.rdbBinom.TabStop = True
        Me.rdbBinom.Text = "二項分布"
        Me.rdbBinom.UseVisualStyleBackColor = True
        '
        'rdbHGeom
        '
        Me.rdbHGeom.AutoSize = True
        Me.rdbHGeom.Location = New System.Drawing.Point(10, 36)
        Me.rdbHGeom.Name = "rdbHGeom"
        Me.rdbHGeom.Size = New System.Drawing.Size(83, 16)
        Me.rdbHGeom.TabIndex = 1
        Me.rdbHGeom.Text = "超幾何分布"
        Me.rdbHGeom.UseVisualStyleBackColor = True
        '
        'rdbPoisson
        '
        Me.rdbPoisson.AutoSize = True
        Me.rdbPoisson.Location = New System.Drawing.Point(10, 56)
        Me.rdbPoisson.Name = "rdbPoisson"
        Me.rdbPoisson.Size = New System.Drawing.Size(89, 16)
        Me.rdbPoisson.TabIndex = 2
        Me.rdbPoisson.Text = "ポアソン分布"
        Me.rdbPoisson.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtP0)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtP1)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 70)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "危険を求める不良率"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "生産者危険 p0"
        '
        'txtP0
        '
        Me.txtP0.Location = New System.Drawing.Point(126, 17)
        Me.txtP0.Name = "txtP0"
        Me.txtP0.Size = New System.Drawing.Size(56, 19)
        Me.txtP0.TabIndex = 1
        Me.txtP0.Text = "0.01"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 12)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "消費者危険 p1"
        '
        'txtP1
        '
        Me.txtP1.Location = New System.Drawing.Point(126, 41)
        Me.txtP1.Name = "txtP1"
        Me.txtP1.Size = New System.Drawing.Size(56, 19)
        Me.txtP1.TabIndex = 3
        Me.txtP1.Text = "0.1"
        '
        'cmdOC
        '
        Me.cmdOC.Location = New System.Drawing.Point(230, 206)
        Me.cmdOC.Name = "cmdOC"
        Me.cmdOC.Size = New System.Drawing.Size(90, 23)
        Me.cmdOC.TabIndex = 9
        Me.cmdOC.Text = "OC曲線"
        Me.cmdOC.UseVisualStyleBackColor = True
        '
        'frmQCSampling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 240)
        Me.Controls.Add(Me.cmdOC)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtC)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtN)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLot)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmQCSampling"
        Me.Text = "品質管理"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLot As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtN As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtC As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBinom As System.Windows.Forms.RadioButton
    Friend WithEvents rdbHGeom As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPoisson As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtP0 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtP1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdOC As System.Windows.Forms.Button
End Class
