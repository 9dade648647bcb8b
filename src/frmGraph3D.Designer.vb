<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraph3D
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
        Me.optDel2 = New System.Windows.Forms.RadioButton()
        Me.optDel1 = New System.Windows.Forms.RadioButton()
        Me.cmbGraph = New System.Windows.Forms.ComboBox()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optDel2
        '
        Me.optDel2.BackColor = System.Drawing.SystemColors.Control
        Me.optDel2.Checked = True
        Me.optDel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDel2.Location = New System.Drawing.Point(30, 74)
        Me.optDel2.Name = "optDel2"
        Me.optDel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDel2.Size = New System.Drawing.Size(105, 16)
        Me.optDel2.TabIndex = 11
        Me.optDel2.TabStop = True
        Me.optDel2.Text = "欠損値除去あり"
        Me.optDel2.UseVisualStyleBackColor = False
        '
        'optDel1
        '
        Me.optDel1.BackColor = System.Drawing.SystemColors.Control
        Me.optDel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDel1.Enabled = False
        Me.optDel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDel1.Location = New System.Drawing.Point(30, 50)
        Me.optDel1.Name = "optDel1"
        Me.optDel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDel1.Size = New System.Drawing.Size(105, 16)
        Me.optDel1.TabIndex = 10
        Me.optDel1.Text = "欠損値除去なし"
        Me.optDel1.UseVisualStyleBackColor = False
        '
        'cmbGraph
        '
        Me.cmbGraph.BackColor = System.Drawing.SystemColors.Window
        Me.cmbGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbGraph.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbGraph.Location = New System.Drawing.Point(88, 106)
        Me.cmbGraph.Name = "cmbGraph"
        Me.cmbGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbGraph.Size = New System.Drawing.Size(156, 20)
        Me.cmbGraph.TabIndex = 12
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(179, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(65, 23)
        Me.cmdSet.TabIndex = 8
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(150, 71)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(94, 23)
        Me.cmdGraph.TabIndex = 9
        Me.cmdGraph.Text = "実　行"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(171, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(81, 15)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "系列は縦方向"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(28, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(65, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "グラフ選択"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(81, 15)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "３Ｄグラフ"
        '
        'frmGraph3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(270, 162)
        Me.Controls.Add(Me.optDel2)
        Me.Controls.Add(Me.optDel1)
        Me.Controls.Add(Me.cmbGraph)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGraph3D"
        Me.Text = "Graph3D"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents optDel2 As System.Windows.Forms.RadioButton
    Public WithEvents optDel1 As System.Windows.Forms.RadioButton
    Public WithEvents cmbGraph As System.Windows.Forms.ComboBox
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents cmdGraph As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
End Class
