Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmSt_Correl
    Inherits System.Windows.Forms.Form

    'output yreg(rownumber-1)　回帰を行っている行には計算された目的変数、行っていない行は-9.99999999*10^99を出力

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSt_Correl))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdScat = New System.Windows.Forms.Button()
        Me.cmdZan = New System.Windows.Forms.Button()
        Me.cmdCorrel = New System.Windows.Forms.Button()
        Me.cmdRCorrel = New System.Windows.Forms.Button()
        Me.cmdReg = New System.Windows.Forms.Button()
        Me.cmdGraph = New System.Windows.Forms.Button()
        Me.cmdPhai = New System.Windows.Forms.Button()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optData2 = New System.Windows.Forms.RadioButton()
        Me.optData1 = New System.Windows.Forms.RadioButton()
        Me.cmdNorm = New System.Windows.Forms.Button()
        Me.chkNeqVar = New System.Windows.Forms.CheckBox()
        Me.chkCorrel2 = New System.Windows.Forms.CheckBox()
        Me.cmdRcompare = New System.Windows.Forms.Button()
        Me.cmdSt_Correl = New System.Windows.Forms.Button()
        Me.chkAsta = New System.Windows.Forms.CheckBox()
        Me.cmdPredict = New System.Windows.Forms.Button()
        Me.chkTarget = New System.Windows.Forms.CheckBox()
        Me.cmdCRatio = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdScat
        '
        Me.cmdScat.BackColor = System.Drawing.SystemColors.Control
        Me.cmdScat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdScat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdScat.Location = New System.Drawing.Point(250, 230)
        Me.cmdScat.Name = "cmdScat"
        Me.cmdScat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdScat.Size = New System.Drawing.Size(104, 23)
        Me.cmdScat.TabIndex = 12
        Me.cmdScat.Text = "予測/実測散布図"
        Me.cmdScat.UseVisualStyleBackColor = False
        '
        'cmdZan
        '
        Me.cmdZan.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZan.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZan.Location = New System.Drawing.Point(138, 230)
        Me.cmdZan.Name = "cmdZan"
        Me.cmdZan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZan.Size = New System.Drawing.Size(97, 23)
        Me.cmdZan.TabIndex = 11
        Me.cmdZan.Text = "予測値と残差"
        Me.cmdZan.UseVisualStyleBackColor = False
        '
        'cmdCorrel
        '
        Me.cmdCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCorrel.Location = New System.Drawing.Point(26, 202)
        Me.cmdCorrel.Name = "cmdCorrel"
        Me.cmdCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCorrel.Size = New System.Drawing.Size(97, 23)
        Me.cmdCorrel.TabIndex = 2
        Me.cmdCorrel.Text = "相関係数"
        Me.cmdCorrel.UseVisualStyleBackColor = False
        '
        'cmdRCorrel
        '
        Me.cmdRCorrel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRCorrel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRCorrel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRCorrel.Location = New System.Drawing.Point(138, 201)
        Me.cmdRCorrel.Name = "cmdRCorrel"
        Me.cmdRCorrel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRCorrel.Size = New System.Drawing.Size(97, 23)
        Me.cmdRCorrel.TabIndex = 3
        Me.cmdRCorrel.Text = "順位相関係数"
        Me.cmdRCorrel.UseVisualStyleBackColor = False
        '
        'cmdReg
        '
        Me.cmdReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReg.Location = New System.Drawing.Point(26, 230)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReg.Size = New System.Drawing.Size(97, 23)
        Me.cmdReg.TabIndex = 5
        Me.cmdReg.Text = "回帰分析"
        Me.cmdReg.UseVisualStyleBackColor = False
        '
        'cmdGraph
        '
        Me.cmdGraph.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGraph.Location = New System.Drawing.Point(250, 201)
        Me.cmdGraph.Name = "cmdGraph"
        Me.cmdGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGraph.Size = New System.Drawing.Size(104, 23)
        Me.cmdGraph.TabIndex = 4
        Me.cmdGraph.Text = "散布図"
        Me.cmdGraph.UseVisualStyleBackColor = False
        '
        'cmdPhai
        '
        Me.cmdPhai.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPhai.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPhai.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPhai.Location = New System.Drawing.Point(26, 110)
        Me.cmdPhai.Name = "cmdPhai"
        Me.cmdPhai.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPhai.Size = New System.Drawing.Size(97, 24)
        Me.cmdPhai.TabIndex = 1
        Me.cmdPhai.Text = "クラメールのV"
        Me.cmdPhai.UseVisualStyleBackColor = False
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(281, 44)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(73, 23)
        Me.cmdSet.TabIndex = 0
        Me.cmdSet.Text = "変数選択"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(138, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(216, 27)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "クラメールのVの数値にはYates補正を行いませんが、検定では考慮します。"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(216, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(150, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "目的変数（y軸）を最初に選択"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 182)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(65, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "量的データ"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "質的データ"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(121, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "相関と回帰分析"
        '
        'optData2
        '
        Me.optData2.BackColor = System.Drawing.SystemColors.Control
        Me.optData2.Checked = True
        Me.optData2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData2.Location = New System.Drawing.Point(24, 64)
        Me.optData2.Name = "optData2"
        Me.optData2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData2.Size = New System.Drawing.Size(113, 16)
        Me.optData2.TabIndex = 14
        Me.optData2.TabStop = True
        Me.optData2.Text = "群別データから"
        Me.optData2.UseVisualStyleBackColor = False
        '
        'optData1
        '
        Me.optData1.BackColor = System.Drawing.SystemColors.Control
        Me.optData1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optData1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData1.Location = New System.Drawing.Point(24, 44)
        Me.optData1.Name = "optData1"
        Me.optData1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optData1.Size = New System.Drawing.Size(207, 16)
        Me.optData1.TabIndex = 13
        Me.optData1.TabStop = True
        Me.optData1.Text = "先頭列で群分け（量的データで利用）"
        Me.optData1.UseVisualStyleBackColor = False
        '
        'cmdNorm
        '
        Me.cmdNorm.Location = New System.Drawing.Point(250, 172)
        Me.cmdNorm.Name = "cmdNorm"
        Me.cmdNorm.Size = New System.Drawing.Size(104, 23)
        Me.cmdNorm.TabIndex = 16
        Me.cmdNorm.Text = "正規性の検定"
        Me.cmdNorm.UseVisualStyleBackColor = False
        '
        'chkNeqVar
        '
        Me.chkNeqVar.AutoSize = True
        Me.chkNeqVar.Location = New System.Drawing.Point(36, 302)
        Me.chkNeqVar.Name = "chkNeqVar"
        Me.chkNeqVar.Size = New System.Drawing.Size(132, 16)
        Me.chkNeqVar.TabIndex = 35
        Me.chkNeqVar.Text = "不均一分散回帰分析"
        Me.chkNeqVar.UseVisualStyleBackColor = True
        '
        'chkCorrel2
        '
        Me.chkCorrel2.AutoSize = True
        Me.chkCorrel2.Checked = True
        Me.chkCorrel2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCorrel2.Location = New System.Drawing.Point(36, 264)
        Me.chkCorrel2.Name = "chkCorrel2"
        Me.chkCorrel2.Size = New System.Drawing.Size(160, 16)
        Me.chkCorrel2.TabIndex = 36
        Me.chkCorrel2.Text = "相関欠損値2列単位の除去"
        Me.chkCorrel2.UseVisualStyleBackColor = True
        '
        'cmdRcompare
        '
        Me.cmdRcompare.Location = New System.Drawing.Point(236, 267)
        Me.cmdRcompare.Name = "cmdRcompare"
        Me.cmdRcompare.Size = New System.Drawing.Size(118, 22)
        Me.cmdRcompare.TabIndex = 37
        Me.cmdRcompare.Text = "相関と回帰比較へ"
        Me.cmdRcompare.UseVisualStyleBackColor = True
        '
        'cmdSt_Correl
        '
        Me.cmdSt_Correl.Location = New System.Drawing.Point(236, 297)
        Me.cmdSt_Correl.Name = "cmdSt_Correl"
        Me.cmdSt_Correl.Size = New System.Drawing.Size(118, 23)
        Me.cmdSt_Correl.TabIndex = 38
        Me.cmdSt_Correl.Text = "散布図・関数グラフへ"
        Me.cmdSt_Correl.UseVisualStyleBackColor = True
        '
        'chkAsta
        '
        Me.chkAsta.AutoSize = True
        Me.chkAsta.Location = New System.Drawing.Point(36, 283)
        Me.chkAsta.Name = "chkAsta"
        Me.chkAsta.Size = New System.Drawing.Size(82, 16)
        Me.chkAsta.TabIndex = 39
        Me.chkAsta.Text = "相関 *表示"
        Me.chkAsta.UseVisualStyleBackColor = True
        '
        'cmdPredict
        '
        Me.cmdPredict.Location = New System.Drawing.Point(264, 326)
        Me.cmdPredict.Name = "cmdPredict"
        Me.cmdPredict.Size = New System.Drawing.Size(90, 23)
        Me.cmdPredict.TabIndex = 40
        Me.cmdPredict.Text = "新データ予測"
        Me.cmdPredict.UseVisualStyleBackColor = True
        '
        'chkTarget
        '
        Me.chkTarget.AutoSize = True
        Me.chkTarget.Location = New System.Drawing.Point(165, 330)
        Me.chkTarget.Name = "chkTarget"
        Me.chkTarget.Size = New System.Drawing.Size(93, 16)
        Me.chkTarget.TabIndex = 41
        Me.chkTarget.Text = "目的変数付き"
        Me.chkTarget.UseVisualStyleBackColor = True
        '
        'cmdCRatio
        '
        Me.cmdCRatio.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCRatio.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCRatio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCRatio.Location = New System.Drawing.Point(26, 140)
        Me.cmdCRatio.Name = "cmdCRatio"
        Me.cmdCRatio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCRatio.Size = New System.Drawing.Size(97, 24)
        Me.cmdCRatio.TabIndex = 42
        Me.cmdCRatio.Text = "相関比"
        Me.cmdCRatio.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(136, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(226, 22)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "最初に１つ質的データ、他は量的データです。"
        '
        'frmSt_Correl
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(376, 364)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdCRatio)
        Me.Controls.Add(Me.chkTarget)
        Me.Controls.Add(Me.cmdPredict)
        Me.Controls.Add(Me.chkAsta)
        Me.Controls.Add(Me.cmdSt_Correl)
        Me.Controls.Add(Me.cmdRcompare)
        Me.Controls.Add(Me.chkCorrel2)
        Me.Controls.Add(Me.chkNeqVar)
        Me.Controls.Add(Me.cmdNorm)
        Me.Controls.Add(Me.optData2)
        Me.Controls.Add(Me.optData1)
        Me.Controls.Add(Me.cmdScat)
        Me.Controls.Add(Me.cmdZan)
        Me.Controls.Add(Me.cmdCorrel)
        Me.Controls.Add(Me.cmdRCorrel)
        Me.Controls.Add(Me.cmdReg)
        Me.Controls.Add(Me.cmdGraph)
        Me.Controls.Add(Me.cmdPhai)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSt_Correl"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "基本統計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "回帰分析結果の表示"
    ''' <summary>
    ''' Lists measured, predicted and residual values per row, predicting each row from the
    ''' regression of its own group. Returns 0 on success, 1 after showing an error message.
    ''' </summary>
    Private Function disp_mzan() As Integer

        On Error GoTo ErrorHandler

        'この関数の出力：ウィンドウに結果を表示
        Dim i, j, k As Integer
        ' category(i) is the index into gs_catname1 and rstat for sheet row i, or -1 when the
        ' row's group cell matches no category name; with Option Compare Text the name match
        ' ignores case.
        Dim category(g_rownumber(g_currentpage)) As Integer

        For i = 0 To g_rownumber(g_currentpage) - 1
            category(i) = -1
            For j = 0 To gs_category - 1
                If g_grid(g_currentpage, i + 1, gs_vardata(0)) = gs_catname1(j) Then
                    category(i) = j
                    Exit For
                End If
            Next
        Next

        Dim cname_data() As String
        ReDim cname_data(g_rownumber(g_currentpage) - 1)
        Dim xc() As Double, yc() As String
        ReDim xc(g_rownumber(g_currentpage) - 1)
        ReDim yc(g_rownumber(g_currentpage) - 1)

        ' Only the rows before the trailing gs_estnumber estimation rows are handled here. For
        ' example, 10 sheet rows with 2 estimation rows run i from 0 to 7 here, and rows 8 and 9
        ' are handled in the next loop.
        For i = 0 To g_rownumber(g_currentpage) - gs_estnumber - 1
            ' Other rows are predicted only when selected and their group matched; otherwise the
            ' sentinel -9.99999999*10^99 marks "no prediction".
            If g_varselect(i) = 1 And category(i) >= 0 Then
                ' Each row uses its own group's slope and intercept, with x from column
                ' gs_vardata(2). xc holds predicted values and yc measured values.
                xc(i) = rstat(category(i)).a * g_grid(g_currentpage, i + 1, gs_vardata(2)) + rstat(category(i)).b
            Else
                ' The residual step compares against this exact expression, so the sentinel must
                ' be written identically everywhere it is set or tested.
                xc(i) = -9.99999999 * 10 ^ 99
            End If
            cname_data(i) = g_grid(g_currentpage, i + 1, 0)
            yc(i) = g_grid(g_currentpage, i + 1, gs_vardata(1))
        Next

        ' k is the index of the first estimation row in the same zero-based row numbering as
        ' category, xc and yc.
        k = g_rownumber(g_currentpage) - gs_estnumber
        For i = 0 To gs_estnumber - 1
            ' The trailing gs_estnumber estimation rows get a prediction whenever their x cell is
            ' filled and their group is known, regardless of g_varselect.
            If g_grid(g_currentpage, k + i + 1, gs_vardata(2)) <> "" And category(k + i) >= 0 Then
                ' Under Option Strict Off the x cell text is converted to Double implicitly. Text
                ' that does not convert raises a runtime error, which jumps to ErrorHandler and
                ' makes the function return 1.
                xc(k + i) = rstat(category(k + i)).a * g_grid(g_currentpage, k + i + 1, gs_vardata(2)) + rstat(category(k + i)).b

            Else
                xc(k + i) = -9.99999999 * 10 ^ 99
            End If
            cname_data(k + i) = g_grid(g_currentpage, k + i + 1, 0)
            yc(k + i) = g_grid(g_currentpage, k + i + 1, gs_vardata(1))
        Next

        'set result data to display into g_resgrid
        g_resgridrow = g_rownumber(g_currentpage)
        ' The four data columns are group, measured, predicted and residual, matching the headers
        ' written just below.
        g_resgridcol = 4

        ' Row 0 holds headers and column 0 row names, so the grid is one larger than the data each
        ' way; column 1 repeats the group value.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = g_grid(g_currentpage, 0, gs_vardata(0))
        g_resgriddata(0, 2) = "実測値"
        g_resgriddata(0, 3) = "予測値"
        g_resgriddata(0, 4) = "残差"
        For j = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(j + 1, 0) = cname_data(j)
            g_resgriddata(j + 1, 1) = g_grid(g_currentpage, j + 1, gs_vardata(0))
            g_resgriddata(j + 1, 2) = yc(j)
            g_resgriddata(j + 1, 3) = xc(j)
            ' An empty measured value or the sentinel leaves the residual blank; otherwise
            ' residual = measured - predicted, e.g. 5.0 - 4.2 = 0.8.
            If yc(j) = "" Or xc(j) = -9.99999999 * 10 ^ 99 Then
                g_resgriddata(j + 1, 4) = ""
            Else
                ' Val reads the leading numeric part of the measured text, so "5.0" gives 5.0. The
                ' result is stored back into the grid as a number.
                g_resgriddata(j + 1, 4) = Val(yc(j)) - xc(j)
            End If
        Next j
        g_resgridautodecimal = False
        g_resgridcaption = "予測値と残差"

        'show the result of the regression analysis
        '＊＊＊結果の表示

        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        ' Only one result grid window is kept; any previous one was disposed just above.
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol, "0.000")

        ' Exit Function keeps the success path from falling into the handler, which would
        ' otherwise overwrite the 0 with 1.
        disp_mzan = 0
        Exit Function

ErrorHandler:

        ' The message names the function, so it can be told apart from the same message raised by
        ' disp_zan.
        Call MsgBox("予測値と残差の表示に問題があります。(disp_mzan)")
        disp_mzan = 1

        Return disp_mzan
    End Function
    ''' <summary>
    ''' Same listing for a single overall regression, with predictions from yreg and from a and b.
    ''' Returns 0 on success, 1 after showing an error message.
    ''' </summary>
    Private Function disp_zan() As Integer
        'この関数の出力：ウィンドウに結果を表示

        On Error GoTo ErrorHandler

        Dim i, j As Integer

        'data のコピー（データシートから）
        Dim cname_data() As String
        ReDim cname_data(g_rownumber(g_currentpage) - 1)
        Dim xc() As Double, yc() As String
        ReDim xc(g_rownumber(g_currentpage) - 1)
        ReDim yc(g_rownumber(g_currentpage) - 1)
        ' j starts at 0 and advances only on selected rows. It must stay in step with how the
        ' compact arrays were filled, or names and values would shift onto the wrong rows.
        j = 0
        For i = 0 To g_rownumber(g_currentpage) - gs_estnumber - 1
            If g_varselect(i) = 1 Then
                ' j counts only selected rows, so gs_recname1, yreg and gs_data are read as
                ' compact arrays in sheet order: the j-th selected sheet row maps to index j.
                cname_data(i) = gs_recname1(j)
                xc(i) = yreg(j)
                yc(i) = gs_data(j, 0)
                j = j + 1
            Else
                ' Unselected rows take their name from the sheet and get an empty measured value.
                ' That makes the residual blank even apart from the sentinel.
                cname_data(i) = g_grid(g_currentpage, i + 1, 0)
                xc(i) = -9.99999999 * 10 ^ 99
                yc(i) = ""
            End If
        Next

        ' j is reused as the offset of the first estimation row once the compact-array counter is
        ' no longer needed.
        j = g_rownumber(g_currentpage) - gs_estnumber
        For i = 0 To gs_estnumber - 1
            ' Estimation row names come from gs_estrecname rather than from the sheet's column 0,
            ' unlike disp_mzan.
            cname_data(j + i) = gs_estrecname(i)
            ' An empty x value gives no prediction. The measured value is still copied below, but
            ' the residual stays blank.
            If gs_estdata(i, 1) = "" Then
                xc(j + i) = -9.99999999 * 10 ^ 99

            Else
                ' Estimation rows use the single overall slope a and intercept b, with x from
                ' gs_estdata(i, 1) and measured y from gs_estdata(i, 0).
                xc(j + i) = a * gs_estdata(i, 1) + b
            End If
            yc(j + i) = gs_estdata(i, 0)
        Next

        'set result data to display into g_resgrid
        g_resgridrow = g_rownumber(g_currentpage)
        ' There are only three data columns here, because a single overall regression has no group
        ' column.
        g_resgridcol = 3

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "実測値"
        g_resgriddata(0, 2) = "予測値"
        g_resgriddata(0, 3) = "残差"
        For j = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(j + 1, 0) = cname_data(j)
            g_resgriddata(j + 1, 1) = yc(j)
            g_resgriddata(j + 1, 2) = xc(j)
            If yc(j) = "" Or xc(j) = -9.99999999 * 10 ^ 99 Then
                g_resgriddata(j + 1, 3) = ""
            Else
                g_resgriddata(j + 1, 3) = Val(yc(j)) - xc(j)
            End If
        Next j
        g_resgridautodecimal = False
        g_resgridcaption = "予測値と残差"

        'show the result of the regression analysis
        '＊＊＊結果の表示

        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        ' This replaces the result grid disposed on the previous line, so only one grid window
        ' exists after each call.
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        disp_zan = 0
        Exit Function

ErrorHandler:

        Call MsgBox("予測値と残差の表示に問題があります。(disp_zan)")
        ' On any runtime error the partly filled g_resgriddata is left as it is and no new grid
        ' window is created.
        disp_zan = 1

        Return disp_zan
    End Function
#End Region
End Class
