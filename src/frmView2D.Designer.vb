<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmView2D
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.M_E_Data = New System.Windows.Forms.ToolStripMenuItem
        Me.M_View = New System.Windows.Forms.ToolStripMenuItem
        Me.M_V_Edge = New System.Windows.Forms.ToolStripMenuItem
        Me.M_V_Axis = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Color = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_IColor = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Yaxis = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Xaxis = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.M_C_Back = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.pctGraph = New System.Windows.Forms.PictureBox
        Me.MenuStrip1.SuspendLayout()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit, Me.M_View, Me.M_Color})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(432, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_File
        '
        Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_Save, Me.ToolStripSeparator1, Me.M_F_eXit})
        Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_File.MergeIndex = 1
        Me.M_File.Name = "M_File"
        Me.M_File.Size = New System.Drawing.Size(70, 20)
        Me.M_File.Text = "ファイル(&F)"
        '
        'M_F_Save
        '
        Me.M_F_Save.Name = "M_F_Save"
        Me.M_F_Save.Size = New System.Drawing.Size(180, 22)
        Me.M_F_Save.Text = "名前を付けて保存(&S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'M_F_eXit
        '
        Me.M_F_eXit.Name = "M_F_eXit"
        Me.M_F_eXit.Size = New System.Drawing.Size(180, 22)
        Me.M_F_eXit.Text = "終了(&X)"
        '
        'M_Edit
        '
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Copy, Me.ToolStripSeparator2, Me.M_E_Data})
        Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Edit.MergeIndex = 2
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(60, 20)
        Me.M_Edit.Text = "編集(&E)"
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(152, 22)
        Me.M_E_Copy.Text = "画面コピー(&C)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'M_E_Data
        '
        Me.M_E_Data.Name = "M_E_Data"
        Me.M_E_Data.Size = New System.Drawing.Size(152, 22)
        Me.M_E_Data.Text = "データ表示(&D)"
        '
        'M_View
        '
        Me.M_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_V_Edge, Me.M_V_Axis})
        Me.M_View.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_View.MergeIndex = 3
        Me.M_View.Name = "M_View"
        Me.M_View.Size = New System.Drawing.Size(61, 20)
        Me.M_View.Text = "表示(&V)"
        Me.M_View.Visible = False
        '
        'M_V_Edge
        '
        Me.M_V_Edge.Name = "M_V_Edge"
        Me.M_V_Edge.Size = New System.Drawing.Size(186, 22)
        Me.M_V_Edge.Text = "縁モード[ON/OFF](&E)"
        '
        'M_V_Axis
        '
        Me.M_V_Axis.Name = "M_V_Axis"
        Me.M_V_Axis.Size = New System.Drawing.Size(186, 22)
        Me.M_V_Axis.Text = "座標軸[ON/OFF](&A)"
        '
        'M_Color
        '
        Me.M_Color.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_C_IColor, Me.M_C_Yaxis, Me.M_C_Xaxis, Me.ToolStripSeparator3, Me.M_C_Back})
        Me.M_Color.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Color.MergeIndex = 4
        Me.M_Color.Name = "M_Color"
        Me.M_Color.Size = New System.Drawing.Size(49, 20)
        Me.M_Color.Text = "色(&C)"
        Me.M_Color.Visible = False
        '
        'M_C_IColor
        '
        Me.M_C_IColor.Name = "M_C_IColor"
        Me.M_C_IColor.Size = New System.Drawing.Size(163, 22)
        Me.M_C_IColor.Text = "指定色(&I)"
        '
        'M_C_Yaxis
        '
        Me.M_C_Yaxis.Name = "M_C_Yaxis"
        Me.M_C_Yaxis.Size = New System.Drawing.Size(163, 22)
        Me.M_C_Yaxis.Text = "Y値による虹色(&Y)"
        '
        'M_C_Xaxis
        '
        Me.M_C_Xaxis.Name = "M_C_Xaxis"
        Me.M_C_Xaxis.Size = New System.Drawing.Size(163, 22)
        Me.M_C_Xaxis.Text = "X値による虹色(&X)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(160, 6)
        '
        'M_C_Back
        '
        Me.M_C_Back.Name = "M_C_Back"
        Me.M_C_Back.Size = New System.Drawing.Size(163, 22)
        Me.M_C_Back.Text = "背景[白/黒](&B)"
        '
        'pctGraph
        '
        Me.pctGraph.BackColor = System.Drawing.Color.White
        Me.pctGraph.Location = New System.Drawing.Point(0, 27)
        Me.pctGraph.Name = "pctGraph"
        Me.pctGraph.Size = New System.Drawing.Size(100, 50)
        Me.pctGraph.TabIndex = 1
        Me.pctGraph.TabStop = False
        '
        'frmView2D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 245)
        Me.Controls.Add(Me.pctGraph)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmView2D"
        Me.Text = "View2D"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_eXit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_E_Data As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_Edge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_V_Axis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_IColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Xaxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_C_Yaxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_C_Back As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pctGraph As System.Windows.Forms.PictureBox
End Class
