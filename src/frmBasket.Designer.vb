<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBasket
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
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.txtOrder = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTop = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSample = New System.Windows.Forms.TextBox()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.chkSeed = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "バスケット分析"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(197, 19)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(63, 23)
        Me.cmdSet.TabIndex = 20
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'txtOrder
        '
        Me.txtOrder.Location = New System.Drawing.Point(216, 114)
        Me.txtOrder.Name = "txtOrder"
        Me.txtOrder.Size = New System.Drawing.Size(84, 23)
        Me.txtOrder.TabIndex = 21
        Me.txtOrder.Text = "順位"
        Me.txtOrder.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(117, 116)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(93, 20)
        Me.ComboBox1.TabIndex = 22
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(189, 157)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(111, 23)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "バスケット内順位"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 12)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "順位付ける変数"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(25, 159)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 19)
        Me.TextBox1.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 185)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(261, 12)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "バスケット名、商品名、評価基準の順に選んで下さい。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 12)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "表示 Top"
        '
        'txtTop
        '
        Me.txtTop.Location = New System.Drawing.Point(85, 48)
        Me.txtTop.Name = "txtTop"
        Me.txtTop.Size = New System.Drawing.Size(34, 19)
        Me.txtTop.TabIndex = 28
        Me.txtTop.Text = "100"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(140, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "抽出数"
        '
        'txtSample
        '
        Me.txtSample.Location = New System.Drawing.Point(187, 48)
        Me.txtSample.Name = "txtSample"
        Me.txtSample.Size = New System.Drawing.Size(54, 19)
        Me.txtSample.TabIndex = 30
        Me.txtSample.Text = "10000"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(174, 72)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(32, 19)
        Me.txtSeed.TabIndex = 34
        Me.txtSeed.Text = "1"
        '
        'chkSeed
        '
        Me.chkSeed.Location = New System.Drawing.Point(212, 75)
        Me.chkSeed.Name = "chkSeed"
        Me.chkSeed.Size = New System.Drawing.Size(48, 16)
        Me.chkSeed.TabIndex = 35
        Me.chkSeed.Text = "自動"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(140, 75)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Seed"
        '
        'frmBasket
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 215)
        Me.Controls.Add(Me.txtSeed)
        Me.Controls.Add(Me.chkSeed)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtSample)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtTop)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.txtOrder)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmBasket"
        Me.Text = "データサイエンス"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents txtOrder As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSample As System.Windows.Forms.TextBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents chkSeed As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
