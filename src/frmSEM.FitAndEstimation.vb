' Computes a structural equation model's implied covariance, fit function and equation set in two
' parallel forms: one as expression strings, and one as Double arrays (the routines ending in x).
' It then drives estimation, sign normalization, fit indices and matrix reports. The routines
' share form-level state: detexp from set_ainvmat feeds set_mlhexp and set_eqexp, sigmatx from
' set_sigmatx feeds set_mlhexpx and set_eqexpx, and siginvsx and fmlx from set_mlhexpx feed
' set_fitness, so those producers must run first. Routines return 0 on success and 1 on failure,
' with g_message holding the text the click handlers show. Option Compare Text makes the = string
' tests below case-insensitive.
Option Compare Text
Partial Public Class frmSEM
    Inherits System.Windows.Forms.Form   ' フォームがクラス Form から継承

    ' パラメータ

    ' 変数数（source)
    ' 変数数（liscal)
    '計算対象の設定（liscal)
    '計算データ数（liscal)
    ' a行列(liscal)用
    ' 方程式（liscal)用

    ' 推計結果


#Region "新方法"
    ''' <summary>
    ''' Builds the maximum-likelihood fit function as one expression string, keeping parameters
    ''' symbolic. The inverse and determinant of sigmat are formed as strings, while zz's own
    ''' determinant is taken as a number. Returns 1 if the string inverse or product fails.
    ''' </summary>
    Private Function set_mlhexp() As Integer
        On Error GoTo err_

        Dim i, j, k As Integer
        Dim rr(obsvarno - 1, obsvarno - 1) As String
        Dim detstr As String
        Dim ff(obsvarno - 1, obsvarno - 1) As String
        Dim det As Double
        Dim rrx(obsvarno - 1, obsvarno - 1) As Double
        Dim mlhexp, plexp, mnexp As String
        ' zz holds the data matrix as strings, so a Double copy is made for mat_det.
        For i = 0 To obsvarno - 1
            For j = 0 To obsvarno - 1
                rrx(i, j) = CDbl(zz(i, j))
            Next
        Next
        detstr = matdetstr(obsvarno, sigmat) 'Fp=|S|
        k = matinvnumstr(obsvarno, sigmat, rr) 'ma -> rr
        ' matinvnumstr and multimatstr signal failure with 1, unlike mat_inv in the numeric
        ' routines, which signals it with 0.
        If k = 1 Then GoTo err_
        k = multimatstr(obsvarno, rr, zz, ff)
        If k = 1 Then GoTo err_ 'ff=rr*zz
        det = mat_det(rrx, obsvarno)
        plexp = ""
        ' Summing the diagonal of ff gives trace(Σ⁻¹S) as a string; for two observed variables it
        ' is ff(0,0) plus ff(1,1).
        For i = 0 To obsvarno - 1
            plexp = plusstr(plexp, ff(i, i)) 'Fm=trace(rr*zz)
        Next
        ' The trace of rr*zz is multiplied by the square of detexp and divided by detstr. The log terms below
        ' then subtract the log of the data determinant and obsvarno. The result goes only into
        ' minfstr.
        plexp = "(" & delsign(plexp) & ")*(" & delsign(detexp) & ")^2" & "/(" & delsign(detstr) & ")" 'Fmの計算
        mnexp = "log(" & delsign(detstr) & ")" 'Fpを対数に
        mnexp = mnexp & "-" & "2*" & Format(obsvarno, "") & "*" & "log(" & delsign(detexp) & ")" 'Fmを対数にする
        mnexp = mnexp & "-" & "log(" & Format(det, "") & ")" & "-" & Format(obsvarno, "") 'データの対数を引く
        mlhexp = plexp & "+" & mnexp
        minfstr = mlhexp
        Return 0
err_:
        Return 1 'エラー
    End Function
    ''' <summary>
    ''' Numeric counterpart of set_mlhexp. It evaluates F = trace(Σ⁻¹S) − log|S|/|Σ| − p for the
    ''' current sigmatx and data zzx, stores F in fmlx and leaves Σ⁻¹S in siginvsx for set_fitness.
    ''' </summary>
    Private Function set_mlhexpx() As Integer
        On Error GoTo err_

        Dim i, j, k As Integer
        Dim rr(obsvarno - 1, obsvarno - 1) As Double
        siginvsx = New Double(obsvarno - 1, obsvarno - 1) {}
        Dim dets, deta As Double
        Dim fp, fm As Double
        dets = mat_det(zzx, obsvarno)
        deta = mat_det(sigmatx, obsvarno)
        k = mat_inv(sigmatx, obsvarno, rr)
        ' mat_inv reports failure with 0, so a singular sigmatx ends here with siginvsx freshly
        ' zeroed and fmlx left from the previous call.
        If k = 0 Then GoTo err_
        For i = 0 To obsvarno - 1
            For j = 0 To obsvarno - 1
                fm = 0
                ' k is reused as the loop index after holding the mat_inv status.
                For k = 0 To obsvarno - 1
                    fm = fm + rr(i, k) * zzx(k, j)
                Next
                siginvsx(i, j) = fm
            Next
        Next
        fp = 0
        For i = 0 To obsvarno - 1
            fp = fp + siginvsx(i, i)
        Next
        ' Math.Abs keeps the log defined when the two determinants differ in sign. With |S| = 2
        ' and |Σ| = 4 the term is log 0.5 ≈ −0.693, which adds 0.693 to fmlx.
        fm = Math.Log(Math.Abs(dets / deta))
        fmlx = fp - fm - obsvarno
        Return 0
err_:
        Return 1 'エラー
    End Function
    ''' <summary>
    ''' Extracts the observed-by-observed block of the string matrix aeea as sigmat = G·aeea·Gᵀ. G
    ''' (aeeac) has "+1" wherever an observed name matches a structural name and blank entries
    ''' elsewhere; aeeacc is Gᵀ, built in the same pass.
    ''' </summary>
    Private Function set_sigmat() As Integer
        On Error GoTo err_
        Dim i, j, k As Integer
        Dim aeeac(obsvarno - 1, stvarno - 1) As String
        Dim aeeacc(stvarno - 1, obsvarno - 1) As String
        Dim aeeaccc(obsvarno - 1, stvarno - 1) As String
        ReDim sigmat(obsvarno - 1, obsvarno - 1)
        For i = 0 To obsvarno - 1
            For j = 0 To stvarno - 1
                If obsvar(i) = stvar(j) Then
                    aeeac(i, j) = "+1"
                    aeeacc(j, i) = "+1"
                Else
                    aeeac(i, j) = ""
                    aeeacc(j, i) = ""
                End If
            Next
        Next
        k = multimatstr2(obsvarno, stvarno, stvarno, aeeac, aeea, aeeaccc)
        If k = 1 Then GoTo err_ 'aeeaccc=aeeac*aeea
        k = multimatstr2(obsvarno, stvarno, obsvarno, aeeaccc, aeeacc, sigmat)
        If k = 1 Then GoTo err_ 'sigmat=aeeaccc*aeecc
        Return 0
