<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalReg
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRPoint1 = New System.Windows.Forms.TextBox
        Me.txtRPoint2 = New System.Windows.Forms.TextBox
        Me.rdbReq2 = New System.Windows.Forms.RadioButton
        Me.rdbReq1 = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdLocalReg = New System.Windows.Forms.Button
        Me.txtBand = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdSet = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdWGraph = New System.Windows.Forms.Button
        Me.cmdRegGraph = New System.Windows.Forms.Button
        Me.cmdScat = New System.Windows.Forms.Button
        Me.cmdAddList = New System.Windows.Forms.Button
        Me.lstVar = New System.Windows.Forms.ListBox
        Me.cmdSetText = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdPredict = New System.Windows.Forms.Button
        Me.cmdRegGraph2 = New System.Windows.Forms.Button
        Me.txtDiv = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkDispWeight = New System.Windows.Forms.CheckBox
        Me.cmdLoocv = New System.Windows.Forms.Button
        Me.cmdPDepend = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtMaxp = New System.Windows.Forms.TextBox
        Me.cmdLPredict = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdLRegGraph = New System.Windows.Forms.Button
        Me.cmdLScat = New System.Windows.Forms.Button
        Me.rdbReq3 = New System.Windows.Forms.RadioButton
        Me.txtReqPage = New System.Windows.Forms.TextBox
        Me.cmdRemark1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "局所重回帰分析"
        '
        'txtRPoint1
        '
        Me.txtRPoint1.Location = New System.Drawing.Point(101, 68)
        Me.txtRPoint1.Name = "txtRPoint1"
        Me.txtRPoint1.Size = New System.Drawing.Size(54, 19)
        Me.txtRPoint1.TabIndex = 36
        Me.txtRPoint1.Text = "1"
        '
        'txtRPoint2
        '
        Me.txtRPoint2.Location = New System.Drawing.Point(41, 113)
        Me.txtRPoint2.Name = "txtRPoint2"
        Me.txtRPoint2.Size = New System.Drawing.Size(168, 19)
        Me.txtRPoint2.TabIndex = 35
        '
        'rdbReq2
        '
        Me.rdbReq2.AutoSize = True
        Me.rdbReq2.Location = New System.Drawing.Point(24, 91)
        Me.rdbReq2.Name = "rdbReq2"
        Me.rdbReq2.Size = New System.Drawing.Size(71, 16)
        Me.rdbReq2.TabIndex = 34
        Me.rdbReq2.Text = "数値指定"
        Me.rdbReq2.UseVisualStyleBackColor = True
        '
        'rdbReq1
        '
        Me.rdbReq1.AutoSize = True
        Me.rdbReq1.Checked = True
        Me.rdbReq1.Location = New System.Drawing.Point(24, 69)
        Me.rdbReq1.Name = "rdbReq1"
        Me.rdbReq1.Size = New System.Drawing.Size(71, 16)
        Me.rdbReq1.TabIndex = 33
        Me.rdbReq1.TabStop = True
        Me.rdbReq1.Text = "行名指定"
        Me.rdbReq1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "要求点"
        '
        'cmdLocalReg
        '
        Me.cmdLocalReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLocalReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLocalReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLocalReg.Location = New System.Drawing.Point(282, 122)
        Me.cmdLocalReg.Name = "cmdLocalReg"
        Me.cmdLocalReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLocalReg.Size = New System.Drawing.Size(115, 24)
        Me.cmdLocalReg.TabIndex = 31
        Me.cmdLocalReg.Text = "局所重回帰分析"
        Me.cmdLocalReg.UseVisualStyleBackColor = False
        '
        'txtBand
        '
        Me.txtBand.Location = New System.Drawing.Point(345, 67)
        Me.txtBand.Name = "txtBand"
        Me.txtBand.Size = New System.Drawing.Size(38, 19)
        Me.txtBand.TabIndex = 30
        Me.txtBand.Text = "1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(284, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 12)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "バンド幅 p"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(302, 32)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(81, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(39, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 12)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "x1,x2とカンマ区切りで入力します。"
        '
        'cmdWGraph
        '
        Me.cmdWGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWGraph.Location = New System.Drawing.Point(282, 92)
        Me.cmdWGraph.Name = "cmdWGraph"
        Me.cmdWGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWGraph.Size = New System.Drawing.Size(115, 24)
        Me.cmdWGraph.TabIndex = 40
        Me.cmdWGraph.Text = "重み関数"
        Me.cmdWGraph.UseVisualStyleBackColor = False
        '
        'cmdRegGraph
        '
        Me.cmdRegGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRegGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRegGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRegGraph.Location = New System.Drawing.Point(10, 17)
        Me.cmdRegGraph.Name = "cmdRegGraph"
        Me.cmdRegGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRegGraph.Size = New System.Drawing.Size(84, 24)
        Me.cmdRegGraph.TabIndex = 41
        Me.cmdRegGraph.Text = "１変量散布図"
        Me.cmdRegGraph.UseVisualStyleBackColor = False
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(282, 182)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(115, 24)
        Me.cmdScat.TabIndex = 42
        Me.cmdScat.Text = "実測/予測散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'cmdAddList
        '
        Me.cmdAddList.Location = New System.Drawing.Point(215, 136)
        Me.cmdAddList.Name = "cmdAddList"
        Me.cmdAddList.Size = New System.Drawing.Size(46, 23)
        Me.cmdAddList.TabIndex = 43
        Me.cmdAddList.Text = "追加"
        Me.cmdAddList.UseVisualStyleBackColor = True
        '
        'lstVar
        '
        Me.lstVar.BackColor = System.Drawing.SystemColors.Window
        Me.lstVar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstVar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstVar.ItemHeight = 12
        Me.lstVar.Location = New System.Drawing.Point(41, 154)
        Me.lstVar.Name = "lstVar"
        Me.lstVar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstVar.Size = New System.Drawing.Size(168, 52)
        Me.lstVar.TabIndex = 44
        '
        'cmdSetText
        '
        Me.cmdSetText.Location = New System.Drawing.Point(215, 111)
        Me.cmdSetText.Name = "cmdSetText"
        Me.cmdSetText.Size = New System.Drawing.Size(46, 23)
        Me.cmdSetText.TabIndex = 45
        Me.cmdSetText.Text = "設定"
        Me.cmdSetText.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(215, 184)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(46, 23)
        Me.cmdReset.TabIndex = 46
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(215, 160)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(46, 23)
        Me.cmdDelete.TabIndex = 47
        Me.cmdDelete.Text = "削除"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdPredict
        '
        Me.cmdPredict.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPredict.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPredict.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPredict.Location = New System.Drawing.Point(282, 152)
        Me.cmdPredict.Name = "cmdPredict"
        Me.cmdPredict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPredict.Size = New System.Drawing.Size(115, 24)
        Me.cmdPredict.TabIndex = 48
        Me.cmdPredict.Text = "予測値と残差"
        Me.cmdPredict.UseVisualStyleBackColor = False
        '
        'cmdRegGraph2
        '
        Me.cmdRegGraph2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRegGraph2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRegGraph2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRegGraph2.Location = New System.Drawing.Point(98, 17)
        Me.cmdRegGraph2.Name = "cmdRegGraph2"
        Me.cmdRegGraph2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRegGraph2.Size = New System.Drawing.Size(84, 24)
        Me.cmdRegGraph2.TabIndex = 49
        Me.cmdRegGraph2.Text = "２変量散布図"
        Me.cmdRegGraph2.UseVisualStyleBackColor = False
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(148, 46)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(36, 19)
        Me.txtDiv.TabIndex = 50
        Me.txtDiv.Text = "30"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(101, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "分割数"
        '
        'chkDispWeight
        '
        Me.chkDispWeight.AutoSize = True
        Me.chkDispWeight.Checked = True
        Me.chkDispWeight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDispWeight.Location = New System.Drawing.Point(13, 49)
        Me.chkDispWeight.Name = "chkDispWeight"
        Me.chkDispWeight.Size = New System.Drawing.Size(81, 16)
        Me.chkDispWeight.TabIndex = 52
        Me.chkDispWeight.Text = "ウェイト表示"
        Me.chkDispWeight.UseVisualStyleBackColor = True
        '
        'cmdLoocv
        '
        Me.cmdLoocv.Location = New System.Drawing.Point(6, 17)
        Me.cmdLoocv.Name = "cmdLoocv"
        Me.cmdLoocv.Size = New System.Drawing.Size(70, 23)
        Me.cmdLoocv.TabIndex = 54
        Me.cmdLoocv.Text = "LOOCV"
        Me.cmdLoocv.UseVisualStyleBackColor = True
        '
        'cmdPDepend
        '
        Me.cmdPDepend.Location = New System.Drawing.Point(82, 76)
        Me.cmdPDepend.Name = "cmdPDepend"
        Me.cmdPDepend.Size = New System.Drawing.Size(86, 23)
        Me.cmdPDepend.TabIndex = 55
        Me.cmdPDepend.Text = "p依存性"
        Me.cmdPDepend.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDiv)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmdRegGraph)
        Me.GroupBox1.Controls.Add(Me.cmdRegGraph2)
        Me.GroupBox1.Controls.Add(Me.chkDispWeight)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 252)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(193, 72)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "回帰散布図"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtMaxp)
        Me.GroupBox2.Controls.Add(Me.cmdLPredict)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmdLRegGraph)
        Me.GroupBox2.Controls.Add(Me.cmdLoocv)
        Me.GroupBox2.Controls.Add(Me.cmdLScat)
        Me.GroupBox2.Controls.Add(Me.cmdPDepend)
        Me.GroupBox2.Location = New System.Drawing.Point(223, 216)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(174, 108)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1個抜き交差検証（LOOCV）"
        '
        'txtMaxp
        '
        Me.txtMaxp.Location = New System.Drawing.Point(35, 78)
        Me.txtMaxp.Name = "txtMaxp"
        Me.txtMaxp.Size = New System.Drawing.Size(39, 19)
        Me.txtMaxp.TabIndex = 58
        Me.txtMaxp.Text = "2"
        '
        'cmdLPredict
        '
        Me.cmdLPredict.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLPredict.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLPredict.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLPredict.Location = New System.Drawing.Point(82, 18)
        Me.cmdLPredict.Name = "cmdLPredict"
        Me.cmdLPredict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLPredict.Size = New System.Drawing.Size(86, 24)
        Me.cmdLPredict.TabIndex = 59
        Me.cmdLPredict.Text = "予測値と残差"
        Me.cmdLPredict.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 12)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "p≦"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdLRegGraph
        '
        Me.cmdLRegGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLRegGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLRegGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLRegGraph.Location = New System.Drawing.Point(82, 46)
        Me.cmdLRegGraph.Name = "cmdLRegGraph"
        Me.cmdLRegGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLRegGraph.Size = New System.Drawing.Size(86, 24)
        Me.cmdLRegGraph.TabIndex = 58
        Me.cmdLRegGraph.Text = "１変量散布図"
        Me.cmdLRegGraph.UseVisualStyleBackColor = False
        '
        'cmdLScat
        '
        Me.cmdLScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLScat.Location = New System.Drawing.Point(6, 46)
        Me.cmdLScat.Name = "cmdLScat"
        Me.cmdLScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLScat.Size = New System.Drawing.Size(70, 24)
        Me.cmdLScat.TabIndex = 57
        Me.cmdLScat.Text = "散布図"
        Me.cmdLScat.UseVisualStyleBackColor = False
        '
        'rdbReq3
        '
        Me.rdbReq3.AutoSize = True
        Me.rdbReq3.Location = New System.Drawing.Point(24, 217)
        Me.rdbReq3.Name = "rdbReq3"
        Me.rdbReq3.Size = New System.Drawing.Size(109, 16)
        Me.rdbReq3.TabIndex = 57
        Me.rdbReq3.Text = "一括指定　ページ"
        Me.rdbReq3.UseVisualStyleBackColor = True
        '
        'txtReqPage
        '
        Me.txtReqPage.Location = New System.Drawing.Point(137, 216)
        Me.txtReqPage.Name = "txtReqPage"
        Me.txtReqPage.Size = New System.Drawing.Size(29, 19)
        Me.txtReqPage.TabIndex = 58
        Me.txtReqPage.Text = "2"
        '
        'cmdRemark1
        '
        Me.cmdRemark1.Location = New System.Drawing.Point(172, 214)
        Me.cmdRemark1.Name = "cmdRemark1"
        Me.cmdRemark1.Size = New System.Drawing.Size(37, 23)
        Me.cmdRemark1.TabIndex = 59
        Me.cmdRemark1.Text = "注"
        Me.cmdRemark1.UseVisualStyleBackColor = True
        '
        'frmLocalReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 337)
        Me.Controls.Add(Me.cmdRemark1)
        Me.Controls.Add(Me.txtReqPage)
        Me.Controls.Add(Me.rdbReq3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdPredict)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdSetText)
        Me.Controls.Add(Me.lstVar)
        Me.Controls.Add(Me.cmdAddList)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdWGraph)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.txtRPoint1)
        Me.Controls.Add(Me.txtRPoint2)
        Me.Controls.Add(Me.rdbReq2)
        Me.Controls.Add(Me.rdbReq1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdLocalReg)
        Me.Controls.Add(Me.txtBand)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmLocalReg"
        Me.Text = "重回帰分析"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRPoint1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRPoint2 As System.Windows.Forms.TextBox
    Friend WithEvents rdbReq2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbReq1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents cmdLocalReg As System.Windows.Forms.Button
    Friend WithEvents txtBand As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdWGraph As System.Windows.Forms.Button
    Public WithEvents cmdRegGraph As System.Windows.Forms.Button
    Public WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents cmdAddList As System.Windows.Forms.Button
    Public WithEvents lstVar As System.Windows.Forms.ListBox
    Friend WithEvents cmdSetText As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdPredict As System.Windows.Forms.Button
    Public WithEvents cmdRegGraph2 As System.Windows.Forms.Button
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkDispWeight As System.Windows.Forms.CheckBox
    Friend WithEvents cmdLoocv As System.Windows.Forms.Button
    Friend WithEvents cmdPDepend As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdLRegGraph As System.Windows.Forms.Button
    Public WithEvents cmdLScat As System.Windows.Forms.Button
    Public WithEvents cmdLPredict As System.Windows.Forms.Button
    Friend WithEvents txtMaxp As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdbReq3 As System.Windows.Forms.RadioButton
    Friend WithEvents txtReqPage As System.Windows.Forms.TextBox
    Friend WithEvents cmdRemark1 As System.Windows.Forms.Button
End Class
