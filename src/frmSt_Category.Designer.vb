<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSt_Category
#Region "Windows フォーム デザイナによって生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        'フォームをメイン MDI の子にする。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents optData1 As System.Windows.Forms.RadioButton
    Public WithEvents optData2 As System.Windows.Forms.RadioButton
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdC1 As System.Windows.Forms.Button
    Public WithEvents cmdC2 As System.Windows.Forms.Button
    Public WithEvents cmdC3 As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デイザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdC1 = New System.Windows.Forms.Button()
        Me.cmdC2 = New System.Windows.Forms.Button()
        Me.cmdC3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "質的データの検定"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(16, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 16)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "データ形式"
        '
        'optData1
        '
        Me.optData1.Checked = True
        Me.optData1.Location = New System.Drawing.Point(80, 40)
        Me.optData1.Name = "optData1"
        Me.optData1.Size = New System.Drawing.Size(110, 18)
        Me.optData1.TabIndex = 2
        Me.optData1.TabStop = True
        Me.optData1.Text = "データから"
        '
        'optData2
        '
        Me.optData2.Location = New System.Drawing.Point(196, 40)
        Me.optData2.Name = "optData2"
        Me.optData2.Size = New System.Drawing.Size(190, 18)
        Me.optData2.TabIndex = 3
        Me.optData2.Text = "分割表から（合計は不要）"
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(312, 10)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 4
        Me.cmdSet.Text = "変数選択"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "指定比率との比較（１変数）"
        '
        'cmdC1
        '
        Me.cmdC1.Location = New System.Drawing.Point(196, 74)
        Me.cmdC1.Name = "cmdC1"
        Me.cmdC1.Size = New System.Drawing.Size(113, 28)
        Me.cmdC1.TabIndex = 6
        Me.cmdC1.Text = "適合度検定"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "群間の比較（対応なし）"
        '
        'cmdC2
        '
        Me.cmdC2.Location = New System.Drawing.Point(196, 110)
        Me.cmdC2.Name = "cmdC2"
        Me.cmdC2.Size = New System.Drawing.Size(113, 28)
        Me.cmdC2.TabIndex = 8
        Me.cmdC2.Text = "χ2検定"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(170, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "対応のある比率の比較"
        '
        'cmdC3
        '
        Me.cmdC3.Location = New System.Drawing.Point(196, 146)
        Me.cmdC3.Name = "cmdC3"
        Me.cmdC3.Size = New System.Drawing.Size(113, 28)
        Me.cmdC3.TabIndex = 11
        Me.cmdC3.Text = "マクネマー検定"
        '
        'frmSt_Category
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(404, 186)
        Me.Controls.Add(Me.cmdC3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdC2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdC1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Category"
        Me.ShowInTaskbar = False
        Me.Text = "基本統計（質的データの検定）"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
