<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQDASearch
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
        Me.rdbSearch1 = New System.Windows.Forms.RadioButton
        Me.cmdSet = New System.Windows.Forms.Button
        Me.rdbSearch2 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdStat = New System.Windows.Forms.Button
        Me.cmdFind = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbUp = New System.Windows.Forms.RadioButton
        Me.rdbDown = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtAsta = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtAmb = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "QDA文字列検索"
        '
        'rdbSearch1
        '
        Me.rdbSearch1.AutoSize = True
        Me.rdbSearch1.Location = New System.Drawing.Point(23, 47)
        Me.rdbSearch1.Name = "rdbSearch1"
        Me.rdbSearch1.Size = New System.Drawing.Size(107, 16)
        Me.rdbSearch1.TabIndex = 1
        Me.rdbSearch1.Text = "グリッドファイルから"
        Me.rdbSearch1.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(177, 19)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 22)
        Me.cmdSet.TabIndex = 11
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'rdbSearch2
        '
        Me.rdbSearch2.AutoSize = True
        Me.rdbSearch2.Checked = True
        Me.rdbSearch2.Location = New System.Drawing.Point(23, 69)
        Me.rdbSearch2.Name = "rdbSearch2"
        Me.rdbSearch2.Size = New System.Drawing.Size(101, 16)
        Me.rdbSearch2.TabIndex = 12
        Me.rdbSearch2.TabStop = True
        Me.rdbSearch2.Text = "指定文字列から"
        Me.rdbSearch2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "検索文字列"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(32, 120)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(241, 19)
        Me.txtSearch.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(130, 142)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 12)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "&& (AND) ，| (OR) 括弧不可"
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(11, 18)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(98, 23)
        Me.cmdSearch.TabIndex = 18
        Me.cmdSearch.Text = "文字列検索"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'cmdStat
        '
        Me.cmdStat.Location = New System.Drawing.Point(11, 47)
        Me.cmdStat.Name = "cmdStat"
        Me.cmdStat.Size = New System.Drawing.Size(98, 23)
        Me.cmdStat.TabIndex = 19
        Me.cmdStat.Text = "文字列統計"
        Me.cmdStat.UseVisualStyleBackColor = True
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(10, 47)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(98, 23)
        Me.cmdFind.TabIndex = 20
        Me.cmdFind.Text = "文字列検索"
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbUp)
        Me.GroupBox1.Controls.Add(Me.rdbDown)
        Me.GroupBox1.Controls.Add(Me.cmdFind)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 173)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 81)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "表示文書検索"
        '
        'rdbUp
        '
        Me.rdbUp.AutoSize = True
        Me.rdbUp.Location = New System.Drawing.Point(61, 18)
        Me.rdbUp.Name = "rdbUp"
        Me.rdbUp.Size = New System.Drawing.Size(47, 16)
        Me.rdbUp.TabIndex = 22
        Me.rdbUp.TabStop = True
        Me.rdbUp.Text = "上方"
        Me.rdbUp.UseVisualStyleBackColor = True
        '
        'rdbDown
        '
        Me.rdbDown.AutoSize = True
        Me.rdbDown.Checked = True
        Me.rdbDown.Location = New System.Drawing.Point(8, 18)
        Me.rdbDown.Name = "rdbDown"
        Me.rdbDown.Size = New System.Drawing.Size(47, 16)
        Me.rdbDown.TabIndex = 21
        Me.rdbDown.TabStop = True
        Me.rdbDown.Text = "下方"
        Me.rdbDown.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdSearch)
        Me.GroupBox2.Controls.Add(Me.cmdStat)
        Me.GroupBox2.Location = New System.Drawing.Point(154, 173)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(119, 81)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "複数ファイル検索"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(152, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "* 対応数≦"
        '
        'txtAsta
        '
        Me.txtAsta.Location = New System.Drawing.Point(217, 47)
        Me.txtAsta.Name = "txtAsta"
        Me.txtAsta.Size = New System.Drawing.Size(33, 19)
        Me.txtAsta.TabIndex = 24
        Me.txtAsta.Text = "5"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(256, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "個"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(159, 71)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 12)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "あいまいさ"
        '
        'txtAmb
        '
        Me.txtAmb.Enabled = False
        Me.txtAmb.Location = New System.Drawing.Point(217, 68)
        Me.txtAmb.Name = "txtAmb"
        Me.txtAmb.Size = New System.Drawing.Size(33, 19)
        Me.txtAmb.TabIndex = 27
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Enabled = False
        Me.Label7.Location = New System.Drawing.Point(256, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "%"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(98, 257)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(175, 12)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "注）選択フォルダ以下を検索します。"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(117, 272)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(156, 12)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "適合ファイル以外は調べません。"
        '
        'frmQDASearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(293, 303)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtAmb)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtAsta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdbSearch2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.rdbSearch1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmQDASearch"
        Me.Text = "QDASearch"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbSearch1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents rdbSearch2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdStat As System.Windows.Forms.Button
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbUp As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDown As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAsta As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAmb As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