' Assigning set_sigmat and falling through to End Function returns 1.
err_:
        set_sigmat = 1 '計算できない
        g_message = "計算に問題があります。(set_sigmat)"
    End Function
    ''' <summary>
    ''' Double version of set_sigmat, reading aeeax and writing sigmatx. Example: obsvar = {x, y}
    ''' and stvar = {f, x, y} put the 1s of aeeac at (0,1) and (1,2), so sigmatx(0,1) = aeeax(1,2)
    ''' and the f row and column are dropped.
    ''' </summary>
    Private Function set_sigmatx() As Integer
        On Error GoTo err_
        Dim i, j, k As Integer
        Dim aeeac(obsvarno - 1, stvarno - 1) As Double
        Dim aeeacc(stvarno - 1, obsvarno - 1) As Double
        Dim aeeaccc(obsvarno - 1, stvarno - 1) As Double
        ReDim sigmatx(obsvarno - 1, obsvarno - 1)
        Dim fp As Double
        For i = 0 To obsvarno - 1
            For j = 0 To stvarno - 1
                If obsvar(i) = stvar(j) Then
                    aeeac(i, j) = 1
                    aeeacc(j, i) = 1
                Else
                    aeeac(i, j) = 0
                    aeeacc(j, i) = 0
                End If
            Next
        Next
        For i = 0 To obsvarno - 1
            For j = 0 To stvarno - 1
                fp = 0
                For k = 0 To stvarno - 1
                    fp = fp + aeeac(i, k) * aeeax(k, j)
                Next
                aeeaccc(i, j) = fp
            Next
        Next
        For i = 0 To obsvarno - 1
            For j = 0 To obsvarno - 1
                fp = 0
                For k = 0 To stvarno - 1
                    fp = fp + aeeaccc(i, k) * aeeacc(k, j)
                Next
                sigmatx(i, j) = fp
            Next
        Next
        Return 0
err_:
        set_sigmatx = 1 '計算できない
        g_message = "計算に問題があります。(set_sigmat)"
    End Function
    ''' <summary>
    ''' Collects the distinct equations Σ(i,j) − S(i,j) = 0 over the upper triangle into eqexp, with
    ''' their count in numeq. The triangle has obsvarno·(obsvarno+1)/2 cells, 6 for three observed
    ''' variables. It then counts in numpar the parameters that occur in the kept equations.
    ''' </summary>
    Private Function set_eqexp() As Integer
        On Error GoTo err_
        Dim paramname1(paramno - 1) As String
        Dim detexp1val(paramno - 1) As Double
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        ReDim eqexp(obsvarno * (obsvarno + 1) / 2 - 1)
        Dim nn(obsvarno * (obsvarno + 1) / 2 - 1) As String
        Dim sigmatstr As String
        Dim pexp As String
        Dim pexp1 As String
        Dim pexp1val As Double
        Dim dpexp1val() As Double
        Dim pp, p As Integer
        For i = 0 To paramno - 1
            paramname1(i) = UCase(paramname(i))
            ' Each parameter gets one random trial value; substituting these into every equation
            ' gives a number used to spot equations that are zero or repeat an earlier one.
            detexp1val(i) = Rnd()
        Next
        ReDim dpexp1val(obsvarno * (obsvarno + 1) / 2 - 1)
        pp = 0
        numeq = 0
        For i = 0 To obsvarno - 1
            For j = i To obsvarno - 1
                ' When detexp is "+1" the entries of sigmat are used as they are; otherwise each
                ' entry is divided by detexp squared before the data value is subtracted.
                If detexp = "+1" Then
                    sigmatstr = minusstr(sigmat(i, j), zz(i, j)) 'sigmaとzzの差
                Else 'SEM直接法用
                    sigmatstr = minusstr("+(" & delsign(sigmat(i, j)) & ")/(" & delsign(detexp) & ")^2", zz(i, j)) 'sigmaとzzの差
                End If
                ' pexp1 keeps the simplified expression before substitution, so the parameter-name
                ' search below runs on names rather than numbers.
                pexp = set_exp(sigmatstr)
                pexp1 = pexp
                pexp = set_param(pexp, paramno, paramname1, detexp1val)
                pexp1val = valexp(0, pexp)
                k = 0
                ' Equations are compared only through their values at the random point. Two
                ' different equations with equal values there are treated as duplicates, and the
                ' later one is dropped.
                For p = 0 To pp - 1
                    If pexp1val = dpexp1val(p) Then
                        k = 1
                        Exit For
                    End If
                Next
                ' If two cells both evaluate to 0.37, only the first is kept; a cell evaluating to
                ' 0 is skipped as well.
                If pexp1val <> 0 And k = 0 Then '零の式と等しい式は採用しない
                    dpexp1val(pp) = pexp1val
                    pp = pp + 1
                    eqexp(numeq) = sigmatstr
                    nn(numeq) = pexp1
                    numeq = numeq + 1
                End If
            Next
        Next
        numpar = 0
        For i = 0 To paramno - 1
            For j = 0 To numeq - 1
                ' The upper-cased name is padded with spaces, so it matches only where it stands
                ' between spaces in the expression. Exit For counts each parameter at most once,
                ' however many equations contain it.
                k = InStr(1, nn(j), " " & UCase(paramname(i)) & " ", CompareMethod.Text)
                If k > 0 Then numpar = numpar + 1 : Exit For
            Next
        Next
        Return 0
