<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQC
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
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.cmdHistogram = New System.Windows.Forms.Button()
        Me.cmdCBase = New System.Windows.Forms.Button()
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmdCTest = New System.Windows.Forms.Button()
        Me.cmdQTest = New System.Windows.Forms.Button()
        Me.cmdPareto = New System.Windows.Forms.Button()
        Me.cmdFBone = New System.Windows.Forms.Button()
        Me.cmdQGraph = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "QC７つ道具"
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(19, 18)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(116, 26)
        Me.cmdGraph.TabIndex = 1
        Me.cmdGraph.Text = "グラフ"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdHistogram
        '
        Me.cmdHistogram.Location = New System.Drawing.Point(19, 50)
        Me.cmdHistogram.Name = "cmdHistogram"
        Me.cmdHistogram.Size = New System.Drawing.Size(116, 26)
        Me.cmdHistogram.TabIndex = 3
        Me.cmdHistogram.Text = "量的データ集計"
        Me.cmdHistogram.UseVisualStyleBackColor = True
        '
        'cmdCBase
        '
        Me.cmdCBase.Location = New System.Drawing.Point(19, 18)
        Me.cmdCBase.Name = "cmdCBase"
        Me.cmdCBase.Size = New System.Drawing.Size(116, 26)
        Me.cmdCBase.TabIndex = 5
        Me.cmdCBase.Text = "質的データ集計"
        Me.cmdCBase.UseVisualStyleBackColor = True
        '
        'cmdScat
        '
        Me.cmdScat.Location = New System.Drawing.Point(43, 167)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.Size = New System.Drawing.Size(116, 26)
        Me.cmdScat.TabIndex = 6
        Me.cmdScat.Text = "散布図（相関等）"
        Me.cmdScat.UseVisualStyleBackColor = True
        '
        'cmdCTest
        '
        Me.cmdCTest.Location = New System.Drawing.Point(19, 97)
        Me.cmdCTest.Name = "cmdCTest"
        Me.cmdCTest.Size = New System.Drawing.Size(116, 26)
        Me.cmdCTest.TabIndex = 7
        Me.cmdCTest.Text = "質的データ検定"
        Me.cmdCTest.UseVisualStyleBackColor = True
        '
        'cmdQTest
        '
        Me.cmdQTest.Location = New System.Drawing.Point(19, 129)
        Me.cmdQTest.Name = "cmdQTest"
        Me.cmdQTest.Size = New System.Drawing.Size(116, 26)
        Me.cmdQTest.TabIndex = 8
        Me.cmdQTest.Text = "量的データ検定"
        Me.cmdQTest.UseVisualStyleBackColor = True
        '
        'cmdPareto
        '
        Me.cmdPareto.Location = New System.Drawing.Point(43, 135)
        Me.cmdPareto.Name = "cmdPareto"
        Me.cmdPareto.Size = New System.Drawing.Size(116, 26)
        Me.cmdPareto.TabIndex = 9
        Me.cmdPareto.Text = "パレート図"
        Me.cmdPareto.UseVisualStyleBackColor = True
        '
        'cmdFBone
        '
        Me.cmdFBone.Location = New System.Drawing.Point(43, 198)
        Me.cmdFBone.Name = "cmdFBone"
        Me.cmdFBone.Size = New System.Drawing.Size(116, 26)
        Me.cmdFBone.TabIndex = 0
        Me.cmdFBone.Text = "特性要因図"
        Me.cmdFBone.UseVisualStyleBackColor = True
        '
        'cmdQGraph
        '
        Me.cmdQGraph.Location = New System.Drawing.Point(19, 50)
        Me.cmdQGraph.Name = "cmdQGraph"
        Me.cmdQGraph.Size = New System.Drawing.Size(116, 26)
        Me.cmdQGraph.TabIndex = 11
        Me.cmdQGraph.Text = "管理図"
        Me.cmdQGraph.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdGraph)
        Me.GroupBox1.Controls.Add(Me.cmdQGraph)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(151, 86)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "グラフ・管理図"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmdCBase)
        Me.GroupBox2.Controls.Add(Me.cmdHistogram)
        Me.GroupBox2.Controls.Add(Me.cmdCTest)
        Me.GroupBox2.Controls.Add(Me.cmdQTest)
        Me.GroupBox2.Location = New System.Drawing.Point(193, 43)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(150, 166)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ヒストグラムと層別"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "含ヒストグラム"
        '
        'frmQC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 237)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdFBone)
        Me.Controls.Add(Me.cmdPareto)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmQC"
        Me.Text = "品質管理"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdHistogram As System.Windows.Forms.Button
    Friend WithEvents cmdCBase As System.Windows.Forms.Button
    Friend WithEvents cmdScat As System.Windows.Forms.Button
    Friend WithEvents cmdCTest As System.Windows.Forms.Button
    Friend WithEvents cmdQTest As System.Windows.Forms.Button
    Friend WithEvents cmdPareto As System.Windows.Forms.Button
    Friend WithEvents cmdFBone As System.Windows.Forms.Button
    Friend WithEvents cmdQGraph As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
