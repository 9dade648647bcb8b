Partial Class frmMGraph
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'NOTE: It can be modified using the Windows Form Designer.  
    'NOTE: Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.pnlGraph = New System.Windows.Forms.Panel
        Me.cmdGPaste = New System.Windows.Forms.Button
        Me.cmdExplain = New System.Windows.Forms.Button
        Me.cmdVForwad = New System.Windows.Forms.Button
        Me.cmdGCopy = New System.Windows.Forms.Button
        Me.cmdCenter = New System.Windows.Forms.Button
        Me.cmdFFT = New System.Windows.Forms.Button
        Me.cmdVBack = New System.Windows.Forms.Button
        Me.cmdVExpand = New System.Windows.Forms.Button
        Me.cmdMissing = New System.Windows.Forms.Button
        Me.cmdScDown = New System.Windows.Forms.Button
        Me.cmdScMid = New System.Windows.Forms.Button
        Me.cmdScUp = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdTAlign = New System.Windows.Forms.Button
        Me.cmdHAlign = New System.Windows.Forms.Button
        Me.cmdVAlign = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtDNo = New System.Windows.Forms.TextBox
        Me.txtDN1 = New System.Windows.Forms.TextBox
        Me.txtNRight = New System.Windows.Forms.Button
        Me.txtNLeft = New System.Windows.Forms.Button
        Me.cmdSpred = New System.Windows.Forms.Button
        Me.cmdNarrow = New System.Windows.Forms.Button
        Me.txtDispNo = New System.Windows.Forms.TextBox
        Me.txtDispStart = New System.Windows.Forms.TextBox
        Me.cmdQCursor = New System.Windows.Forms.Button
        Me.cmdInfo = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdDataDisp = New System.Windows.Forms.Button
        Me.hsbRegion = New System.Windows.Forms.HScrollBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdGraph = New System.Windows.Forms.Button
        Me.cmdSet = New System.Windows.Forms.Button
        Me.cmdVCursor = New System.Windows.Forms.Button
        Me.cmdHCursor = New System.Windows.Forms.Button
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cmdGRight = New System.Windows.Forms.Button
        Me.cmdGLeft = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.pctGraph = New System.Windows.Forms.PictureBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem
        Me.MF_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ME_GDCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ME_GDPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Set = New System.Windows.Forms.ToolStripMenuItem
        Me.M_S_Point = New System.Windows.Forms.ToolStripMenuItem
        Me.M_S_Notes = New System.Windows.Forms.ToolStripMenuItem
        Me.M_S_SubAxis = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_Phase = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_Hnadle = New System.Windows.Forms.ToolStripSeparator
        Me.M_S_Axis = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_CharSize = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_Point08 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_Point09 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_Point10 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_Point11 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_RAxis = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_RAxis900 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_RAxis875 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS_RAxis850 = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Comment = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.M_C_Editend = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlSet = New System.Windows.Forms.Panel
        Me.rdbData2 = New System.Windows.Forms.RadioButton
        Me.rdbData1 = New System.Windows.Forms.RadioButton
        Me.lblTH = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdGSet = New System.Windows.Forms.Button
        Me.txtGHeight = New System.Windows.Forms.TextBox
        Me.txtGUpper = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtPStep = New System.Windows.Forms.TextBox
        Me.lstVisual = New System.Windows.Forms.ListBox
        Me.cmdASet = New System.Windows.Forms.Button
        Me.cmdAReset = New System.Windows.Forms.Button
        Me.txtAMin = New System.Windows.Forms.TextBox
        Me.txtAMax = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblVarname = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.MS_VNotes = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlGraph.SuspendLayout()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlSet.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGraph
        '
        Me.pnlGraph.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlGraph.Controls.Add(Me.cmdGPaste)
        Me.pnlGraph.Controls.Add(Me.cmdExplain)
        Me.pnlGraph.Controls.Add(Me.cmdVForwad)
        Me.pnlGraph.Controls.Add(Me.cmdGCopy)
        Me.pnlGraph.Controls.Add(Me.cmdCenter)
        Me.pnlGraph.Controls.Add(Me.cmdFFT)
        Me.pnlGraph.Controls.Add(Me.cmdVBack)
        Me.pnlGraph.Controls.Add(Me.cmdVExpand)
        Me.pnlGraph.Controls.Add(Me.cmdMissing)
        Me.pnlGraph.Controls.Add(Me.cmdScDown)
        Me.pnlGraph.Controls.Add(Me.cmdScMid)
        Me.pnlGraph.Controls.Add(Me.cmdScUp)
        Me.pnlGraph.Controls.Add(Me.Label13)
        Me.pnlGraph.Controls.Add(Me.cmdTAlign)
        Me.pnlGraph.Controls.Add(Me.cmdHAlign)
        Me.pnlGraph.Controls.Add(Me.cmdVAlign)
        Me.pnlGraph.Controls.Add(Me.Label12)
        Me.pnlGraph.Controls.Add(Me.txtDNo)
        Me.pnlGraph.Controls.Add(Me.txtDN1)
        Me.pnlGraph.Controls.Add(Me.txtNRight)
        Me.pnlGraph.Controls.Add(Me.txtNLeft)
        Me.pnlGraph.Controls.Add(Me.cmdSpred)
        Me.pnlGraph.Controls.Add(Me.cmdNarrow)
        Me.pnlGraph.Controls.Add(Me.txtDispNo)
        Me.pnlGraph.Controls.Add(Me.txtDispStart)
        Me.pnlGraph.Controls.Add(Me.cmdQCursor)
        Me.pnlGraph.Controls.Add(Me.cmdInfo)
        Me.pnlGraph.Controls.Add(Me.Label8)
        Me.pnlGraph.Controls.Add(Me.Label7)
        Me.pnlGraph.Controls.Add(Me.Label6)
        Me.pnlGraph.Controls.Add(Me.cmdDataDisp)
        Me.pnlGraph.Controls.Add(Me.hsbRegion)
        Me.pnlGraph.Controls.Add(Me.Label1)
        Me.pnlGraph.Controls.Add(Me.cmdGraph)
        Me.pnlGraph.Controls.Add(Me.cmdSet)
        Me.pnlGraph.Controls.Add(Me.cmdVCursor)
        Me.pnlGraph.Controls.Add(Me.cmdHCursor)
        Me.pnlGraph.Location = New System.Drawing.Point(0, 27)
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.Size = New System.Drawing.Size(180, 390)
        Me.pnlGraph.TabIndex = 5
        '
        'cmdGPaste
        '
        Me.cmdGPaste.Location = New System.Drawing.Point(113, 311)
        Me.cmdGPaste.Name = "cmdGPaste"
        Me.cmdGPaste.Size = New System.Drawing.Size(51, 23)
        Me.cmdGPaste.TabIndex = 45
        Me.cmdGPaste.Text = "復帰"
        Me.cmdGPaste.UseVisualStyleBackColor = True
        '
        'cmdExplain
        '
        Me.cmdExplain.Location = New System.Drawing.Point(127, 13)
        Me.cmdExplain.Name = "cmdExplain"
        Me.cmdExplain.Size = New System.Drawing.Size(39, 23)
        Me.cmdExplain.TabIndex = 41
        Me.cmdExplain.Text = "解説"
        Me.cmdExplain.UseVisualStyleBackColor = True
        '
        'cmdVForwad
        '
        Me.cmdVForwad.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdVForwad.Location = New System.Drawing.Point(141, 220)
        Me.cmdVForwad.Name = "cmdVForwad"
        Me.cmdVForwad.Size = New System.Drawing.Size(23, 24)
        Me.cmdVForwad.TabIndex = 44
        Me.cmdVForwad.Text = ">"
        Me.cmdVForwad.UseVisualStyleBackColor = True
        '
        'cmdGCopy
        '
        Me.cmdGCopy.Location = New System.Drawing.Point(37, 311)
        Me.cmdGCopy.Name = "cmdGCopy"
        Me.cmdGCopy.Size = New System.Drawing.Size(74, 23)
        Me.cmdGCopy.TabIndex = 8
        Me.cmdGCopy.Text = "グラフ記憶"
        Me.cmdGCopy.UseVisualStyleBackColor = True
        '
        'cmdCenter
        '
        Me.cmdCenter.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdCenter.Location = New System.Drawing.Point(17, 220)
        Me.cmdCenter.Name = "cmdCenter"
        Me.cmdCenter.Size = New System.Drawing.Size(52, 24)
        Me.cmdCenter.TabIndex = 43
        Me.cmdCenter.Text = "再表示"
        Me.cmdCenter.UseVisualStyleBackColor = True
        '
        'cmdFFT
        '
        Me.cmdFFT.Location = New System.Drawing.Point(37, 337)
        Me.cmdFFT.Name = "cmdFFT"
        Me.cmdFFT.Size = New System.Drawing.Size(127, 24)
        Me.cmdFFT.TabIndex = 39
        Me.cmdFFT.Text = "周波数解析へ"
        Me.cmdFFT.UseVisualStyleBackColor = True
        '
        'cmdVBack
        '
        Me.cmdVBack.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdVBack.Location = New System.Drawing.Point(118, 220)
        Me.cmdVBack.Name = "cmdVBack"
        Me.cmdVBack.Size = New System.Drawing.Size(23, 24)
        Me.cmdVBack.TabIndex = 42
        Me.cmdVBack.Text = "<"
        Me.cmdVBack.UseVisualStyleBackColor = True
        '
        'cmdVExpand
        '
        Me.cmdVExpand.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdVExpand.Location = New System.Drawing.Point(78, 220)
        Me.cmdVExpand.Name = "cmdVExpand"
        Me.cmdVExpand.Size = New System.Drawing.Size(40, 24)
        Me.cmdVExpand.TabIndex = 41
        Me.cmdVExpand.Text = "拡大"
        Me.cmdVExpand.UseVisualStyleBackColor = True
        '
        'cmdMissing
        '
        Me.cmdMissing.Location = New System.Drawing.Point(14, 38)
        Me.cmdMissing.Name = "cmdMissing"
        Me.cmdMissing.Size = New System.Drawing.Size(72, 23)
        Me.cmdMissing.TabIndex = 28
        Me.cmdMissing.Text = "欠損表示"
        Me.cmdMissing.UseVisualStyleBackColor = True
        '
        'cmdScDown
        '
        Me.cmdScDown.Location = New System.Drawing.Point(129, 278)
        Me.cmdScDown.Name = "cmdScDown"
        Me.cmdScDown.Size = New System.Drawing.Size(38, 24)
        Me.cmdScDown.TabIndex = 40
        Me.cmdScDown.Text = "Dwn"
        Me.cmdScDown.UseVisualStyleBackColor = True
        '
        'cmdScMid
        '
        Me.cmdScMid.Location = New System.Drawing.Point(91, 278)
        Me.cmdScMid.Name = "cmdScMid"
        Me.cmdScMid.Size = New System.Drawing.Size(38, 24)
        Me.cmdScMid.TabIndex = 39
        Me.cmdScMid.Text = "0"
        Me.cmdScMid.UseVisualStyleBackColor = True
        '
        'cmdScUp
        '
        Me.cmdScUp.Location = New System.Drawing.Point(54, 278)
        Me.cmdScUp.Name = "cmdScUp"
        Me.cmdScUp.Size = New System.Drawing.Size(38, 24)
        Me.cmdScUp.TabIndex = 38
        Me.cmdScUp.Text = "Up"
        Me.cmdScUp.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 283)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "軸文字"
        '
        'cmdTAlign
        '
        Me.cmdTAlign.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdTAlign.Location = New System.Drawing.Point(52, 250)
        Me.cmdTAlign.Name = "cmdTAlign"
        Me.cmdTAlign.Size = New System.Drawing.Size(40, 24)
        Me.cmdTAlign.TabIndex = 35
        Me.cmdTAlign.Text = "全＿|"
        Me.cmdTAlign.UseVisualStyleBackColor = True
        '
        'cmdHAlign
        '
        Me.cmdHAlign.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdHAlign.Location = New System.Drawing.Point(91, 250)
        Me.cmdHAlign.Name = "cmdHAlign"
        Me.cmdHAlign.Size = New System.Drawing.Size(38, 24)
        Me.cmdHAlign.TabIndex = 33
        Me.cmdHAlign.Text = "横 |"
        Me.cmdHAlign.UseVisualStyleBackColor = True
        '
        'cmdVAlign
        '
        Me.cmdVAlign.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdVAlign.Location = New System.Drawing.Point(128, 250)
        Me.cmdVAlign.Name = "cmdVAlign"
        Me.cmdVAlign.Size = New System.Drawing.Size(38, 24)
        Me.cmdVAlign.TabIndex = 34
        Me.cmdVAlign.Text = "縦＝"
        Me.cmdVAlign.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 256)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "整列"
        '
        'txtDNo
        '
        Me.txtDNo.Location = New System.Drawing.Point(137, 89)
        Me.txtDNo.Name = "txtDNo"
        Me.txtDNo.Size = New System.Drawing.Size(30, 19)
        Me.txtDNo.TabIndex = 31
        Me.txtDNo.Text = "100"
        '
        'txtDN1
        '
        Me.txtDN1.Location = New System.Drawing.Point(137, 67)
        Me.txtDN1.Name = "txtDN1"
        Me.txtDN1.Size = New System.Drawing.Size(30, 19)
        Me.txtDN1.TabIndex = 8
        Me.txtDN1.Text = "10"
        '
        'txtNRight
        '
        Me.txtNRight.Location = New System.Drawing.Point(117, 67)
        Me.txtNRight.Name = "txtNRight"
        Me.txtNRight.Size = New System.Drawing.Size(20, 20)
        Me.txtNRight.TabIndex = 30
        Me.txtNRight.Text = ">"
        Me.txtNRight.UseVisualStyleBackColor = True
        '
        'txtNLeft
        '
        Me.txtNLeft.Location = New System.Drawing.Point(47, 67)
        Me.txtNLeft.Name = "txtNLeft"
        Me.txtNLeft.Size = New System.Drawing.Size(20, 20)
        Me.txtNLeft.TabIndex = 29
        Me.txtNLeft.Text = "<"
        Me.txtNLeft.UseVisualStyleBackColor = True
        '
        'cmdSpred
        '
        Me.cmdSpred.Location = New System.Drawing.Point(117, 89)
        Me.cmdSpred.Name = "cmdSpred"
        Me.cmdSpred.Size = New System.Drawing.Size(20, 20)
        Me.cmdSpred.TabIndex = 28
        Me.cmdSpred.Text = ">"
        Me.cmdSpred.UseVisualStyleBackColor = True
        '
        'cmdNarrow
        '
        Me.cmdNarrow.Location = New System.Drawing.Point(47, 88)
        Me.cmdNarrow.Name = "cmdNarrow"
        Me.cmdNarrow.Size = New System.Drawing.Size(20, 20)
        Me.cmdNarrow.TabIndex = 27
        Me.cmdNarrow.Text = "<"
        Me.cmdNarrow.UseVisualStyleBackColor = True
        '
        'txtDispNo
        '
        Me.txtDispNo.Location = New System.Drawing.Point(67, 89)
        Me.txtDispNo.Name = "txtDispNo"
        Me.txtDispNo.Size = New System.Drawing.Size(54, 19)
        Me.txtDispNo.TabIndex = 16
        Me.txtDispNo.Text = "500"
        '
        'txtDispStart
        '
        Me.txtDispStart.Location = New System.Drawing.Point(66, 67)
        Me.txtDispStart.Name = "txtDispStart"
        Me.txtDispStart.Size = New System.Drawing.Size(54, 19)
        Me.txtDispStart.TabIndex = 18
        Me.txtDispStart.Text = "0"
        '
        'cmdQCursor
        '
        Me.cmdQCursor.Location = New System.Drawing.Point(16, 196)
        Me.cmdQCursor.Name = "cmdQCursor"
        Me.cmdQCursor.Size = New System.Drawing.Size(48, 23)
        Me.cmdQCursor.TabIndex = 24
        Me.cmdQCursor.Text = "追跡"
        Me.cmdQCursor.UseVisualStyleBackColor = True
        '
        'cmdInfo
        '
        Me.cmdInfo.Location = New System.Drawing.Point(116, 171)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(48, 24)
        Me.cmdInfo.TabIndex = 15
        Me.cmdInfo.Text = "情報"
        Me.cmdInfo.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 177)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 12)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "カーソル"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "個数"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "開始"
        '
        'cmdDataDisp
        '
        Me.cmdDataDisp.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdDataDisp.Location = New System.Drawing.Point(65, 171)
        Me.cmdDataDisp.Name = "cmdDataDisp"
        Me.cmdDataDisp.Size = New System.Drawing.Size(48, 24)
        Me.cmdDataDisp.TabIndex = 1
        Me.cmdDataDisp.Text = "データ"
        Me.cmdDataDisp.UseVisualStyleBackColor = True
        '
        'hsbRegion
        '
        Me.hsbRegion.CausesValidation = False
        Me.hsbRegion.LargeChange = 500
        Me.hsbRegion.Location = New System.Drawing.Point(20, 142)
        Me.hsbRegion.Maximum = 1000
        Me.hsbRegion.Name = "hsbRegion"
        Me.hsbRegion.Size = New System.Drawing.Size(144, 23)
        Me.hsbRegion.SmallChange = 10
        Me.hsbRegion.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "計測データ分析"
        '
        'cmdGraph
        '
        Me.cmdGraph.Location = New System.Drawing.Point(47, 115)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.Size = New System.Drawing.Size(121, 24)
        Me.cmdGraph.TabIndex = 8
        Me.cmdGraph.Text = "初期グラフ表示"
        Me.cmdGraph.UseVisualStyleBackColor = True
        '
        'cmdSet
        '
        Me.cmdSet.Location = New System.Drawing.Point(92, 38)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.Size = New System.Drawing.Size(76, 23)
        Me.cmdSet.TabIndex = 7
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = True
        '
        'cmdVCursor
        '
        Me.cmdVCursor.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdVCursor.Location = New System.Drawing.Point(116, 194)
        Me.cmdVCursor.Name = "cmdVCursor"
        Me.cmdVCursor.Size = New System.Drawing.Size(48, 24)
        Me.cmdVCursor.TabIndex = 0
        Me.cmdVCursor.Text = "垂直"
        Me.cmdVCursor.UseVisualStyleBackColor = True
        '
        'cmdHCursor
        '
        Me.cmdHCursor.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdHCursor.Location = New System.Drawing.Point(65, 194)
        Me.cmdHCursor.Name = "cmdHCursor"
        Me.cmdHCursor.Size = New System.Drawing.Size(48, 24)
        Me.cmdHCursor.TabIndex = 5
        Me.cmdHCursor.Text = "水平"
        Me.cmdHCursor.UseVisualStyleBackColor = True
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Location = New System.Drawing.Point(15, 38)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(59, 12)
        Me.lblPeriod.TabIndex = 41
        Me.lblPeriod.Text = "標本周期："
        '
        'cmdGRight
        '
        Me.cmdGRight.Location = New System.Drawing.Point(65, 313)
        Me.cmdGRight.Name = "cmdGRight"
        Me.cmdGRight.Size = New System.Drawing.Size(20, 23)
        Me.cmdGRight.TabIndex = 14
        Me.cmdGRight.Text = "＞"
        Me.cmdGRight.UseVisualStyleBackColor = True
        '
        'cmdGLeft
        '
        Me.cmdGLeft.Location = New System.Drawing.Point(45, 313)
        Me.cmdGLeft.Name = "cmdGLeft"
        Me.cmdGLeft.Size = New System.Drawing.Size(20, 23)
        Me.cmdGLeft.TabIndex = 13
        Me.cmdGLeft.Text = "＜"
        Me.cmdGLeft.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 318)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "位相"
        '
        'pctGraph
        '
        Me.pctGraph.BackColor = System.Drawing.Color.White
        Me.pctGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctGraph.Location = New System.Drawing.Point(186, 27)
        Me.pctGraph.Name = "pctGraph"
        Me.pctGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctGraph.Size = New System.Drawing.Size(518, 344)
        Me.pctGraph.TabIndex = 4
        Me.pctGraph.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit, Me.M_Set, Me.M_Comment})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(888, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_File
        '
        Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MF_Save, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripSeparator3, Me.M_F_eXit})
        Me.M_File.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_File.MergeIndex = 1
        Me.M_File.Name = "M_File"
        Me.M_File.Size = New System.Drawing.Size(67, 20)
        Me.M_File.Text = "ファイル(&F)"
        '
        'MF_Save
        '
        Me.MF_Save.Name = "MF_Save"
        Me.MF_Save.Size = New System.Drawing.Size(211, 22)
        Me.MF_Save.Text = "名前を付けて画像を保存(&S)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItem1.Text = "名前を付けて情報を保存(&O)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItem2.Text = "情報の読み込み(&I)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(208, 6)
        '
        'M_F_eXit
        '
        Me.M_F_eXit.Name = "M_F_eXit"
        Me.M_F_eXit.Size = New System.Drawing.Size(211, 22)
        Me.M_F_eXit.Text = "終了(&X)"
        '
        'M_Edit
        '
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Copy, Me.ToolStripSeparator1, Me.ME_GDCopy, Me.ME_GDPaste})
        Me.M_Edit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Edit.MergeIndex = 2
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(57, 20)
        Me.M_Edit.Text = "編集(&E)"
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(173, 22)
        Me.M_E_Copy.Text = "画面コピー(&C)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(170, 6)
        '
        'ME_GDCopy
        '
        Me.ME_GDCopy.Name = "ME_GDCopy"
        Me.ME_GDCopy.Size = New System.Drawing.Size(173, 22)
        Me.ME_GDCopy.Text = "グラフデータコピー(&G)"
        '
        'ME_GDPaste
        '
        Me.ME_GDPaste.Name = "ME_GDPaste"
        Me.ME_GDPaste.Size = New System.Drawing.Size(173, 22)
        Me.ME_GDPaste.Text = "グラフデータ貼付け(&P)"
        '
        'M_Set
        '
        Me.M_Set.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_S_Point, Me.M_S_Notes, Me.MS_VNotes, Me.M_S_SubAxis, Me.MS_Phase, Me.ToolStripMenuItem3, Me.MS_Hnadle, Me.M_S_Axis, Me.MS_CharSize, Me.MS_RAxis})
        Me.M_Set.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Set.MergeIndex = 3
        Me.M_Set.Name = "M_Set"
        Me.M_Set.Size = New System.Drawing.Size(57, 20)
        Me.M_Set.Text = "設定(&S)"
        '
        'M_S_Point
        '
        Me.M_S_Point.Name = "M_S_Point"
        Me.M_S_Point.Size = New System.Drawing.Size(207, 22)
        Me.M_S_Point.Text = "データポイント [ON/OFF](&D)"
        '
        'M_S_Notes
        '
        Me.M_S_Notes.Name = "M_S_Notes"
        Me.M_S_Notes.Size = New System.Drawing.Size(207, 22)
        Me.M_S_Notes.Text = "凡例 [ON/OFF](&N)"
        '
        'M_S_SubAxis
        '
        Me.M_S_SubAxis.Name = "M_S_SubAxis"
        Me.M_S_SubAxis.Size = New System.Drawing.Size(207, 22)
        Me.M_S_SubAxis.Text = "補助軸[ON/OFF](&B)"
        '
        'MS_Phase
        '
        Me.MS_Phase.Name = "MS_Phase"
        Me.MS_Phase.Size = New System.Drawing.Size(207, 22)
        Me.MS_Phase.Text = "Phase [ON/OFF](&P)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem3.Text = "ハンドル表示[ON/OFF](&H)"
        '
        'MS_Hnadle
        '
        Me.MS_Hnadle.Name = "MS_Hnadle"
        Me.MS_Hnadle.Size = New System.Drawing.Size(204, 6)
        '
        'M_S_Axis
        '
        Me.M_S_Axis.Enabled = False
        Me.M_S_Axis.Name = "M_S_Axis"
        Me.M_S_Axis.Size = New System.Drawing.Size(207, 22)
        Me.M_S_Axis.Text = "軸設定(&A)"
        Me.M_S_Axis.Visible = False
        '
        'MS_CharSize
        '
        Me.MS_CharSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MS_Point08, Me.MS_Point09, Me.MS_Point10, Me.MS_Point11})
        Me.MS_CharSize.Name = "MS_CharSize"
        Me.MS_CharSize.Size = New System.Drawing.Size(207, 22)
        Me.MS_CharSize.Text = "文字サイズ(&S)"
        '
        'MS_Point08
        '
        Me.MS_Point08.Name = "MS_Point08"
        Me.MS_Point08.Size = New System.Drawing.Size(167, 22)
        Me.MS_Point08.Text = "8 ポイント"
        '
        'MS_Point09
        '
        Me.MS_Point09.Name = "MS_Point09"
        Me.MS_Point09.Size = New System.Drawing.Size(167, 22)
        Me.MS_Point09.Text = "9 ポイント（標準）"
        '
        'MS_Point10
        '
        Me.MS_Point10.Name = "MS_Point10"
        Me.MS_Point10.Size = New System.Drawing.Size(167, 22)
        Me.MS_Point10.Text = "10 ポイント"
        '
        'MS_Point11
        '
        Me.MS_Point11.Name = "MS_Point11"
        Me.MS_Point11.Size = New System.Drawing.Size(167, 22)
        Me.MS_Point11.Text = "11 ポイント"
        '
        'MS_RAxis
        '
        Me.MS_RAxis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MS_RAxis900, Me.MS_RAxis875, Me.MS_RAxis850})
        Me.MS_RAxis.Name = "MS_RAxis"
        Me.MS_RAxis.Size = New System.Drawing.Size(207, 22)
        Me.MS_RAxis.Text = "右軸位置(&R)"
        '
        'MS_RAxis900
        '
        Me.MS_RAxis900.Name = "MS_RAxis900"
        Me.MS_RAxis900.Size = New System.Drawing.Size(140, 22)
        Me.MS_RAxis900.Text = "900（標準）"
        '
        'MS_RAxis875
        '
        Me.MS_RAxis875.Name = "MS_RAxis875"
        Me.MS_RAxis875.Size = New System.Drawing.Size(140, 22)
        Me.MS_RAxis875.Text = "875"
        '
        'MS_RAxis850
        '
        Me.MS_RAxis850.Name = "MS_RAxis850"
        Me.MS_RAxis850.Size = New System.Drawing.Size(140, 22)
        Me.MS_RAxis850.Text = "850"
        '
        'M_Comment
        '
        Me.M_Comment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_C_Add, Me.M_C_Delete, Me.M_C_Editend})
        Me.M_Comment.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.M_Comment.MergeIndex = 4
        Me.M_Comment.Name = "M_Comment"
        Me.M_Comment.Size = New System.Drawing.Size(82, 20)
        Me.M_Comment.Text = "文字追加(&C)"
        '
        'M_C_Add
        '
        Me.M_C_Add.Name = "M_C_Add"
        Me.M_C_Add.Size = New System.Drawing.Size(166, 22)
        Me.M_C_Add.Text = "追加(&A)"
        '
        'M_C_Delete
        '
        Me.M_C_Delete.Name = "M_C_Delete"
        Me.M_C_Delete.Size = New System.Drawing.Size(166, 22)
        Me.M_C_Delete.Text = "削除(&D)"
        '
        'M_C_Editend
        '
        Me.M_C_Editend.Name = "M_C_Editend"
        Me.M_C_Editend.Size = New System.Drawing.Size(166, 22)
        Me.M_C_Editend.Text = "追加・削除終了(&E)"
        '
        'pnlSet
        '
        Me.pnlSet.Controls.Add(Me.rdbData2)
        Me.pnlSet.Controls.Add(Me.rdbData1)
        Me.pnlSet.Controls.Add(Me.lblPeriod)
        Me.pnlSet.Controls.Add(Me.lblTH)
        Me.pnlSet.Controls.Add(Me.Label11)
        Me.pnlSet.Controls.Add(Me.Label5)
        Me.pnlSet.Controls.Add(Me.cmdGSet)
        Me.pnlSet.Controls.Add(Me.txtGHeight)
        Me.pnlSet.Controls.Add(Me.txtGUpper)
        Me.pnlSet.Controls.Add(Me.Label14)
        Me.pnlSet.Controls.Add(Me.Label15)
        Me.pnlSet.Controls.Add(Me.Label17)
        Me.pnlSet.Controls.Add(Me.txtPStep)
        Me.pnlSet.Controls.Add(Me.lstVisual)
        Me.pnlSet.Controls.Add(Me.cmdASet)
        Me.pnlSet.Controls.Add(Me.cmdAReset)
        Me.pnlSet.Controls.Add(Me.txtAMin)
        Me.pnlSet.Controls.Add(Me.txtAMax)
        Me.pnlSet.Controls.Add(Me.Label10)
        Me.pnlSet.Controls.Add(Me.Label9)
        Me.pnlSet.Controls.Add(Me.lblVarname)
        Me.pnlSet.Controls.Add(Me.Label4)
        Me.pnlSet.Controls.Add(Me.Label3)
        Me.pnlSet.Controls.Add(Me.Label2)
        Me.pnlSet.Controls.Add(Me.cmdGLeft)
        Me.pnlSet.Controls.Add(Me.cmdGRight)
        Me.pnlSet.Location = New System.Drawing.Point(710, 27)
        Me.pnlSet.Name = "pnlSet"
        Me.pnlSet.Size = New System.Drawing.Size(170, 379)
        Me.pnlSet.TabIndex = 7
        '
        'rdbData2
        '
        Me.rdbData2.AutoSize = True
        Me.rdbData2.Location = New System.Drawing.Point(78, 14)
        Me.rdbData2.Name = "rdbData2"
        Me.rdbData2.Size = New System.Drawing.Size(71, 16)
        Me.rdbData2.TabIndex = 40
        Me.rdbData2.Text = "解析結果"
        Me.rdbData2.UseVisualStyleBackColor = True
        '
        'rdbData1
        '
        Me.rdbData1.AutoSize = True
        Me.rdbData1.Checked = True
        Me.rdbData1.Location = New System.Drawing.Point(17, 14)
        Me.rdbData1.Name = "rdbData1"
        Me.rdbData1.Size = New System.Drawing.Size(51, 16)
        Me.rdbData1.TabIndex = 39
        Me.rdbData1.TabStop = True
        Me.rdbData1.Text = "データ"
        Me.rdbData1.UseVisualStyleBackColor = True
        '
        'lblTH
        '
        Me.lblTH.AutoSize = True
        Me.lblTH.Location = New System.Drawing.Point(76, 294)
        Me.lblTH.Name = "lblTH"
        Me.lblTH.Size = New System.Drawing.Size(35, 12)
        Me.lblTH.TabIndex = 38
        Me.lblTH.Text = "0/600"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(21, 294)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 12)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "確認T/H"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "選択変数"
        '
        'cmdGSet
        '
        Me.cmdGSet.Location = New System.Drawing.Point(112, 244)
        Me.cmdGSet.Name = "cmdGSet"
        Me.cmdGSet.Size = New System.Drawing.Size(46, 23)
        Me.cmdGSet.TabIndex = 35
        Me.cmdGSet.Text = "設定"
        Me.cmdGSet.UseVisualStyleBackColor = True
        '
        'txtGHeight
        '
        Me.txtGHeight.Location = New System.Drawing.Point(123, 269)
        Me.txtGHeight.Name = "txtGHeight"
        Me.txtGHeight.Size = New System.Drawing.Size(34, 19)
        Me.txtGHeight.TabIndex = 33
        Me.txtGHeight.Text = "600"
        '
        'txtGUpper
        '
        Me.txtGUpper.Location = New System.Drawing.Point(48, 269)
        Me.txtGUpper.Name = "txtGUpper"
        Me.txtGUpper.Size = New System.Drawing.Size(34, 19)
        Me.txtGUpper.TabIndex = 32
        Me.txtGUpper.Text = "0"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(83, 272)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 12)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "Height"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(21, 272)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 12)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Top"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(13, 249)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(95, 12)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "座標設定 (0-870)"
        '
        'txtPStep
        '
        Me.txtPStep.Location = New System.Drawing.Point(88, 315)
        Me.txtPStep.Name = "txtPStep"
        Me.txtPStep.Size = New System.Drawing.Size(32, 19)
        Me.txtPStep.TabIndex = 27
        Me.txtPStep.Text = "10"
        '
        'lstVisual
        '
        Me.lstVisual.FormattingEnabled = True
        Me.lstVisual.ItemHeight = 12
        Me.lstVisual.Location = New System.Drawing.Point(15, 76)
        Me.lstVisual.Name = "lstVisual"
        Me.lstVisual.Size = New System.Drawing.Size(143, 64)
        Me.lstVisual.TabIndex = 21
        '
        'cmdASet
        '
        Me.cmdASet.Location = New System.Drawing.Point(74, 168)
        Me.cmdASet.Name = "cmdASet"
        Me.cmdASet.Size = New System.Drawing.Size(42, 23)
        Me.cmdASet.TabIndex = 20
        Me.cmdASet.Text = "設定"
        Me.cmdASet.UseVisualStyleBackColor = True
        '
        'cmdAReset
        '
        Me.cmdAReset.Location = New System.Drawing.Point(116, 168)
        Me.cmdAReset.Name = "cmdAReset"
        Me.cmdAReset.Size = New System.Drawing.Size(42, 23)
        Me.cmdAReset.TabIndex = 19
        Me.cmdAReset.Text = "戻す"
        Me.cmdAReset.UseVisualStyleBackColor = True
        '
        'txtAMin
        '
        Me.txtAMin.Location = New System.Drawing.Point(62, 217)
        Me.txtAMin.Name = "txtAMin"
        Me.txtAMin.Size = New System.Drawing.Size(96, 19)
        Me.txtAMin.TabIndex = 18
        '
        'txtAMax
        '
        Me.txtAMax.Location = New System.Drawing.Point(62, 194)
        Me.txtAMax.Name = "txtAMax"
        Me.txtAMax.Size = New System.Drawing.Size(95, 19)
        Me.txtAMax.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(27, 220)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "最小"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 199)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "最大"
        '
        'lblVarname
        '
        Me.lblVarname.AutoSize = True
        Me.lblVarname.Location = New System.Drawing.Point(71, 151)
        Me.lblVarname.Name = "lblVarname"
        Me.lblVarname.Size = New System.Drawing.Size(41, 12)
        Me.lblVarname.TabIndex = 3
        Me.lblVarname.Text = "変数名"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 173)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "実軸設定"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "可視(LC)/選択(RC)"
        '
        'MS_VNotes
        '
        Me.MS_VNotes.Name = "MS_VNotes"
        Me.MS_VNotes.Size = New System.Drawing.Size(207, 22)
        Me.MS_VNotes.Text = "凡例縦表示[ON/OFF](&V)"
        '
        'frmMGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(888, 420)
        Me.Controls.Add(Me.pnlSet)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.pnlGraph)
        Me.Controls.Add(Me.pctGraph)
        Me.Name = "frmMGraph"
        Me.Text = "計測データ分析"
        Me.pnlGraph.ResumeLayout(False)
        Me.pnlGraph.PerformLayout()
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlSet.ResumeLayout(False)
        Me.pnlSet.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
