<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOGraph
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
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.cmbData = New System.Windows.Forms.ComboBox
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmbGraph = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbKuru = New System.Windows.Forms.RadioButton
        Me.rdbModel = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtZDiv = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "おもしろグラフ"
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(132, 34)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(65, 24)
        Me.cmdLoad.TabIndex = 18
        Me.cmdLoad.Text = "読込記憶"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'cmbData
        '
        Me.cmbData.FormattingEnabled = True
        Me.cmbData.Location = New System.Drawing.Point(16, 67)
        Me.cmbData.Name = "cmbData"
        Me.cmbData.Size = New System.Drawing.Size(181, 20)
        Me.cmbData.TabIndex = 16
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(156, 164)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(65, 24)
        Me.cmdSet.TabIndex = 19
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmbGraph
        '
        Me.cmbGraph.BackColor = System.Drawing.SystemColors.Window
        Me.cmbGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbGraph.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbGraph.Location = New System.Drawing.Point(40, 193)
        Me.cmbGraph.Name = "cmbGraph"
        Me.cmbGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbGraph.Size = New System.Drawing.Size(181, 20)
        Me.cmbGraph.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(148, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(81, 15)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "系列は縦方向"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(38, 170)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(65, 15)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "グラフ選択"
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(128, 243)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(94, 23)
        Me.cmdGraph.TabIndex = 23
        Me.cmdGraph.Text = "描画"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbKuru)
        Me.GroupBox1.Controls.Add(Me.rdbModel)
        Me.GroupBox1.Controls.Add(Me.cmdLoad)
        Me.GroupBox1.Controls.Add(Me.cmbData)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(212, 102)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "モデルデータ選択"
        '
        'rdbKuru
        '
        Me.rdbKuru.AutoSize = True
        Me.rdbKuru.Checked = True
        Me.rdbKuru.Location = New System.Drawing.Point(16, 40)
        Me.rdbKuru.Name = "rdbKuru"
        Me.rdbKuru.Size = New System.Drawing.Size(99, 16)
        Me.rdbKuru.TabIndex = 20
        Me.rdbKuru.TabStop = True
        Me.rdbKuru.Text = "くるくるデータから"
        Me.rdbKuru.UseVisualStyleBackColor = True
        '
        'rdbModel
        '
        Me.rdbModel.AutoSize = True
        Me.rdbModel.Location = New System.Drawing.Point(16, 18)
        Me.rdbModel.Name = "rdbModel"
        Me.rdbModel.Size = New System.Drawing.Size(93, 16)
        Me.rdbModel.TabIndex = 19
        Me.rdbModel.Text = "描画データから"
        Me.rdbModel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 228)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 12)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "棒グラフ目盛幅"
        '
        'txtZDiv
        '
        Me.txtZDiv.Location = New System.Drawing.Point(40, 245)
        Me.txtZDiv.Name = "txtZDiv"
        Me.txtZDiv.Size = New System.Drawing.Size(49, 19)
        Me.txtZDiv.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(30, 286)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(195, 12)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "ヘビ線グラフはモデルデータを使いません。"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(30, 305)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(213, 12)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "アップルパイグラフに描画データは使えません。"
        '
        'frmOGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(261, 331)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtZDiv)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmbGraph)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmOGraph"
        Me.Text = "科学・教育"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents cmbData As System.Windows.Forms.ComboBox
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmbGraph As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbKuru As System.Windows.Forms.RadioButton
    Friend WithEvents rdbModel As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtZDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
