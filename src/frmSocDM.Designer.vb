Partial Class frmSocDM
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label

    Friend WithEvents optData1 As System.Windows.Forms.RadioButton
    Friend WithEvents optData2 As System.Windows.Forms.RadioButton
    Friend WithEvents optData3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdRankData As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdResRank As System.Windows.Forms.Button
    Friend WithEvents cmdWeight As System.Windows.Forms.Button
    Friend WithEvents cmdResNorm As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdProb As System.Windows.Forms.Button
    Friend WithEvents cmdResPair As System.Windows.Forms.Button
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.optData1 = New System.Windows.Forms.RadioButton
        Me.optData2 = New System.Windows.Forms.RadioButton
        Me.optData3 = New System.Windows.Forms.RadioButton
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdRankData = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdResNorm = New System.Windows.Forms.Button
        Me.cmdWeight = New System.Windows.Forms.Button
        Me.cmdResRank = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdResPair = New System.Windows.Forms.Button
        Me.cmdProb = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "社会的意思決定手法"
        '
        'optData1
        '
        Me.optData1.Checked = True
        Me.optData1.Location = New System.Drawing.Point(16, 48)
        Me.optData1.Name = "optData1"
        Me.optData1.Size = New System.Drawing.Size(120, 24)
        Me.optData1.TabIndex = 1
        Me.optData1.TabStop = True
        Me.optData1.Text = "順位データ（昇順）"
        '
        'optData2
        '
        Me.optData2.Location = New System.Drawing.Point(16, 72)
        Me.optData2.Name = "optData2"
        Me.optData2.Size = New System.Drawing.Size(120, 16)
        Me.optData2.TabIndex = 2
        Me.optData2.Text = "得点データ（降順）"
        '
        'optData3
        '
        Me.optData3.Location = New System.Drawing.Point(16, 96)
        Me.optData3.Name = "optData3"
        Me.optData3.Size = New System.Drawing.Size(120, 16)
        Me.optData3.TabIndex = 3
        Me.optData3.Text = "得点データ（昇順）"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(208, 48)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(64, 24)
        Me.cmdSet.TabIndex = 4
        Me.cmdSet.Text = "変数選択"
        '
        'cmdRankData
        '
        Me.cmdRankData.Location = New System.Drawing.Point(176, 88)
        Me.cmdRankData.Name = "cmdRankData"
        Me.cmdRankData.Size = New System.Drawing.Size(96, 24)
        Me.cmdRankData.TabIndex = 5
        Me.cmdRankData.Text = "個別順位データ"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdResNorm)
        Me.GroupBox1.Controls.Add(Me.cmdWeight)
        Me.GroupBox1.Controls.Add(Me.cmdResRank)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(128, 136)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "順位法"
        '
        'cmdResNorm
        '
        Me.cmdResNorm.Location = New System.Drawing.Point(16, 96)
        Me.cmdResNorm.Name = "cmdResNorm"
        Me.cmdResNorm.Size = New System.Drawing.Size(96, 23)
        Me.cmdResNorm.TabIndex = 2
        Me.cmdResNorm.Text = "評価（正規性）"
        '
        'cmdWeight
        '
        Me.cmdWeight.Location = New System.Drawing.Point(16, 64)
        Me.cmdWeight.Name = "cmdWeight"
        Me.cmdWeight.Size = New System.Drawing.Size(96, 23)
        Me.cmdWeight.TabIndex = 1
        Me.cmdWeight.Text = "正規性ウェイト"
        '
        'cmdResRank
        '
        Me.cmdResRank.Location = New System.Drawing.Point(16, 24)
        Me.cmdResRank.Name = "cmdResRank"
        Me.cmdResRank.Size = New System.Drawing.Size(96, 23)
        Me.cmdResRank.TabIndex = 0
        Me.cmdResRank.Text = "評価（等間隔）"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdResPair)
        Me.GroupBox2.Controls.Add(Me.cmdProb)
        Me.GroupBox2.Location = New System.Drawing.Point(160, 128)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(128, 96)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "一対比較法"
        '
        'cmdResPair
        '
        Me.cmdResPair.Location = New System.Drawing.Point(16, 56)
        Me.cmdResPair.Name = "cmdResPair"
        Me.cmdResPair.Size = New System.Drawing.Size(96, 24)
        Me.cmdResPair.TabIndex = 1
        Me.cmdResPair.Text = "評価"
        '
        'cmdProb
        '
        Me.cmdProb.Location = New System.Drawing.Point(16, 24)
        Me.cmdProb.Name = "cmdProb"
        Me.cmdProb.Size = New System.Drawing.Size(96, 24)
        Me.cmdProb.TabIndex = 0
        Me.cmdProb.Text = "比較確率表"
        '
        'frmSocDM
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(304, 277)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdRankData)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.optData3)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSocDM"
        Me.Text = "社会的意思決定手法"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
