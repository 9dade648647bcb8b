<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSt_Mantel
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
        Me.btnM_H = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnM_Extension = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnTable = New System.Windows.Forms.Button()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.chkTotal = New System.Windows.Forms.CheckBox()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdOdds = New System.Windows.Forms.Button()
        Me.cmdCont = New System.Windows.Forms.Button()
        Me.cmdM_Ex = New System.Windows.Forms.Button()
        Me.cmdExplain = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(183, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "層別分割表のオッズ比検定"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(228, 20)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 5
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'btnM_H
        '
        Me.btnM_H.Location = New System.Drawing.Point(172, 159)
        Me.btnM_H.Name = "btnM_H"
        Me.btnM_H.Size = New System.Drawing.Size(129, 23)
        Me.btnM_H.TabIndex = 6
        Me.btnM_H.Text = "Mantel-Haenszel法"
        Me.btnM_H.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(173, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "最初に選択して下さい。"
        '
        'btnM_Extension
        '
        Me.btnM_Extension.Location = New System.Drawing.Point(172, 207)
        Me.btnM_Extension.Name = "btnM_Extension"
        Me.btnM_Extension.Size = New System.Drawing.Size(129, 23)
        Me.btnM_Extension.TabIndex = 8
        Me.btnM_Extension.Text = "Mantel-extension法"
        Me.btnM_Extension.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(230, 187)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "層別2×2表"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(230, 235)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "層別k×2表"
        '
        'btnTable
        '
        Me.btnTable.Location = New System.Drawing.Point(202, 111)
        Me.btnTable.Name = "btnTable"
        Me.btnTable.Size = New System.Drawing.Size(99, 23)
        Me.btnTable.TabIndex = 11
        Me.btnTable.Text = "層別分割表"
        Me.btnTable.UseVisualStyleBackColor = True
        '
        'optData1
        '
        Me.optData1.AutoSize = True
        Me.optData1.Checked = True
        Me.optData1.Location = New System.Drawing.Point(24, 47)
        Me.optData1.Name = "optData1"
        Me.optData1.Size = New System.Drawing.Size(69, 16)
        Me.optData1.TabIndex = 16
        Me.optData1.TabStop = True
        Me.optData1.Text = "データから"
        Me.optData1.UseVisualStyleBackColor = True
        '
        'chkTotal
        '
        Me.chkTotal.AutoSize = True
        Me.chkTotal.Checked = True
        Me.chkTotal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTotal.Location = New System.Drawing.Point(229, 137)
        Me.chkTotal.Name = "chkTotal"
        Me.chkTotal.Size = New System.Drawing.Size(72, 16)
        Me.chkTotal.TabIndex = 17
        Me.chkTotal.Text = "合計表示"
        Me.chkTotal.UseVisualStyleBackColor = True
        '
        'optData2
        '
        Me.optData2.AutoSize = True
        Me.optData2.Location = New System.Drawing.Point(24, 69)
        Me.optData2.Name = "optData2"
        Me.optData2.Size = New System.Drawing.Size(77, 16)
        Me.optData2.TabIndex = 18
        Me.optData2.Text = "分割表から"
        Me.optData2.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(41, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(91, 12)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "合計は不要です。"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(173, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(139, 12)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "層別変数が必要な場合は、"
        '
        'cmdOdds
        '
        Me.cmdOdds.Location = New System.Drawing.Point(24, 159)
        Me.cmdOdds.Name = "cmdOdds"
        Me.cmdOdds.Size = New System.Drawing.Size(129, 23)
        Me.cmdOdds.TabIndex = 22
        Me.cmdOdds.Text = "単独オッズ比検定"
        Me.cmdOdds.UseVisualStyleBackColor = True
        '
        'cmdCont
        '
        Me.cmdCont.Location = New System.Drawing.Point(97, 111)
        Me.cmdCont.Name = "cmdCont"
        Me.cmdCont.Size = New System.Drawing.Size(99, 23)
        Me.cmdCont.TabIndex = 23
        Me.cmdCont.Text = "分割表"
        Me.cmdCont.UseVisualStyleBackColor = True
        '
        'cmdM_Ex
        '
        Me.cmdM_Ex.Location = New System.Drawing.Point(24, 207)
        Me.cmdM_Ex.Name = "cmdM_Ex"
        Me.cmdM_Ex.Size = New System.Drawing.Size(129, 23)
        Me.cmdM_Ex.TabIndex = 24
        Me.cmdM_Ex.Text = "単独M-extension検定"
        Me.cmdM_Ex.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(24, 111)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(66, 23)
        Me.cmdExplain.TabIndex = 25
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'frmSt_Mantel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(325, 263)
        Me.Controls.Add(Me.cmdExplain)
        Me.Controls.Add(Me.cmdM_Ex)
        Me.Controls.Add(Me.cmdCont)
        Me.Controls.Add(Me.cmdOdds)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.chkTotal)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.btnTable)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnM_Extension)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnM_H)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSt_Mantel"
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents btnM_H As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnM_Extension As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnTable As System.Windows.Forms.Button
    Friend WithEvents optData1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkTotal As System.Windows.Forms.CheckBox
    Friend WithEvents optData2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdOdds As System.Windows.Forms.Button
    Friend WithEvents cmdCont As System.Windows.Forms.Button
    Friend WithEvents cmdM_Ex As System.Windows.Forms.Button
    Friend WithEvents cmdExplain As System.Windows.Forms.Button
End Class
