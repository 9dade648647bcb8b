' Computes frequency and correlation results from tabular measurement data, whose column 0 is
' taken as time, and shows them in a result grid. The data comes either from the current editor
' grid page, copied into the gs_ arrays by makedata, or from the ge_ arrays. Three buttons start
' separate pipelines. One averages windowed FFTs over overlapping segments for each variable. One
' averages the ratio of each variable's spectrum to variable 1's. One computes auto or cross
' correlations and can transform them into spectra. Every pipeline fills the shared gf_ arrays,
' copies them into g_resgriddata with a header row and an index column, and replaces
' frmResultGrid. The form fields dno, deg, ndata and nrepeat are shared between handlers, and
' get_deg also writes deg.
Option Compare Text
Imports System.Math
Public Class frmFFT
    ''' <summary>
    ''' FFT radix, 2 or 4, read from cmbDNo before each analysis.
    ''' </summary>
    Dim dno As Integer          '周波数解析用
    ''' <summary>
    ''' FFT exponent; get_deg overwrites it as a side effect, so its value depends on the last
    ''' get_deg call.
    ''' </summary>
    Dim deg As Integer          '周波数解析用
    ''' <summary>
    ''' Total samples used, dno^deg; always a power of the radix that does not exceed the usable
    ''' record count.
    ''' </summary>
    Dim tndata As Integer       '周波数解析用
    ''' <summary>
    ''' Samples in one FFT segment; also the segment length used in the period and frequency labels.
    ''' </summary>
    Dim ndata As Integer        '周波数解析用
    ''' <summary>
    ''' Number of half-overlapping segments averaged per variable.
    ''' </summary>
    Dim nrepeat As Integer      '周波数解析用
    ''' <summary>
    ''' 1 when row 1 of the grid holds units rather than numbers, so that row is skipped as data;
    ''' otherwise 0.
    ''' </summary>
    Dim startrec As Integer     '周波数解析用
    ''' <summary>
    ''' Per-variable unit strings taken from the units row; left as "" when there is no such row.
    ''' </summary>
    Dim unitname() As String    '周波数解析用
    Dim wsize As Integer        '周波数解析用
    ''' <summary>
    ''' Half-width of the moving-average window; 0 unless moving average is chosen, so the 2 *
    ''' prepro margins vanish.
    ''' </summary>
    Dim prepro As Integer

    ''' <summary>
    ''' Attaches the form to the analysis MDI parent and shows it, so constructing the form is
    ''' enough to display it.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub
    ''' <summary>
    ''' Clears the global reference so other code can tell the form is closed and create a new one.
    ''' </summary>
    Private Sub frmFFT_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmFFT = Nothing
    End Sub
    Private Sub cmdSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Docks the form near the lower right of the parent and fills every combo box with its choices
    ''' and default.
    ''' </summary>
    Private Sub frmFFT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = g_frmMDIAnalysis.Height - Me.Height - 70
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        cmbDNo.Items.Clear()
        cmbDNo.Items.Add("2")
        cmbDNo.Items.Add("4")
        cmbDNo.Text = "2"
        ' ndata here comes from the typed exponent; for example "10" with radix 2 gives 1024.
        dno = Val(cmbDNo.Text)
        deg = Val(txtDeg.Text)
        ndata = dno ^ deg
        ' A period of 0 means no data has been analysed yet, so only placeholder captions are
        ' shown.
        If gf_speriod = 0 Then
            lblSPeriod.Text = "基本周期"
            lblBFreq.Text = "基本振動数： "
        Else
            ' Shows segment length times sampling period, for example "1024× 0.0100 s", that is,
            ' the time one segment spans.
            lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " " & gf_unitname
            ' Base frequency is 1 / (period * ndata); with period 0.01 and 1024 samples it is
            ' 0.0977.
            lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/" & gf_unitname
        End If

        cmbWinfunction.Items.Clear()
        cmbWinfunction.Items.Add("方形窓")
        cmbWinfunction.Items.Add("三角窓")
        cmbWinfunction.Items.Add("ハニング窓")
        cmbWinfunction.Items.Add("ハミング窓")
        cmbWinfunction.Items.Add("ブラックマン窓")
        cmbWinfunction.Text = "方形窓"

        cmbCorr.Items.Clear()
        cmbCorr.Items.Add("自己相関関数")
        cmbCorr.Items.Add("相互相関関数")
        cmbCorr.Items.Add("スペクトル")
        cmbCorr.Items.Add("クロススペクトル")
        cmbCorr.Text = "自己相関関数"

        cmbDiff.Items.Clear()
        cmbDiff.Items.Add("なし")
        cmbDiff.Items.Add("1階微分")
        cmbDiff.Items.Add("2階微分")
        cmbDiff.Items.Add("積分")
        cmbDiff.Text = "なし"

        cmbPrepro.Items.Clear()
        cmbPrepro.Items.Add("なし")
        cmbPrepro.Items.Add("移動平均")
        cmbPrepro.Items.Add("1次近似")
        cmbPrepro.Text = "なし"

        cmbDiv.Items.Clear()
        cmbDiv.Items.Add("1")
        cmbDiv.Items.Add("2")
        cmbDiv.Items.Add("4")
        cmbDiv.Items.Add("8")
        cmbDiv.Items.Add("16")
        cmbDiv.Items.Add("32")
        cmbDiv.Items.Add("64")
        cmbDiv.Text = "1"

    End Sub
    Private Sub cmbDNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDNo.SelectedIndexChanged
        ' Recomputes ndata from the new radix and the stored deg field, not from txtDeg.
        dno = Val(cmbDNo.Text)
        ndata = dno ^ deg
        If gf_speriod = 0 Then
            lblSPeriod.Text = "基本周期"
            lblBFreq.Text = "基本振動数："
        Else
            lblSPeriod.Text = "× " & Format(gf_speriod, "0.0000") & " " & gf_unitname
            lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/" & gf_unitname
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the captions from the ndata field as it was last computed; the new text itself is
    ''' not parsed here.
    ''' </summary>
    Private Sub txtDeg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeg.TextChanged

        If gf_speriod = 0 Then
            lblSPeriod.Text = "基本周期"
            lblBFreq.Text = "基本振動数："
        Else
            lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " " & gf_unitname
            lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/" & gf_unitname
        End If

    End Sub
    ''' <summary>
    ''' Multiplies data(0..d-1) in place by the window selected in cmbWinfunction and zeros indices
    ''' d..ndata-1. Because d equals ndata, the zeroing range is empty. Returns 0 on success; on a
    ''' runtime error it returns 1 with g_message set.
    ''' </summary>
    Private Function set_winfunction(ByVal ndata As Integer, ByRef data() As Double) As Integer 'ok
        On Error GoTo L0
        Dim i As Integer, n As Integer
        Dim d As Integer = ndata

        If cmbWinfunction.Text = "方形窓" Then
            ' The rectangular window leaves the samples unchanged.
            For i = d To ndata - 1
                data(i) = 0
            Next i
        ElseIf cmbWinfunction.Text = "三角窓" Then
            ' Triangle rising to the middle; with d = 8, sample 2 is scaled by 2*2/8 = 0.5 and
            ' sample 6 by 2*(8-1-6)/8 = 0.25.
            For i = 0 To d - 1
                If i < d / 2 Then
                    data(i) = data(i) * 2 * i / d
                Else
                    data(i) = data(i) * 2 * (d - 1 - i) / d
                End If
            Next i
            For i = d To ndata - 1
                data(i) = 0
            Next i
        ElseIf cmbWinfunction.Text = "ハニング窓" Then
            For i = 0 To d - 1
                ' Hanning factor (1 - cos(2πi/(d-1)))/2 is 0 at both ends and 1 at the centre.
                data(i) = data(i) * (1 - Cos(2 * 3.14159265358979 * i / (d - 1))) / 2
            Next i
            For i = d To ndata - 1
                data(i) = 0
            Next i
        ElseIf cmbWinfunction.Text = "ハミング窓" Then
            For i = 0 To d - 1
                ' Factor equals 0.54 - 0.46cos(...): 0.08 at the ends and 1 at the centre.
                data(i) = data(i) * (1.08 - 0.92 * Cos(2 * 3.14159265358979 * i / (d - 1))) / 2
            Next i
            For i = d To ndata - 1
                data(i) = 0
            Next i
        ElseIf cmbWinfunction.Text = "ブラックマン窓" Then
            For i = 0 To d - 1
                ' Factor equals 0.42 - 0.5cos(x) + 0.08cos(2x), which is 0 at both ends and 1 at
                ' the centre.
                data(i) = data(i) * (0.84 - Cos(2 * 3.14159265358979 * i / (d - 1)) + 0.16 * Cos(2 * 2 * 3.14159265358979 * i / (d - 1))) / 2
            Next i
            For i = d To ndata - 1
                data(i) = 0
            Next i
        End If
        Return 0
' Reached only through On Error, because the success path returns first.
L0:
        set_winfunction = 1
        g_message = "窓関数の設定に問題があります。(set_winfunction)"
    End Function
    ''' <summary>
    ''' Per-variable spectrum. Each value column is detrended if requested and cut into
    ''' half-overlapping segments. Each segment is windowed and transformed, and the complex results
    ''' are averaged across segments. Amplitude, phase and power columns are then written per
    ''' variable in the checkbox order.
    ''' </summary>
    Private Sub cmdPSpectrum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPSpectrum.Click
        On Error GoTo L1
        g_message = "周波数解析の処理に問題があります。"
        Dim j As Integer, i As Integer, k As Integer, n As Integer
        Dim varnumber As Integer, unitlength As Integer  'データ設定用
        Dim srdata(,) As Double, fmdata(,) As Double 'データ設定用
        Dim data() As Double, fdata() As Double, fidata() As Double    'FFT計算用
        Dim rfdata() As Double, ridata() As Double
        Dim avepower As Double
        Dim fmin As Double, fmax As Double, favg As Double
        Dim unitC As Integer

        unitC = 0
        ' Suffixes of the chosen outputs in fixed order amplitude, phase, power; their index is
        ' the column offset within each variable's block.
        Dim pc(2) As String
        If chkAmp1.Checked Then
            pc(unitC) = "_AM"
            unitC += 1
        End If
        If chkPhase1.Checked Then
            pc(unitC) = "_PH"
            unitC += 1
        End If
        If chkPower.Checked Then
            pc(unitC) = "_PW"
            unitC += 1
        End If
        ' With nothing selected, the message is set and the jump to L1 displays it.
        If unitC = 0 Then
            g_message = "グループ内のチェックボックスの１つは選ぶ必要があります。"
            GoTo L1
        End If

        If cmbPrepro.Text = "移動平均" Then
            ' Val yields 0 for non-numeric text, which turns the moving average off.
            prepro = Val(txtPrepro.Text)
        Else
            prepro = 0
        End If

        If rdbEditor.Checked Then
            ' makedata returns 1 after setting its own message, which L1 then shows.
            n = makedata() '" データの読み込み
            If n = 1 Then GoTo L1
            ' The moving average needs prepro samples on each side, so 2 * prepro records are
            ' taken off the usable count.
            varnumber = gs_recnumber(0) - 2 * prepro
            unitlength = gs_varnumber
            ' Sampling period from the time column: for example, times 0 to 9.9 over 100 records
            ' give 9.9/99 = 0.1.
            gf_speriod = (gs_data(gs_recnumber(0) - 1, 0) - gs_data(0, 0)) / (gs_recnumber(0) - 1)
        Else
            varnumber = ge_nrow - 2 * prepro
            unitlength = ge_ncol
        End If

        dno = Val(cmbDNo.Text)
        ' Largest power of the radix not above varnumber: 1000 records with radix 2 give deg 9 and
        ' tndata 512.
        deg = get_deg(dno, varnumber)
        tndata = dno ^ deg

        Dim textplus As Integer
        Dim defplus As Integer
        Dim b As Double, a As Double, c As Double
        textplus = Val(cmbDiv.Text)
        ' The divisor's log to the base dno, for example 4 → 2 for radix 2 and 1 for radix 4.
        ' deg−defplus is then the FFT order of one segment. A divisor that is no power of dno is
        ' rounded up to the next one (radix 4: 2 → 4).
        defplus = Log10(textplus) / Log10(dno) + 0.00001
        textplus = dno ^ defplus
        ' Segment length; 512 samples split by 4 give 128.
        ndata = tndata \ textplus
        ' Segments hop by half a segment, so a split of 4 yields 7 segments starting at 0, 64, …,
        ' 384, and the last ends at sample 511.
        nrepeat = 2 * textplus - 1
        ' Shows the exponent of one segment, not of the whole record.
        txtDeg.Text = Format(deg - defplus, "")

        ' Without a unit name the captions fall back to the placeholder unit "tunit".
        If gf_unitname = "" Then
            lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " tunit"
            lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/tunit"
        Else
            lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " " & gf_unitname
            lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/" & gf_unitname
        End If

        ' All FFT buffers hold exactly one segment.
        ReDim data(ndata - 1), rfdata(ndata - 1), ridata(ndata - 1), fdata(ndata - 1), fidata(ndata - 1)

        gf_nrow = ndata
        ' One index column plus unitC columns for each variable except the time column; time plus
        ' 2 variables with 2 outputs gives 5.
        gf_ncol = 1 + (unitlength - 1) * unitC  '項目少ない
        ReDim gf_name(gf_ncol - 1)

        ' srdata keeps the full records including the moving-average margins; fmdata holds exactly
        ' tndata detrended rows.
        ReDim srdata(varnumber + 2 * prepro - 1, unitlength - 1)
        ReDim fmdata(tndata - 1, unitlength - 1)
        If rdbEditor.Checked Then
            For j = 1 To unitlength - 1
                For i = 0 To unitC - 1
                    ' Output kind i of variable j goes to column unitC*(j-1)+i+1, matching the
                    ' layout the data loop writes later.
                    gf_name(unitC * (j - 1) + i + 1) = gs_varname(j) & pc(i)
                Next i
            Next j
            For j = 0 To unitlength - 1
                For i = 0 To varnumber + 2 * prepro - 1
                    srdata(i, j) = gs_data(i, j)
                Next i
            Next j
        Else
            For j = 1 To unitlength - 1
                For i = 0 To unitC - 1
                    gf_name(unitC * (j - 1) + i + 1) = ge_name(j) & pc(i)
                Next i
            Next j
            ' Only the value columns are copied here; the later steps of this method read columns
            ' 1 and up.
            For j = 1 To unitlength - 1
                For i = 0 To varnumber + 2 * prepro - 1
                    srdata(i, j) = ge_data(i, j)
                Next i
            Next j
        End If

        ' Subtracts a centred moving average of width 2*prepro+1. Indices are shifted by prepro so
        ' the window stays inside srdata. With prepro 2, fmdata(0,j) = srdata(2,j) minus the mean
        ' of srdata(0..4,j).
        If cmbPrepro.Text = "移動平均" Then
            For i = 0 To tndata - 1
                fmdata(i, 0) = srdata(i + prepro, 0)
            Next
            For j = 1 To unitlength - 1
                For i = 0 To tndata - 1
                    b = 0
                    For k = -prepro To prepro
                        b = b + srdata(i + prepro + k, j)
                    Next
                    b = b / (2 * prepro + 1)
                    fmdata(i, j) = srdata(i + prepro, j) - b
                Next
            Next

        Else
            ' Without detrending, the first tndata rows are copied unchanged.
            For j = 0 To unitlength - 1
                For i = 0 To tndata - 1
                    fmdata(i, j) = srdata(i, j)
                Next i
            Next j
        End If

        ' ReDim without Preserve also zeroes every cell left over from an earlier run.
        ReDim gf_data(gf_nrow - 1, gf_ncol - 1) '配列変数をクリア
        gf_name(0) = "周波数(1/" & gf_unitname & ")"
        For i = 0 To gf_nrow - 1
            ' Column 0 holds the bin index, not a frequency, in this pipeline.
            gf_data(i, 0) = CDbl(i)
        Next i

        ' For each variable, the sums are reset, every segment is windowed, transformed and added,
        ' and the sums are divided by nrepeat. Real and imaginary parts are averaged, not powers.
        For j = 1 To unitlength - 1
            For i = 0 To ndata - 1
                fdata(i) = 0
                fidata(i) = 0
            Next i
            For k = 0 To nrepeat - 1
                For i = 0 To ndata - 1
                    ' Segment k starts at k*ndata/2; with 128-sample segments, segment 3 starts at
                    ' sample 192.
                    data(i) = fmdata(k * ndata / 2 + i, j)
                Next i
                ' set_winfunction and set_fft change data in place, so data is refilled from
                ' fmdata for every segment.
                n = set_winfunction(ndata, data)        'ok
                If n = 1 Then GoTo L1
                ' The order deg - defplus makes the transform length dno^(deg-defplus), equal to
                ' ndata.
                n = set_fft(dno, deg - defplus, data, rfdata, ridata) 'ok
                If n = 1 Then GoTo L1
                For i = 0 To ndata - 1
                    fdata(i) = fdata(i) + rfdata(i)
                    fidata(i) = fidata(i) + ridata(i)
                Next i
            Next k
            For i = 0 To ndata - 1
                fdata(i) = fdata(i) / nrepeat
                fidata(i) = fidata(i) / nrepeat
            Next i
            n = 0

            ' Amplitude in dB relative to the middle of its log range. The minimum and maximum of
            ' log10|X| are taken over the lower half of the bins, and 20*(log10|X| - mid) is
            ' written. For magnitudes spanning 0.01 to 100, mid is 0 and a magnitude of 10 gives
            ' 20.
            If chkAmp1.Checked Then
                fmin = 9.99999999E+99
                fmax = -9.99999999E+99
                For i = 0 To gf_nrow / 2 - 1
                    b = Log10((fdata(i) ^ 2 + fidata(i) ^ 2) ^ 0.5)
                    If b < fmin Then fmin = b
                    If b > fmax Then fmax = b
                Next i
                b = (fmin + fmax) / 2
                For i = 0 To gf_nrow - 1
                    gf_data(i, unitC * (j - 1) + 1 + n) = 20 * (Log10((fdata(i) ^ 2 + fidata(i) ^ 2) ^ 0.5) - b)
                Next i
                n += 1
            End If
            If chkPhase1.Checked Then
                For i = 0 To gf_nrow - 1
                    ' Atan of imaginary over real, converted to degrees, so every phase lies
                    ' between -90 and 90.
                    gf_data(i, unitC * (j - 1) + 1 + n) = (Atan(fidata(i) / fdata(i)) * 180 / 3.14159265358979)
                Next i
                n += 1
            End If
            ' Power in dB as 10*(log10|X|² - mid), on the same scale as the amplitude column but
            ' with its own midpoint.
            If chkPower.Checked Then
                fmin = 9.99999999E+99
                fmax = -9.99999999E+99
                For i = 0 To gf_nrow / 2 - 1
                    b = Log10(fdata(i) ^ 2 + fidata(i) ^ 2)
                    If b < fmin Then fmin = b
                    If b > fmax Then fmax = b
                Next i
                b = (fmin + fmax) / 2
                For i = 0 To gf_nrow - 1
                    gf_data(i, unitC * (j - 1) + 1 + n) = 10 * (Log10(fdata(i) ^ 2 + fidata(i) ^ 2) - b)
                Next i
                n += 1
            End If

        Next j

        ' Keeps only the lower half of the bins; 128 rows become 64.
        gf_nrow /= 2
        ' Row 0 (bin 0) is dropped by shifting every row up one, and the index column becomes
        ' 10*log10(index), so the row count falls by one more.
        If chkLog.Checked Then
            gf_nrow -= 1
            For i = 0 To gf_nrow - 1
                gf_data(i, 0) = 10 * Log10(gf_data(i + 1, 0))
            Next
            For j = 1 To gf_ncol - 1
                For i = 0 To gf_nrow - 1
                    gf_data(i, j) = gf_data(i + 1, j)
                Next
            Next
        End If
        g_resgridrow = gf_nrow
        g_resgridcol = gf_ncol

        ' One extra row and column: row 0 holds the column names and column 0 the row numbers, so
        ' data cell (j,i) lands at (j+1,i+1).
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To g_resgridrow - 1
            g_resgriddata(j + 1, 0) = Format(j, "")
        Next j
        For i = 0 To gf_ncol - 1
            g_resgriddata(0, i + 1) = gf_name(i)
            For j = 0 To g_resgridrow - 1
                g_resgriddata(j + 1, i + 1) = gf_data(j, i)
            Next
        Next i

        If chkLog.Checked = False Then
            g_resgridcaption = "周波数成分表示"
        Else
            g_resgridcaption = "周波数成分 dB表示"
        End If
        ' Any open result grid is disposed and a new one created, so it always shows the current
        ' g_resgriddata.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub
L1:
        ' Every failure path ends here and shows g_message; runtime errors show the generic text
        ' set at entry unless a helper replaced it.
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Averaged transfer function of each variable from column 2 onward relative to variable 1.
    ''' Spectra of variable 1 are computed per segment once, then each other variable's segment
    ''' spectra are divided by them bin by bin and averaged. Preparation, segmentation and output
    ''' steps match cmdPSpectrum.
    ''' </summary>
    Private Sub cmdResponse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResponse.Click
        On Error GoTo L1
        g_message = "周波数解析の処理に問題があります。"
        Dim j As Integer, i As Integer, k As Integer, n As Integer
        Dim varnumber As Integer, unitlength As Integer 'データ設定用
        Dim srdata(,) As Double, fmdata(,) As Double    'データ設定用
        Dim data() As Double, fdata() As Double, fidata() As Double    'FFT計算用
        Dim powerx(,) As Double, powery(,) As Double      'スペクトル計算
        Dim rfdata() As Double, ridata() As Double, bamp() As Double, bphase() As Double
        Dim avepower As Double
        Dim fmin As Double, fmax As Double, favg As Double
        Dim b As Double, a As Double, c As Double
        Dim unitC As Integer

        unitC = 0
        ' Room for two suffixes: amplitude then phase.
        Dim pc(1) As String
        If chkAmp2.Checked Then
            pc(unitC) = "_A"
            unitC += 1
        End If
        If chkPhase2.Checked Then
            pc(unitC) = "_P"
            unitC += 1
        End If
        If unitC = 0 Then
            g_message = "グループ内のチェックボックスの１つは選ぶ必要があります。"
            GoTo L1
        End If

        If cmbPrepro.Text = "移動平均" Then
            prepro = Val(txtPrepro.Text)
        Else
            prepro = 0
        End If

        If rdbEditor.Checked Then
            n = makedata() '" データの読み込み
            If n = 1 Then GoTo L1
            varnumber = gs_recnumber(0) - 2 * prepro
            unitlength = gs_varnumber
            gf_speriod = (gs_data(gs_recnumber(0) - 1, 0) - gs_data(0, 0)) / (gs_recnumber(0) - 1)
        Else
            varnumber = ge_nrow - 2 * prepro
            unitlength = ge_ncol
        End If

        dno = Val(cmbDNo.Text)
        deg = get_deg(dno, varnumber)
        tndata = dno ^ deg

        Dim textplus As Integer
        Dim defplus As Integer
        textplus = Val(cmbDiv.Text)
        defplus = Log10(textplus) / Log10(dno) + 0.00001
        textplus = dno ^ defplus
        ' The divisor is a power of the radix, so the division comes out whole.
        ndata = tndata / textplus
        nrepeat = 2 * textplus - 1
        txtDeg.Text = Format(deg - defplus, "")

        If gf_unitname = "" Then
            lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " tunit"
            lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/tunit"
        Else
            lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " " & gf_unitname
            lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/" & gf_unitname
        End If

        ReDim data(ndata - 1), fdata(ndata - 1), fidata(ndata - 1)
        ' powerx/powery keep variable 1's spectrum for every segment (bin × segment), so it is
        ' computed once and reused for each other variable.
        ReDim powerx(ndata - 1, nrepeat - 1), powery(ndata - 1, nrepeat - 1)
        ReDim rfdata(ndata - 1), ridata(ndata - 1), bamp(ndata - 1), bphase(ndata - 1)

        gf_nrow = ndata
        ' Time and reference columns produce no output, so 4 data columns with both outputs give 1
        ' + 2*2 = 5.
        gf_ncol = 1 + unitC * (unitlength - 2)
        ReDim gf_name(gf_ncol - 1)
        ReDim srdata(varnumber + 2 * prepro - 1, unitlength - 1)
        ReDim fmdata(tndata - 1, unitlength - 1)
        If rdbEditor.Checked Then
            For j = 2 To unitlength - 1
                For i = 0 To unitC - 1
                    ' Columns are named "variable/reference" followed by the output suffix.
                    gf_name(unitC * (j - 2) + i + 1) = gs_varname(j) & "/" & gs_varname(1) & pc(i)
                Next i
            Next j
            For j = 0 To unitlength - 1
                For i = 0 To varnumber + 2 * prepro - 1
                    srdata(i, j) = gs_data(i, j)
                Next i
            Next j
        Else
            For j = 2 To unitlength - 1
                For i = 0 To unitC - 1
                    gf_name(unitC * (j - 2) + i + 1) = ge_name(j) & "/" & ge_name(1) & pc(i)
                Next i
            Next j
            For j = 0 To unitlength - 1
                For i = 0 To varnumber + 2 * prepro - 1
                    srdata(i, j) = ge_data(i, j)
                Next i
            Next j
        End If

        If cmbPrepro.Text = "移動平均" Then
            For i = 0 To tndata - 1
                fmdata(i, 0) = srdata(i + prepro, 0)
            Next
            For j = 1 To unitlength - 1
                For i = 0 To tndata - 1
                    b = 0
                    For k = -prepro To prepro
                        b = b + srdata(i + prepro + k, j)
                    Next
                    b = b / (2 * prepro + 1)
                    fmdata(i, j) = srdata(i + prepro, j) - b
                Next
            Next

        Else
            For j = 0 To unitlength - 1
                For i = 0 To tndata - 1
                    fmdata(i, j) = srdata(i, j)
                Next i
            Next j
        End If

        ReDim gf_data(gf_nrow - 1, gf_ncol - 1) '配列変数をクリア

        If gf_unitname = "" Then
            gf_name(0) = "周波数"
        Else
            gf_name(0) = "周波数(1/" & gf_unitname & ")"
        End If

        For i = 0 To gf_nrow - 1
            ' Column 0 is frequency i/(N*T); with N = 128 and T = 0.01, row i is 0.78125*i.
            gf_data(i, 0) = i / gf_nrow / gf_speriod
        Next i

        ' bamp + i·bphase is the reference that the phase of H is taken against: 1 + 0i, so the
        ' phase is that of H itself.
        For i = 0 To ndata - 1
            bamp(i) = 1
            bphase(i) = 0
        Next i
        ' Reference pass: variable 1 is windowed and transformed segment by segment, and each
        ' spectrum is stored.
        For k = 0 To nrepeat - 1
            For i = 0 To ndata - 1
                data(i) = fmdata(k * ndata / 2 + i, 1)
            Next i
            n = set_winfunction(ndata, data)        'ok
            If n = 1 Then GoTo L1
            n = set_fft(dno, deg - defplus, data, fdata, fidata) 'ok
            If n = 1 Then GoTo L1
            For i = 0 To ndata - 1
                powerx(i, k) = fdata(i)
                powery(i, k) = fidata(i)
            Next
        Next k

        For j = 2 To unitlength - 1
            For i = 0 To ndata - 1
                rfdata(i) = 0
                ridata(i) = 0
            Next i
            For k = 0 To nrepeat - 1
                For i = 0 To ndata - 1
                    data(i) = fmdata(k * ndata / 2 + i, j)
                Next i
                n = set_winfunction(ndata, data)        'ok
                If n = 1 Then GoTo L1
                n = set_fft(dno, deg - defplus, data, fdata, fidata) 'ok
                If n = 1 Then GoTo L1
                For i = 0 To ndata - 1
                    ' Complex division Y/X written as Y times the conjugate of X over |X|²: real
                    ' (Yr·Xr + Yi·Xi)/|X|², imaginary (Yi·Xr − Yr·Xi)/|X|². The per-segment ratios
                    ' are summed and then averaged.
                    rfdata(i) = rfdata(i) + (fdata(i) * powerx(i, k) + fidata(i) * powery(i, k)) / (powerx(i, k) ^ 2 + powery(i, k) ^ 2)
                    ridata(i) = ridata(i) + (fidata(i) * powerx(i, k) - fdata(i) * powery(i, k)) / (powerx(i, k) ^ 2 + powery(i, k) ^ 2)
                Next i
            Next k
            For i = 0 To ndata - 1
                rfdata(i) = rfdata(i) / nrepeat
                ridata(i) = ridata(i) / nrepeat
            Next i
            n = 0

            If chkAmp2.Checked Then
                fmin = 9.99999999E+99
                fmax = -9.99999999E+99
                For i = 0 To gf_nrow / 2 - 1
                    ' Here b already includes the factor 20, so the midpoint and the written value
                    ' are both in dB.
                    b = 20 * Log10((rfdata(i) ^ 2 + ridata(i) ^ 2) ^ 0.5)
                    If b < fmin Then fmin = b
                    If b > fmax Then fmax = b
                Next i
                b = (fmin + fmax) / 2
                For i = 0 To gf_nrow - 1
                    gf_data(i, unitC * (j - 2) + 1 + n) = 20 * Log10((rfdata(i) ^ 2 + ridata(i) ^ 2) ^ 0.5) - b
                Next i
                n += 1
            End If

            If chkPhase2.Checked Then
                For i = 0 To gf_nrow - 1
                    ' a and b are the real and imaginary parts of H times the conjugate of the
                    ' reference; Atan(b/a) gives degrees between -90 and 90.
                    a = (rfdata(i) * bamp(i) + ridata(i) * bphase(i))
                    b = (ridata(i) * bamp(i) - rfdata(i) * bphase(i))
                    gf_data(i, unitC * (j - 2) + 1 + n) = Atan(b / a) * 180 / 3.14159265358979
                Next i
                n += 1
            End If
        Next j

        gf_nrow /= 2

        ' Unlike the spectrum pipeline, the frequency column becomes plain log10(frequency),
        ' without the factor 10.
        If chkLog.Checked Then
            gf_nrow -= 1
            For i = 0 To gf_nrow - 1
                gf_data(i, 0) = Log10(gf_data(i + 1, 0))
            Next
            For j = 1 To gf_ncol - 1
                For i = 0 To gf_nrow - 1
                    gf_data(i, j) = gf_data(i + 1, j)
                Next
            Next
        End If
        g_resgridrow = gf_nrow
        g_resgridcol = gf_ncol

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To g_resgridrow - 1
            g_resgriddata(j + 1, 0) = Format(j, "")
        Next j
        For i = 0 To gf_ncol - 1
            g_resgriddata(0, i + 1) = gf_name(i)
            For j = 0 To g_resgridrow - 1
                g_resgriddata(j + 1, i + 1) = gf_data(j, i)
            Next
        Next i

        If chkLog.Checked = False Then
            g_resgridcaption = "周波数成分表示"
        Else
            g_resgridcaption = "周波数成分 dB表示"
        End If
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' In-place decimation-in-frequency FFT of radix d (2 or 4) and order deg. data is the real
    ''' input and ddata the imaginary part, starting at 0. Array elements are changed in place, so
    ''' the caller's buffer is overwritten. No 1/N scaling is applied. Results are read out in
    ''' digit-reversed order into fdata/fidata. Returns 0, or 1 with g_message on a runtime error.
    ''' </summary>
    Private Function set_fft(ByVal d As Integer, ByVal deg As Integer, ByVal data() As Double, ByRef fdata() As Double, ByRef fidata() As Double) As Integer 'ok
        On Error GoTo L0
        Dim i As Integer, j As Integer, k As Integer, n As Integer
        Dim m As Integer, i2 As Integer
        Dim pi As Double
        Dim ndata As Integer
        Dim ddata() As Double
        Dim a1 As Double, a2 As Double, b1 As Double, b2 As Double
        Dim a3 As Double, a4 As Double, b3 As Double, b4 As Double
        pi = 3.14159265358979
        ' Local length d^deg; it hides the form's ndata field inside this function.
        ndata = d ^ deg

        ReDim ddata(ndata - 1)
        For i = 0 To ndata - 1
            ddata(i) = 0
        Next i


        ' Stage j uses butterflies spanning n = d^(deg-j) samples, in d^(j-1) blocks of n*d
        ' samples; m is the first element of each butterfly.
        For j = 1 To deg
            n = d ^ (deg - j)
            For k = 0 To d ^ (j - 1) - 1
                For i = 0 To n - 1
                    m = i + k * n * d
                    If d = 4 Then
                        ' Four-point DFT with forward sign: output 1 is x0 − i·x1 − x2 + i·x3,
                        ' output 3 is x0 + i·x1 − x2 − i·x3, output 2 is x0 − x1 + x2 − x3.
                        a1 = data(m) + data(m + n) + data(m + 2 * n) + data(m + 3 * n)
                        b1 = ddata(m) + ddata(m + n) + ddata(m + 2 * n) + ddata(m + 3 * n)
                        a2 = data(m) + ddata(m + n) - data(m + 2 * n) - ddata(m + 3 * n)
                        b2 = ddata(m) - data(m + n) - ddata(m + 2 * n) + data(m + 3 * n)
                        a3 = data(m) - data(m + n) + data(m + 2 * n) - data(m + 3 * n)
                        b3 = ddata(m) - ddata(m + n) + ddata(m + 2 * n) - ddata(m + 3 * n)
                        a4 = data(m) - ddata(m + n) - data(m + 2 * n) + ddata(m + 3 * n)
                        b4 = ddata(m) + data(m + n) - ddata(m + 2 * n) - data(m + 3 * n)
                        data(m) = a1
                        ddata(m) = b1
                        data(m + n) = a2
                        ddata(m + n) = b2
                        data(m + 2 * n) = a3
                        ddata(m + 2 * n) = b3
                        data(m + 3 * n) = a4
                        ddata(m + 3 * n) = b4
                    ElseIf d = 2 Then
                        a1 = data(m) + data(m + n)
                        b1 = ddata(m) + ddata(m + n)
                        a2 = data(m) - data(m + n)
                        b2 = ddata(m) - ddata(m + n)
                        data(m) = a1
                        ddata(m) = b1
                        data(m + n) = a2
                        ddata(m + n) = b2
                    End If
                    ' Multiplies output i2 by e^(−2πi·m·i2/(n·d)). Because m = i + k·n·d, the
                    ' extra k·i2 full turns leave this equal to the twiddle for position i.
                    For i2 = 0 To d - 1
                        a1 = Cos(2 * pi * m * i2 / n / d)
                        b1 = -Sin(2 * pi * m * i2 / n / d)
                        a2 = data(m + i2 * n) * a1 - ddata(m + i2 * n) * b1
                        b2 = data(m + i2 * n) * b1 + ddata(m + i2 * n) * a1
                        data(m + i2 * n) = a2
                        ddata(m + i2 * n) = b2
                    Next i2
                Next i
            Next k
        Next j

        ' Undoes digit-reversed order: k is i with its deg base-d digits reversed. With d = 2 and
        ' deg 3, i = 1 (001) reads k = 4 (100), and i = 6 (110) reads k = 3 (011).
        For i = 0 To ndata - 1
            i2 = i
            k = 0
            For j = 1 To deg
                ' i2 - Int(i2/d)*d is the lowest base-d digit of i2; it is placed at weight
                ' d^(deg-j).
                k = k + (i2 - Int(i2 / d) * d) * d ^ (deg - j)
                i2 = Int(i2 / d)
            Next j
            fdata(i) = data(k)
            fidata(i) = ddata(k)
        Next i
        Return 0
L0:
        g_message = "周波数成分の設定に問題があります。(set_fft)"
        Return 1
    End Function
    ''' <summary>
    ''' Copies the columns listed in gs_vardata from the current grid page into gs_data. Grid row 0
    ''' holds the names and an optional units row follows. Rows with an empty first selected column
    ''' are skipped and marked 0 in g_varselect. Kept rows are packed from index 0, and their count
    ''' goes into every gs_recnumber entry. Returns 0, or 1 with g_message on error.
    ''' </summary>
    Private Function makedata() As Integer
        On Error GoTo L0
        Dim j As Integer, i As Integer, n As Integer, m As Integer
        Dim unitlength As Integer
        '未使用
        Dim a As Double, c As Double
        Dim d As Integer
        Dim e As Integer
        Dim f As Integer
        ReDim gs_varname(gs_varnumber - 1)
        ReDim gs_recnumber(gs_varnumber - 1)
        ReDim gs_recname1(g_rownumber(g_currentpage) - 1)   '変数（データ数字です。時間を入れる時に使います。）
        ReDim gs_data(g_rownumber(g_currentpage) - 1, gs_varnumber - 1) '結果を出力するデータ（データ数字です。）
        ReDim g_varselect(g_rownumber(g_currentpage) - 1)
        ReDim unitname(gs_varnumber - 1)
        Dim ff As Integer

        For i = 0 To gs_varnumber - 1
            unitname(i) = ""
        Next i

        '単位欄の有無を調べる（数字に変換できるか調べる）
        startrec = 0
        For i = 0 To gs_varnumber - 1
            If (Not IsNumeric(g_grid(g_currentpage, 1, gs_vardata(i)))) Then
                startrec = 1
                Exit For
            End If
        Next
        '調べてあったなら、変数の単位を調べる
        If startrec = 1 Then
            For i = 0 To gs_varnumber - 1
                unitname(i) = g_grid(g_currentpage, 1, gs_vardata(i))
            Next
        End If

        ff = 0
        ' Data reading starts at grid row startrec+1, so a detected units row is never read as
        ' data.
        For j = startrec To g_rownumber(g_currentpage) - 1  'グリッドの行数を調べる
            n = gs_vardata(0)
            If g_grid(g_currentpage, j + 1, n) <> "" Then       '変数列が""でなければ,
                For i = 0 To gs_varnumber - 1
                    m = gs_vardata(i)
                    If g_grid(g_currentpage, j + 1, m) <> "" Then
                        gs_data(ff, i) = g_grid(g_currentpage, j + 1, m)
                    Else
                        gs_data(ff, i) = ""
                    End If
                Next i
                gs_recname1(ff) = g_grid(g_currentpage, j + 1, 0)   ' データのi行目のデータを入れる。
                ' g_varselect is indexed by grid position j, while gs_data and gs_recname1 use the
                ' packed counter ff.
                g_varselect(j) = 1                      ' データの採用／不採用を入れる。
                ff += 1
            Else
                g_varselect(j) = 0
            End If
        Next j
        ' Sampling period from the first and last kept rows, the same formula the button handlers
        ' use.
        gf_speriod = (gs_data(ff - 1, 0) - gs_data(0, 0)) / (ff - 1)

        For i = 0 To gs_varnumber - 1   ' 変数の数の回数
            gs_varname(i) = g_grid(g_currentpage, 0, gs_vardata(i))
            gs_recnumber(i) = ff
        Next
        Return 0
L0:
        makedata = 1
        g_message = "データの読み込みに問題があります。(makedata)"
    End Function
    ''' <summary>
    ''' Sends the help text line by line through resprint, then replaces the text result form and
    ''' centres it in the parent.
    ''' </summary>
    Private Sub cmdExplain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExplain.Click

        Dim a As String = ""
        resprint(a)

        a = "出力結果を計測データ分析のプログラムで見ることができます。"
        resprint(a)

        a = ""
        resprint(a)

        a = "データの形式について"
        resprint(a)

        a = "　データの1行目に単位（文字列）を加えることもできます。"
        resprint(a)

        a = "欠損値について"
        resprint(a)

        a = "　データに欠損値を含むことが出来ません。"
        resprint(a)

        a = "　計測データ出力からでは欠損値が除去されています。"
        resprint(a)

        a = "　しかし、エディタから読み込む場合は処理されていません。"
        resprint(a)

        a = "　エディタのユーティリティで欠損値を除去して下さい。"
        resprint(a)

        a = "周期自動（通常設定）について"
        resprint(a)

        a = "　周期自動にするとレコード数と窓関数のサイズが自動設定されます。"
        resprint(a)

        a = ""
        resprint(a)

        a = "自己相関関数・スペクトル"
        resprint(a)

        a = "　複数選んだ変数で自身の相関関数を求めます。"
        resprint(a)

        a = "　スペクトルでは振幅と位相が有効です。"
        resprint(a)

        a = "相互相関関数・クロススペクトル"
        resprint(a)

        a = "　最初に選んだ変数を元に2番目以降の変数の時間をずらします。"
        resprint(a)

        a = "　クロススペクトルでは振幅、位相、コヒーレンスが有効です。"
        resprint(a)

        g_restextcaption = "解説"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        ' Centring: a parent 1000 wide gives Left = (1000 - 520)/2 = 240.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub
    ''' <summary>
    ''' Correlation analysis with lags from -shift to +shift. Auto mode correlates each variable
    ''' with itself, cross mode correlates variable 1 with every later variable. The spectrum modes
    ''' transform the auto or cross correlations with set_fft. The cross spectrum can add coherence
    ''' from the autocorrelation spectra.
    ''' </summary>
    Private Sub cmdCorr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCorr.Click

        On Error GoTo L1
        g_message = "相関分析の表示に問題があります。"

        Dim i As Integer, j As Integer
        Dim varnumber As Integer, unitlength As Integer 'データ設定用
        Dim n As Integer
        Dim shift As Integer
        Dim corrname As Integer
        Dim srdata(,) As Double
        Dim period As Double
        Dim b As Double, a As Double, c As Double
        Dim d As Integer, k As Integer, m As Integer
        Dim gridx As Integer, gridy As Integer
        Dim xname() As String
        Dim cordata(,) As Double, cspectdata(,) As Double
        Dim yno() As Integer
        Dim unit As Integer, period1 As Integer
        Dim corr1 As Integer
        Dim avepower, fmin, fmax, favg As Double
        Dim bamp As Double, bphase As Double
        Dim rfdata() As Double, ridata() As Double, rdata As Double, idata As Double
        Dim b1() As Double
        Dim powerx(,) As Double, powery(,) As Double
        Dim unitC As Integer

        If rdbEditor.Checked Then
            n = makedata() '" データの読み込み
            If n = 1 Then GoTo L1
            varnumber = gs_recnumber(0)
            unitlength = gs_varnumber
        Else
            varnumber = ge_nrow
            unitlength = ge_ncol
        End If

        Dim textplus As Integer
        Dim defplus As Integer
        ' Maximum lag, clamped to half the record count; 1000 records with a requested shift of
        ' 700 give 500.
        textplus = CInt(Val(txtShift.Text))
        If textplus >= varnumber \ 2 Then
            textplus = varnumber \ 2
        End If

        ' corr1 codes: 0 autocorrelation, 1 cross-correlation, 2 spectrum, 3 cross spectrum.
        If cmbCorr.Text = "自己相関関数" Then
            corr1 = 0
        ElseIf cmbCorr.Text = "相互相関関数" Then
            corr1 = 1
        ElseIf cmbCorr.Text = "スペクトル" Then
            corr1 = 2
        ElseIf cmbCorr.Text = "クロススペクトル" Then
            corr1 = 3
        End If

        unitC = 0
        Dim pc(2) As String
        If chkAmp0.Checked Then
            pc(unitC) = "A"
            unitC += 1
        End If
        If chkPhase0.Checked Then
            pc(unitC) = "P"
            unitC += 1
        End If
        ' Coherence is offered only for the cross spectrum.
        If corr1 = 3 Then
            If chkCoh.Checked Then
                pc(unitC) = "C"
                unitC += 1
            End If
        End If
        If unitC = 0 Then
            g_message = "グループ内のチェックボックスの１つは選ぶ必要があります。"
            GoTo L1
        End If

        ReDim srdata(varnumber - 1, unitlength - 1)           ' データの読み込み
        ReDim xname(unitlength - 1)
        If rdbEditor.Checked Then
            For j = 0 To unitlength - 1
                For i = 0 To varnumber - 1
                    srdata(i, j) = gs_data(i, j)
                Next i
                xname(j) = gs_varname(j)
            Next j
        Else
            For j = 0 To unitlength - 1
                For i = 0 To varnumber - 1
                    srdata(i, j) = ge_data(i, j)
                Next i
                xname(j) = ge_name(j)
            Next j
        End If
        ' Sampling period from the time column, stored globally for the frequency captions.
        period = (srdata(varnumber - 1, 0) - srdata(0, 0)) / (varnumber - 1)

        gf_speriod = period
        ReDim yno(0), cordata(0, 0), cspectdata(0, 0)
        ' Row textplus+i holds lag i, so with textplus 2 rows 0..4 are lags -2..2. Each value is
        ' the sum of x(c)·x(c-i) over the overlapping samples divided by their count N-|i|. The
        ' mean is not removed. Column 0 gets lag × period.
        If corr1 = 0 Or corr1 = 2 Then
            unit = unitlength
            period1 = 2 * textplus + 1               '移動平均する時
            ReDim yno(period1 - 1), cordata(period1 - 1, unitlength - 1), cspectdata(0, 0)
            For j = 1 To unitlength - 1
                For i = -textplus To -1
                    cordata(textplus + i, j) = 0
                    For c = 0 To varnumber + i - 1
                        cordata(textplus + i, j) = cordata(textplus + i, j) + srdata(c, j) * srdata(c - i, j)
                    Next
                    cordata(textplus + i, j) = cordata(textplus + i, j) / (varnumber + i)
                    yno(textplus + i) = i
                    cordata(textplus + i, 0) = i * period
                Next i
                For i = 0 To textplus
                    cordata(textplus + i, j) = 0
                    For c = i To varnumber - 1
                        cordata(textplus + i, j) = cordata(textplus + i, j) + srdata(c, j) * srdata(c - i, j)
                    Next
                    cordata(textplus + i, j) = cordata(textplus + i, j) / (varnumber - i)
                    yno(textplus + i) = i
                    cordata(textplus + i, 0) = i * period
                Next i
            Next j
        ElseIf corr1 = 1 Then
            unit = unitlength - 1
            period1 = 2 * textplus + 1               '移動平均する時
            ReDim yno(period1 - 1), cspectdata(period1 - 1, unitlength - 2)
            For j = 2 To unitlength - 1
                For i = -textplus To -1
                    cspectdata(textplus + i, j - 1) = 0
                    For c = 0 To varnumber + i - 1
                        cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) + srdata(c, 1) * srdata(c - i, j)
                    Next
                    cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) / (varnumber + i)
                    yno(textplus + i) = i
                    cspectdata(textplus + i, 0) = i * period
                Next i
                For i = 0 To textplus
                    cspectdata(textplus + i, j - 1) = 0
                    For c = i To varnumber - 1
                        cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) + srdata(c, 1) * srdata(c - i, j)
                    Next
                    cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) / (varnumber - i)
                    yno(textplus + i) = i
                    cspectdata(textplus + i, 0) = i * period
                Next i
            Next j
        ElseIf corr1 = 3 Then
            unit = unitlength - 1
            period1 = 2 * textplus + 1               '移動平均する時
            ReDim yno(period1 - 1), cordata(period1 - 1, unitlength - 1), cspectdata(period1 - 1, unitlength - 1)
            For j = 1 To unitlength - 1
                For i = -textplus To -1
                    cordata(textplus + i, j) = 0
                    For c = 0 To varnumber + i - 1
                        cordata(textplus + i, j) = cordata(textplus + i, j) + srdata(c, j) * srdata(c - i, j)
                    Next
                    cordata(textplus + i, j) = cordata(textplus + i, j) / (varnumber + i)
                    yno(textplus + i) = i
                    cordata(textplus + i, 0) = i * period
                Next i
                For i = 0 To textplus
                    cordata(textplus + i, j) = 0
                    For c = i To varnumber - 1
                        cordata(textplus + i, j) = cordata(textplus + i, j) + srdata(c, j) * srdata(c - i, j)
                    Next
                    cordata(textplus + i, j) = cordata(textplus + i, j) / (varnumber - i)
                    yno(textplus + i) = i
                    cordata(textplus + i, 0) = i * period
                Next i
            Next j
            For j = 2 To unitlength - 1
                For i = -textplus To -1
                    cspectdata(textplus + i, j - 1) = 0
                    For c = 0 To varnumber + i - 1
                        cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) + srdata(c, 1) * srdata(c - i, j)
                    Next
                    cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) / (varnumber + i)
                    yno(textplus + i) = i
                    cspectdata(textplus + i, 0) = i * period
                Next i
                For i = 0 To textplus
                    cspectdata(textplus + i, j - 1) = 0
                    For c = i To varnumber - 1
                        cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) + srdata(c, 1) * srdata(c - i, j)
                    Next
                    cspectdata(textplus + i, j - 1) = cspectdata(textplus + i, j - 1) / (varnumber - i)
                    yno(textplus + i) = i
                    cspectdata(textplus + i, 0) = i * period
                Next i
            Next j
        End If

        If corr1 = 0 Then
            gf_nrow = period1
            gf_ncol = unitlength
            ReDim gf_data(gf_nrow - 1, gf_ncol - 1) '配列変数をクリア
            ReDim gf_name(gf_ncol - 1)
            gf_name(0) = xname(0)
            For j = 1 To unitlength - 1
                gf_name(j) = xname(j)
            Next j
            For j = 0 To unitlength - 1
                For i = 0 To gf_nrow - 1
                    gf_data(i, j) = cordata(i, j)
                Next
            Next
        ElseIf corr1 = 1 Then
            gf_nrow = period1
            gf_ncol = unitlength - 1
            ReDim gf_data(gf_nrow - 1, gf_ncol - 1) '配列変数をクリア
            ReDim gf_name(gf_ncol - 1)
            gf_name(0) = xname(0)
            For j = 2 To unitlength - 1
                gf_name(j - 1) = xname(j) & ":" & xname(1)
            Next j
            For j = 0 To unitlength - 2
                For i = 0 To gf_nrow - 1
                    gf_data(i, j) = cspectdata(i, j)
                Next
            Next
        ElseIf corr1 = 2 Then
            gf_ncol = (unitlength - 1) * unitC + 1
            ReDim gf_name(gf_ncol - 1)
            gf_name(0) = "周波数(1/" & gf_unitname & ")"
            For j = 1 To unitlength - 1
                For i = 0 To unitC - 1
                    gf_name(unitC * (j - 1) + i + 1) = xname(j) & "_S" & pc(i)
                Next i
            Next j
            dno = Val(cmbDNo.Text)
            deg = get_deg(dno, period1)
            ndata = dno ^ deg
            If period1 < ndata Then
                g_message = "分析対象のデータ数が基本周期のデータ数より少なくなっています。"
                GoTo L1
            Else
                gf_nrow = ndata
            End If
            txtDeg.Text = Format(deg, "")

            If gf_unitname = "" Then
                lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " tunit"
                lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/tunit"
            Else
                lblSPeriod.Text = Format(ndata, "") & "× " & Format(gf_speriod, "0.0000") & " " & gf_unitname
                lblBFreq.Text = "基本振動数： " & Format((1 / gf_speriod / ndata), "0.0000") & " 1/" & gf_unitname
            End If

            ReDim gf_data(gf_nrow - 1, gf_ncol - 1) '配列変数をクリア
            ReDim b1(ndata - 1), rfdata(ndata - 1), ridata(ndata - 1)
            ' The transform starts at row 0, the most negative lag, and covers ndata rows, the
            ' largest radix power not above the lag count.
            For j = 1 To unit - 1
                For i = 0 To ndata - 1
                    b1(i) = cordata(i, j)
                Next i
                n = set_winfunction(ndata, b1)        'ok
                If n = 1 Then GoTo L1
                n = set_fft(dno, deg, b1, rfdata, ridata)              'ok
                If n = 1 Then GoTo L1

                k = 0
                ' Amplitude as 10*log10(|X|/min|X|) over all kept rows, so the smallest bin reads
                ' 0.
                If chkAmp0.Checked Then
                    fmin = 9.99999999E+99
                    For i = 0 To gf_nrow - 1
                        avepower = (rfdata(i) ^ 2 + ridata(i) ^ 2) ^ 0.5
                        If avepower < fmin Then fmin = avepower
                    Next i
                    For i = 0 To gf_nrow - 1
                        gf_data(i, unitC * (j - 1) + k + 1) = 10 * Log10((rfdata(i) ^ 2 + ridata(i) ^ 2) ^ 0.5 / fmin)
                    Next i
                    k += 1
                End If
                If chkPhase0.Checked Then
                    For i = 0 To gf_nrow - 1
                        gf_data(i, unitC * (j - 1) + k + 1) = (Atan(ridata(i) / rfdata(i)) * 180 / 3.14159265358979)
                    Next i
                    k += 1
                End If
            Next j

            For i = 0 To gf_nrow - 1
                gf_data(i, 0) = i / gf_nrow / gf_speriod
            Next i

        ElseIf corr1 = 3 Then
            gf_ncol = (unitlength - 2) * unitC + 1
            ReDim gf_name(gf_ncol - 1)
            gf_name(0) = "周波数(1/" & gf_unitname & ")"
            For j = 2 To unitlength - 1
                For i = 0 To unitC - 1
                    gf_name(unitC * (j - 2) + i + 1) = xname(j) & ":" & xname(1) & "_C" & pc(i)
                Next i
            Next j
            dno = Val(cmbDNo.Text)
            deg = get_deg(dno, period1)
            ndata = dno ^ deg
            ' Rows are limited to the smaller of the transform length and the lag count.
            If ndata > period1 Then
                gf_nrow = period1
            Else
                gf_nrow = ndata
            End If
            ReDim gf_data(gf_nrow - 1, gf_ncol - 1) '配列変数をクリア

            ReDim b1(ndata - 1), rfdata(ndata - 1), ridata(ndata - 1)
            ReDim powerx(ndata - 1, unitlength - 2), powery(ndata - 1, unitlength - 2)
            ' powerx/powery column j-1 holds the autocorrelation spectrum of variable j, so column
            ' 0 is the reference.
            For j = 1 To unitlength - 1
                For i = 0 To ndata - 1
                    b1(i) = cordata(i, j)
                Next i
                n = set_winfunction(ndata, b1)        'ok
                If n = 1 Then GoTo L1
                n = set_fft(dno, deg, b1, rfdata, ridata) 'ok
                If n = 1 Then GoTo L1
                For i = 0 To ndata - 1
                    powerx(i, j - 1) = rfdata(i)
                    powery(i, j - 1) = ridata(i)
                Next i
            Next j

            ' cspectdata column j belongs to variable j+1, the same variable as powerx column j.
            For j = 1 To unitlength - 2
                For i = 0 To ndata - 1
                    b1(i) = cspectdata(i, j)
                Next i
                n = set_winfunction(ndata, b1)        'ok
                If n = 1 Then GoTo L1
                n = set_fft(dno, deg, b1, rfdata, ridata) 'ok
                If n = 1 Then GoTo L1
                k = 0
                If chkAmp0.Checked Then
                    fmin = 9.99999999E+99
                    For i = 0 To gf_nrow - 1
                        avepower = (rfdata(i) ^ 2 + ridata(i) ^ 2) ^ 0.5
                        If avepower < fmin Then fmin = avepower
                    Next i
                    For i = 0 To gf_nrow - 1
                        gf_data(i, unitC * (j - 1) + k + 1) = 10 * Log10((rfdata(i) ^ 2 + ridata(i) ^ 2) ^ 0.5 / fmin)
                    Next i
                    k += 1
                End If
                If chkPhase0.Checked Then
                    For i = 0 To gf_nrow - 1
                        gf_data(i, unitC * (j - 1) + k + 1) = (Atan(ridata(i) / rfdata(i)) * 180 / 3.14159265358979)
                    Next i
                    k += 1
                End If
                ' Coherence |Sxy|² / (|Sxx|·|Syy|): a uses the reference's autocorrelation
                ' spectrum and c uses variable j+1's.
                If chkCoh.Checked Then
                    For i = 0 To gf_nrow - 1
                        a = (powerx(i, 0) ^ 2 + powery(i, 0) ^ 2) ^ 0.5
                        c = (powerx(i, j) ^ 2 + powery(i, j) ^ 2) ^ 0.5
                        gf_data(i, unitC * (j - 1) + k + 1) = (rfdata(i) ^ 2 + ridata(i) ^ 2) / (a * c)
                    Next
                    k += 1
                End If
            Next

            For i = 0 To gf_nrow - 1
                gf_data(i, 0) = i / gf_nrow / gf_speriod
            Next i
        End If

        ' Log scaling applies only to the spectrum modes: row 0 is dropped and column 0 becomes
        ' 10*log10(frequency).
        If chkLog.Checked = True And (corr1 = 2 Or corr1 = 3) Then
            gf_nrow -= 1
            For i = 0 To gf_nrow - 1
                gf_data(i, 0) = 10 * Log10(gf_data(i + 1, 0))
            Next
            For j = 1 To gf_ncol - 1
                For i = 0 To gf_nrow - 1
                    gf_data(i, j) = gf_data(i + 1, j)
                Next
            Next
        End If
        g_resgridrow = gf_nrow
        g_resgridcol = gf_ncol

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        ' For correlations the row label is the lag in samples; lag time -0.2 with period 0.1
        ' reads "-2".
        If corr1 = 0 Or corr1 = 1 Then
            For j = 0 To g_resgridrow - 1
                g_resgriddata(j + 1, 0) = Format(gf_data(j, 0) / period, "0")
            Next j
        Else
            For j = 0 To g_resgridrow - 1
                g_resgriddata(j + 1, 0) = Format(j, "")
            Next j
        End If
        For i = 0 To gf_ncol - 1
            g_resgriddata(0, i + 1) = gf_name(i)
            For j = 0 To g_resgridrow - 1
                g_resgriddata(j + 1, i + 1) = gf_data(j, i)
            Next
        Next i

        g_resgridautodecimal = False

        If corr1 = 0 Then
            g_resgridcaption = "自己相関関数表示"
        ElseIf corr1 = 1 Then
            g_resgridcaption = "相互相関関数表示"
        ElseIf corr1 = 2 Then
            g_resgridcaption = "スペクトル表示"
        ElseIf corr1 = 3 Then
            g_resgridcaption = "クロススペクトル表示"
        End If
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Returns floor(log base d of n) by finding the first i with d^i &gt; n. With d = 4 and n =
    ''' 1000, 4^5 = 1024 exceeds 1000, giving 4. Also stores the result in the deg field. n = 0
    ''' gives -1, and if no i up to 30 qualifies, the previous deg is returned.
    ''' </summary>
    Private Function get_deg(ByVal d As Integer, ByVal n As Integer) As Integer
        Dim i As Integer

        For i = 0 To 30
            If d ^ i > n Then
                Me.deg = i - 1
                Exit For
            End If
        Next
        get_deg = Me.deg

    End Function

    ''' <summary>
    ''' Creates the graph form only when none exists, then sets its rdbData2 option and its
    ''' highlighted graph button on the existing or new instance.
    ''' </summary>
    Private Sub cmdMGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMGraph.Click
        On Error GoTo L0
        g_message = "グラフ表示に問題があります。"

        'まだグラフが表示されていない場合にグラフを表示する
        If IsNothing(g_frmMGraph) Then
            g_frmMGraph = New frmMGraph
        End If
        g_frmMGraph.rdbData2.Checked = True
        g_frmMGraph.cmdGraph.ForeColor = Color.Red
        g_frmMGraph.cmdGraph.Text = "解析結果表示"

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub chkDegSet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class
