<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegral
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
        Me.txtIntegrand = New System.Windows.Forms.TextBox()
        Me.lblRange1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMin1 = New System.Windows.Forms.TextBox()
        Me.txtMax1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.txtMax2 = New System.Windows.Forms.TextBox()
        Me.txtMin2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblRange2 = New System.Windows.Forms.Label()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.cmdCalc = New System.Windows.Forms.Button()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.rdbds = New System.Windows.Forms.RadioButton()
        Me.rdbdl = New System.Windows.Forms.RadioButton()
        Me.rdbdxr = New System.Windows.Forms.RadioButton()
        Me.lblFunc1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbdv3 = New System.Windows.Forms.RadioButton()
        Me.rdbdv = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdbFunc3 = New System.Windows.Forms.RadioButton()
        Me.rdbFunc2 = New System.Windows.Forms.RadioButton()
        Me.rdbFunc1 = New System.Windows.Forms.RadioButton()
        Me.txtMax3 = New System.Windows.Forms.TextBox()
        Me.txtMin3 = New System.Windows.Forms.TextBox()
        Me.lblRange3 = New System.Windows.Forms.Label()
        Me.chkFrac = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.txtCutOff = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblExp = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdbDiv1 = New System.Windows.Forms.RadioButton()
        Me.rdbDiv2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "直交座標での積分 "
        '
        'txtIntegrand
        '
        Me.txtIntegrand.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtIntegrand.Location = New System.Drawing.Point(46, 57)
        Me.txtIntegrand.Name = "txtIntegrand"
        Me.txtIntegrand.Size = New System.Drawing.Size(240, 22)
        Me.txtIntegrand.TabIndex = 1
        Me.txtIntegrand.Text = "sin(x)"
        Me.txtIntegrand.WordWrap = False
        '
        'lblRange1
        '
        Me.lblRange1.AutoSize = True
        Me.lblRange1.Location = New System.Drawing.Point(25, 119)
        Me.lblRange1.Name = "lblRange1"
        Me.lblRange1.Size = New System.Drawing.Size(11, 12)
        Me.lblRange1.TabIndex = 3
        Me.lblRange1.Text = "x"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(44, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "下限"
        '
        'txtMin1
        '
        Me.txtMin1.Location = New System.Drawing.Point(46, 116)
        Me.txtMin1.Name = "txtMin1"
        Me.txtMin1.Size = New System.Drawing.Size(86, 19)
        Me.txtMin1.TabIndex = 5
        Me.txtMin1.Text = "0"
        '
        'txtMax1
        '
        Me.txtMax1.Location = New System.Drawing.Point(147, 116)
        Me.txtMax1.Name = "txtMax1"
        Me.txtMax1.Size = New System.Drawing.Size(86, 19)
        Me.txtMax1.TabIndex = 6
        Me.txtMax1.Text = "pi"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(166, 259)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "分割数"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(213, 256)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(62, 19)
        Me.txtDiv.TabIndex = 8
        Me.txtDiv.Text = "10"
        '
        'txtMax2
        '
        Me.txtMax2.Location = New System.Drawing.Point(147, 139)
        Me.txtMax2.Name = "txtMax2"
        Me.txtMax2.Size = New System.Drawing.Size(86, 19)
        Me.txtMax2.TabIndex = 12
        Me.txtMax2.Text = "pi"
        '
        'txtMin2
        '
        Me.txtMin2.Location = New System.Drawing.Point(46, 139)
        Me.txtMin2.Name = "txtMin2"
        Me.txtMin2.Size = New System.Drawing.Size(86, 19)
        Me.txtMin2.TabIndex = 11
        Me.txtMin2.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(143, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "上限"
        '
        'lblRange2
        '
        Me.lblRange2.AutoSize = True
        Me.lblRange2.Location = New System.Drawing.Point(25, 142)
        Me.lblRange2.Name = "lblRange2"
        Me.lblRange2.Size = New System.Drawing.Size(11, 12)
        Me.lblRange2.TabIndex = 9
        Me.lblRange2.Text = "y"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(147, 287)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(139, 19)
        Me.txtValue.TabIndex = 15
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(204, 196)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(82, 23)
        Me.cmdCalc.TabIndex = 16
        Me.cmdCalc.Text = "積分値"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(116, 196)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(82, 23)
        Me.cmdGraph.TabIndex = 17
        Me.cmdGraph.Text = "グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(46, 196)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(49, 23)
        Me.cmdClear.TabIndex = 62
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'rdbds
        '
        Me.rdbds.AutoSize = True
        Me.rdbds.Checked = True
        Me.rdbds.Location = New System.Drawing.Point(13, 20)
        Me.rdbds.Name = "rdbds"
        Me.rdbds.Size = New System.Drawing.Size(47, 16)
        Me.rdbds.TabIndex = 66
        Me.rdbds.TabStop = True
        Me.rdbds.Text = "面積"
        Me.rdbds.UseVisualStyleBackColor = True
        '
        'rdbdl
        '
        Me.rdbdl.AutoSize = True
        Me.rdbdl.Location = New System.Drawing.Point(13, 59)
        Me.rdbdl.Name = "rdbdl"
        Me.rdbdl.Size = New System.Drawing.Size(77, 16)
        Me.rdbdl.TabIndex = 67
        Me.rdbdl.Text = "曲線の長さ"
        Me.rdbdl.UseVisualStyleBackColor = True
        '
        'rdbdxr
        '
        Me.rdbdxr.AutoSize = True
        Me.rdbdxr.Location = New System.Drawing.Point(13, 79)
        Me.rdbdxr.Name = "rdbdxr"
        Me.rdbdxr.Size = New System.Drawing.Size(101, 16)
        Me.rdbdxr.TabIndex = 68
        Me.rdbdxr.Text = "x軸回転体体積"
        Me.rdbdxr.UseVisualStyleBackColor = True
        '
        'lblFunc1
        '
        Me.lblFunc1.AutoSize = True
        Me.lblFunc1.Location = New System.Drawing.Point(17, 60)
        Me.lblFunc1.Name = "lblFunc1"
        Me.lblFunc1.Size = New System.Drawing.Size(21, 12)
        Me.lblFunc1.TabIndex = 70
        Me.lblFunc1.Text = "y ="
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbdv3)
        Me.GroupBox1.Controls.Add(Me.rdbdv)
        Me.GroupBox1.Controls.Add(Me.rdbds)
        Me.GroupBox1.Controls.Add(Me.rdbdl)
        Me.GroupBox1.Controls.Add(Me.rdbdxr)
        Me.GroupBox1.Location = New System.Drawing.Point(302, 107)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 122)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "積分方法"
        '
        'rdbdv3
        '
        Me.rdbdv3.AutoSize = True
        Me.rdbdv3.Location = New System.Drawing.Point(13, 100)
        Me.rdbdv3.Name = "rdbdv3"
        Me.rdbdv3.Size = New System.Drawing.Size(77, 16)
        Me.rdbdv3.TabIndex = 72
        Me.rdbdv3.Text = "3変数関数"
        Me.rdbdv3.UseVisualStyleBackColor = True
        '
        'rdbdv
        '
        Me.rdbdv.AutoSize = True
        Me.rdbdv.Location = New System.Drawing.Point(13, 39)
        Me.rdbdv.Name = "rdbdv"
        Me.rdbdv.Size = New System.Drawing.Size(47, 16)
        Me.rdbdv.TabIndex = 69
        Me.rdbdv.Text = "体積"
        Me.rdbdv.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbFunc3)
        Me.GroupBox2.Controls.Add(Me.rdbFunc2)
        Me.GroupBox2.Controls.Add(Me.rdbFunc1)
        Me.GroupBox2.Location = New System.Drawing.Point(302, 21)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(125, 80)
        Me.GroupBox2.TabIndex = 73
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "積分関数"
        '
        'rdbFunc3
        '
        Me.rdbFunc3.AutoSize = True
        Me.rdbFunc3.Location = New System.Drawing.Point(13, 57)
        Me.rdbFunc3.Name = "rdbFunc3"
        Me.rdbFunc3.Size = New System.Drawing.Size(56, 16)
        Me.rdbFunc3.TabIndex = 2
        Me.rdbFunc3.Text = "f(x,y,z)"
        Me.rdbFunc3.UseVisualStyleBackColor = True
        '
        'rdbFunc2
        '
        Me.rdbFunc2.AutoSize = True
        Me.rdbFunc2.Location = New System.Drawing.Point(13, 37)
        Me.rdbFunc2.Name = "rdbFunc2"
        Me.rdbFunc2.Size = New System.Drawing.Size(60, 16)
        Me.rdbFunc2.TabIndex = 1
        Me.rdbFunc2.Text = "z=f(x,y)"
        Me.rdbFunc2.UseVisualStyleBackColor = True
        '
        'rdbFunc1
        '
        Me.rdbFunc1.AutoSize = True
        Me.rdbFunc1.Checked = True
        Me.rdbFunc1.Location = New System.Drawing.Point(13, 18)
        Me.rdbFunc1.Name = "rdbFunc1"
        Me.rdbFunc1.Size = New System.Drawing.Size(53, 16)
        Me.rdbFunc1.TabIndex = 0
        Me.rdbFunc1.TabStop = True
        Me.rdbFunc1.Text = "y=f(x)"
        Me.rdbFunc1.UseVisualStyleBackColor = True
        '
        'txtMax3
        '
        Me.txtMax3.Location = New System.Drawing.Point(147, 162)
        Me.txtMax3.Name = "txtMax3"
        Me.txtMax3.Size = New System.Drawing.Size(86, 19)
        Me.txtMax3.TabIndex = 77
        Me.txtMax3.Text = "pi"
        '
        'txtMin3
        '
        Me.txtMin3.Location = New System.Drawing.Point(46, 162)
        Me.txtMin3.Name = "txtMin3"
        Me.txtMin3.Size = New System.Drawing.Size(86, 19)
        Me.txtMin3.TabIndex = 76
        Me.txtMin3.Text = "0"
        '
        'lblRange3
        '
        Me.lblRange3.AutoSize = True
        Me.lblRange3.Location = New System.Drawing.Point(25, 165)
        Me.lblRange3.Name = "lblRange3"
        Me.lblRange3.Size = New System.Drawing.Size(10, 12)
        Me.lblRange3.TabIndex = 75
        Me.lblRange3.Text = "z"
        '
        'chkFrac
        '
        Me.chkFrac.AutoSize = True
        Me.chkFrac.Location = New System.Drawing.Point(27, 289)
        Me.chkFrac.Name = "chkFrac"
        Me.chkFrac.Size = New System.Drawing.Size(48, 16)
        Me.chkFrac.TabIndex = 81
        Me.chkFrac.Text = "分数"
        Me.chkFrac.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 259)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 82
        Me.Label3.Text = "収束誤差"
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(87, 256)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(69, 19)
        Me.txtError.TabIndex = 83
        Me.txtError.Text = "0.001"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(85, 290)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(53, 12)
        Me.lblResult.TabIndex = 85
        Me.lblResult.Text = "積分結果"
        '
        'txtCutOff
        '
        Me.txtCutOff.Location = New System.Drawing.Point(354, 256)
        Me.txtCutOff.Name = "txtCutOff"
        Me.txtCutOff.Size = New System.Drawing.Size(69, 19)
        Me.txtCutOff.TabIndex = 87
        Me.txtCutOff.Text = "自動設定"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(295, 259)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 86
        Me.Label7.Text = "打切誤差"
        '
        'lblExp
        '
        Me.lblExp.AutoSize = True
        Me.lblExp.Location = New System.Drawing.Point(300, 290)
        Me.lblExp.Name = "lblExp"
        Me.lblExp.Size = New System.Drawing.Size(29, 12)
        Me.lblExp.TabIndex = 88
        Me.lblExp.Text = "説明"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(99, 318)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(263, 12)
        Me.Label2.TabIndex = 89
        Me.Label2.Text = "注）積分関数が f(x,y,z) の場合領域は定数のみです。"
        '
        'rdbDiv1
        '
        Me.rdbDiv1.AutoSize = True
        Me.rdbDiv1.Checked = True
        Me.rdbDiv1.Location = New System.Drawing.Point(109, 228)
        Me.rdbDiv1.Name = "rdbDiv1"
        Me.rdbDiv1.Size = New System.Drawing.Size(89, 16)
        Me.rdbDiv1.TabIndex = 139
        Me.rdbDiv1.TabStop = True
        Me.rdbDiv1.Text = "収束誤差から"
        Me.rdbDiv1.UseVisualStyleBackColor = True
        '
        'rdbDiv2
        '
        Me.rdbDiv2.AutoSize = True
        Me.rdbDiv2.Location = New System.Drawing.Point(208, 228)
        Me.rdbDiv2.Name = "rdbDiv2"
        Me.rdbDiv2.Size = New System.Drawing.Size(77, 16)
        Me.rdbDiv2.TabIndex = 140
        Me.rdbDiv2.Text = "分割数から"
        Me.rdbDiv2.UseVisualStyleBackColor = True
        '
        'frmIntegral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 350)
        Me.Controls.Add(Me.rdbDiv2)
        Me.Controls.Add(Me.rdbDiv1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblExp)
        Me.Controls.Add(Me.txtCutOff)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkFrac)
        Me.Controls.Add(Me.txtMax3)
        Me.Controls.Add(Me.txtMin3)
        Me.Controls.Add(Me.lblRange3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblFunc1)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.txtMax2)
        Me.Controls.Add(Me.txtMin2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblRange2)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMax1)
        Me.Controls.Add(Me.txtMin1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblRange1)
        Me.Controls.Add(Me.txtIntegrand)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmIntegral"
        Me.Text = "定積分"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtIntegrand As System.Windows.Forms.TextBox
    Friend WithEvents lblRange1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMin1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMax1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents txtMax2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMin2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRange2 As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents rdbds As System.Windows.Forms.RadioButton
    Friend WithEvents rdbdl As System.Windows.Forms.RadioButton
    Friend WithEvents rdbdxr As System.Windows.Forms.RadioButton
    Friend WithEvents lblFunc1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbFunc3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFunc2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFunc1 As System.Windows.Forms.RadioButton
    Friend WithEvents txtMax3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMin3 As System.Windows.Forms.TextBox
    Friend WithEvents lblRange3 As System.Windows.Forms.Label
    Friend WithEvents rdbdv3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbdv As System.Windows.Forms.RadioButton
    Friend WithEvents chkFrac As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents txtCutOff As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblExp As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdbDiv1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDiv2 As System.Windows.Forms.RadioButton
End Class
