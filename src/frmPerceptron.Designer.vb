<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPerceptron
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdPerce = New System.Windows.Forms.Button()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLoop = New System.Windows.Forms.TextBox()
        Me.cmdScore = New System.Windows.Forms.Button()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdConverge = New System.Windows.Forms.Button()
        Me.chkRnd = New System.Windows.Forms.CheckBox()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdNewPredict = New System.Windows.Forms.Button()
        Me.cmdLogistic = New System.Windows.Forms.Button()
        Me.cmdDisc = New System.Windows.Forms.Button()
        Me.cmdAnim = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtInterval = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "パーセプトロン"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(147, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(69, 23)
        Me.cmdSet.TabIndex = 1
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdPerce
        '
        Me.cmdPerce.Location = New System.Drawing.Point(18, 98)
        Me.cmdPerce.Name = "cmdPerce"
        Me.cmdPerce.Size = New System.Drawing.Size(98, 23)
        Me.cmdPerce.TabIndex = 2
        Me.cmdPerce.Text = "パーセプトロン"
        Me.cmdPerce.UseVisualStyleBackColor = True
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(122, 125)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(97, 23)
        Me.cmdGraph.TabIndex = 3
        Me.cmdGraph.Text = "2次元散布図"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "最大ループ"
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(80, 47)
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(36, 19)
        Me.txtLoop.TabIndex = 7
        Me.txtLoop.Text = "30"
        '
        'cmdScore
        '
        Me.cmdScore.Location = New System.Drawing.Point(122, 98)
        Me.cmdScore.Name = "cmdScore"
        Me.cmdScore.Size = New System.Drawing.Size(97, 23)
        Me.cmdScore.TabIndex = 8
        Me.cmdScore.Text = "判別結果"
        Me.cmdScore.UseVisualStyleBackColor = True
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(153, 69)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 34
        Me.txtSeed.Text = "1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(117, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Seed"
        '
        'cmdConverge
        '
        Me.cmdConverge.Location = New System.Drawing.Point(19, 125)
        Me.cmdConverge.Name = "cmdConverge"
        Me.cmdConverge.Size = New System.Drawing.Size(97, 23)
        Me.cmdConverge.TabIndex = 36
        Me.cmdConverge.Text = "収束過程(bs)"
        Me.cmdConverge.UseVisualStyleBackColor = True
        '
        'chkRnd
        '
        Me.chkRnd.AutoSize = True
        Me.chkRnd.Checked = True
        Me.chkRnd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRnd.Location = New System.Drawing.Point(19, 72)
        Me.chkRnd.Name = "chkRnd"
        Me.chkRnd.Size = New System.Drawing.Size(96, 16)
        Me.chkRnd.TabIndex = 37
        Me.chkRnd.Text = "初期乱数処理"
        Me.chkRnd.UseVisualStyleBackColor = True
        '
        'txtFunc
        '
        Me.txtFunc.Location = New System.Drawing.Point(22, 199)
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFunc.Size = New System.Drawing.Size(194, 51)
        Me.txtFunc.TabIndex = 38
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 12)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "追加グラフ（2次元）"
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(39, 291)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 52
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdNewPredict
        '
        Me.cmdNewPredict.Location = New System.Drawing.Point(135, 287)
        Me.cmdNewPredict.Name = "cmdNewPredict"
        Me.cmdNewPredict.Size = New System.Drawing.Size(84, 23)
        Me.cmdNewPredict.TabIndex = 51
        Me.cmdNewPredict.Text = "新データ予測"
        Me.cmdNewPredict.UseVisualStyleBackColor = True
        '
        'cmdLogistic
        '
        Me.cmdLogistic.Location = New System.Drawing.Point(122, 152)
        Me.cmdLogistic.Name = "cmdLogistic"
        Me.cmdLogistic.Size = New System.Drawing.Size(97, 23)
        Me.cmdLogistic.TabIndex = 53
        Me.cmdLogistic.Text = "Logistic回帰へ"
        Me.cmdLogistic.UseVisualStyleBackColor = True
        '
        'cmdDisc
        '
        Me.cmdDisc.Location = New System.Drawing.Point(19, 152)
        Me.cmdDisc.Name = "cmdDisc"
        Me.cmdDisc.Size = New System.Drawing.Size(97, 23)
        Me.cmdDisc.TabIndex = 54
        Me.cmdDisc.Text = "判別分析へ"
        Me.cmdDisc.UseVisualStyleBackColor = True
        '
        'cmdAnim
        '
        Me.cmdAnim.Location = New System.Drawing.Point(114, 258)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.Size = New System.Drawing.Size(69, 23)
        Me.cmdAnim.TabIndex = 55
        Me.cmdAnim.Text = "2次元動画"
        Me.cmdAnim.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(91, 263)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 12)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "ms"
        '
        'txtInterval
        '
        Me.txtInterval.Location = New System.Drawing.Point(51, 260)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(38, 19)
        Me.txtInterval.TabIndex = 62
        Me.txtInterval.Text = "100"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 263)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "表示"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(182, 258)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(37, 23)
        Me.cmdStop.TabIndex = 60
        Me.cmdStop.Text = "停止"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'frmPerceptron
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(238, 323)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtInterval)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdAnim)
        Me.Controls.Add(Me.cmdDisc)
        Me.Controls.Add(Me.cmdLogistic)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdNewPredict)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.chkRnd)
        Me.Controls.Add(Me.cmdConverge)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmdScore)
        Me.Controls.Add(Me.txtLoop)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdPerce)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPerceptron"
        Me.Text = "データサイエンス"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdPerce As System.Windows.Forms.Button
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLoop As System.Windows.Forms.TextBox
    Friend WithEvents cmdScore As System.Windows.Forms.Button
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdConverge As System.Windows.Forms.Button
    Friend WithEvents chkRnd As System.Windows.Forms.CheckBox
    Friend WithEvents txtFunc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewPredict As System.Windows.Forms.Button
    Friend WithEvents cmdLogistic As System.Windows.Forms.Button
    Friend WithEvents cmdDisc As System.Windows.Forms.Button
    Friend WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
