<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFreeAns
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
        Me.cmdStat = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdbData1 = New System.Windows.Forms.RadioButton()
        Me.rdbData2 = New System.Windows.Forms.RadioButton()
        Me.rdbdata3 = New System.Windows.Forms.RadioButton()
        Me.cmdGOutput = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAsta = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkSel = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkNull = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdStat
        '
        Me.cmdStat.Location = New System.Drawing.Point(144, 224)
        Me.cmdStat.Name = "cmdStat"
        Me.cmdStat.Size = New System.Drawing.Size(98, 23)
        Me.cmdStat.TabIndex = 30
        Me.cmdStat.Text = "文字列統計"
        Me.cmdStat.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(24, 224)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(98, 23)
        Me.cmdSearch.TabIndex = 29
        Me.cmdSearch.Text = "文字列検索"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(93, 188)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 12)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "&& (AND) か | (OR) 利用可能"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(24, 166)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(218, 19)
        Me.txtSearch.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "検索文字列"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(174, 18)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 22)
        Me.cmdSet.TabIndex = 22
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "自由記述集計"
        '
        'rdbData1
        '
        Me.rdbData1.BackColor = System.Drawing.SystemColors.Control
        Me.rdbData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbData1.Location = New System.Drawing.Point(24, 50)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbData1.Size = New System.Drawing.Size(109, 16)
        Me.rdbData1.TabIndex = 31
        Me.rdbData1.Text = "先頭列で群分け"
        Me.rdbData1.UseVisualStyleBackColor = False
        '
        'rdbData2
        '
        Me.rdbData2.BackColor = System.Drawing.SystemColors.Control
        Me.rdbData2.Checked = True
        Me.rdbData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbData2.Location = New System.Drawing.Point(24, 72)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbData2.Size = New System.Drawing.Size(109, 16)
        Me.rdbData2.TabIndex = 33
        Me.rdbData2.TabStop = True
        Me.rdbData2.Text = "群別データから"
        Me.rdbData2.UseVisualStyleBackColor = False
        '
        'rdbdata3
        '
        Me.rdbdata3.BackColor = System.Drawing.SystemColors.Control
        Me.rdbdata3.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbdata3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbdata3.Location = New System.Drawing.Point(24, 94)
        Me.rdbdata3.Name = "rdbdata3"
        Me.rdbdata3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbdata3.Size = New System.Drawing.Size(176, 16)
        Me.rdbdata3.TabIndex = 34
        Me.rdbdata3.Text = "先頭列に検索文字列を含む列"
        Me.rdbdata3.UseVisualStyleBackColor = False
        '
        'cmdGOutput
        '
        Me.cmdGOutput.Location = New System.Drawing.Point(144, 253)
        Me.cmdGOutput.Name = "cmdGOutput"
        Me.cmdGOutput.Size = New System.Drawing.Size(98, 23)
        Me.cmdGOutput.TabIndex = 37
        Me.cmdGOutput.Text = "群分け用出力"
        Me.cmdGOutput.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(213, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "文字"
        '
        'txtAsta
        '
        Me.txtAsta.Location = New System.Drawing.Point(178, 141)
        Me.txtAsta.Name = "txtAsta"
        Me.txtAsta.Size = New System.Drawing.Size(33, 19)
        Me.txtAsta.TabIndex = 40
        Me.txtAsta.Text = "5"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(109, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "* 対応数≦"
        '
        'chkSel
        '
        Me.chkSel.AutoSize = True
        Me.chkSel.Location = New System.Drawing.Point(123, 114)
        Me.chkSel.Name = "chkSel"
        Me.chkSel.Size = New System.Drawing.Size(72, 16)
        Me.chkSel.TabIndex = 43
        Me.chkSel.Text = "部分選択"
        Me.chkSel.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(93, 203)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 12)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "空白は除去せずそのまま検索"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(111, 282)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(131, 16)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "検索文字列による群分け"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkNull
        '
        Me.chkNull.AutoSize = True
        Me.chkNull.Location = New System.Drawing.Point(56, 257)
        Me.chkNull.Name = "chkNull"
        Me.chkNull.Size = New System.Drawing.Size(84, 16)
        Me.chkNull.TabIndex = 45
        Me.chkNull.Text = "欠損値空欄"
        Me.chkNull.UseVisualStyleBackColor = True
        '
        'frmFreeAns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(266, 311)
        Me.Controls.Add(Me.chkNull)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.chkSel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtAsta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdGOutput)
        Me.Controls.Add(Me.rdbdata3)
        Me.Controls.Add(Me.rdbData2)
        Me.Controls.Add(Me.rdbData1)
        Me.Controls.Add(Me.cmdStat)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFreeAns"
        Me.Text = "アンケート自由記述集計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdStat As System.Windows.Forms.Button
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents rdbData1 As System.Windows.Forms.RadioButton
    Public WithEvents rdbData2 As System.Windows.Forms.RadioButton
    Public WithEvents rdbdata3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdGOutput As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAsta As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkSel As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkNull As System.Windows.Forms.CheckBox
End Class
