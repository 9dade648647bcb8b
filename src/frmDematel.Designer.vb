<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDematel
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optSup1 As System.Windows.Forms.RadioButton
    Friend WithEvents optSup2 As System.Windows.Forms.RadioButton
    Friend WithEvents optSup3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtThreshold1 As System.Windows.Forms.TextBox
    Friend WithEvents txtThreshold2 As System.Windows.Forms.TextBox
    Friend WithEvents txtThreshold3 As System.Windows.Forms.TextBox
    Friend WithEvents cmdThreshold As System.Windows.Forms.Button
    Friend WithEvents cmdHierarchy As System.Windows.Forms.Button
    Friend WithEvents cmdEffect As System.Windows.Forms.Button
    Friend WithEvents cmdGraph As System.Windows.Forms.Button
    Friend WithEvents cmdSet As System.Windows.Forms.Button
    Friend WithEvents lblSup As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdSel1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdSel2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdSel3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdInf As System.Windows.Forms.Button
    Friend WithEvents optSup4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSup As System.Windows.Forms.TextBox
    Friend WithEvents grpScale As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDematel))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpScale = New System.Windows.Forms.GroupBox()
        Me.lblSup = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optSup3 = New System.Windows.Forms.RadioButton()
        Me.optSup2 = New System.Windows.Forms.RadioButton()
        Me.optSup1 = New System.Windows.Forms.RadioButton()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdInf = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtThreshold1 = New System.Windows.Forms.TextBox()
        Me.txtThreshold2 = New System.Windows.Forms.TextBox()
        Me.txtThreshold3 = New System.Windows.Forms.TextBox()
        Me.cmdThreshold = New System.Windows.Forms.Button()
        Me.cmdHierarchy = New System.Windows.Forms.Button()
        Me.cmdEffect = New System.Windows.Forms.Button()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.rdSel1 = New System.Windows.Forms.RadioButton()
        Me.rdSel2 = New System.Windows.Forms.RadioButton()
        Me.rdSel3 = New System.Windows.Forms.RadioButton()
        Me.optSup4 = New System.Windows.Forms.RadioButton()
        Me.txtSup = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpScale.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 24)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Dematel法"
        '
        'grpScale
        '
        Me.grpScale.Controls.Add(Me.Label4)
        Me.grpScale.Controls.Add(Me.txtSup)
        Me.grpScale.Controls.Add(Me.optSup4)
        Me.grpScale.Controls.Add(Me.lblSup)
        Me.grpScale.Controls.Add(Me.Label2)
        Me.grpScale.Controls.Add(Me.optSup3)
        Me.grpScale.Controls.Add(Me.optSup2)
        Me.grpScale.Controls.Add(Me.optSup1)
        Me.grpScale.Location = New System.Drawing.Point(19, 126)
        Me.grpScale.Name = "grpScale"
        Me.grpScale.Size = New System.Drawing.Size(131, 112)
        Me.grpScale.TabIndex = 7
        Me.grpScale.TabStop = False
        Me.grpScale.Text = "尺度因子："
        '
        'lblSup
        '
        Me.lblSup.Location = New System.Drawing.Point(50, 89)
        Me.lblSup.Name = "lblSup"
        Me.lblSup.Size = New System.Drawing.Size(64, 16)
        Me.lblSup.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(14, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "sup :"
        '
        'optSup3
        '
        Me.optSup3.Location = New System.Drawing.Point(16, 48)
        Me.optSup3.Name = "optSup3"
        Me.optSup3.Size = New System.Drawing.Size(72, 16)
        Me.optSup3.TabIndex = 9
        Me.optSup3.Text = "1/2・sup"
        '
        'optSup2
        '
        Me.optSup2.Location = New System.Drawing.Point(16, 32)
        Me.optSup2.Name = "optSup2"
        Me.optSup2.Size = New System.Drawing.Size(72, 16)
        Me.optSup2.TabIndex = 8
        Me.optSup2.Text = "3/4・sup"
        '
        'optSup1
        '
        Me.optSup1.Checked = True
        Me.optSup1.Location = New System.Drawing.Point(16, 16)
        Me.optSup1.Name = "optSup1"
        Me.optSup1.Size = New System.Drawing.Size(72, 16)
        Me.optSup1.TabIndex = 7
        Me.optSup1.TabStop = True
        Me.optSup1.Text = "sup"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(232, 44)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(72, 24)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        '
        'cmdInf
        '
        Me.cmdInf.Location = New System.Drawing.Point(176, 86)
        Me.cmdInf.Name = "cmdInf"
        Me.cmdInf.Size = New System.Drawing.Size(128, 24)
        Me.cmdInf.TabIndex = 10
        Me.cmdInf.Text = "影響行列"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(112, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "しきい値"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtThreshold1
        '
        Me.txtThreshold1.Location = New System.Drawing.Point(112, 64)
        Me.txtThreshold1.Name = "txtThreshold1"
        Me.txtThreshold1.Size = New System.Drawing.Size(48, 19)
        Me.txtThreshold1.TabIndex = 4
        Me.txtThreshold1.Text = "0.1"
        '
        'txtThreshold2
        '
        Me.txtThreshold2.Location = New System.Drawing.Point(112, 80)
        Me.txtThreshold2.Name = "txtThreshold2"
        Me.txtThreshold2.Size = New System.Drawing.Size(48, 19)
        Me.txtThreshold2.TabIndex = 5
        Me.txtThreshold2.Text = "0.1"
        '
        'txtThreshold3
        '
        Me.txtThreshold3.Location = New System.Drawing.Point(112, 96)
        Me.txtThreshold3.Name = "txtThreshold3"
        Me.txtThreshold3.Size = New System.Drawing.Size(48, 19)
        Me.txtThreshold3.TabIndex = 6
        Me.txtThreshold3.Text = "0.2"
        '
        'cmdThreshold
        '
        Me.cmdThreshold.Location = New System.Drawing.Point(176, 118)
        Me.cmdThreshold.Name = "cmdThreshold"
        Me.cmdThreshold.Size = New System.Drawing.Size(128, 24)
        Me.cmdThreshold.TabIndex = 11
        Me.cmdThreshold.Text = "しきい値影響行列"
        '
        'cmdHierarchy
        '
        Me.cmdHierarchy.Location = New System.Drawing.Point(176, 150)
        Me.cmdHierarchy.Name = "cmdHierarchy"
        Me.cmdHierarchy.Size = New System.Drawing.Size(128, 24)
        Me.cmdHierarchy.TabIndex = 12
        Me.cmdHierarchy.Text = "階層化しきい値行列"
        '
        'cmdEffect
        '
        Me.cmdEffect.Location = New System.Drawing.Point(176, 182)
        Me.cmdEffect.Name = "cmdEffect"
        Me.cmdEffect.Size = New System.Drawing.Size(128, 24)
        Me.cmdEffect.TabIndex = 13
        Me.cmdEffect.Text = "被影響・影響度"
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(176, 214)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(128, 24)
        Me.cmdGraph.TabIndex = 14
        Me.cmdGraph.Text = "影響グラフ"
        '
        'rdSel1
        '
        Me.rdSel1.Checked = True
        Me.rdSel1.Location = New System.Drawing.Point(24, 56)
        Me.rdSel1.Name = "rdSel1"
        Me.rdSel1.Size = New System.Drawing.Size(72, 24)
        Me.rdSel1.TabIndex = 1
        Me.rdSel1.TabStop = True
        Me.rdSel1.Text = "直接影響"
        '
        'rdSel2
        '
        Me.rdSel2.Location = New System.Drawing.Point(24, 80)
        Me.rdSel2.Name = "rdSel2"
        Me.rdSel2.Size = New System.Drawing.Size(80, 16)
        Me.rdSel2.TabIndex = 2
        Me.rdSel2.Text = "間接影響"
        '
        'rdSel3
        '
        Me.rdSel3.Location = New System.Drawing.Point(24, 96)
        Me.rdSel3.Name = "rdSel3"
        Me.rdSel3.Size = New System.Drawing.Size(72, 24)
        Me.rdSel3.TabIndex = 3
        Me.rdSel3.Text = "全影響"
        '
        'optSup4
        '
        Me.optSup4.AutoSize = True
        Me.optSup4.Location = New System.Drawing.Point(16, 64)
        Me.optSup4.Name = "optSup4"
        Me.optSup4.Size = New System.Drawing.Size(47, 16)
        Me.optSup4.TabIndex = 19
        Me.optSup4.TabStop = True
        Me.optSup4.Text = "任意"
        Me.optSup4.UseVisualStyleBackColor = True
        '
        'txtSup
        '
        Me.txtSup.Location = New System.Drawing.Point(63, 63)
        Me.txtSup.Name = "txtSup"
        Me.txtSup.Size = New System.Drawing.Size(34, 19)
        Me.txtSup.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(97, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 12)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "･sup"
        '
        'frmDematel
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(331, 257)
        Me.Controls.Add(Me.rdSel3)
        Me.Controls.Add(Me.rdSel2)
        Me.Controls.Add(Me.rdSel1)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdEffect)
        Me.Controls.Add(Me.cmdHierarchy)
        Me.Controls.Add(Me.cmdThreshold)
        Me.Controls.Add(Me.txtThreshold3)
        Me.Controls.Add(Me.txtThreshold2)
        Me.Controls.Add(Me.txtThreshold1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdInf)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.grpScale)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDematel"
        Me.Text = "社会システム分析"
        Me.grpScale.ResumeLayout(False)
        Me.grpScale.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
