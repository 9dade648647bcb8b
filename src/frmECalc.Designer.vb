<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmECalc
    Inherits System.Windows.Forms.Form

    'Form 은(는) Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오. 
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCalc = New System.Windows.Forms.Button()
        Me.txtCalc = New System.Windows.Forms.TextBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkFloat = New System.Windows.Forms.CheckBox()
        Me.chkFrac = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "数式"
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(47, 46)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(59, 23)
        Me.cmdCalc.TabIndex = 2
        Me.cmdCalc.Text = "実行"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'txtCalc
        '
        Me.txtCalc.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCalc.Location = New System.Drawing.Point(47, 14)
        Me.txtCalc.Name = "txtCalc"
        Me.txtCalc.Size = New System.Drawing.Size(200, 22)
        Me.txtCalc.TabIndex = 3
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(257, 15)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(46, 23)
        Me.cmdClear.TabIndex = 4
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtResult.Location = New System.Drawing.Point(174, 45)
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(129, 22)
        Me.txtResult.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(115, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "実行結果"
        '
        'chkFloat
        '
        Me.chkFloat.AutoSize = True
        Me.chkFloat.Location = New System.Drawing.Point(165, 73)
        Me.chkFloat.Name = "chkFloat"
        Me.chkFloat.Size = New System.Drawing.Size(84, 16)
        Me.chkFloat.TabIndex = 7
        Me.chkFloat.Text = "浮動小数点"
        Me.chkFloat.UseVisualStyleBackColor = True
        '
        'chkFrac
        '
        Me.chkFrac.AutoSize = True
        Me.chkFrac.Location = New System.Drawing.Point(255, 73)
        Me.chkFrac.Name = "chkFrac"
        Me.chkFrac.Size = New System.Drawing.Size(48, 16)
        Me.chkFrac.TabIndex = 8
        Me.chkFrac.Text = "分数"
        Me.chkFrac.UseVisualStyleBackColor = True
        '
        'frmECalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 95)
        Me.Controls.Add(Me.chkFrac)
        Me.Controls.Add(Me.chkFloat)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.txtCalc)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmECalc"
        Me.Text = "簡易計算"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdCalc As Button
    Friend WithEvents txtCalc As TextBox
    Friend WithEvents cmdClear As Button
    Friend WithEvents txtResult As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents chkFloat As CheckBox
    Friend WithEvents chkFrac As CheckBox
End Class
