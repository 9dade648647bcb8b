' Windows form for item response theory analysis of 0/1 response data. It estimates item
' difficulty, discrimination and guessing under 1-, 2- or 3-parameter logistic models, plus one
' ability value per examinee, and shows these, predicted correct probabilities and curve formulas
' in shared result windows. cmdIRT_Click copies the selected data into udata and runs set_BayesEM,
' a Newton–Raphson fit with priors on every parameter. Its score vector and information matrix
' come from set_uvec, and in the EM case set_frmat supplies quadrature posteriors. set_theta then
' estimates abilities, and the pair repeats until the item parameters settle when the purpose
' needs it. All results sit in class fields shared by the buttons. irtOK marks a finished fit:
' Load, cmdSet, the model radios and a D value edit clear it, and the probability and
' selected-curve buttons refuse to run while it is 0.
Option Compare Text
Public Class frmIRT
    'Interface
    Public irt_nvar As Integer       '解析変数の数
    ''' <summary>
    ''' Item indices into bparam, aparam and gparam, so each entry used must be below gs_varnumber.
    ''' </summary>
    Public irt_var() As Integer      '変数の選択肢
    ''' <summary>
    ''' Load and cmdSet reset this to 0 and cmdSelGraph_Click requires 1; nothing in this class sets
    ''' it to 1.
    ''' </summary>
    Public selOK As Integer          '選択OKのとき = 1

    '計算時変数
    Dim irtmodel As Integer          '計算モデル
    ''' <summary>
    ''' Set to 1 only at the end of a successful cmdIRT_Click; cmdProb, cmdSelGraph and cmdTHParam
    ''' (first purpose) check it before using the fields below.
    ''' </summary>
    Dim irtOK As Integer             '繰返し計算が正常に終了したら=1
    ''' <summary>
    ''' Scaling constant read from txtDVal before each computation; it multiplies a*(theta-b) inside
    ''' every logistic in this class.
    ''' </summary>
    Dim dval As Double               'D Value
    ''' <summary>
    ''' Item parameters packed as [b for each item, a for each item, c for each item], length 3
    ''' times the item count, so cmdIRT_Click can compare one pass with the next.
    ''' </summary>
    Dim dparam() As Double           '繰返し計算用のパラメータ
    ''' <summary>
    ''' One value per examinee row of gs_data, in the same order; set_theta, set_BayesEM (page
    ''' input) and jml1PL/jml2PL write it.
    ''' </summary>
    Dim theta() As Double            '能力値
    Dim bparam() As Double           '困難度
    Dim aparam() As Double           '識別力
    Dim gparam() As Double           '当て推量
    ''' <summary>
    ''' Error variances are kept as variances; the output code takes square roots for standard
    ''' errors and 1.96-wide bounds.
    ''' </summary>
    Dim therr() As Double            '能力値の誤差分散
    Dim bperr() As Double            '困難度の誤差分散
    Dim aperr() As Double            '識別力の誤差分散
    Dim gperr() As Double            '当て推量の誤差分散
    ''' <summary>
    ''' Rows are examinees and columns are items, each 0 or 1; it must be filled before set_BayesEM,
    ''' set_frmat, set_uvec or set_theta run.
    ''' </summary>
    Dim udata(,) As Double           '0 or 1データ

    'ベイズ推定法の場合
    Dim amean As Double
    Dim asigma As Double
    ''' <summary>
    ''' Normal prior on difficulty: its score term is -(b-bmean)/bsigma^2 and its information term
    ''' is 1/bsigma^2.
    ''' </summary>
    Dim bmean As Double
    Dim bsigma As Double
    ''' <summary>
    ''' Beta prior on guessing: its score term is (galpha-1)/c - (gbeta-1)/(1-c).
    ''' </summary>
    Dim galpha As Double
    Dim gbeta As Double
    ''' <summary>
    ''' Quadrature node count, set to 80 in set_BayesEM before set_frmat or set_uvec in mode 1 read
    ''' it.
    ''' </summary>
    Dim ndiv As Integer              '分割数
    ''' <summary>
    ''' Full width of the ability grid; 8 puts node centres between -3.95 and 3.95.
    ''' </summary>
    Dim thwidth As Double            '範囲
    ''' <summary>
    ''' Node spacing thwidth/ndiv, 0.1 with the set_BayesEM values; jml1PL, jml2PL and set_theta
    ''' declare locals of the same name that hide this field.
    ''' </summary>
    Dim dth As Double

    'EMアルゴリズム用特別変数
    Dim gfmat(,) As Double           'Σfr(q)を表す行列
    ''' <summary>
    ''' grmat(i,j) is the expected number of correct answers to item i from examinees at node j,
    ''' weighted by their posterior at that node.
    ''' </summary>
    Dim grmat(,) As Double           'Σrr(q)を表す行列
    ''' <summary>
    ''' Score of the log posterior in the dparam block order; entries for parameters the mode does
    ''' not fit stay 0.
    ''' </summary>
    Dim uvec() As Double             'スコアベクトル
    ''' <summary>
    ''' Negative second derivative of the log posterior, so the Newton step in set_BayesEM adds its
    ''' inverse times uvec.
    ''' </summary>
    Dim imat(,) As Double            'Fisher情報行列

    '------------------------------------------
    '　　　　　　フォーム
    '------------------------------------------
    Public Sub New()
        InitializeComponent()
        MdiParent = Main.g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    Private Sub frmIRT_Disposed _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'フォームのDisposedイベントハンドラ

        Main.g_frmIRT = Nothing
    End Sub
    Private Sub frmIRT_Load _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームのLoadイベントハンドラ

        Me.Top = 0                             'フォームの表示位置
        ' Places the form's right edge 25 pixels inside the parent's width; with a 1200-wide
        ' parent and a 400-wide form, Left is 775.
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25
        ' Matches the default of irtmodel to the 1PL code so a fit run before any radio change
        ' uses the difficulty-only model.
        irtmodel = 1                           '計算モデル=1PL
        irtOK = 0                              '繰返し計算の初期化
        selOK = 0                              '特性曲線の表示の初期化
        ' Fills the guessing prior mean and sd labels from the starting text of txtG1 and txtG2.
        Call txtG1_TextChanged(sender, e)
    End Sub

    Private Sub cmdSet_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        'Set Buttonのクリックリストナー

        irtOK = 0                              '繰返し計算の初期化
        selOK = 0                              '特性曲線の表示の初期化
        g_frmSt_Set = New frmSt_Set()
    End Sub
    '----------------------------------------------------------------------------------------
    Private Function jml1PL() As Integer
        On Error GoTo Err
        '同時最尤推定法による１PLモデルの計算

        Dim rec_varsel As Integer = gs_recnumber(0)  'データ数
        Dim var_datasel As Integer = gs_varnumber    '変数の数
        ReDim theta(rec_varsel - 1)                  '能力値
        ReDim bparam(var_datasel - 1)                '困難度
        ReDim therr(rec_varsel - 1)                  '能力値の誤差分散
        ReDim bperr(var_datasel - 1)                 '困難度の誤差分散

        Dim maxprob As Double
        Dim i As Integer, j As Integer, k As Integer
        Dim ierr As Integer, status As Integer, errcont As Integer
        Dim valij As Double
        Dim dth As Double, db As Double, diff As Double

        Dim th0(rec_varsel - 1) As Double          '能力値の初期値
        Dim b0(var_datasel - 1) As Double          '困難度の初期値
        Dim th1(rec_varsel - 1) As Double          '能力値の更新前値
        Dim b1(var_datasel - 1) As Double          '困難度の更新前値
        Dim pth0(rec_varsel - 1) As Double         '前の能力値
        Dim pb0(var_datasel - 1) As Double         '前の項目値
        Dim pth1(rec_varsel - 1) As Double         '能力値の誤差分散
        Dim pb1(var_datasel - 1) As Double         '困難度の誤差分散

        ' Copies the selected 0/1 table into udata, which the derivative loops below read.
        ReDim udata(rec_varsel - 1, var_datasel - 1)
        For i = 0 To rec_varsel - 1
            For j = 0 To var_datasel - 1
                udata(i, j) = CDbl(gs_data(i, j))       '0-1データ
            Next j
        Next i

        '能力値と困難度の初期値
        Dim dave(var_datasel - 1) As Double
        Dim thave(rec_varsel - 1) As Double
        ' dave holds each item's proportion correct over examinees and thave each examinee's
        ' proportion correct over items.
        For j = 0 To var_datasel - 1
            dave(j) = 0
            For i = 0 To rec_varsel - 1
                dave(j) = dave(j) + udata(i, j)
            Next i
            dave(j) = dave(j) / rec_varsel
        Next j
        For i = 0 To rec_varsel - 1
            thave(i) = 0
            For j = 0 To var_datasel - 1
                thave(i) = thave(i) + udata(i, j)
            Next j
            thave(i) = thave(i) / var_datasel
        Next i

        For i = 0 To rec_varsel - 1                '能力値の初期値
            th0(i) = thave(i)
        Next i
        ' Standardizes the starting abilities with the population variance, e.g. scores 0.2, 0.5,
        ' 0.8 give mean 0.5, variance 0.06 and abilities -1.225, 0, 1.225.
        maxprob = 0                                '困難度の標準化
        diff = 0
        For i = 0 To rec_varsel - 1
            maxprob = maxprob + th0(i)
            diff = diff + th0(i) ^ 2
        Next i
        maxprob = maxprob / rec_varsel
        diff = diff / rec_varsel - maxprob ^ 2
        For i = 0 To rec_varsel - 1
            th0(i) = (th0(i) - maxprob) / diff ^ 0.5
            pth0(i) = th0(i)
        Next i
        ' Difficulties start at each item's proportion correct; pb0 keeps the value for the first
        ' outer comparison.
        For j = 0 To var_datasel - 1
            '困難度の初期値
            b0(j) = dave(j)
            pb0(j) = b0(j)
        Next j

        'ニュートン・ラフソン法のパラメータ
        Dim nng0 As Integer = 1000
        Dim nng1 As Integer = 1000
        Dim nng2 As Integer = 1000
        Dim g0 As Integer, g1 As Integer, g2 As Integer
        Dim mJ() As Double, mK(,) As Double, mKinv(,) As Double

        For g0 = 0 To nng0 - 1
            status = 0                             '能力値か困難度の初期化
            ReDim mJ(var_datasel - 1)              '困難度の尤度の１次導関数
            ReDim mK(var_datasel - 1, var_datasel - 1)     '２次導関数
            ReDim mKinv(var_datasel - 1, var_datasel - 1)  '２次導関数の逆行列

            '困難度の同時離散最尤推定法の反復計算のループ
            errcont = 0
            ' Item step: abilities in th0 stay constant while b0 moves by Newton steps.
            For g1 = 0 To nng1 - 1
                For j = 0 To var_datasel - 1
                    b1(j) = b0(j)
                Next j

                '困難度の１次導関数
                For j = 0 To var_datasel - 1
                    mJ(j) = 0
                    For i = 0 To rec_varsel - 1
                        valij = Math.Exp(th0(i) - b0(j))
                        mJ(j) = mJ(j) - udata(i, j) + valij / (1# + valij)
                    Next i
                Next j

                '困難度の２次導関数
                For j = 0 To var_datasel - 1
                    For k = 0 To var_datasel - 1
                        mK(j, k) = 0
                        If j = k Then
                            For i = 0 To rec_varsel - 1
                                valij = Math.Exp(th0(i) - b0(j))
                                mK(j, k) = mK(j, k) + valij / (1# + valij) ^ 2
                            Next i
                        End If
                    Next k
                Next j

                '逆行列の計算
                ierr = mat_inv(mK, var_datasel, mKinv)
                If ierr = 0 Then GoTo Err

                ' Adds the inverse negative Hessian times the gradient, an ascent step; the
                ' diagonal of that inverse is kept as the variance estimate.
                For j = 0 To var_datasel - 1
                    For k = 0 To var_datasel - 1
                        b0(j) = b0(j) + mKinv(j, k) * mJ(k)
                    Next k
                    pb1(j) = mKinv(j, j)
                Next j

                '差分による終了判定
                diff = 0
                For j = 0 To var_datasel - 1
                    diff = diff + (b0(j) - b1(j)) ^ 2
                Next j
                diff = (diff / var_datasel) ^ 0.5
                If (diff < 0.001) Then
                    errcont = 1
                    Exit For
                End If
            Next g1

            '反復計算が規定回数をオーバーたとき
            If errcont = 0 Then
                g_message = "項目値推定のループが最後まできました。"
                Return 1
            End If

            '能力値の同時離散推定法の反復計算のループ
            '-------------------------------------------------------------
            '-------------------------------------------------------------
            ReDim mJ(rec_varsel - 1)               '困難度の尤度の１次導関数
            ReDim mK(rec_varsel - 1, rec_varsel - 1)     '２次導関数
            ReDim mKinv(rec_varsel - 1, rec_varsel - 1)  '２次導関数の逆行列

            errcont = 0
            For g2 = 0 To nng2 - 1
                For i = 0 To rec_varsel - 1
                    th1(i) = th0(i)
                Next i

                '困難度の１次導関数
                For i = 0 To rec_varsel - 1
                    mJ(i) = 0
                    For j = 0 To var_datasel - 1
                        valij = Math.Exp(th0(i) - b0(j))
                        mJ(i) = mJ(i) + udata(i, j) - valij / (1 + valij)
                    Next j
                Next i

                '困難度の２次導関数
                For j = 0 To rec_varsel - 1
                    For k = 0 To rec_varsel - 1
                        mK(j, k) = 0
                        If j = k Then
                            For i = 0 To var_datasel - 1
                                valij = Math.Exp(th0(j) - b0(i))
                                mK(j, k) = mK(j, k) + valij / (1# + valij) ^ 2
                            Next i
                        End If
                    Next k
                Next j

                '逆行列の計算
                ierr = mat_inv(mK, rec_varsel, mKinv)
                If ierr = 0 Then GoTo Err

                ' Newton ascent on each ability; pth1 keeps the variance from the inverse before
                ' the rescaling below.
                For j = 0 To rec_varsel - 1
                    For k = 0 To rec_varsel - 1
                        th0(j) = th0(j) + mKinv(j, k) * mJ(k)
                    Next k
                    pth1(j) = mKinv(j, j)
                Next j

                '平均と標準化
                dth = 0
                db = 0
                For j = 0 To rec_varsel - 1
                    dth = dth + th0(j)
                    db = db + th0(j) ^ 2
                Next j
                dth = dth / rec_varsel
                db = db / rec_varsel - dth ^ 2
                For j = 0 To rec_varsel - 1
                    th0(j) = (th0(j) - dth) / db ^ 0.5
                Next j

                '差分による終了判定
                diff = 0
                For i = 0 To rec_varsel - 1
                    diff = diff + (th0(i) - th1(i)) ^ 2
                Next i
                diff = (diff / rec_varsel) ^ 0.5
                If (diff < 0.001) Then
                    errcont = 1
                    Exit For
                End If
            Next g2
            If errcont = 0 Then
                g_message = "能力値推定のループが最後まできました。"
                Return 1
            End If

            '終了条件
            diff = 0
            For j = 0 To var_datasel - 1
                diff = diff + (b0(j) - pb0(j)) ^ 2
            Next j
            diff = (diff / var_datasel) ^ 0.5

            dth = 0
            For i = 0 To rec_varsel - 1
                dth = dth + (th0(i) - pth0(i)) ^ 2
            Next i
            dth = (dth / rec_varsel) ^ 0.5
            If (diff < 0.0001 And dth < 0.0001) Then
                status = 1
                Exit For
            End If

            '現在値を格納
            For j = 0 To var_datasel - 1
                pb0(j) = b0(j)
            Next j
            For i = 0 To rec_varsel - 1
                pth0(i) = th0(i)
            Next i
        Next g0

        ' Only a converged outer loop copies estimates into the class fields; otherwise they keep
        ' the zeros from the ReDim at the top.
        If status = 1 Then
            '解の格納
            For j = 0 To var_datasel - 1
                bparam(j) = b0(j)
                bperr(j) = pb1(j)
            Next j
            For i = 0 To rec_varsel - 1
                theta(i) = th0(i)
                therr(i) = pth1(i)
            Next i
        End If
        Return 0

Err:
        g_message = "同時最尤推定法に問題があります。(jml1PL)"
        Return 1
    End Function
    ''' <summary>
    ''' Sets up a joint maximum likelihood fit for the 2-parameter model, starting from the same
    ''' standardized abilities as jml1PL and a packed vector pq0 of discrimination starts followed
    ''' by difficulty starts.
    ''' </summary>
    Private Function jml2PL() As Integer
        On Error GoTo Err
        '同時最尤推定法による２PLモデルの計算

        Dim rec_varsel As Integer = gs_recnumber(0)                  'データ数
        Dim var_datasel As Integer = gs_varnumber                    '変数の数
        ReDim theta(rec_varsel - 1)                                  '能力値
        ReDim aparam(var_datasel - 1)                                '識別力
        ReDim bparam(var_datasel - 1)                                '困難度
        ReDim therr(rec_varsel - 1)                                  '能力値の誤差分散
        ReDim aperr(var_datasel - 1)                                 '識別力の誤差分散
        ReDim bperr(var_datasel - 1)                                 '困難度の誤差分散

        Dim status As Integer, errcont As Integer
        Dim i As Integer, j As Integer, k As Integer, l As Integer
        Dim ierr As Integer, valij As Double
        Dim maxprob As Double
        Dim dth As Double, db As Double, diff As Double

        '初期値
        Dim th0(rec_varsel - 1) As Double
        Dim p0(var_datasel - 1) As Double
        Dim q0(var_datasel - 1) As Double
        Dim pq0(2 * var_datasel - 1) As Double
        Dim pth0(rec_varsel - 1) As Double           '能力値の更新前値
        Dim ppq0(2 * var_datasel - 1) As Double      '困難度の更新前値
        Dim th1(rec_varsel - 1) As Double
        Dim p1(var_datasel - 1) As Double
        Dim q1(var_datasel - 1) As Double
        Dim pq1(2 * var_datasel - 1) As Double

        '能力値と困難度の初期値
        Dim dave(var_datasel - 1) As Double
        Dim thave(rec_varsel - 1) As Double
        ReDim udata(rec_varsel - 1, var_datasel - 1)
        For i = 0 To rec_varsel - 1
            For j = 0 To var_datasel - 1
                udata(i, j) = CDbl(gs_data(i, j))       '0-1データ
            Next j
        Next i
        For j = 0 To var_datasel - 1
            dave(j) = 0
            For i = 0 To rec_varsel - 1
                dave(j) = dave(j) + udata(i, j)
            Next i
            dave(j) = dave(j) / rec_varsel
        Next j
        For i = 0 To rec_varsel - 1
            thave(i) = 0
            For j = 0 To var_datasel - 1
                thave(i) = thave(i) + udata(i, j)
            Next j
            thave(i) = thave(i) / var_datasel
        Next i

        For i = 0 To rec_varsel - 1                  '能力値の初期値
            th0(i) = thave(i)
        Next i
        maxprob = 0                                  '困難度の標準化
        diff = 0
        For i = 0 To rec_varsel - 1
            maxprob = maxprob + th0(i)
            diff = diff + th0(i) ^ 2
        Next i
        maxprob = maxprob / rec_varsel
        diff = diff / rec_varsel - maxprob ^ 2
        For i = 0 To rec_varsel - 1
            th0(i) = (th0(i) - maxprob) / diff ^ 0.5
            pth0(i) = th0(i)
        Next i

        'ロジスティックモデル
        l = 2 * var_datasel
        For j = 0 To var_datasel - 1
            p0(j) = 1.0
            q0(j) = dave(j)
            pq0(j) = p0(j)
            pq0(var_datasel + j) = q0(j)
        Next j
        For j = 0 To l - 1
            ppq0(j) = pq0(j)
        Next j

        'ニュートン・ラフソン法のパラメータ
        Dim nng0 As Integer = 1000
        Dim nng1 As Integer = 1000
        Dim nng2 As Integer = 1000
        Dim g0 As Integer, g1 As Integer, g2 As Integer
        Dim mJ() As Double, mK(,) As Double, mKinv(,) As Double

        For g0 = 0 To nng0 - 1
            status = 0                             '能力値か困難度の初期化

            '困難度の同時離散最尤推定法の反復計算のループ
            '-------------------------------------------------------------
            '--------------------------------------------------------------
            ReDim mJ(l - 1)                        '困難度の尤度の１次導関数
            ReDim mK(l - 1, l - 1)                 '２次導関数
            ReDim mKinv(l - 1, l - 1)            '２次導関数の逆行列

            errcont = 0
            For g1 = 0 To nng1 - 1
                For j = 0 To l - 1
                    ppq0(j) = pq0(j)
                Next j

                For j = 0 To var_datasel - 1
                    p0(j) = pq0(j)
                Next j
                For j = 0 To var_datasel - 1
                    q0(j) = pq0(var_datasel + j)
                Next j

                '困難度の１次導関数
                For j = 0 To var_datasel - 1
                    mJ(j) = 0
                    For i = 0 To rec_varsel - 1
                        valij = Math.Exp(p0(i) * th0(i) - q0(j))
                        mJ(j) = mJ(j) - udata(i, j) + valij / (1 + valij)
                    Next i
                Next j
            Next g1
            If status = 0 Then
                g_message = "項目値推定のループが最後まできました。"
                Return 1
            End If

            '能力値の同時離散推定法の反復計算のループ
            '-------------------------------------------------------------
            '-------------------------------------------------------------
            ReDim mJ(rec_varsel - 1)               '困難度の尤度の１次導関数
            ReDim mK(rec_varsel - 1, rec_varsel - 1) '２次導関数
            ReDim mKinv(rec_varsel - 1, rec_varsel - 1)  '２次導関数の逆行列

            errcont = 0
            For g2 = 0 To nng2 - 1
                For i = 0 To rec_varsel - 1
                    pth0(i) = th0(i)
                Next i

                '困難度の１次導関数
                For i = 0 To rec_varsel - 1
                    mJ(i) = 0
                    For j = 0 To var_datasel - 1
                        valij = Math.Exp(p0(i) * th0(i) - q0(j))
                        mJ(i) = mJ(i) + udata(i, j) - valij / (1 + valij)
                    Next j
                Next i

                '2次導関数
                For j = 0 To rec_varsel - 1
                    For k = 0 To rec_varsel - 1
                        mK(j, k) = 0
                        If j = k Then
                            For i = 0 To var_datasel - 1
                                valij = Math.Exp(p0(j) * th0(j) - q0(i))
                                mK(j, k) = mK(j, k) + valij / (1# + valij) ^ 2
                            Next i
                        End If
                    Next k
                Next j

                '逆行列の計算
                ierr = mat_inv(mK, rec_varsel, mKinv)
                If ierr = 0 Then GoTo Err

                ' The ability Newton step writes its variance straight into therr on each pass.
                For j = 0 To rec_varsel - 1
                    For k = 0 To rec_varsel - 1
                        th0(j) = th0(j) + mKinv(j, k) * mJ(k)
                    Next k
                    therr(j) = mKinv(j, j)
                Next j

                '能力値の平均分散の標準化
                dth = 0
                db = 0
                For j = 0 To rec_varsel - 1
                    dth = dth + th0(j)
                    db = db + th0(j) ^ 2
                Next j
                dth = dth / rec_varsel
                db = db / rec_varsel - dth ^ 2
                For j = 0 To rec_varsel - 1
                    th0(j) = (th0(j) - dth) / db ^ 0.5
                Next j

                '差分による終了判定
                diff = 0
                For i = 0 To rec_varsel - 1
                    diff = diff + (th0(i) - pth0(i)) ^ 2
                Next i
                diff = (diff / rec_varsel) ^ 0.5
                If (diff < 0.001) Then
                    status = 1
                    Exit For
                End If
            Next g2
            If status = 0 Then
                g_message = "能力値推定のループが最後まできました。"
                Return 1
            End If

            '終了条件
            diff = 0
            For j = 0 To l - 1
                diff = diff + (pq0(j) - ppq0(j)) ^ 2
            Next j
            diff = (diff / l) ^ 0.5

            dth = 0
            For j = 0 To rec_varsel - 1
                dth = dth + (th0(j) - pth0(j)) ^ 2
            Next j
            dth = (dth / rec_varsel) ^ 0.5

            If (diff < 0.0001 And dth < 0.0001) Then
                ierr = 1
                Exit For
            End If
        Next g0
        Return 0
Err:
        g_message = "同時最尤推定法に問題があります。(jml2PL)"
        Return 1
    End Function

    ''' <summary>
    ''' Computes EM quadrature sums for the current parameters. For each examinee and grid node it
    ''' multiplies the item response probabilities by a standard normal kernel. It divides by the
    ''' examinee's total over the grid to get a posterior density. It then adds these densities into
    ''' gfmat (examinees per node) and grmat (correct answers per item and node) for set_uvec. It
    ''' returns 1 only when an error is raised.
    ''' </summary>
    Private Function set_frmat(ByVal dpar() As Double) As Integer
        On Error GoTo Err0
        'Σf(q) , Σr(q)を計算する

        Dim i As Integer, j As Integer, k As Integer
        Dim m_varsel As Integer = gs_varnumber
        Dim lp As Integer = 3 * m_varsel
        Dim num As Integer = gs_recnumber(0)
        Dim val As Double

        ' dpar follows the dparam layout: difficulty block, then discrimination block, then
        ' guessing block.
        Dim dh(m_varsel - 1) As Double
        Dim ah(m_varsel - 1) As Double
        Dim ch(m_varsel - 1) As Double
        For i = 0 To m_varsel - 1
            dh(i) = dpar(i)
            ah(i) = dpar(m_varsel + i)
            ch(i) = dpar(2 * m_varsel + i)
        Next i

        Dim ff(num - 1, ndiv - 1) As Double
        Dim gf(num - 1) As Double
        Dim frac(num - 1, ndiv - 1) As Double
        Dim wth(ndiv - 1) As Double
        Dim pfunc(m_varsel - 1, ndiv - 1) As Double
        Dim qfunc(m_varsel - 1, ndiv - 1) As Double
        Dim tmp As Double

        tmp = 1
        For j = 0 To ndiv - 1
            ' Node centres run from -thwidth/2 + dth/2 in steps of dth, e.g. -3.95, -3.85 and on
            ' to 3.95 for 80 nodes over width 8.
            val = (-thwidth / 2) + dth * (j + 0.5)
            ' Normal kernel without its constant factor; the constant cancels when frac divides by
            ' gf.
            wth(j) = Math.Exp(-(val ^ 2) / 2)
            For i = 0 To m_varsel - 1
                ' 3PL probability c + (1-c)/(1+exp(-D*a*(x-b))) for item i at node j.
                pfunc(i, j) = ch(i) + (1 - ch(i)) / (1 + Math.Exp(-dval * ah(i) * (val - dh(i))))
                qfunc(i, j) = 1 / (1 + Math.Exp(-dval * ah(i) * (val - dh(i))))
            Next i
        Next j
        For k = 0 To num - 1
            For j = 0 To ndiv - 1
                tmp = 1
                For i = 0 To m_varsel - 1
                    ' With 0/1 data this picks P for a correct answer and 1-P for a wrong one,
                    ' e.g. P=0.7 gives 0.7 when u=1 and 0.3 when u=0.
                    val = pfunc(i, j) ^ udata(k, i) * (1 - pfunc(i, j)) ^ (1 - udata(k, i))
                    tmp = tmp * val
                Next i
                ff(k, j) = tmp * wth(j)
            Next j
        Next k
        ' gf(k) is the rectangle-rule integral of examinee k's weighted likelihood over the grid.
        For k = 0 To num - 1
            val = 0
            For j = 0 To ndiv - 1
                val = val + ff(k, j) * dth
            Next j
            gf(k) = val
        Next k
        ' After the division, the sum over j of frac(k,j)*dth is 1 for each examinee, so frac is
        ' that examinee's posterior density on the grid.
        ReDim frac(num - 1, ndiv - 1)
        For k = 0 To num - 1
            For j = 0 To ndiv - 1
                frac(k, j) = ff(k, j) / gf(k)
            Next j
        Next k
        ' Every gfmat row gets the same sum over examinees; grmat weights each examinee by that
        ' examinee's answer to item i.
        ReDim gfmat(m_varsel - 1, ndiv - 1)
        ReDim grmat(m_varsel - 1, ndiv - 1)
        For i = 0 To m_varsel - 1
            For j = 0 To ndiv - 1
                gfmat(i, j) = 0
                grmat(i, j) = 0
                For k = 0 To num - 1
                    gfmat(i, j) = gfmat(i, j) + frac(k, j)
                    grmat(i, j) = grmat(i, j) + udata(k, i) * frac(k, j)
                Next k
            Next j
        Next i
        Return 0
Err0:
        Return 1
    End Function
    ''' <summary>
    ''' Builds the score vector uvec and information matrix imat of the log posterior for the given
    ''' parameters. mode picks which blocks are filled: 1 for difficulty only, 3 adds
    ''' discrimination, 7 adds guessing. With imode 1 it sums over quadrature nodes using gfmat and
    ''' grmat from set_frmat. Otherwise it treats each examinee's current theta as a point with its
    ''' observed answer. Prior terms for the normal, log-normal and beta priors are added to each
    ''' filled block.
    ''' </summary>
    Private Function set_uvec(ByVal dpar() As Double, ByVal mode As Integer, ByVal imode As Integer) As Integer
        On Error GoTo Err0
        'スコアベクトルと情報行列を計算する

        Dim i As Integer, j As Integer, val As Double, val2 As Double
        Dim m_varsel As Integer = gs_varnumber
        Dim m_pnum As Integer = 3 * m_varsel
        Dim num As Integer = gs_recnumber(0)
        Dim dh(m_varsel - 1) As Double
        Dim ah(m_varsel - 1) As Double
        Dim ch(m_varsel - 1) As Double
        For i = 0 To m_varsel - 1
            dh(i) = dpar(i)
            ah(i) = dpar(m_varsel + i)
            ch(i) = dpar(2 * m_varsel + i)
        Next i

        Dim lth As Double, ljth As Double, lkth As Double, lth2 As Double
        Dim pfunc(,) As Double, qfunc(,) As Double
        Dim fmat(,) As Double, rmat(,) As Double
        Dim ival As Integer, tmp1 As Double, tmp2 As Double, tmp3 As Double, tmp4 As Double

        'パラメータを設定
        If (imode = 1) Then
            ival = ndiv
            lth2 = dth
            ReDim fmat(m_varsel - 1, ival - 1)
            ReDim rmat(m_varsel - 1, ival - 1)
            For i = 0 To m_varsel - 1
                For j = 0 To ival - 1
                    fmat(i, j) = grmat(i, j)
                    rmat(i, j) = gfmat(i, j)
                Next j
            Next i
        Else
            ' Fixed-ability case: one column per examinee, fmat is the observed answer, rmat is 1
            ' and lth2 is 1, so the sums become ordinary likelihood sums at theta(j).
            ival = num
            lth2 = 1
            ReDim fmat(m_varsel - 1, ival - 1)
            ReDim rmat(m_varsel - 1, ival - 1)
            For i = 0 To m_varsel - 1
                For j = 0 To ival - 1
                    fmat(i, j) = udata(j, i)
                    rmat(i, j) = 1
                Next j
            Next i
        End If

        'P,Qの計算
        ReDim pfunc(m_varsel - 1, ival - 1)
        ReDim qfunc(m_varsel - 1, ival - 1)
        For j = 0 To ival - 1
            If (imode = 1) Then
                lth = (-thwidth / 2) + dth * (j + 0.5)
            Else
                lth = theta(j)
            End If
            For i = 0 To m_varsel - 1
                pfunc(i, j) = ch(i) + (1 - ch(i)) / (1 + Math.Exp(-dval * ah(i) * (lth - dh(i))))
                qfunc(i, j) = (pfunc(i, j) - ch(i)) / pfunc(i, j) / (1 - ch(i)) ^ 2
            Next i
        Next j

        'スコアベクトルのパラメータを計算
        'irtmodel = 1PL モードの時
        ReDim uvec(m_pnum - 1)
        If (mode = 1) Then
            For i = 0 To m_varsel - 1
                val = 0
                For j = 0 To ival - 1
                    val = val + (fmat(i, j) - rmat(i, j) * pfunc(i, j)) * qfunc(i, j)
                Next j
                'Bprm*1.0ずれるのはdval*ah(i)の値　@091217
                uvec(i) = -dval * ah(i) * (1 - ch(i)) * val * lth2 - (dh(i) - bmean) / bsigma ^ 2
            Next i
            ' Zero scores for discrimination and guessing make the Newton step leave those
            ' parameters where they are.
            For i = m_varsel To m_pnum - 1
                uvec(i) = 0
            Next i

            'irtmodel = 2PL モードの時
        ElseIf (mode = 3) Then
            For i = 0 To m_varsel - 1
                val = 0
                ljth = 0
                For j = 0 To ival - 1
                    If (imode = 1) Then
                        lth = (-thwidth / 2) + dth * (j + 0.5)
                    Else
                        lth = theta(j)
                    End If
                    val = val + (fmat(i, j) - rmat(i, j) * pfunc(i, j)) * qfunc(i, j)
                    ljth = ljth + (fmat(i, j) - rmat(i, j) * pfunc(i, j)) * qfunc(i, j) * (lth - dh(i))
                Next j
                uvec(i) = -dval * ah(i) * (1 - ch(i)) * val * lth2 - (dh(i) - bmean) / bsigma ^ 2
                ' Last two terms are the derivative of the log-normal log density, -1/a - (ln a -
                ' amean)/(a*asigma^2).
                uvec(m_varsel + i) = dval * (1 - ch(i)) * ljth * lth2 - 1 / ah(i) - (Math.Log(ah(i)) - amean) / ah(i) / asigma ^ 2
            Next i
            ' Guessing scores stay 0 in the 2PL case, so guessing keeps its starting value.
            For i = 2 * m_varsel To m_pnum - 1
                uvec(i) = 0
            Next i

            'irtmodel = 3PL モードの時
        ElseIf (mode = 7) Then
            For i = 0 To m_varsel - 1
                val = 0
                ljth = 0
                lkth = 0
                For j = 0 To ival - 1
                    If (imode = 1) Then
                        lth = (-thwidth / 2) + dth * (j + 0.5)
                    Else
                        lth = theta(j)
                    End If
                    val = val + (fmat(i, j) - rmat(i, j) * pfunc(i, j)) * qfunc(i, j)
                    ljth = ljth + (fmat(i, j) - rmat(i, j) * pfunc(i, j)) * qfunc(i, j) * (lth - dh(i))
                    lkth = lkth + (fmat(i, j) - rmat(i, j) * pfunc(i, j)) / pfunc(i, j)
                Next j
                uvec(i) = -dval * ah(i) * (1 - ch(i)) * val * lth2 - (dh(i) - bmean) / bsigma ^ 2
                uvec(m_varsel + i) = dval * (1 - ch(i)) * ljth * lth2 - 1 / ah(i) - (Math.Log(ah(i)) - amean) / ah(i) / asigma ^ 2
                ' Guessing score divides the residual sum by 1 - c and adds the derivative of the
                ' beta log density, (galpha-1)/c - (gbeta-1)/(1-c).
                uvec(2 * m_varsel + i) = lkth / (1 - ch(i)) * lth2 + (galpha - 1) / ch(i) - (gbeta - 1) / (1 - ch(i))
            Next i
        End If

        ' imat starts as the identity: blocks a mode leaves unfilled keep 1 on the diagonal and 0
        ' elsewhere, so the matrix stays invertible and those parameters do not move.
        ReDim imat(m_pnum - 1, m_pnum - 1)
        For i = 0 To m_pnum - 1
            For j = 0 To m_pnum - 1
                If (i = j) Then
                    imat(i, j) = 1
                Else
                    imat(i, j) = 0
                End If
            Next j
        Next i
        'irtmodel = 1PL モードの時
        If (mode = 1) Then
            For i = 0 To m_varsel - 1
                val = 0
                For j = 0 To ival - 1
                    val = val + ((1 - pfunc(i, j)) / (pfunc(i, j) ^ 2)) * (pfunc(i, j) - ch(i)) * (fmat(i, j) * ch(i) - rmat(i, j) * pfunc(i, j) ^ 2)
                Next j
                ' Diagonal difficulty information, with 1/bsigma^2 from the prior added.
                imat(i, i) = -dval ^ 2 * ah(i) ^ 2 * val / (1 - ch(i)) ^ 2 * lth2 + 1 / bsigma ^ 2
            Next i
            'irtmodel = 2PL モードの時
        ElseIf (mode = 3) Then
            For i = 0 To m_varsel - 1
                val = 0
                val2 = 0
                tmp1 = 0
                For j = 0 To ival - 1
                    If (imode = 1) Then
                        lth = (-thwidth / 2) + dth * (j + 0.5)
                    Else
                        lth = theta(j)
                    End If
                    val = val + ((1 - pfunc(i, j)) / (pfunc(i, j) ^ 2)) * (pfunc(i, j) - ch(i)) * (fmat(i, j) * ch(i) - rmat(i, j) * pfunc(i, j) ^ 2)
                    val2 = val2 + (lth - dh(i)) ^ 2 * ((1 - pfunc(i, j)) / (pfunc(i, j) ^ 2)) * (pfunc(i, j) - ch(i)) * (fmat(i, j) * ch(i) - rmat(i, j) * pfunc(i, j) ^ 2)
                    tmp1 = tmp1 + ((pfunc(i, j) - ch(i)) / pfunc(i, j)) * ((1 - ch(i)) * (fmat(i, j) - rmat(i, j) * pfunc(i, j)) + dval * ah(i) * (lth - dh(i)) * (1 - pfunc(i, j)) / pfunc(i, j) * ((fmat(i, j) - rmat(i, j) * pfunc(i, j)) * pfunc(i, j) - fmat(i, j) * (pfunc(i, j) - ch(i))))
                Next j
                imat(i, i) = -dval ^ 2 * ah(i) ^ 2 * val / (1 - ch(i)) ^ 2 * lth2 + 1 / bsigma ^ 2
                ' Discrimination information with the log-normal prior's second-derivative terms
                ' added.
                imat(m_varsel + i, m_varsel + i) = -dval ^ 2 * val2 / (1 - ch(i)) ^ 2 * lth2 - 1 / ah(i) ^ 2 + (1 - Math.Log(ah(i)) + amean) / ah(i) ^ 2 / asigma ^ 2
                ' Cross term between difficulty and discrimination of the same item, mirrored so
                ' imat stays symmetric; different items never share an entry.
                imat(i, m_varsel + i) = dval * tmp1 / (1 - ch(i)) ^ 2 * lth2
                imat(m_varsel + i, i) = imat(i, m_varsel + i)
            Next i
            'irtmodel = 3PL モードの時
        ElseIf (mode = 7) Then
            For i = 0 To m_varsel - 1
                val = 0
                val2 = 0
                tmp1 = 0
                tmp2 = 0
                tmp3 = 0
                tmp4 = 0
                For j = 0 To ival - 1
                    If (imode = 1) Then
                        lth = (-thwidth / 2) + dth * (j + 0.5)
                    Else
                        lth = theta(j)
                    End If
                    val = val + ((1 - pfunc(i, j)) / (pfunc(i, j) ^ 2)) * (pfunc(i, j) - ch(i)) * (fmat(i, j) * ch(i) - rmat(i, j) * pfunc(i, j) ^ 2)
                    val2 = val2 + (lth - dh(i)) ^ 2 * ((1 - pfunc(i, j)) / (pfunc(i, j) ^ 2)) * (pfunc(i, j) - ch(i)) * (fmat(i, j) * ch(i) - rmat(i, j) * pfunc(i, j) ^ 2)
                    tmp1 = tmp1 + ((fmat(i, j) - rmat(i, j) * pfunc(i, j)) * pfunc(i, j) - fmat(i, j) * (1 - pfunc(i, j))) / (pfunc(i, j) ^ 2)
                    tmp2 = tmp2 + ((pfunc(i, j) - ch(i)) / pfunc(i, j)) * ((1 - ch(i)) * (fmat(i, j) - rmat(i, j) * pfunc(i, j)) + dval * ah(i) * (lth - dh(i)) * (1 - pfunc(i, j)) / pfunc(i, j) * ((fmat(i, j) - rmat(i, j) * pfunc(i, j)) * pfunc(i, j) - fmat(i, j) * (pfunc(i, j) - ch(i))))
                    tmp3 = tmp3 + ((pfunc(i, j) - ch(i)) * (1 - pfunc(i, j)) / (pfunc(i, j) ^ 2)) * fmat(i, j)
                    tmp4 = tmp4 + (lth - dh(i)) * (pfunc(i, j) - ch(i)) * (1 - pfunc(i, j)) / (pfunc(i, j) ^ 2) * fmat(i, j)
                Next j
                imat(i, i) = -dval ^ 2 * ah(i) ^ 2 * val / (1 - ch(i)) ^ 2 * lth2 + 1 / bsigma ^ 2
                imat(m_varsel + i, m_varsel + i) = -dval ^ 2 * val2 / (1 - ch(i)) ^ 2 * lth2 - 1 / ah(i) ^ 2 + (1 - Math.Log(ah(i)) + amean) / ah(i) ^ 2 / asigma ^ 2
                ' Guessing information with the beta prior's terms (galpha-1)/c^2 +
                ' (gbeta-1)/(1-c)^2.
                imat(2 * m_varsel + i, 2 * m_varsel + i) = -tmp1 / (1 - ch(i)) ^ 2 * lth2 + (galpha - 1) / ch(i) ^ 2 + (gbeta - 1) / (1 - ch(i)) ^ 2
                imat(i, m_varsel + i) = dval * tmp2 / (1 - ch(i)) ^ 2 * lth2
                imat(m_varsel + i, i) = imat(i, m_varsel + i)
                ' The difficulty–guessing and discrimination–guessing cross terms are mirrored
                ' too, giving a 3x3 block per item.
                imat(i, 2 * m_varsel + i) = -dval * ah(i) * tmp3 / (1 - ch(i)) ^ 2 * lth2
                imat(2 * m_varsel + i, i) = imat(i, 2 * m_varsel + i)
                imat(m_varsel + i, 2 * m_varsel + i) = dval * tmp4 / (1 - ch(i)) ^ 2 * lth2
                imat(2 * m_varsel + i, m_varsel + i) = imat(m_varsel + i, 2 * m_varsel + i)
            Next i
        End If
        Return 0
Err0:
        ' Returning through the function name gives 1 to the caller along with the message.
        set_uvec = 1
        g_message = "スコアベクトル等の設定に問題があります。(set_uvec)"
    End Function
    ''' <summary>
    ''' Fits the item parameters by Newton–Raphson on the log posterior. The outer loop, up to 100
    ''' passes, refreshes the quadrature posteriors when the first purpose is checked. The inner
    ''' loop, up to 100 steps, calls set_uvec and mat_inv and moves param0 until the largest change
    ''' falls below 0.001. The outer loop ends when the whole pass changed every parameter by less
    ''' than 0.001. It writes estimates into bparam, aparam and gparam and variances into the error
    ''' fields, so the caller must have sized the estimate arrays.
    ''' </summary>
    Private Function set_BayesEM(ByVal mode As Integer, ByVal imode As Integer) As Integer
        On Error GoTo Err1

        Dim i As Integer, j As Integer
        ' Sets the shared quadrature grid used by set_frmat and by set_uvec in mode 1: 80 nodes of
        ' width 0.1 over [-4, 4].
        ndiv = 80
        thwidth = 8
        dth = thwidth / ndiv            '分割幅
        Dim tmp0 As Double, tmp1 As Double
        Dim num As Integer = gs_recnumber(0)    '被験者数
        Dim varnum As Integer = gs_varnumber    'アイテム数
        Dim lp As Integer = 3 * varnum          'パラメータ数
        Dim ii As Integer, jj As Integer, ie As Integer
        Dim numiter As Integer = 100
        Dim numem As Integer = 100
        ReDim uvec(lp - 1)
        ReDim imat(lp - 1, lp - 1)

        'パラメータの初期値の計算
        Dim status As Integer, istatus As Integer
        Dim dd As Integer, dtmp2 As Integer
        Dim tmp2 As Double, err As Double
        Dim imatinv(lp - 1, lp - 1) As Double
        Dim param0(lp - 1) As Double
        Dim param1(lp - 1) As Double
        Dim dm(varnum - 1) As Double
        Dim ah0(varnum - 1) As Double
        Dim ch0(varnum - 1) As Double
        Dim dim0(lp - 1) As Double
        Dim dim1(lp - 1) As Double

        '能力値の初期値を計算
        If (imode = 4) Then
            dd = CInt(Val(txtPage2.Text))      '能力値の頁
            If (dd > g_pagenumber) Then
                g_message = "能力値データの頁がありません。(set_BayesEM)"
                Return 1
            End If
            tmp2 = g_rownumber(dd - 1)
            ReDim theta(tmp2 - 1)
            dtmp2 = 0
            For i = 0 To g_rownumber(dd - 1) - 1    '全行数
                If (g_grid(dd - 1, i + 1, 1) <> "") Then
                    theta(dtmp2) = CDbl(g_grid(dd - 1, i + 1, 1))
                    dtmp2 = dtmp2 + 1
                End If
            Next i
            If (dtmp2 <> num) Then
                g_message = "質問データの数と質問数（順番も）は同じでなければなりません。"
                Return 1
            End If
            ' Trims theta to the examinee count after it was sized by the page's row count.
            ReDim Preserve theta(num - 1)
        End If

        '事前分布の設定
        bmean = Val(txtB1.Text)
        bsigma = Val(txtB2.Text)
        tmp0 = Val(TxtA1.Text)
        tmp1 = Val(txtA2.Text)
        ' Converts the a mean m and sd s into log-scale values; m = 1, s = 0.5 gives amean about
        ' -0.112 and asigma about 0.472.
        amean = Math.Log(tmp0 / (1 + (tmp1 / tmp0) ^ 2) ^ 0.5)
        asigma = (Math.Log(1 + (tmp1 / tmp0) ^ 2)) ^ 0.5
        galpha = Val(txtG1.Text)
        gbeta = Val(txtG2.Text)

        '項目パラメータの初期化
        tmp0 = 0
        ' Starting values: a is 1 for the 1PL model and amean otherwise; c is the beta prior mean
        ' for the 3PL model and 0 otherwise.
        For j = 0 To varnum - 1
            If (irtmodel = 1) Then
                ah0(j) = 1
            Else
                ah0(j) = amean
            End If
            If (irtmodel = 7) Then
                ch0(j) = galpha / (galpha + gbeta)
            Else
                ch0(j) = 0
            End If
            dm(j) = 0
            For i = 0 To num - 1
                tmp0 = tmp0 + udata(i, j)
                dm(j) = dm(j) + udata(i, j)
            Next i
            dm(j) = dm(j) / num
        Next j
        ' Starting difficulty is the overall proportion correct minus the item's, e.g. overall 0.6
        ' and item 0.8 give -0.2, so easier items start lower.
        tmp0 = tmp0 / num / varnum
        For j = 0 To varnum - 1
            dm(j) = tmp0 - dm(j)
        Next j

        'パラメータベクトル
        For j = 0 To varnum - 1
            param0(j) = dm(j)
            param0(varnum + j) = ah0(j)
            param0(2 * varnum + j) = ch0(j)
        Next j

        ReDim imatinv(lp - 1, lp - 1)    'Fisher informationの逆行列
        err = 0.001                   '誤差
        status = 0
        'パラメータベクトルのループ
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        For ii = 0 To numiter - 1
            '状態変数
            For j = 0 To lp - 1
                dim0(j) = param0(j)
            Next j
            ' With the first purpose checked, each outer pass recomputes gfmat and grmat from the
            ' parameters reached so far; set_frmat returning 1 ends the fit.
            If (rdbPurpose1.Checked = True) Then    'Fisher information IRT
                ie = set_frmat(param0)              '能力値の事後分布
                If (ie = 1) Then GoTo Err1          '状態変数 fmat,rmatを代入(EMアルゴリズム)
            End If
            '周辺最尤推定法のループ
            istatus = 0
            For jj = 0 To numem - 1
                For j = 0 To lp - 1
                    dim1(j) = param0(j)
                Next j
                'ニュートン・ラフソン法の反復計算
                If (imode = 1) Then
                    ie = set_uvec(param0, mode, 1)
                    If (ie = 1) Then GoTo Err1
                ElseIf (imode = 2 Or imode = 4) Then
                    ie = set_uvec(param0, mode, 2)
                    If (ie = 1) Then GoTo Err1
                End If
                ie = mat_inv(imat, lp, imatinv)
                If (ie = 0) Then GoTo Err1
                ' Newton ascent on all parameters at once; the diagonal of the inverse information
                ' is kept in param1 as the variance estimate.
                For i = 0 To lp - 1
                    For j = 0 To lp - 1
                        param0(i) = param0(i) + imatinv(i, j) * uvec(j)
                    Next j
                    param1(i) = imatinv(i, i)
                Next i
                ' Largest absolute change in this Newton step; the inner loop ends once it is
                ' under 0.001.
                tmp2 = 0
                For j = 0 To lp - 1
                    If (tmp2 < Math.Abs(param0(j) - dim1(j))) Then
                        tmp2 = Math.Abs(param0(j) - dim1(j))
                    End If
                Next j
                If (tmp2 < 0.001) Then
                    istatus = 1
                    Exit For
                End If
            Next jj
            If (istatus = 0) Then
                g_message = "ニュートン・ラフソン法のループが最後まできました。(set_BeyesEM)"
                Return 1
            End If

            '終了判定
            tmp2 = 0
            For j = 0 To lp - 1
                If (tmp2 < Math.Abs(param0(j) - dim0(j))) Then
                    tmp2 = Math.Abs(param0(j) - dim0(j))
                End If
            Next j
            If (tmp2 < 0.001) Then
                status = 1
                Exit For
            End If
        Next ii                             '終了
        ' Error vectors are sized here, but bparam, aparam and gparam are written without a ReDim
        ' and rely on the caller's sizing.
        If (status = 1) Then
            ReDim bperr(varnum - 1)
            ReDim aperr(varnum - 1)
            ReDim gperr(varnum - 1)
            For j = 0 To varnum - 1
                bparam(j) = param0(j)
                aparam(j) = param0(varnum + j)
                gparam(j) = param0(2 * varnum + j)
                ' Blocks the mode does not fit get variance 0, so their standard errors come out
                ' as 0.
                If (mode = 1) Then
                    bperr(j) = param1(j)
                    aperr(j) = 0
                    gperr(j) = 0
                ElseIf (mode = 3) Then
                    bperr(j) = param1(j)
                    aperr(j) = param1(varnum + j)
                    gperr(j) = 0
                ElseIf (mode = 7) Then
                    bperr(j) = param1(j)
                    aperr(j) = param1(varnum + j)
                    gperr(j) = param1(2 * varnum + j)
                End If
            Next j
        Else
            g_message = "EMアルゴリズムのループが最後まできました。(set_BayesEM)"
            Return 1
        End If
        Return 0
Err1:
        set_BayesEM = 1
        g_message = "周辺最尤推定法の計算に問題があります。(set_BayesEM)"
    End Function

    ''' <summary>
    ''' Runs the item parameter fit for the selected variables. It checks the data is 0/1, picks a
    ''' flow from the purpose radios and the repeat check box, and calls set_BayesEM then set_theta
    ''' up to 50 times. It stops after one pass or when no packed parameter moves by 0.001. On
    ''' success it sets irtOK and lists estimates, standard errors and 95% bounds per item in a new
    ''' result grid.
    ''' </summary>
    Private Sub cmdIRT_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIRT.Click
        'IRT Buttonのクリックリストナー
        On Error GoTo Err
        Dim i As Integer, j As Integer, ie As Integer
        Dim w1 As Double
        Dim rec_varsel, Var_datasel, pnum As Integer
        Dim pm0() As Double, diff As Double, maxid As Integer
        Dim iroop, cont As Integer, itr As Integer
        Dim modeli As Integer
        g_message = "処理できません。"
        '変数の選択
        ie = stat_makedata(4)
        If (ie = 1) Then GoTo Err
        'IRTのパラメータ
        dval = Val(txtDVal.Text)
        'パラメータ数の設定
        rec_varsel = gs_recnumber(0)
        Var_datasel = gs_varnumber
        ' An empty selection has no rows or items to fit, so it stops here with a prompt.
        If (rec_varsel = 0 Or Var_datasel = 0) Then
            g_message = "変数選択をして実行して下さい。"
            GoTo Err
        End If
        pnum = 3 * Var_datasel

        '状態変数にデータを格納する
        ReDim udata(rec_varsel - 1, Var_datasel - 1)
        For i = 0 To rec_varsel - 1
            For j = 0 To Var_datasel - 1
                udata(i, j) = CDbl(gs_data(i, j))       '0-1データ
                ' Any value other than exactly 0 or 1 stops the run, since every probability
                ' product assumes binary answers.
                If (udata(i, j) <> 0 And udata(i, j) <> 1) Then
                    g_message = "データが 0/1 データではありません。"
                    GoTo Err
                End If
            Next j
        Next i

        '目的が選択(rdbPurpose)に応じてパラメータを選択
        If (rdbPurpose1.Checked = True) Then    '項目の推定と能力頁の推定
            If (chkRepeat.Checked = False) Then
                iroop = 1
            Else
                iroop = 2
            End If
        ElseIf (rdbPurpose2.Checked = True) Then    '項目の推定
            iroop = 3
        ElseIf (rdbPurpose3.Checked = True) Then    '能力頁の推定
            iroop = 4
        End If

        '能力値に対応する項目値の初期化
        ReDim bparam(Var_datasel - 1)    '困難度
        ReDim aparam(Var_datasel - 1)    '識別度
        ReDim gparam(Var_datasel - 1)    '当て推量

        'Poterior Estimate
        ReDim dparam(pnum - 1)           '繰返し計算用のパラメータ
        ReDim pm0(pnum - 1)              '前の推定値を格納する

        '繰り返し計算Loop
        itr = 50
        cont = 0
        For modeli = 0 To itr - 1
            'IRT推定値の前値を格納
            For i = 0 To pnum - 1
                pm0(i) = dparam(i)
            Next i

            'Flow control
            If (iroop = 2 And modeli = 0) Then  'EM算法の初期値
                ie = set_BayesEM(irtmodel, 1)
            Else
                ie = set_BayesEM(irtmodel, iroop)
            End If
            If ie = 1 Then GoTo Err
            ' Abilities are re-estimated after every item fit, using the item parameters just
            ' found.
            ie = set_theta()                    '周辺最尤推定法
            If ie = 1 Then GoTo Err

            '終了判定
            w1 = theta(0)
            ' Single-pass flows end right after the first item and ability fit.
            If (iroop = 1 Or iroop = 3) Then   '項目の推定の場合
                cont = 1
                Exit For

            Else
                '項目と能力頁の推定の場合
                For i = 0 To Var_datasel - 1
                    dparam(i) = bparam(i)
                    dparam(Var_datasel + i) = aparam(i)
                    dparam(2 * Var_datasel + i) = gparam(i)
                Next i
                'Max差分
                diff = 0
                For i = 0 To pnum - 1
                    '任意のパラメータで0.001より大きい場合と前値よりも20を超えたのも
                    'リターンを返す
                    If (diff < Math.Abs(dparam(i) - pm0(i))) Then
                        diff = Math.Abs(dparam(i) - pm0(i))
                        maxid = i
                    End If
                    ' Any parameter beyond 20 in absolute value aborts, and the index picks the
                    ' label: with 5 items, index 7 is in the second block and reports
                    ' discrimination.
                    If (Math.Abs(dparam(i)) > 20) Then
                        If (i < Var_datasel) Then
                            g_message = "Error 困難度：" _
                                & Format(dparam(i), "0.000")
                        ElseIf (i < 2 * Var_datasel) Then
                            g_message = "Error 識別度：" _
                                & Format(dparam(i), "0.000")
                        Else
                            g_message = "Error 当て推量：" _
                               & Format(dparam(i), "0.000")
                        End If
                        GoTo Err
                    End If
                Next i
                '差分の大きさで判定
                If (diff < 0.001) Then
                    cont = 1
                    Exit For
                End If
            End If
        Next modeli                        '収束するまで

        '結果の出力
        'Result
        If cont = 0 Then
            g_message = "繰返し処理のループが最後まできました。"
            GoTo Err
        Else
            irtOK = 1                       '繰返し計算が実行されたとき

            'Listgrid出力
            g_resgridrow = gs_varnumber
            g_resgridcol = 12
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)
            g_resgriddata(0, 1) = "困難度値"
            g_resgriddata(0, 2) = "識別力値"
            g_resgriddata(0, 3) = "当て推量値"
            g_resgriddata(0, 4) = "困難度誤差"
            g_resgriddata(0, 5) = "識別力誤差"
            g_resgriddata(0, 6) = "当て推量誤差"
            g_resgriddata(0, 7) = "困難2.5%下限"
            g_resgriddata(0, 8) = "困難2.5%上限"
            g_resgriddata(0, 9) = "識別2.5%下限"
            g_resgriddata(0, 10) = "識別2.5%上限"
            g_resgriddata(0, 11) = "推量2.5%下限"
            g_resgriddata(0, 12) = "推量2.5%上限"
            For i = 0 To gs_varnumber - 1
                g_resgriddata(i + 1, 0) = gs_varname(i)       '変数名を元に戻す
                g_resgriddata(i + 1, 1) = bparam(i)
                g_resgriddata(i + 1, 2) = aparam(i)
                g_resgriddata(i + 1, 3) = gparam(i)
                ' Square roots turn the stored variances into standard errors.
                g_resgriddata(i + 1, 4) = bperr(i) ^ 0.5
                g_resgriddata(i + 1, 5) = aperr(i) ^ 0.5
                g_resgriddata(i + 1, 6) = gperr(i) ^ 0.5
                ' Bounds are estimate plus or minus 1.96 standard errors, e.g. b = 0.5 with
                ' variance 0.04 gives 0.108 and 0.892.
                g_resgriddata(i + 1, 7) = bparam(i) - 1.96 * bperr(i) ^ 0.5
                g_resgriddata(i + 1, 8) = bparam(i) + 1.96 * bperr(i) ^ 0.5
                g_resgriddata(i + 1, 9) = aparam(i) - 1.96 * aperr(i) ^ 0.5
                g_resgriddata(i + 1, 10) = aparam(i) + 1.96 * aperr(i) ^ 0.5
                g_resgriddata(i + 1, 11) = gparam(i) - 1.96 * gperr(i) ^ 0.5
                g_resgriddata(i + 1, 12) = gparam(i) + 1.96 * gperr(i) ^ 0.5
            Next i
            g_resgridautodecimal = False
            g_resgridcaption = "項目値推定"
            ' Any previous result window is disposed before a new one is created and filled.
            If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
            g_frmResultGrid = New _
                frmResultGrid()
            g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        End If
        Exit Sub
Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Estimates each examinee's ability with the item parameters fixed, maximizing likelihood
    ''' times a standard normal prior by Newton–Raphson. Each examinee has a single unknown, so the
    ''' second derivative is a scalar and no matrix inversion is needed. It runs up to 1000 steps
    ''' until no ability moves by 0.001, then writes theta and therr, or returns 1 with a message.
    ''' </summary>
    Private Function set_theta() As Integer
        '-------------------------------------------アイテムパラメータを固定した項目反応
        '能力値を推定する
        On Error GoTo Err0
        Dim i As Integer, j As Integer
        Dim rec_varsel As Integer = gs_recnumber(0)    '被験者の数
        Dim var_datasel As Integer = gs_varnumber      '質問の数
        Dim tmpdh(rec_varsel - 1) As Double            '能力値
        Dim dth(rec_varsel - 1) As Double
        Dim err(rec_varsel - 1) As Double
        Dim dh0(var_datasel - 1) As Double         '困難度
        Dim ah0(var_datasel - 1) As Double         '識別力
        Dim ch0(var_datasel - 1) As Double         '当て推量

        ' Copies the current item parameters; cmdIRT_Click or cmdTHParam_Click must have filled
        ' them before this runs.
        For j = 0 To var_datasel - 1
            dh0(j) = bparam(j)
            ah0(j) = aparam(j)
            ch0(j) = gparam(j)
        Next j

        '能力値を規準化する
        Dim ave(rec_varsel - 1) As Double
        Dim tmp0 As Double = 0
        For i = 0 To rec_varsel - 1
            ave(i) = 0                              '0データの割合
            For j = 0 To var_datasel - 1
                ave(i) = ave(i) + udata(i, j)
                tmp0 = tmp0 + udata(i, j)
            Next j
            ave(i) = ave(i) / var_datasel
        Next i
        tmp0 = tmp0 / var_datasel / rec_varsel
        For i = 0 To rec_varsel - 1
            tmpdh(i) = ave(i) - tmp0           'IRTからの補正
        Next i

        'update
        Dim dbih(rec_varsel - 1) As Double
        Dim dbih2(rec_varsel - 1) As Double
        Dim dinv(rec_varsel - 1) As Double

        'ニュートン・ラフソン法のパラメータ
        Dim nng As Integer = 1000
        Dim g0 As Integer, n As Integer
        Dim tmp1 As Double, tmp2 As Double, val As Double
        For g0 = 0 To nng - 1
            For i = 0 To rec_varsel - 1
                dth(i) = tmpdh(i)
            Next i

            For i = 0 To rec_varsel - 1
                dbih(i) = 0
                dbih2(i) = 0
                For j = 0 To var_datasel - 1
                    ' tmp1 is the 2PL part of the curve and tmp2 the full 3PL probability
                    ' including guessing.
                    tmp1 = 1 / (1 + Math.Exp(-dval * ah0(j) * (tmpdh(i) - dh0(j))))
                    tmp2 = ch0(j) + (1 - ch0(j)) * tmp1
                    dbih(i) = dbih(i) + ah0(j) * tmp1 * (udata(i, j) - tmp2) / tmp2
                    dbih2(i) = dbih2(i) + ah0(j) ^ 2 * tmp1 * (1 - tmp1) / tmp2 ^ 2 _
                        * (udata(i, j) * ch0(j) - tmp2 ^ 2)
                Next j

                '変数の変更 @090904
                dbih(i) = dval * dbih(i) - tmpdh(i)
                dbih2(i) = -(dval ^ 2) * dbih2(i) + 1
            Next i
            For i = 0 To rec_varsel - 1
                ' Inverse of the scalar information; it is the step scale and also the variance
                ' estimate stored in err.
                dinv(i) = 1 / dbih2(i)
            Next i

            '推定誤差
            For i = 0 To rec_varsel - 1
                tmpdh(i) = tmpdh(i) + dinv(i) * dbih(i)
                err(i) = dinv(i)
            Next i

            'Onvergence(終了条件)
            val = 0
            For i = 0 To rec_varsel - 1
                If (val < Math.Abs(tmpdh(i) - dth(i))) Then
                    val = Math.Abs(tmpdh(i) - dth(i))
                End If
            Next i
            If (val < 0.001) Then
                n = 1
                Exit For
            End If
        Next g0
        ' n is an Integer local that starts at 0, so only the convergence branch sets it to 1.
        If (n = 1) Then
            ReDim theta(rec_varsel - 1)
            ReDim therr(rec_varsel - 1)
            For i = 0 To rec_varsel - 1
                theta(i) = tmpdh(i)
                therr(i) = err(i)
            Next i
        Else
            g_message = "能力値推定のループが最後まできました。(set_theta)"
            Return 1
        End If
        Return 0
