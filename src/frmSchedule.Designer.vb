<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSchedule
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
        Me.rdbPART = New System.Windows.Forms.RadioButton()
        Me.rdbPART2 = New System.Windows.Forms.RadioButton()
        Me.rdbCPM = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbTList = New System.Windows.Forms.RadioButton()
        Me.rdbDData = New System.Windows.Forms.RadioButton()
        Me.cmdLNTime = New System.Windows.Forms.Button()
        Me.cmdSchedule = New System.Windows.Forms.Button()
        Me.cmdGTable = New System.Windows.Forms.Button()
        Me.txtTime = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdGOutput = New System.Windows.Forms.Button()
        Me.cmdGInput = New System.Windows.Forms.Button()
        Me.cmdGEdit = New System.Windows.Forms.Button()
        Me.cmdADiagram = New System.Windows.Forms.Button()
        Me.cmdENTime = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdGAdd = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdbOrder3 = New System.Windows.Forms.RadioButton()
        Me.rdbOrder2 = New System.Windows.Forms.RadioButton()
        Me.rdbOrder1 = New System.Windows.Forms.RadioButton()
        Me.cmdCritical = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PERT"
        '
        'rdbPART
        '
        Me.rdbPART.AutoSize = True
        Me.rdbPART.Checked = True
        Me.rdbPART.Location = New System.Drawing.Point(28, 24)
        Me.rdbPART.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbPART.Name = "rdbPART"
        Me.rdbPART.Size = New System.Drawing.Size(63, 19)
        Me.rdbPART.TabIndex = 1
        Me.rdbPART.TabStop = True
        Me.rdbPART.Text = "PERT"
        Me.rdbPART.UseVisualStyleBackColor = True
        '
        'rdbPART2
        '
        Me.rdbPART2.AutoSize = True
        Me.rdbPART2.Enabled = False
        Me.rdbPART2.Location = New System.Drawing.Point(28, 51)
        Me.rdbPART2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbPART2.Name = "rdbPART2"
        Me.rdbPART2.Size = New System.Drawing.Size(84, 19)
        Me.rdbPART2.TabIndex = 2
        Me.rdbPART2.Text = "山崩し法"
        Me.rdbPART2.UseVisualStyleBackColor = True
        '
        'rdbCPM
        '
        Me.rdbCPM.AutoSize = True
        Me.rdbCPM.Enabled = False
        Me.rdbCPM.Location = New System.Drawing.Point(28, 79)
        Me.rdbCPM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbCPM.Name = "rdbCPM"
        Me.rdbCPM.Size = New System.Drawing.Size(58, 19)
        Me.rdbCPM.TabIndex = 3
        Me.rdbCPM.Text = "CPM"
        Me.rdbCPM.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbPART)
        Me.GroupBox1.Controls.Add(Me.rdbCPM)
        Me.GroupBox1.Controls.Add(Me.rdbPART2)
        Me.GroupBox1.Location = New System.Drawing.Point(33, 415)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(149, 109)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "管理手法"
        '
        'rdbTList
        '
        Me.rdbTList.AutoSize = True
        Me.rdbTList.Checked = True
        Me.rdbTList.Location = New System.Drawing.Point(33, 48)
        Me.rdbTList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbTList.Name = "rdbTList"
        Me.rdbTList.Size = New System.Drawing.Size(111, 19)
        Me.rdbTList.TabIndex = 5
        Me.rdbTList.TabStop = True
        Me.rdbTList.Text = "作業リストから"
        Me.rdbTList.UseVisualStyleBackColor = True
        '
        'rdbDData
        '
        Me.rdbDData.AutoSize = True
        Me.rdbDData.Location = New System.Drawing.Point(33, 75)
        Me.rdbDData.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbDData.Name = "rdbDData"
        Me.rdbDData.Size = New System.Drawing.Size(143, 19)
        Me.rdbDData.TabIndex = 6
        Me.rdbDData.Text = "グラフィックデータから"
        Me.rdbDData.UseVisualStyleBackColor = True
        '
        'cmdLNTime
        '
        Me.cmdLNTime.Location = New System.Drawing.Point(223, 144)
        Me.cmdLNTime.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdLNTime.Name = "cmdLNTime"
        Me.cmdLNTime.Size = New System.Drawing.Size(163, 30)
        Me.cmdLNTime.TabIndex = 7
        Me.cmdLNTime.Text = "最遅結合点時刻"
        Me.cmdLNTime.UseVisualStyleBackColor = True
        '
        'cmdSchedule
        '
        Me.cmdSchedule.Location = New System.Drawing.Point(189, 22)
        Me.cmdSchedule.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdSchedule.Name = "cmdSchedule"
        Me.cmdSchedule.Size = New System.Drawing.Size(140, 30)
        Me.cmdSchedule.TabIndex = 8
        Me.cmdSchedule.Text = "日程表"
        Me.cmdSchedule.UseVisualStyleBackColor = True
        '
        'cmdGTable
        '
        Me.cmdGTable.Location = New System.Drawing.Point(189, 60)
        Me.cmdGTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGTable.Name = "cmdGTable"
        Me.cmdGTable.Size = New System.Drawing.Size(140, 30)
        Me.cmdGTable.TabIndex = 9
        Me.cmdGTable.Text = "簡易ガントチャート"
        Me.cmdGTable.UseVisualStyleBackColor = True
        '
        'txtTime
        '
        Me.txtTime.Location = New System.Drawing.Point(225, 440)
        Me.txtTime.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(47, 22)
        Me.txtTime.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(275, 444)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "日（時間）目から"
        '
        'cmdGOutput
        '
        Me.cmdGOutput.Location = New System.Drawing.Point(33, 215)
        Me.cmdGOutput.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGOutput.Name = "cmdGOutput"
        Me.cmdGOutput.Size = New System.Drawing.Size(151, 29)
        Me.cmdGOutput.TabIndex = 120
        Me.cmdGOutput.Text = "グラフィック出力"
        Me.cmdGOutput.UseVisualStyleBackColor = True
        '
        'cmdGInput
        '
        Me.cmdGInput.Location = New System.Drawing.Point(33, 144)
        Me.cmdGInput.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGInput.Name = "cmdGInput"
        Me.cmdGInput.Size = New System.Drawing.Size(151, 29)
        Me.cmdGInput.TabIndex = 119
        Me.cmdGInput.Text = "グリッド出力"
        Me.cmdGInput.UseVisualStyleBackColor = True
        '
        'cmdGEdit
        '
        Me.cmdGEdit.Location = New System.Drawing.Point(33, 108)
        Me.cmdGEdit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGEdit.Name = "cmdGEdit"
        Me.cmdGEdit.Size = New System.Drawing.Size(151, 30)
        Me.cmdGEdit.TabIndex = 118
        Me.cmdGEdit.Text = "グラフィックエディタ"
        Me.cmdGEdit.UseVisualStyleBackColor = True
        '
        'cmdADiagram
        '
        Me.cmdADiagram.Location = New System.Drawing.Point(223, 70)
        Me.cmdADiagram.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdADiagram.Name = "cmdADiagram"
        Me.cmdADiagram.Size = New System.Drawing.Size(163, 30)
        Me.cmdADiagram.TabIndex = 121
        Me.cmdADiagram.Text = "アローダイアグラム"
        Me.cmdADiagram.UseVisualStyleBackColor = True
        '
        'cmdENTime
        '
        Me.cmdENTime.Location = New System.Drawing.Point(223, 108)
        Me.cmdENTime.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdENTime.Name = "cmdENTime"
        Me.cmdENTime.Size = New System.Drawing.Size(163, 30)
        Me.cmdENTime.TabIndex = 122
        Me.cmdENTime.Text = "最早結合点時刻"
        Me.cmdENTime.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(329, 216)
        Me.cmdClear.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(56, 29)
        Me.cmdClear.TabIndex = 123
        Me.cmdClear.Text = "クリア"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdGAdd
        '
        Me.cmdGAdd.Location = New System.Drawing.Point(33, 180)
        Me.cmdGAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGAdd.Name = "cmdGAdd"
        Me.cmdGAdd.Size = New System.Drawing.Size(151, 29)
        Me.cmdGAdd.TabIndex = 124
        Me.cmdGAdd.Text = "グリッド追加出力"
        Me.cmdGAdd.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbOrder3)
        Me.GroupBox2.Controls.Add(Me.rdbOrder2)
        Me.GroupBox2.Controls.Add(Me.rdbOrder1)
        Me.GroupBox2.Controls.Add(Me.cmdSchedule)
        Me.GroupBox2.Controls.Add(Me.cmdGTable)
        Me.GroupBox2.Location = New System.Drawing.Point(33, 251)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(352, 109)
        Me.GroupBox2.TabIndex = 125
        Me.GroupBox2.TabStop = False
        '
        'rdbOrder3
        '
        Me.rdbOrder3.AutoSize = True
        Me.rdbOrder3.Location = New System.Drawing.Point(27, 78)
        Me.rdbOrder3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbOrder3.Name = "rdbOrder3"
        Me.rdbOrder3.Size = New System.Drawing.Size(88, 19)
        Me.rdbOrder3.TabIndex = 10
        Me.rdbOrder3.Text = "作業名順"
        Me.rdbOrder3.UseVisualStyleBackColor = True
        '
        'rdbOrder2
        '
        Me.rdbOrder2.AutoSize = True
        Me.rdbOrder2.Location = New System.Drawing.Point(27, 50)
        Me.rdbOrder2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbOrder2.Name = "rdbOrder2"
        Me.rdbOrder2.Size = New System.Drawing.Size(103, 19)
        Me.rdbOrder2.TabIndex = 1
        Me.rdbOrder2.Text = "最早開始順"
        Me.rdbOrder2.UseVisualStyleBackColor = True
        '
        'rdbOrder1
        '
        Me.rdbOrder1.AutoSize = True
        Me.rdbOrder1.Checked = True
        Me.rdbOrder1.Location = New System.Drawing.Point(27, 22)
        Me.rdbOrder1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbOrder1.Name = "rdbOrder1"
        Me.rdbOrder1.Size = New System.Drawing.Size(104, 19)
        Me.rdbOrder1.TabIndex = 0
        Me.rdbOrder1.TabStop = True
        Me.rdbOrder1.Text = "作業リスト順"
        Me.rdbOrder1.UseVisualStyleBackColor = True
        '
        'cmdCritical
        '
        Me.cmdCritical.Location = New System.Drawing.Point(223, 180)
        Me.cmdCritical.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdCritical.Name = "cmdCritical"
        Me.cmdCritical.Size = New System.Drawing.Size(163, 30)
        Me.cmdCritical.TabIndex = 126
        Me.cmdCritical.Text = "クリティカルパス"
        Me.cmdCritical.UseVisualStyleBackColor = True
        '
        'frmSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(419, 379)
        Me.Controls.Add(Me.cmdCritical)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdGAdd)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdENTime)
        Me.Controls.Add(Me.cmdADiagram)
        Me.Controls.Add(Me.cmdGOutput)
        Me.Controls.Add(Me.cmdGInput)
        Me.Controls.Add(Me.cmdGEdit)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.cmdLNTime)
        Me.Controls.Add(Me.rdbDData)
        Me.Controls.Add(Me.rdbTList)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmSchedule"
        Me.Text = "数学・OR"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbPART As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPART2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCPM As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbTList As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDData As System.Windows.Forms.RadioButton
    Friend WithEvents cmdLNTime As System.Windows.Forms.Button
    Friend WithEvents cmdSchedule As System.Windows.Forms.Button
    Friend WithEvents cmdGTable As System.Windows.Forms.Button
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdGOutput As System.Windows.Forms.Button
    Friend WithEvents cmdGInput As System.Windows.Forms.Button
    Friend WithEvents cmdGEdit As System.Windows.Forms.Button
    Friend WithEvents cmdADiagram As System.Windows.Forms.Button
    Friend WithEvents cmdENTime As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdGAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbOrder2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbOrder1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCritical As System.Windows.Forms.Button
    Friend WithEvents rdbOrder3 As System.Windows.Forms.RadioButton
End Class
