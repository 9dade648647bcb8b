' Runs rough-set analyses on the table that stat_makedata loads into gs_data: lower and upper
' approximations, decision matrices, decision rules with C.I. values, multi-decider rules,
' reductions of the information table, and a discernibility matrix with its reducts. The first
' multino columns are decision columns and the next nitem columns are condition columns. Each
' button handler rebuilds the shared fields in a fixed order: set_basicdata, then set_sortdata,
' set_uset, set_dmatrix, set_rule and set_rtable, each reading what the previous step left behind.
' Boolean formulas are plain strings, with "&" joining the values of one conjunction and "|"
' joining alternatives; opand, opor, opandor and reduct_andor combine and simplify them. Results
' are written into the global grid and text buffers and shown through new frmResultGrid or
' frmResultText windows.
Option Compare Text
Imports System.Math
Public Class frmRough
    '-----------------------------------------------------------------------
    Dim nclass As Integer      '決定クラス
    ''' <summary>
    ''' Sorted distinct decision values. The position of a value here is the class index k (cl or ni
    ''' elsewhere) used by elseset, underset, upperset and the rule functions.
    ''' </summary>
    Dim dclass() As String
    '複数選好用変数
    Dim yno As Integer
    ''' <summary>
    ''' Record indices whose value in the current decision column equals the chosen class, filled by
    ''' set_rtable with yno as the count. The second index of rtable and the per-object grid columns
    ''' follow this order.
    ''' </summary>
    Dim ydata() As Integer
    Dim ymax As Integer
    ''' <summary>
    ''' The condition columns of gs_data start at index multino. In single-decider mode this is 1,
    ''' so column 0 is the decision.
    ''' </summary>
    Dim multino As Integer     '決定者数（複数決定者用の変数）
    Dim multimode As Integer   '決定者モード（0:単一決定者、1:複数決定者）
    Dim nitem As Integer       '決定属性数（複数決定属性用の変数）
    ''' <summary>
    ''' Each condition column's sorted distinct values, appended column after column. rsort uses a
    ''' value's position here as its sort key.
    ''' </summary>
    Dim ssort() As String      'ソートデータの取得
    Dim nsort As Integer
    'ラフ集合
    Dim elseno() As Integer       'ELSE部オブジェクト数
    ''' <summary>
    ''' Row k holds the records whose decision differs from class k. Each row is as wide as the
    ''' record count, so it can hold every record.
    ''' </summary>
    Dim elseset(,) As Integer     'ELSE部オブジェクト集合
    Dim underno() As Integer      '下近似オブジェクト数
    ''' <summary>
    ''' After set_uset finishes, the first underno(k) entries of row k are in the order bubble_sort
    ''' leaves them.
    ''' </summary>
    Dim underset(,) As Integer    '下近似オブジェクト集合
    Dim upperno() As Integer      '上近似オブジェクト数
    Dim upperset(,) As Integer    '上近似オブジェクト集合
    Dim maxunder As Integer       '下近似の最大オブジェクト数
    Dim maxelse As Integer        'ELSE部の最大オブジェクト数
    ''' <summary>
    ''' Cell (i, j) holds the condition values of lower-approximation member i that differ from
    ''' those of else member j, joined with "|". Rule generation ANDs these disjunctions together.
    ''' </summary>
    Dim dmatrix(,) As String      '決定行列
    ''' <summary>
    ''' Formula in disjunctive form: rules are separated by "|", and each rule is its condition
    ''' values joined by "&amp;".
    ''' </summary>
    Dim srule As String           '決定ルール
    Dim rtable(,) As Integer      'ルールテーブル
    Dim nrule As Integer          '決定ルール数
    Dim rname() As String         '決定ルール名
    ''' <summary>
    ''' Upper index for the scratch arrays used to split formulas and collect classes; Load sets it
    ''' to 5000. nrough2 (50000) sizes the accumulators for merged multi-decider rules.
    ''' </summary>
    Dim nrough As Integer         '決定ルール数の配列最大数
    Dim nrough2 As Integer
    ''' <summary>
    ''' cinum/ciden for each rule. It is handed to bubble_sort to order the rules for display.
    ''' </summary>
    Dim ci() As Double
    Dim ciden() As Integer        'C.I.の分母（ルールフィット数）
    Dim cinum() As Integer        'C.I.の分子（（複数決定者の時は和））
    Dim tno As Integer            '複数決定者用変数
    ''' <summary>
    ''' Rule names merged across deciders. Each name is normalised by rsort, so the same condition
    ''' set produced by different deciders compares equal as a string. tno is the count.
    ''' </summary>
    Dim tname() As String         '複数決定者用変数
    ''' <summary>
    ''' Entry (rule, record) is 1 when the record's condition values include every term of merged
    ''' rule tname(rule).
    ''' </summary>
    Dim ftable(,) As Integer      'ルール適合テーブル
    ''' <summary>
    ''' One value per record: the share of decision columns whose value equals the chosen class.
    ''' </summary>
    Dim fratio() As Double        'ルール適合率
    Dim dfitmode As Integer       'ルール適合モード
    ''' <summary>
    ''' Only cells with j &gt;= i are filled by set_imat.
    ''' </summary>
    Dim imat(,) As String         '識別行列
    Dim dreduct As String         '決定表縮小結果
    '-----------------------------------------------------------------------
    Private Sub frmRough_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmRough = Nothing          'この子フォームをクリア。
    End Sub
    Public Sub New()
        'このフォーム デザインで必要です。
        InitializeComponent()
        ' Calling Show inside the constructor raises Load, so nrough and nrough2 are set before
        ' any button handler sizes arrays from them.
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    Private Sub frmRough_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期設定
        Me.Top = 0
        ' Places the form at the top edge, with its right edge 25 pixels inside the MDI parent's
        ' width.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        nrough = 5000
        nrough2 = 50000
    End Sub
    Private Sub cmdVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVar.Click
        gs_sethidden = 1
        ' The flag is set before frmSt_Set is constructed, so it is already in place when that
        ' constructor runs.
        g_frmSt_Set = New frmSt_Set
    End Sub
    ''' <summary>
    ''' Conjunction treated as a set union: the terms of s1 are kept in order, and each term of s2
    ''' is appended unless it is already present. Comparison is case-insensitive because of Option
    ''' Compare Text. Example: opand("a&amp;b", "b&amp;c") gives "a&amp;b&amp;c". If either argument
    ''' is empty the result is "".
    ''' </summary>
    Private Function opand(ByVal s1 As String, ByVal s2 As String) As String
        'AND演算
        'and(and(s1,s2),or(s1,s2))

        Dim i, j As Integer
        Dim k As Integer
        Dim s0, s As String
        Dim ns(1) As String
        Dim nd(1) As Integer
        Dim dand(1, nrough) As String   'and要素
        If (s1 = "" Or s2 = "") = True Then
            Return ""
        End If
        ' The trailing "&" makes the last term end with a delimiter, so the split loop emits it. A
        ' delimiter at position 1 (an empty token) stops the split.
        ns(0) = s1 & "&"
        ns(1) = s2 & "&"
        For i = 0 To 1
            s0 = ns(i)
            nd(i) = 0
            j = InStr(1, s0, "&")
            While j > 0
                If j = 1 Then
                    Exit While
                End If
                s = SLeft(s0, j - 1)
                dand(i, nd(i)) = s
                nd(i) = nd(i) + 1
                s0 = SRight(s0, Len(s0) - j)
                j = InStr(1, s0, "&")
            End While
        Next
        Dim st As String
        '基底ベクトルに探索ベクトルをAND演算していく
        st = ns(0)
        ' st starts as s1 plus its trailing "&". The final SLeft removes that last character, so
        ' the result never ends with a delimiter.
        For i = 0 To nd(1) - 1
            k = 0
            For j = 0 To nd(0) - 1
                If dand(1, i) = dand(0, j) Then
                    k = 1
                    Exit For
                End If
            Next
            If k = 0 Then
                st = st & dand(1, i) & "&"
            End If
        Next
        opand = SLeft(st, Len(st) - 1)
        Exit Function

    End Function
    ''' <summary>
    ''' Product of two "|"-disjunctions: every pair of terms, one from each side, is conjoined with
    ''' opand, the products are joined with "|", and the result is simplified by reduct_andor.
    ''' Example: opandor("a|b", "c") builds "a&amp;c|b&amp;c". Returns "" if either side is empty
    ''' and "error" on a runtime error, such as more than nrough+1 terms.
    ''' </summary>
    Private Function opandor(ByVal s1 As String, ByVal s2 As String) As String
        'OR演算
        'or(andor(s1,s2),andor(s3,s4))
        On Error GoTo errhand
        Dim s0, s As String
        Dim ns(1) As String
        Dim nd(1) As Integer
        Dim dand(1, nrough) As String   'or要素
        Dim i, j, k As Integer
        If (s1 = "" Or s2 = "") = True Then
            opandor = ""
            Exit Function
        End If
        ns(0) = s1 & "|"
        ns(1) = s2 & "|"
        For i = 0 To 1
            s0 = ns(i)
            nd(i) = 0
            j = InStr(1, s0, "|")
            While j > 0
                If j = 1 Then
                    Exit While
                End If
                s = SLeft(s0, j - 1)
                dand(i, nd(i)) = s
                nd(i) = nd(i) + 1
                s0 = SRight(s0, Len(s0) - j)
                j = InStr(1, s0, "|")
            End While
        Next
        opandor = ""
        For i = 0 To nd(0) - 1
            For j = 0 To nd(1) - 1
                opandor = opandor & opand(dand(0, i), dand(1, j)) & "|"
            Next
        Next
        ' Absorption keeps repeated products from growing, for example "a|a&b" collapses to "a".
        opandor = SLeft(opandor, Len(opandor) - 1)
        '簡単化アルゴリズム
        opandor = reduct_andor(opandor)
        Exit Function
errhand:
        opandor = "error"
    End Function
    ''' <summary>
    ''' Absorption test between two conjunctions. If every term of the shorter one appears in the
    ''' longer one, only the shorter is returned; otherwise the result is "s1|s2". Callers detect
    ''' absorption by the absence of "|". Example: opor("a", "a&amp;b") gives "a", while
    ''' opor("a&amp;c", "a&amp;b") gives "a&amp;c|a&amp;b".
    ''' </summary>
    Private Function opor(ByVal s1 As String, ByVal s2 As String) As String
        'OR演算
        Dim j, k, m, n, f As Integer
        Dim s0, s, st As String
        Dim nd(1) As Integer
        Dim dand(1) As String   'or項
        Dim ddat(1, nrough) As String
        Dim nin, nout As Integer
        If s1 = "" Then
            opor = s2
        ElseIf s2 = "" Then
            opor = s1
        End If
        dand(0) = s1 & "&"
        dand(1) = s2 & "&"
        For j = 0 To 1
            s0 = dand(j)
            nd(j) = 0
            k = InStr(1, s0, "&")
            While k > 0
                If k = 1 Then
                    Exit While
                End If
                s = SLeft(s0, k - 1)
                ddat(j, nd(j)) = s
                nd(j) = nd(j) + 1
                s0 = SRight(s0, Len(s0) - k)
                k = InStr(1, s0, "&")
            End While
        Next

        ' nin becomes the longer term list. On a tie nout is 1, so s2 is tested, and for identical
        ' sets s2 is what is returned.
        If nd(0) < nd(1) Then
            nin = 1
            nout = 0
        Else
            nin = 0
            nout = 1
        End If
        n = 0
        For j = 0 To nd(nout) - 1
            f = 0
            For k = 0 To nd(nin) - 1
                If ddat(nout, j) = ddat(nin, k) Then
                    f = 1
                    Exit For
                End If
            Next
            If f = 0 Then
                n = 1
                Exit For
            End If
        Next
        If n = 0 Then
            st = SLeft(dand(nout), Len(dand(nout)) - 1)
        Else
            st = s1 & "|" & s2
        End If
        opor = st
    End Function
    ''' <summary>
    ''' Splits on "|" and merges each term into the first kept term that absorbs it or is absorbed
    ''' by it; otherwise the term is appended. If any merge happened, the result is processed again
    ''' recursively. A merging pass always outputs fewer terms than it read, so the recursion ends.
    ''' Example: for "a&amp;b|a|c", "a" replaces "a&amp;b" and "c" is appended; the pass over "a|c"
    ''' merges nothing and returns it.
    ''' </summary>
    Private Function reduct_andor(ByVal st As String) As String
        'AND-OR式の縮小（簡単化）
        '項を分解して、項間の関係が包含なら長い方を消す
        On Error GoTo errhand
        Dim i, j, m As Integer
        Dim s0, s As String
        Dim n As Integer
        Dim ndat As Integer
        Dim nd(1) As Integer
        Dim dand(0, nrough) As String   'から要素
        Dim dor(0, nrough) As String    'or要素
        Dim f As Integer
        Dim fin As Integer
        s0 = st & "|"
        n = 0
        m = InStr(1, s0, "|")
        While m > 0
            If m = 1 Then
                Exit While
            End If
            s = SLeft(s0, m - 1)
            dand(0, n) = s
            n = n + 1
            s0 = SRight(s0, Len(s0) - m)
            m = InStr(1, s0, "|")
        End While
        fin = 0
        ndat = 0
        For i = 0 To n - 1
            If i = 0 Then
                dor(0, 0) = dand(0, 0)
                ndat = ndat + 1
            Else
                f = 0
                For j = 0 To ndat - 1
                    ' Only the first partner that absorbs is updated. A replaced term that could
                    ' now absorb a later kept term is handled on the recursive pass, because fin
                    ' is set.
                    s = opor(dor(0, j), dand(0, i))
                    m = InStr(1, s, "|")
                    If m = 0 Then
                        dor(0, j) = s
                        f = 1
                        fin = 1
                        Exit For
                    End If
                Next
                If f = 0 Then
                    dor(0, ndat) = dand(0, i)
                    ndat = ndat + 1
                End If
            End If
        Next
        s = ""
        For i = 0 To ndat - 1
            s = s & dor(0, i) & "|"
        Next
        s = SLeft(s, Len(s) - 1)
        If fin = 0 Then
            reduct_andor = s
        Else
            reduct_andor = reduct_andor(s)
        End If
        Exit Function
errhand:
        reduct_andor = "error"
    End Function
    ''' <summary>
    ''' Loads the table through stat_makedata(4), splits its columns into decision and condition
    ''' parts according to multimode, and collects the distinct decision values. In multi mode,
    ''' values from every decision column are pooled, so any value used by any decider becomes a
    ''' class. Returns 0 on success, or 1 with g_message set.
    ''' </summary>
    Private Function set_basicdata() As Integer
        '基本データの設定
        On Error GoTo errhand
        Dim i, ii, j, o, k As Integer
        Dim c() As Integer
        Dim f As Integer
        Dim nsort As Integer

        o = 4
        i = stat_makedata(o)
        ' A return value of 1 from stat_makedata is treated as failure.
        If i = 1 Then GoTo errhand
        If multimode = 0 Then
            multino = 1
            nitem = gs_varnumber - 1
        Else
            ' In multi mode the number of leading decision columns comes from txtNItem. Val yields
            ' 0 for non-numeric text.
            multino = Val(txtNItem.Text)
            nitem = gs_varnumber - multino
        End If
        k = gs_recnumber(0)
        ReDim dclass(nrough)
        nclass = 0     '決定クラス数
        For ii = 0 To multino - 1
            For i = 0 To k - 1
                If nclass = 0 Then
                    dclass(nclass) = gs_data(i, ii)
                    nclass = nclass + 1
                Else
                    f = 0
                    For j = 0 To nclass - 1
                        If gs_data(i, ii) = dclass(j) Then
                            f = 1
                            Exit For
                        End If
                    Next
                    If f = 0 Then
                        dclass(nclass) = gs_data(i, ii)
                        nclass = nclass + 1
                    End If
                End If
            Next
        Next
        ' dclass is trimmed to the actual count and then sorted, so combo box entries and class
        ' indices follow the sorted order.
        ReDim Preserve dclass(nclass - 1)
        ReDim c(nclass - 1)
        str_bubble_sort(nclass, dclass, c, 0)        '決定クラスのソート
        set_basicdata = 0
        Exit Function
errhand:
        set_basicdata = 1
        g_message = "基本設定に問題があります。(set_basicdata)"
    End Function
    ''' <summary>
    ''' For decision column dvar and each class k, builds the else set, the lower approximation and
    ''' the upper approximation. Two records are indiscernible when all nitem condition columns are
    ''' equal. If record i of class k has an indiscernible record j with a different decision, both
    ''' i and j go into the upper set only. If it has none, i goes into both sets. Example: r1
    ''' (class X) and r2 (class Y) share all condition values, so r1 is left out of lower X and
    ''' upper X gets both r1 and r2.
    ''' </summary>
    Private Function set_uset(ByVal dvar As Integer) As Integer
        'U = ELSEU下近似U上近似
        On Error GoTo errhand
        Dim c, i, j, k, n As Integer
        Dim f As Integer
        Dim fo As Integer
        Dim m As Integer
        Dim p As Integer
        Dim set1() As Double
        Dim ksort() As Integer
        Dim h As Integer
        m = gs_recnumber(0)
        ReDim elseno(nclass - 1)
        ReDim elseset(nclass - 1, m - 1)
        ReDim underno(nclass - 1)
        ReDim upperno(nclass - 1)
        ReDim underset(nclass - 1, m - 1)
        ReDim upperset(nclass - 1, m - 1)
        '基礎集合（決定クラス以外）の設定
        For k = 0 To nclass - 1
            elseno(k) = 0
            underno(k) = 0
            upperno(k) = 0
            For i = 0 To m - 1
                If gs_data(i, dvar) = dclass(k) Then
                    '当該決定クラスの時
                    p = 0
                    ' The inner scan includes j = i. That match has the same decision, so it never
                    ' sets p.
                    For j = 0 To m - 1
                        '決定クラス判定
                        f = 0
                        For c = 0 To nitem - 1
                            '決定属性判定
                            If gs_data(j, multino + c) <> gs_data(i, multino + c) Then
                                f = 1
                                Exit For
                            End If
                        Next
                        ' Upper-set members are checked for duplicates because one record j can be
                        ' indiscernible from several members of class k.
                        If f = 0 Then
                            '決定属性が構成員の時
                            If gs_data(j, dvar) <> dclass(k) Then
                                '決定クラスが異なれば上近似に入れる
                                fo = 0
                                For c = 0 To upperno(k) - 1
                                    If upperset(k, c) = i Then
                                        fo = 1
                                        Exit For
                                    End If
                                Next
                                If fo = 0 Then
                                    upperset(k, upperno(k)) = i
                                    upperno(k) = upperno(k) + 1
                                End If
                                fo = 0
                                For c = 0 To upperno(k) - 1
                                    If upperset(k, c) = j Then
                                        fo = 1
                                        Exit For
                                    End If
                                Next
                                If fo = 0 Then
                                    upperset(k, upperno(k)) = j
                                    upperno(k) = upperno(k) + 1
                                End If

                                p = 1
                            End If
                        End If
                    Next
                    ' A record i of class k reaches this point only once per k, and it cannot have
                    ' been added earlier as some j, because every j added above has a different
                    ' decision. So no duplicate check is needed here.
                    If p = 0 Then
                        '決定クラスが異なる対象がない時の処理
                        underset(k, underno(k)) = i
                        underno(k) = underno(k) + 1
                        upperset(k, upperno(k)) = i
                        upperno(k) = upperno(k) + 1
                    End If
                Else
                    '当該決定クラスではない時
                    elseset(k, elseno(k)) = i
                    elseno(k) = elseno(k) + 1
                End If
            Next
        Next
        '下近似、上近似のオブジェクト番号をソート
        For k = 0 To nclass - 1
            '-----------------------------------------------
            ReDim set1(underno(k) - 1)
            ' The indices are copied into a Double array because bubble_sort takes one. They are
            ' written back as integers after sorting.
            ReDim ksort(underno(k) - 1)
            For i = 0 To underno(k) - 1
                set1(i) = underset(k, i)
            Next
            n = bubble_sort(underno(k), set1, ksort, 0)
            If n = 1 Then GoTo errhand
            For i = 0 To underno(k) - 1
                underset(k, i) = set1(i)
            Next
            '-----------------------------------------------
            ReDim set1(upperno(k) - 1)
            ReDim ksort(upperno(k) - 1)
            For i = 0 To upperno(k) - 1
                set1(i) = upperset(k, i)
            Next
            n = bubble_sort(upperno(k), set1, ksort, 0)
            If n = 1 Then GoTo errhand
            For i = 0 To upperno(k) - 1
                upperset(k, i) = set1(i)
            Next
        Next
        ' maxunder and maxelse size dmatrix so that one allocation fits any class.
        maxunder = 0
        maxelse = 0
        For i = 0 To nclass - 1
            If underno(i) > maxunder Then
                maxunder = underno(i)
            End If
            If elseno(i) > maxelse Then
                maxelse = elseno(i)
            End If
        Next
        set_uset = 0
        Exit Function
errhand:
        set_uset = 1
        g_message = "上下近似の設定に問題があります。(set_uset)"
    End Function
    ''' <summary>
    ''' Builds the decision matrix of class cl between its lower-approximation members and its else
    ''' members. Cells hold differing values, not attribute names, so rules come out as condition
    ''' values. Example: a lower member with (A=1, B=2) against an else member with (A=1, B=3) gives
    ''' the cell "2".
    ''' </summary>
    Private Function set_dmatrix(ByVal cl As Integer) As Integer
        '決定行列の設定
        On Error GoTo errhand
        Dim i, j, k As Integer
        Dim m As Integer
        m = gs_recnumber(0)
        ReDim dmatrix(maxunder - 1, maxelse - 1)
        For i = 0 To underno(cl) - 1
            For j = 0 To elseno(cl) - 1
                dmatrix(i, j) = ""
                For k = 0 To nitem - 1
                    If gs_data(underset(cl, i), multino + k) <> gs_data(elseset(cl, j), multino + k) Then
                        dmatrix(i, j) = dmatrix(i, j) & gs_data(underset(cl, i), multino + k) & "|"
                    End If
                Next
                ' Removes the trailing "|" left by the loop.
                dmatrix(i, j) = SLeft(dmatrix(i, j), Len(dmatrix(i, j)) - 1)
            Next
        Next
        set_dmatrix = 0
        Exit Function
errhand:
        set_dmatrix = 1
        g_message = "決定表の計算に問題があります。(set_dmatrix)"
    End Function
    '-----------------------------------------------------------------------
    Private Function set_sortdata() As Integer
        '法則売得用のソートデータ（0 , 25）等を設定
        '単一決定者のデータのみ対象
        On Error GoTo errhand
        Dim c, d, i, j As Integer
        Dim f As Integer
        Dim nd As Integer       'ソート用データの数
        Dim dd() As String
        Dim ks() As Integer
        ReDim ssort(nrough)     'ソートデータ
        nsort = 0                '決定クラス数
        For c = 0 To nitem - 1      'ソート対象の変数
            nd = 0
            ReDim dd(nrough)
            For d = 0 To gs_recnumber(0) - 1
                If d = 0 Then
                    dd(nd) = gs_data(d, multino + c)
                    nd = nd + 1
                Else
                    f = 0
                    For i = 0 To nd - 1
                        If dd(i) = gs_data(d, multino + c) Then
                            f = 1
                            Exit For
                        End If
                    Next
                    If f = 0 Then
                        dd(nd) = gs_data(d, multino + c)
                        nd = nd + 1
                    End If
                End If
            Next
            ' ks is needed only by the sort call; the return value j is not checked.
            ReDim ks(nd - 1)
            j = str_bubble_sort(nd, dd, ks, 0)           '決定クラスのソート
            For d = 0 To nd - 1
                ssort(nsort) = dd(d)
                nsort = nsort + 1
            Next
        Next
        ReDim Preserve ssort(nsort - 1)
        set_sortdata = 0
        Exit Function
errhand:
        set_sortdata = 1
        g_message = "ソートデータの設定に問題があります。(set_sortdata)"
    End Function
    ''' <summary>
    ''' Rewrites a rule's "&amp;" terms in ssort order, so the same set written in different orders
    ''' becomes one identical string. This matters for the display and for the merge by name in
    ''' cmdDRule2_Click. A term's key is its first position in ssort, and a term that is not found
    ''' keeps key 0. Example: with ssort = 1, 2, x, y, the terms of "y&amp;1" get keys 3 and 0, and
    ''' the string is rebuilt in the order bubble_sort leaves in key.
    ''' </summary>
    Private Function rsort(ByVal st As String) As String
        'ルール条件部のソート
        Dim i, j, k As Integer
        Dim s0 As String
        Dim ns As Integer
        Dim ss() As String
        ReDim ss(gs_varnumber - 2)
        ns = 0
        s0 = st & "&"
        k = InStr(1, s0, "&")
        While k > 0
            If k = 1 Then
                Exit While
            End If
            ss(ns) = SLeft(s0, k - 1)
            ns = ns + 1
            s0 = SRight(s0, Len(s0) - k)
            k = InStr(1, s0, "&")
        End While
        ' sw and key are sized only after splitting, because the term count is unknown until then.
        Dim sw(ns - 1) As Double
        Dim key(ns - 1) As Integer
        For i = 0 To ns - 1
            For j = 0 To nsort - 1
                If ss(i) = ssort(j) Then
                    sw(i) = j
                    Exit For
                End If
            Next
        Next
        k = bubble_sort(ns, sw, key, 0)
        Dim s As String
        s = ""
        For i = 0 To ns - 1
            s = s & ss(key(i)) & "&"
        Next
        rsort = SLeft(s, Len(s) - 1)
    End Function
    '-----------------------------------------------------------------------
    Public Structure equivdata
        Dim numeq As Integer      '同値類集合数
        Dim neq() As Integer      '同値類個数
        Dim equiv(,) As Integer   '同値類属性(集合、元)
    End Structure
    ''' <summary>
    ''' Partitions the records by the columns listed in vno(0..nv-1). Each record is compared with
    ''' the first member of every existing block. Blocks are numbered in order of their first
    ''' record, and members are ascending, so equal partitions always produce equal arrays. Example:
    ''' selected values a, b, a for records 0, 1, 2 give blocks {0, 2} and {1}. Returns 1 on error.
    ''' </summary>
    Private Function set_equiv(ByVal nv As Integer, ByVal vno() As Integer, _
                               ByRef eq As equivdata) As Integer
        '選択属性により同値類を作成
        On Error GoTo errhand
        Dim i, j, k As Integer
        Dim nr As Integer
        Dim f As Integer
        nr = gs_recnumber(0)
        ReDim eq.equiv(nr - 1, nr - 1)
        ReDim eq.neq(nr - 1)
        eq.numeq = 0        '同値類集合数
        For i = 0 To nr - 1
            eq.neq(i) = 0
        Next
        For i = 0 To nr - 1
            If i = 0 Then
                '第一データの時
                eq.equiv(0, 0) = i
                eq.neq(0) = 1
                eq.numeq = 1
            Else
                '既存の同値類に入れる
                f = 0
                For j = 0 To eq.numeq - 1
                    Dim fne As Integer
                    fne = 0
                    For k = 0 To nv - 1
                        ' Comparing against the block's first member is enough, because every
                        ' member of a block has the same selected values.
                        If gs_data(i, vno(k)) <> gs_data(eq.equiv(j, 0), vno(k)) Then
                            fne = 1
                            Exit For
                        End If
                    Next
                    If fne = 0 Then
                        '既存の同値類に入れる
                        eq.equiv(j, eq.neq(j)) = i
                        eq.neq(j) = eq.neq(j) + 1
                        f = 1
                        Exit For
                    End If
                Next
                If f = 0 Then
                    '新規の同値類
                    eq.equiv(eq.numeq, 0) = i
                    eq.neq(eq.numeq) = 1
                    eq.numeq = eq.numeq + 1
                End If
            End If
        Next
        set_equiv = 0
        Exit Function
errhand:
        set_equiv = 1
    End Function
    ''' <summary>
    ''' Compares two partitions cell by cell. Because set_equiv orders blocks and members
    ''' canonically, identical partitions always match exactly. Returns 0 for equal, 1 for different
    ''' and -99 on error.
    ''' </summary>
    Private Function chk_equiv(ByVal eq1 As equivdata, ByVal eq2 As equivdata) As Integer
        '縮約可能判定
        On Error GoTo errhand
        Dim i, j As Integer
        If eq1.numeq <> eq2.numeq Then
            chk_equiv = 1               '縮約不能（1を返す）
            Exit Function
        End If
        For i = 0 To eq1.numeq - 1
            If eq1.neq(i) <> eq2.neq(i) Then
                chk_equiv = 1               '縮約不能（1を返す）
                Exit Function
            End If
            For j = 0 To eq1.neq(i) - 1
                If eq1.equiv(i, j) <> eq2.equiv(i, j) Then
                    chk_equiv = 1               '縮約不能（1を返す）
                    Exit Function
                End If
            Next
        Next
        chk_equiv = 0               '縮約可能（0を返す）
        Exit Function
errhand:
        chk_equiv = -99
    End Function
    ''' <summary>
    ''' Reduces the information table using all gs_varnumber columns, with no split into decision
    ''' and condition columns. Starting from the partition by every column, it tries column subsets
    ''' of size 1, 2 and so on, and records each subset whose partition is the same. It stops after
    ''' the first size that has any match. The full set always matches at nc = nv, so at least one
    ''' result is printed. Example: if no single column works but {A, B} and {A, C} do, both are
    ''' listed.
    ''' </summary>
    Private Sub cmbReduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReduct.Click
        '情報表縮約
        On Error GoTo errhand
        g_message = "縮約の計算に問題があります。"

        Dim c, d, i, j As Integer
        Dim k As Integer
        Dim f As Integer
        Dim nv, nr As Integer
        Dim nc As Integer
        Dim v() As Integer
        Dim kv(,) As Integer
        Dim rv(,) As Integer
        Dim num() As Integer
        Dim numv As Integer
        Dim knum As Integer
        Dim flg As Integer
        Dim nvar As Integer
        Dim ivar() As Integer
        Dim eq As equivdata
        Dim eqn As equivdata

        '基本データの設定
        k = 4
        i = stat_makedata(k)
        If i = 1 Then GoTo errhand
        nv = gs_varnumber
        nr = gs_recnumber(0)
        ReDim v(nv - 1)
        For i = 0 To nv - 1
            v(i) = i
        Next
        ' num and rv hold up to nrough+1 matching subsets.
        ReDim num(nrough)
        ReDim rv(nrough, nv - 1)
        nvar = gs_varnumber
        ReDim ivar(nvar - 1)
        For i = 0 To nvar - 1
            ivar(i) = i
        Next
        eq.numeq = 0
        ReDim eq.neq(0)
        ReDim eq.equiv(0, 0)
        eqn.numeq = 0
        ReDim eqn.neq(0)
        ReDim eqn.equiv(0, 0)

        ' The reference partition uses every column.
        i = set_equiv(nvar, ivar, eq)
        If i = 1 Then GoTo errhand
        resprint("選択属性")
        resprints("  ")
        For i = 0 To nvar - 1
            If i < nvar - 1 Then
                resprints(gs_varname(ivar(i)) & ", ")
            Else
                resprint(gs_varname(ivar(i)))
            End If
        Next
        resprint("同値類集合")
        resprints("  ")
        For i = 0 To eq.numeq - 1
            resprints("{")
            For j = 0 To eq.neq(i) - 1
                If j < eq.neq(i) - 1 Then
                    resprints(gs_recname1(eq.equiv(i, j)) & ",")
                Else
                    resprints(gs_recname1(eq.equiv(i, j)))
                End If
            Next
            If i < eq.numeq - 1 Then
                resprints("},")
            Else
                resprints("}")
            End If
        Next
        resprint("")
        k = 0   '安定性フラグ
        numv = 0   '縮約可能集合数
        For nc = 1 To nv
            '組み合わせ計算
            nr = combin(nv, nc)
            ReDim kv(nr - 1, nc - 1)
            i = combrep(0, nv, nc, v, kv)
            If i = 1 Then GoTo errhand
            For i = 0 To nr - 1
                nvar = nc
                ReDim ivar(nvar - 1)
                For j = 0 To nvar - 1
                    ivar(j) = kv(i, j)
                Next
                f = set_equiv(nvar, ivar, eqn)
                If f = 1 Then GoTo errhand
                j = chk_equiv(eq, eqn)
                If j = 0 Then
                    '縮約可能
                    num(numv) = nc
                    For j = 0 To nc - 1
                        rv(numv, j) = kv(i, j)
                    Next
                    numv = numv + 1
                    k = 1
                End If
            Next
            ' The flag is checked only after every subset of the current size has been tried, so
            ' all matching subsets of the smallest size are reported.
            If k = 1 Then
                Exit For
            End If
        Next


        resprint("情報表縮約結果")
        For i = 0 To numv - 1
            resprints(RSet(Format(i + 1, ""), 3) & ") ")
            For j = 0 To num(i) - 1
                If j < num(i) - 1 Then
                    resprints(gs_varname(rv(i, j)) & ", ")
                Else
                    resprints(gs_varname(rv(i, j)))
                End If
            Next
            resprint("")
        Next
        '----------------------------------------------------------------------------
        g_restextcaption = "情報表縮約"
        ' The result window is rebuilt after the caption and text are set, replacing any earlier
        ' one.
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Single-decider mode with column 0 as the decision. Runs set_basicdata and set_uset, then
    ''' prints each class's lower and upper approximations by record name.
    ''' </summary>
    Private Sub cmdUnder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnder.Click
        '下近似・上近似
        On Error GoTo errhand
        g_message = "下近似・上近似の計算に問題があります。"
        multimode = 0
        Dim c, i As Integer
        Dim k As Integer

        k = set_basicdata()
        If k = 1 Then GoTo errhand
        k = set_uset(0)
        If k = 1 Then GoTo errhand
        For i = 0 To nclass - 1
            resprint("決定クラス：" & dclass(i))
            resprint("  下近似")
            resprints("    ")
            For c = 0 To underno(i) - 1
                If c < underno(i) - 1 Then
                    resprints(gs_recname1(underset(i, c)) & ", ")
                Else
                    resprints(gs_recname1(underset(i, c)))
                End If
            Next
            resprint("")
            resprint("  上近似")
            resprints("    ")
            For c = 0 To upperno(i) - 1
                If c < upperno(i) - 1 Then
                    resprints(gs_recname1(upperset(i, c)) & ", ")
                Else
                    resprints(gs_recname1(upperset(i, c)))
                End If
            Next
            resprint("")
            resprint("")
        Next
        g_restextcaption = "下近似・上近似"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        Exit Sub
errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Fills cmbDClass with the sorted distinct values of column 0. These are the same classes
    ''' set_basicdata finds in single mode, so the combo text can be matched against dclass later.
    ''' Any error exits silently.
    ''' </summary>
    Private Sub cmdInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInput.Click
        '決定クラスの検索
        On Error GoTo errhand
        Dim c, d, i As Integer
        Dim k As Integer
        Dim ns As Integer
        Dim n As Integer
        Dim f As Integer
        Dim dd() As String
        Dim nsort() As Integer

        k = 4
        i = stat_makedata(k)
        If i = 1 Then Exit Sub
        ns = gs_varnumber
        n = gs_recnumber(0)
        ReDim dd(n - 1)
        d = 0
        For i = 0 To n - 1
            If d = 0 Then
                dd(d) = gs_data(i, 0)
                d = d + 1
            Else
                f = 0
                For c = 0 To d - 1
                    If gs_data(i, 0) = dd(c) Then
                        f = 1
                        Exit For
                    End If

                Next
                If f = 0 Then
                    dd(d) = gs_data(i, 0)
                    d = d + 1
                End If
            End If
        Next
        ReDim nsort(d - 1)
        c = str_bubble_sort(d, dd, nsort, 0)
        cmbDClass.Items.Clear()
        For i = 0 To d - 1
            cmbDClass.Items.Add(dd(i))
        Next
        ' Preselects the first, smallest, class.
        cmbDClass.Text = cmbDClass.Items(0)
        Exit Sub
errhand:
    End Sub
    ''' <summary>
    ''' Single mode. Builds the approximations and then the decision matrix for the class selected
    ''' in cmbDClass, and shows it with lower members as rows and else members as columns.
    ''' </summary>
    Private Sub cmdDMatrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDMatrix.Click
        '決定行列の計算
        On Error GoTo errhand
        g_message = "上下近似の計算に問題があります。"
        multimode = 0
        Dim c, i As Integer
        Dim k As Integer
        Dim ni As Integer
        Dim s As String

        k = set_basicdata()
        If k = 1 Then GoTo errhand
        k = set_uset(0)
        If k = 1 Then GoTo errhand
        For i = 0 To nclass - 1
            ' With no Exit For, the last match wins. If nothing matches, ni keeps its default of
            ' 0, the first class.
            If dclass(i) = cmbDClass.Text Then
                ni = i
            End If
        Next

        k = set_dmatrix(ni)             '決定行列の設定
        If k = 1 Then GoTo errhand

        g_resgridrow = underno(ni)
        g_resgridcol = elseno(ni)
        ' Row 0 and column 0 hold headers, so the array is one larger than the counts in each
        ' direction.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        s = gs_varname(0) & ": " & dclass(ni)
        For i = 0 To underno(ni) - 1
            g_resgriddata(i + 1, 0) = gs_recname1(underset(ni, i))
        Next
        For i = 0 To elseno(ni) - 1
            g_resgriddata(0, i + 1) = gs_recname1(elseset(ni, i))
        Next
        For i = 0 To underno(ni) - 1
            For c = 0 To elseno(ni) - 1
                g_resgriddata(i + 1, c + 1) = dmatrix(i, c)
            Next
        Next
        g_resgridcaption = "決定行列  " & s
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' For each lower-approximation member, ANDs its matrix row across all else members with
    ''' opandor. This gives the minimal value sets that separate it from every record of another
    ''' class. The per-member results are then ORed and simplified into srule. Example: row cells
    ''' "1|2" and "2|3" give 1&amp;2, 1&amp;3, 2 and 2&amp;3, which absorption reduces to
    ''' "2|1&amp;3".
    ''' </summary>
    Private Function set_rule(ByVal cl As Integer) As Integer
        '決定ルールの作成
        On Error GoTo errhand
        Dim i, j As Integer
        Dim s, s0 As String
        Dim dr() As String
        ReDim dr(maxunder - 1)
        For i = 0 To underno(cl) - 1
            s = dmatrix(i, 0)
            For j = 1 To elseno(cl) - 1
                s0 = dmatrix(i, j)
                ' The loop starts from column 0, so an else set of one record leaves the single
                ' cell unchanged.
                s = opandor(s, s0)
            Next
            dr(i) = s
        Next
        s = dr(0)
        For i = 1 To underno(cl) - 1
            ' Simplifying after each OR removes rules from one member that are absorbed by
            ' another's.
            s = reduct_andor(s & "|" & dr(i))
        Next
        srule = s
        set_rule = 0
        Exit Function
errhand:
        set_rule = 1
        g_message = "ルールの設定に問題があります。(set_rule)"
    End Function
    ''' <summary>
    ''' Splits srule into rule names and, for every member of class cl in decision column dvar,
    ''' marks whether it satisfies each rule. C.I. is matches over class size.
    ''' </summary>
    Private Function set_rtable(ByVal dvar As Integer, ByVal cl As Integer) As Integer
        'ルールテーブルの作成
        On Error GoTo errhand
        Dim i, j, k, p, q As Integer
        Dim c, f As Integer
        ReDim ydata(gs_recnumber(0) - 1)
        yno = 0
        For i = 0 To gs_recnumber(0) - 1
            If gs_data(i, dvar) = dclass(cl) Then
                ydata(yno) = i
                yno = yno + 1
            End If
        Next
        ReDim Preserve ydata(yno - 1)
        Dim s, s0 As String
        Dim n As Integer
        ReDim rname(nrough)
        n = 0
        ' The trailing "|" lets the split emit the last rule.
        s0 = srule & "|"
        j = 0
        k = InStr(1, s0, "|")
        While k > 0
            If k = 1 Then
                Exit While
            End If
            rname(j) = SLeft(s0, k - 1)
            j = j + 1
            s0 = SRight(s0, Len(s0) - k)
            k = InStr(1, s0, "|")
        End While
        ' When nrule is 0, success is returned without resizing rtable, ci, ciden or cinum.
        nrule = j
        If nrule = 0 Then
            Return 0
        End If
        ReDim Preserve rname(nrule - 1)
        ReDim rtable(nrule - 1, gs_recnumber(0) - 1)
        ReDim ci(nrule - 1)
        ReDim ciden(nrule - 1)
        ReDim cinum(nrule - 1)
        Dim random(nrough) As String
        For i = 0 To nrule - 1
            s0 = rname(i) & "&"
            j = 0
            k = InStr(1, s0, "&")
            While k > 0
                If k = 1 Then
                    Exit While
                End If
                random(j) = SLeft(s0, k - 1)
                j = j + 1
                s0 = SRight(s0, Len(s0) - k)
                k = InStr(1, s0, "&")
            End While
            cinum(i) = 0
            For c = 0 To yno - 1
                n = 0
                For p = 0 To j - 1
                    q = 0
                    For f = 0 To nitem - 1
                        ' Each term is looked up among all condition values of the record, not in
                        ' one fixed column.
                        If random(p) = gs_data(ydata(c), multino + f) Then
                            q = 1
                            Exit For
                        End If
                    Next
                    If q = 0 Then
                        n = 1
                        Exit For
                    End If
                Next
                If n = 0 Then
                    rtable(i, c) = 1
                    cinum(i) = cinum(i) + 1
                Else
                    rtable(i, c) = 0
                End If
            Next
            ciden(i) = yno
            ' Example: a rule met by 3 of the 4 class members gets cinum 3, ciden 4 and ci 0.75.
            ci(i) = cinum(i) / ciden(i)
        Next
        set_rtable = 0
        Exit Function
errhand:
        set_rtable = 1
        g_message = "ルールテーブルの作成に問題があります。(set_rtable)"
    End Function
    ''' <summary>
    ''' Single mode. Runs the full pipeline in dependency order: set_basicdata fills dclass,
    ''' set_sortdata fills ssort for rsort, set_uset builds the sets, then set_dmatrix, set_rule and
    ''' set_rtable for the selected class. The result is shown as a grid of rules sorted by C.I.
    ''' </summary>
    Private Sub cmdDRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDRule.Click
        '決定ルールの設定
        On Error GoTo errhand
        g_message = "決定ルールの設定に問題があります。"
        multimode = 0
        Dim c, i, j As Integer
        Dim k, ni As Integer

        k = set_basicdata()
        If k = 1 Then GoTo errhand
        k = set_sortdata()
        If k = 1 Then GoTo errhand
        k = set_uset(0)
        If k = 1 Then GoTo errhand

        For i = 0 To nclass - 1
            If dclass(i) = cmbDClass.Text Then
                ni = i
                Exit For
            End If
        Next
        k = set_dmatrix(ni)             '決定行列の設定
        If k = 1 Then GoTo errhand
        k = set_rule(ni)                '決定ルールの設定
        If k = 1 Then GoTo errhand
        k = set_rtable(0, ni)           'ルールテーブルの設定
        If k = 1 Then GoTo errhand

        ' bubble_sort is given ci and fills sw; rows then read rname, cinum, ciden and rtable
        ' through sw.
        Dim sw(nrule - 1) As Integer
        k = bubble_sort(nrule, ci, sw, 1)

        g_resgridrow = nrule
        ' The optional per-object columns show "*" where the rule covers that class member.
        If chkDTDisp1.Checked Then
            g_resgridcol = yno + 1
        Else
            g_resgridcol = 1
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        Dim s As String
        s = gs_varname(0) & ": " & dclass(ni)
        For i = 0 To nrule - 1
            g_resgriddata(i + 1, 0) = rsort(rname(sw(i)))
        Next
        g_resgriddata(0, 1) = "C.I."
        If chkDTDisp1.Checked = True Then
            For i = 0 To yno - 1
                g_resgriddata(0, i + 2) = gs_recname1(ydata(i))
            Next
        End If
        For i = 0 To nrule - 1
            If rdbCIDisp1.Checked Then
                ' This is either "matches/size" text or a number; the numeric form is formatted to
                ' three decimals further down.
                g_resgriddata(i + 1, 1) = Format(cinum(sw(i)), "") & "/" & Format(ciden(sw(i)), "")
            Else
                g_resgriddata(i + 1, 1) = cinum(sw(i)) / ciden(sw(i))
            End If
            If chkDTDisp1.Checked = True Then
                For c = 0 To yno - 1
                    If rtable(sw(i), c) = 1 Then
                        g_resgriddata(i + 1, c + 2) = "*"
                    Else
                        g_resgriddata(i + 1, c + 2) = ""
                    End If
                Next
            End If
        Next
        g_resgridcaption = "決定ルール条件部  " & s
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        ' The column widths are set after the grid form exists, because grdData belongs to that
        ' new window.
        g_frmResultGrid.grdData.Columns(0).Width = 50
        If chkDTDisp1.Checked = True Then
            For i = 2 To g_resgridcol
                g_frmResultGrid.grdData.Columns(i - 1).Width = 41
            Next
            g_frmResultGrid.set_grsize(0)
        End If
        If rdbCIDisp2.Checked Then
            g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        End If
        Exit Sub
errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Returns 1 when the two strings are identical. Returns -1 when some term of rule1 is missing
    ''' from rule2. Otherwise every term of rule1 is in rule2, and it returns how many records of
    ''' any class have all of rule2's terms among their condition values. Example: inrule("a",
    ''' "a&amp;b") counts the records that contain both a and b.
    ''' </summary>
    Private Function inrule(ByVal rule1 As String, ByVal rule2 As String) As Integer
        '同じルールは1を返す
        '含んでいればルールの数を返す

        Dim i, j, k As Integer
        Dim f As Integer
        Dim s0 As String
        Dim ns1 As Integer
        Dim ns2 As Integer
        Dim f1() As Integer
        Dim f2() As Integer
        Dim s1(nrough), s2(nrough) As String

        ' Identical strings return 1 before any record is counted.
        If rule1 = rule2 Then
            Return 1
        End If

        s0 = rule1 & "&"
        i = InStr(1, s0, "&")
        ns1 = 0
        If i = 0 Then
            s1(ns1) = s0
            ns1 = ns1 + 1
        End If
        While i > 0
            s1(ns1) = SLeft(s0, i - 1)
            ns1 = ns1 + 1
            s0 = SRight(s0, Len(s0) - i)
            i = InStr(1, s0, "&")
        End While

        s0 = rule2 & "&"
        i = InStr(1, s0, "&")
        ns2 = 0
        If i = 0 Then
            s2(ns2) = s0
            ns2 = ns2 + 1
        End If
        While i > 0
            s2(ns2) = SLeft(s0, i - 1)
            ns2 = ns2 + 1
            s0 = SRight(s0, Len(s0) - i)
            i = InStr(1, s0, "&")
        End While

        f = 0
        For k = 0 To ns1 - 1
            For j = 0 To ns2 - 1
                If s1(k) = s2(j) Then
                    f = f + 1
                    Exit For
                End If
            Next
        Next
        ' Each term of rule1 is counted at most once, so f is never above ns1.
        If f < ns1 Then
            '１つでも含まれない場合
            Return -1
        ElseIf f = ns1 Then
            Dim f2b As Integer
            Dim ni As Integer
            '全て含まれた場合
            ni = 0
            ' Records of every class are counted, not only members of the chosen class.
            For k = 0 To gs_recnumber(0) - 1
                f2b = 0
                For j = 0 To ns2 - 1
                    For i = 0 To nitem - 1
                        If gs_data(k, multino + i) = s2(j) Then
                            f2b = f2b + 1
                            Exit For
                        End If
                    Next
                Next
                If f2b = ns2 Then
                    ni = ni + 1
                End If
            Next
            Return ni
        Else
            Return -2
        End If
    End Function
    ''' <summary>
    ''' Multi-decider mode. For each decision column in turn, rules for the chosen class are
    ''' generated and then merged by their rsort name. Per decider, dr holds matches and dm the
    ''' denominator, while tcinum and tciden hold the totals. A rule a decider did not produce is
    ''' charged that decider's class size as its denominator. Example: class sizes 4 and 3, and rule
    ''' R produced only by decider 0 with 3 matches, give dm 4 and 3, dr 3 and 0, and an overall
    ''' C.I. of 3/7.
    ''' </summary>
    Private Sub cmdDRule2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDRule2.Click
        '決定ルールの設定
        On Error GoTo errhand
        g_message = "決定ルールの設定に問題があります。"
        multimode = 1
        Dim i, j, k, ii As Integer
        Dim f As Integer
        Dim ni As Integer
        Dim s As String

        k = set_basicdata()
        If k = 1 Then GoTo errhand
        k = set_sortdata()
        If k = 1 Then GoTo errhand

        For i = 0 To nclass - 1
            If dclass(i) = cmbDClass2.Text Then
                ni = i
                Exit For
            End If
        Next

        Dim ncimin As Integer
        Dim dm(,) As Integer   '個人毎の決定行列
        Dim dr(,) As Integer   '個人毎のルール決定器数
        Dim rfit() As Double   '全体の適合率（降順、ソート用）
        Dim tciden() As Integer
        Dim tcinum() As Integer

        ncimin = Val(txtCINo.Text)

        ReDim tname(nrough2)
        ReDim tciden(nrough2)    '適合ルール分母
        ReDim tcinum(nrough2)    '適合ルール分子
        ReDim dm(multino - 1, nrough2)
        ReDim dr(multino - 1, nrough2)
        Dim rn(multino - 1) As Integer '個人毎のルール数
        k = 0
        tno = 0
        ' set_uset, set_dmatrix, set_rule and set_rtable overwrite the shared fields, so each
        ' decider's results are copied out before the next iteration.
        For ii = 0 To multino - 1
            rn(ii) = 0
            k = set_uset(ii)                '個人毎の下近似・上近似
            If k = 1 Then GoTo errhand
            k = set_dmatrix(ni)             '決定行列の設定
            If k = 1 Then GoTo errhand
            k = set_rule(ni)                '決定ルールの設定
            If k = 1 Then GoTo errhand
            k = set_rtable(ii, ni)          'ルールテーブルの設定
            If k = 1 Then GoTo errhand
            If ii = 0 Then
                For i = 0 To nrule - 1
                    tname(tno) = rsort(rname(i))
                    dm(ii, tno) = ciden(i)
                    dr(ii, tno) = cinum(i)
                    tciden(tno) = ciden(i)
                    tcinum(tno) = cinum(i)
                    ' Every rule of one decider has ciden equal to that decider's class size yno,
                    ' so the first rule's value gives rn(ii).
                    If rn(ii) = 0 Then
                        rn(ii) = ciden(i)
                    End If
                    tno = tno + 1
                Next
            Else
                For i = 0 To nrule - 1
                    f = 0
                    For j = 0 To tno - 1
                        ' Names are compared after rsort, so one condition set produced by two
                        ' deciders joins a single tname entry.
                        If rsort(rname(i)) = tname(j) Then
                            dm(ii, j) = ciden(i)
                            dr(ii, j) = cinum(i)
                            tciden(j) = tciden(j) + ciden(i)
                            tcinum(j) = tcinum(j) + cinum(i)
                            If rn(ii) = 0 Then
                                rn(ii) = ciden(i)
                            End If
                            f = 1
                            Exit For
                        End If
                    Next
                    If f = 0 Then
                        tname(tno) = rsort(rname(i))
                        dm(ii, tno) = ciden(i)
                        dr(ii, tno) = cinum(i)
                        tciden(tno) = ciden(i)
                        tcinum(tno) = cinum(i)
                        If rn(ii) = 0 Then
                            rn(ii) = ciden(i)
                        End If
                        tno = tno + 1
                    End If
                Next
            End If
        Next
        ' A gap left as zero means the decider did not produce the rule. Its class size becomes
        ' the denominator and is added to the total.
        For ii = 0 To multino - 1
            For j = 0 To tno - 1
                If dm(ii, j) = 0 Then
                    dm(ii, j) = rn(ii)
                    tciden(j) = tciden(j) + rn(ii)
                End If
            Next
        Next

        ' Expansion: for a decider with no match count for rule j, nr takes the record count of
        ' tname(j) whenever that decider has a supported rule whose terms all appear in tname(j).
        ' Counts that are already positive are kept, and the totals are rebuilt from nr.
        If chkExpansion.Checked = True Then
            Dim nr(,) As Integer
            Dim x As Integer
            ReDim nr(multino - 1, tno - 1)
            For ii = 0 To multino - 1
                For j = 0 To tno - 1
                    If dr(ii, j) = 0 Then
                        For i = 0 To tno - 1
                            If dr(ii, i) > 0 Then
                                ' tname entries are distinct, so a positive x is always the record
                                ' count for tname(j), whichever i qualifies.
                                x = inrule(tname(i), tname(j))
                                If x > 0 Then
                                    nr(ii, j) = x
                                End If
                            End If
                        Next
                    Else
                        If dr(ii, j) > 0 Then
                            nr(ii, j) = dr(ii, j)
                        End If
                    End If
                Next
            Next
            ' After expansion, tcinum is recomputed as the sum of the per-decider counts; tciden
            ' is unchanged.
            For j = 0 To tno - 1
                tcinum(j) = 0
                For ii = 0 To multino - 1
                    dr(ii, j) = nr(ii, j)
                    tcinum(j) = tcinum(j) + dr(ii, j)
                Next
            Next
        End If

        ReDim Preserve tname(tno - 1)
        ReDim rfit(tno - 1)
        ReDim Preserve tciden(tno - 1)   '適合ルールの分母
        ReDim Preserve tcinum(tno - 1)   '適合ルールの分子
        ReDim Preserve dm(multino - 1, tno - 1)
        ReDim Preserve dr(multino - 1, tno - 1)
        ' Overall fit for each merged rule; it is sorted below to choose the display order.
        For j = 0 To tno - 1
            rfit(j) = tcinum(j) / tciden(j)
        Next
        Dim nso(tno - 1) As Integer
        For j = 0 To tno - 1
            nso(j) = j
        Next
        ' nso starts as the identity so that, after the sort, it maps display rows to tname
        ' indices.
        j = bubble_sort(tno, rfit, nso, 1)

        If chkDTDisp2.Checked Then
            dfitmode = 1            'ルールフィットモードで計算を実行
            k = set_fitdata(ni)     'ルール適合表の表示
            If k = 1 Then GoTo errhand
        Else
            dfitmode = 0
        End If
        ' txtCINo caps the number of rules shown, and the cap is lowered to tno when fewer rules
        ' exist.
        If ncimin > tno Then
            ncimin = tno
        End If

        Dim nfsort(gs_recnumber(0) - 1) As Integer
        j = bubble_sort(gs_recnumber(0), fratio, nfsort, 1)

        ' In fit mode an extra row 1 holds each record's ratio, so rule rows move down by one.
        Dim rdisp As Integer   '多選好ルール表中決定クラス、適合率の表示分
        If dfitmode = 0 Then
            rdisp = 0
            g_resgridrow = ncimin
            g_resgridcol = multino + 1
        Else
            rdisp = 1
            g_resgridrow = ncimin + 1
            g_resgridcol = multino + gs_recnumber(0) + 1
        End If
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        s = "決定クラス: " & dclass(ni)
        If dfitmode = 1 Then
            g_resgriddata(1, 0) = "適合率"
        End If
        For i = 0 To ncimin - 1
            g_resgriddata(i + 1 + rdisp, 0) = rsort(tname(nso(i)))
        Next
        For ii = 0 To multino - 1
            g_resgriddata(0, ii + 1) = "C.I." & gs_varname(ii)
        Next
        g_resgriddata(0, multino + 1) = "C.I.全体"
        For i = 0 To ncimin - 1
            For ii = 0 To multino - 1
                If rdbCIDisp1.Checked Then
                    g_resgriddata(i + 1 + rdisp, ii + 1) = Format(dr(ii, nso(i)), "") & "/" & Format(dm(ii, nso(i)), "")
                Else
                    g_resgriddata(i + 1 + rdisp, ii + 1) = dr(ii, nso(i)) / dm(ii, nso(i))
                End If
            Next
            If rdbCIDisp1.Checked Then
                g_resgriddata(i + 1 + rdisp, multino + 1) = Format(tcinum(nso(i)), "") & "/" & Format(tciden(nso(i)), "")
            Else
                g_resgriddata(i + 1 + rdisp, multino + 1) = tcinum(nso(i)) / tciden(nso(i))
            End If
        Next
        ' Record columns follow nfsort, the order bubble_sort produced from fratio, and each rule
        ' row marks the records that satisfy it.
        If dfitmode = 1 Then
            For i = 0 To gs_recnumber(0) - 1
                g_resgriddata(0, multino + (i + 1) + 1) = gs_recname1(nfsort(i))
                If dfitmode = 1 Then
                    g_resgriddata(1, multino + (i + 1) + 1) = Format(fratio(i), "0.000")
                End If
            Next
            For i = 0 To ncimin - 1
                For ii = 0 To gs_recnumber(0) - 1
                    If ftable(nso(i), nfsort(ii)) = 1 Then
                        g_resgriddata(i + 1 + rdisp, multino + ii + 1 + 1) = "*"
                    Else
                        g_resgriddata(i + 1 + rdisp, multino + ii + 1 + 1) = ""
                    End If
                Next
            Next
        End If
        g_resgridcaption = "多選好ルール  " & s
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        For i = 1 To g_resgridcol
            g_frmResultGrid.grdData.Columns(i - 1).Width = 50
        Next
        g_frmResultGrid.set_grsize(0)
        If rdbCIDisp2.Checked Then
            g_frmResultGrid.set_format(1 + rdisp, 1, g_resgridrow, _
                                       multino + 1, "0.000")
        End If
        If dfitmode = 1 Then
            g_frmResultGrid.set_format(1, 1, 1, g_resgridcol, "0.000")
        End If
        Exit Sub
errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' For class d, computes per record the share of decision columns that chose d, and which
    ''' records satisfy each merged rule. Example: with 3 deciders, 2 of whom chose d, the record's
    ''' fratio is about 0.667.
    ''' </summary>
    Private Function set_fitdata(ByVal d As Integer) As Integer
        'ルール適合の計算
        On Error GoTo errhand
        Dim i, j, k, p, q As Integer
        Dim h As Integer
        Dim s As String
        Dim ns1 As Integer
        Dim nr As Integer
        Dim ct1() As String
        Dim n As Integer
        Dim f As Integer

        nr = gs_recnumber(0)
        ReDim fratio(nr - 1)
        ' Only the first multino columns are counted, so the ratio is always between 0 and 1.
        For i = 0 To nr - 1
            fratio(i) = 0
            For j = 0 To multino - 1
                If gs_data(i, j) = dclass(d) Then
                    fratio(i) = fratio(i) + 1
                End If
            Next
            fratio(i) = fratio(i) / multino
        Next
        ' Rule matching uses the same any-column term lookup as set_rtable, but over all records
        ' rather than one class.
        ReDim ftable(tno - 1, nr - 1)
        Dim random(nrough) As String
        For i = 0 To tno - 1
            s = tname(i) & "&"
            j = 0
            k = InStr(1, s, "&")
            While k > 0
                If k = 1 Then
                    Exit While
                End If
                random(j) = SLeft(s, k - 1)
                j = j + 1
                s = SRight(s, Len(s) - k)
                k = InStr(1, s, "&")
            End While
            For p = 0 To nr - 1
                n = 0
                For q = 0 To j - 1
                    f = 0
                    For h = 0 To nitem - 1
                        If random(q) = gs_data(p, multino + h) Then
                            f = 1
                            Exit For
                        End If
                    Next
                    If f = 0 Then
                        n = 1
                        Exit For
                    End If
                Next
                If n = 0 Then
                    ftable(i, p) = 1
                Else
                    ftable(i, p) = 0
                End If
            Next

        Next
        set_fitdata = 0
        Exit Function
errhand:
        set_fitdata = 1
        g_message = "ルール適合の計算に問題があります。(set_fitdata)"
    End Function
    ''' <summary>
    ''' Multi mode. Fills cmbDClass2 with the classes pooled from every decision column. Any error
    ''' exits silently.
    ''' </summary>
    Private Sub cmdInput2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInput2.Click
        On Error GoTo errhand
        multimode = 1
        Dim i As Integer
        Dim k As Integer

        k = set_basicdata()
        If k = 1 Then GoTo errhand
        k = gs_recnumber(0)
        cmbDClass2.Items.Clear()
        For i = 0 To nclass - 1
            cmbDClass2.Items.Add(dclass(i))
        Next
        cmbDClass2.Text = cmbDClass2.Items(0)
        Exit Sub
errhand:
    End Sub
    ''' <summary>
    ''' Builds the discernibility matrix over all record pairs with j &gt;= i, treating column 0 as
    ''' the decision. Cells hold attribute names, not values: "*" on the diagonal or for equal
    ''' decisions, the names of differing condition columns joined by "|", or "nul" when decisions
    ''' differ but every condition value is equal.
    ''' </summary>
    Private Function set_imat() As Integer
        '識別性行列
        On Error GoTo errhand
        Dim i, j, k As Integer
        Dim m, n As Integer
        Dim s As String
        m = gs_recnumber(0)
        n = gs_varnumber
        ReDim imat(m - 1, m - 1)
        For i = 0 To m - 1
            For j = i To m - 1
                If i = j Then
                    imat(i, j) = "*"
                Else
                    ' Pairs with the same decision need no distinguishing attribute, so they are
                    ' marked like the diagonal.
                    If gs_data(i, 0) = gs_data(j, 0) Then
                        imat(i, j) = "*"
                    Else
                        If gs_data(i, 0) <> gs_data(j, 0) Then
                            s = ""
                            For k = 1 To n - 1
                                If gs_data(i, k) <> gs_data(j, k) Then
                                    s = s & gs_varname(k) & "|"
                                End If
                            Next
                            ' "nul" marks a pair that no condition attribute can separate;
                            ' set_dreduct skips it.
                            If s = "" Then
                                imat(i, j) = "nul"
                            Else
                                imat(i, j) = SLeft(s, Len(s) - 1)
                            End If
                        End If
                    End If
                End If
            Next
        Next
        set_imat = 0
        Exit Function
errhand:
        set_imat = 1
    End Function
    ''' <summary>
    ''' ANDs every informative cell of imat with opandor, so each resulting "|" term is a set of
    ''' attribute names that separates all separable pairs. Example: cells "A|B" and "B|C" give
    ''' A&amp;B, A&amp;C, B and B&amp;C, which reduce to "B|A&amp;C", so the reducts are {B} and {A,
    ''' C}.
    ''' </summary>
    Private Function set_dreduct() As Integer
        '決定行列縮約
        On Error GoTo errhand
        Dim i, j As Integer
        Dim m, n As Integer
        Dim s As String
        m = gs_recnumber(0)
        n = gs_varnumber
        s = ""
        For i = 0 To m - 1
            For j = i To m - 1
                ' The first informative cell seeds the product, because opandor returns "" when
                ' given an empty side.
                If imat(i, j) <> "*" And imat(i, j) <> "nul" And imat(i, j) <> "" Then
                    If s = "" Then
                        s = imat(i, j)
                    Else
                        s = opandor(s, imat(i, j))
                    End If
                End If
            Next
        Next
        dreduct = s
        set_dreduct = 0
        Exit Function
errhand:
        set_dreduct = 1
    End Function
    ''' <summary>
    ''' Single mode. Builds the discernibility matrix and its reducts, prints the decision
    ''' attribute, the condition attributes and each reduct, then shows the matrix in a grid and the
    ''' text in a separate window.
    ''' </summary>
    Private Sub cmdDReduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDReduct.Click
        '識別行列・決定表縮約
        On Error GoTo errhand
        g_message = "識別行列・決定表縮約の計算に問題があります。"
        multimode = 0
        Dim c, i, k, kk As Integer
        Dim m, n As Integer
        Dim s0, s1, s2 As String
        Dim ind As Integer
        Dim nr As Integer

        k = set_basicdata()
        If k = 1 Then GoTo errhand
        k = set_uset(0)
        If k = 1 Then GoTo errhand

        m = gs_recnumber(0)
        n = gs_varnumber
        k = set_imat()
        If k = 1 Then GoTo errhand
        k = set_dreduct()
        If k = 1 Then GoTo errhand

        resprint("決定属性")
        resprint("  " & gs_varname(0))
        resprint("条件属性")
        resprints("  ")
        For i = 1 To n - 1
            If i = n - 1 Then
                resprint(gs_varname(i))
            Else
                resprints(gs_varname(i) & ", ")
            End If
        Next
        resprint("")
        resprint("決定表縮約結果")
        ' Each "|" term of dreduct is one reduct, printed with its attribute names in column
        ' order.
        s0 = dreduct & "|"
        ind = InStr(1, s0, "|")
        nr = 0
        While ind > 0
            ' Wrapping the term and each name in "&" makes the match cover whole names only, so
            ' "A" does not match inside "AB".
            s1 = "&" & SLeft(s0, ind - 1) & "&"
            s2 = ""
            For i = 1 To n - 1
                If InStr(1, s1, "&" & gs_varname(i) & "&", CompareMethod.Text) > 0 Then
                    s2 = s2 & gs_varname(i) & ", "
                End If
            Next
            ' Removes the trailing ", " added after the last name.
            s2 = SLeft(s2, Len(s2) - 2)
            resprint("  " & Format(nr + 1, "") & ") " & s2)
            nr = nr + 1
            s0 = SRight(s0, Len(s0) - ind)
            ind = InStr(1, s0, "|")
        End While

        g_resgridrow = m
        g_resgridcol = m
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To m - 1
            g_resgriddata(i + 1, 0) = gs_recname1(i)
            g_resgriddata(0, i + 1) = gs_recname1(i)
        Next
        For i = 0 To m - 1
            For kk = i To m - 1
                ' imat(i, kk) with kk >= i is written at row kk, column i, so the upper triangle
                ' is shown as the grid's lower triangle.
                g_resgriddata(kk + 1, i + 1) = imat(i, kk)
            Next
        Next
        g_resgridcaption = "識別行列"
        If IsNothing(g_frmResultGrid) = False Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        g_restextcaption = "決定表縮約"
        If IsNothing(g_frmResultText) = False Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Exit Sub
errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

End Class
