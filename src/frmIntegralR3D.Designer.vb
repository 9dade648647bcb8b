<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegralR3D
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
        Me.txtDiv3 = New System.Windows.Forms.TextBox()
        Me.txtMax3 = New System.Windows.Forms.TextBox()
        Me.txtMin3 = New System.Windows.Forms.TextBox()
        Me.lblRange3 = New System.Windows.Forms.Label()
        Me.lblFunc3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.rdbCoord5 = New System.Windows.Forms.RadioButton()
        Me.rdbCoord4 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rdbCoord2 = New System.Windows.Forms.RadioButton()
        Me.rdbCoord3 = New System.Windows.Forms.RadioButton()
        Me.rdbCoord1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbdv = New System.Windows.Forms.RadioButton()
        Me.rdbdv3 = New System.Windows.Forms.RadioButton()
        Me.rdbdl = New System.Windows.Forms.RadioButton()
        Me.rdbds = New System.Windows.Forms.RadioButton()
        Me.lblFunc2 = New System.Windows.Forms.Label()
        Me.lblFunc1 = New System.Windows.Forms.Label()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.txtDiv2 = New System.Windows.Forms.TextBox()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.cmdCalc = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.txtMax2 = New System.Windows.Forms.TextBox()
        Me.txtMin2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblRange2 = New System.Windows.Forms.Label()
        Me.txtDiv1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMax1 = New System.Windows.Forms.TextBox()
        Me.txtMin1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblRange1 = New System.Windows.Forms.Label()
        Me.txtIntegrand = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdClearfun = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDiv3
        '
        Me.txtDiv3.Location = New System.Drawing.Point(256, 204)
        Me.txtDiv3.Name = "txtDiv3"
        Me.txtDiv3.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv3.TabIndex = 134
        Me.txtDiv3.Text = "100"
        '
        'txtMax3
        '
        Me.txtMax3.Location = New System.Drawing.Point(154, 204)
        Me.txtMax3.Name = "txtMax3"
        Me.txtMax3.Size = New System.Drawing.Size(90, 19)
        Me.txtMax3.TabIndex = 133
        '
        'txtMin3
        '
        Me.txtMin3.Location = New System.Drawing.Point(55, 204)
        Me.txtMin3.Name = "txtMin3"
        Me.txtMin3.Size = New System.Drawing.Size(90, 19)
        Me.txtMin3.TabIndex = 132
        '
        'lblRange3
        '
        Me.lblRange3.AutoSize = True
        Me.lblRange3.Location = New System.Drawing.Point(27, 207)
        Me.lblRange3.Name = "lblRange3"
        Me.lblRange3.Size = New System.Drawing.Size(9, 12)
        Me.lblRange3.TabIndex = 131
        Me.lblRange3.Text = " "
        '
        'lblFunc3
        '
        Me.lblFunc3.AutoSize = True
        Me.lblFunc3.Location = New System.Drawing.Point(18, 83)
        Me.lblFunc3.Name = "lblFunc3"
        Me.lblFunc3.Size = New System.Drawing.Size(20, 12)
        Me.lblFunc3.TabIndex = 130
        Me.lblFunc3.Text = "z ="
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.rdbCoord5)
        Me.GroupBox2.Controls.Add(Me.rdbCoord4)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.rdbCoord2)
        Me.GroupBox2.Controls.Add(Me.rdbCoord3)
        Me.GroupBox2.Controls.Add(Me.rdbCoord1)
        Me.GroupBox2.Location = New System.Drawing.Point(316, 24)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(187, 186)
        Me.GroupBox2.TabIndex = 129
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "座標系"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(29, 167)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 12)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "r=u, θ=v, Φ=w"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(29, 133)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 12)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "r=u, θ=v, z=w"
        '
        'rdbCoord5
        '
        Me.rdbCoord5.AutoSize = True
        Me.rdbCoord5.Location = New System.Drawing.Point(13, 149)
        Me.rdbCoord5.Name = "rdbCoord5"
        Me.rdbCoord5.Size = New System.Drawing.Size(101, 16)
        Me.rdbCoord5.TabIndex = 8
        Me.rdbCoord5.Text = "極座標（3変数）"
        Me.rdbCoord5.UseVisualStyleBackColor = True
        '
        'rdbCoord4
        '
        Me.rdbCoord4.AutoSize = True
        Me.rdbCoord4.Location = New System.Drawing.Point(13, 116)
        Me.rdbCoord4.Name = "rdbCoord4"
        Me.rdbCoord4.Size = New System.Drawing.Size(113, 16)
        Me.rdbCoord4.TabIndex = 7
        Me.rdbCoord4.Text = "円柱座標（3変数）"
        Me.rdbCoord4.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(29, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(145, 12)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "r=f(u,v), θ=g(u,v), Φ=h(u,v)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "r=f(u,v), θ=g(u,v), z=h(u,v)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "x=f(u,v), y=g(u,v), z=h(u,v)"
        '
        'rdbCoord2
        '
        Me.rdbCoord2.AutoSize = True
        Me.rdbCoord2.Location = New System.Drawing.Point(13, 50)
        Me.rdbCoord2.Name = "rdbCoord2"
        Me.rdbCoord2.Size = New System.Drawing.Size(113, 16)
        Me.rdbCoord2.TabIndex = 3
        Me.rdbCoord2.Text = "円柱座標（2変数）"
        Me.rdbCoord2.UseVisualStyleBackColor = True
        '
        'rdbCoord3
        '
        Me.rdbCoord3.AutoSize = True
        Me.rdbCoord3.Location = New System.Drawing.Point(13, 82)
        Me.rdbCoord3.Name = "rdbCoord3"
        Me.rdbCoord3.Size = New System.Drawing.Size(101, 16)
        Me.rdbCoord3.TabIndex = 2
        Me.rdbCoord3.Text = "極座標（2変数）"
        Me.rdbCoord3.UseVisualStyleBackColor = True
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
        Me.GroupBox1.Controls.Add(Me.rdbdv)
        Me.GroupBox1.Controls.Add(Me.rdbdv3)
        Me.GroupBox1.Controls.Add(Me.rdbdl)
        Me.GroupBox1.Controls.Add(Me.rdbds)
        Me.GroupBox1.Location = New System.Drawing.Point(316, 220)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(187, 100)
        Me.GroupBox1.TabIndex = 128
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "積分方法"
        '
        'rdbdv
        '
        Me.rdbdv.AutoSize = True
        Me.rdbdv.Checked = True
        Me.rdbdv.Location = New System.Drawing.Point(13, 18)
        Me.rdbdv.Name = "rdbdv"
        Me.rdbdv.Size = New System.Drawing.Size(102, 16)
        Me.rdbdv.TabIndex = 71
        Me.rdbdv.TabStop = True
        Me.rdbdv.Text = "原点を結ぶ体積"
        Me.rdbdv.UseVisualStyleBackColor = True
        '
        'rdbdv3
        '
        Me.rdbdv3.AutoSize = True
        Me.rdbdv3.Location = New System.Drawing.Point(13, 77)
        Me.rdbdv3.Name = "rdbdv3"
        Me.rdbdv3.Size = New System.Drawing.Size(117, 16)
        Me.rdbdv3.TabIndex = 70
        Me.rdbdv3.Text = "3変数関数 f(u,v,w)"
        Me.rdbdv3.UseVisualStyleBackColor = True
        '
        'rdbdl
        '
        Me.rdbdl.AutoSize = True
        Me.rdbdl.Location = New System.Drawing.Point(13, 57)
        Me.rdbdl.Name = "rdbdl"
        Me.rdbdl.Size = New System.Drawing.Size(120, 16)
        Me.rdbdl.TabIndex = 66
        Me.rdbdl.Text = "曲線の長さ（u のみ）"
        Me.rdbdl.UseVisualStyleBackColor = True
        '
        'rdbds
        '
        Me.rdbds.AutoSize = True
        Me.rdbds.Location = New System.Drawing.Point(13, 37)
        Me.rdbds.Name = "rdbds"
        Me.rdbds.Size = New System.Drawing.Size(47, 16)
        Me.rdbds.TabIndex = 67
        Me.rdbds.Text = "面積"
        Me.rdbds.UseVisualStyleBackColor = True
        '
        'lblFunc2
        '
        Me.lblFunc2.AutoSize = True
        Me.lblFunc2.Location = New System.Drawing.Point(18, 68)
        Me.lblFunc2.Name = "lblFunc2"
        Me.lblFunc2.Size = New System.Drawing.Size(21, 12)
        Me.lblFunc2.TabIndex = 127
        Me.lblFunc2.Text = "y ="
        '
        'lblFunc1
        '
        Me.lblFunc1.AutoSize = True
        Me.lblFunc1.Location = New System.Drawing.Point(18, 52)
        Me.lblFunc1.Name = "lblFunc1"
        Me.lblFunc1.Size = New System.Drawing.Size(21, 12)
        Me.lblFunc1.TabIndex = 126
        Me.lblFunc1.Text = "x ="
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(55, 238)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(49, 23)
        Me.cmdClear.TabIndex = 124
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(75, 274)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(70, 12)
        Me.lblResult.TabIndex = 123
        Me.lblResult.Text = "積分結果"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDiv2
        '
        Me.txtDiv2.Location = New System.Drawing.Point(256, 181)
        Me.txtDiv2.Name = "txtDiv2"
        Me.txtDiv2.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv2.TabIndex = 122
        Me.txtDiv2.Text = "200"
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(135, 238)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(75, 23)
        Me.cmdGraph.TabIndex = 121
        Me.cmdGraph.Text = "グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(220, 238)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(75, 23)
        Me.cmdCalc.TabIndex = 120
        Me.cmdCalc.Text = "積分値"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(154, 271)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(141, 19)
        Me.txtValue.TabIndex = 119
        '
        'txtMax2
        '
        Me.txtMax2.Location = New System.Drawing.Point(154, 181)
        Me.txtMax2.Name = "txtMax2"
        Me.txtMax2.Size = New System.Drawing.Size(90, 19)
        Me.txtMax2.TabIndex = 118
        '
        'txtMin2
        '
        Me.txtMin2.Location = New System.Drawing.Point(55, 181)
        Me.txtMin2.Name = "txtMin2"
        Me.txtMin2.Size = New System.Drawing.Size(90, 19)
        Me.txtMin2.TabIndex = 117
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(152, 141)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 116
        Me.Label6.Text = "上限"
        '
        'lblRange2
        '
        Me.lblRange2.AutoSize = True
        Me.lblRange2.Location = New System.Drawing.Point(27, 184)
        Me.lblRange2.Name = "lblRange2"
        Me.lblRange2.Size = New System.Drawing.Size(11, 12)
        Me.lblRange2.TabIndex = 115
        Me.lblRange2.Text = "v"
        '
        'txtDiv1
        '
        Me.txtDiv1.Location = New System.Drawing.Point(256, 158)
        Me.txtDiv1.Name = "txtDiv1"
        Me.txtDiv1.Size = New System.Drawing.Size(39, 19)
        Me.txtDiv1.TabIndex = 114
        Me.txtDiv1.Text = "200"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(254, 141)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 113
        Me.Label5.Text = "分割数"
        '
        'txtMax1
        '
        Me.txtMax1.Location = New System.Drawing.Point(154, 158)
        Me.txtMax1.Name = "txtMax1"
        Me.txtMax1.Size = New System.Drawing.Size(90, 19)
        Me.txtMax1.TabIndex = 112
        '
        'txtMin1
        '
        Me.txtMin1.Location = New System.Drawing.Point(55, 158)
        Me.txtMin1.Name = "txtMin1"
        Me.txtMin1.Size = New System.Drawing.Size(90, 19)
        Me.txtMin1.TabIndex = 111
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(53, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 110
        Me.Label4.Text = "下限"
        '
        'lblRange1
        '
        Me.lblRange1.AutoSize = True
        Me.lblRange1.Location = New System.Drawing.Point(27, 161)
        Me.lblRange1.Name = "lblRange1"
        Me.lblRange1.Size = New System.Drawing.Size(11, 12)
        Me.lblRange1.TabIndex = 109
        Me.lblRange1.Text = "u"
        '
        'txtIntegrand
        '
        Me.txtIntegrand.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtIntegrand.Location = New System.Drawing.Point(55, 49)
        Me.txtIntegrand.Multiline = True
        Me.txtIntegrand.Name = "txtIntegrand"
        Me.txtIntegrand.Size = New System.Drawing.Size(240, 54)
        Me.txtIntegrand.TabIndex = 0
        Me.txtIntegrand.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 16)
        Me.Label1.TabIndex = 107
        Me.Label1.Text = "3次元パラメータ表示積分"
        '
        'cmdClearfun
        '
        Me.cmdClearfun.Location = New System.Drawing.Point(246, 108)
        Me.cmdClearfun.Name = "cmdClearfun"
        Me.cmdClearfun.Size = New System.Drawing.Size(49, 23)
        Me.cmdClearfun.TabIndex = 135
        Me.cmdClearfun.Text = "Clear"
        Me.cmdClearfun.UseVisualStyleBackColor = True
        '
        'frmIntegralR3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 331)
        Me.Controls.Add(Me.cmdClearfun)
        Me.Controls.Add(Me.txtDiv3)
        Me.Controls.Add(Me.txtMax3)
        Me.Controls.Add(Me.txtMin3)
        Me.Controls.Add(Me.lblRange3)
        Me.Controls.Add(Me.lblFunc3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblFunc2)
        Me.Controls.Add(Me.lblFunc1)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.txtDiv2)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.txtMax2)
        Me.Controls.Add(Me.txtMin2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblRange2)
        Me.Controls.Add(Me.txtDiv1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMax1)
        Me.Controls.Add(Me.txtMin1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblRange1)
        Me.Controls.Add(Me.txtIntegrand)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmIntegralR3D"
        Me.Text = "定積分"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDiv3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMax3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMin3 As System.Windows.Forms.TextBox
    Friend WithEvents lblRange3 As System.Windows.Forms.Label
    Friend WithEvents lblFunc3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbCoord3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCoord1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbdv As System.Windows.Forms.RadioButton
    Friend WithEvents rdbdv3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbdl As System.Windows.Forms.RadioButton
    Friend WithEvents rdbds As System.Windows.Forms.RadioButton
    Friend WithEvents lblFunc2 As System.Windows.Forms.Label
    Friend WithEvents lblFunc1 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents txtDiv2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents txtMax2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMin2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRange2 As System.Windows.Forms.Label
    Friend WithEvents txtDiv1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMax1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMin1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblRange1 As System.Windows.Forms.Label
    Friend WithEvents txtIntegrand As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbCoord2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCoord5 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCoord4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdClearfun As System.Windows.Forms.Button
End Class