Err0:
        g_message = "能力値推定に問題があります。(set_theata)"
        Return 1
    End Function
    'Button Theta and Pareameter
    '-----------------------------------
    Private Sub cmdTHParam_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTHParam.Click
        'Theta and Parameterボタンのクリックリストナー
        On Error GoTo Err
        Dim ie, iprt As Integer, j, iflg As Integer
        Dim tmp2 As Integer
        Dim varstring() As String    '単一エラー表示用バッファ
        Dim i As Integer
        Dim w1 As Integer, iflag As Integer, iserror As Integer

        g_message = "処理できません。"

        'D値の設定
        dval = Val(txtDVal.Text)

        Dim rec_varsel As Integer
        Dim var_datasel As Integer

        '目的が選択(rdbPurpose)に応じてパラメータを選択
        If (rdbPurpose1.Checked = True) Then     '項目の推定と能力頁の推定
            If (irtOK = 0) Then
                g_message = "項目値推定ボタンで計算を実行した後クリックして下さい。"
                GoTo Err
            End If
        ElseIf (rdbPurpose2.Checked = True) Then
            '変数の選択
            w1 = 4
            ie = stat_makedata(w1)
            If (ie = 1) Then GoTo Err
            'パラメータ数の設定
            rec_varsel = gs_recnumber(0)
            var_datasel = gs_varnumber
            If (rec_varsel = 0 Or var_datasel = 0) Then
                g_message = "変数選択をして実行して下さい。"
                GoTo Err
            End If

            '状態変数にデータを格納する
            ReDim udata(rec_varsel - 1, var_datasel - 1)
            For i = 0 To rec_varsel - 1
                For j = 0 To var_datasel - 1
                    udata(i, j) = CDbl(gs_data(i, j))       '0-1データ
                    If (udata(i, j) <> 0 And udata(i, j) <> 1) Then
                        g_message = "データが 0/1 データではありません。"
                        GoTo Err
                    End If
                Next j
            Next i

            'IRT paramの性格
            iprt = CInt(Val(txtIPage.Text))    '項目値の頁
            If (iprt > g_pagenumber) Then
                g_message = "項目値データの頁がありません。"
                GoTo Err
            End If
            tmp2 = g_rownumber(iprt - 1)

            'IRT paramの設定
            ReDim aparam(var_datasel - 1)
            ReDim bparam(var_datasel - 1)
            ReDim gparam(var_datasel - 1)
            ReDim varstring(var_datasel - 1)              '単一変数
            iflag = 0
            ' Rows with a blank in any of columns 1 to 3 are skipped; the rest fill difficulty,
            ' discrimination and guessing in row order, and more complete rows than selected
            ' variables raise an error that goes to Err.
            For i = 0 To g_rownumber(iprt - 1) - 1      '全行数
                'jの値の初期化
                iserror = 0
                'スペースがあるか調べる
                For j = 0 To 2
                    If (g_grid(iprt - 1, i + 1, j + 1) = "") Then
                        iserror = 1
                        Exit For
                    End If
                Next j
                If (iserror = 0) Then
                    bparam(iflag) = CDbl(g_grid(iprt - 1, i + 1, 1))   '困難度の格納
                    aparam(iflag) = CDbl(g_grid(iprt - 1, i + 1, 2))   '識別力の格納
                    gparam(iflag) = CDbl(g_grid(iprt - 1, i + 1, 3))   '当て推量の格納
                    varstring(iflag) = CStr(g_grid(iprt - 1, i + 1, 0))   '変数名
                    iflag = iflag + 1
                End If
            Next i
            '変数の数が同じでない場合
            If (Stat.gs_varnumber <> iflag) Then
                g_message = "質問データの数と質問数（順番も）は同じでなければなりません。"
                GoTo Err
            End If

            '能力値の推定 set_theta()
            ie = set_theta()
            If ie = 1 Then GoTo Err
        End If

        'listgrid format+listgrid表示
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 4
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "能力値"
        g_resgriddata(0, 2) = "能力誤差"
        g_resgriddata(0, 3) = "5%下限"
        g_resgriddata(0, 4) = "5%上限"

        iflg = 0
        For i = 0 To g_rownumber(g_currentpage) - 1      '行数に変換
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            If (g_varselect(i) = 1) Then
                g_resgriddata(i + 1, 1) = theta(iflg)
                ' Standard error is the square root of therr, and the bounds are theta plus or
                ' minus 1.96 of it.
                g_resgriddata(i + 1, 2) = therr(iflg) ^ 0.5
                g_resgriddata(i + 1, 3) = theta(iflg) - 1.96 * therr(iflg) ^ 0.5
                g_resgriddata(i + 1, 4) = theta(iflg) + 1.96 * therr(iflg) ^ 0.5
                iflg = iflg + 1
            Else
                g_resgriddata(i + 1, 1) = ""
            End If
        Next i
        g_resgridautodecimal = False         '自動桁合わせしない場合
        g_resgridcaption = "能力値推定"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New _
        frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    'IRTmodeの選択
    Private Sub rdb1PL_CheckedChanged _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles rdb1PL.CheckedChanged
        'rdb1PLのCheckedChangedリストナー

        irtOK = 0           '繰返し計算の初期化
        irtmodel = 1
    End Sub
    Private Sub rdb2PL_CheckedChanged _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles rdb2PL.CheckedChanged
        'rdb2PLのCheckedChangedリストナー

        irtOK = 0           '繰返し計算の初期化
        irtmodel = 3
    End Sub
    Private Sub rdb3PL_CheckedChanged _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles rdb3PL.CheckedChanged
        'rdb3PLのCheckedChangedリストナー

        irtOK = 0           '繰返し計算の初期化
        irtmodel = 7
    End Sub

    '事前分布のTextChanged(ベイズ推定法+EMアルゴリズム)
    Private Sub txtG1_TextChanged _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtG1.TextChanged
        'txtG1のChangedリストナー

        Dim g1, g2 As Double
        Dim tmp, tmp2 As Double
        g1 = Val(txtG1.Text)
        g2 = Val(txtG2.Text)
        If (g1 <= 0 Or g2 <= 0) Then
            tmp = -9.99999999 * 10 ^ 99
            tmp2 = -9.99999999 * 10 ^ 99
        Else
            tmp = g1 / (g1 + g2)
            tmp2 = g1 * g2 / ((g1 + g2) ^ 2 * (g1 + g2 + 1))
        End If
        If (tmp <> -9.99999999 * 10 ^ 99) Then
            lblGMean.Text = Format(tmp, "0.000")
        Else
            lblGMean.Text = "Error"
        End If
        If (tmp2 <> -9.99999999 * 10 ^ 99) Then
            lblGStd.Text = Format(tmp2 ^ 0.5, "0.000")
        Else
            lblGStd.Text = "Error"
        End If
    End Sub
    ''' <summary>
    ''' Same computation as txtG1_TextChanged, so editing either box refreshes both labels.
    ''' </summary>
    Private Sub txtG2_TextChanged _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtG2.TextChanged
        'txtG2のChangedリストナー

        Dim g1, g2 As Double
        Dim tmp, tmp2 As Double
        g1 = Val(txtG1.Text)
        g2 = Val(txtG2.Text)
        If (g1 <= 0 Or g2 <= 0) Then
            tmp = -9.99999999 * 10 ^ 99
            tmp2 = -9.99999999 * 10 ^ 99
        Else
            tmp = g1 / (g1 + g2)
            tmp2 = g1 * g2 / ((g1 + g2) ^ 2 * (g1 + g2 + 1))
        End If
        If (tmp <> -9.99999999 * 10 ^ 99) Then
            lblGMean.Text = Format(tmp, "0.000")
        Else
            lblGMean.Text = "Error"
        End If
        If (tmp2 <> -9.99999999 * 10 ^ 99) Then
            lblGStd.Text = Format(tmp2 ^ 0.5, "0.000")
        Else
            lblGStd.Text = "Error"
        End If
    End Sub

    '正解確率
    Private Sub cmdProb_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProb.Click
        'cmdProbのClickイベントハンドラ
        On Error GoTo Err
        Dim i, j As Integer
        Dim tmp As Double, rec_varsel As Integer
        g_message = "処理できません。"
        'D値の設定
        dval = Val(txtDVal.Text)
        If (irtOK = 0) Then
            g_message = "項目値推定ボタンで計算を実行した後クリックして下さい。"
            GoTo Err
        End If
        'Listgrid
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = gs_varnumber + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "能力値"
        For j = 0 To Stat.gs_varnumber - 1
            g_resgriddata(0, j + 2) = Stat.gs_varname(j)
        Next j
        rec_varsel = 0
        For i = 0 To g_rownumber(g_currentpage) - 1      '行数に変換
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
            ' Rows marked 1 in g_varselect consume abilities in order, matching the row order
            ' theta was built from.
            If (g_varselect(i) = 1) Then
                g_resgriddata(i + 1, 1) = theta(rec_varsel)
                For j = 0 To Stat.gs_varnumber - 1
                    tmp = gparam(j) + (1 - gparam(j)) / (1 + Math.Exp(-dval * aparam(j) * (theta(rec_varsel) - bparam(j))))
                    g_resgriddata(i + 1, j + 2) = tmp
                Next j
                rec_varsel = rec_varsel + 1
            Else
                g_resgriddata(i + 1, 1) = ""
            End If
        Next i
        g_resgridautodecimal = False         '自動桁合わせしない場合
        g_resgridcaption = "予想正解確率"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New _
        frmResultGrid()
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")
        Exit Sub
Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '特性曲線の表示関数
    '-------------------------------------------------
    Private Sub cmdToGraph_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdToGraph.Click
        'cmdToGraphのClickイベントハンドラ

        dval = Val(txtDVal.Text)        'D値の設定
        '特性曲線の表示 Region
        If Not IsNothing(g_frmFunc) Then g_frmFunc.Dispose()

        Dim msg As String = txtFunction.Text
        msg = change_string(msg, "D", Format(dval, ""))

        'Set 表示フォーム設定  Set value for Function
        g_frmFunc = New frmFunc
        g_frmFunc.txtFunc.Text = msg    '関数内容
        g_frmFunc.txtMinx.Text = Format(-4, "")
        g_frmFunc.txtMaxx.Text = Format(4, "")
        g_frmFunc.txtMesx.Text = Format(1, "")
    End Sub
    Private Sub cmdCopy_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        'cmdCopyのClickイベントハンドラ

        Clipboard.SetDataObject(txtFunction.Text)
    End Sub
    Private Sub cmdReset_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        'cmdResetのClickイベントハンドラ

        txtFunction.Text = "(g)+(1-(g))/(1+exp(-(D)*(a)*(x-(b))))"
    End Sub

    '選択特性曲線の表示
    Private Sub cmdSelGraph_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelGraph.Click
        'cmdSelGraphのClickイベントハンドラ
        On Error GoTo Err
        Dim strbuf As String, strbuf2 As String, i As Integer
        g_message = "選択特性曲線の表示に問題があります。"

        'D値の設定
        dval = Val(txtDVal.Text)

        If (irtOK = 0) Then
            g_message = "項目値推定ボタンで計算を実行した後クリックして下さい。"
            GoTo Err
        End If
        If (selOK = 0) Then
            g_message = "表示選択ボタンで表示する変数を選択した後クリックして下さい。"
            GoTo Err
        End If
        '式の初期化(改行を設定)
        strbuf = "(g)+(1-(g))/(1+exp(-(D)*(a)*(x-(b))))"
        strbuf = change_string(strbuf, "D", Format(dval, ""))
        strbuf2 = ""
        ' irt_var(i) picks the item whose fitted parameters fill line i.
        For i = 0 To irt_nvar - 1
            Dim l1 As String = change_string(strbuf, "b", Format(bparam(irt_var(i)), "0.000"))
            l1 = change_string(l1, "a", Format(aparam(irt_var(i)), "0.000"))
            l1 = change_string(l1, "g", Format(gparam(irt_var(i)), "0.000"))
            strbuf2 = strbuf2 & l1 & vbNewLine        '改行と共に表示
        Next
        'Set 表示フォーム設定  Set value for Function
        If Not IsNothing(g_frmFunc) Then g_frmFunc.Dispose()
        g_frmFunc = New frmFunc
        g_frmFunc.txtFunc.Text = strbuf2      '関数内容
        g_frmFunc.txtMinx.Text = Format(-4, "")
        g_frmFunc.txtMaxx.Text = Format(4, "")
        g_frmFunc.txtMesx.Text = Format(1, "")
        Exit Sub
Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '目的が選択された時
    Private Sub rdbPurpose1_CheckedChanged _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbPurpose1.CheckedChanged

        ' First purpose enables both the fit and the ability buttons.
        If (rdbPurpose1.Checked = True) Then
            cmdIRT.Enabled = True
            cmdTHParam.Enabled = True
        End If
    End Sub

    Private Sub rdbPurpose2_CheckedChanged _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbPurpose2.CheckedChanged

        ' Second purpose takes item parameters from a sheet page, so the fit button is disabled.
        cmdIRT.Enabled = False
        cmdTHParam.Enabled = True
    End Sub

    Private Sub rdbPurpose3_CheckedChanged _
        (ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbPurpose3.CheckedChanged

        ' Third purpose disables the ability button.
        If (rdbPurpose3.Checked = True) Then
            cmdIRT.Enabled = True
            cmdTHParam.Enabled = False
        End If
    End Sub

    '表示選択ボタン
    Private Sub cmdVSet_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVSet.Click
        'cmdVSetのClickイベントハンドラ
        On Error GoTo Err
        Dim ie As Integer
        g_message = "変数再設定に問題があります。"
        '変数の選択
        ie = stat_makedata(4)
        If (ie = 1) Then GoTo Err
        '変更ダイアログ呼び出し
        g_stResetMode = 1
        If Not IsNothing(g_frmStReset) Then g_frmStReset.Dispose()
        g_frmStReset = New frmStReset
        'この後、cmdSelGraphが押され表示されても良いか選択が行われる。
        Exit Sub
Err:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Any edit of the D value clears irtOK, so results from the old D cannot be tabulated or
    ''' drawn.
    ''' </summary>
    Private Sub txtDVal_TextChanged _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDVal.TextChanged
        'txtDValのTextChanged（D値の変更が行われたとき）イベントハンドラ

        irtOK = 0      '繰返し計算がもう一度必要なとき
    End Sub
End Class
