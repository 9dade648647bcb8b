<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOEDesign
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.cmdAlloc = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdOAnova = New System.Windows.Forms.Button
        Me.cmdMake = New System.Windows.Forms.Button
        Me.cmbOTSample = New System.Windows.Forms.ComboBox
        Me.cmdOptLevel = New System.Windows.Forms.Button
        Me.rdbData = New System.Windows.Forms.RadioButton
        Me.rdbSample = New System.Windows.Forms.RadioButton
        Me.cmdLGraph = New System.Windows.Forms.Button
        Me.chkReSet = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.cmdTo01 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "直交表実験計画法"
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(208, 70)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(48, 23)
        Me.cmdExplain.TabIndex = 292
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdAlloc
        '
        Me.cmdAlloc.Location = New System.Drawing.Point(143, 110)
        Me.cmdAlloc.Name = "cmdAlloc"
        Me.cmdAlloc.Size = New System.Drawing.Size(113, 23)
        Me.cmdAlloc.TabIndex = 327
        Me.cmdAlloc.Text = "直交表割付"
        Me.cmdAlloc.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(186, 34)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(70, 23)
        Me.cmdSet.TabIndex = 328
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdOAnova
        '
        Me.cmdOAnova.Location = New System.Drawing.Point(20, 139)
        Me.cmdOAnova.Name = "cmdOAnova"
        Me.cmdOAnova.Size = New System.Drawing.Size(112, 23)
        Me.cmdOAnova.TabIndex = 329
        Me.cmdOAnova.Text = "直交表分散分析"
        Me.cmdOAnova.UseVisualStyleBackColor = True
        '
        'cmdMake
        '
        Me.cmdMake.Location = New System.Drawing.Point(19, 110)
        Me.cmdMake.Name = "cmdMake"
        Me.cmdMake.Size = New System.Drawing.Size(113, 23)
        Me.cmdMake.TabIndex = 330
        Me.cmdMake.Text = "直交表作成"
        Me.cmdMake.UseVisualStyleBackColor = True
        '
        'cmbOTSample
        '
        Me.cmbOTSample.FormattingEnabled = True
        Me.cmbOTSample.Location = New System.Drawing.Point(105, 72)
        Me.cmbOTSample.Name = "cmbOTSample"
        Me.cmbOTSample.Size = New System.Drawing.Size(89, 20)
        Me.cmbOTSample.TabIndex = 331
        '
        'cmdOptLevel
        '
        Me.cmdOptLevel.Location = New System.Drawing.Point(143, 139)
        Me.cmdOptLevel.Name = "cmdOptLevel"
        Me.cmdOptLevel.Size = New System.Drawing.Size(113, 23)
        Me.cmdOptLevel.TabIndex = 332
        Me.cmdOptLevel.Text = "最適水準"
        Me.cmdOptLevel.UseVisualStyleBackColor = True
        '
        'rdbData
        '
        Me.rdbData.AutoSize = True
        Me.rdbData.Checked = True
        Me.rdbData.Location = New System.Drawing.Point(20, 51)
        Me.rdbData.Name = "rdbData"
        Me.rdbData.Size = New System.Drawing.Size(105, 16)
        Me.rdbData.TabIndex = 333
        Me.rdbData.TabStop = True
        Me.rdbData.Text = "直交表データから"
        Me.rdbData.UseVisualStyleBackColor = True
        '
        'rdbSample
        '
        Me.rdbSample.AutoSize = True
        Me.rdbSample.Location = New System.Drawing.Point(20, 73)
        Me.rdbSample.Name = "rdbSample"
        Me.rdbSample.Size = New System.Drawing.Size(79, 16)
        Me.rdbSample.TabIndex = 334
        Me.rdbSample.TabStop = True
        Me.rdbSample.Text = "サンプルから"
        Me.rdbSample.UseVisualStyleBackColor = True
        '
        'cmdLGraph
        '
        Me.cmdLGraph.Location = New System.Drawing.Point(130, 80)
        Me.cmdLGraph.Name = "cmdLGraph"
        Me.cmdLGraph.Size = New System.Drawing.Size(113, 23)
        Me.cmdLGraph.TabIndex = 335
        Me.cmdLGraph.Text = "水準グラフ"
        Me.cmdLGraph.UseVisualStyleBackColor = True
        '
        'chkReSet
        '
        Me.chkReSet.AutoSize = True
        Me.chkReSet.Location = New System.Drawing.Point(18, 26)
        Me.chkReSet.Name = "chkReSet"
        Me.chkReSet.Size = New System.Drawing.Size(84, 16)
        Me.chkReSet.TabIndex = 336
        Me.chkReSet.Text = "再変数選択"
        Me.chkReSet.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 12)
        Me.Label2.TabIndex = 337
        Me.Label2.Text = "目的変数が先頭"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(130, 51)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(113, 23)
        Me.Button1.TabIndex = 338
        Me.Button1.Text = "コンジョイント分析"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cmdTo01
        '
        Me.cmdTo01.Location = New System.Drawing.Point(130, 22)
        Me.cmdTo01.Name = "cmdTo01"
        Me.cmdTo01.Size = New System.Drawing.Size(113, 23)
        Me.cmdTo01.TabIndex = 339
        Me.cmdTo01.Text = "0/1型への変換"
        Me.cmdTo01.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkReSet)
        Me.GroupBox1.Controls.Add(Me.cmdTo01)
        Me.GroupBox1.Controls.Add(Me.cmdLGraph)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 178)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(262, 117)
        Me.GroupBox1.TabIndex = 340
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "コンジョイント分析"
        '
        'frmOEDesign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 307)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.rdbSample)
        Me.Controls.Add(Me.rdbData)
        Me.Controls.Add(Me.cmdOptLevel)
        Me.Controls.Add(Me.cmbOTSample)
        Me.Controls.Add(Me.cmdMake)
        Me.Controls.Add(Me.cmdOAnova)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdAlloc)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmOEDesign"
        Me.Text = "実験計画手法"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
    Friend WithEvents cmdAlloc As System.Windows.Forms.Button
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdOAnova As System.Windows.Forms.Button
    Friend WithEvents cmdMake As System.Windows.Forms.Button
    Friend WithEvents cmbOTSample As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOptLevel As System.Windows.Forms.Button
    Friend WithEvents rdbData As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSample As System.Windows.Forms.RadioButton
    Friend WithEvents cmdLGraph As System.Windows.Forms.Button
    Friend WithEvents chkReSet As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdTo01 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
