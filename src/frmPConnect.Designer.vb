<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPConnect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPConnect))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdbOutTotal = New System.Windows.Forms.RadioButton()
        Me.rdbOutAlpha = New System.Windows.Forms.RadioButton()
        Me.txtPage = New System.Windows.Forms.TextBox()
        Me.rdbPSelect = New System.Windows.Forms.RadioButton()
        Me.rdbPAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.rdbP1 = New System.Windows.Forms.RadioButton()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "単語数比較ツール"
        '
        'rdbOutTotal
        '
        Me.rdbOutTotal.AutoSize = True
        Me.rdbOutTotal.Checked = True
        Me.rdbOutTotal.Location = New System.Drawing.Point(18, 18)
        Me.rdbOutTotal.Name = "rdbOutTotal"
        Me.rdbOutTotal.Size = New System.Drawing.Size(83, 16)
        Me.rdbOutTotal.TabIndex = 1
        Me.rdbOutTotal.TabStop = True
        Me.rdbOutTotal.Text = "トータル降順"
        Me.rdbOutTotal.UseVisualStyleBackColor = True
        '
        'rdbOutAlpha
        '
        Me.rdbOutAlpha.AutoSize = True
        Me.rdbOutAlpha.Location = New System.Drawing.Point(18, 40)
        Me.rdbOutAlpha.Name = "rdbOutAlpha"
        Me.rdbOutAlpha.Size = New System.Drawing.Size(94, 16)
        Me.rdbOutAlpha.TabIndex = 2
        Me.rdbOutAlpha.Text = "アルファベット順"
        Me.rdbOutAlpha.UseVisualStyleBackColor = True
        '
        'txtPage
        '
        Me.txtPage.Location = New System.Drawing.Point(44, 114)
        Me.txtPage.Name = "txtPage"
        Me.txtPage.Size = New System.Drawing.Size(101, 19)
        Me.txtPage.TabIndex = 2
        '
        'rdbPSelect
        '
        Me.rdbPSelect.AutoSize = True
        Me.rdbPSelect.Location = New System.Drawing.Point(26, 94)
        Me.rdbPSelect.Name = "rdbPSelect"
        Me.rdbPSelect.Size = New System.Drawing.Size(118, 16)
        Me.rdbPSelect.TabIndex = 1
        Me.rdbPSelect.Text = "指定（カンマ区切り）"
        Me.rdbPSelect.UseVisualStyleBackColor = True
        '
        'rdbPAll
        '
        Me.rdbPAll.AutoSize = True
        Me.rdbPAll.Location = New System.Drawing.Point(26, 72)
        Me.rdbPAll.Name = "rdbPAll"
        Me.rdbPAll.Size = New System.Drawing.Size(75, 16)
        Me.rdbPAll.TabIndex = 0
        Me.rdbPAll.Text = "全頁データ"
        Me.rdbPAll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbOutTotal)
        Me.GroupBox2.Controls.Add(Me.rdbOutAlpha)
        Me.GroupBox2.Location = New System.Drawing.Point(168, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(122, 67)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "出力順"
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(186, 128)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(87, 23)
        Me.cmdRun.TabIndex = 5
        Me.cmdRun.Text = "実行"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'rdbP1
        '
        Me.rdbP1.AutoSize = True
        Me.rdbP1.Checked = True
        Me.rdbP1.Location = New System.Drawing.Point(26, 50)
        Me.rdbP1.Name = "rdbP1"
        Me.rdbP1.Size = New System.Drawing.Size(95, 16)
        Me.rdbP1.TabIndex = 6
        Me.rdbP1.TabStop = True
        Me.rdbP1.Text = "１頁一覧データ"
        Me.rdbP1.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(186, 16)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(75, 23)
        Me.cmdSet.TabIndex = 7
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(273, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "１頁一覧データは、単語, 数, 単語, 数 ・・・ の形式です。"
        '
        'frmPConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(309, 193)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.txtPage)
        Me.Controls.Add(Me.rdbP1)
        Me.Controls.Add(Me.rdbPSelect)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.rdbPAll)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPConnect"
        Me.Text = "ツール"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbOutTotal As System.Windows.Forms.RadioButton
    Friend WithEvents rdbOutAlpha As System.Windows.Forms.RadioButton
    Friend WithEvents txtPage As System.Windows.Forms.TextBox
    Friend WithEvents rdbPSelect As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents rdbP1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
