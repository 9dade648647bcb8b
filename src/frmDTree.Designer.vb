<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDTree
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
        Me.cmdGOutput = New System.Windows.Forms.Button()
        Me.cmdGInput = New System.Windows.Forms.Button()
        Me.cmdGEdit = New System.Windows.Forms.Button()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.cmdToGraph = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDisp = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdDelVal = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdbGraph = New System.Windows.Forms.RadioButton()
        Me.rdbGrid = New System.Windows.Forms.RadioButton()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "デシジョンツリー"
        '
        'cmdGOutput
        '
        Me.cmdGOutput.Location = New System.Drawing.Point(16, 151)
        Me.cmdGOutput.Name = "cmdGOutput"
        Me.cmdGOutput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGOutput.TabIndex = 117
        Me.cmdGOutput.Text = "グラフィック出力"
        Me.cmdGOutput.UseVisualStyleBackColor = True
        '
        'cmdGInput
        '
        Me.cmdGInput.Location = New System.Drawing.Point(16, 107)
        Me.cmdGInput.Name = "cmdGInput"
        Me.cmdGInput.Size = New System.Drawing.Size(97, 23)
        Me.cmdGInput.TabIndex = 116
        Me.cmdGInput.Text = "グリッド出力"
        Me.cmdGInput.UseVisualStyleBackColor = True
        '
        'cmdGEdit
        '
        Me.cmdGEdit.Location = New System.Drawing.Point(16, 78)
        Me.cmdGEdit.Name = "cmdGEdit"
        Me.cmdGEdit.Size = New System.Drawing.Size(97, 23)
        Me.cmdGEdit.TabIndex = 115
        Me.cmdGEdit.Text = "グラフィックエディタ"
        Me.cmdGEdit.UseVisualStyleBackColor = True
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(130, 78)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(109, 23)
        Me.cmdRun.TabIndex = 118
        Me.cmdRun.Text = "分析実行"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'cmdToGraph
        '
        Me.cmdToGraph.Location = New System.Drawing.Point(130, 107)
        Me.cmdToGraph.Name = "cmdToGraph"
        Me.cmdToGraph.Size = New System.Drawing.Size(109, 23)
        Me.cmdToGraph.TabIndex = 119
        Me.cmdToGraph.Text = "グラフィック表示"
        Me.cmdToGraph.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(128, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 120
        Me.Label2.Text = "小数点以下"
        '
        'txtDisp
        '
        Me.txtDisp.Location = New System.Drawing.Point(198, 136)
        Me.txtDisp.Name = "txtDisp"
        Me.txtDisp.Size = New System.Drawing.Size(18, 19)
        Me.txtDisp.TabIndex = 121
        Me.txtDisp.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(222, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 122
        Me.Label3.Text = "桁"
        '
        'cmdDelVal
        '
        Me.cmdDelVal.Location = New System.Drawing.Point(163, 161)
        Me.cmdDelVal.Name = "cmdDelVal"
        Me.cmdDelVal.Size = New System.Drawing.Size(76, 22)
        Me.cmdDelVal.TabIndex = 123
        Me.cmdDelVal.Text = "計算値消去"
        Me.cmdDelVal.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(60, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 124
        Me.Label4.Text = "（階層順）"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(163, 189)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(76, 22)
        Me.cmdClear.TabIndex = 125
        Me.cmdClear.Text = "全数値消去"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(116, 194)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 126
        Me.Label5.Text = "要注意"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbGraph)
        Me.GroupBox2.Controls.Add(Me.rdbGrid)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 34)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(223, 34)
        Me.GroupBox2.TabIndex = 157
        Me.GroupBox2.TabStop = False
        '
        'rdbGraph
        '
        Me.rdbGraph.AutoSize = True
        Me.rdbGraph.Checked = True
        Me.rdbGraph.Location = New System.Drawing.Point(12, 12)
        Me.rdbGraph.Name = "rdbGraph"
        Me.rdbGraph.Size = New System.Drawing.Size(88, 16)
        Me.rdbGraph.TabIndex = 154
        Me.rdbGraph.TabStop = True
        Me.rdbGraph.Text = "グラフィックから"
        Me.rdbGraph.UseVisualStyleBackColor = True
        '
        'rdbGrid
        '
        Me.rdbGrid.AutoSize = True
        Me.rdbGrid.Location = New System.Drawing.Point(127, 12)
        Me.rdbGrid.Name = "rdbGrid"
        Me.rdbGrid.Size = New System.Drawing.Size(73, 16)
        Me.rdbGrid.TabIndex = 155
        Me.rdbGrid.Text = "グリッドから"
        Me.rdbGrid.UseVisualStyleBackColor = True
        '
        'frmDTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(257, 228)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdDelVal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDisp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdToGraph)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.cmdGOutput)
        Me.Controls.Add(Me.cmdGInput)
        Me.Controls.Add(Me.cmdGEdit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDTree"
        Me.Text = "社会システム分析"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents cmdGOutput As Button
    Friend WithEvents cmdGInput As Button
    Friend WithEvents cmdGEdit As Button
    Friend WithEvents cmdRun As Button
    Friend WithEvents cmdToGraph As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtDisp As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmdDelVal As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdClear As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rdbGraph As RadioButton
    Friend WithEvents rdbGrid As RadioButton
End Class
