' Fits a least-squares model of the first selected column on categorical items coded as 0/1 dummy
' columns. It then shows weights, fit statistics, item importance, residuals, scatter data and
' predictions for new rows. Each fitting handler follows the same order: Stat.stat_makedata builds
' Stat.gs_data, then set_01 (raw categories) or from_01 (data already 0/1, with counts typed in
' txtCat) rewrites or describes the column layout, and set_quant1 fits and leaves its results in
' form fields. The fields maxitem, nitem, titem and catname describe the dummy layout, are shared
' by every step, and are reused by cmdPredict from the last fit. Option Compare Text makes string
' comparisons in this file, including category matching, ignore case.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports System.Math
Friend Class frmStm_Quant1
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Item count: for set_01, the columns after the target column; for from_01, the number of
	''' counts typed in txtCat. Column 0 of every layout is the target, so dummy columns begin at
	''' index 1.
	''' </summary>
	Dim maxitem As Integer
	' アイテム数（0/1型での）
	Dim nitem() As Integer
	' 各アイテムのの中のカテゴリ数
	Dim titem() As Integer
	' 各カテゴリデータの開始位置
	Dim yval() As Double
	' 目的変数
	Dim dval() As Double
	' 目的変数の予測値
	Dim xaster(,) As Double
	' 外部基準
	Dim aval1(), aval2(), aval3() As Double
	' 偏回帰係数
	Dim varname() As String
	' 変数名
	Dim tv, rv As Double
	' 全標本変動、回帰変動
	Dim itval(,) As Double
	' 目的変数の予測値及び説明変数のデータ
	Dim correl(,) As Double
	' 変数の相関行列
	Dim pcorrel() As Double
	' 変数の偏相関係数
	Dim range() As Double
	' ウェイトの大きさ
	Dim catname(,) As String
	' カテゴリ名
	Dim ndum As Integer
	' ダミー変数の数
	
Dim nrec As Integer
	
''' <summary>
''' R^2 and adjusted R^2 from set_quant1; cmdQuant1 shows them together with their square roots.
''' </summary>
Dim rd2, rf2 As Double
	
    '作成中の新しいデータ行列（0/1型データ）
    Dim org_varnumber As Integer      '新しいデータ行列の例数
    ''' <summary>
    ''' One entry per new row, set by chk_01: 1 means usable, 0 means an item cell is empty, -1
    ''' means a value is not among the fitted categories. A later column overwrites an earlier flag,
    ''' so the last empty or unmatched cell decides the value.
    ''' </summary>
    Dim use() As Integer              '新しいデータ行列の行の使用について
    ''' <summary>
    ''' 0/1 coding of new rows in the fitted column layout (titem offsets), with column 0 left at 0;
    ''' disp_zan_new multiplies it by aval1.
    ''' </summary>
    Dim newdata(,) As Integer     'このモジュールだけで使われる
    '変数の宣言................................................................

	Public Sub New()
		MyBase.New()
		InitializeComponent()
		' Opens as a child of the analysis MDI window and shows itself as soon as it is
		' constructed.
		Me.MdiParent = Main.g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' Finds the distinct values of each item column and lists them in catname. It then replaces
    ''' Stat's column count, names and data with the target plus one 0/1 column per category.
    ''' Returns 0 on success, or 1 with Main.g_message set. Stat.gs_data must be freshly built by
    ''' stat_makedata, because it is overwritten here.
    ''' </summary>
    Public Function set_01() As Integer

        '機能：
        '３値以上の値のある場合
        '的変量データを0/1型データの行列に変換する
        'アイテムが２段階以上のカテゴリデータであれば多値型も可

        Dim warray() As Integer
        Dim call_flag As Integer
        Dim i, j, ic, flg As Integer
        Dim tmpname() As String
        Dim newd(,) As Object
        Dim nrow As Integer

        ' Column 0 is the target, so every later column is an item.
        maxitem = Stat.gs_varnumber - 1
        ReDim nitem(maxitem - 1)
        ' Room for 21 categories per item; a 22nd distinct value raises an index error, which this
        ' function does not trap, so the caller's handler shows its own message.
        ReDim catname(maxitem - 1, 20)
        For i = 1 To maxitem
            nitem(i - 1) = 0
            ' Row 0's value seeds the list, so the scan below starts at row 1 and every item has
            ' at least one category.
            catname(i - 1, 0) = Stat.gs_data(0, i)
            nitem(i - 1) = 1
            For j = 1 To Stat.gs_recnumber(i) - 1
                flg = 0
                ' Linear search over the categories found so far; under Option Compare Text,
                ' values that differ only in case count as one category.
                For ic = 0 To nitem(i - 1) - 1
                    If Stat.gs_data(j, i) = catname(i - 1, ic) Then
                        flg = 1
                        Exit For
                    End If
                Next
                If flg = 0 Then
                    catname(i - 1, nitem(i - 1)) = Stat.gs_data(j, i)
                    nitem(i - 1) = nitem(i - 1) + 1
                End If
            Next
        Next

        ReDim titem(maxitem - 1)
        ' Item 0's dummies start at column 1, after the target, and each later item starts where
        ' the previous one ends. Example: two items with 3 and 2 categories give titem = 1, 4 and
        ' six columns in all (target plus five).
        titem(0) = 1
        For i = 1 To maxitem - 1
            titem(i) = titem(i - 1) + nitem(i - 1)
        Next

        '分類名をアルファベットの小さい順に並び替える
        For i = 1 To maxitem
            ReDim tmpname(nitem(i - 1)), warray(nitem(i - 1))
            For ic = 0 To nitem(i - 1) - 1
                tmpname(ic) = catname(i - 1, ic)
            Next

            ' A return of 1 means failure; otherwise the names in tmpname replace the discovery
            ' order, so the dummy columns follow that order.
            call_flag = Mutil.str_bubble_sort(nitem(i - 1), tmpname, warray, 0)
            If call_flag = 1 Then GoTo L0
            For ic = 0 To nitem(i - 1) - 1
                catname(i - 1, ic) = tmpname(ic)
            Next
        Next

        ' Every column must have the same row count as the target, otherwise no row-by-row 0/1
        ' matrix can be built.
        nrow = Stat.gs_recnumber(0)
        For i = 0 To Stat.gs_varnumber - 1
            If Stat.gs_recnumber(i) <> nrow Then GoTo L0
        Next

        ' The original names are saved before Stat.gs_varname is resized, because the new names
        ' are built from them.
        ReDim varname(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            varname(i) = Stat.gs_varname(i)
        Next

        ' The new column count is the end of the last item's block, e.g. 4 + 2 = 6 for the example
        ' above.
        Stat.gs_varnumber = titem(maxitem - 1) + nitem(maxitem - 1)
        ReDim Stat.gs_recnumber(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            Stat.gs_recnumber(i) = nrow
        Next
        ReDim Stat.gs_varname(Stat.gs_varnumber - 1)
        Stat.gs_varname(0) = varname(0)
        For i = 1 To maxitem
            For j = 0 To nitem(i - 1) - 1
                ' Dummy column names take the form item:category.
                Stat.gs_varname(titem(i - 1) + j) = varname(i) & ":" & catname(i - 1, j)
            Next
        Next

        ReDim newd(nrow - 1, Stat.gs_varnumber - 1)
        For j = 0 To nrow - 1
            newd(j, 0) = Stat.gs_data(j, 0)
        Next
        For i = 1 To maxitem
            For j = 0 To nrow - 1
                ' In each row, the column whose category equals the cell gets 1 and the item's
                ' other columns get 0.
                For ic = 0 To nitem(i - 1) - 1
                    If catname(i - 1, ic) = Stat.gs_data(j, i) Then
                        newd(j, titem(i - 1) + ic) = 1
                    Else
                        newd(j, titem(i - 1) + ic) = 0
                    End If
                Next
            Next
        Next

        ' Stat.gs_data is rebuilt at the new width, so later steps read only the 0/1 layout.
        ReDim Stat.gs_data(nrow - 1, Stat.gs_varnumber - 1)
        For j = 0 To nrow - 1
            For ic = 0 To Stat.gs_varnumber - 1
                Stat.gs_data(j, ic) = newd(j, ic)
            Next
        Next
        Return 0

L0:
        Main.g_message = "0/1型データへの変換に問題があります。(set_01)"
        Return 1

    End Function

    ''' <summary>
    ''' Codes the new rows in Stat.gs_data into newdata using the categories and layout of the last
    ''' fit, and flags each row in use. Without chkTarget every column is an item; with it, column 0
    ''' is a target and items start at column 1. Returns 1 with a message when the item count
    ''' differs or a row holds an unknown category, 0 otherwise. It reads catname, nitem, titem and
    ''' org_varnumber, so set_01 and set_quant1 must have run first.
    ''' </summary>
    Private Function chk_01() As Integer


        '機能：
        '変換基準が外部にある時の新しいデータ行列に変換する

        On Error GoTo L0

        Dim i, j, k, notfind, dc_recnum As Integer
        dc_recnum = Stat.gs_recnumber(0)
        ' org_varnumber is the width of the fitted 0/1 layout, so newdata lines up column for
        ' column with aval1.
        ReDim newdata(dc_recnum - 1, org_varnumber - 1)        'このモジュールだけで使われる
        For i = 0 To dc_recnum - 1
            For j = 0 To org_varnumber - 1
                newdata(i, j) = 0
            Next
        Next
        ReDim use(dc_recnum - 1)        'このモジュールだけで使われる
        If chkTarget.Checked = False Then
            ' Without a target column, the new data must have exactly one column per fitted item.
            If maxitem <> Stat.gs_varnumber Then
                Main.g_message = "元のアイテムの数と違います。"
                Return 1
            End If
            For i = 0 To dc_recnum - 1
                use(i) = 1
                For j = 0 To Stat.gs_varnumber - 1
                    If CStr(Stat.gs_data(i, j)) = "" Then
                        use(i) = 0
                    Else
                        notfind = 0
                        For k = 0 To nitem(j) - 1
                            If catname(j, k) = Stat.gs_data(i, j) Then
                                ' Item j's categories occupy columns titem(j) onward; column 0,
                                ' the target slot, stays 0.
                                newdata(i, titem(j) + k) = 1
                                notfind = 1
                            End If
                        Next
                        If notfind = 0 Then
                            use(i) = -1
                        End If
                    End If
                Next
            Next
        Else
            If maxitem <> Stat.gs_varnumber - 1 Then
                Main.g_message = "元のアイテムの数と違います。"
                Return 1
            End If
            For i = 0 To dc_recnum - 1
                use(i) = 1
                For j = 1 To Stat.gs_varnumber - 1
                    If CStr(Stat.gs_data(i, j)) = "" Then
                        use(i) = 0
                    Else
                        notfind = 0
                        For k = 0 To nitem(j - 1) - 1
                            If catname(j - 1, k) = Stat.gs_data(i, j) Then
                                newdata(i, titem(j - 1) + k) = 1
                                notfind = 1
                            End If
                        Next
                        If notfind = 0 Then
                            use(i) = -1
                        End If
                    End If
                Next
            Next
        End If
        ' Only rows flagged -1 stop the prediction. Rows flagged 0 are kept and later shown with a
        ' blank prediction. The message gives the 1-based row number.
        For i = 0 To dc_recnum - 1
            If use(i) = -1 Then
                Main.g_message = "分類に含まれないデータがあります。（" & VB.Format(i + 1) & "行目）"
                Return 1
            End If
        Next

        Return 0

