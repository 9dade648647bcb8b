' Reads effect sizes from the selected grid columns, fills in a missing variance or count,
' converts between effect types, and pools the studies. The effect types are G, D, LOR and R, and
' a t statistic can also be given. Each calculation button follows the same path: stat_makedata
' loads the selection into the gs_ globals, then one of the get_ readers (chosen by the rdbData
' radio buttons) fills pdata or the per-group mpdata with variance, 95% limits and p-value. The
' handler then fills a global buffer and creates a new result text, grid or graph form from it.
' The readers and change_data share the form-level alpha set in Load, and dmax1/dmax2 record how
' many usable rows a reader produced, so a reader must succeed before any pooling loop runs.
' Option Compare Text makes every string test here case-insensitive, including tests against empty
' cells and type codes.
Option Compare Text
Imports System.Math

Public Class frmMeta
    ''' <summary>
    ''' One effect record. The readers fill every field, but change_data sets only sname, stype,
    ''' data, var and no on an actual conversion, leaving vmin, vmax and pval at zero; only
    ''' same-type requests copy the whole record.
    ''' </summary>
    Structure EffectData
        Dim sname As String  '変数名称
        Dim stype As String  '効果量の型
        Dim data As Double   '効果量
        Dim var As Double    '効果量分散
        ''' <summary>
        ''' Held as a Double; values derived from a variance are rounded with CInt, while values
        ''' read from a grid cell keep what was entered.
        ''' </summary>
        Dim no As Double     '計算に用いたカウント数，信頼区間計算に使う
        Dim pval As Double   '効果量のｐ値
        Dim vmin As Double   ' 効果量の最小値
        Dim vmax As Double   '効果量の最大値
    End Structure


    ''' <summary>
    ''' Filled by get_pdata, get_pdata2 or get_pdata3; after get_pdata3 it holds only usable rows,
    ''' compacted in grid order, so an index here need not equal the grid row.
    ''' </summary>
    Dim pdata() As EffectData    '効果量データ
    ''' <summary>
    ''' Indexed (group, row). cmdSResult sizes it to the longest group, so shorter groups have
    ''' trailing entries that dmax2 excludes.
    ''' </summary>
    Dim mpdata(,) As EffectData  'メタ分析のための効果量データ
    Dim cdata() As EffectData    '変換された効果量データ
    ''' <summary>
    ''' Count of valid entries in pdata, set only when a reader finishes successfully; it bounds
    ''' every pooling and output loop.
    ''' </summary>
    Dim dmax1 As Integer         '全データ数
    ''' <summary>
    ''' Per-group count of valid mpdata rows: the block's record count in modes 1 and 2, the number
    ''' of usable rows after get_mpdata3 in mode 3.
    ''' </summary>
    Dim dmax2() As Integer       '群毎データ数
    ''' <summary>
    ''' Every variance/count formula and the D to R conversion scale by 4·alpha; with the value set
    ''' in Load, 4 × 1.187 = 4.748.
    ''' </summary>
    Dim alpha As Double          '効果量の計算で用いられる確率

    ''' <summary>
    ''' Constructing the form attaches it to the global MDI parent and shows it at once, so
    ''' g_frmMDIAnalysis must already exist when New frmMeta is called.
    ''' </summary>
    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub


    ''' <summary>
    ''' Clears the global reference when the form is disposed, so code that tests g_frmMeta for
    ''' Nothing sees that it is gone.
    ''' </summary>
    Private Sub frmMeta_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        g_frmMeta = Nothing
    End Sub

    Private Sub frmMeta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top, against the right edge of the MDI parent with a 25-pixel
        ' margin.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        alpha = 1.187  '5×5の直交表で比較
        ' Item order must match the index mapping in outstype: 0 is G, 1 is D, 2 is LOR, 3 is R.
        cmbAfter.Items.Clear()
        cmbAfter.Items.Add("バイアス平均値差G")
        cmbAfter.Items.Add("標準化平均値差D")
        cmbAfter.Items.Add("対数オッズ比LOR")
        cmbAfter.Items.Add("相関係数R")
        cmbAfter.Text = "バイアス平均値差G"
        cmdSet.Select()
    End Sub

    ''' <summary>
    ''' Turns the combo's selected index into the type code that change_data expects. With nothing
    ''' selected it returns an empty string, which matches no branch in change_data and so yields
    ''' zero effect and variance.
    ''' </summary>
    Private Function outstype() As String
        Dim estype As String = ""
        If cmbAfter.SelectedIndex = 0 Then
            estype = "G"
        ElseIf cmbAfter.SelectedIndex = 1 Then
            estype = "D"
        ElseIf cmbAfter.SelectedIndex = 2 Then
            estype = "LOR"
        ElseIf cmbAfter.SelectedIndex = 3 Then
            estype = "R"
        Else
            estype = ""
        End If
        Return (estype)
    End Function
    ''' <summary>
    ''' Writes the input-format help through resprint, one line per call, and then opens a text
    ''' result window to show it.
    ''' </summary>
    Private Sub cmdExplain_Click(sender As Object, e As EventArgs) Handles cmdExplain.Click
        Dim resval As String  '結果出力
#Region "データ整形"
        resval = "分析用データ書式"
        resprint(resval)
        resval = "　データ種別, 効果量,  分散，データ数(N) の順番の表形式"
        resprint(resval)
        resval = "　形式は、分散またはデータ数の片方が空欄でもよい。"
        resprint(resval)
        resval = "　    　　両方ある場合は両方を活用する。"
        resprint(resval)
        resval = "　研究群間比較の場合は、上記データの先頭に研究群を選ぶ。"
        resprint(resval)

        resval = ""
        resprint(resval)
        resval = "データ種別（小文字も可）"
        resprint(resval)
        resval = "  G: バイアス修正平準化平均値差, D: 標準化平均値差"
        resprint(resval)
        resval = "  LOR: 対数オッズ比，R: 相関係数"
        resprint(resval)
        resval = "  T: ｔ統計量（標準化平均値差とほぼ同等，Vt<1だと結果が出ない。"
        resprint(resval)
        resval = "効果量，分散"
        resprint(resval)
        resval = "  データ種別に応じた値を入力する。"
        resprint(resval)
        resval = "データ数 N"
        resprint(resval)
        resval = "  G,Dは n1+n2，Rは 対応の数 n，LORは a+b+c+d"
        resprint(resval)

        ' The caption is set and any earlier text window is disposed before the new one is
        ' constructed, so the global ends up pointing at the one new window, sized 520×300 and
        ' centred in the MDI parent.
        g_restextcaption = "データ書式"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
