<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextSearch
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		''Windows Form デザイナでコンポーネントを初期化した後で初期化を追加します。
		MdiParent = g_frmMDIAnalysis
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

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents rdSearch1 As System.Windows.Forms.RadioButton
	Friend WithEvents rdSearch2 As System.Windows.Forms.RadioButton
	Friend WithEvents txtSearch As System.Windows.Forms.TextBox
	Friend WithEvents cmdNext As System.Windows.Forms.Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Label1 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        txtSearch = New System.Windows.Forms.TextBox()
        rdSearch1 = New System.Windows.Forms.RadioButton()
        rdSearch2 = New System.Windows.Forms.RadioButton()
        cmdNext = New System.Windows.Forms.Button()
        SuspendLayout()
        '
        'Label1
        '
        Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label1.Location = New System.Drawing.Point(8, 8)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(152, 24)
        Label1.TabIndex = 0
        Label1.Text = "テキストエディタ検索"
        '
        'Label2
        '
        Label2.Location = New System.Drawing.Point(24, 64)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(72, 16)
        Label2.TabIndex = 1
        Label2.Text = "検索文字列"
        '
        'txtSearch
        '
        txtSearch.Location = New System.Drawing.Point(24, 88)
        txtSearch.Name = "txtSearch"
        txtSearch.Size = New System.Drawing.Size(256, 19)
        txtSearch.TabIndex = 2
        '
        'rdSearch1
        '
        rdSearch1.Checked = True
        rdSearch1.Location = New System.Drawing.Point(160, 40)
        rdSearch1.Name = "rdSearch1"
        rdSearch1.Size = New System.Drawing.Size(48, 16)
        rdSearch1.TabIndex = 3
        rdSearch1.TabStop = True
        rdSearch1.Text = "後へ"
        '
        'rdSearch2
        '
        rdSearch2.Location = New System.Drawing.Point(160, 56)
        rdSearch2.Name = "rdSearch2"
        rdSearch2.Size = New System.Drawing.Size(56, 16)
        rdSearch2.TabIndex = 4
        rdSearch2.Text = "前へ"
        '
        'cmdNext
        '
        cmdNext.Location = New System.Drawing.Point(232, 56)
        cmdNext.Name = "cmdNext"
        cmdNext.Size = New System.Drawing.Size(48, 24)
        cmdNext.TabIndex = 5
        cmdNext.Text = "次へ"
        '
        'frmTextSearch
        '
        AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        ClientSize = New System.Drawing.Size(306, 128)
        Controls.Add(cmdNext)
        Controls.Add(rdSearch2)
        Controls.Add(rdSearch1)
        Controls.Add(txtSearch)
        Controls.Add(Label2)
        Controls.Add(Label1)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Name = "frmTextSearch"
        StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Text = "テキスト編集"
        ResumeLayout(False)
        PerformLayout()

    End Sub

#End Region
End Class
