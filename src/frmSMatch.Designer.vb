<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSMatch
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdMatch = New System.Windows.Forms.Button()
        Me.txtRatio = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdUseData = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "傾向スコアマッチング"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(215, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(72, 22)
        Me.cmdSet.TabIndex = 27
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 139)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(292, 12)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "注）分類, 傾向スコア, 比較変数1・・・の順に選択して下さい。"
        '
        'cmdMatch
        '
        Me.cmdMatch.Location = New System.Drawing.Point(173, 58)
        Me.cmdMatch.Name = "cmdMatch"
        Me.cmdMatch.Size = New System.Drawing.Size(114, 23)
        Me.cmdMatch.TabIndex = 31
        Me.cmdMatch.Text = "マッチング出力"
        Me.cmdMatch.UseVisualStyleBackColor = True
        '
        'txtRatio
        '
        Me.txtRatio.Location = New System.Drawing.Point(77, 93)
        Me.txtRatio.Name = "txtRatio"
        Me.txtRatio.Size = New System.Drawing.Size(38, 19)
        Me.txtRatio.TabIndex = 32
        Me.txtRatio.Text = "0.2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 12)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "マッチング≦"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(117, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "×偏差"
        '
        'cmdUseData
        '
        Me.cmdUseData.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdUseData.Location = New System.Drawing.Point(173, 91)
        Me.cmdUseData.Name = "cmdUseData"
        Me.cmdUseData.Size = New System.Drawing.Size(114, 23)
        Me.cmdUseData.TabIndex = 35
        Me.cmdUseData.Text = "分類出力"
        Me.cmdUseData.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 12)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "先頭列で群分け形式を"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(21, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "利用します。"
        '
        'frmSMatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(306, 164)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdUseData)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtRatio)
        Me.Controls.Add(Me.cmdMatch)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSMatch"
        Me.Text = "ユーティリティ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdSet As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents cmdMatch As Button
    Friend WithEvents txtRatio As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdUseData As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
End Class
