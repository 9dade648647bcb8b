' Computes a running sum (Σ) or product (Π) of a formula in K, over a whole-number range of k or
' over the primes inside it, plus extra functions typed one per line, and shows the results as a
' grid or a graph. Both result buttons work in the same order: pick the display mode, run
' init_data to read the range, X, C and axis limits, then run set_data to fill rdat (the sum or
' product column) and fdat (the function columns). They then copy the chosen rows into the shared
' g_resgrid* or g_resgraph* globals and open a new result form. In mode 0, X is a fixed value and
' each row is one k; in mode 1, x sweeps 101 points across the x axis and each row holds the full
' sum or product over all k.
Option Compare Text
Public Class frmSumCalc
    ''' <summary>
    ''' Ends of the k range, read as whole numbers. In prime mode they bound the primes used;
    ''' otherwise rlast is also the value put in place of N in the formulas.
    ''' </summary>
    Private rinit As Double
    Private rlast As Double
    Private rans As Double
    ''' <summary>
    ''' Primes up to rlast in ascending order, filled by set_prime. pinit and plast are indexes into
    ''' this array.
    ''' </summary>
    Private prime() As Integer
    ''' <summary>
    ''' 0 when the fixed-X option is checked (rows follow k), 1 when x sweeps the x axis.
    ''' </summary>
    Private dispmode As Integer
    ''' <summary>
    ''' Number of non-empty lines in txtFunc, which is also the number of extra function columns.
    ''' </summary>
    Private mline As Integer
    ''' <summary>
    ''' Count of k values (or primes) that lie inside the k-axis range repminx..repmaxx. repstart
    ''' and repend are the offsets of the first and last of them, counted from rinit or pinit.
    ''' </summary>
    Private nprep As Integer
    Private pinit As Integer
    Private plast As Integer
    ''' <summary>
    ''' X value and constant multiplier C, each evaluated from its text box. Every stored sum or
    ''' product is multiplied by cval.
    ''' </summary>
    Private xval, cval As Double
    ''' <summary>
    ''' Number of sum/product columns; set_data always sets it to 1.
    ''' </summary>
    Private ndot As Integer
    ''' <summary>
    ''' Axis limits. A blank y limit or y step becomes ±9.99999999E+99, and -9.99999999E+99 also
    ''' marks a function value that fell outside the y range.
    ''' </summary>
    Private repminx As Double
    Private repmaxx As Double
    Private repmesx As Double
    Private repminy As Double
    Private repmaxy As Double
    Private repmesy As Double
    Private repstart As Integer
    Private repend As Integer
    ''' <summary>
    ''' Row step in mode 0, read from txtDot: only every repdot-th k inside the axis range is
    ''' output.
    ''' </summary>
    Private repdot As Integer
    ''' <summary>
    ''' Number of rows in rdat and fdat: the count of k values or primes in mode 0, and 101 in mode
    ''' 1.
    ''' </summary>
    Private ndata As Integer
    ''' <summary>
    ''' ndata × ndot table holding C times the sum or product. In mode 0, row i holds the partial
    ''' result up to and including the i-th k.
    ''' </summary>
    Private rdat(,) As Object
    ''' <summary>
    ''' ndata × mline table of function values, with an empty string where a value fell outside the
    ''' y range.
    ''' </summary>
    Private fdat(,) As Object
    ''' <summary>
    ''' 1 when any x-axis entry contains PI in mode 1. It is passed to the graph through
    ''' g_integer(2).
    ''' </summary>
    Private pimode As Integer


    Public Sub New()
        MyBase.New()

        'Windows フォーム デザイナ サポートに必要です。
        InitializeComponent()

        '初期化処理を InitializeComponent() 呼び出しの後に追加してください。
        Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmSumCalc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' Clears the shared reference so that no other code goes on using the disposed form.
        Main.g_frmSumCalc = Nothing
    End Sub

    '***********************************************************
    '               初期設定（Sub frmSumCalc_Load）
    '***********************************************************
    Private Sub frmSumCalc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels left of the parent's full
        ' width.
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25
        ' The label shows the selected operation; at load it takes the Σ button's text.
        lblSum.Text = rdbSigma.Text

    End Sub

    '***********************************************************
    '               素数配列設定(Function set_prime)
    'return
    ' 見つかった素数の数（エラー時は 0）
    '***********************************************************
    Private Function set_prime(ByVal dmax As Integer) As Integer
        On Error GoTo e_set_prime

        '配列の再定義
        ReDim prime(dmax - 1)
        ' dmax slots are always enough, because there are never more than dmax primes up to dmax.
        ' A dmax below 1 gives an empty array, so this assignment raises an error and the function
        ' returns 0.
        prime(0) = 2        '最初の素数は2
        '整数をFor文で調べていく
        Dim i, buf, n As Integer
        Dim nascii As Integer
        n = 1           '見つかった素数
        ' Only odd candidates from 3 upward are tested. That is why the divisor loop starts at
        ' prime(1) = 3 and skips 2.
        nascii = 3      '調べている整数
        Do While nascii <= dmax
            '素数で順番に割っていって余りがでなければ非素数と判定
            buf = 0
            For i = 1 To n - 1
                If nascii Mod prime(i) = 0 Then     '余りが出ない場合
                    buf = 1     '非素数
                    Exit For
                End If
                ' Once the current prime's square exceeds the candidate, no smaller factor is left
                ' to find, so the candidate is prime. Example: 7 Mod 3 = 1 and 3^2 = 9 > 7, so 7
                ' is added; 9 Mod 3 = 0, so 9 is marked composite.
                If prime(i) ^ 2 > nascii Then       'ｉ番目の素数の2乗が調べている整数より大きい場合
                    Exit For
                End If
            Next i
            '素数が見つかった場合は配列に追加する
            If buf = 0 Then
                prime(n) = nascii
                n += 1
                nascii += 2
            Else
                nascii += 2
            End If
        Loop

        '配列の再定義（サイズを変更するだけ
        ReDim Preserve prime(n - 1)

        ' Returns the number of primes found. For example, dmax = 10 leaves prime = {2, 3, 5, 7}
        ' and returns 4.
        set_prime = n
        Exit Function
e_set_prime:
        ' Callers subtract 1 from the result, so this 0 becomes -1, which they treat as failure.
        g_message = "素数の設定に問題があります。(set_prime)"
        set_prime = 0

    End Function

    '***********************************************************
    '               結果0表示(Sub cmdResult1_Click)
    '***********************************************************
    Private Sub cmdResult1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResult1.Click
        On Error GoTo e_cmdResult1_Click
        Dim ret As Integer
        Dim j, i, cnt As Integer
        Dim nrow As Integer
        Dim phi As Double

        ' This default message is shown unless init_data or set_data replaced it with a more
        ' specific one.
        g_message = "計算に問題があります。"

        If rdbFixx.Checked = True Then
            dispmode = 0
        Else
            dispmode = 1
        End If

        '初期設定
        ret = init_data()
        ' init_data must run first, because set_data uses rinit, rlast, xval, cval and the axis
        ' limits that it sets.
        If ret = 1 Then GoTo e_cmdResult1_Click
        'データ設定
        ret = set_data()
        If ret = 1 Then GoTo e_cmdResult1_Click

        '結果のサイズ設定
        If dispmode = 0 Then
            repdot = Val(txtDot.Text)
            ' Allocates the header row plus nprep\repdot + 1 data rows. Example: nprep = 10 and
            ' repdot = 3 output j = 0, 3, 6, 9, which is 4 rows. The final count comes from cnt
            ' below, since the allocation can be one row too large (nprep = 9 gives only 3 rows).
            ' A repdot of 0 raises an error here and ends in the message box.
            g_resgridrow = nprep \ repdot + 1
        Else
            g_resgridrow = ndata
        End If
        ' Column 0 holds k or x, columns 1..mline hold the functions, and column mline+1 holds the
        ' sum or product.
        g_resgridcol = mline + ndot
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        '見出し
        If mline > 0 Then
            For i = 1 To mline
                g_resgriddata(0, i) = "関数" & Format(i, "")
            Next i
        End If
        For i = 1 To ndot
            If rdbSigma.Checked = True Then
                g_resgriddata(0, mline + i) = "和"
            Else
                If rdbPi.Checked = True Then
                    g_resgriddata(0, mline + i) = "積"
                End If
            End If
        Next i


        '結果格納
        cnt = 0

        '第１列
        If dispmode = 0 Then
            g_resgriddata(0, 0) = "k"
            If chkPrime.Checked = False Then
                For j = 0 To nprep - 1
                    If j Mod repdot = 0 Then
                        ' Rows start at the first k inside the k-axis range (offset repstart) and
                        ' take every repdot-th value after it.
                        g_resgriddata(cnt + 1, 0) = Format(rinit + repstart + j, "")
                        cnt = cnt + 1
                    End If
                Next j
            Else
                For j = 0 To nprep - 1
                    If j Mod repdot = 0 Then
                        ' In prime mode the first column shows the prime itself rather than its
                        ' index.
                        g_resgriddata(cnt + 1, 0) = Format(prime(pinit + repstart + j), "")
                        cnt = cnt + 1
                    End If
                Next j
            End If
            nrow = cnt
            ' 関数の計算結果
            If mline > 0 Then
                For i = 0 To mline - 1
                    cnt = 0
                    For j = 0 To nprep - 1
                        If j Mod repdot = 0 Then
                            ' The function columns use the same repstart and repdot row selection,
                            ' so they stay aligned with the k column.
                            g_resgriddata(cnt + 1, i + 1) = fdat(repstart + j, i)
                            cnt = cnt + 1
                        End If
                    Next j

                Next

            End If

            '公式のデータ
            For i = 0 To ndot - 1
                cnt = 0
                For j = 0 To nprep - 1
                    If j Mod repdot = 0 Then
                        g_resgriddata(cnt + 1, mline + i + 1) = rdat(repstart + j, i)
                        cnt = cnt + 1
                    End If
                Next j
            Next i
            ' The row count excludes the header row.
            g_resgridrow = nrow
        Else
            If dispmode = 1 Then
                g_resgriddata(0, 0) = "x"
                For j = 0 To ndata - 1
                    ' Rebuilds the same x values that set_data used: ndata = 101 points from
                    ' repminx to repmaxx, with a step of (max − min)/100.
                    dx = (repmaxx - repminx) / (ndata - 1)      'x軸の刻み幅
                    phi = repminx + dx * j                      'x軸のデータ
                    g_resgriddata(j + 1, 0) = Format(phi, "0.0000")
                    ' The sum or product goes to column mline+1 because ndot is 1.
                    g_resgriddata(j + 1, mline + 1) = rdat(j, 0)
                Next j

                '関数の計算
                If mline > 0 Then
                    For j = 0 To ndata - 1
                        For i = 0 To mline - 1
                            g_resgriddata(j + 1, i + 1) = fdat(j, i)
                        Next i
                    Next j
                End If
                g_resgridrow = ndata
            End If
        End If

        g_resgridautodecimal = False
        g_resgridcaption = "計算結果"
        '結果の表示
        If Not IsNothing(g_frmResultGrid) Then
            ' Any open grid is disposed, so only the new result is shown.
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' The new grid reads the shared g_resgrid* values filled above; it gets the row and column
        ' counts and a six-decimal number format.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000000")


        Exit Sub

e_cmdResult1_Click:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    '***********************************************************
    '               式の整理（Function cPor）
    '***********************************************************
    Private Function cPor(ByVal st As String) As String
        Dim str As String
        str = st                ' 入力されたデータのコピー
        str = DelSpace(str)     ' スペースの削除
        str = UCase(str)        ' 大文字への変換
        ' The leading space puts a space before the first token as well, which the space-delimited
        ' patterns " N ", " X " and " K " passed to change_string need in order to match there.
        cPor = " " & set_expr(str)
    End Function

    '***********************************************************
    '               初期設定（Function init_data）
    '***********************************************************
    Private Function init_data() As Integer
        On Error GoTo e_init_data
        Dim str As String
        Dim i As Integer
        'x, c値設定
        rinit = CInt(Val(txtInit1.Text))
        rlast = CInt(Val(txtLast1.Text))
        ' Equal ends are allowed and give a single k.
        If rinit > rlast Then
            g_message = "初期値より終了値を小さくすることはできません。"
            GoTo e_init_data
        End If
        '素数の場合は総数を得る

        If chkPrime.Checked = True Then
            ' plast becomes the index of the largest prime not above rlast. If set_prime fails and
            ' returns 0, plast is -1 and the function takes the error exit.
            plast = set_prime(rlast) - 1
            If plast = -1 Then GoTo e_init_data
            For i = 0 To plast
                ' pinit is the index of the first prime at or above rinit. Example: rinit = 4,
                ' rlast = 20 gives primes 2..19, plast = 7 (19) and pinit = 2 (5).
                If prime(i) >= rinit Then
                    pinit = i
                    Exit For
                End If
            Next i
        End If

        '公式のX, Cの値設定
        str = txtXVal.Text
        str = DelSpace(str)     ' スペースの削除
        str = UCase(str)        ' 大文字への変換
        str = set_expr(str)
        ' X and C may be expressions, so they are normalized and evaluated with valexp rather than
        ' read with Val.
        xval = valexp(0, str)

        str = txtConst.Text
        str = DelSpace(str)     ' スペースの削除
        str = UCase(str)        ' 大文字への変換
        str = set_expr(str)
        cval = valexp(0, str)


        '団に軸の最小値、最大値、目盛設定
        pimode = 0
        If dispmode = 0 Then
            'k軸の場合
            If txtMaxk.Text = "" Or txtMink.Text = "" Or txtMesk.Text = "" Then
                g_message = "k軸の下限、上限、目盛間隔は必須です。"
                GoTo e_init_data
            End If
            str = cPor(txtMaxk.Text)            ' xの最大値変換
            If chkPrime.Checked = False Then
                ' The k-axis maximum may use N. It is replaced by rlast, or in prime mode by the
                ' largest prime used, before evaluation.
                str = change_string(str, " N ", " " & Format(rlast, "") & " ")
            Else
                str = change_string(str, " N ", " " & Format(prime(plast), "") & " ")
            End If
            repmaxx = valexp(0, str)            ' xの最大値設定

            ' The k-axis minimum and step are read with Val, so unlike the maximum they must be
            ' plain numbers.
            repminx = Val(txtMink.Text)         ' xの最小値設定
            repmesx = Val(txtMesk.Text)         ' xの目盛間隔設定
        Else
            'x軸の場合

            If txtMaxx.Text = "" Or txtMinx.Text = "" Or txtMesx.Text = "" Then
                g_message = "x軸の下限、上限、目盛間隔は必須です。"
                GoTo e_init_data
            End If
            str = cPor(txtMinx.Text)            ' xの最小値変換
            ' txtMin.Text中の"PI"の文字が使われていればpimode=1
            If InStr(1, str, "PI", CompareMethod.Text) > 0 Then
                pimode = 1
            End If
            repminx = valexp(0, str)            ' xの最小値設定
            str = cPor(txtMaxx.Text)            ' xの最大値の変換
            ' txtMax.Text中の"PI"の文字が使われていればpimode=1
            If InStr(1, str, "PI", CompareMethod.Text) > 0 Then
                pimode = 1
            End If
            repmaxx = valexp(0, str)            ' xの最大値の設定
            str = cPor(txtMesx.Text)            ' 目盛間隔の変換
            ' txtMes.Text中の"PI"の文字が使われていればpimode=1
            If InStr(1, str, "PI", CompareMethod.Text) > 0 Then
                pimode = 1
            End If
            repmesx = valexp(0, str)            ' 目盛の幅設定
        End If

        'y最大値の設定
        If txtMaxy.Text <> "" Then
            str = cPor(txtMaxy.Text)            ' yの最大値の文字
            repmaxy = valexp(0, str)
        Else
            ' A blank y maximum becomes 9.99999999E+99, so the range check in set_data keeps any
            ' value up to that size.
            repmaxy = 9.99999999E+99
        End If

        'y最小値の設定
        If txtMiny.Text <> "" Then
            str = cPor(txtMiny.Text)            ' yの最小値の文字
            repminy = valexp(0, str)
        Else
            repminy = -9.99999999E+99
        End If


        '目盛間隔設定
        If txtMesy.Text <> "" Then
            str = cPor(txtMesy.Text)            ' 目盛間隔の文字
            repmesy = valexp(0, str)
        Else
            ' A blank y step is stored as the same negative value used for the blank y minimum.
            repmesy = -9.99999999E+99
        End If

        init_data = 0
        Exit Function

e_init_data:
        ' Only a runtime error replaces the message. A validation failure keeps the specific
        ' message set before the jump, and both paths return 1.
        If Err.Number <> 0 Then g_message = "初期設定ができませんでした。(init_data9"
        init_data = 1
        Exit Function
    End Function

    '***********************************************************
    '               データ設定(Function set_data)
    'return
    ' 0 : 正常
    ' 1 : エラー　g_message:エラーメッセージ
    '***********************************************************
    Private Function set_data() As Integer
        On Error GoTo e_set_data
        Dim buf, bufx, buff As String
        Dim x, y As Double
        Dim k As Integer
        Dim i, j, i1 As Integer
        Dim dx As Double
        Dim numx As Integer
        Dim expr() As String

        ' There is a single result column, the sum or product.
        ndot = 1                'データはy = rans
        If dispmode = 0 Then
            ' k固定の場合は件数を求める
            If chkPrime.Checked = True Then     '素数
                ' set_data repeats the prime lookup itself, so plast and pinit are recomputed from
                ' the current rlast and rinit.
                plast = set_prime(rlast) - 1
                If plast = -1 Then GoTo e_set_data
                For i = 0 To plast
                    If prime(i) >= rinit Then
                        pinit = i
                        Exit For
                    End If
                Next i

                ' Example: the primes from 4 to 20 are at indexes 2..7, giving 6 rows.
                ndata = plast - pinit + 1
                ReDim rdat(ndata - 1, ndot - 1)
            Else
                ' Example: k from 1 to 20 gives 20 rows.
                ndata = rlast - rinit + 1
                ReDim rdat(ndata - 1, ndot - 1)
            End If
        Else
            ' Mode 1 always samples 101 x values, which include both ends of the x axis.
            numx = 100
            ndata = numx + 1
            ReDim rdat(ndata - 1, ndot - 1)
        End If
        ReDim rdat(ndata - 1, ndot - 1)

        '計算するデータの最初の位置を得る
        If chkPrime.Checked = False Then
            For i = rinit To rlast
                If i >= repminx And i <= repmaxx Then
                    ' repstart is the offset of the first k inside [repminx, repmaxx], and the
                    ' next loop sets repend to the offset of the last one. Example: rinit = 1,
                    ' rlast = 20 and a k axis from 5 to 10 give repstart 4, repend 9 and nprep 6.
                    repstart = i - rinit
                    Exit For
                End If
            Next i
            For i = rinit To rlast
                If i >= repminx And i <= repmaxx Then
                    repend = i - rinit
                End If
            Next i
            nprep = repend - repstart + 1
        Else
            ' The same search over the primes, with offsets counted from pinit and the prime
            ' values compared against the axis range.
            For i = pinit To plast
                If prime(i) >= repminx And prime(i) <= repmaxx Then
                    repstart = i - pinit
                    Exit For
                End If
            Next i
            For i = pinit To plast
                If prime(i) >= repminx And prime(i) <= repmaxx Then
                    repend = i - pinit
                End If
            Next i
            nprep = repend - repstart + 1
        End If
        buf = txtForm1.Text
        buf = DelSpace(buf)     ' スペースの削除
        buf = UCase(buf)        ' 大文字への変換
        ' Normalized in the same way as cPor, so the space-delimited substitutions below can
        ' match.
        buf = " " & set_expr(buf)
        If dispmode = 0 Then
            ' In mode 0, X is the fixed value taken from txtXVal.
            buf = change_string(buf, " X ", " " & Format(xval, "") & " ")        ' "X"を数値に変換
            If chkPrime.Checked = False Then
                buf = change_string(buf, " N ", " " & Format(rlast, "") & " ")
            Else
                buf = change_string(buf, " N ", " " & Format(prime(plast), "") & " ")
            End If

            ' Σ mode keeps a running total, so each row holds the partial sum up to its k.
            If rdbSigma.Checked = True Then
                rans = 0
                If chkPrime.Checked = False Then
                    For k = rinit To rlast
                        bufx = change_string(buf, " K ", " " & Format(k, "") & " ")      ' "K"を数値に変換
                        x = valexp(0, bufx)             ' 関数の計算
                        rans = rans + x
                        i1 = k - rinit
                        ' Example: a formula of 1/K^2 over k = 1..3 with C = 1 stores 1, 1.25 and
                        ' 1.3611 in turn.
                        rdat(i1, 0) = rans
                        ' C scales only the stored copy. rans stays unscaled, so the next term is
                        ' added to the raw sum.
                        rdat(i1, 0) = cval * rdat(i1, 0)        ' C値倍
                    Next k
                Else
                    For k = pinit To plast
                        bufx = change_string(buf, " K ", " " & Format(prime(k), "") & " ")      ' "K"を数値に変換
                        x = valexp(0, bufx)             ' 関数の計算
                        rans = rans + x
                        i1 = k - pinit
                        rdat(i1, 0) = rans
                        rdat(i1, 0) = cval * rdat(i1, 0)        ' C値倍
                    Next k

                End If
            Else
                ' Π mode starts the running product at 1. A zero factor makes this row and every
                ' later row 0.
                rans = 1
                If chkPrime.Checked = False Then
                    For k = rinit To rlast
                        bufx = change_string(buf, " K ", " " & Format(k, "") & " ")      ' "K"を数値に変換
                        x = valexp(0, bufx)             ' 関数の計算
                        rans = rans * x
                        i1 = k - rinit
                        rdat(i1, 0) = rans
                        rdat(i1, 0) = cval * rdat(i1, 0)        ' C値倍
                    Next k
                Else
                    For k = pinit To plast
                        bufx = change_string(buf, " K ", " " & Format(prime(k), "") & " ")      ' "K"を数値に変換
                        x = valexp(0, bufx)             ' 関数の計算
                        rans = rans * x
                        i1 = k - pinit
                        rdat(i1, 0) = rans
                        rdat(i1, 0) = cval * rdat(i1, 0)        ' C値倍
                    Next k

                End If
            End If
        Else
            If chkPrime.Checked = False Then
                ' In mode 1, N is still fixed at the last k or the largest prime, while X changes
                ' per row.
                buf = change_string(buf, " N ", " " & Format(rlast, "") & " ")
            Else
                buf = change_string(buf, " N ", " " & Format(prime(plast), "") & " ")
            End If


            ' x step for the 101 sample points, matching the one rebuilt by the result buttons.
            dx = (repmaxx - repminx) / (ndata - 1)          ' x軸の刻み幅
            For i = 0 To ndata - 1
                x = repminx + dx * i                        ' x軸の間隔
                ' X is replaced for this sample point. x is then reused for each term's value,
                ' which is safe because it is recomputed from i on every pass.
                buff = change_string(buf, " X ", " " & Format(x, "") & " ")      ' "x"を数値に変換


                ' Each mode-1 row sums or multiplies over the full k range, unlike mode 0, which
                ' stores partial results.
                If rdbSigma.Checked = True Then
                    rans = 0
                    If chkPrime.Checked = False Then
                        For k = rinit To rlast
                            bufx = change_string(buff, " K ", " " & Format(k, "") & " ")      ' "K"を数値に変換
                            x = valexp(0, bufx)             ' 関数の計算
                            rans = rans + x
                        Next k
                    Else
                        For k = pinit To plast
                            bufx = change_string(buff, " K ", " " & Format(prime(k), "") & " ")      ' "K"を数値に変換
                            x = valexp(0, bufx)             ' 関数の計算
                            rans = rans + x
                        Next k
                    End If

                    rdat(i, 0) = rans                       ' y値の設定
                    rdat(i, 0) = cval * rdat(i, 0)          ' c値倍
                Else

                    rans = 1
                    If chkPrime.Checked = False Then
                        For k = rinit To rlast
                            bufx = change_string(buff, " K ", " " & Format(k, "") & " ")      ' "K"を数値に変換
                            x = valexp(0, bufx)             ' 関数の計算
                            rans = rans * x
                        Next k
                    Else
                        For k = pinit To plast
                            bufx = change_string(buff, " K ", " " & Format(prime(k), "") & " ")      ' "K"を数値に変換
                            x = valexp(0, bufx)             ' 関数の計算
                            rans = rans * x
                        Next k
                    End If

                    rdat(i, 0) = rans                       ' y値の設定
                    rdat(i, 0) = cval * rdat(i, 0)          ' c値倍

                End If
            Next i
        End If

        '関数の数の設定
        If txtFunc.Text = "" Then
            mline = 0
        Else
            ' Blank lines are skipped when the lines are copied, so mline ends as the number of
            ' non-empty lines. For example, the lines "A", "", "B" give mline = 2.
            mline = txtFunc.Lines.Length    ' 行数の設定
            ReDim expr(mline - 1)                                           ' 関数式の行数設定 
            '関数の設定
            j = 0
            For i = 0 To mline - 1
                If txtFunc.Lines(i) <> "" Then                              '空文字で無ければ追加
                    expr(j) = txtFunc.Lines(i)                              'i行目を設定
                    j += 1
                End If
            Next i
            mline = j                                                       'データのある回数
        End If


        If mline > 0 Then
            ReDim Preserve expr(mline - 1)                                  '使われたサイズに設定
            '式の文字列の整理
            For i = 0 To mline - 1
                expr(i) = DelSpace(expr(i))                                 'スペースの削除
                expr(i) = UCase(expr(i))                                    '大文字への変換
                expr(i) = " " & set_expr(expr(i))                           '表現の整理
            Next i
            ' fdat has one column for each non-empty function line and the same number of rows as
            ' rdat.
            ReDim fdat(ndata - 1, mline - 1)
            '文字関数の計算結果を設定

            If dispmode = 0 Then
                '関数の計算
                For i = 0 To mline - 1
                    ' In mode 0, X in each function is fixed to xval before N is replaced.
                    expr(i) = change_string(expr(i), " X ", " " & Format(xval, "") & " ")
                Next i

                For i1 = 0 To mline - 1
                    If chkPrime.Checked = False Then
                        buf = change_string(expr(i1), " N ", " " & Format(rlast, "") & " ") ' "N"の文字を置き換え
                        ' K is not replaced here, so each function gives one value, which is
                        ' copied into every row of its column in mode 0.
                        y = valexp(0, buf)  'データの計算
                        ' A value outside the y limits is set to the marker value and stored as
                        ' "", which leaves that cell blank.
                        If y > repmaxy Or y < repminy Then y = -9.99999999E+99
                        For i = rinit To rlast

                            j = i - rinit
                            If y <> -9.99999999E+99 Then
                                fdat(j, i1) = y
                            Else
                                fdat(j, i1) = ""
                            End If

                        Next i
                    Else
                        buf = change_string(expr(i1), " N ", " " & Format(prime(plast), "") & " ") ' "N"の文字を置き換え
                        y = valexp(0, buf)  'データの計算
                        If y > repmaxy Or y < repminy Then y = -9.99999999E+99
                        For i = pinit To plast

                            j = i - pinit
                            If y <> -9.99999999E+99 Then
                                fdat(j, i1) = y
                            Else
                                fdat(j, i1) = ""
                            End If

                        Next i
                    End If
                Next i1

            Else
                ' In mode 1, each function is evaluated at the same 101 x points used for rdat.
                dx = (repmaxx - repminx) / (ndata - 1)                    'x軸の刻み幅
                For j = 0 To mline - 1        '関数の種類数分だけ繰り返し
                    If chkPrime.Checked = False Then
                        buff = change_string(expr(j), " N ", " " & Format(rlast, "") & " ") ' "N"の文字を置き換え
                    Else
                        buff = change_string(expr(j), " N ", " " & Format(prime(plast), "") & " ") ' "N"の文字を置き換え
                    End If

                    For i = 0 To ndata - 1      ' 渡されたデータの数だけ繰り返し
                        y = repminx + dx * i    'x軸のデータを作成
                        ' "x"の文字をx軸の数値に置き換え
                        buf = change_string(buff, " X ", " " & Format(y, "") & " ") ' "x"の文字を置き換え
                        y = valexp(0, buf)                ' 数式の計算
                        ' y軸の設定範囲と合わないときはNULLデータ
                        If y > repmaxy Or y < repminy Then y = -9.99999999E+99

                        '計算結果の格納
                        If y <> -9.99999999E+99 Then
                            fdat(i, j) = y
                        Else
                            fdat(i, j) = ""
                        End If
                    Next i
                Next j
            End If
        End If


        set_data = 0
        Exit Function

e_set_data:
        ' Any runtime error in the calculation ends here and returns 1 with this message.
        g_message = "計算が実行できませんでした。(set_data)"
        set_data = 1
        Exit Function

    End Function

    '***********************************************************
    '               結果グラフ表示(Sub cmdGraph1_Click)
    'データを設定する
    '***********************************************************
    Private Sub cmdGraph1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraph1.Click
        On Error GoTo e_cmdGraph1_Click
        Dim ret As Integer
        Dim j, i, cnt As Integer
        Dim nrow As Integer
        Dim phi As Double


        ' This default message is shown unless init_data or set_data replaced it.
        g_message = "処理できません。"
        ' ラジオボタンから表示モードを取得
        If rdbFixx.Checked = True Then
            dispmode = 0        ' 0 : x固定（n変化）
        Else
            dispmode = 1        ' 1：　x変化
        End If

        '初期設定
        ret = init_data()
        If ret = 1 Then GoTo e_cmdGraph1_Click
        'データ設定
        ret = set_data()
        If ret = 1 Then GoTo e_cmdGraph1_Click

        g_resgraphcaption = "散布図・関数グラフ"
        ' The graph type is passed to the graph form through a shared global.
        g_graphtype = 40
        '結果のサイズ設定
        If dispmode = 0 Then
            repdot = Val(txtDot.Text)
            ' Row sizing and row selection match cmdResult1_Click, so the grid and the graph show
            ' the same rows.
            g_resgraphrow = nprep \ repdot + 1
        Else
            g_resgraphrow = ndata
        End If
        g_resgraphcol = mline + ndot
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)


        '見出し
        g_resgraphdata(0, 0) = "k"

        '見出し
        If mline > 0 Then
            For i = 1 To mline
                ' Headers match the grid: the functions first, then the sum or product column.
                g_resgraphdata(0, i) = "関数" & Format(i, "")
            Next i
        End If
        For i = 1 To ndot
            If rdbSigma.Checked = True Then
                g_resgraphdata(0, mline + i) = "和"
            Else
                If rdbPi.Checked = True Then
                    g_resgraphdata(0, mline + i) = "積"
                End If
            End If
        Next i

        '結果格納
        cnt = 0
        If dispmode = 0 Then
            '第0列
            If chkPrime.Checked = False Then
                For j = 0 To nprep - 1
                    If j Mod repdot = 0 Then
                        ' Values are stored as numbers rather than formatted text, so the graph
                        ' can plot them directly.
                        g_resgraphdata(cnt + 1, 0) = rinit + repstart + j
                        cnt = cnt + 1
                    End If
                Next j
            Else
                For j = 0 To nprep - 1
                    If j Mod repdot = 0 Then
                        g_resgraphdata(cnt + 1, 0) = prime(pinit + repstart + j)
                        cnt = cnt + 1
                    End If
                Next j

            End If
            nrow = cnt

            '自変数の計算
            If mline > 0 Then
                For i = 0 To mline - 1
                    cnt = 0
                    For j = 0 To nprep - 1
                        If j Mod repdot = 0 Then
                            g_resgraphdata(cnt + 1, i + 1) = fdat(repstart + j, i)
                            cnt = cnt + 1
                        End If
                    Next j

                Next

            End If

            '第１列
            For i = 0 To ndot - 1
                cnt = 0
                For j = 0 To nprep - 1
                    If j Mod repdot = 0 Then
                        g_resgraphdata(cnt + 1, mline + i + 1) = rdat(repstart + j, i)
                        cnt = cnt + 1
                    End If
                Next j
            Next i
            g_resgraphrow = nrow
        Else

            '第１列
            If dispmode = 1 Then
                '第１列
                For j = 0 To ndata - 1
                    dx = (repmaxx - repminx) / (ndata - 1)      'x軸の刻み幅
                    phi = repminx + dx * j                      'x軸のデータ
                    ' The x value for this row, recomputed from the same step that set_data used.
                    g_resgraphdata(j + 1, 0) = phi
                    g_resgraphdata(j + 1, mline + 1) = rdat(j, 0)
                Next j

                '自変数の計算
                If mline > 0 Then
                    For j = 0 To ndata - 1
                        For i = 0 To mline - 1
                            g_resgraphdata(j + 1, i + 1) = fdat(j, i)
                        Next i
                    Next j
                End If
                g_resgraphrow = ndata
            End If
        End If

        'データを設定
        g_integer(0) = dispmode
        ' Settings reach the graph form through shared arrays: g_integer holds dispmode, mline and
        ' pimode in that order.
        g_integer(1) = mline
        g_integer(2) = pimode

        ' g_double holds the x minimum, y minimum, x maximum, y maximum, x step and y step, in
        ' that order.
        g_double(0) = repminx
        g_double(1) = repminy
        g_double(2) = repmaxx
        g_double(3) = repmaxy
        g_double(4) = repmesx
        g_double(5) = repmesy
        gs_axismode = 0
        If Not IsNothing(g_frmResultGraph) Then
            ' Any open graph is disposed before a new one is made from the data set above.
            g_frmResultGraph.Dispose()
        End If
        g_frmResultGraph = New frmResultGraph()
        If chkDivColor.Checked = True Then
            ' The check box state is passed on as divcolor, 1 or 0.
            g_frmResultGraph.divcolor = 1
        Else
            g_frmResultGraph.divcolor = 0
        End If

        ' Refreshing the picture box makes the new graph draw with the data and settings filled
        ' above.
        g_frmResultGraph.pctGraph.Refresh()

        Exit Sub

e_cmdGraph1_Click:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    '***********************************************************
    '               CLボタン（Sub cmdCL_Click）
    '***********************************************************
    Private Sub cmdCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCL.Click
        ' Clearing the y entries makes the next run use the wide ±9.99999999E+99 defaults, so no
        ' function value is blanked.
        txtMiny.Text = ""
        txtMaxy.Text = ""
        txtMesy.Text = ""
    End Sub

    Private Sub rdbSigma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSigma.CheckedChanged
        ' The label always shows the text of the selected operation button.
        lblSum.Text = rdbSigma.Text
    End Sub

    Private Sub rdbPi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPi.CheckedChanged
        lblSum.Text = rdbPi.Text
    End Sub

    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        Dim s As String
        s = "和と積の公式例"
        ' Writes the example formulas one line at a time through resprint.
        resprint(s)
        s = ""
        resprint(s)
        s = "オイラーの素数公式（素数だけを使う）"
        resprint(s)
        s = "Πk=2,∞ 1/(1-1/k^2) =pi^2/6"
        resprint(s)
        s = "同じ値になる式として"
        resprint(s)
        s = "∑ k=1,∞ 1/k^2 = pi^2/6"
        resprint(s)
        s = ""
        resprint(s)
        s = "ウォリスの公式"
        resprint(s)
        s = "Πk=1,∞ (2*k)^2/(2*k-1)/(2*k+1) =pi/2"
        resprint(s)
        s = ""
        resprint(s)
        s = "以後追加予定"
        resprint(s)

        g_restextcaption = "解説"
        '結果の表示
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        ' Any open text window is replaced by a new 520 × 300 one, titled with g_restextcaption.
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300

    End Sub
End Class
