<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScatFunc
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.chkNofunc = New System.Windows.Forms.CheckBox()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.chkYFirst = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "散布図・関数グラフ"
        '
        'txtFunc
        '
        Me.txtFunc.AcceptsReturn = True
        Me.txtFunc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFunc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFunc.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFunc.Location = New System.Drawing.Point(22, 109)
        Me.txtFunc.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtFunc.MaxLength = 0
        Me.txtFunc.Multiline = True
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFunc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFunc.Size = New System.Drawing.Size(336, 83)
        Me.txtFunc.TabIndex = 23
        Me.txtFunc.WordWrap = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 92)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 12)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "例  y=x^2+x-1 or x^2+x-1,  #:comment"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(274, 14)
        Me.cmdSet.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(84, 23)
        Me.cmdSet.TabIndex = 29
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(258, 198)
        Me.cmdGraph.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(99, 23)
        Me.cmdGraph.TabIndex = 30
        Me.cmdGraph.Text = "描画"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'chkNofunc
        '
        Me.chkNofunc.AutoSize = True
        Me.chkNofunc.Location = New System.Drawing.Point(22, 202)
        Me.chkNofunc.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkNofunc.Name = "chkNofunc"
        Me.chkNofunc.Size = New System.Drawing.Size(84, 16)
        Me.chkNofunc.TabIndex = 99
        Me.chkNofunc.Text = "関数非表示"
        Me.chkNofunc.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Location = New System.Drawing.Point(22, 44)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(103, 16)
        Me.rdbData1.TabIndex = 100
        Me.rdbData1.Text = "先頭列で群分け"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Checked = True
        Me.rdbData2.Location = New System.Drawing.Point(22, 66)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(178, 16)
        Me.rdbData2.TabIndex = 102
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "群別データから（2列ごとのデータ）"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Checked = True
        Me.chkColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColor.Location = New System.Drawing.Point(111, 202)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(82, 16)
        Me.chkColor.TabIndex = 103
        Me.chkColor.Text = "関数色分け"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(310, 84)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(48, 23)
        Me.cmdClear.TabIndex = 104
        Me.cmdClear.Text = "クリア"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'chkYFirst
        '
        Me.chkYFirst.AutoSize = True
        Me.chkYFirst.Location = New System.Drawing.Point(262, 43)
        Me.chkYFirst.Name = "chkYFirst"
        Me.chkYFirst.Size = New System.Drawing.Size(96, 16)
        Me.chkYFirst.TabIndex = 105
        Me.chkYFirst.Text = "y軸を先に選択"
        Me.chkYFirst.UseVisualStyleBackColor = True
        '
        'frmScatFunc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 238)
        Me.Controls.Add(Me.chkYFirst)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.chkColor)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.chkNofunc)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmScatFunc"
        Me.Text = "グラフ設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtFunc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents chkNofunc As System.Windows.Forms.CheckBox
    Friend WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkColor As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents chkYFirst As System.Windows.Forms.CheckBox
End Class
