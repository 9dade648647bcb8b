<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelativity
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
        Me.chkCEffect = New System.Windows.Forms.CheckBox()
        Me.trbVelocity = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtVelocity = New System.Windows.Forms.TextBox()
        Me.lblC = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.trbTheta = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTheta = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbVel0 = New System.Windows.Forms.Button()
        Me.cmbTheta0 = New System.Windows.Forms.Button()
        CType(Me.trbVelocity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbTheta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkCEffect
        '
        Me.chkCEffect.AutoSize = True
        Me.chkCEffect.Location = New System.Drawing.Point(266, 12)
        Me.chkCEffect.Name = "chkCEffect"
        Me.chkCEffect.Size = New System.Drawing.Size(60, 16)
        Me.chkCEffect.TabIndex = 0
        Me.chkCEffect.Text = "色効果"
        Me.chkCEffect.UseVisualStyleBackColor = True
        '
        'trbVelocity
        '
        Me.trbVelocity.Location = New System.Drawing.Point(84, 38)
        Me.trbVelocity.Maximum = 100
        Me.trbVelocity.Minimum = -100
        Me.trbVelocity.Name = "trbVelocity"
        Me.trbVelocity.Size = New System.Drawing.Size(194, 45)
        Me.trbVelocity.TabIndex = 1
        Me.trbVelocity.TickFrequency = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "相対速度"
        '
        'txtVelocity
        '
        Me.txtVelocity.Location = New System.Drawing.Point(20, 39)
        Me.txtVelocity.Name = "txtVelocity"
        Me.txtVelocity.Size = New System.Drawing.Size(35, 19)
        Me.txtVelocity.TabIndex = 3
        Me.txtVelocity.Text = "0"
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.Location = New System.Drawing.Point(61, 42)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(13, 12)
        Me.lblC.TabIndex = 4
        Me.lblC.Text = "C"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(124, 146)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(202, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "紫は混合色として処理、可視光のみ考慮"
        '
        'trbTheta
        '
        Me.trbTheta.LargeChange = 10
        Me.trbTheta.Location = New System.Drawing.Point(84, 102)
        Me.trbTheta.Maximum = 90
        Me.trbTheta.Minimum = -90
        Me.trbTheta.Name = "trbTheta"
        Me.trbTheta.Size = New System.Drawing.Size(194, 45)
        Me.trbTheta.SmallChange = 5
        Me.trbTheta.TabIndex = 8
        Me.trbTheta.TickFrequency = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(61, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "度"
        '
        'txtTheta
        '
        Me.txtTheta.Location = New System.Drawing.Point(20, 102)
        Me.txtTheta.Name = "txtTheta"
        Me.txtTheta.Size = New System.Drawing.Size(35, 19)
        Me.txtTheta.TabIndex = 10
        Me.txtTheta.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 12)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "入射角度（対正面）"
        '
        'cmbVel0
        '
        Me.cmbVel0.Location = New System.Drawing.Point(284, 38)
        Me.cmbVel0.Name = "cmbVel0"
        Me.cmbVel0.Size = New System.Drawing.Size(42, 20)
        Me.cmbVel0.TabIndex = 12
        Me.cmbVel0.Text = "0値"
        Me.cmbVel0.UseVisualStyleBackColor = True
        '
        'cmbTheta0
        '
        Me.cmbTheta0.Location = New System.Drawing.Point(284, 101)
        Me.cmbTheta0.Name = "cmbTheta0"
        Me.cmbTheta0.Size = New System.Drawing.Size(42, 20)
        Me.cmbTheta0.TabIndex = 13
        Me.cmbTheta0.Text = "0値"
        Me.cmbTheta0.UseVisualStyleBackColor = True
        '
        'frmRelativity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 167)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbTheta0)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbVel0)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtTheta)
        Me.Controls.Add(Me.trbTheta)
        Me.Controls.Add(Me.lblC)
        Me.Controls.Add(Me.txtVelocity)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.trbVelocity)
        Me.Controls.Add(Me.chkCEffect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmRelativity"
        Me.Text = "特殊相対論的視覚効果"
        CType(Me.trbVelocity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbTheta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkCEffect As System.Windows.Forms.CheckBox
    Friend WithEvents trbVelocity As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVelocity As System.Windows.Forms.TextBox
    Friend WithEvents lblC As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents trbTheta As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTheta As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbVel0 As System.Windows.Forms.Button
    Friend WithEvents cmbTheta0 As System.Windows.Forms.Button
End Class
