<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmKuru
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdCSet = New System.Windows.Forms.Button()
        Me.cmdMove = New System.Windows.Forms.Button()
        Me.pctColor = New System.Windows.Forms.PictureBox()
        Me.cmdColor = New System.Windows.Forms.Button()
        Me.cmdFromGrid = New System.Windows.Forms.Button()
        Me.cmdLine = New System.Windows.Forms.Button()
        Me.cmdToGrid = New System.Windows.Forms.Button()
        Me.cmdGraphic = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdPoint = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pctGraph = New System.Windows.Forms.PictureBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdADelete = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUP = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdCSet)
        Me.Panel1.Controls.Add(Me.cmdMove)
        Me.Panel1.Controls.Add(Me.pctColor)
        Me.Panel1.Controls.Add(Me.cmdColor)
        Me.Panel1.Controls.Add(Me.cmdFromGrid)
        Me.Panel1.Controls.Add(Me.cmdLine)
        Me.Panel1.Controls.Add(Me.cmdToGrid)
        Me.Panel1.Controls.Add(Me.cmdGraphic)
        Me.Panel1.Controls.Add(Me.cmdDelete)
        Me.Panel1.Controls.Add(Me.cmdPoint)
        Me.Panel1.Location = New System.Drawing.Point(4, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(99, 307)
        Me.Panel1.TabIndex = 0
        '
        'cmdCSet
        '
        Me.cmdCSet.Location = New System.Drawing.Point(11, 122)
        Me.cmdCSet.Name = "cmdCSet"
        Me.cmdCSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdCSet.TabIndex = 11
        Me.cmdCSet.Text = "カラー指定"
        Me.cmdCSet.UseVisualStyleBackColor = True
        '
        'cmdMove
        '
        Me.cmdMove.Location = New System.Drawing.Point(11, 6)
        Me.cmdMove.Name = "cmdMove"
        Me.cmdMove.Size = New System.Drawing.Size(75, 23)
        Me.cmdMove.TabIndex = 10
        Me.cmdMove.Text = "移動"
        Me.cmdMove.UseVisualStyleBackColor = True
        '
        'pctColor
        '
        Me.pctColor.BackColor = System.Drawing.Color.Black
        Me.pctColor.Location = New System.Drawing.Point(43, 180)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(43, 16)
        Me.pctColor.TabIndex = 4
        Me.pctColor.TabStop = False
        '
        'cmdColor
        '
        Me.cmdColor.Location = New System.Drawing.Point(11, 151)
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Size = New System.Drawing.Size(75, 23)
        Me.cmdColor.TabIndex = 4
        Me.cmdColor.Text = "カラー設定"
        Me.cmdColor.UseVisualStyleBackColor = True
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(11, 273)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(75, 23)
        Me.cmdFromGrid.TabIndex = 9
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdLine
        '
        Me.cmdLine.Location = New System.Drawing.Point(11, 64)
        Me.cmdLine.Name = "cmdLine"
        Me.cmdLine.Size = New System.Drawing.Size(75, 23)
        Me.cmdLine.TabIndex = 6
        Me.cmdLine.Text = "ライン"
        Me.cmdLine.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(11, 244)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(75, 23)
        Me.cmdToGrid.TabIndex = 8
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdGraphic
        '
        Me.cmdGraphic.Location = New System.Drawing.Point(11, 215)
        Me.cmdGraphic.Name = "cmdGraphic"
        Me.cmdGraphic.Size = New System.Drawing.Size(75, 23)
        Me.cmdGraphic.TabIndex = 7
        Me.cmdGraphic.Text = "図形描画"
        Me.cmdGraphic.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(11, 93)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "消去"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdPoint
        '
        Me.cmdPoint.Location = New System.Drawing.Point(11, 35)
        Me.cmdPoint.Name = "cmdPoint"
        Me.cmdPoint.Size = New System.Drawing.Size(75, 23)
        Me.cmdPoint.TabIndex = 0
        Me.cmdPoint.Text = "ポイント"
        Me.cmdPoint.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "くるくるエディット"
        '
        'pctGraph
        '
        Me.pctGraph.Location = New System.Drawing.Point(109, 39)
        Me.pctGraph.Name = "pctGraph"
        Me.pctGraph.Size = New System.Drawing.Size(283, 306)
        Me.pctGraph.TabIndex = 3
        Me.pctGraph.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(133, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "回転分割"
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(192, 12)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(30, 19)
        Me.txtDiv.TabIndex = 5
        Me.txtDiv.Text = "20"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(228, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "度"
        '
        'cmdADelete
        '
        Me.cmdADelete.Location = New System.Drawing.Point(317, 9)
        Me.cmdADelete.Name = "cmdADelete"
        Me.cmdADelete.Size = New System.Drawing.Size(57, 24)
        Me.cmdADelete.TabIndex = 11
        Me.cmdADelete.Text = "全消去"
        Me.cmdADelete.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Location = New System.Drawing.Point(260, 9)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(24, 22)
        Me.cmdDown.TabIndex = 12
        Me.cmdDown.Text = "▼"
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUP
        '
        Me.cmdUP.Location = New System.Drawing.Point(290, 9)
        Me.cmdUP.Name = "cmdUP"
        Me.cmdUP.Size = New System.Drawing.Size(24, 22)
        Me.cmdUP.TabIndex = 13
        Me.cmdUP.Text = "▲"
        Me.cmdUP.UseVisualStyleBackColor = True
        '
        'frmKuru
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 358)
        Me.Controls.Add(Me.cmdUP)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdADelete)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pctGraph)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmKuru"
        Me.Text = "教育・科学"
        Me.Panel1.ResumeLayout(False)
        CType(Me.pctColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdPoint As Button
    Friend WithEvents pctGraph As PictureBox
    Friend WithEvents cmdLine As Button
    Friend WithEvents cmdDelete As Button
    Friend WithEvents cmdFromGrid As Button
    Friend WithEvents cmdToGrid As Button
    Friend WithEvents cmdGraphic As Button
    Friend WithEvents pctColor As PictureBox
    Friend WithEvents cmdColor As Button
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents cmdCSet As Button
    Friend WithEvents cmdMove As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtDiv As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmdADelete As Button
    Friend WithEvents cmdDown As Button
    Friend WithEvents cmdUP As Button
End Class
