<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegralR
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.rdbCoord3 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.rdbCoord2 = New System.Windows.Forms.RadioButton
        Me.rdbCoord1 = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbdxr = New System.Windows.Forms.RadioButton
        Me.rdbdv2 = New System.Windows.Forms.RadioButton
        Me.rdbdl = New System.Windows.Forms.RadioButton
        Me.rdbds = New System.Windows.Forms.RadioButton
        Me.lblFunc2 = New System.Windows.Forms.Label
        Me.lblFunc1 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.lblResult = New System.Windows.Forms.Label
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.cmdCalc = New System.Windows.Forms.Button
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDiv1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMax1 = New System.Windows.Forms.TextBox
        Me.txtMin1 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblRange1 = New System.Windows.Forms.Label
        Me.txtIntegrand = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDiv2 = New System.Windows.Forms.TextBox
        Me.txtMax2 = New System.Windows.Forms.TextBox
        Me.txtMin2 = New System.Windows.Forms.TextBox
        Me.lblRange2 = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.rdbCoord3)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.rdbCoord2)
        Me.GroupBox2.Controls.Add(Me.rdbCoord1)
        Me.GroupBox2.Location = New System.Drawing.Point(321, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(127, 125)
        Me.GroupBox2.TabIndex = 101
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "座標系"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(30, 106)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 12)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "r=u, θ=v"
        '
        'rdbCoord3
        '
        Me.rdbCoord3.AutoSize = True
        Me.rdbCoord3.Location = New System.Drawing.Point(13, 89)
        Me.rdbCoord3.Name = "rdbCoord3"
        Me.rdbCoord3.Size = New System.Drawing.Size(101, 16)
        Me.rdbCoord3.TabIndex = 5
        Me.rdbCoord3.Text = "極座標（2変数）"
        Me.rdbCoord3.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(30, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 12)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "r=f(u), θ=g(u)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "x=f(u), y=g(u)"
        '
        'rdbCoord2
        '
        Me.rdbCoord2.AutoSize = True
        Me.rdbCoord2.Location = New System.Drawing.Point(13, 53)
        Me.rdbCoord2.Name = "rdbCoord2"
        Me.rdbCoord2.Size = New System.Drawing.Size(101, 16)
        Me.rdbCoord2.TabIndex = 2
        Me.rdbCoord2.Text = "極座標（1変数）"
        Me.rdbCoord2.UseVisualStyleBackColor = True
        '
        'rdbCoord1
        '
        Me.rdbCoord1.AutoSize = True
        Me.rdbCoord1.Checked = True
        Me.rdbCoord1.Location = New System.Drawing.Point(13, 18)
        Me.rdbCoord1.Name = "rdbCoord1"
        Me.rdbCoord1.Size = New System.Drawing.Size(71, 16)
        Me.rdbCoord1.TabIndex = 0
        Me.rdbCoord1.TabStop = True
        Me.rdbCoord1.Text = "直交座標"
        Me.rdbCoord1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbdxr)
        Me.GroupBox1.Controls.Add(Me.rdbdv2)
        Me.GroupBox1.Controls.Add(Me.rdbdl)
        Me.GroupBox1.Controls.Add(Me.rdbds)
        Me.GroupBox1.Location = New System.Drawing.Point(321, 151)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(127, 107)
        Me.GroupBox1.TabIndex = 100
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "積分方法"
        '
        'rdbdxr
        '
        Me.rdbdxr.AutoSize = True
        Me.rdbdxr.Location = New System.Drawing.Point(13, 59)
        Me.rdbdxr.Name = "rdbdxr"
        Me.rdbdxr.Size = New System.Drawing.Size(101, 16)
        Me.rdbdxr.TabIndex = 73
        Me.rdbdxr.Text = "x軸回転体体積"
        Me.rdbdxr.UseVisualStyleBackColor = True
        '
        'rdbdv2
        '
        Me.rdbdv2.AutoSize = True
        Me.rdbdv2.Location = New System.Drawing.Point(13, 80)
        Me.rdbdv2.Name = "rdbdv2"
        Me.rdbdv2.Size = New System.Drawing.Size(92, 16)
        Me.rdbdv2.TabIndex = 72
        Me.rdbdv2.Text = "z=f(r(u),θ(v))"
        Me.rdbdv2.UseVisualStyleBackColor = True
        '
        'rdbdl
        '
        Me.rdbdl.AutoSize = True
        Me.rdbdl.Location = New System.Drawing.Point(13, 39)
        Me.rdbdl.Name = "rdbdl"
        Me.rdbdl.Size = New System.Drawing.Size(77, 16)
        Me.rdbdl.TabIndex = 71
        Me.rdbdl.Text = "曲線の長さ"
        Me.rdbdl.UseVisualStyleBackColor = True
        '
        'rdbds
        '
        Me.rdbds.AutoSize = True
        Me.rdbds.Checked = True
        Me.rdbds.Location = New System.Drawing.Point(13, 19)
        Me.rdbds.Name = "rdbds"
        Me.rdbds.Size = New System.Drawing.Size(102, 16)
        Me.rdbds.TabIndex = 67
        Me.rdbds.TabStop = True
        Me.rdbds.Text = "原点を結ぶ面積"
        Me.rdbds.UseVisualStyleBackColor = True
        '
        'lblFunc2
        '
        Me.lblFunc2.AutoSize = True
        Me.lblFunc2.Location = New System.Drawing.Point(23, 65)
        Me.lblFunc2.Name = "lblFunc2"
        Me.lblFunc2.Size = New System.Drawing.Size(21, 12)
        Me.lblFunc2.TabIndex = 99
        Me.lblFunc2.Text = "y ="
        '
        'lblFunc1
        '
        Me.lblFunc1.AutoSize = True
        Me.lblFunc1.Location = New System.Drawing.Point(23, 49)
        Me.lblFunc1.Name = "lblFunc1"
        Me.lblFunc1.Size = New System.Drawing.Size(21, 12)
        Me.lblFunc1.TabIndex = 98
        Me.lblFunc1.Text = "x ="
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(61, 204)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(49, 23)
        Me.cmdClear.TabIndex = 96
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(92, 237)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(66, 12)
        Me.lblResult.TabIndex = 95
        Me.lblResult.Text = "積分結果"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(144, 203)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(75, 23)
        Me.cmdGraph.TabIndex = 93
        Me.cmdGraph.Text = "グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(225, 203)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(75, 23)
        Me.cmdCalc.TabIndex = 92
        Me.cmdCalc.Text = "積分値"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(164, 234)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(136, 19)
        Me.txtValue.TabIndex = 91
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(157, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 88
        Me.Label6.Text = "上限"
        '
        'txtDiv1
        '
        Me.txtDiv1.Location = New System.Drawing.Point(261, 140)
        Me.txtDiv1.Name = "txtDiv1"
        Me.txtDiv1.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv1.TabIndex = 86
        Me.txtDiv1.Text = "5000"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(259, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 85
        Me.Label5.Text = "分割数"
        '
        'txtMax1
        '
        Me.txtMax1.Location = New System.Drawing.Point(159, 140)
        Me.txtMax1.Name = "txtMax1"
        Me.txtMax1.Size = New System.Drawing.Size(90, 19)
        Me.txtMax1.TabIndex = 84
        '
        'txtMin1
        '
        Me.txtMin1.Location = New System.Drawing.Point(60, 140)
        Me.txtMin1.Name = "txtMin1"
        Me.txtMin1.Size = New System.Drawing.Size(90, 19)
        Me.txtMin1.TabIndex = 83
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(58, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "下限"
        '
        'lblRange1
        '
        Me.lblRange1.AutoSize = True
        Me.lblRange1.Location = New System.Drawing.Point(27, 143)
        Me.lblRange1.Name = "lblRange1"
        Me.lblRange1.Size = New System.Drawing.Size(11, 12)
        Me.lblRange1.TabIndex = 81
        Me.lblRange1.Text = "u"
        '
        'txtIntegrand
        '
        Me.txtIntegrand.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtIntegrand.Location = New System.Drawing.Point(60, 46)
        Me.txtIntegrand.Multiline = True
        Me.txtIntegrand.Name = "txtIntegrand"
        Me.txtIntegrand.Size = New System.Drawing.Size(240, 46)
        Me.txtIntegrand.TabIndex = 80
        Me.txtIntegrand.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 16)
        Me.Label1.TabIndex = 79
        Me.Label1.Text = "2次元パラメータ表示積分"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(59, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 12)
        Me.Label2.TabIndex = 107
        Me.Label2.Text = "パラメータ名は u を使って下さい。"
        '
        'txtDiv2
        '
        Me.txtDiv2.Location = New System.Drawing.Point(261, 165)
        Me.txtDiv2.Name = "txtDiv2"
        Me.txtDiv2.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv2.TabIndex = 111
        Me.txtDiv2.Text = "200"
        '
        'txtMax2
        '
        Me.txtMax2.Location = New System.Drawing.Point(159, 165)
        Me.txtMax2.Name = "txtMax2"
        Me.txtMax2.Size = New System.Drawing.Size(90, 19)
        Me.txtMax2.TabIndex = 110
        '
        'txtMin2
        '
        Me.txtMin2.Location = New System.Drawing.Point(60, 165)
        Me.txtMin2.Name = "txtMin2"
        Me.txtMin2.Size = New System.Drawing.Size(90, 19)
        Me.txtMin2.TabIndex = 109
        '
        'lblRange2
        '
        Me.lblRange2.AutoSize = True
        Me.lblRange2.Location = New System.Drawing.Point(27, 168)
        Me.lblRange2.Name = "lblRange2"
        Me.lblRange2.Size = New System.Drawing.Size(11, 12)
        Me.lblRange2.TabIndex = 108
        Me.lblRange2.Text = "v"
        '
        'frmIntegralR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 273)
        Me.Controls.Add(Me.txtDiv2)
        Me.Controls.Add(Me.txtMax2)
        Me.Controls.Add(Me.txtMin2)
        Me.Controls.Add(Me.lblRange2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblFunc2)
        Me.Controls.Add(Me.lblFunc1)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtDiv1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMax1)
        Me.Controls.Add(Me.txtMin1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblRange1)
        Me.Controls.Add(Me.txtIntegrand)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmIntegralR"
        Me.Text = "定積分"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbCoord2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCoord1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbdl As System.Windows.Forms.RadioButton
    Friend WithEvents rdbds As System.Windows.Forms.RadioButton
    Friend WithEvents lblFunc2 As System.Windows.Forms.Label
    Friend WithEvents lblFunc1 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDiv1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMax1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMin1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblRange1 As System.Windows.Forms.Label
    Friend WithEvents txtIntegrand As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDiv2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMax2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMin2 As System.Windows.Forms.TextBox
    Friend WithEvents lblRange2 As System.Windows.Forms.Label
    Friend WithEvents rdbdv2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rdbCoord3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbdxr As System.Windows.Forms.RadioButton
End Class