L0:
        Main.g_message = "新しいデータに問題があります。(chk_01)"
        Return 1

    End Function

    ''' <summary>
    ''' Handles data that is already 0/1. It parses the per-item category counts typed in txtCat,
    ''' builds nitem and titem from them, checks that they add up to the selected column count, and
    ''' derives item names. Unlike set_01, it leaves Stat.gs_data and catname unchanged.
    ''' </summary>
    Private Function from_01() As Integer


        '機能：
        '0/1型行列の操作
        
        '変数選択で選ばれたデータが0/1型行列の時に使う
        '設定ダイアログで項目数と一項目の中のカテゴリ数を選び
        '新しく作るデータ行列の項目数とカテゴリ数を決める

        On Error GoTo L0

        Dim j As Integer
        Dim st As String
        Dim ic, ip As Integer

        ' .cat$にはコンマで区切られた各項目のカテゴリ数が文字列で入っている


        Dim ncat(20) As Integer

        ' Example: '3, 2' becomes '3,2', which gives ncat = 3, 2 and maxitem = 2.
        st = DelSpace(txtCat.Text)

        ip = 0
        ic = InStr(1, st, ",")
        ' Each pass takes the number before the first comma and keeps the rest; the text after the
        ' last comma is read after the loop. ncat holds at most 21 counts.
        Do While ic > 0
            ncat(ip) = Val(SLeft(st, ic - 1))
            st = SRight(st, Len(st) - ic)
            ip = ip + 1
            ic = InStr(1, st, ",")
        Loop
        ncat(ip) = Val(st)
        ip = ip + 1
        maxitem = ip

        ReDim nitem(maxitem - 1)
        ReDim titem(maxitem - 1)
        nitem(0) = ncat(0)
        titem(0) = 1

        For j = 1 To maxitem - 1
            nitem(j) = ncat(j)
            titem(j) = titem(j - 1) + nitem(j - 1)
        Next

        ' The target plus the counts must equal the number of selected columns; for counts 3,2
        ' that is six columns.
        If Stat.gs_varnumber <> titem(maxitem - 1) + nitem(maxitem - 1) Then GoTo L0

        '仮の項目名をつける
        ReDim varname(maxitem)
        varname(0) = Stat.gs_varname(0)
        For j = 1 To maxitem
            ' Each item is named after its first column, cut before the first hyphen, e.g.
            ' 'Color-Red' gives 'Color'.
            st = Stat.gs_varname(titem(j - 1))
            ip = InStr(1, st, "-")
            If ip > 0 Then
                varname(j) = SLeft(st, ip - 1)
            Else
                varname(j) = st
            End If
        Next
        Return 0

L0:
        Main.g_message = "0/1型データからの変換に問題があります。(from_01)"
        Return 1

    End Function

    ''' <summary>
    ''' Computes item importance. It fits the full model to get the correlation matrix of the target
    ''' and the item scores, the weight ranges and the partial correlations. For raw categorical
    ''' data it also gives an F test per item, using models refitted with that item left out.
    ''' Stat.gs_pvardata is changed during the refits and restored afterwards, including on error.
    ''' </summary>
    Private Sub cmdCorrel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrel.Click

        '機能：
        '変数の相関行列、偏相関係数、ウェイトの大きさを求める
        '与えられているデータを0,1型に変換し、数量化を行う
        '結果を表示

        On Error GoTo L1

        Dim i As Integer
        Dim j, ncat, ir As Integer
        Dim tcols() As Integer
        Dim wp(), wv() As Double
        Dim fv, rvp As Double
        Dim istep, id, dummum() As Integer
        Dim nrecordp() As Integer
        Dim tvp As Double
        Dim nd, nr As Integer

        Main.g_message = "処理できません。"

        If Stat.gs_pvarnumber < 2 Then
            Main.g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ' tcols keeps the original selection, target first, so each reduced selection can be built
        ' from it and the selection restored at the end.
        ReDim tcols(Stat.gs_pvarnumber - 1)
        ncat = Stat.gs_pvarnumber
        For i = 0 To Stat.gs_pvarnumber - 1
            tcols(i) = Stat.gs_pvardata(i)
        Next
        ReDim wp(Stat.gs_pvarnumber - 2)
        ReDim wv(Stat.gs_pvarnumber - 2)
        ReDim dummum(Stat.gs_pvarnumber - 2)
        ReDim nrecordp(Stat.gs_pvarnumber - 2)
        ' One refit per item when there are at least two items; with a single item, only the
        ' overall F test is used below.
        If optClass1.Checked = True And ncat >= 3 Then
            For istep = 1 To ncat - 1
                ' Builds the selection without item istep: entry 0 (the target) is untouched and
                ' later entries shift down by one. Example with target plus items A, B, C and
                ' istep = 2: the selection becomes target, A, C.
                For id = 1 To ncat - 2
                    If id < istep Then
                        Stat.gs_pvardata(id) = tcols(id)
                    Else
                        Stat.gs_pvardata(id) = tcols(id + 1)
                    End If
                Next
                Stat.gs_pvarnumber = ncat - 1
                ir = Stat.stat_makedata(4)
                If ir = 1 Then GoTo L1
                nd = Stat.gs_varnumber
                If optClass1.Checked = True Then
                    ir = set_01()
                    If ir = 1 Then GoTo L1
                ElseIf optClass2.Checked = True Then
                    If txtCat.Text = "" Then
                        MsgBox("アイテム毎のカテゴリ数を入力して下さい。", MsgBoxStyle.Exclamation)
                        Exit Sub
                    Else
                        ir = from_01()
                        If ir = 1 Then GoTo L1
                    End If
                End If
                ir = set_quant1()
                If ir = 1 Then GoTo L1
                ' For each reduced model: rv is its regression sum of squares, tv its total sum of
                ' squares, ndum its dummy degrees of freedom and nrec its row count.
                wv(istep - 1) = rv
                wp(istep - 1) = tv
                dummum(istep - 1) = ndum
                nrecordp(istep - 1) = nrec
            Next
        End If

        ' Restores the full selection and fits the full model, whose results fill the grid.
        ReDim Stat.gs_pvardata(ncat - 1)
        Stat.gs_pvarnumber = ncat
        For i = 0 To ncat - 1
            Stat.gs_pvardata(i) = tcols(i)
        Next
        ir = Stat.stat_makedata(4)
        If ir = 1 Then GoTo L1

        If optClass1.Checked = True Then
            ir = set_01()
            If ir = 1 Then GoTo L1
        ElseIf optClass2.Checked = True Then

            If txtCat.Text = "" Then
                MsgBox("アイテム毎のカテゴリ数を入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ir = from_01()
                If ir = 1 Then GoTo L1
            End If
        End If

        ir = set_quant1()
        If ir = 1 Then GoTo L1

        If optClass1.Checked = True Then
            ' The three extra rows for F value, degrees of freedom and p-value exist only for raw
            ' categorical data.
            Main.g_resgridrow = maxitem + 7
        Else
            Main.g_resgridrow = maxitem + 4
        End If

        Main.g_resgridcol = maxitem + 1

        ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)
        Main.g_resgriddata(0, 0) = "相関行列"

        For i = 0 To maxitem
            Main.g_resgriddata(0, i + 1) = varname(i)
            Main.g_resgriddata(i + 1, 0) = varname(i)
        Next

        For i = 0 To maxitem
            For j = 0 To maxitem
                Main.g_resgriddata(i + 1, j + 1) = correl(i, j)
            Next
        Next

        Main.g_resgriddata(maxitem + 3, 0) = "ウェイト範囲"

        For i = 0 To maxitem - 1
            ' Grid column 1 is the target, so item values start at column 2.
            Main.g_resgriddata(maxitem + 3, i + 2) = range(i)
        Next

        Main.g_resgriddata(maxitem + 4, 0) = "偏相関係数"
        Main.g_resgriddata(maxitem + 4, 1) = ""
        For i = 1 To maxitem
            ' pcorrel(0) is the target's own entry and is not shown.
            Main.g_resgriddata(maxitem + 4, i + 1) = pcorrel(i)
        Next

        '項目追加
        If optClass1.Checked = True Then
            Main.g_resgriddata(maxitem + 5, 0) = "重要性F値"
            Main.g_resgriddata(maxitem + 5, 1) = ""
            Main.g_resgriddata(maxitem + 6, 0) = "自由度"
            Main.g_resgriddata(maxitem + 6, 1) = ""
            Main.g_resgriddata(maxitem + 7, 0) = "p値"
            Main.g_resgriddata(maxitem + 7, 1) = ""
            ' tvp is the residual sum of squares of the full model and nr its residual degrees of
            ' freedom.
            tvp = tv - rv
            nr = nrec - ndum - 1
            If Stat.gs_pvarnumber = 2 Then
                For i = 1 To maxitem
                    ' maxitem is 1 here, so this is the overall test: (rv/ndum)/(tvp/nr).
                    fv = rv / ndum / (tvp / nr)
                    Main.g_resgriddata(maxitem + 5, i + 1) = fv
                    Main.g_resgriddata(maxitem + 6, i + 1) = Format(ndum) & "," & Format(nrec - ndum - 1)
                    Main.g_resgriddata(maxitem + 7, i + 1) = pf_dist(ndum, nr, fv)
                Next
            Else
                For i = 1 To maxitem
                    ' rvp is the residual sum of squares of the model without item i. The F value
                    ' divides the rise in residual sum of squares per dropped degree of freedom by
                    ' the full model's residual variance. Example: nrec 20 and a full ndum of 4
                    ' give nr 15; dropping an item with 3 categories gives nd 17, so the test has
                    ' 2 and 15 degrees of freedom.
                    rvp = wp(i - 1) - wv(i - 1)
                    nd = nrecordp(i - 1) - dummum(i - 1) - 1
                    fv = (rvp - tvp) / (nd - nr) / (tvp / nr)
                    Main.g_resgriddata(maxitem + 5, i + 1) = fv
                    Main.g_resgriddata(maxitem + 6, i + 1) = Format(nd - nr) & "," & Format(nr)
                    Main.g_resgriddata(maxitem + 7, i + 1) = pf_dist(nd - nr, nr, fv)
                Next
            End If
        End If

        Main.g_resgridautodecimal = False
        Main.g_resgridcaption = "アイテム重要性"
        If IsNothing(Main.g_frmResultGrid) = False Then Main.g_frmResultGrid.Dispose()
        Main.g_frmResultGrid = New frmResultGrid
        Main.g_frmResultGrid.set_format(1, 1, maxitem + 1, maxitem + 1, "0.000")
        Main.g_frmResultGrid.set_format(maxitem + 3, 2, maxitem + 5, maxitem + 1, "0.000")
        Main.g_frmResultGrid.set_format(maxitem + 7, 2, maxitem + 7, maxitem + 1, "0.0000")

        Exit Sub

L1:
        ' ncat is 0 when the handler fails before the selection was saved, so nothing is restored
        ' then.
        If ncat > 0 Then
            ReDim Stat.gs_pvardata(ncat - 1)
            Stat.gs_pvarnumber = ncat
            For i = 0 To ncat - 1
                Stat.gs_pvardata(i) = tcols(i)
            Next
        End If
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fits the model and passes each record's name, predicted value and observed value to the
    ''' result graph.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScat.Click

        '機能：
        '予測値と実測値を散布図に示す

        On Error GoTo L1

        Dim ir As Integer

        Main.g_message = "処理できません。"

        If Stat.gs_pvarnumber < 2 Then
            Main.g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ir = Stat.stat_makedata(4)
        If ir = 1 Then GoTo L1

        If optClass1.Checked = True Then
            ir = set_01()
            If ir = 1 Then GoTo L1
        ElseIf optClass2.Checked = True Then
            If txtCat.Text = "" Then
                MsgBox("アイテム毎のカテゴリ数を入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ir = from_01()
                If ir = 1 Then GoTo L1
            End If
        End If

        ir = set_quant1()
        If ir = 1 Then GoTo L1

        Main.g_resgraphcaption = "散布図（実測値／予測値）"
        Main.g_graphtype = 1
        Main.g_resgraphrow = Stat.gs_recnumber(0)
        Main.g_resgraphcol = 2

        ReDim Main.g_resgraphdata(Main.g_resgraphrow, Main.g_resgraphcol)

        ' Graph row 0 is left for headers; row ir holds data row ir - 1.
        For ir = 1 To Main.g_resgraphrow
            Main.g_resgraphdata(ir, 0) = Stat.gs_recname1(ir - 1)
            Main.g_resgraphdata(ir, 1) = dval(ir - 1)
            Main.g_resgraphdata(ir, 2) = yval(ir - 1)
        Next

        If IsNothing(Main.g_frmResultGraph) = False Then Main.g_frmResultGraph.Dispose()
        Main.g_frmResultGraph = New frmResultGraph

        Exit Sub

L1:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fits the model and lists the three weight sets from set_quant1 for each dummy column and for
    ''' the constant. Below them it shows the multiple correlation, plain and adjusted R^2, and the
    ''' overall F test with its p-value.
    ''' </summary>
    Private Sub cmdQuant1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuant1.Click

        '機能：
        'データの数量化を行い、結果を表示
        'データは予め変数選択で選んでおく
        '.varselectの最初の变数が目的变数で以降が説明变数

        On Error GoTo L1

        Dim j, ir As Integer
        Dim f As Double

        Main.g_message = "処理できません。"

        If Stat.gs_pvarnumber < 2 Then
            Main.g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ir = Stat.stat_makedata(4)
        If ir = 1 Then GoTo L1

        If optClass1.Checked = True Then
            ir = set_01()
            If ir = 1 Then GoTo L1
        ElseIf optClass2.Checked = True Then
            If txtCat.Text = "" Then
                MsgBox("アイテム毎のカテゴリ数を入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ir = from_01()
                If ir = 1 Then GoTo L1
            End If
        End If

        ir = set_quant1()
        If ir = 1 Then GoTo L1

        ' Overall F: the regression mean square (rv over ndum) divided by the residual mean square
        ' (residual sum of squares over nrec - ndum - 1). Example: nrec 20, ndum 4, tv 100 and rv
        ' 60 give (60/4)/(40/15) = 5.625.
        f = rv / ndum / ((tv - rv) / (nrec - ndum - 1))

        Main.g_resgridrow = Stat.gs_varnumber + 5
        Main.g_resgridcol = 3

        ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)

        Main.g_resgriddata(0, 1) = "カテゴリウェイト"
        Main.g_resgriddata(0, 2) = "重回帰ウェイト"
        Main.g_resgriddata(0, 3) = "基準化ウェイト"

        For j = 1 To Stat.gs_varnumber - 1
            Main.g_resgriddata(j, 0) = Stat.gs_varname(j)
        Next
        ' The row after the last dummy column holds the constant, taken from index 0 of each
        ' weight array.
        Main.g_resgriddata(Stat.gs_varnumber, 0) = "定数項"

        For j = 1 To Stat.gs_varnumber - 1
            ' Column 1 shows aval1, column 2 aval3 and column 3 aval2.
            Main.g_resgriddata(j, 1) = aval1(j)
            Main.g_resgriddata(j, 2) = aval3(j)
            Main.g_resgriddata(j, 3) = aval2(j)
        Next

        Main.g_resgriddata(Stat.gs_varnumber, 1) = aval1(0)
        Main.g_resgriddata(Stat.gs_varnumber, 2) = aval3(0)
        Main.g_resgriddata(Stat.gs_varnumber, 3) = aval2(0)

        Main.g_resgriddata(Stat.gs_varnumber + 2, 0) = "重相関R"
        Main.g_resgriddata(Stat.gs_varnumber + 2, 1) = Format(rd2 ^ 0.5, "0.000")
        Main.g_resgriddata(Stat.gs_varnumber + 2, 2) = "調整済R"
        Main.g_resgriddata(Stat.gs_varnumber + 2, 3) = Format(rf2 ^ 0.5, "0.000")
        Main.g_resgriddata(Stat.gs_varnumber + 3, 0) = "寄与率R^2"
        Main.g_resgriddata(Stat.gs_varnumber + 3, 1) = Format(rd2, "0.000")
        Main.g_resgriddata(Stat.gs_varnumber + 3, 2) = "調整済R^2"
        Main.g_resgriddata(Stat.gs_varnumber + 3, 3) = Format(rf2, "0.000")
        Main.g_resgriddata(Stat.gs_varnumber + 4, 0) = "有効性F値"
        Main.g_resgriddata(Stat.gs_varnumber + 4, 1) = f
        Main.g_resgriddata(Stat.gs_varnumber + 4, 2) = "自由度"
        Main.g_resgriddata(Stat.gs_varnumber + 4, 3) = Format(ndum) & "," & Format(nrec - ndum - 1)
        Main.g_resgriddata(Stat.gs_varnumber + 5, 0) = "p値"
        Main.g_resgriddata(Stat.gs_varnumber + 5, 1) = pf_dist(ndum, nrec - ndum - 1, f)

        Main.g_resgridautodecimal = False
        Main.g_resgridcaption = "カテゴリウェイト"
        If IsNothing(Main.g_frmResultGrid) = False Then Main.g_frmResultGrid.Dispose()
        Main.g_frmResultGrid = New frmResultGrid
        Main.g_frmResultGrid.set_format(1, 1, Stat.gs_varnumber, 3, "0.0000")
        Main.g_frmResultGrid.set_format(Stat.gs_varnumber + 4, 1, Stat.gs_varnumber + 4, 1, "0.000")
        Main.g_frmResultGrid.set_format(Stat.gs_varnumber + 5, 1, Stat.gs_varnumber + 5, 1, "0.0000")

        Exit Sub

L1:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Least-squares fit of the target on the dummy columns. It builds the design matrix, solves
    ''' the normal equations, and derives three weight sets, item ranges, fitted values, sums of
    ''' squares and R^2. From per-item contribution scores it also builds a correlation matrix and
    ''' partial correlations. It reads nitem, titem, maxitem and the 0/1 Stat.gs_data; results stay
    ''' in form fields for the handlers. Returns 1 with a message on any failure.
    ''' </summary>
    Private Function set_quant1() As Integer


        '機能：
        '数量化Ⅰ型の計算
        '重回帰ウェイト、カテゴリーウェイト、定数の計算

        On Error GoTo L1

        Dim i, j, k, ir, ic, nr, nc As Integer
        Dim x(,), tall(), ti(), tj(1), s(), w(,), t(,) As Double
        Dim nvar As Integer

        nrec = Stat.gs_recnumber(0)
        ' Width of the fitted 0/1 layout, kept for coding new data in chk_01 and disp_zan_new.
        org_varnumber = Stat.gs_varnumber
        ' Design width: all of item 0's dummies plus all but the first dummy of each other item.
        ' Example: counts 3 and 2 give 6 - 1 - 1 = 4 columns.
        nvar = Stat.gs_varnumber - 1 - (maxitem - 1)
        ReDim xaster(nrec - 1, nvar - 1)
        ir = 0
        ndum = 0
        For ic = 0 To maxitem - 1
            ' ndum adds categories minus one for each item, giving the regression degrees of
            ' freedom; for counts 3 and 2 that is 2 + 1 = 3.
            ndum = ndum + nitem(ic) - 1
            For j = 0 To nitem(ic) - 1
                ' The first category of items 1 onward is dropped as the reference level. Where
                ' each row has one 1 per item, item 0's full set sums to 1 in every row and so
                ' carries the constant, which is why there is no separate intercept column.
                If ic = 0 Or j <> 0 Then
                    For i = 0 To nrec - 1
                        xaster(i, ir) = Stat.gs_data(i, titem(ic) + j)
                    Next
                    ir = ir + 1
                End If
            Next
        Next

        ' x is X'X summed over all rows.
        ReDim x(nvar - 1, nvar - 1)
        For i = 0 To nvar - 1
            For j = 0 To nvar - 1
                x(i, j) = 0
                For k = 0 To nrec - 1
                    x(i, j) = x(i, j) + xaster(k, i) * xaster(k, j)
                Next
            Next
        Next

        ReDim w(nvar - 1, nvar - 1)
        ir = Mutil.mat_inv(x, nvar, w)
        ' mat_inv signals failure with 0, the opposite of the other helpers used in this file.
        If ir = 0 Then GoTo L1

        ReDim yval(nrec - 1)
        ReDim tall(nvar - 1)
        For i = 0 To nrec - 1
            yval(i) = Stat.gs_data(i, 0)
        Next
        For i = 0 To nvar - 1
            tall(i) = 0
            For k = 0 To nrec - 1
                tall(i) = tall(i) + xaster(k, i) * yval(k)
            Next
        Next
        ReDim ti(nvar - 1)
        ' ti = (X'X)^-1 X'y, the least-squares coefficients in design-column order.
        For i = 0 To nvar - 1
            ti(i) = 0
            For k = 0 To nvar - 1
                ti(i) = ti(i) + w(i, k) * tall(k)
            Next
        Next

        ReDim aval1(Stat.gs_varnumber - 1)
        ReDim aval2(Stat.gs_varnumber - 1)
        ReDim aval3(Stat.gs_varnumber - 1)
        For i = 0 To Stat.gs_varnumber - 1
            aval1(i) = 0
            aval2(i) = 0
            aval3(i) = 0
        Next
        ir = 0
        ' Maps the coefficients back to the full layout with the same skipping rule as the design
        ' matrix; reference categories and aval1(0) stay 0.
        For ic = 0 To maxitem - 1
            For i = 0 To nitem(ic) - 1
                If ic = 0 Or i <> 0 Then
                    aval1(titem(ic) + i) = ti(ir)
                    ir = ir + 1
                End If
            Next
        Next

        ' Entries of Stat.gs_mean are read as column means: entry 0 for the target, entry nc for
        ' dummy column nc.
        ir = stat_mean()
        If ir = 1 Then GoTo L1
        aval2(0) = Stat.gs_mean(0)
        ' aval2 centres each item's weights by subtracting their mean weighted by the column
        ' means, so within an item the weights average to 0 over the data. Example: weights 2 and
        ' 0 with means 0.25 and 0.75 become 1.5 and -0.5.
        For ic = 0 To maxitem - 1
            For i = 0 To nitem(ic) - 1
                nr = titem(ic) + i
                aval2(nr) = aval1(nr)
                For j = 0 To nitem(ic) - 1
                    nc = titem(ic) + j
                    aval2(nr) = aval2(nr) - aval1(nc) * Stat.gs_mean(nc)
                Next
            Next
        Next

        ' aval3 expresses item 0's weights relative to its first category and moves that
        ' category's weight into the constant. Example: item 0 weights 5, 7, 6 become 0, 2, 1 with
        ' constant 5. Other items keep aval1, whose first category is already 0.
        aval3(0) = aval1(1)
        For i = 1 To Stat.gs_varnumber - 1
            aval3(i) = aval1(i)
        Next
        For i = 1 To nitem(0)
            aval3(i) = aval3(i) - aval1(1)
        Next

        ' The range of an item is its largest minus its smallest centred weight; tj(0) tracks the
        ' maximum and tj(1) the minimum.
        ReDim range(maxitem - 1)
        For ic = 0 To maxitem - 1
            For i = 0 To nitem(ic) - 1
                nr = titem(ic) + i
                If i = 0 Then
                    tj(0) = aval2(nr)
                    tj(1) = aval2(nr)
                Else
                    If tj(0) < aval2(nr) Then tj(0) = aval2(nr)
                    If tj(1) > aval2(nr) Then tj(1) = aval2(nr)
                End If
            Next
            range(ic) = tj(0) - tj(1)
        Next

        ' dval is the fitted value of each row; aval1(0) is 0, so the constant comes from item 0's
        ' dummies.
        ReDim dval(nrec - 1)
        For i = 0 To nrec - 1
            dval(i) = aval1(0)
            For ic = 1 To Stat.gs_varnumber - 1
                dval(i) = dval(i) + aval1(ic) * Stat.gs_data(i, ic)
            Next
        Next

        ' tv is the total and rv the regression sum of squares, both taken about the target mean.
        tv = 0 : rv = 0
        For i = 0 To nrec - 1
            tv = tv + (yval(i) - Stat.gs_mean(0)) ^ 2
            rv = rv + (dval(i) - Stat.gs_mean(0)) ^ 2
        Next

        ' rd2 = rv/tv, and rf2 adjusts it for ndum predictors. Example: tv 100, rv 60, nrec 20,
        ' ndum 4 give rd2 = 0.6 and rf2 = 1 - (40/15)/(100/19), about 0.493.
        rd2 = 1 - (tv - rv) / tv
        rf2 = 1 - ((tv - rv) / (nrec - ndum - 1)) / (tv / (nrec - 1))

        ' Column 0 of itval is the target. Column ic is item ic's score for each row: the sum of
        ' aval1 times that item's 0/1 cells.
        ReDim itval(nrec - 1, maxitem)
        For i = 0 To nrec - 1
            itval(i, 0) = yval(i)
        Next
        For ic = 1 To maxitem
            For i = 0 To nrec - 1
                itval(i, ic) = 0
                For j = 0 To nitem(ic - 1) - 1
                    k = titem(ic - 1) + j
                    itval(i, ic) = itval(i, ic) + aval1(k) * Stat.gs_data(i, k)
                Next
            Next
        Next

        ReDim s(maxitem), t(maxitem, maxitem), correl(maxitem, maxitem)
        For i = 0 To maxitem
            s(i) = 0
            For j = 0 To nrec - 1
                s(i) = s(i) + itval(j, i)
            Next
            s(i) = s(i) / nrec
        Next
        ' t is the sample covariance with divisor nrec - 1, computed as the raw cross-product sum
        ' minus nrec times the product of the means.
        For i = 0 To maxitem
            For j = 0 To maxitem
                t(i, j) = 0
                For k = 0 To nrec - 1
                    t(i, j) = t(i, j) + itval(k, i) * itval(k, j)
                Next
                t(i, j) = t(i, j) / (nrec - 1) - s(i) * s(j) * nrec / (nrec - 1)
            Next
        Next
        For i = 0 To maxitem
            For j = 0 To maxitem
                correl(i, j) = t(i, j) / (t(i, i) * t(j, j)) ^ 0.5
            Next
        Next

        ReDim w(maxitem, maxitem)
        ' Inverting the correlation matrix gives the partial correlation of each item with the
        ' target, given the other items: -w(i,0)/sqrt(w(i,i) w(0,0)). Entry 0 comes out as -1 and
        ' is not used.
        ir = Mutil.mat_inv(correl, maxitem + 1, w)
        If ir = 0 Then GoTo L1

        ReDim pcorrel(maxitem)
        For i = 0 To maxitem
            pcorrel(i) = -w(i, 0) / (w(i, i) * w(0, 0)) ^ 0.5
        Next

        Return 0