#End Region
    End Sub

    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        ' Each click creates a fresh frmSt_Set held in the global.
        g_frmSt_Set = New frmSt_Set
    End Sub

    ''' <summary>
    ''' Converts one record to the type outstype by passing through D where needed. To reach D: G
    ''' divides by vv = 1 − 3/(4(N−2) − 1), LOR multiplies by √3/π, R uses 2r/√(1−r²), and T
    ''' multiplies by √(4·alpha/N). From D: G multiplies by vv, LOR multiplies by π/√3, and R uses
    ''' d/√(d² + 4·alpha). Each variance is scaled by the square of its step's factor, and N is
    ''' carried over unchanged.
    ''' </summary>
    Private Function change_data(data As EffectData, outstype As String) As EffectData
        Dim d As Double
        Dim v As Double
        Dim vv As Double
        Dim rr As Double
        Dim changedata As EffectData

        ' These defaults are what comes back when stype or outstype matches no branch, including
        ' the empty code: zero effect, variance and count, with only the name kept.
        changedata.stype = ""
        changedata.data = 0
        changedata.var = 0
        changedata.no = 0

        d = data.data
        v = data.var
        changedata.sname = data.sname

        If data.stype = "D" Then
            If outstype = "D" Then
                changedata = data
            ElseIf outstype = "G" Then
                changedata.stype = "G"
                ' With N = 20: vv = 1 − 3/(4·18 − 1) = 1 − 3/71 ≈ 0.9577, so D = 0.5 becomes G ≈
                ' 0.4789 and the variance is multiplied by vv² ≈ 0.917. vv lies between 0 and 1
                ' only when N is above 3.
                vv = 1 - 3 / (4 * (data.no - 2) - 1)
                changedata.data = vv * d
                changedata.var = vv ^ 2 * v
                changedata.no = data.no
            ElseIf outstype = "LOR" Then
                changedata.stype = "LOR"
                ' d·π/√3: D = 0.5 gives LOR ≈ 0.9069, and the variance is multiplied by π²/3 ≈
                ' 3.290.
                changedata.data = d * 3.14159265358979 / 3 ^ 0.5
                changedata.var = v * 3.14159265358979 ^ 2 / 3
                changedata.no = data.no
            ElseIf outstype = "R" Then
                changedata.stype = "R"
                ' rr = 4·alpha ≈ 4.748, so D = 0.5 gives r = 0.5/√(0.25 + 4.748) ≈ 0.2237. The
                ' variance factor rr²/(d² + rr)³ is the square of the derivative of this mapping
                ' with respect to d.
                rr = 4 * alpha
                changedata.data = d / (d ^ 2 + rr) ^ 0.5
                changedata.var = rr ^ 2 * v / (d ^ 2 + rr) ^ 3
                changedata.no = data.no
            End If
        ElseIf data.stype = "G" Then
            If outstype = "D" Then
                changedata.stype = "D"
                vv = 1 - 3 / (4 * (data.no - 2) - 1)
                ' Inverse of the D to G step: divide the effect by vv and the variance by vv².
                changedata.data = d / vv
                changedata.var = v / vv ^ 2
                changedata.no = data.no
            ElseIf outstype = "G" Then
                changedata = data
            ElseIf outstype = "LOR" Then
                changedata.stype = "LOR"
                vv = 1 - 3 / (4 * (data.no - 2) - 1)
                ' LOR and R outputs from G first undo the correction to get D, so they equal G to
                ' D followed by the D branch's step.
                Dim d1 As Double = d / vv
                Dim v1 As Double = v / vv ^ 2
                changedata.data = d1 * 3.14159265358979 / 3 ^ 0.5
                changedata.var = v1 * 3.14159265358979 ^ 2 / 3
                changedata.no = data.no
            ElseIf outstype = "R" Then
                changedata.stype = "R"
                vv = 1 - 3 / (4 * (data.no - 2) - 1)
                Dim d1 As Double = d / vv
                Dim v1 As Double = v / vv ^ 2
                rr = 4 * alpha
                changedata.data = d1 / (d1 ^ 2 + rr) ^ 0.5
                changedata.var = rr ^ 2 * v1 / (d1 ^ 2 + rr) ^ 3
                changedata.no = data.no
            End If
        ElseIf data.stype = "LOR" Then
            If outstype = "D" Then
                changedata.stype = "D"
                ' Inverse of the D to LOR step: multiply by √3/π and the variance by 3/π².
                changedata.data = d * 3 ^ 0.5 / 3.14159265358979
                changedata.var = v * 3 / 3.14159265358979 ^ 2
                changedata.no = data.no
            ElseIf outstype = "G" Then
                changedata.stype = "G"
                ' G from LOR goes LOR to D, then applies vv; N must be the count used for that
                ' correction.
                Dim d1 As Double = d * 3 ^ 0.5 / 3.14159265358979
                Dim v1 As Double = v * 3 / 3.14159265358979 ^ 2
                vv = 1 - 3 / (4 * (data.no - 2) - 1)
                changedata.data = vv * d1
                changedata.var = vv ^ 2 * v1
                changedata.no = data.no
            ElseIf outstype = "LOR" Then
                changedata = data
            ElseIf outstype = "R" Then
                changedata.stype = "R"
                ' R from LOR goes through D, then applies the same d/√(d² + rr) mapping as the D
                ' branch.
                Dim d1 As Double = d * 3 ^ 0.5 / 3.14159265358979
                Dim v1 As Double = v * 3 / 3.14159265358979 ^ 2
                rr = 4 * alpha
                changedata.data = d1 / (d1 ^ 2 + rr) ^ 0.5
                changedata.var = rr ^ 2 * v1 / (d1 ^ 2 + rr) ^ 3
                changedata.no = data.no
            End If
        ElseIf data.stype = "R" Then
            If outstype = "D" Then
                changedata.stype = "D"
                ' r = 0.3 gives d = 0.6/√0.91 ≈ 0.629, and the variance is scaled by 4/(1 − r²)³.
                ' If r = ±1 the division is by zero, and if |r| > 1 the square root yields NaN.
                changedata.data = 2 * d / (1 - d ^ 2) ^ 0.5
                changedata.var = 4 * v / (1 - d ^ 2) ^ 3
                changedata.no = data.no
            ElseIf outstype = "G" Then
                changedata.stype = "G"
                Dim d1 As Double = 2 * d / (1 - d ^ 2) ^ 0.5
                Dim v1 As Double = 4 * v / (1 - d ^ 2) ^ 3
                vv = 1 - 3 / (4 * (data.no - 2) - 1)
                changedata.data = vv * d1
                changedata.var = vv ^ 2 * v1
                changedata.no = data.no
            ElseIf outstype = "LOR" Then
                changedata.stype = "LOR"
                Dim d1 As Double = 2 * d / (1 - d ^ 2) ^ 0.5
                Dim v1 As Double = 4 * v / (1 - d ^ 2) ^ 3
                changedata.data = d1 * 3.14159265358979 / 3 ^ 0.5
                changedata.var = v1 * 3.14159265358979 ^ 2 / 3
                changedata.no = data.no
            ElseIf outstype = "R" Then
                changedata = data
            End If
        ElseIf data.stype = "T" Then
            ' A t value is first made into a D record: d = t·√(4·alpha/N), with the variance
            ' scaled by 4·alpha/N. With N = 20 the scale is √0.2374 ≈ 0.4872, so t = 2 gives d ≈
            ' 0.974.
            Dim tdata As EffectData
            tdata.sname = data.sname
            tdata.stype = "D"
            tdata.data = (4 * alpha / data.no) ^ 0.5 * d
            tdata.var = 4 * alpha / data.no * v
            tdata.no = data.no
            ' Replacing d and v with the D values makes the G, LOR and R branches below the same
            ' as the D branches above.
            d = tdata.data
            v = tdata.var

            If outstype = "D" Then
                changedata = tdata
            ElseIf outstype = "G" Then
                changedata.stype = "G"
                vv = 1 - 3 / (4 * (data.no - 2) - 1)
                changedata.data = vv * d
                changedata.var = vv ^ 2 * v
                changedata.no = data.no
            ElseIf outstype = "LOR" Then
                changedata.stype = "LOR"
                changedata.data = d * 3.14159265358979 / 3 ^ 0.5
                changedata.var = v * 3.14159265358979 ^ 2 / 3
                changedata.no = data.no
            ElseIf outstype = "R" Then
                changedata.stype = "R"
                rr = 4 * alpha
                changedata.data = d / (d ^ 2 + rr) ^ 0.5
                changedata.var = rr ^ 2 * v / (d ^ 2 + rr) ^ 3
                changedata.no = data.no
            End If
        ElseIf data.stype = "" Then
        End If

        Return (changedata)
    End Function
    ''' <summary>
    ''' Converts every usable record of the statistics data to the type chosen in cmbAfter and shows
    ''' the result grid.
    ''' </summary>
    Private Sub cmdATrans_Click(sender As Object, e As EventArgs) Handles cmdATrans.Click
        On Error GoTo L1
        Dim msg As Integer
        Dim ic As Integer, ir As Integer
        Dim rs As Integer
        Dim outtype As String           '出力される型
        Dim resval As String            '結果出力
        Dim nodmax As Integer

        g_message = "効果量の変換に問題があります。"

        ' Modes 1 and 2 need exactly three selected columns in gs_varnumber (type, effect, and N
        ' or variance). Mode 3 needs four, because variance and N each have a column and either
        ' may be blank. stat_makedata is passed 4 or 100 for these modes.
        If rdbData1.Checked Or rdbData2.Checked Then
            nodmax = 4
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 3 Then
                g_message = "変数は３つ選んで下さい。"
                GoTo L1
            End If
        ElseIf rdbData3.Checked Then
            nodmax = 100
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 4 Then
                g_message = "変数は４つ選んで下さい。"
                GoTo L1
            End If
        End If

        ' The target type is read once here, so every row is converted to the same type and
        ' labelled with it in the grid.
        outtype = outstype()
        If rdbData1.Checked Then
            msg = get_pdata()
            If msg = 1 Then GoTo L1
        ElseIf rdbData2.Checked Then
            msg = get_pdata2()
            If msg = 1 Then GoTo L1
        ElseIf rdbData3.Checked Then
            msg = get_pdata3()
            If msg = 1 Then GoTo L1
        End If

        ' cdata runs in step with pdata and so has dmax1 entries, which after get_pdata3 can be
        ' fewer than the grid rows.
        ReDim cdata(dmax1 - 1)
        For ir = 0 To dmax1 - 1
            cdata(ir) = change_data(pdata(ir), outtype)
        Next

        g_resgridcaption = "効果量変換"
        g_resgridrow = g_rownumber(0)
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "種別"
        g_resgriddata(0, 2) = "効果量"
        g_resgriddata(0, 3) = "分散"
        g_resgriddata(0, 4) = "N"
        ' rs walks cdata while ir walks the grid rows. A row flagged in g_varselect takes the next
        ' converted record, and any other row gets only its label from column 0 of g_grid. The
        ' pairing holds because pdata keeps the flagged rows in grid order; row 0 of the buffer
        ' holds the headers, hence ir + 1.
        rs = 0
        For ir = 0 To g_rownumber(0) - 1
            If g_varselect(ir) = 1 Then
                g_resgriddata(ir + 1, 0) = cdata(rs).sname
                g_resgriddata(ir + 1, 1) = outtype
                g_resgriddata(ir + 1, 2) = cdata(rs).data
                g_resgriddata(ir + 1, 3) = cdata(rs).var
                g_resgriddata(ir + 1, 4) = cdata(rs).no
                rs += 1
            Else
                g_resgriddata(ir + 1, 0) = g_grid(g_currentpage, ir + 1, 0)
            End If
        Next
        g_resgridautodecimal = False
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Effect and variance (columns 2–3) get four decimals and N (column 4) whole numbers, for
        ' data rows 1 to g_resgridrow.
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.0000")
        g_frmResultGrid.set_format(1, 4, g_resgridrow, 4, "0")
        Exit Sub
' Common exit for every failure in this handler, showing the last message put in g_message.
' Runtime errors arrive here through On Error carrying the generic conversion message set at the
' start.
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Works directly on the rectangle selected in the grid editor rather than through
    ''' stat_makedata. It reads the type, effect and N/variance columns, derives whichever value is
    ''' missing, converts each row with change_data, and lists one output row for every row of the
    ''' rectangle.
    ''' </summary>
    Private Sub cmdTrans_Click(sender As Object, e As EventArgs) Handles cmdTrans.Click
        On Error GoTo L1
        Dim im As Integer, ir As Integer, ic As Integer
        Dim rs As String
        Dim d As Double                  'データ
        Dim idata(,) As EffectData       '元データ
        Dim seldata() As EffectData      '選択データ
        Dim vdata(,) As Object
        Dim outtype As String            '出力される型
        Dim isrow() As Integer           '選択データの行が使われているかどうか
        Dim minrow, maxrow As Integer
        Dim mincol, maxcol As Integer
        Dim irow As Integer
        Dim icol As Integer
        Dim resval As String            '結果出力

        g_message = "効果量の変換に問題があります。"
        If IsNothing(g_frmGridEdit) Then
            g_message = "グリッドエディタでデータを選択して下さい。"
            GoTo L1
        End If

        ' Index of the last selected cell. With no selection this is −1 and the handler stops.
        irow = g_frmGridEdit.grdData.SelectedCells.Count - 1
        If irow < 0 Then
            g_message = "出力範囲を指定して下さい。"
            GoTo L1
        End If

        ' The rectangle is bounded by the first and last entries of SelectedCells, which may come
        ' in either order, so smaller and larger are applied to both the rows and the columns.
        minrow = smaller(g_frmGridEdit.grdData.SelectedCells(irow).RowIndex, g_frmGridEdit.grdData.SelectedCells(0).RowIndex)
        maxrow = larger(g_frmGridEdit.grdData.SelectedCells(0).RowIndex, g_frmGridEdit.grdData.SelectedCells(irow).RowIndex)
        mincol = smaller(g_frmGridEdit.grdData.SelectedCells(irow).ColumnIndex, g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex)
        maxcol = larger(g_frmGridEdit.grdData.SelectedCells(0).ColumnIndex, g_frmGridEdit.grdData.SelectedCells(irow).ColumnIndex)

        If minrow > maxrow Then
            irow = maxrow
            maxrow = minrow
            minrow = maxrow
        End If
        If mincol > maxcol Then
            icol = maxcol
            maxcol = mincol
            mincol = maxcol
        End If
        ' Column counts include the type column: three for modes 1 and 2, four for mode 3.
        If rdbData1.Checked Or rdbData2.Checked Then
            If Not maxcol - mincol + 1 = 3 Then
                g_message = "列は型を含めて３つ選択して下さい。"
                GoTo L1
            End If
        ElseIf rdbData3.Checked Then
            If Not maxcol - mincol + 1 = 4 Then
                g_message = "列は型を含めて４つ選択して下さい。"
                GoTo L1
            End If
        End If
        irow = maxrow - minrow + 1
        ReDim vdata(irow - 1, maxcol - mincol)

        ' g_grid is offset by one from the editor's indices: editor cell (r, c) is g_grid(page, r
        ' + 1, c + 1), and column 0 of g_grid holds the row label used in the output.
        For ir = 0 To maxrow - minrow
            For ic = 0 To maxcol - mincol
                vdata(ir, ic) = g_grid(g_currentpage, ir + minrow + 1, ic + mincol + 1)
            Next
        Next

        outtype = outstype()

        ' One scratch record is reused for every row. sname stays empty because the output labels
        ' come from g_grid, not from cdata.
        Dim kdata As EffectData
        kdata.sname = ""
        ' isrow marks the rows that were converted. cdata is indexed by rectangle row here rather
        ' than compacted, so skipped rows leave empty entries.
        ReDim isrow(irow - 1)
        ReDim cdata(irow - 1)
        Dim d1 As Double

        If rdbData1.Checked Then
            For ir = 0 To irow - 1
                isrow(ir) = 1
                ' A row missing any of its three cells is skipped. Otherwise the variance is
                ' derived from N; for example D = 0.5 with N = 20 gives (4.748 + 0.125)/20 ≈
                ' 0.2437.
                If vdata(ir, 0) = "" Or vdata(ir, 1) = "" Or vdata(ir, 2) = "" Then
                    isrow(ir) = 0
                Else
                    kdata.stype = UCase(vdata(ir, 0))
                    kdata.data = vdata(ir, 1)
                    kdata.no = vdata(ir, 2)
                    If kdata.stype = "LOR" Then
                        ' LOR: 16·alpha²/N, which does not depend on the effect value.
                        kdata.var = 16 * alpha ^ 2 / kdata.no
                    ElseIf kdata.stype = "D" Then
                        kdata.var = (4 * alpha + kdata.data ^ 2 / 2) / kdata.no
                    ElseIf kdata.stype = "G" Then
                        ' G applies vv² to the 4·alpha term only; with N = 20 that term becomes
                        ' 4.748 × 0.917 ≈ 4.354 before the effect term is added.
                        d1 = 1 - 3 / (4 * (kdata.no - 2) - 1)
                        kdata.var = (4 * alpha * d1 ^ 2 + kdata.data ^ 2 / 2) / kdata.no
                    ElseIf kdata.stype = "R" Then
                        ' R: (1 − r²)²/(N − 1); r = 0.3 with N = 50 gives 0.8281/49 ≈ 0.0169.
                        kdata.var = (1 - kdata.data ^ 2) ^ 2 / (kdata.no - 1)
                    ElseIf kdata.stype = "T" Then
                        ' T: 1 + t²/(2N); t = 2 with N = 20 gives 1.1.
                        kdata.var = 1 + kdata.data ^ 2 / 2 / kdata.no
                    End If
                    cdata(ir) = change_data(kdata, outtype)
                End If
            Next
        ElseIf rdbData2.Checked Then
            For ir = 0 To irow - 1
                isrow(ir) = 1
                ' In this mode N is derived by inverting the formulas above and rounding with
                ' CInt, so D = 0.5 with variance 0.24365 returns N = 20. G uses the same
                ' expression as D here, without the vv factor.
                If vdata(ir, 0) = "" Or vdata(ir, 1) = "" Or vdata(ir, 2) = "" Then
                    isrow(ir) = 0
                Else
                    kdata.stype = UCase(vdata(ir, 0))
                    kdata.data = vdata(ir, 1)
                    kdata.var = vdata(ir, 2)
                    If kdata.stype = "LOR" Then
                        kdata.no = CInt(16 * alpha ^ 2 / kdata.var)
                    ElseIf kdata.stype = "D" Then
                        kdata.no = CInt((4 * alpha + kdata.data ^ 2 / 2) / kdata.var)
                    ElseIf kdata.stype = "G" Then
                        kdata.no = CInt((4 * alpha + kdata.data ^ 2 / 2) / kdata.var)
                    ElseIf kdata.stype = "R" Then
                        kdata.no = CInt((1 - kdata.data ^ 2) ^ 2 / kdata.var + 1)
                    ElseIf kdata.stype = "T" Then
                        ' T inverts 1 + t²/(2N): variance 1.1 with t = 2 gives N = 2/0.1 = 20. A
                        ' variance below 1 stops the whole handler with its own message rather
                        ' than skipping the row.
                        kdata.no = CInt(kdata.data ^ 2 / 2 / (kdata.var - 1))
                        If kdata.var < 1 Then
                            g_message = "分散の値が1より小さなデータは扱えません。"
                            GoTo L1
                        End If
                    End If
                    cdata(ir) = change_data(kdata, outtype)
                End If
            Next
        ElseIf rdbData3.Checked Then
            For ir = 0 To irow - 1
                isrow(ir) = 1
                ' Only type and effect are required. Then variance (column 2) and N (column 3)
                ' decide the path: both present are taken as entered, one present derives the
                ' other as in the modes above, and neither present marks the row as skipped.
                If vdata(ir, 0) = "" Or vdata(ir, 1) = "" Then
                    isrow(ir) = 0
                Else
                    kdata.stype = UCase(vdata(ir, 0))
                    kdata.data = vdata(ir, 1)
                    If Not vdata(ir, 2) = "" And Not vdata(ir, 3) = "" Then
                        kdata.var = vdata(ir, 2)
                        kdata.no = vdata(ir, 3)
                    ElseIf Not vdata(ir, 2) = "" And vdata(ir, 3) = "" Then
                        kdata.var = vdata(ir, 2)
                        If kdata.stype = "LOR" Then
                            kdata.no = CInt(16 * alpha ^ 2 / kdata.var)
                        ElseIf kdata.stype = "D" Then
                            kdata.no = CInt((4 * alpha + kdata.data ^ 2 / 2) / kdata.var)
                        ElseIf kdata.stype = "G" Then
                            kdata.no = CInt((4 * alpha + kdata.data ^ 2 / 2) / kdata.var)
                        ElseIf kdata.stype = "R" Then
                            kdata.no = CInt((1 - kdata.data ^ 2) ^ 2 / kdata.var + 1)
                        ElseIf kdata.stype = "T" Then
                            kdata.no = CInt(kdata.data ^ 2 / 2 / (kdata.var - 1))
                            If kdata.var < 1 Then
                                g_message = "分散の値が1より小さなデータは扱えません。"
                                GoTo L1
                            End If
                        End If
                    ElseIf vdata(ir, 2) = "" And Not vdata(ir, 3) = "" Then
                        kdata.no = vdata(ir, 3)
                        If kdata.stype = "LOR" Then
                            kdata.var = 16 * alpha ^ 2 / kdata.no
                        ElseIf kdata.stype = "D" Then
                            kdata.var = (4 * alpha + kdata.data ^ 2 / 2) / kdata.no
                        ElseIf kdata.stype = "G" Then
                            d1 = 1 - 3 / (4 * (kdata.no - 2) - 1)
                            kdata.var = (4 * alpha * d1 ^ 2 + kdata.data ^ 2 / 2) / kdata.no
                        ElseIf kdata.stype = "R" Then
                            kdata.var = (1 - kdata.data ^ 2) ^ 2 / (kdata.no - 1)
                        ElseIf kdata.stype = "T" Then
                            kdata.var = 1 + kdata.data ^ 2 / 2 / kdata.no
                        End If
                    Else
                        isrow(ir) = 0
                    End If
                    ' Rows marked as skipped inside the block above are not converted.
                    If isrow(ir) = 1 Then
                        cdata(ir) = change_data(kdata, outtype)
                    End If
                End If
            Next
        End If

        ' One output row per rectangle row, in the same order, labelled from g_grid; skipped rows
        ' get only their label.
        g_resgridcaption = "効果量変換"
        g_resgridrow = irow
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "種別"
        g_resgriddata(0, 2) = "効果量"
        g_resgriddata(0, 3) = "分散"
        g_resgriddata(0, 4) = "N"
        For ir = 0 To irow - 1
            If isrow(ir) = 1 Then
                g_resgriddata(ir + 1, 0) = g_grid(g_currentpage, ir + minrow + 1, 0)
                g_resgriddata(ir + 1, 1) = outtype
                g_resgriddata(ir + 1, 2) = cdata(ir).data
                g_resgriddata(ir + 1, 3) = cdata(ir).var
                g_resgriddata(ir + 1, 4) = cdata(ir).no
            Else
                g_resgriddata(ir + 1, 0) = g_grid(g_currentpage, ir + minrow + 1, 0)
            End If
        Next
        g_resgridautodecimal = False
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.0000")
        g_frmResultGrid.set_format(1, 4, g_resgridrow, 4, "0")
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Mode 1 reader: takes type, effect and N from gs_data, derives the variance, then computes
    ''' 95% limits and a p-value for each record. An unknown type stops with a message naming it. A
    ''' runtime error such as a non-numeric cell returns 1 through L0 with a generic message. On
    ''' success it returns 0 and sets dmax1.
    ''' </summary>
    Private Function get_pdata() As Integer
        On Error GoTo L0
        Dim t As Integer
        Dim ir As Integer
        Dim d As Double
        Dim v As Double
        Dim vv As Double

        ReDim pdata(gs_recnumber(0) - 1)

        For ir = 0 To gs_recnumber(0) - 1
            pdata(ir).sname = gs_recname1(ir)
            pdata(ir).stype = UCase(gs_data(ir, 0))
            pdata(ir).data = gs_data(ir, 1)
            pdata(ir).no = gs_data(ir, 2)
            If pdata(ir).stype = "LOR" Then
                pdata(ir).var = 16 * alpha ^ 2 / pdata(ir).no
            ElseIf pdata(ir).stype = "D" Then
                pdata(ir).var = (4 * alpha + pdata(ir).data ^ 2 / 2) / pdata(ir).no
            ElseIf pdata(ir).stype = "G" Then
                ' Same variance formulas as cmdTrans; vv is reused here for the G factor and later
                ' overwritten by the z value.
                vv = 1 - 3 / (4 * (pdata(ir).no - 2) - 1)
                pdata(ir).var = (4 * alpha * vv ^ 2 + pdata(ir).data ^ 2 / 2) / pdata(ir).no
            ElseIf pdata(ir).stype = "R" Then
                pdata(ir).var = (1 - pdata(ir).data ^ 2) ^ 2 / (pdata(ir).no - 1)
            ElseIf pdata(ir).stype = "T" Then
                pdata(ir).var = 1 + pdata(ir).data ^ 2 / 2 / pdata(ir).no
            Else
                g_message = pdata(ir).stype & "：このデータ型には対応しておりません。(get_pdata)"
                Return (1)
            End If
            ' SE = √var, and the limits are effect ± 1.96·SE. For example, 0.5 with variance
            ' 0.24365 gives SE ≈ 0.4936 and limits ≈ −0.467 to 1.467. The p-value passes
            ' |effect/SE| to pnorm_dist and doubles the result.
            d = pdata(ir).var ^ 0.5
            pdata(ir).vmin = pdata(ir).data - 1.96 * d
            pdata(ir).vmax = pdata(ir).data + 1.96 * d
            vv = Abs(pdata(ir).data / d)
            pdata(ir).pval = 2 * pnorm_dist(vv)
        Next
        ' Set only after every row has passed, so a failed read leaves the previous count in
        ' place.
        dmax1 = gs_recnumber(0)
        Return (0)
L0:
        t = 1
        g_message = "元データの取得に問題があります。(get_pdata)"
        Return (t)
    End Function
    ''' <summary>
    ''' Mode 2 reader for group gr of the subgroup comparison. Group gr's three columns start at
    ''' 3·gr in gs_data, and grec rows are read. N is derived from the variance as in get_pdata2. An
    ''' unknown type is not rejected here; its count is left unset, and only the type check in
    ''' cmdSResult catches mixed types.
    ''' </summary>
    Private Function get_mpdata2(ByVal gr As Integer, ByVal grec As Integer) As Integer
        On Error GoTo L0
        Dim t As Integer
        Dim ir As Integer
        Dim d As Double
        Dim v As Double
        Dim vv As Double

        For ir = 0 To grec - 1
            mpdata(gr, ir).stype = UCase(gs_data(ir, 3 * gr))
            mpdata(gr, ir).data = gs_data(ir, 3 * gr + 1)
            mpdata(gr, ir).var = gs_data(ir, 3 * gr + 2)
            If mpdata(gr, ir).stype = "LOR" Then
                mpdata(gr, ir).no = CInt(16 * alpha ^ 2 / mpdata(gr, ir).var)
            ElseIf mpdata(gr, ir).stype = "D" Then
                mpdata(gr, ir).no = CInt((4 * alpha + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).var)
            ElseIf mpdata(gr, ir).stype = "G" Then
                mpdata(gr, ir).no = CInt((4 * alpha + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).var)
            ElseIf mpdata(gr, ir).stype = "R" Then
                mpdata(gr, ir).no = CInt((1 - mpdata(gr, ir).data ^ 2) ^ 2 / mpdata(gr, ir).var + 1)
            ElseIf mpdata(gr, ir).stype = "T" Then
                mpdata(gr, ir).no = CInt(mpdata(gr, ir).data ^ 2 / 2 / (mpdata(gr, ir).var - 1))
                If mpdata(gr, ir).var < 1 Then
                    g_message = "分散の値が1より小さなデータは扱えません。(get_mpdata2)"
                    Return (1)
                End If
            End If
            ' Limits and p-value are computed exactly as in get_pdata.
            d = mpdata(gr, ir).var ^ 0.5
            mpdata(gr, ir).vmin = mpdata(gr, ir).data - 1.96 * d
            mpdata(gr, ir).vmax = mpdata(gr, ir).data + 1.96 * d
            vv = Abs(mpdata(gr, ir).data / d)
            mpdata(gr, ir).pval = 2 * pnorm_dist(vv)
        Next
        Return (0)
L0:
        t = 1
        g_message = "元データの取得に問題があります。(get_mpdata2)"
        Return (t)
    End Function
    ''' <summary>
    ''' Mode 3 reader for group gr, with four columns starting at 4·gr. Each row follows the same
    ''' rules as get_pdata3. Usable rows are flagged locally in nodmax2, then moved to the front of
    ''' row gr of mpdata, and dmax2(gr) is set to how many there are; entries past that count are
    ''' left as they were.
    ''' </summary>
    Private Function get_mpdata3(ByVal gr As Integer, ByVal grec As Integer) As Integer
        On Error GoTo L0
        Dim t As Integer
        Dim ir As Integer
        Dim d As Double
        Dim v As Double
        Dim vv As Double
        Dim ss As Integer
        Dim mpdata2(grec - 1) As EffectData
        Dim nodmax2(grec - 1) As Integer
        For ir = 0 To grec - 1
            nodmax2(ir) = 1
            ' A row needs both type and effect to count, though its remaining cells are still read
            ' below.
            If gs_data(ir, 4 * gr) = "" Or gs_data(ir, 4 * gr + 1) = "" Then
                nodmax2(ir) = 0
            End If
            mpdata(gr, ir).stype = UCase(gs_data(ir, 4 * gr))
            mpdata(gr, ir).data = gs_data(ir, 4 * gr + 1)
            If Not gs_data(ir, 4 * gr + 2) = "" And Not gs_data(ir, 4 * gr + 3) = "" Then
                mpdata(gr, ir).var = gs_data(ir, 4 * gr + 2)
                mpdata(gr, ir).no = CInt(gs_data(ir, 4 * gr + 3))
            ElseIf Not gs_data(ir, 4 * gr + 2) = "" And gs_data(ir, 4 * gr + 3) = "" Then
                mpdata(gr, ir).var = gs_data(ir, 4 * gr + 2)
                If mpdata(gr, ir).stype = "LOR" Then
                    mpdata(gr, ir).no = CInt(16 * alpha ^ 2 / mpdata(gr, ir).var)
                ElseIf mpdata(gr, ir).stype = "D" Then
                    mpdata(gr, ir).no = CInt((4 * alpha + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).var)
                ElseIf mpdata(gr, ir).stype = "G" Then
                    mpdata(gr, ir).no = CInt((4 * alpha + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).var)
                ElseIf mpdata(gr, ir).stype = "R" Then
                    mpdata(gr, ir).no = CInt((1 - mpdata(gr, ir).data ^ 2) ^ 2 / mpdata(gr, ir).var + 1)
                ElseIf mpdata(gr, ir).stype = "T" Then
                    mpdata(gr, ir).no = CInt(mpdata(gr, ir).data ^ 2 / 2 / (mpdata(gr, ir).var - 1))
                    If mpdata(gr, ir).var < 1 Then
                        g_message = "分散の値が1より小さなデータは扱えません。(get_mpdata2)"
                        Return (1)
                    End If
                End If
            ElseIf gs_data(ir, 4 * gr + 2) = "" And Not gs_data(ir, 4 * gr + 3) = "" Then
                mpdata(gr, ir).no = gs_data(ir, 4 * gr + 3)
                If mpdata(gr, ir).stype = "LOR" Then
                    mpdata(gr, ir).var = 16 * alpha ^ 2 / mpdata(gr, ir).no
                ElseIf mpdata(gr, ir).stype = "D" Then
                    mpdata(gr, ir).var = (4 * alpha + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).no
                ElseIf mpdata(gr, ir).stype = "G" Then
                    vv = 1 - 3 / (4 * (mpdata(gr, ir).no - 2) - 1)
                    mpdata(gr, ir).var = (4 * alpha * vv ^ 2 + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).no
                ElseIf mpdata(gr, ir).stype = "R" Then
                    mpdata(gr, ir).var = (1 - mpdata(gr, ir).data ^ 2) ^ 2 / (mpdata(gr, ir).no - 1)
                ElseIf mpdata(gr, ir).stype = "T" Then
                    mpdata(gr, ir).var = 1 + mpdata(gr, ir).data ^ 2 / 2 / mpdata(gr, ir).no
                End If
            Else
                nodmax2(ir) = 0
            End If
            d = mpdata(gr, ir).var ^ 0.5
            mpdata(gr, ir).vmin = mpdata(gr, ir).data - 1.96 * d
            mpdata(gr, ir).vmax = mpdata(gr, ir).data + 1.96 * d
            vv = Abs(mpdata(gr, ir).data / d)
            mpdata(gr, ir).pval = 2 * pnorm_dist(vv)
        Next

        ' Compaction example: with rows 0 and 2 usable out of 3, mpdata(gr,0) stays in place,
        ' mpdata(gr,2) moves to index 1, and dmax2(gr) = 2.
        ss = 0
        For ir = 0 To grec - 1
            If nodmax2(ir) = 1 Then
                mpdata2(ss) = mpdata(gr, ir)
                ss += 1
            End If
        Next
        dmax2(gr) = ss
        For ir = 0 To dmax2(gr) - 1
            mpdata(gr, ir) = mpdata2(ir)
        Next
        Return (0)
L0:
        t = 1
        g_message = "元データの取得に問題があります。(get_mpdata3)"
        Return (t)
    End Function
    ''' <summary>
    ''' Mode 2 reader: takes type, effect and variance, derives N by inversion and rounds it with
    ''' CInt. Otherwise it works like get_pdata, including rejecting an unknown type with a message
    ''' that names it.
    ''' </summary>
    Private Function get_pdata2() As Integer
        On Error GoTo L0
        Dim t As Integer
        Dim ir As Integer
        Dim d As Double
        Dim v As Double

        ReDim pdata(gs_recnumber(0) - 1)

        For ir = 0 To gs_recnumber(0) - 1
            pdata(ir).sname = gs_recname1(ir)
            pdata(ir).stype = UCase(gs_data(ir, 0))
            pdata(ir).data = gs_data(ir, 1)
            pdata(ir).var = gs_data(ir, 2)
            If pdata(ir).stype = "LOR" Then
                pdata(ir).no = CInt(16 * alpha ^ 2 / pdata(ir).var)
            ElseIf pdata(ir).stype = "D" Then
                pdata(ir).no = CInt((4 * alpha + pdata(ir).data ^ 2 / 2) / pdata(ir).var)
            ElseIf pdata(ir).stype = "G" Then
                pdata(ir).no = CInt((4 * alpha + pdata(ir).data ^ 2 / 2) / pdata(ir).var)
            ElseIf pdata(ir).stype = "R" Then
                pdata(ir).no = CInt((1 - pdata(ir).data ^ 2) ^ 2 / pdata(ir).var + 1)
            ElseIf pdata(ir).stype = "T" Then
                pdata(ir).no = CInt(pdata(ir).data ^ 2 / 2 / (pdata(ir).var - 1))
                If pdata(ir).var < 1 Then
                    g_message = "分散の値が1より小さなデータは扱えません。(get_pdata2)"
                    Return (1)
                End If
            Else
                g_message = pdata(ir).stype & "：このデータ型には対応しておりません。(get_pdata2)"
                Return (1)
            End If
            ' Same 95% limits and p-value calculation as get_pdata.
            d = pdata(ir).var ^ 0.5
            pdata(ir).vmin = pdata(ir).data - 1.96 * d
            pdata(ir).vmax = pdata(ir).data + 1.96 * d
            v = Abs(pdata(ir).data / d)
            pdata(ir).pval = 2 * pnorm_dist(v)
        Next
        dmax1 = gs_recnumber(0)
        Return (0)
