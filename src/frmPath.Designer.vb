<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPath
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
        Me.cmdGAdd = New System.Windows.Forms.Button
        Me.cmdGOutput = New System.Windows.Forms.Button
        Me.cmdGInput = New System.Windows.Forms.Button
        Me.cmdGEdit = New System.Windows.Forms.Button
        Me.cmdPath = New System.Windows.Forms.Button
        Me.cmdDecomp = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDataPage = New System.Windows.Forms.TextBox
        Me.chkRecord = New System.Windows.Forms.CheckBox
        Me.rdbGraph = New System.Windows.Forms.RadioButton
        Me.rdbGrid = New System.Windows.Forms.RadioButton
        Me.chkBStrap = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(35, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "パス解析"
        '
        'cmdGAdd
        '
        Me.cmdGAdd.Location = New System.Drawing.Point(39, 170)
        Me.cmdGAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGAdd.Name = "cmdGAdd"
        Me.cmdGAdd.Size = New System.Drawing.Size(129, 29)
        Me.cmdGAdd.TabIndex = 121
        Me.cmdGAdd.Text = "グリッド追加出力"
        Me.cmdGAdd.UseVisualStyleBackColor = True
        '
        'cmdGOutput
        '
        Me.cmdGOutput.Location = New System.Drawing.Point(39, 206)
        Me.cmdGOutput.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGOutput.Name = "cmdGOutput"
        Me.cmdGOutput.Size = New System.Drawing.Size(129, 29)
        Me.cmdGOutput.TabIndex = 120
        Me.cmdGOutput.Text = "グラフィック出力"
        Me.cmdGOutput.UseVisualStyleBackColor = True
        '
        'cmdGInput
        '
        Me.cmdGInput.Location = New System.Drawing.Point(39, 134)
        Me.cmdGInput.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGInput.Name = "cmdGInput"
        Me.cmdGInput.Size = New System.Drawing.Size(129, 29)
        Me.cmdGInput.TabIndex = 119
        Me.cmdGInput.Text = "グリッド出力"
        Me.cmdGInput.UseVisualStyleBackColor = True
        '
        'cmdGEdit
        '
        Me.cmdGEdit.Location = New System.Drawing.Point(39, 98)
        Me.cmdGEdit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdGEdit.Name = "cmdGEdit"
        Me.cmdGEdit.Size = New System.Drawing.Size(129, 29)
        Me.cmdGEdit.TabIndex = 118
        Me.cmdGEdit.Text = "グラフィックエディタ"
        Me.cmdGEdit.UseVisualStyleBackColor = True
        '
        'cmdPath
        '
        Me.cmdPath.Location = New System.Drawing.Point(197, 170)
        Me.cmdPath.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdPath.Name = "cmdPath"
        Me.cmdPath.Size = New System.Drawing.Size(128, 29)
        Me.cmdPath.TabIndex = 122
        Me.cmdPath.Text = "パス解析"
        Me.cmdPath.UseVisualStyleBackColor = True
        '
        'cmdDecomp
        '
        Me.cmdDecomp.Location = New System.Drawing.Point(197, 206)
        Me.cmdDecomp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdDecomp.Name = "cmdDecomp"
        Me.cmdDecomp.Size = New System.Drawing.Size(128, 29)
        Me.cmdDecomp.TabIndex = 124
        Me.cmdDecomp.Text = "相関分解"
        Me.cmdDecomp.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 66)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 15)
        Me.Label2.TabIndex = 126
        Me.Label2.Text = "データページ"
        '
        'txtDataPage
        '
        Me.txtDataPage.Location = New System.Drawing.Point(129, 62)
        Me.txtDataPage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDataPage.Name = "txtDataPage"
        Me.txtDataPage.Size = New System.Drawing.Size(37, 22)
        Me.txtDataPage.TabIndex = 125
        Me.txtDataPage.Text = "1"
        '
        'chkRecord
        '
        Me.chkRecord.AutoSize = True
        Me.chkRecord.Checked = True
        Me.chkRecord.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecord.Location = New System.Drawing.Point(197, 100)
        Me.chkRecord.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkRecord.Name = "chkRecord"
        Me.chkRecord.Size = New System.Drawing.Size(103, 19)
        Me.chkRecord.TabIndex = 127
        Me.chkRecord.Text = "レコード除去"
        Me.chkRecord.UseVisualStyleBackColor = True
        '
        'rdbGraph
        '
        Me.rdbGraph.AutoSize = True
        Me.rdbGraph.Checked = True
        Me.rdbGraph.Location = New System.Drawing.Point(197, 41)
        Me.rdbGraph.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbGraph.Name = "rdbGraph"
        Me.rdbGraph.Size = New System.Drawing.Size(109, 19)
        Me.rdbGraph.TabIndex = 154
        Me.rdbGraph.TabStop = True
        Me.rdbGraph.Text = "グラフィックから"
        Me.rdbGraph.UseVisualStyleBackColor = True
        '
        'rdbGrid
        '
        Me.rdbGrid.AutoSize = True
        Me.rdbGrid.Location = New System.Drawing.Point(197, 64)
        Me.rdbGrid.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdbGrid.Name = "rdbGrid"
        Me.rdbGrid.Size = New System.Drawing.Size(91, 19)
        Me.rdbGrid.TabIndex = 155
        Me.rdbGrid.Text = "グリッドから"
        Me.rdbGrid.UseVisualStyleBackColor = True
        '
        'chkBStrap
        '
        Me.chkBStrap.AutoSize = True
        Me.chkBStrap.Location = New System.Drawing.Point(197, 128)
        Me.chkBStrap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkBStrap.Name = "chkBStrap"
        Me.chkBStrap.Size = New System.Drawing.Size(115, 19)
        Me.chkBStrap.TabIndex = 156
        Me.chkBStrap.Text = "ブートストラップ"
        Me.chkBStrap.UseVisualStyleBackColor = True
        '
        'frmPath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 259)
        Me.Controls.Add(Me.chkBStrap)
        Me.Controls.Add(Me.rdbGraph)
        Me.Controls.Add(Me.rdbGrid)
        Me.Controls.Add(Me.chkRecord)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDataPage)
        Me.Controls.Add(Me.cmdDecomp)
        Me.Controls.Add(Me.cmdPath)
        Me.Controls.Add(Me.cmdGAdd)
        Me.Controls.Add(Me.cmdGOutput)
        Me.Controls.Add(Me.cmdGInput)
        Me.Controls.Add(Me.cmdGEdit)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmPath"
        Me.Text = "構造分析手法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdGAdd As System.Windows.Forms.Button
    Friend WithEvents cmdGOutput As System.Windows.Forms.Button
    Friend WithEvents cmdGInput As System.Windows.Forms.Button
    Friend WithEvents cmdGEdit As System.Windows.Forms.Button
    Friend WithEvents cmdPath As System.Windows.Forms.Button
    Friend WithEvents cmdDecomp As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDataPage As System.Windows.Forms.TextBox
    Friend WithEvents chkRecord As System.Windows.Forms.CheckBox
    Friend WithEvents rdbGraph As System.Windows.Forms.RadioButton
    Friend WithEvents rdbGrid As System.Windows.Forms.RadioButton
    Friend WithEvents chkBStrap As System.Windows.Forms.CheckBox
End Class