L1:
        Main.g_message = "数量化Ⅰ類の計算に問題があります。(set_quant1)"
        Return 1

    End Function

    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click

        '機能：
        '変数の設定に関する事で一番最初に呼ぶ
        '変数選択ダイアログを表示

        Main.g_frmSt_Set = New frmSt_Set

    End Sub

    ''' <summary>
    ''' Shows the 0/1 matrix from set_01 laid over the rows of the current page: selected rows take
    ''' the next row of Stat.gs_data in order, and other rows are blank.
    ''' </summary>
    Private Sub cmdTo01_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTo01.Click

        On Error GoTo L1

        Dim j, ic, ir As Integer

        '機能：
        '数量化に必要な0,1型データ行列の作成

        Main.g_message = "処理できません。"

        If Stat.gs_pvarnumber < 2 Then
            Main.g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ir = Stat.stat_makedata(4)
        If ir = 1 Then GoTo L1

        ir = Stat.stat_setestdata()
        If ir = 1 Then GoTo L1

        ir = set_01()
        If ir = 1 Then GoTo L1

        Main.g_resgridrow = Main.g_rownumber(Main.g_currentpage)
        Main.g_resgridcol = Stat.gs_varnumber

        ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)

        For j = 1 To Stat.gs_varnumber
            Main.g_resgriddata(0, j) = Stat.gs_varname(j - 1)
        Next

        ic = 0

        ' ic counts selected rows only, so data row ic lines up with page row j only where
        ' Stat.g_varselect marks that row with 1.
        For j = 0 To Main.g_rownumber(Main.g_currentpage) - 1
            Main.g_resgriddata(j + 1, 0) = Main.g_grid(Main.g_currentpage, j + 1, 0)
            If Stat.g_varselect(j) = 1 Then
                For ir = 0 To Stat.gs_varnumber - 1
                    Main.g_resgriddata(j + 1, ir + 1) = Stat.gs_data(ic, ir)
                Next
                ic = ic + 1
            Else
                For ir = 0 To Stat.gs_varnumber - 1
                    Main.g_resgriddata(j + 1, ir + 1) = ""
                Next
            End If
        Next

        Main.g_resgridautodecimal = False
        Main.g_resgridcaption = "データ基本型"
        If IsNothing(Main.g_frmResultGrid) = False Then Main.g_frmResultGrid.Dispose()
        Main.g_frmResultGrid = New frmResultGrid
        Exit Sub