err_:
        g_message = "方程式の設定で問題があります。(set_eqexp)"
        Return 1
    End Function
    ''' <summary>
    ''' Fills eqexpx with the numeric residuals sigmatx − zzx. Only while startcalc is 0 does it
    ''' also count upper-triangle residuals above 1e-12 in magnitude into indepeqno, which
    ''' set_ansparamx uses for its identification check.
    ''' </summary>
    Private Function set_eqexpx() As Integer
        On Error GoTo err_

        Dim i As Integer
        Dim j As Integer
        ReDim eqexpx(obsvarno - 1, obsvarno - 1)
        If startcalc = 0 Then
            indepeqno = 0
        End If
        For i = 0 To obsvarno - 1
            For j = 0 To obsvarno - 1
                eqexpx(i, j) = sigmatx(i, j) - zzx(i, j)
                If startcalc = 0 And i <= j Then
                    If Math.Abs(eqexpx(i, j)) > 0.000000000001 Then
                        indepeqno = indepeqno + 1
                    End If
                End If
            Next
        Next
        ' Setting startcalc stops later calls from recounting, so the count reflects the parameter
        ' values in force at the first call.
        startcalc = 1
        Return 0

err_:
        g_message = "方程式の設定で問題があります。(set_eqexpx)"
        Return 1
    End Function
#End Region

#Region "結果出力"
    ''' <summary>
    ''' After prep_semcalc prepares the equations, shows them in a text result window together with
    ''' the parameter count, equation count and degrees of freedom.
    ''' </summary>
    Private Sub cmdRepEquation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepEquation.Click
        On Error GoTo err_

        g_message = "計算に問題があります。(cmdRepEquation)"
        Dim i As Integer
        Dim msgs As String
        Dim ret As Integer
        ret = prep_semcalc()
        If ret = 1 Then
            GoTo err_
        End If
        ' df = distinct covariances + (stvarno − obsvarno) − paramno − (outvarno − errvarno). With
        ' 3 observed, 4 structural, 5 parameters and outvarno equal to errvarno, that is 6 + 1 − 5
        ' − 0 = 2.
        fitdf = obsvarno * (obsvarno + 1) / 2 + (stvarno - obsvarno) - paramno - (outvarno - errvarno)
        If fitdf < 0 Then
            ' Answering No carries on and prints the equations of the unidentified model.
            If MsgBox("モデルが識別されません。df=" & Format(fitdf, "") & " 終了しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        For i = 0 To numeq - 1
            msgs = delsign(eqexp(i)) & " = 0"
            resprint(msgs)
        Next
        msgs = "#パラメータ数： " & Format(numpar, "")
        resprint(msgs)
        msgs = "#方程式数　　： " & Format(numeq, "")
        resprint(msgs)
        msgs = "#自由度      ： " & Format(fitdf, "")
        resprint(msgs)
        g_restextcaption = "丁度方程式"
        ' Any earlier result window is disposed, and the new one is created only after resprint
        ' has written every line.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Shows the beeb matrix in the grid window. The four set_ routines run in order, and the first
    ''' one returning 1 stops the chain.
    ''' </summary>
    Private Sub cmdRepbeeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepbeeb.Click
        On Error GoTo err_

        g_message = "計算に問題があります。(cmdRepbeeb)"
        Dim i, j, r, c As Integer
        r = set_vardata()
        If r = 1 Then
            GoTo err_
        End If
        r = set_bmat()
        If r = 1 Then
            GoTo err_
        End If
        r = set_eemat()
        If r = 1 Then
            GoTo err_
        End If
        r = set_beebmat()
        If r = 1 Then
            GoTo err_
        End If
        r = stvarno
        c = stvarno
        g_resgridrow = r
        g_resgridcol = c
        ' ReDim with upper bounds r and c gives r+1 by c+1 cells, so row 0 and column 0 stay free
        ' and the matrix is written shifted by one.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To r - 1
            For j = 0 To c - 1
                g_resgriddata(i + 1, j + 1) = delsign(beeb(i, j))
            Next
        Next
        g_resgridcaption = "beeb 行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Produces the string inverse of ai in ainv and its determinant in detexp. detexp is set even
    ''' when the inversion then fails, and it later feeds set_mlhexp and set_eqexp.
    ''' </summary>
    Private Function set_ainvmat() As Integer
        On Error GoTo err_
        ReDim ainv(stvarno - 1, stvarno - 1)
        detexp = matdetstr(stvarno, ai)
        Dim ret As Integer
        ret = matinvnumstr(stvarno, ai, ainv) 'a逆行列
        If ret = 1 Then GoTo err_
        Return 0
err_:
        Return 1 '計算できない
    End Function
    ''' <summary>
    ''' Double counterpart: fills ainvx and detexpx from aix, treating mat_inv's 0 return as
    ''' failure.
    ''' </summary>
    Private Function set_ainvmatx() As Integer
        On Error GoTo err_
        ReDim ainvx(stvarno - 1, stvarno - 1)
        detexpx = mat_det(aix, stvarno) '行列式
        Dim ret As Integer
        ret = mat_inv(aix, stvarno, ainvx) 'a逆行列
        If ret = 0 Then GoTo err_
        Return 0
err_:
        Return 1 '計算できない
    End Function
    ''' <summary>
    ''' Shows (I−A)⁻¹ from ainv with one extra column; the determinant goes in that column's bottom
    ''' cell, and its header reads 分母.
    ''' </summary>
    Private Sub cmdRepiainv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepiainv.Click
        On Error GoTo err_

        g_message = "計算に問題があります。(cmdRepiainv)"
        Dim i, j, r, c As Integer
        r = set_vardata()
        If r = 1 Then GoTo err_
        r = set_amat()
        If r = 1 Then GoTo err_
        r = set_aimat()
        If r = 1 Then GoTo err_
        r = set_ainvmat()
        If r = 1 Then GoTo err_
        g_resgridrow = stvarno
        g_resgridcol = stvarno + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To stvarno - 1
            For j = 0 To stvarno - 1
                g_resgriddata(i + 1, j + 1) = delsign(ainv(i, j))
            Next
        Next
        ' For stvarno = 3 the determinant lands at (3,4), beside the bottom row of the matrix.
        g_resgriddata(stvarno, stvarno + 1) = delsign(detexp)
        g_resgriddata(0, stvarno + 1) = "分母"
        g_resgridcaption = "(I-A)逆行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Same preparation as cmdRepiainv without the inversion, showing ai as it stands.
    ''' </summary>
    Private Sub cmdRepia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepia.Click
        On Error GoTo err_

        g_message = "計算に問題があります。(cmdRepia)"
        Dim i, j, r, c As Integer
        r = set_vardata()
        If r = 1 Then GoTo err_
        r = set_amat()
        If r = 1 Then GoTo err_
        r = set_aimat()
        If r = 1 Then GoTo err_
        g_resgridrow = stvarno
        g_resgridcol = stvarno
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To stvarno - 1
            For j = 0 To stvarno - 1
                g_resgriddata(i + 1, j + 1) = delsign(ai(i, j))
            Next
        Next
        g_resgridcaption = "(I-A)行列"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Estimates the parameters. Up to loopmax attempts each run sem_mcmc and then a least-squares
    ''' solver (solver 1 for rdbEst1, solver 3 for rdbEst2), stopping at the first attempt where
    ''' both succeed or when the time limit passes. It then searches sign patterns, checks that the
    ''' fit is unchanged, and fills dispparam and dispvar.
    ''' </summary>
    Private Function set_ansparamx() As Integer
        On Error GoTo err_

        Dim i, j As Integer
        Dim loopmax As Integer 'ループ数
        g_message = "解の値が設定できません。(set_ansparamx)"
        ' An empty or zero attempt count falls back to 100.
        If txtRand.Text = "" Or Val(txtRand.Text) = 0 Then
            loopmax = 100
        Else
            loopmax = Val(txtRand.Text)
        End If
        maxloop = Val(txtLoop.Text) : looperror = Val(txtError.Text) : dx = Val(txtDiff.Text) : ds = 0.01
        Dim n0 As Integer = paramno
        Dim params(n0 - 1) As Double, seed As Integer
        Dim paramstmp() As Double
        Dim r As Integer
        Dim curval, minval As Double
        Dim mincount As Integer

        stime = Now

        maxsecond = Val(txtStoptime.Text)


        minval = 9.99999999E+99
        mincount = 0
        ' Rnd(-1) before Randomize(seed) makes the random sequence repeat for a given seed, so a
        ' fixed txtSeed reproduces a run.
        Rnd(-1)
        If chkSeed.Checked = True Then
            seed = CInt(DateAndTime.Timer)
            Randomize(seed)
        Else
            seed = Val(txtSeed.Text)
            Randomize(seed)
        End If
        ReDim paramstmp(n0 - 1)
        For i = 0 To n0 - 1
            paramstmp(i) = 0
        Next
        ' The df check below reads indepeqno right after this evaluation at all-zero parameters.
        curval = prep_semcalcx(0, paramstmp)
        Dim df As Integer
        df = indepeqno - paramno
        If df < 0 Then
            If MsgBox("モデルが識別されません。df=" & Format(df, "") & " 終了しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Return 1
            End If
        End If
        i = 0
        If rdbEst1.Checked = True Then
            ' Only the first successful attempt is kept and Exit Do leaves at once. A failure at
            ' either step jumps to fin_, which counts the attempt and tests the time limit.
            Do While i < loopmax
                estmodel = 0
                r = sem_mcmc(paramstmp)
                If r = 1 Then GoTo fin_
                r = sem_minsqsolver1x(paramstmp) 'パラメータの値を整理する
                If r = 1 Then GoTo fin_
                mincount = mincount + 1
                minval = prep_semcalcx(0, paramstmp)
                For j = 0 To n0 - 1
                    params(j) = paramstmp(j)
                Next
                Exit Do
fin_:
                i = i + 1
                etime = Now
                ' DateDiff counts whole seconds, so with a limit of 30 the run stops at the first
                ' failed attempt ending more than 30 whole seconds after stime.
                If DateDiff(DateInterval.Second, stime, etime) > maxsecond Then
                    lblAnalyze.Text = "中断"
                    g_message = "制限時間を超えました。(set_ansparamx)"
                    GoTo err_
                End If
            Loop
            If mincount = 0 Then '一個も値が求まらなかった場合は終了
                lblAnalyze.Text = "中断"
                g_message = "解が見つかりませんでした。(set_ansparamx)"
                GoTo err_
            End If
        ElseIf rdbEst2.Checked = True Then
            Do While i < loopmax
                estmodel = 1
                r = sem_mcmc(paramstmp)
                If r = 1 Then GoTo fin2_
                r = sem_minsqsolver3x(paramstmp) 'パラメータの値を整理する
                If r = 1 Then GoTo fin2_
                mincount = mincount + 1
                minval = prep_semcalcx(0, paramstmp)
                For j = 0 To n0 - 1
                    params(j) = paramstmp(j)
                Next
                Exit Do
fin2_:
                i = i + 1
                etime = Now
                If DateDiff(DateInterval.Second, stime, etime) > maxsecond Then
                    lblAnalyze.Text = "中断"
                    g_message = "制限時間を超えました。(set_ansparamx)"
                    GoTo err_
                End If
            Loop
            If mincount = 0 Then '一個も値が求まらなかった場合は終了
                lblAnalyze.Text = "中断"
                g_message = "解が見つかりませんでした。(set_ansparamx)"
                GoTo err_
            End If

        End If
        ' minfval holds the fit value at the chosen estimates and is the reference for the check
        ' after the sign search.
        minfval = prep_semcalcx(1, params)
        For i = 0 To paramno - 1
            paramvalue(i) = params(i)
        Next
        '最大正数の計算
        ReDim maxparam(paramno - 1)
        For i = 0 To paramno - 1
            maxparam(i) = paramvalue(i)
        Next
        ' maxplus starts at −paramno, below any count plusno can return, so the first count
        ' setplus evaluates is always recorded. maxparam starts as the unflipped estimates in case
        ' setplus records none.
        maxplus = -paramno
        Call setplus(0, paramvalue)
        For i = 0 To paramno - 1
            ' setplus flips entries of paramvalue in place, because an array passed ByVal still
            ' shares its elements, so the best pattern is copied back from maxparam.
            paramvalue(i) = maxparam(i)
        Next
        ' Sign flips are expected to leave the fit value unchanged; a change beyond 1e-5 is
        ' reported as failure.
        If Math.Abs(minfval - prep_semcalcx(0, paramvalue)) > 0.00001 Then
            GoTo err_
        End If
        ReDim dispparam(paramno - 1)
        ReDim dispvar(orgvarno - 1)
        ' Parameters with paramcheck 1 are shown as absolute values in both branches. The branches
        ' differ only in dispvar: 1 for standardized output, orgvarvar otherwise.
        If chkStandard.Checked = True Then
            For i = 0 To orgvarno - 1
                dispvar(i) = 1
            Next
            For i = 0 To paramno - 1
                If paramcheck(i) = 1 Then
                    dispparam(i) = Math.Abs(paramvalue(i))
                Else
                    dispparam(i) = paramvalue(i)
                End If
            Next
        Else
            For i = 0 To orgvarno - 1
                dispvar(i) = orgvarvar(i)
            Next
            For i = 0 To paramno - 1
                If paramcheck(i) = 1 Then
                    dispparam(i) = Math.Abs(paramvalue(i))
                Else
                    dispparam(i) = paramvalue(i)
                End If
            Next
        End If
        Return 0

err_:
        Return 1
    End Function

    ''' <summary>
    ''' Depth-first search over sign patterns. It takes each parameter from no on whose start
    ''' variable (or, failing that, destination variable) is endogenous (orgvarcheck 2). For each,
    ''' it scores the current signs and recurses, then negates every parameter attached to that
    ''' variable, scores again and recurses. maxparam keeps the pattern with the most non-negative
    ''' values; the visits grow exponentially with the number of such parameters.
    ''' </summary>
    Private Sub setplus(ByVal no As Integer, ByVal param() As Double)
        If no >= paramno Then Exit Sub
        Dim i, j, k, p As Integer
        For i = no To paramno - 1
            If orgvarcheck(paramstart(i)) = 2 Then
                'paramstart(i)が内生の場合
                p = plusno(param)
                If p > maxplus Then
                    maxplus = p
                    For j = 0 To paramno - 1
                        maxparam(j) = param(j)
                    Next
                End If
                Call setplus(i + 1, param)
                For j = 0 To paramno - 1
                    ' Negating every parameter that starts or ends at the variable flips that
                    ' variable as a whole; paths a and b on it both change sign together.
                    If paramstart(j) = paramstart(i) Or paramdest(j) = paramstart(i) Then
                        param(j) = -param(j)
                    End If
                Next
                ' The flips are not undone, so later loop iterations and the caller continue from
                ' the flipped array.
                p = plusno(param)
                If p > maxplus Then
                    maxplus = p
                    For j = 0 To paramno - 1
                        maxparam(j) = param(j)
                    Next
                End If
                Call setplus(i + 1, param)
            ElseIf orgvarcheck(paramdest(i)) = 2 Then
                'paramdest(i)が内生の場合
                'i番目の値を取らない
                p = plusno(param)
                If p > maxplus Then
                    maxplus = p
                    For j = 0 To paramno - 1
                        maxparam(j) = param(j)
                    Next
                End If
                '以下iを符号変換
                Call setplus(i + 1, param)
                For j = 0 To paramno - 1
                    If paramstart(j) = paramdest(i) Or paramdest(j) = paramdest(i) Then
                        param(j) = -param(j)
                    End If
                Next
                p = plusno(param)
                If p > maxplus Then
                    maxplus = p
                    For j = 0 To paramno - 1
                        maxparam(j) = param(j)
                    Next
                End If
                Call setplus(i + 1, param)
            End If
        Next
        Exit Sub

    End Sub
    ''' <summary>
    ''' Counts non-negative values among parameters with paramcheck 0, ignoring those shown as
    ''' absolute values. For {0.5, −0.2, −0.3} with paramcheck {0, 0, 1} the count is 1.
    ''' </summary>
    Private Function plusno(ByVal param() As Double) As Integer
        Dim j As Integer
        plusno = 0
        For j = 0 To paramno - 1
            If paramcheck(j) = 0 Then
                If param(j) >= 0 Then
                    plusno = plusno + 1
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Computes fit indices from fmlx and siginvsx, so set_mlhexpx must have run for the current
    ''' estimates; gdatano enters as the sample size N.
    ''' </summary>
    Private Function set_fitness() As Integer
        On Error GoTo err_

        Dim i, j, p As Integer
        Dim a, b As Double
        Dim refdata(obsvarno - 1, obsvarno - 1), rr(obsvarno - 1, obsvarno - 1) As Double
        fitdf = obsvarno * (obsvarno + 1) / 2 + (stvarno - obsvarno) - paramno - (outvarno - errvarno)
        ' χ² = F·(N−1); for fmlx = 0.05 and gdatano = 201 that is 10.
        fitchisq = fmlx * (gdatano - 1)
        For i = 0 To obsvarno - 1
            For j = 0 To obsvarno - 1
                If i = j Then
                    rr(i, j) = 1
                Else
                    rr(i, j) = 0
                End If
            Next
        Next
        a = 0
        b = 0
        For i = 0 To obsvarno - 1
            For p = 0 To obsvarno - 1
                a = a + (siginvsx(i, p) - rr(i, p)) * (siginvsx(i, p) - rr(i, p))
            Next
            For p = 0 To obsvarno - 1
                b = b + siginvsx(i, p) * siginvsx(i, p)
            Next
        Next
        fitgfi = 1 - a / b
        ' AGFI and RMSEA are set only when df is positive; otherwise they keep their previous
        ' values.
        If fitdf > 0 Then
            fitagfi = 1 - (1 - fitgfi) * obsvarno * (obsvarno + 1) / 2 / fitdf
        End If
        fitaic = fitchisq - 2 * fitdf
        fitcaic = fitchisq - (Math.Log(gdatano) + 1) * fitdf
        If fitdf > 0 Then
            ' With fmlx = 0.05, df = 4 and N = 201: 0.05/4 − 1/200 = 0.0075, giving RMSEA ≈ 0.087.
            ' AIC for the same case is 10 − 8 = 2.
            fitrmsea = Math.Pow(Math.Max(fmlx / fitdf - 1 / (gdatano - 1), 0), 0.5)
        End If
        Return 0
err_:
        Return 1
    End Function
#End Region
End Class
