<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlanet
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDiff = New System.Windows.Forms.Label()
        Me.pgbRun = New System.Windows.Forms.ProgressBar()
        Me.txtTMax = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMes = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdFromGrid = New System.Windows.Forms.Button()
        Me.cmdToGrid = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.txtDiv = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtInitval = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdUnit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkRoot = New System.Windows.Forms.CheckBox()
        Me.txtImpact = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPScale = New System.Windows.Forms.TextBox()
        Me.chkEasy = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbCenter = New System.Windows.Forms.ComboBox()
        Me.cmbLoad = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.cmdAnim = New System.Windows.Forms.Button()
        Me.chkAnim = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "惑星シミュレーション"
        '
        'lblDiff
        '
        Me.lblDiff.AutoSize = True
        Me.lblDiff.Location = New System.Drawing.Point(81, 336)
        Me.lblDiff.Name = "lblDiff"
        Me.lblDiff.Size = New System.Drawing.Size(25, 12)
        Me.lblDiff.TabIndex = 169
        Me.lblDiff.Text = "0.01"
        '
        'pgbRun
        '
        Me.pgbRun.Location = New System.Drawing.Point(24, 402)
        Me.pgbRun.Name = "pgbRun"
        Me.pgbRun.Size = New System.Drawing.Size(306, 17)
        Me.pgbRun.TabIndex = 168
        '
        'txtTMax
        '
        Me.txtTMax.Location = New System.Drawing.Point(81, 287)
        Me.txtTMax.Name = "txtTMax"
        Me.txtTMax.Size = New System.Drawing.Size(33, 19)
        Me.txtTMax.TabIndex = 166
        Me.txtTMax.Text = "1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 290)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 163
        Me.Label7.Text = "実行時間"
        '
        'txtMes
        '
        Me.txtMes.Location = New System.Drawing.Point(81, 378)
        Me.txtMes.Name = "txtMes"
        Me.txtMes.Size = New System.Drawing.Size(33, 19)
        Me.txtMes.TabIndex = 157
        Me.txtMes.Text = "10"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 381)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 156
        Me.Label4.Text = "記録間隔"
        '
        'cmdFromGrid
        '
        Me.cmdFromGrid.Location = New System.Drawing.Point(264, 251)
        Me.cmdFromGrid.Name = "cmdFromGrid"
        Me.cmdFromGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdFromGrid.TabIndex = 153
        Me.cmdFromGrid.Text = "グリッドから"
        Me.cmdFromGrid.UseVisualStyleBackColor = True
        '
        'cmdToGrid
        '
        Me.cmdToGrid.Location = New System.Drawing.Point(192, 251)
        Me.cmdToGrid.Name = "cmdToGrid"
        Me.cmdToGrid.Size = New System.Drawing.Size(66, 23)
        Me.cmdToGrid.TabIndex = 152
        Me.cmdToGrid.Text = "グリッドへ"
        Me.cmdToGrid.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(98, 251)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(64, 23)
        Me.cmdPaste.TabIndex = 151
        Me.cmdPaste.Text = "貼付け"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(24, 251)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(66, 23)
        Me.cmdCopy.TabIndex = 150
        Me.cmdCopy.Text = "コピー"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'txtDiv
        '
        Me.txtDiv.Location = New System.Drawing.Point(81, 310)
        Me.txtDiv.Name = "txtDiv"
        Me.txtDiv.Size = New System.Drawing.Size(56, 19)
        Me.txtDiv.TabIndex = 148
        Me.txtDiv.Text = "10000"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 313)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 147
        Me.Label2.Text = "分割数"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(22, 336)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 16)
        Me.Label12.TabIndex = 144
        Me.Label12.Text = "差分年"
        '
        'txtInitval
        '
        Me.txtInitval.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInitval.Location = New System.Drawing.Point(24, 48)
        Me.txtInitval.Multiline = True
        Me.txtInitval.Name = "txtInitval"
        Me.txtInitval.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInitval.Size = New System.Drawing.Size(306, 147)
        Me.txtInitval.TabIndex = 141
        Me.txtInitval.WordWrap = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(22, 209)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(294, 12)
        Me.Label13.TabIndex = 174
        Me.Label13.Text = "惑星名,質量,大きさ, x,y,z, vx,vy,vz [,色整数] で指定します。"
        '
        'cmdUnit
        '
        Me.cmdUnit.Location = New System.Drawing.Point(150, 285)
        Me.cmdUnit.Name = "cmdUnit"
        Me.cmdUnit.Size = New System.Drawing.Size(87, 23)
        Me.cmdUnit.TabIndex = 177
        Me.cmdUnit.Text = "解説"
        Me.cmdUnit.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 226)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(299, 12)
        Me.Label3.TabIndex = 180
        Me.Label3.Text = "惑星名の先頭に@を付けると、計算はしても非表示になります。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(148, 381)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 181
        Me.Label5.Text = "表示"
        '
        'txtSpeed
        '
        Me.txtSpeed.Location = New System.Drawing.Point(183, 378)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(29, 19)
        Me.txtSpeed.TabIndex = 182
        Me.txtSpeed.Text = "20"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(216, 381)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 12)
        Me.Label6.TabIndex = 183
        Me.Label6.Text = "ミリ秒"
        '
        'chkRoot
        '
        Me.chkRoot.AutoSize = True
        Me.chkRoot.Checked = True
        Me.chkRoot.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRoot.Location = New System.Drawing.Point(258, 380)
        Me.chkRoot.Name = "chkRoot"
        Me.chkRoot.Size = New System.Drawing.Size(72, 16)
        Me.chkRoot.TabIndex = 184
        Me.chkRoot.Text = "軌道表示"
        Me.chkRoot.UseVisualStyleBackColor = True
        '
        'txtImpact
        '
        Me.txtImpact.Location = New System.Drawing.Point(81, 354)
        Me.txtImpact.Name = "txtImpact"
        Me.txtImpact.Size = New System.Drawing.Size(54, 19)
        Me.txtImpact.TabIndex = 186
        Me.txtImpact.Text = "10000"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 357)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 185
        Me.Label8.Text = "衝突重力"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(245, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 187
        Me.Label9.Text = "星倍率"
        '
        'txtPScale
        '
        Me.txtPScale.Location = New System.Drawing.Point(292, 24)
        Me.txtPScale.Name = "txtPScale"
        Me.txtPScale.Size = New System.Drawing.Size(38, 19)
        Me.txtPScale.TabIndex = 190
        Me.txtPScale.Text = "1"
        '
        'chkEasy
        '
        Me.chkEasy.AutoSize = True
        Me.chkEasy.Checked = True
        Me.chkEasy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEasy.Location = New System.Drawing.Point(164, 26)
        Me.chkEasy.Name = "chkEasy"
        Me.chkEasy.Size = New System.Drawing.Size(75, 16)
        Me.chkEasy.TabIndex = 191
        Me.chkEasy.Text = "星を見易く"
        Me.chkEasy.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(148, 354)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 192
        Me.Label11.Text = "中心"
        '
        'cmbCenter
        '
        Me.cmbCenter.FormattingEnabled = True
        Me.cmbCenter.Location = New System.Drawing.Point(183, 351)
        Me.cmbCenter.Name = "cmbCenter"
        Me.cmbCenter.Size = New System.Drawing.Size(103, 20)
        Me.cmbCenter.TabIndex = 193
        '
        'cmbLoad
        '
        Me.cmbLoad.Location = New System.Drawing.Point(292, 349)
        Me.cmbLoad.Name = "cmbLoad"
        Me.cmbLoad.Size = New System.Drawing.Size(38, 23)
        Me.cmbLoad.TabIndex = 195
        Me.cmbLoad.Text = "読込"
        Me.cmbLoad.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(243, 318)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(87, 23)
        Me.cmdStop.TabIndex = 197
        Me.cmdStop.Text = "停止/再描画"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'cmdAnim
        '
        Me.cmdAnim.Location = New System.Drawing.Point(150, 318)
        Me.cmdAnim.Name = "cmdAnim"
        Me.cmdAnim.Size = New System.Drawing.Size(87, 23)
        Me.cmdAnim.TabIndex = 196
        Me.cmdAnim.Text = "描画"
        Me.cmdAnim.UseVisualStyleBackColor = True
        '
        'chkAnim
        '
        Me.chkAnim.AutoSize = True
        Me.chkAnim.Location = New System.Drawing.Point(282, 290)
        Me.chkAnim.Name = "chkAnim"
        Me.chkAnim.Size = New System.Drawing.Size(48, 16)
        Me.chkAnim.TabIndex = 198
        Me.chkAnim.Text = "動画"
        Me.chkAnim.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 20
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(118, 290)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 199
        Me.Label10.Text = "年"
        '
        'frmPlanet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 439)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.chkAnim)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdAnim)
        Me.Controls.Add(Me.cmbLoad)
        Me.Controls.Add(Me.cmbCenter)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.chkEasy)
        Me.Controls.Add(Me.txtPScale)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtImpact)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.chkRoot)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdUnit)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblDiff)
        Me.Controls.Add(Me.pgbRun)
        Me.Controls.Add(Me.txtTMax)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtMes)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdFromGrid)
        Me.Controls.Add(Me.cmdToGrid)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.txtDiv)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtInitval)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPlanet"
        Me.Text = "物理シミュレーション"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDiff As System.Windows.Forms.Label
    Friend WithEvents pgbRun As System.Windows.Forms.ProgressBar
    Friend WithEvents txtTMax As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMes As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdFromGrid As System.Windows.Forms.Button
    Friend WithEvents cmdToGrid As System.Windows.Forms.Button
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents txtDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtInitval As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdUnit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkRoot As System.Windows.Forms.CheckBox
    Friend WithEvents txtImpact As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPScale As System.Windows.Forms.TextBox
    Friend WithEvents chkEasy As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbCenter As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLoad As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdAnim As System.Windows.Forms.Button
    Friend WithEvents chkAnim As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