L1:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fits the model and lists the observed value, prediction and residual for every page row.
    ''' Rows held in Stat.gs_estdata after stat_setestdata are coded with the fitted categories and
    ''' predicted too. Unusable predictions carry -9.99999999E+99 as a marker and show a blank
    ''' residual.
    ''' </summary>
    Private Sub cmdZan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZan.Click

        '機能：
        '残差を求める

        On Error GoTo L1

        Dim j, jc, ir, jf, ic As Integer
        Dim nf As Integer
        Dim sg() As String
        Dim rc() As Object
        Dim v() As Double
        Dim vt(,) As Object
        ' vs has one element so that it exists even when there are no estimation rows, in which
        ' case the copying loop below does not run.
        Dim vs(0) As Double
        vs(0) = 0

        Main.g_message = "処理できません。"

        If Stat.gs_pvarnumber < 2 Then
            Main.g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        ir = Stat.stat_makedata(4)
        If ir = 1 Then GoTo L1

        ir = Stat.stat_setestdata()
        If ir = 1 Then GoTo L1

        If optClass1.Checked = True Then
            ir = set_01()
            If ir = 1 Then GoTo L1
        ElseIf optClass2.Checked = True Then
            If txtCat.Text = "" Then
                MsgBox("アイテム毎のカテゴリ数を入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ir = from_01()
                If ir = 1 Then GoTo L1
            End If
        End If

        ir = set_quant1()
        If ir = 1 Then GoTo L1

        jf = Main.g_rownumber(Main.g_currentpage)
        ReDim sg(jf - 1), rc(jf - 1), v(jf - 1)
        ReDim vt(Stat.gs_estnumber - 1, Stat.gs_varnumber - 1)

        j = 0

        ' Fitted rows fill the top of the page; the last gs_estnumber rows are taken to be the
        ' estimation rows.
        For jc = 0 To Main.g_rownumber(Main.g_currentpage) - Stat.gs_estnumber - 1
            If Stat.g_varselect(jc) = 1 Then
                ' j advances only on selected rows, so it indexes the fitted data row by row.
                sg(jc) = Stat.gs_recname1(j)
                rc(jc) = Stat.gs_data(j, 0)
                v(jc) = dval(j)
                j = j + 1
            Else
                sg(jc) = Main.g_grid(Main.g_currentpage, jc + 1, 0)
                rc(jc) = ""
                v(jc) = -9.99999999E+99
            End If
        Next

        If Stat.gs_estnumber > 0 Then
            ' Raw categorical estimation rows are recoded to 0/1 with the fitted categories; 0/1
            ' data is used as it is.
            If optClass1.Checked = True Then
                For jc = 0 To Stat.gs_estnumber - 1
                    vt(jc, 0) = Stat.gs_estdata(jc, 0)
                    For j = 0 To maxitem - 1
                        nf = 0
                        For ic = 0 To nitem(j) - 1
                            ' The matching category gets 1, a non-empty other value gets 0, and an
                            ' empty cell blanks all of the item's columns.
                            If Stat.gs_estdata(jc, j + 1) = catname(j, ic) Then
                                vt(jc, titem(j) + ic) = 1
                                nf = 1
                            Else
                                If CStr(Stat.gs_estdata(jc, j + 1)) <> "" Then
                                    vt(jc, titem(j) + ic) = 0
                                Else
                                    vt(jc, titem(j) + ic) = ""
                                End If
                            End If
                        Next
                        ' A value not among the fitted categories blanks the item's first column,
                        ' so the loop below gives the row the marker value.
                        If nf = 0 Then vt(jc, titem(j)) = ""
                    Next
                Next
                ReDim Stat.gs_estdata(Stat.gs_estnumber - 1, Stat.gs_varnumber - 1)
                For jc = 0 To Stat.gs_estnumber - 1
                    For ic = 0 To Stat.gs_varnumber - 1
                        Stat.gs_estdata(jc, ic) = vt(jc, ic)
                    Next
                Next
            End If

            ReDim vs(Stat.gs_estnumber - 1)
            For jc = 0 To Stat.gs_estnumber - 1
                vs(jc) = aval1(0)
                ' The prediction is aval1(0) plus each weight times its cell; any blank cell stops
                ' it and sets the marker.
                For j = 1 To Stat.gs_varnumber - 1
                    If CStr(Stat.gs_estdata(jc, j)) = "" Then
                        vs(jc) = -9.99999999E+99
                        Exit For
                    Else
                        vs(jc) = vs(jc) + aval1(j) * Stat.gs_estdata(jc, j)
                    End If
                Next
            Next
        End If

        ' Estimation rows are written to the last gs_estnumber page rows.
        j = Main.g_rownumber(Main.g_currentpage) - Stat.gs_estnumber
        For jc = 0 To Stat.gs_estnumber - 1
            sg(j + jc) = Stat.gs_estrecname(jc)
            rc(j + jc) = Stat.gs_estdata(jc, 0)
            v(j + jc) = vs(jc)
        Next

        Main.g_resgridrow = jf
        Main.g_resgridcol = 3

        ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)

        Main.g_resgriddata(0, 1) = "観測値"
        Main.g_resgriddata(0, 2) = "予測値"
        Main.g_resgriddata(0, 3) = "残差"

        For jc = 0 To jf - 1
            Main.g_resgriddata(jc + 1, 0) = sg(jc)
            Main.g_resgriddata(jc + 1, 1) = rc(jc)
            Main.g_resgriddata(jc + 1, 2) = v(jc)
            ' The residual is observed minus predicted, blank when either is missing; Val turns
            ' the stored observed value into a number.
            If CStr(rc(jc)) = "" Or v(jc) = -9.99999999E+99 Then
                Main.g_resgriddata(jc + 1, 3) = ""
            Else
                Main.g_resgriddata(jc + 1, 3) = Val(rc(jc)) - v(jc)
            End If
        Next

        Main.g_resgridautodecimal = False
        Main.g_resgridcaption = "予測値と残差"
        If IsNothing(Main.g_frmResultGrid) = False Then Main.g_frmResultGrid.Dispose()
        Main.g_frmResultGrid = New frmResultGrid
        Main.g_frmResultGrid.set_format(1, 2, Main.g_resgridrow, Main.g_resgridcol, "0.000")

        Exit Sub