L0:
        t = 1
        g_message = "元データの取得に問題があります。(get_pdata2)"
        Return (t)
    End Function
    ''' <summary>
    ''' Mode 3 reader. It also rebuilds g_varselect with one flag per statistics record; the output
    ''' loops in cmdATrans and cmdResult use these flags to match compacted pdata entries back to
    ''' grid rows.
    ''' </summary>
    Private Function get_pdata3() As Integer
        On Error GoTo L0
        Dim t As Integer
        Dim ir As Integer
        Dim d As Double
        Dim v As Double
        Dim rs As Integer
        Dim vv As Double
        ReDim g_varselect(gs_recnumber(0) - 1)
        ReDim pdata(gs_recnumber(0) - 1)

        For ir = 0 To gs_recnumber(0) - 1
            g_varselect(ir) = 1
            ' A row needs type and effect. When both variance and N are present they are used as
            ' entered, without checking the type.
            If gs_data(ir, 0) = "" Or gs_data(ir, 1) = "" Then
                g_varselect(ir) = 0
            End If
            pdata(ir).sname = gs_recname1(ir)
            pdata(ir).stype = UCase(gs_data(ir, 0))
            pdata(ir).data = gs_data(ir, 1)
            If Not gs_data(ir, 2) = "" And Not gs_data(ir, 3) = "" Then
                pdata(ir).var = gs_data(ir, 2)
                pdata(ir).no = CInt(gs_data(ir, 3))
            ElseIf Not gs_data(ir, 2) = "" And gs_data(ir, 3) = "" Then
                pdata(ir).var = gs_data(ir, 2)
                If pdata(ir).stype = "LOR" Then
                    pdata(ir).no = CInt(16 * alpha ^ 2 / pdata(ir).var)
                ElseIf pdata(ir).stype = "D" Then
                    pdata(ir).no = CInt((4 * alpha + pdata(ir).data ^ 2 / 2) / pdata(ir).var)
                ElseIf pdata(ir).stype = "G" Then
                    pdata(ir).no = CInt((4 * alpha + pdata(ir).data ^ 2 / 2) / pdata(ir).var)
                ElseIf pdata(ir).stype = "R" Then
                    pdata(ir).no = CInt((1 - pdata(ir).data ^ 2) ^ 2 / pdata(ir).var + 1)
                ElseIf pdata(ir).stype = "T" Then
                    pdata(ir).no = CInt(pdata(ir).data ^ 2 / 2 / (pdata(ir).var - 1))
                    If pdata(ir).var < 1 Then
                        g_message = "分散の値が1より小さなデータは扱えません。(get_pdata2)"
                        Return (1)
                    End If
                Else
                    ' In the cases where one value is blank, an unknown type is flagged out rather
                    ' than rejected with a message.
                    g_varselect(ir) = 0
                End If
            ElseIf gs_data(ir, 2) = "" And Not gs_data(ir, 3) = "" Then
                pdata(ir).no = gs_data(ir, 3)
                If pdata(ir).stype = "LOR" Then
                    pdata(ir).var = 16 * alpha ^ 2 / pdata(ir).no
                ElseIf pdata(ir).stype = "D" Then
                    pdata(ir).var = (4 * alpha + pdata(ir).data ^ 2 / 2) / pdata(ir).no
                ElseIf pdata(ir).stype = "G" Then
                    vv = 1 - 3 / (4 * (pdata(ir).no - 2) - 1)
                    pdata(ir).var = (4 * alpha * vv ^ 2 + pdata(ir).data ^ 2 / 2) / pdata(ir).no
                ElseIf pdata(ir).stype = "R" Then
                    pdata(ir).var = (1 - pdata(ir).data ^ 2) ^ 2 / (pdata(ir).no - 1)
                ElseIf pdata(ir).stype = "T" Then
                    pdata(ir).var = 1 + pdata(ir).data ^ 2 / 2 / pdata(ir).no
                Else
                    g_varselect(ir) = 0
                End If
            Else
                g_varselect(ir) = 0
            End If
            ' Limits are computed for flagged-out rows too, but those rows are dropped by the
            ' compaction below.
            d = pdata(ir).var ^ 0.5
            pdata(ir).vmin = pdata(ir).data - 1.96 * d
            pdata(ir).vmax = pdata(ir).data + 1.96 * d
            v = Abs(pdata(ir).data / d)
            pdata(ir).pval = 2 * pnorm_dist(v)
        Next
        ' Copies the flagged rows in order into pdata2, then shrinks pdata to exactly dmax1
        ' entries. With no usable row pdata becomes empty, and the handlers' later access to
        ' pdata(0) ends at their error exit.
        Dim pdata2(gs_recnumber(0) - 1) As EffectData
        rs = 0
        For ir = 0 To gs_recnumber(0) - 1
            If g_varselect(ir) = 1 Then
                pdata2(rs) = pdata(ir)
                rs = rs + 1
            End If
        Next

        dmax1 = rs
        ReDim pdata(dmax1 - 1)
        For ir = 0 To dmax1 - 1
            pdata(ir) = pdata2(ir)
        Next
        Return (0)
L0:
        t = 1
        g_message = "元データの取得に問題があります。(get_pdata3)"
        Return (t)
    End Function

    ''' <summary>
    ''' Mode 1 reader for group gr: three columns starting at 3·gr, N taken as entered, and the
    ''' variance derived as in get_pdata. Unknown types are not rejected here.
    ''' </summary>
    Private Function get_mpdata(ByVal gr As Integer, ByVal grec As Integer) As Integer
        On Error GoTo L0
        Dim t As Integer
        Dim ir As Integer
        Dim d As Double
        Dim v As Double
        Dim vv As Double
        Dim zs(1, 1) As Double
        Dim qq As Double
        Dim bb(1) As Double

        For ir = 0 To grec - 1
            mpdata(gr, ir).stype = UCase(gs_data(ir, 3 * gr))
            mpdata(gr, ir).data = gs_data(ir, 3 * gr + 1)
            mpdata(gr, ir).no = gs_data(ir, 3 * gr + 2)
            If mpdata(gr, ir).stype = "LOR" Then
                mpdata(gr, ir).var = 16 * alpha ^ 2 / mpdata(gr, ir).no
            ElseIf mpdata(gr, ir).stype = "D" Then
                mpdata(gr, ir).var = (4 * alpha + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).no
            ElseIf mpdata(gr, ir).stype = "G" Then
                qq = 1 - 3 / (4 * (mpdata(gr, ir).no - 2) - 1)
                mpdata(gr, ir).var = (4 * alpha * qq ^ 2 + mpdata(gr, ir).data ^ 2 / 2) / mpdata(gr, ir).no
            ElseIf mpdata(gr, ir).stype = "R" Then
                mpdata(gr, ir).var = (1 - mpdata(gr, ir).data ^ 2) ^ 2 / (mpdata(gr, ir).no - 1)
            ElseIf mpdata(gr, ir).stype = "T" Then
                mpdata(gr, ir).var = 1 + mpdata(gr, ir).data ^ 2 / 2 / mpdata(gr, ir).no
            End If
            d = mpdata(gr, ir).var ^ 0.5
            mpdata(gr, ir).vmin = mpdata(gr, ir).data - 1.96 * d
            mpdata(gr, ir).vmax = mpdata(gr, ir).data + 1.96 * d
            v = Abs(mpdata(gr, ir).data / d)
            mpdata(gr, ir).pval = 2 * pnorm_dist(v)
        Next
        Return (0)
L0:
        t = 1
        g_message = "元データの取得に問題があります。(get_mpdata)"
        Return (t)
    End Function

    ''' <summary>
    ''' Pools the selected studies and passes the per-study and pooled effects, with 95% limits, to
    ''' the graph form.
    ''' </summary>
    Private Sub cmdFPlot_Click(sender As Object, e As EventArgs) Handles cmdFPlot.Click
        On Error GoTo L1
        Dim msg As Integer, ir As Integer, jr As Integer
        Dim d As Double, v As Double, vw As Double
        Dim ll As Double, ul As Double
        Dim ds As Double
        Dim ai As Double, bz As Double, h As Double
        Dim zz As Double, t As Double
        Dim nn As Double, mm As Double
        Dim rs As Double
        Dim pstype As String, resval As String
        Dim nodmax As Integer

        g_message = "計算に問題があります。"

        ' The same column checks as cmdATrans: three columns in modes 1 and 2, four in mode 3.
        If rdbData1.Checked Or rdbData2.Checked Then
            nodmax = 4
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 3 Then
                g_message = "変数は３つ選んで下さい。"
                GoTo L1
            End If
        ElseIf rdbData3.Checked Then
            nodmax = 100
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 4 Then
                g_message = "変数は４つ選んで下さい。"
                GoTo L1
            End If
        End If

        If rdbData1.Checked Then
            msg = get_pdata()
            If msg = 1 Then GoTo L1
        ElseIf rdbData2.Checked Then
            msg = get_pdata2()
            If msg = 1 Then GoTo L1
        ElseIf rdbData3.Checked Then
            msg = get_pdata3()
            If msg = 1 Then GoTo L1
        End If

        ' All records must share one type, so pooling, for example, D with LOR is refused.
        pstype = pdata(0).stype
        For ir = 0 To dmax1 - 1
            If Not pstype = pdata(ir).stype Then
                g_message = "統計量を何か１つに揃えて下さい。"
                GoTo L1
            End If
        Next

        ' Inverse-variance weighting: pooled effect = Σw·d/Σw and its variance = 1/Σw. Two studies
        ' with d = 0.2 and 0.6, each with variance 0.04 (w = 25), give 20/50 = 0.4 with variance
        ' 0.02. rs sums N for the pooled row.
        If rdbFixModel.Checked Then
            ai = 0 : h = 0 : rs = 0
            For ir = 0 To dmax1 - 1
                vw = 1 / pdata(ir).var
                h += vw
                ai += pdata(ir).data * vw
                rs += pdata(ir).no
            Next
            d = ai / h
            v = 1 / h
            ul = d + 1.96 * v ^ 0.5
            ll = d - 1.96 * v ^ 0.5
        Else
            ' Moment estimate of the between-study variance: Q = Σw·d² − (Σw·d)²/Σw, C = Σw −
            ' Σw²/Σw, and τ² = (Q − (k − 1))/C, clamped at 0. For the two studies above, Q = 10 −
            ' 400/50 = 2, C = 50 − 1250/50 = 25, and τ² = 1/25 = 0.04.
            ai = 0 : bz = 0 : h = 0 : zz = 0
            For ir = 0 To dmax1 - 1
                vw = 1 / pdata(ir).var
                ai += pdata(ir).data * vw
                bz += pdata(ir).data ^ 2 * vw
                h += vw
                zz += vw ^ 2
            Next
            nn = bz - (ai ^ 2 / h)
            mm = h - zz / h
            t = (nn - dmax1 + 1) / mm
            If t < 0 Then t = 0
            ai = 0 : h = 0 : rs = 0
            ' Re-weights with 1/(var + τ²). In the example each weight becomes 12.5, the pooled d
            ' = 10/25 = 0.4 with variance 0.04, and the limits are 0.4 ± 1.96·0.2 = 0.008 to
            ' 0.792.
            For ir = 0 To dmax1 - 1
                vw = 1 / (pdata(ir).var + t)
                h += vw
                ai += pdata(ir).data * vw
                rs += pdata(ir).no
            Next
            d = ai / h
            v = 1 / h
            ul = d + 1.96 * v ^ 0.5
            ll = d - 1.96 * v ^ 0.5
        End If

        g_resgraphcaption = "フォレストプロット"
        g_graphtype = 31
        ' One row per study plus a final pooled row labelled 結合, so the row count is dmax1 + 1,
        ' with row 0 holding the headers.
        g_resgraphrow = dmax1 + 1
        g_resgraphcol = 4
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "データ"
        g_resgraphdata(0, 2) = "Total n"
        g_resgraphdata(0, 3) = "下限"
        g_resgraphdata(0, 4) = "上限"
        For ir = 0 To dmax1 - 1
            g_resgraphdata(ir + 1, 0) = pdata(ir).sname
            g_resgraphdata(ir + 1, 1) = pdata(ir).data
            g_resgraphdata(ir + 1, 2) = pdata(ir).no
            g_resgraphdata(ir + 1, 3) = pdata(ir).vmin
            g_resgraphdata(ir + 1, 4) = pdata(ir).vmax
        Next
        g_resgraphdata(g_resgraphrow, 0) = "結合"
        g_resgraphdata(g_resgraphrow, 1) = d
        g_resgraphdata(g_resgraphrow, 2) = rs
        g_resgraphdata(g_resgraphrow, 3) = ll
        g_resgraphdata(g_resgraphrow, 4) = ul
        ' The caption, graph type and data are all assigned before the old graph window is
        ' disposed and the new one is constructed.
        If Not IsNothing(g_frmResultGraph) Then
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Runs the same pooling as cmdFPlot, then lists each study's type, effect, variance, N, SE,
    ''' p-value and limits, plus the pooled row, in a result grid.
    ''' </summary>
    Private Sub cmdResult_Click(sender As Object, e As EventArgs) Handles cmdResult.Click
        On Error GoTo L1
        Dim msg As Integer, ir As Integer, jr As Integer
        Dim d As Double, v As Double, vw As Double
        Dim ll As Double, ul As Double
        Dim ds As Double
        Dim ai As Double, bz As Double, h As Double
        Dim zz As Double, t As Double
        Dim nn As Double, mm As Double
        Dim rs As Double
        Dim rn As Integer
        Dim pstype As String, resval As String
        Dim nodmax As Integer

        g_message = "計算に問題があります。"

        If rdbData1.Checked Or rdbData2.Checked Then
            nodmax = 4
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 3 Then
                g_message = "変数は３つ選んで下さい。"
                GoTo L1
            End If
        ElseIf rdbData3.Checked Then
            nodmax = 100
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 4 Then
                g_message = "変数は４つ選んで下さい。"
                GoTo L1
            End If
        End If

        If rdbData1.Checked Then
            msg = get_pdata()
            If msg = 1 Then GoTo L1
        ElseIf rdbData2.Checked Then
            msg = get_pdata2()
            If msg = 1 Then GoTo L1
        ElseIf rdbData3.Checked Then
            msg = get_pdata3()
            If msg = 1 Then GoTo L1
        End If

        pstype = pdata(0).stype
        For ir = 0 To dmax1 - 1
            If Not pstype = pdata(ir).stype Then
                g_message = "統計量を何か１つに揃えて下さい。"
                GoTo L1
            End If
        Next

        If rdbFixModel.Checked Then
            ai = 0 : h = 0 : rs = 0
            For ir = 0 To dmax1 - 1
                vw = 1 / pdata(ir).var
                h += vw
                ai += pdata(ir).data * vw
                rs += pdata(ir).no
            Next
            d = ai / h
            v = 1 / h
            ul = d + 1.96 * v ^ 0.5
            ll = d - 1.96 * v ^ 0.5
        Else
            ai = 0 : bz = 0 : h = 0 : zz = 0
            For ir = 0 To dmax1 - 1
                vw = 1 / pdata(ir).var
                ai += pdata(ir).data * vw
                bz += pdata(ir).data ^ 2 * vw
                h += vw
                zz += vw ^ 2
            Next
            nn = bz - (ai ^ 2 / h)
            mm = h - zz / h
            t = (nn - dmax1 + 1) / mm
            If t < 0 Then t = 0
            ai = 0 : h = 0 : rs = 0
            For ir = 0 To dmax1 - 1
                vw = 1 / (pdata(ir).var + t)
                h += vw
                ai += pdata(ir).data * vw
                rs += pdata(ir).no
            Next
            d = ai / h
            v = 1 / h
            ul = d + 1.96 * v ^ 0.5
            ll = d - 1.96 * v ^ 0.5
        End If

        g_resgridcaption = "フォレストデータ"
        ' One grid row per statistics record plus the pooled row. rn walks pdata in step with the
        ' rows flagged in g_varselect, as in cmdATrans, and unflagged rows show only their label.
        g_resgridrow = g_rownumber(0) + 1
        g_resgridcol = 8
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "種別"
        g_resgriddata(0, 2) = "効果量"
        g_resgriddata(0, 3) = "分散"
        g_resgriddata(0, 4) = "N"
        g_resgriddata(0, 5) = "標準誤差"
        g_resgriddata(0, 6) = "p値"
        g_resgriddata(0, 7) = "2.5%下限"
        g_resgriddata(0, 8) = "2.5%上限"
        rn = 0
        For ir = 0 To g_rownumber(0) - 1
            If g_varselect(ir) = 1 Then
                g_resgriddata(ir + 1, 0) = pdata(rn).sname
                g_resgriddata(ir + 1, 1) = pdata(rn).stype
                g_resgriddata(ir + 1, 2) = pdata(rn).data
                g_resgriddata(ir + 1, 3) = pdata(rn).var
                g_resgriddata(ir + 1, 4) = pdata(rn).no
                g_resgriddata(ir + 1, 5) = pdata(rn).var ^ 0.5
                g_resgriddata(ir + 1, 6) = pdata(rn).pval
                g_resgriddata(ir + 1, 7) = pdata(rn).vmin
                g_resgriddata(ir + 1, 8) = pdata(rn).vmax
                rn += 1
            Else
                g_resgriddata(ir + 1, 0) = g_grid(g_currentpage, ir + 1, 0)
            End If
        Next
        g_resgriddata(g_resgridrow, 0) = "結合"
        g_resgriddata(g_resgridrow, 1) = ""
        g_resgriddata(g_resgridrow, 2) = d
        g_resgriddata(g_resgridrow, 3) = v
        g_resgriddata(g_resgridrow, 4) = rs
        g_resgriddata(g_resgridrow, 5) = v ^ 0.5
        ' The pooled p-value doubles pnorm_dist of |d|/SE, the same form the readers use; the type
        ' column is blank because the row mixes no single record.
        g_resgriddata(g_resgridrow, 6) = 2 * pnorm_dist(Abs(d) / v ^ 0.5)
        g_resgriddata(g_resgridrow, 7) = ll
        g_resgriddata(g_resgridrow, 8) = ul
        g_resgridautodecimal = False
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 2, g_resgridrow, 3, "0.000")
        g_frmResultGrid.set_format(1, 5, g_resgridrow, 8, "0.000")
        ' Colours the cells of the pooled row light blue; the display grid is indexed (column,
        ' row).
        For ir = 0 To g_resgridcol - 1
            g_frmResultGrid.grdData(ir, g_resgridrow - 1).Style.BackColor = Color.LightBlue
        Next

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Subgroup comparison. Columns come in blocks of three (modes 1 and 2) or four (mode 3), one
    ''' block per study group, and each group fills one row of mpdata. Q is computed over all
    ''' studies together and within each group. The between-group Q, equal to the total Q minus the
    ''' sum of the within-group Q values, is then passed to pchi2_dist with group − 1 degrees of
    ''' freedom.
    ''' </summary>
    Private Sub cmdSResult_Click(sender As Object, e As EventArgs) Handles cmdSResult.Click
        On Error GoTo L1
        Dim msg As Integer
        Dim ir As Integer, jr As Integer, kr As Integer
        Dim g As Double
        Dim d As Double, v As Double, vw As Double
        Dim ai As Double, bz As Double, h As Double
        Dim zz As Double, t As Double
        Dim mm As Double, nn As Double
        Dim h2 As Double, zz2 As Double
        Dim s(0) As Integer
        Dim dd As Double, vvv As Double
        Dim nn2(0) As Double, vv2(0) As Double, mm2(0) As Double
        Dim hh(0) As Double
        Dim ss As Double, sss As Double
        Dim jd(0) As Double
        Dim jjd As Double, jjv As Double
        Dim ngr As Integer
        Dim msg1 As Double, msg2 As Integer, msg3 As Double
        Dim group As Integer
        Dim pstype As String
        Dim resval As String
        Dim nodmax As Integer

        g_message = "計算に問題があります。"

        If rdbData1.Checked Or rdbData2.Checked Then
            nodmax = 0  '変数指定はフォームで行う
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber Mod 3 = 0 Then
                g_message = "変数は先頭列を含めて４つ選んで下さい。"
                GoTo L1
            End If
            ' The group count comes from the column count, so six columns in mode 1 give two
            ' groups. s(ir) is the record count of each block's first column, and nodmax, the
            ' longest of these, sizes mpdata.
            group = gs_varnumber / 3
            ReDim s(group - 1)
            nodmax = 0
            For ir = 0 To group - 1
                s(ir) = gs_recnumber(3 * ir)
                If nodmax < s(ir) Then nodmax = s(ir)
            Next
            ReDim mpdata(group - 1, nodmax - 1)
        ElseIf rdbData3.Checked Then
            nodmax = 101  '変数指定はフォームで行う
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber Mod 4 = 0 Then
                g_message = "変数は先頭列を含めて５つ選んで下さい。"
                GoTo L1
            End If
            group = gs_varnumber / 4
            ReDim s(group - 1)
            nodmax = 0
            For ir = 0 To group - 1
                s(ir) = gs_recnumber(4 * ir)
                If nodmax < s(ir) Then nodmax = s(ir)
            Next
            ReDim mpdata(group - 1, nodmax - 1)
        End If

        ' In modes 1 and 2 each group's length is its block's record count; in mode 3, get_mpdata3
        ' overwrites it with the number of usable rows.
        ReDim dmax2(group - 1)
        If rdbData1.Checked Then
            For ir = 0 To group - 1
                dmax2(ir) = s(ir)
                msg = get_mpdata(ir, s(ir))
                If msg = 1 Then GoTo L1
            Next
        ElseIf rdbData2.Checked Then
            For ir = 0 To group - 1
                dmax2(ir) = s(ir)
                msg = get_mpdata2(ir, s(ir))
                If msg = 1 Then GoTo L1
            Next
        ElseIf rdbData3.Checked Then
            ReDim dmax2(group - 1)  '各群の数がその区切りまでの数になっているので正しく修正
            For ir = 0 To group - 1
                msg = get_mpdata3(ir, s(ir))
                If msg = 1 Then GoTo L1
            Next
        End If

        ' Every study in every group must share the type of mpdata(0,0).
        pstype = mpdata(0, 0).stype
        For ir = 0 To group - 1
            For jr = 0 To dmax2(ir) - 1
                If Not pstype = mpdata(ir, jr).stype Then
                    g_message = "統計量を何か１つに揃えて下さい。"
                    GoTo L1
                End If
            Next
        Next

        ngr = 0
        For ir = 0 To group - 1
            ngr += dmax2(ir)
        Next

        ReDim nn2(group - 1), mm2(group - 1), hh(group - 1)
        '効果量を計算する。
        If rdbFixModel.Checked Then
            ' Fixed mode: one pass accumulates sums over all studies (ai, bz, h, zz) and per-group
            ' sums (nn, mm, h2, zz2), all with weights 1/var. nn2(ir) becomes each group's
            ' within-group Q and g the total Q.
            ai = 0 : bz = 0 : h = 0 : zz = 0
            For ir = 0 To group - 1
                nn = 0 : mm = 0 : h2 = 0 : zz2 = 0
                For jr = 0 To dmax2(ir) - 1
                    vw = 1 / mpdata(ir, jr).var
                    ai += mpdata(ir, jr).data * vw
                    bz += mpdata(ir, jr).data ^ 2 * vw
                    h += vw
                    zz += vw ^ 2
                    nn += mpdata(ir, jr).data * vw
                    mm += mpdata(ir, jr).data ^ 2 * vw
                    h2 += vw
                    zz2 += vw ^ 2
                Next
                nn2(ir) = mm - (nn ^ 2 / h2)
                mm2(ir) = h2 - zz2 / h2
                hh(ir) = (nn2(ir) - dmax2(ir) + 1) / mm2(ir)
            Next
            g = bz - (ai ^ 2 / h)
            ss = h - zz / h
            sss = (g - ngr + 1) / ss  '群間のサンプリング誤差と各群の誤差を区別するための分散
        Else        '群間の分散を足してここでも計算する
            ' The first pass uses plain 1/var weights to estimate each group's τ² in hh(ir),
            ' clamped at 0, with the same formula as the single-list random model.
            ai = 0 : bz = 0 : h = 0 : zz = 0
            For ir = 0 To group - 1
                nn = 0 : mm = 0 : h2 = 0 : zz2 = 0
                For jr = 0 To dmax2(ir) - 1
                    vw = 1 / mpdata(ir, jr).var
                    ai += mpdata(ir, jr).data * vw
                    bz += mpdata(ir, jr).data ^ 2 * vw
                    h += vw
                    zz += vw ^ 2
                    nn += mpdata(ir, jr).data * vw
                    mm += mpdata(ir, jr).data ^ 2 * vw
                    h2 += vw
                    zz2 += vw ^ 2
                Next
                nn2(ir) = mm - (nn ^ 2 / h2)
                mm2(ir) = h2 - zz2 / h2
                hh(ir) = (nn2(ir) - dmax2(ir) + 1) / mm2(ir)
                If hh(ir) < 0 Then hh(ir) = 0
            Next
            g = bz - (ai ^ 2 / h)
            ss = h - zz / h
            sss = (g - ngr + 1) / ss  '群間のサンプリング誤差と各群の誤差を区別するための分散

            ' The second pass adds each group's own τ² to its studies' variances, so the total Q
            ' and the within-group Q values are recomputed with 1/(var + hh(ir)) weights.
            ai = 0 : bz = 0 : h = 0 : zz = 0
            For ir = 0 To group - 1
                nn = 0 : mm = 0 : h2 = 0 : zz2 = 0
                For jr = 0 To dmax2(ir) - 1
                    vw = 1 / (mpdata(ir, jr).var + hh(ir))
                    ai += mpdata(ir, jr).data * vw
                    bz += mpdata(ir, jr).data ^ 2 * vw
                    h += vw
                    zz += vw ^ 2
                    nn += mpdata(ir, jr).data * vw
                    mm += mpdata(ir, jr).data ^ 2 * vw
                    h2 += vw
                    zz2 += vw ^ 2
                Next
                nn2(ir) = mm - (nn ^ 2 / h2)
                mm2(ir) = h2 - zz2 / h2
                hh(ir) = (nn2(ir) - dmax2(ir) + 1) / mm2(ir)
            Next
            g = bz - (ai ^ 2 / h)
            ss = h - zz / h
            sss = (g - ngr + 1) / ss  '群間のサンプリング誤差と各群の誤差を区別するための分散
        End If

        ' For example, a total Q of 10 with within-group Q values of 3 and 2 gives msg1 = 5, with
        ' 1 degree of freedom for two groups.
        jjd = 0 : jjv = 0 : ngr = 0
        For ir = 0 To group - 1
            jjv += nn2(ir)
            ngr += dmax2(ir)
        Next
        msg1 = g - jjv
        msg2 = group - 1
        msg3 = pchi2_dist(msg2, msg1)

        resval = ""
        Dim outval As String
        outval = "研究間有効量比較"
        resprint(outval)
        outval = ""
        resprint(outval)
        outval = "全研究数　" & Format(ngr, "")
        resprint(outval)
        outval = "全Ｑ値　　" & Format(g, g_dec)
        resprint(outval)
        ' Each group's label is the name of its block's first column. The position before the
        ' first '-' is passed to SLeft; when there is no hyphen, 1 is passed instead.
        For ir = 0 To group - 1
            If rdbData1.Checked Or rdbData2.Checked Then
                jr = InStr(1, gs_varname(3 * ir), "-", vbTextCompare)
                If jr > 0 Then
                    resval = SLeft(gs_varname(3 * ir), jr - 1)
                Else
                    resval = SLeft(gs_varname(3 * ir), 1)
                End If
            ElseIf rdbData3.Checked Then
                jr = InStr(1, gs_varname(4 * ir), "-", vbTextCompare)
                If jr > 0 Then
                    resval = SLeft(gs_varname(4 * ir), jr - 1)
                Else
                    resval = SLeft(gs_varname(4 * ir), 1)
                End If
            End If
            outval = "研究群　" & resval
            resprint(outval)
            outval = "　研究数　　" & Format(dmax2(ir), "")
            resprint(outval)
            outval = "　群内Ｑ値　" & Format(nn2(ir), g_dec)
            resprint(outval)
        Next
        outval = ""
        resprint(outval)
        outval = "研究群間比較結果"
        resprint(outval)
        outval = "研究群間Ｑ値　" & Format(msg1, g_dec)
        resprint(outval)
        outval = "自由度　　　　" & Format(msg2, "")
        resprint(outval)
        outval = "有意水準　　　" & Format(gs_sigvalue, "")
        resprint(outval)
        outval = "確率　　　　　" & Format(msg3, g_dec & "0")
        resprint(outval)
        ' A probability below the significance level reports a difference between groups; a
        ' probability equal to or above it reports no difference.
        If msg3 < gs_sigvalue Then
            outval = "研究群間の有効量に差があるといえる。"
            resprint(outval)
        Else
            outval = "研究群間の有効量に差があるといえない。"
            resprint(outval)
        End If

        g_restextcaption = "研究群間有効量比較"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub


    ''' <summary>
    ''' Homogeneity test over the selected studies. It computes Q with 1/var weights and takes k − 1
    ''' degrees of freedom, along with the clamped between-study variance. The probability from
    ''' pchi2_dist(df, Q) is then reported against gs_sigvalue.
    ''' </summary>
    Private Sub cmdHomo_Click(sender As Object, e As EventArgs) Handles cmdHomo.Click
        On Error GoTo L1
        Dim msg As Integer
        Dim ir As Integer
        Dim d As Double, v As Double, vw As Double
        Dim ai As Double, bz As Double, h As Double
        Dim zz As Double, t As Double
        Dim dd As Integer, rv As Double
        Dim rdd As Double
        Dim resval As String
        Dim nodmax As Integer

        g_message = "計算に問題があります。"

        If rdbData1.Checked Or rdbData2.Checked Then
            nodmax = 4
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 3 Then
                g_message = "変数は３つ選んで下さい。"
                GoTo L1
            End If
        ElseIf rdbData3.Checked Then
            nodmax = 100
            msg = stat_makedata(nodmax)
            If msg = 1 Then GoTo L1
            If Not gs_varnumber = 4 Then
                g_message = "変数は４つ選んで下さい。"
                GoTo L1
            End If
        End If

        If rdbData1.Checked Then
            msg = get_pdata()
            If msg = 1 Then GoTo L1
        ElseIf rdbData2.Checked Then
            msg = get_pdata2()
            If msg = 1 Then GoTo L1
        ElseIf rdbData3.Checked Then
            msg = get_pdata3()
            If msg = 1 Then GoTo L1
        End If

        Dim pstype As String
        pstype = pdata(0).stype
        For ir = 0 To dmax1 - 1
            If Not pstype = pdata(ir).stype Then
                g_message = "統計量を何か１つに揃えて下さい。"
                GoTo L1
            End If
        Next
        '効果量を計算する。
        ai = 0 : bz = 0 : h = 0 : zz = 0
        For ir = 0 To dmax1 - 1
            vw = 1 / pdata(ir).var
            ai += pdata(ir).data * vw
            bz += pdata(ir).data ^ 2 * vw
            h += vw
            zz += vw ^ 2
        Next
        d = bz - (ai ^ 2 / h)
        v = h - zz / h
        ' rdd is the τ² estimate, shown only as the between-study variance; Q itself uses the
        ' fixed weights. For the two-study example, Q = 2, df = 1 and rdd = 0.04.
        rdd = (d - dmax1 + 1) / v
        If rdd < 0 Then rdd = 0
        dd = dmax1 - 1
        rv = pchi2_dist(dd, d)

        resval = "研究間効果量比較"
        resprint(resval)
        resval = ""
        resprint(resval)
        resval = "研究数　　　" & Format(dmax1, "")
        resprint(resval)
        resval = "研究間分散　" & Format(rdd, g_dec)
        resprint(resval)
        resval = "Ｑ値　　　　" & Format(d, g_dec)
        resprint(resval)
        resval = "自由度　　　" & Format(dd, "")
        resprint(resval)
        resval = "有意水準　　" & Format(gs_sigvalue, "")
        resprint(resval)
        resval = "確率　　　　" & Format(rv, g_dec & "0")
        resprint(resval)
        ' As in cmdSResult, a probability below gs_sigvalue reports that the study effects differ.
        If rv < gs_sigvalue Then
            resval = "研究間の効果量に差があるといえる。"
            resprint(resval)
        Else
            resval = "研究間の効果量に差があるといえない。"
            resprint(resval)
        End If

        g_restextcaption = "研究間効果量比較"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Reads N and a probability from the text boxes, passes N − 2 and the probability to vt_dist,
    ''' and shows the result to three decimals. Val returns 0 for non-numeric text, and because d is
    ''' an Integer a fractional N is rounded on assignment.
    ''' </summary>
    Private Sub cmdPtoD_Click(sender As Object, e As EventArgs) Handles cmdPtoD.Click
        Dim d As Integer
        Dim p As Double
        Dim t As Double

        d = Val(txtNo.Text)
        p = Val(txtPValue.Text)
        t = vt_dist(d - 2, p)
        txtDValue.Text = Format(t, "0.000")
    End Sub

End Class