L1:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)

    End Sub
     
    Private Sub frmStm_Quant1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo L0

        Me.Top = 0
        ' Places the form at the top right of the MDI window, 25 pixels in from the right edge;
        ' any error here shows a message asking for data to be displayed.
        Me.Left = Main.g_frmMDIAnalysis.Width - Me.Width - 25
        Exit Sub

L0:
        MsgBox("データを表示して下さい。", MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Raw categorical data: the 0/1 table button is on and the category count box is off.
    ''' </summary>
    Private Sub optClass1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optClass1.CheckedChanged
        cmdTo01.Enabled = True
        lblCat1.Enabled = False
        txtCat.Enabled = False
    End Sub

    ''' <summary>
    ''' 0/1 data: the counts in txtCat are needed by from_01, and the 0/1 table button is off.
    ''' </summary>
    Private Sub optClass2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optClass2.CheckedChanged
        cmdTo01.Enabled = False
        lblCat1.Enabled = True
        txtCat.Enabled = True

    End Sub

    Private Sub frmStm_Quant1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()
    End Sub

    Private Sub Frame1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame1.Click
        Me.Focus()
    End Sub

    Private Sub frmStm_Quant1_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Drops Main's reference to this form once it is closed.
        Main.g_frmStm_Quant1 = Nothing
    End Sub

    ''' <summary>
    ''' Predicts the new rows coded by chk_01 with aval1 from the last fit and fills the result
    ''' grid. Without chkTarget only predictions are shown. With it, observed values, residuals and
    ''' an R^2 row are added; R^2 is the squared correlation between observed and predicted values
    ''' over rows that have both. Assumes Stat.gs_data, use and newdata have one row per page row.
    ''' </summary>
    Private Function disp_zan_new() As Integer

        '新しいデータからの予測
        '行列と変数で使えるかチェックをあらかじめしてあせる

        On Error GoTo L0

        Dim y(), sx, sy, sxx, syy As Double
        Dim r As Double
        Dim ic, ir, iall, sn As Integer

        '予測値を求める
        iall = Main.g_rownumber(Main.g_currentpage)
        ReDim y(iall - 1)
        If chkTarget.Checked = False Then

            Main.g_resgridrow = iall
            Main.g_resgridcol = 1

            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)

            Main.g_resgriddata(0, 1) = "予測値"

            For ir = 0 To iall - 1
                Main.g_resgriddata(ir + 1, 0) = Stat.gs_recname1(ir)
                ' Rows with use 0 or below get the marker value and a blank cell.
                If use(ir) <= 0 Then
                    y(ir) = -9.99999999E+99
                Else
                    y(ir) = aval1(0)
                    For ic = 1 To org_varnumber - 1
                        y(ir) = y(ir) + aval1(ic) * newdata(ir, ic)
                    Next
                End If
                If y(ir) <> -9.99999999E+99 Then
                    Main.g_resgriddata(ir + 1, 1) = y(ir)
                Else
                    Main.g_resgriddata(ir + 1, 1) = ""
                End If
            Next

        Else

            Main.g_resgridrow = iall + 1
            Main.g_resgridcol = 3
            ReDim Main.g_resgriddata(Main.g_resgridrow, Main.g_resgridcol)

            Main.g_resgriddata(0, 1) = "実測値"
            Main.g_resgriddata(0, 2) = "予測値"
            Main.g_resgriddata(0, 3) = "残差"

            sx = 0 : sy = 0 : sxx = 0 : syy = 0 : r = 0
            sn = 0
            For ir = 0 To iall - 1
                If use(ir) <= 0 Then
                    y(ir) = -9.99999999E+99
                Else
                    y(ir) = aval1(0)
                    For ic = 1 To org_varnumber - 1
                        y(ir) = y(ir) + aval1(ic) * newdata(ir, ic)
                    Next
                End If
                ' Only rows with both a prediction and an observed value enter the sums.
                If y(ir) <> -9.99999999E+99 And CStr(Stat.gs_data(ir, 0)) <> "" Then
                    sy = sy + Stat.gs_data(ir, 0)
                    syy = syy + Stat.gs_data(ir, 0) ^ 2
                    sx = sx + y(ir)
                    sxx = sxx + y(ir) ^ 2
                    r = r + Stat.gs_data(ir, 0) * y(ir)
                    sn = sn + 1
                End If
            Next
            If sn > 0 Then
                ' Turns the sums into means, variances and a covariance with divisor sn, then r =
                ' cov / sqrt(var x * var y). Example: observed 1, 2, 3 against predicted 2, 4, 6
                ' give r = 1.
                sx = sx / sn
                sxx = sxx / sn - (sx ^ 2)
                sy = sy / sn
                syy = syy / sn - (sy ^ 2)
                r = r / sn - sx * sy
                r = r / (sxx * syy) ^ (1 / 2)
            End If
            For ir = 0 To iall - 1
                Main.g_resgriddata(ir + 1, 0) = Stat.gs_recname1(ir)
                ' Each cell is filled only from what exists: when both observed value and
                ' prediction are present a residual is shown; otherwise the missing side and the
                ' residual stay blank.
                If CStr(Stat.gs_data(ir, 0)) <> "" And y(ir) <> -9.99999999E+99 Then
                    Main.g_resgriddata(ir + 1, 1) = Stat.gs_data(ir, 0)
                    Main.g_resgriddata(ir + 1, 2) = y(ir)
                    Main.g_resgriddata(ir + 1, 3) = Stat.gs_data(ir, 0) - y(ir)
                Else
                    If CStr(Stat.gs_data(ir, 0)) <> "" Then
                        Main.g_resgriddata(ir + 1, 1) = Stat.gs_data(ir, 0)
                        Main.g_resgriddata(ir + 1, 2) = ""
                        Main.g_resgriddata(ir + 1, 3) = ""
                    Else
                        If y(ir) <> -9.99999999E+99 Then
                            Main.g_resgriddata(ir + 1, 1) = ""
                            Main.g_resgriddata(ir + 1, 2) = y(ir)
                            Main.g_resgriddata(ir + 1, 3) = ""
                        Else
                            Main.g_resgriddata(ir + 1, 1) = ""
                            Main.g_resgriddata(ir + 1, 2) = ""
                            Main.g_resgriddata(ir + 1, 3) = ""
                        End If
                    End If
                End If
            Next
            ' The extra last row holds R^2 = r^2, left blank when no row had both values.
            Main.g_resgriddata(iall + 1, 2) = "R^2"
            If sn > 0 Then
                Main.g_resgriddata(iall + 1, 3) = Format(r ^ 2, "0.000")
            Else
                Main.g_resgriddata(iall + 1, 3) = ""
            End If


        End If

        Main.g_resgridautodecimal = False
        Main.g_resgridcaption = "新データの予測"
        If IsNothing(Main.g_frmResultGrid) = False Then Main.g_frmResultGrid.Dispose()
        Main.g_frmResultGrid = New frmResultGrid
        If chkTarget.Checked = True Then
            Main.g_frmResultGrid.set_format(1, 2, Main.g_resgridrow, Main.g_resgridcol, "0.000")
        Else
            Main.g_frmResultGrid.set_format(1, 1, Main.g_resgridrow, Main.g_resgridcol, "0.000")
        End If


        Return 0
L0:
        Main.g_message = "新データの予測に問題があります。(disp_zan_new)"
        Return 1

    End Function

    ''' <summary>
    ''' Predicts for new data in the current grid with the last fitted model; no refit happens here.
    ''' Stat.stat_makedata is called with 100 instead of the 4 used by the fitting handlers.
    ''' </summary>
    Private Sub cmdPredict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPredict.Click
        On Error GoTo L1

        Dim ir As Integer

        Main.g_message = "処理できません。"
        ir = Stat.stat_makedata(100)
        If ir = 1 Then GoTo L1
        ' Refused while the 0/1 option is selected, because chk_01 matches category names and only
        ' set_01 produces them.
        If optClass2.Checked = True Then
            Main.g_message = "0/1型データは扱えません。"
            GoTo L1
        End If
        ir = chk_01()
        If ir = 1 Then GoTo L1
        ir = disp_zan_new() '新しいデータで予測表示
        If ir = 1 Then GoTo L1
        Exit Sub
L1:
        MsgBox(Main.g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
