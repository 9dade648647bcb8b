Option Compare Text

''' <summary>
''' Holds the variable lists built by set_var and the run counters for appended What-If and Monte
''' Carlo output between clicks; with Option Compare Text in force, the name comparisons in this
''' class ignore case.
''' </summary>
Public Class frmRisk
    ''' <summary>
    ''' Top variables found by set_var: names in topvar, structure-row indices in topvno, with topno
    ''' counting the filled slots; set_var gives both 101 slots and then trims them to topno.
    ''' </summary>
    Private topno As Integer
    Private topvar() As String
    Private topvno() As Integer

    ''' <summary>
    ''' The one top variable whose name occurs on exactly one structure row; What-If evaluation
    ''' starts from onetopvno, and allvar always begins with it.
    ''' </summary>
    Private onetopvar As String
    Private onetopvno As Integer

    ''' <summary>
    ''' Count for allvar/allvno, which set_var fills in this order: the single top variable, then
    ''' the other top variables, then each remaining non-operator row name, each name once; witable
    ''' rows follow this order.
    ''' </summary>
    Private allno As Integer
    ': 初期でトップ変量から行けるものすべて
    Private allvar() As String
    Private allvno() As Integer

    ''' <summary>
    ''' Computed variables are allvar minus every name in defvar, kept in allvar order; the result
    ''' combo box is filled from calcvar, and the chosen entry's calcvno row is what get_vdata
    ''' evaluates.
    ''' </summary>
    Private calcno As Integer
    'トップ変量から行けて、値が入っていないもの。実際の計算順に登録
    Private calcvar() As String
    Private calcvno() As Integer

    ''' <summary>
    ''' Input variables whose values must be supplied: rows with no outgoing link that are not top
    ''' variables, one entry per name; cmdVarOutput lists them as the rows of the variable-value
    ''' table.
    ''' </summary>
    Private defno As Integer
    'トップ変量から行けて値が入っていないもの。計算順に関わらず登録
    Private defvar() As String
    Private defvno() As Integer

    ': モンテカルロの追加数
    Private montadd As Integer
    'モンテカルロシミュレーション用のデータ。一番下にデータ追加
    Private res(,) As Double
    ': WHATIF用のデータ。一番下にデータを追加
    Private witable(,) As Double
    ': WHATIF追加軸
    Private wiadd As Integer

    ''' <summary>
    ''' Creating the form at once makes it an MDI child of g_frmMDIAnalysis and shows it, so callers
    ''' need no separate Show.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Clears the global reference so other code can test g_frmRisk for Nothing once this form is
    ''' gone.
    ''' </summary>
    Private Sub frmRisk_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmRisk = Nothing
    End Sub

    Private Sub frmRisk_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Pins the form to the top-right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    ''' <summary>
    ''' Validates the structure page named in txtGraphPage and fills the top, all, input and
    ''' computed variable lists. Returns 0 on success, or 1 with g_message describing the first rule
    ''' broken. It reads only g_grid, so it can run before or after gr_data is copied, and each
    ''' analysis calls it so the lists match the current page.
    ''' </summary>
    Private Function set_var() As Integer
        On Error GoTo ErrorHandler

        Dim gnum As Integer
        Dim r, c, tc As Integer
        Dim onevar As String
        Dim toprow As Integer
        Dim topcol As Integer
        Dim topnum As Integer
        Dim samenum As Integer
        Dim kind As Integer

        Dim chk As Integer

        ' The page box is 1-based while g_grid pages are 0-based; the link block is toprow by
        ' toprow, and cell (r+1, c+1) holds a link from row r to row c.
        gnum = Val(txtGraphPage.Text) - 1
        toprow = g_rownumber(gnum)
        topcol = g_colnumber(gnum)

        'トップ変量の数などをチェック
        ' トップが１つだけかチェック

        '＊＊＊＊＊＊＊データが正しくセットできるように＊＊＊＊＊＊＊＊＊
        ' オペレータの後ろに変量がないもの
        For c = 0 To toprow - 1
            '変量と変量が直接つながっていないか
            ' （これは変量にも変量をカウントしたいことになる・むずかしい）
            If g_grid(gnum, c + 1, toprow + 1) = 6 Then
                ' For a row with type code 6, its outgoing links are counted; a link to another
                ' code-6 row sets -1 and stops the scan at once, so a count of 2 or more means the
                ' row fans out to several nodes.
                samenum = 0
                For r = 0 To toprow - 1
                    If CStr(g_grid(gnum, c + 1, r + 1)) <> "" Then
                        If g_grid(gnum, r + 1, toprow + 1) = 6 Then
                            samenum = -1
                            Exit For
                        End If
                        samenum = samenum + 1
                    End If
                Next r
                ' Example: a code-6 row linked to two operator rows counts 2 and is rejected.
                If samenum >= 2 Then
                    g_message = "変量から2本以上のラインが引かれています。"
                    Return 1
                End If
                If samenum = -1 Then
                    g_message = "変量から直接変量にラインが引かれています。"
                    Return 1
                End If
            End If
            ' Rows coded 13–16 or 110–111 must link to at least one row, and none of those targets
            ' may carry one of the same codes.
            If (g_grid(gnum, c + 1, toprow + 1) >= 13 And g_grid(gnum, c + 1, toprow + 1) <= 16) _
                    Or (g_grid(gnum, c + 1, toprow + 1) >= 110 And g_grid(gnum, c + 1, toprow + 1) <= 111) Then
                samenum = 0
                For r = 0 To toprow - 1
                    If CStr(g_grid(gnum, c + 1, r + 1)) <> "" Then
                        If (g_grid(gnum, r + 1, toprow + 1) >= 13 And g_grid(gnum, r + 1, toprow + 1) <= 16) _
                                Or (g_grid(gnum, r + 1, toprow + 1) >= 110 And g_grid(gnum, r + 1, toprow + 1) <= 111) Then
                            samenum = -1
                            Exit For
                        End If
                        samenum = samenum + 1
                    End If
                Next r
                ' A count of 0 means the row has no outgoing link at all.
                If samenum = 0 Then
                    g_message = "後ろに変数が繋がっていない演算子があります。"
                    Return 1
                End If
                If samenum = -1 Then
                    g_message = "演算子から直接演算子にラインが引かれています。"
                    Return 1
                End If
            End If
        Next c

        ' Room for 101 top variables; topno is both the count and the next free slot.
        ReDim topvar(100)
        ReDim topvno(100)
        topno = 0
        'まず列の中にデータが入っていないもの、行がすべてブランクのものがトップ変量
        For r = 0 To toprow - 1
            ' A row is a top variable when its column in the link block is empty, meaning no row
            ' links into it; its name is read from header row 0 rather than from column 0.
            samenum = 0
            For c = 0 To toprow - 1
                If CStr(g_grid(gnum, c + 1, r + 1)) <> "" Then
                    samenum = 1
                    Exit For
                End If
            Next c
            If samenum = 0 Then
                topvar(topno) = CStr(g_grid(gnum, 0, r + 1))
                topvno(topno) = r
                topno = topno + 1
            End If
        Next r

        'ツリーの先頭から調べられるものはすべて登録
        For r = 0 To toprow - 1
            ' A name may appear on several rows. samenum becomes 1 when this row has outgoing
            ' links and another row with the same non-operator name has none, and becomes 2 when
            ' both rows have links.
            samenum = 0
            For c = 0 To toprow - 1
                If ((r <> c) And (g_grid(gnum, r + 1, 0) = g_grid(gnum, c + 1, 0))) Then
                    onevar = CStr(g_grid(gnum, r + 1, 0))
                    If ((onevar <> "＋") And (onevar <> "－") And (onevar <> "×") _
                        And (onevar <> "÷") And (onevar <> "Max") And (onevar <> "Min")) Then
                        ' chk_low reports whether a row has any outgoing link, which marks it as
                        ' the row that defines the name.
                        chk = chk_low(gnum, r)
                        If chk = 1 Then
                            chk = chk_low(gnum, c)
                            If chk = 0 Then
                                samenum = 1
                            End If
                            ' Two rows that both define the same name are a structure error, so
                            ' the scan stops here and the function fails just below.
                            If chk = 1 Then
                                samenum = 2
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next c
            ' A name that is defined on one row and referenced on another is also treated as a top
            ' variable, keyed by its defining row, unless it is already listed.
            If samenum = 1 Then
                topnum = 0
                For tc = 0 To topno - 1
                    If g_grid(gnum, r + 1, 0) = topvar(tc) Then
                        topnum = 1
                        Exit For
                    End If
                Next tc
                If topnum = 0 Then
                    topvar(topno) = CStr(g_grid(gnum, r + 1, 0))
                    topvno(topno) = r
                    topno = topno + 1
                End If
            End If
            If samenum = 2 Then
                g_message = "重複して定義している変数があります。"
                Return 1
            End If
        Next r

        ' Among the top variables, those whose name occurs on exactly one row are counted; names
        ' shared across rows in the previous pass occur on two or more rows and are skipped here.
        kind = 0
        For r = 0 To topno - 1
            samenum = 0
            For c = 0 To toprow - 1
                If topvar(r) = g_grid(gnum, c + 1, 0) Then
                    samenum = samenum + 1
                End If
            Next c
            If samenum = 1 Then
                ' When kind ends at 1, this is the single top variable; more than one is rejected
                ' just below.
                onetopvar = topvar(r)
                onetopvno = topvno(r)
                kind = kind + 1
            End If
        Next r
        If kind > 1 Then
            g_message = "トップの変量が２つ以上あります。(set_var)"
            Return 1
        End If

        ' Trims the lists to their filled length; with topno 0 this gives zero-length arrays.
        ReDim Preserve topvar(topno - 1)
        ReDim Preserve topvno(topno - 1)
        ':初期でトップ変量から行けるものすべて
        ReDim allvar(1000)
        ReDim allvno(1000)
        ' allvar is seeded with the single top variable, so it always sits at index 0 and leads
        ' the What-If table.
        allvar(0) = onetopvar
        allvno(0) = onetopvno
        allno = 1

        'すべてのトップトップリスト
        For r = 0 To topno - 1
            ' Adds the remaining top variables, skipping any name already present, including the
            ' seed.
            samenum = 0
            For c = 0 To allno - 1
                If topvar(r) = allvar(c) Then
                    samenum = 1 : Exit For
                End If
            Next c
            If samenum = 0 Then
                allvar(allno) = topvar(r)
                allvno(allno) = topvno(r)
                allno = allno + 1
            End If
        Next r


        'すべてのトップトップリスト
        For r = 0 To g_rownumber(gnum) - 1
            ' Then adds every other row name in grid order, once each; the six operator symbols
            ' are never added.
            samenum = 0
            For c = 0 To allno - 1
                If g_grid(gnum, r + 1, 0) = allvar(c) Then
                    samenum = 1
                    Exit For
                End If
            Next c
            If g_grid(gnum, r + 1, 0) = "＋" Or g_grid(gnum, r + 1, 0) = "－" Then
                samenum = 1
            ElseIf g_grid(gnum, r + 1, 0) = "×" Or g_grid(gnum, r + 1, 0) = "÷" Then
                samenum = 1
            ElseIf g_grid(gnum, r + 1, 0) = "Max" Or g_grid(gnum, r + 1, 0) = "Min" Then
                samenum = 1
            End If
            If samenum = 0 Then
                allvar(allno) = CStr(g_grid(gnum, r + 1, 0))
                allvno(allno) = r
                allno = allno + 1
            End If
        Next r
        ' allno now bounds the lists; at most 1001 entries fit before the trim.
        ReDim Preserve allvar(allno - 1)
        ReDim Preserve allvno(allno - 1)

        Dim constr(100) As String
        Dim defi As Integer

        '-----親が定義されていない変量の定義-----
        ReDim defvar(100)
        ReDim defvno(100)
        defno = 0
        ' A row whose link cells are all empty has no outgoing link, so it supplies a value rather
        ' than computing one.
        For r = 0 To toprow - 1
            samenum = 0
            For c = 0 To toprow - 1
                If CStr(g_grid(gnum, r + 1, c + 1)) <> "" Then
                    samenum = 1
                    Exit For
                End If
            Next c
            If samenum = 0 Then
                'トップだったり定義されていたら追加しない
                kind = 0
                ' Top variable names are skipped, and a name already in defvar is not added again,
                ' so duplicate leaf rows give one entry.
                For c = 0 To topno - 1
                    If g_grid(gnum, r + 1, 0) = topvar(c) Then
                        kind = 1
                        Exit For
                    End If
                Next c
                If kind = 0 Then
                    defi = 0
                    For c = 0 To defno - 1
                        If g_grid(gnum, r + 1, 0) = defvar(c) Then
                            defi = 1
                            Exit For
                        End If
                    Next c
                    If defi = 0 Then
                        defvar(defno) = CStr(g_grid(gnum, r + 1, 0))
                        defvno(defno) = r
                        defno = defno + 1
                    End If
                End If
            End If
        Next r
        ' With no input rows, defno is 0 and these become zero-length arrays.
        ReDim Preserve defvar(defno - 1)
        ReDim Preserve defvno(defno - 1)

        ReDim calcvar(1000)
        ReDim calcvno(1000)
        calcno = 0

        '-----all変量からdef定義していない変量を引いたものが、実際に計算する変量の順-----
        For r = 0 To allno - 1
            ' Removing every input name from allvar leaves the names that get_vdata must compute,
            ' still in allvar order.
            samenum = 0
            For c = 0 To defno - 1
                If allvar(r) = defvar(c) Then
                    samenum = 1
                    Exit For
                End If
            Next c
            If samenum = 0 Then
                calcvar(calcno) = allvar(r)
                calcvno(calcno) = allvno(r)
                calcno = calcno + 1
            End If
        Next r
        ReDim Preserve calcvar(calcno - 1)
        ReDim Preserve calcvno(calcno - 1)

        'デフォルト変数と計算される変数は一致しないこと
        For r = 0 To defno - 1
            For c = 0 To calcno - 1
                If defvar(r) = calcvar(c) Then
                    set_var = 1
                    g_message = "値を設定する変数と計算する変数が同じ名前です。"
                    Exit Function
                End If
            Next c
        Next r

        Return 0
ErrorHandler:
        ' Any run-time error in the scans, such as more entries than the fixed list sizes, ends
        ' here with a generic message and result 1.
        g_message = "変量設定に問題があります。(set_var)"
        Return 1
    End Function

    ''' <summary>
    ''' Builds the variable-value table that the analyses read: one row per input variable with
    ''' columns for value, base, minimum, maximum and a 0/1 vary flag, shown in a result grid for
    ''' pasting into the grid editor.
    ''' </summary>
    Private Sub cmdVarOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVarOutput.Click
        On Error GoTo ErrorExit

        Dim r, c, i As Integer
        Dim chk As Integer
        Dim kindvarno() As String
        Dim kindvarval(,) As String
        Dim exno, exk As Integer
        Dim existsg As Integer
        Dim curp As Integer

        g_message = "変量出力に問題があります。"
        'Whatifページがなければ作成（ページ番号は変量入力と同じになる）
        If g_pagenumber < Val(txtGraphPage.Text) Then
            MsgBox("構造図ページがページ数を越えています。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' curp becomes 1 only when the graph editor is open and the user answers OK; in that case
        ' the diagram is written into the grid page first.
        curp = 0
        If IsNothing(g_frmGraphEdit) = False Then
            exk = MsgBox("グリッドの構造図ページに構造データを書き込みます。", MsgBoxStyle.OkCancel)
            ' MsgBox returns 1 for the OK button.
            If exk = 1 Then curp = 1
        End If

        ' Remembers the current page so it can be restored after the structure page has been
        ' selected temporarily.
        exno = g_currentpage
        If curp = 1 Then
            g_editaddmode = 1
            g_currentpage = Val(txtGraphPage.Text) - 1
            ' These are the same three calls, in the same order, that cmdGInput uses to take the
            ' editor's diagram into the grid.
            g_frmGraphEdit.set_gdata()
            g_frmGridEdit.set_org()
            LPSimplex.set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        End If

        ' With only one page, a new page is added through the grid editor's page-add handler and
        ' made current; otherwise the remembered page is shown again.
        If g_pagenumber = 1 Then
            g_insRow = 1
            g_insCol = 1
            g_editaddmode = 1
            g_frmGridEdit.M_I_PAdd_Click(sender, e)
            g_editaddmode = 0
            g_currentpage = 1
        Else
            g_currentpage = exno
            g_frmGridEdit.change_page()
            g_frmGridEdit.set_edsize(0)
        End If

        ' set_var must run before the table is built because defvar supplies its rows; a failure
        ' shows set_var's own message.
        existsg = set_var()
        If existsg = 1 Then GoTo ErrorExit


        '>>>>>>>>>>>>>変量(値)テーブルを作成します
        ReDim kindvarno(defno - 1)
        ' Five value columns per input: value, base, minimum, maximum and vary flag, matching the
        ' headers written below.
        ReDim kindvarval(defno - 1, 4)
        For r = 0 To defno - 1
            ' Names are stored without '&' so they compare equal to the names on the variable
            ' page.
            kindvarno(r) = change_string(defvar(r), "&", "")
        Next r
        '現在のページが変量テーブルであれば以前計算値があるはずだ
        If g_grid(g_currentpage, 0, 1) = "変量値" Then
            ' If the current page already holds a variable-value table, the values of inputs whose
            ' names match are carried over; inputs not found keep no value.
            For r = 0 To defno - 1
                chk = 0
                For c = 0 To g_rownumber(g_currentpage) - 1
                    If kindvarno(r) = g_grid(g_currentpage, c + 1, 0) Then
                        For i = 0 To 4
                            kindvarval(r, i) = CStr(g_grid(g_currentpage, c + 1, i + 1))
                        Next i
                    End If
                Next c
            Next r
        Else
            '初めて計算する場合
            For r = 0 To defno - 1
                For i = 0 To 4
                    kindvarval(r, i) = ""
                Next i
            Next r
        End If

        'まず　変量値データをカレントのグリッドに書込み
        g_resgridrow = defno
        ' The result grid is defno rows by 5 columns plus a header row and column. cmdWhatIf reads
        ' column 1, cmdMont reads column 2 as the base, and the three varying analyses read
        ' minimum, maximum and flag from columns 3 to 5.
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "変量値"
        g_resgriddata(0, 2) = "基準値"
        g_resgriddata(0, 3) = "最小値"
        g_resgriddata(0, 4) = "最大値"
        g_resgriddata(0, 5) = "変動[0/1]"
        For r = 0 To defno - 1
            g_resgriddata(r + 1, 0) = kindvarno(r)
            For c = 0 To 4
                g_resgriddata(r + 1, c + 1) = kindvarval(r, c)
            Next c
        Next r
        g_resgridcaption = "変量値設定（グリッドエディタ貼付用）"
        ' The result form is recreated each time so it picks up the new g_resgrid* data.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub

ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    '変数のデータ(数値）　を返す
    Private Function get_vdata(ByVal nrow As Integer) As Double
        ' Returns the value of structure row nrow in gr_data, using the right-most column as a
        ' cache. A filled cell is returned as it stands; otherwise the value is computed from the
        ' first operator row this row links to, or from the row defining a top variable of the
        ' same name, and then written back. Callers clear that column and load inputs before
        ' asking for a result.
        On Error GoTo ErrorHandler

        Dim sstr As String
        Dim r, c, i As Integer
        Dim ret As Double
        Dim chk As Integer
        Dim checking() As Double
        Dim disc() As Double
        Dim minp As Double
        Dim kindvar As Integer

        ' A non-empty cache cell ends the recursion, so each row is computed at most once per
        ' evaluation, and input values placed by put_data or by the analyses are used directly.
        sstr = gr_data(nrow + 1, gr_colnumber)
        If sstr <> "" Then
            Return Val(sstr)
        End If

        chk = 0
        'ほかの変数で解決できるか。（値が定義されていない演算子列にぶつかった場合）
        '一番上の定義されていない変量にぶつかったらNothingで返る
        For c = 0 To gr_rownumber - 1
            ' The first linked column c is taken as the operator defining this row; the rows that
            ' operator links to are its operands.
            If gr_data(nrow + 1, c + 1) <> "" Then
                'この演算子につながっている変数がいくつあるか
                ReDim checking(20)
                ' Up to 21 operands fit; a larger fan-in raises an index error, which the handler
                ' passes on to the caller.
                ReDim disc(20)
                i = 0
                For r = 0 To gr_rownumber - 1
                    If gr_data(c + 1, r + 1) <> "" Then
                        ' Each operand is evaluated recursively before the operator is applied.
                        checking(i) = get_vdata(r)
                        ' Each operand also reads the number in column gr_rownumber + 4 of its
                        ' row; the smallest of these picks the operand treated as the lead term.
                        disc(i) = Val(gr_data(r + 1, gr_rownumber + 4))
                        i = i + 1
                    End If
                Next r

                ' The strict < keeps the first operand among equal smallest numbers; if none is
                ' below 999999, kindvar keeps its starting 0, so the first operand leads.
                minp = 999999

                For r = 0 To i - 1
                    If disc(r) < minp Then minp = disc(r) : kindvar = r
                Next r
                'iに変数の数が入ってくる
                If gr_data(0, c + 1) = "＋" Then
                    ' Addition sums all operands.
                    ret = 0
                    For r = 0 To i - 1
                        ret = ret + checking(r)
                    Next r
                ElseIf gr_data(0, c + 1) = "×" Then
                    ret = 1
                    For r = 0 To i - 1
                        ret = ret * checking(r)
                    Next r
                ElseIf gr_data(0, c + 1) = "－" Then
                    ' For subtraction the lead operand is added and the rest are subtracted:
                    ' operands 10, 3 and 2 with 3 as lead give -10 + 3 - 2 = -9.
                    ret = 0
                    For r = 0 To i - 1
                        If r = kindvar Then
                            ret = ret + checking(r) 'ノード変数を先頭にもってきてある
                        Else
                            ret = ret - checking(r)
                        End If
                    Next r
                ElseIf gr_data(0, c + 1) = "÷" Then
                    ' For division the lead operand is the numerator and each other operand
                    ' divides it: lead 10 with 4 gives 2.5; this is Double division, so a zero
                    ' operand yields infinity rather than an error.
                    ret = 1
                    For r = 0 To i - 1
                        If r = kindvar Then
                            ret = ret * checking(r) 'ノード変数を先頭にもってきてある
                        Else
                            ret = ret / checking(r)
                        End If
                    Next r
                ElseIf gr_data(0, c + 1) = "Max" Then
                    ' Max and Min start from the first operand and compare the rest; a symbol
                    ' other than the six leaves ret at 0.
                    ret = checking(0)
                    For r = 1 To i - 1
                        If checking(r) > ret Then ret = checking(r)
                    Next r
                ElseIf gr_data(0, c + 1) = "Min" Then
                    ret = checking(0)
                    For r = 1 To i - 1
                        If checking(r) < ret Then ret = checking(r)
                    Next r
                End If
                ' Only the first operator link is used.
                chk = 1
                Exit For
            End If
        Next c

        If chk = 1 Then
            ' The result is cached as text in the value column, then returned.
            gr_data(nrow + 1, gr_colnumber) = Format(ret, "")
            Return ret
        End If

        '直接入っている値を探して返す
        For c = 0 To topno - 1
            ' A row with no operator link whose name is a top variable takes the value of that top
            ' variable's row, so a name referenced in one place reuses the value computed where it
            ' is defined.
            If gr_data(nrow + 1, 0) = topvar(c) Then
                ret = get_vdata(topvno(c))
                gr_data(nrow + 1, gr_colnumber) = Format(ret, "")
                Return ret
            End If
        Next c
        ' A row with no cached value, no operator link and no matching top variable returns the
        ' default 0.
        Exit Function
' Any run-time error lands here and is raised again to the caller.
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Returns 1 when row r of page gpage has any non-empty link cell, otherwise 0.
    ''' </summary>
    Private Function chk_low(ByVal gpage As Integer, ByVal r As Integer) As Integer
        Dim c As Integer

        For c = 0 To g_rownumber(gpage) - 1
            If CStr(g_grid(gpage, r + 1, c + 1)) <> "" Then
                Return 1
            End If
        Next c
        Return 0
    End Function


    ''' <summary>
    ''' Copies column 1 of the current variable-value page into the value column of every gr_data
    ''' row whose name, with '&amp;' removed, matches; a later matching page row overwrites an
    ''' earlier one. Returns 0, or 1 with g_message set on error.
    ''' </summary>
    Private Function put_data() As Integer
        On Error GoTo ErrorExit

        Dim r, c As Integer

        For r = 0 To gr_rownumber - 1
            For c = 0 To g_rownumber(g_currentpage) - 1
                If change_string(gr_data(r + 1, 0), "&", "") = g_grid(g_currentpage, c + 1, 0) Then
                    gr_data(r + 1, gr_colnumber) = CStr(g_grid(g_currentpage, c + 1, 1))
                End If
            Next c
        Next r
        Return 0
ErrorExit:
        g_message = "最初のデータの設定に問題があります。(put_data)"
        Return 1
    End Function

    ''' <summary>
    ''' Evaluates the model once at the base values and lists every allvar value; with chkTAdd
    ''' checked each run adds a column, so several scenarios can be compared side by side.
    ''' </summary>
    Private Sub cmdWhatIf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWhatIf.Click
        On Error GoTo ErrorExit

        Dim chk, gnum As Integer
        Dim r, c As Integer

        g_message = "What-If分析の計算に問題があります。"
        ' Input values come from the current page, so that page must be a variable-value table,
        ' recognised by its 変量値 header.
        If g_grid(g_currentpage, 0, 1) <> "変量値" Then
            g_message = "変量設定ページを開いて実行して下さい。"
            GoTo ErrorExit
        End If

        gnum = Val(txtGraphPage.Text) - 1
        gr_rownumber = g_rownumber(gnum)
        gr_colnumber = g_colnumber(gnum)
        ReDim gr_data(gr_rownumber, gr_colnumber)

        ' The whole structure page is copied, headers and extra columns included, so gr_data keeps
        ' the same row indices as g_grid and set_var's row numbers can be used on it.
        For r = 0 To gr_rownumber
            For c = 0 To gr_colnumber
                gr_data(r, c) = g_grid(gnum, r, c)
            Next c
        Next r

        ' The value column is cleared so no result from an earlier evaluation is read back from
        ' the cache.
        For r = 0 To gr_rownumber - 1
            gr_data(r + 1, gr_colnumber) = ""
        Next r

        ' Inputs must be in place before get_vdata runs; evaluating from the top row then fills
        ' the cache of every row it reaches.
        chk = put_data()
        If chk = 1 Then GoTo ErrorExit

        'まず変数をセットします
        chk = set_var()
        If chk = 1 Then GoTo ErrorExit

        'もし計算値（gr_data)にひとつでも数値が入っていたら拾ってくる。
        get_vdata(onetopvno)
        ' Cached values are rounded by magnitude: 0.123456 becomes 0.1235, 5.6789 becomes 5.679
        ' and 123.456 becomes 123.46.
        For r = 0 To gr_rownumber - 1
            If gr_data(r + 1, gr_colnumber) <> "" Then
                If Math.Abs(Val(gr_data(r + 1, gr_colnumber))) < 1 Then
                    gr_data(r + 1, gr_colnumber) = Format(Val(gr_data(r + 1, gr_colnumber)), "0.0000")
                ElseIf Math.Abs(Val(gr_data(r + 1, gr_colnumber))) < 10 Then
                    gr_data(r + 1, gr_colnumber) = Format(Val(gr_data(r + 1, gr_colnumber)), "0.000")
                Else
                    gr_data(r + 1, gr_colnumber) = Format(Val(gr_data(r + 1, gr_colnumber)), "0.00")
                End If
            End If
        Next r

        ' When unchecked, the table restarts with one column; when checked, column wiadd is added
        ' to what earlier runs left.
        If chkTAdd.Checked = False Then
            wiadd = 0
            ReDim witable(allno - 1, wiadd)
        Else
            If wiadd = 0 Then
                ReDim witable(allno - 1, wiadd)
            Else
                ' ReDim Preserve can change only the last dimension, so appending needs allno to
                ' be the same as in the earlier runs.
                ReDim Preserve witable(allno - 1, wiadd)
            End If
        End If

        ' Rows follow allvar order, and each reads the cached value of its structure row.
        For r = 0 To allno - 1
            witable(r, wiadd) = gr_data(allvno(r) + 1, gr_colnumber)
        Next r

        'グリッドを作成
        g_resgridrow = allno
        ' One column per run collected so far, plus the name column.
        g_resgridcol = wiadd + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For r = 0 To allno - 1
            g_resgriddata(r + 1, 0) = change_string(allvar(r), "&", "")
            For c = 0 To wiadd
                ' Every stored column gets the same magnitude-based rounding as above.
                If Math.Abs(witable(r, c)) < 1 Then
                    g_resgriddata(r + 1, c + 1) = Format(witable(r, c), "0.0000")
                ElseIf Math.Abs(witable(r, c)) < 10 Then
                    g_resgriddata(r + 1, c + 1) = Format(witable(r, c), "0.000")
                Else
                    g_resgriddata(r + 1, c + 1) = Format(witable(r, c), "0.00")
                End If
            Next c
        Next r
        ' Advanced after writing so the next appended run fills a new column.
        wiadd = wiadd + 1

        If chkGraph.Checked = True Then
            ' With chkGraph checked, the diagram is also shown in the graph editor, which is
            ' created if absent, using varmode 1 and gr_buttonmode 8; set_pgdata returning 1 is
            ' reported as an error.
            gr_buttonmode = 8

            If IsNothing(g_frmGraphEdit) Then
                'グラフィック表示のため
                g_frmGraphEdit = New frmGraphEdit
            End If
            g_frmGraphEdit.varmode = 1
            chk = g_frmGraphEdit.set_pgdata()
            If chk = 1 Then GoTo ErrorExit
        End If

        ' The result grid form is recreated so it shows the new table.
        g_resgridcaption = "What-If 分析"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_grsize(0)
        Exit Sub
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Replaces any open graph editor with a new one after the user confirms, using the same
    ''' gr_buttonmode 8 as the other graph calls.
    ''' </summary>
    Private Sub cmdGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGEdit.Click
        On Error GoTo ErrorExit

        Dim res As Integer

        g_message = "グラフィックエディタが開けません。"
        If IsNothing(g_frmGraphEdit) = False Then
            res = MsgBox("現在のグラフィックデータは破棄されます。よろしいですか？", MsgBoxStyle.OkCancel)
            If res = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        gr_buttonmode = 8

        If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
        g_frmGraphEdit = New frmGraphEdit
        Exit Sub

ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes the open graph editor's diagram into the grid with the same three calls cmdVarOutput
    ''' uses; it only warns when no editor is open.
    ''' </summary>
    Private Sub cmdGInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGInput.Click
        On Error GoTo ErrorExit

        Dim res As Integer

        g_message = "グラフィックデータが読めません。"
        If Not IsNothing(g_frmGraphEdit) Then
            res = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
            If res = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        Else
            MsgBox("グラフィックエディタが開いていません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        g_frmGraphEdit.set_gdata()
        g_frmGridEdit.set_org()
        LPSimplex.set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        Exit Sub
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Loads the structure page into gr_data and opens a fresh graph editor to draw it.
    ''' </summary>
    Private Sub cmdGOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGOutput.Click
        On Error GoTo ErrorExit

        Dim r, c, res, gnum As Integer

        g_message = "このデータではグラフィックエディタへの出力はできません。(cmdGOutput)"
        gnum = Val(txtGraphPage.Text) - 1

        res = MsgBox("構造図ページのデータをグラフィック出力します。よろしいですか。", MsgBoxStyle.OkCancel)
        If res = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Only a page whose row and column counts differ is drawn; a page with equal counts falls
        ' through to the error message.
        If g_rownumber(gnum) <> g_colnumber(gnum) Then
            gr_rownumber = g_rownumber(gnum)
            gr_colnumber = g_colnumber(gnum)
            ReDim gr_data(gr_rownumber, gr_colnumber)
            For r = 0 To gr_rownumber
                For c = 0 To gr_colnumber
                    gr_data(r, c) = g_grid(gnum, r, c)
                Next c
            Next r

            gr_buttonmode = 8
            If Not IsNothing(g_frmGraphEdit) Then g_frmGraphEdit.Dispose()
            g_frmGraphEdit = New frmGraphEdit
            res = g_frmGraphEdit.set_pgdata()
            If res = 1 Then GoTo ErrorExit
            Exit Sub
        End If
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Asks the open graph editor to clear its variable values; with no editor open nothing
    ''' happens.
    ''' </summary>
    Private Sub cmdDelVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelVal.Click
        On Error GoTo ErrorExit
        g_message = "数値消去に問題があります。"
        If IsNothing(g_frmGraphEdit) = False Then

            g_frmGraphEdit.del_varvalue()

        End If
        Exit Sub
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Refreshes the list of result variables from the structure page: after set_var, every
    ''' computed variable is listed and the first one is selected.
    ''' </summary>
    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        On Error GoTo ErrorExit
        Dim r As Integer
        Dim res As Integer

        g_message = "表示変数の読み込みに問題があります。"
        res = set_var()
        If res = 1 Then GoTo ErrorExit

        cmbResult.Items.Clear()
        For r = 0 To calcno - 1
            cmbResult.Items.Add(calcvar(r))
        Next r
        cmbResult.Text = cmbResult.Items(0)

        Exit Sub
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Builds a tornado chart for the chosen result. Each input flagged 1 in column 5 is set in
    ''' turn to its minimum and to its maximum while the others keep their column 1 values, and the
    ''' two results become one bar.
    ''' </summary>
    Private Sub cmdTornado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTornado.Click
        On Error GoTo ErrorExit

        Dim r, c, i, res, gnum, exline As Integer
        Dim xydata(,) As Object
        Dim minmax(1) As String
        Dim kindvar As Integer
        Dim kindno As Integer
        Dim maxmin(1) As Double
        Dim kindname As String
        Dim kindunit As Double

        g_message = "トルネードチャートの表示に問題があります。"
        If g_grid(g_currentpage, 0, 1) <> "変量値" Then
            g_message = "変量設定ページを開いて実行して下さい。"
            GoTo ErrorExit
        End If

        If cmbResult.Text = "" Then
            g_message = "結果出力変量を決めて実行して下さい。"
            GoTo ErrorExit
        End If

        ' Checks that every flagged row has both bounds before any computation, and reports the
        ' 1-based row that does not.
        For r = 0 To g_rownumber(g_currentpage) - 1
            minmax(0) = g_grid(g_currentpage, r + 1, 3)
            minmax(1) = g_grid(g_currentpage, r + 1, 4)
            If g_grid(g_currentpage, r + 1, 5) = 1 Then
                If minmax(0) = "" Or minmax(1) = "" Then
                    g_message = "変動させる変量には、最小と最大の値を入力して下さい。（" & Format(r + 1, "") & "行目）"
                    GoTo ErrorExit
                End If
            End If
        Next r

        gnum = Val(txtGraphPage.Text) - 1
        gr_rownumber = g_rownumber(gnum)
        gr_colnumber = g_colnumber(gnum)
        ReDim gr_data(gr_rownumber, gr_colnumber)

        For r = 0 To gr_rownumber
            For c = 0 To gr_colnumber
                gr_data(r, c) = g_grid(gnum, r, c)
            Next c
        Next r
        'まず変数をセットします
        res = set_var()
        If res = 1 Then GoTo ErrorExit

        kindname = ""
        ' Row 0 holds headers; each flagged input fills one further row with its name and two
        ' values.
        ReDim xydata(g_rownumber(g_currentpage), 2)
        ' kindno is the structure row of the chosen result, taken from calcvar.
        For r = 0 To calcno - 1
            If calcvar(r) = cmbResult.Text Then
                kindno = calcvno(r) : kindname = calcvar(r) : Exit For
            End If
        Next r
        xydata(0, 0) = kindname
        xydata(0, 1) = "最小値"
        xydata(0, 2) = "最大値"

        exline = 0
        ' Results are divided by the number in txtGUnit before they are displayed.
        kindunit = Val(txtGUnit.Text)
        For r = 0 To g_rownumber(g_currentpage) - 1
            minmax(0) = g_grid(g_currentpage, r + 1, 3)
            minmax(1) = g_grid(g_currentpage, r + 1, 4)
            If g_grid(g_currentpage, r + 1, 5) = 1 Then
                ' Locates the flagged input in defvar by its '&'-free name.
                For c = 0 To defno - 1
                    If g_grid(g_currentpage, r + 1, 0) = change_string(defvar(c), "&", "") Then kindvar = c : Exit For
                Next c
                'まずgr_dataに最大・最小に設定し計算する
                For i = 0 To 1
                    ' For i = 0 (minimum) and i = 1 (maximum) the model is reset: the cache is
                    ' cleared, all inputs are reloaded, and then only this input is overridden, so
                    ' each bar varies one input alone.
                    For c = 0 To gr_rownumber - 1
                        gr_data(c + 1, gr_colnumber) = ""
                    Next c

                    res = put_data()
                    If res = 1 Then GoTo ErrorExit

                    For c = 0 To gr_rownumber - 1
                        If change_string(gr_data(c + 1, 0), "&", "") = change_string(defvar(kindvar), "&", "") Then
                            gr_data(c + 1, gr_colnumber) = minmax(i)
                        End If
                    Next c
                    ' maxmin(0) is the result at the input's minimum, and maxmin(1) the result at
                    ' its maximum.
                    maxmin(i) = get_vdata(kindno)

                Next i
                xydata(exline + 1, 0) = g_grid(g_currentpage, r + 1, 0)
                '小さい順になるようにデータを整理
                If maxmin(0) <= maxmin(1) Then
                    ' The smaller result always goes first: results of 120 at the minimum and 80
                    ' at the maximum, with unit 10, give 8 then 12.
                    xydata(exline + 1, 1) = maxmin(0) / kindunit
                    xydata(exline + 1, 2) = maxmin(1) / kindunit
                Else
                    xydata(exline + 1, 1) = maxmin(1) / kindunit
                    xydata(exline + 1, 2) = maxmin(0) / kindunit
                End If
                exline = exline + 1
            End If
        Next r
        '最後にグラフ化のためのデータを作成
        g_resgraphrow = exline
        ' The graph data is exline rows of two values under a header row; the values are formatted
        ' to four decimals and drawn as graph type 22.
        g_resgraphcol = 2
        g_resgraphcaption = "トルネードチャート " & kindname
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For r = 0 To exline
            g_resgraphdata(r, 0) = xydata(r, 0) 'y軸データなのに行で作り込んであります。高速処理のためです
            '値に桁数を変換
        Next r
        For c = 0 To 2
            g_resgraphdata(0, c) = xydata(0, c)
        Next c
        'ひとまず４桁
        For r = 1 To exline
            For c = 1 To 2
                g_resgraphdata(r, c) = Format(xydata(r, c), "0.0000")
            Next c
        Next r
        'グラフィックで表示
        g_graphtype = 22
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Builds a spider chart: each flagged input is swept across eleven evenly spaced points from
    ''' its minimum to its maximum while the others stay at their values, and the chosen result is
    ''' recorded at each point.
    ''' </summary>
    Private Sub cmdSpider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpider.Click
        On Error GoTo ErrorExit

        Dim r, c, i, res, gnum, exline As Integer
        Dim xydata(,) As Object
        Dim minmax(1) As String
        Dim kindvar As Integer
        Dim chunum As Integer
        Dim chpoint() As Double
        Dim kindno As Integer
        Dim kindname As String
        Dim kindunit As Double

        g_message = "スパイダーチャートの表示に問題があります。"
        If g_grid(g_currentpage, 0, 1) <> "変量値" Then
            g_message = "変量設定ページを開いて実行して下さい。"
            GoTo ErrorExit
        End If

        If cmbResult.Text = "" Then
            g_message = "結果出力変量を決めて実行して下さい。"
            GoTo ErrorExit
        End If

        For r = 0 To g_rownumber(g_currentpage) - 1
            minmax(0) = g_grid(g_currentpage, r + 1, 3)
            minmax(1) = g_grid(g_currentpage, r + 1, 4)
            If g_grid(g_currentpage, r + 1, 5) = 1 Then
                If minmax(0) = "" Or minmax(1) = "" Then
                    g_message = "変動させる変量には、最小と最大の値を入力して下さい。（" & Format(r + 1, "") & "行目）"
                    GoTo ErrorExit
                End If
            End If
        Next r

        gnum = Val(txtGraphPage.Text) - 1
        gr_rownumber = g_rownumber(gnum)
        gr_colnumber = g_colnumber(gnum)
        ReDim gr_data(gr_rownumber, gr_colnumber)

        For r = 0 To gr_rownumber
            For c = 0 To gr_colnumber
                gr_data(r, c) = g_grid(gnum, r, c)
            Next c
        Next r

        'まず変数をセットします
        res = set_var()
        If res = 1 Then GoTo ErrorExit

        kindname = ""
        ' chunum 10 divides each range into 10 steps, giving points 0 to 10.
        chunum = 10
        ReDim chpoint(chunum)
        ' Rows are sweep points and columns are inputs: row 0 holds the result name and the input
        ' names, and row 1 and the last row are labelled as the minimum and maximum ends.
        ReDim xydata(chunum + 1, g_rownumber(g_currentpage))
        For r = 0 To calcno - 1
            If calcvar(r) = cmbResult.Text Then
                kindno = calcvno(r) : kindname = calcvar(r) : Exit For
            End If
        Next r
        xydata(0, 0) = kindname
        xydata(1, 0) = "変量最小"
        xydata(chunum + 1, 0) = "変量最大"

        exline = 0
        kindunit = Val(txtGUnit.Text)
        For r = 0 To g_rownumber(g_currentpage) - 1
            minmax(0) = g_grid(g_currentpage, r + 1, 3)
            minmax(1) = g_grid(g_currentpage, r + 1, 4)

            If g_grid(g_currentpage, r + 1, 5) = 1 Then
                For c = 0 To defno - 1
                    If g_grid(g_currentpage, r + 1, 0) = change_string(defvar(c), "&", "") Then kindvar = c : Exit For
                Next c
                ' As with the tornado chart, each point reloads all inputs and then overrides only
                ' the swept one.
                For i = 0 To chunum
                    For c = 0 To gr_rownumber - 1
                        gr_data(c + 1, gr_colnumber) = ""
                    Next c

                    res = put_data()
                    If res = 1 Then GoTo ErrorExit

                    For c = 0 To gr_rownumber - 1
                        If change_string(gr_data(c + 1, 0), "&", "") = change_string(defvar(kindvar), "&", "") Then
                            ' Point i sets the input to min + (max - min) * i / 10: with minimum
                            ' 50 and maximum 150, point 3 is 80.
                            gr_data(c + 1, gr_colnumber) = CStr(CDbl(minmax(0)) + (CDbl(minmax(1)) - CDbl(minmax(0))) * i / chunum)
                        End If
                    Next c

                    chpoint(i) = get_vdata(kindno)
                Next i

                ' Each flagged input takes the next column, and its eleven results, divided by the
                ' unit, fill rows 1 to 11.
                xydata(0, exline + 1) = g_grid(g_currentpage, r + 1, 0)
                For i = 0 To chunum
                    xydata(i + 1, exline + 1) = chpoint(i) / kindunit
                Next i
                exline = exline + 1
            End If
        Next r
        '最後にグラフ化のためのデータを作成
        g_resgraphrow = chunum + 1
        ' The graph is 11 rows by one column per flagged input, formatted to four decimals and
        ' drawn as graph type 7.
        g_resgraphcol = exline
        g_resgraphcaption = "スパイダーチャート " & kindname
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For r = 0 To chunum + 1
            g_resgraphdata(r, 0) = xydata(r, 0) 'y軸データなのに行で作り込んであります。高速処理のためです
            '値に桁数を変換
        Next r
        For c = 0 To exline
            g_resgraphdata(0, c) = xydata(0, c)
        Next c
        'ひとまず４桁
        For r = 1 To chunum + 1
            For c = 1 To exline
                g_resgraphdata(r, c) = Format(xydata(r, c), "0.0000")
            Next c
        Next r
        'グラフィックで表示
        g_graphtype = 7
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph

        Exit Sub
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Runs a Monte Carlo simulation of txtFreq trials. Each trial draws every flagged input either
    ''' uniformly between its bounds or from rand_tri with the base value, then evaluates the chosen
    ''' result. Statistics and a histogram are produced for every run stored in res, so with chkAdd
    ''' checked the earlier runs appear beside the new one.
    ''' </summary>
    Private Sub cmdMont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMont.Click
        On Error GoTo ErrorExit

        Dim r, c, gnum As Integer
        Dim chk As Integer
        Dim minmax(1), scope(2) As String
        Dim trino As Integer
        Dim i, j As Integer
        Dim kindvar, kindno As Integer
        Dim min, max As Double
        Dim ran As Double
        Dim devision As Integer
        Dim montev() As Double
        Dim resqty(,) As Integer
        Dim tran As Double
        Dim sumcal() As Double 'res(,)の加算
        Dim ssumcal() As Double 'res(,)の２乗を加算
        Dim mincal() As Double
        Dim maxcal() As Double
        Dim avecal() As Double 'res(,)の平均
        Dim cencal() As Double 'res(,)の中央値
        Dim scal() As Double 'res(,)の分散
        Dim sscal() As Double 'res(,)の不偏分散
        Dim sqcal() As Double 'res(,)の標準偏差
        Dim sqrtcal() As Double 'res(,)の不偏標準偏差
        Dim kindcal() As Double
        Dim srtcal() As Integer
        Dim divwidth, divpos As Double
        Dim unit As Double
        Dim kindvarname As String
        Dim kindname As String

        g_message = "モンテカルロシミュレーションの実行に問題があります。"
        If g_grid(g_currentpage, 0, 1) <> "変量値" Then
            g_message = "変量指定ページを開いて実行して下さい。"
            GoTo ErrorExit
        End If

        If cmbResult.Text = "" Then
            g_message = "結果出力変量を決めて実行して下さい。"
            GoTo ErrorExit
        End If

        gnum = Val(txtGraphPage.Text) - 1
        gr_rownumber = g_rownumber(gnum)
        gr_colnumber = g_colnumber(gnum)
        ReDim gr_data(gr_rownumber, gr_colnumber)

        For r = 0 To gr_rownumber
            For c = 0 To gr_colnumber
                gr_data(r, c) = g_grid(gnum, r, c)
            Next c
        Next r
        'まず変数をセットします
        chk = set_var()
        If chk = 1 Then GoTo ErrorExit

        ' trino sets the first dimension of res, which is the number of trials per run.
        trino = Val(txtFreq.Text)
        ' When unchecked, earlier runs are dropped; when checked, a new column montadd is added.
        ' ReDim Preserve can change only the last dimension, so trino must not change while
        ' appending, which is why editing txtFreq clears montadd and unchecks chkAdd.
        If chkAdd.Checked = False Then
            montadd = 0
            ReDim res(trino - 1, 0)
        Else
            If montadd = 0 Then
                ReDim res(trino - 1, montadd)
            Else
                ReDim Preserve res(trino - 1, montadd)
            End If
        End If

        kindvarname = ""
        For r = 0 To calcno - 1
            If calcvar(r) = cmbResult.Text Then
                kindno = calcvno(r) : kindvarname = calcvar(r) : Exit For
            End If
        Next r

        'データの準備
        For r = 0 To g_rownumber(g_currentpage) - 1
            ' The triangular option also needs a base value in column 2 for each flagged input.
            minmax(0) = g_grid(g_currentpage, r + 1, 3)
            minmax(1) = g_grid(g_currentpage, r + 1, 4)
            scope(2) = g_grid(g_currentpage, r + 1, 2)
            If g_grid(g_currentpage, r + 1, 5) = 1 Then
                If minmax(0) = "" Or minmax(1) = "" Then
                    g_message = "乱数指定の場合は最小と最大の値を入力して下さい。"
                    GoTo ErrorExit
                End If
                If scope(2) = "" And rdbRand2.Checked = True Then
                    g_message = "三角乱数の場合は、基準値にも値を入力して下さい。"
                    GoTo ErrorExit
                End If
            End If
        Next r

        ' Calling Rnd with a negative argument before Randomize with a number makes the sequence
        ' repeatable for the same seed; with chkSeed checked the system timer is the seed,
        ' otherwise the number in txtSeed.
        Rnd(-1)
        If chkSeed.Checked = True Then
            ': タイマーを使用した場合はRandomize Timerというように"Timer"を追加します
            Randomize(DateAndTime.Timer)
        Else
            Randomize(Val(txtSeed.Text))
        End If

        ' Each trial clears the cache, reloads the inputs, replaces every flagged input with a
        ' random draw, and stores the chosen result in res(i, montadd).
        For i = 0 To trino - 1
            For c = 0 To gr_rownumber - 1
                gr_data(c + 1, gr_colnumber) = ""
            Next c
            chk = put_data()
            If chk = 1 Then GoTo ErrorExit

            For r = 0 To g_rownumber(g_currentpage) - 1
                If g_grid(g_currentpage, r + 1, 5) = 1 Then
                    minmax(0) = g_grid(g_currentpage, r + 1, 3)
                    minmax(1) = g_grid(g_currentpage, r + 1, 4)
                    scope(2) = g_grid(g_currentpage, r + 1, 2)
                    For c = 0 To defno - 1
                        If g_grid(g_currentpage, r + 1, 0) = change_string(defvar(c), "&", "") Then kindvar = c : Exit For
                    Next c

                    ' Rnd returns a value in [0, 1), so with bounds 10 and 20 a draw of 0.25 gives
                    ' 12.5.
                    If rdbRand1.Checked = True Then
                        'ランダムな値を設定
                        ran = CDbl(minmax(0)) + (CDbl(minmax(1)) - CDbl(minmax(0))) * Rnd()
                        For c = 0 To gr_rownumber - 1
                            If change_string(gr_data(c + 1, 0), "&", "") = change_string(defvar(kindvar), "&", "") Then
                                gr_data(c + 1, gr_colnumber) = CStr(ran)
                            End If
                        Next c
                    ElseIf rdbRand2.Checked = True Then
                        ' The base value from column 2 is passed to rand_tri together with the
                        ' bounds.
                        ran = rand_tri(CDbl(minmax(0)), CDbl(minmax(1)), CDbl(scope(2)))
                        For c = 0 To gr_rownumber - 1
                            If change_string(gr_data(c + 1, 0), "&", "") = change_string(defvar(kindvar), "&", "") Then
                                gr_data(c + 1, gr_colnumber) = CStr(ran)
                            End If
                        Next c
                    End If
                End If
            Next r
            '計算した結果を取り込みます
            res(i, montadd) = get_vdata(kindno)
        Next i

        ReDim sumcal(montadd)
        ReDim ssumcal(montadd)
        ReDim avecal(montadd)
        ReDim cencal(montadd)
        ReDim maxcal(montadd)
        ReDim mincal(montadd)
        ReDim scal(montadd)
        ReDim sscal(montadd)
        ReDim sqcal(montadd)
        ReDim sqrtcal(montadd)
        ReDim kindcal(trino - 1)
        ReDim srtcal(trino - 1)
        ' Statistics are recomputed for every stored run, not only the new one.
        For j = 0 To montadd
            sumcal(j) = 0
            ssumcal(j) = 0
            mincal(j) = res(0, j)
            maxcal(j) = res(0, j)
            For r = 0 To trino - 1
                If mincal(j) > res(r, j) Then mincal(j) = res(r, j)
                If maxcal(j) < res(r, j) Then maxcal(j) = res(r, j)
                sumcal(j) = sumcal(j) + res(r, j)
                ssumcal(j) = ssumcal(j) + (res(r, j) ^ 2)
                kindcal(r) = res(r, j)
                srtcal(r) = r
            Next r
            ' Variances come from the sums: for results 2, 4 and 6 the sum is 12 and the sum of
            ' squares 56, so the mean is 4, the population variance is 56/3 - 16 = 2.667 and the
            ' unbiased variance is 28 - 16 * 1.5 = 4.
            avecal(j) = sumcal(j) / trino
            scal(j) = (ssumcal(j) / trino) - avecal(j) ^ 2
            sscal(j) = (ssumcal(j) / (trino - 1)) - (avecal(j) ^ 2) * trino / (trino - 1)
            sqcal(j) = scal(j) ^ 0.5
            sqrtcal(j) = sscal(j) ^ 0.5
            ' kindcal holds this run's results; after bubble_sort the middle element, or the mean
            ' of the two middle ones for an even count, is taken as the median: indices 1 and 2
            ' with 4 trials, index 2 with 5.
            c = 0 : bubble_sort(trino, kindcal, srtcal, c)
            If trino Mod 2 = 0 Then
                cencal(j) = (kindcal(trino \ 2 - 1) + kindcal(trino \ 2)) / 2
            Else
                cencal(j) = kindcal((trino - 1) \ 2)
            End If
        Next j

        '一応、全体の最大と最小値を調べでおきます
        min = res(0, 0)
        ' Overall extremes across all runs set the bin range, so every run is binned on the same
        ' edges.
        max = res(0, 0)
        For i = 0 To montadd
            For r = 0 To trino - 1
                If res(r, i) < min Then min = res(r, i)
                If res(r, i) > max Then max = res(r, i)
            Next r
        Next i

        '分割数・配列数を求めます
        If txtStart.Text = "" Then
            'proc　基本統計量のように分割する
            devision = 10
            ' Without a start value, 11 edges are laid out with a step of (max - min) / 9: minimum
            ' 0 and maximum 90 give edges 0, 10 up to 100 and bins [0, 10) to [90, 100), so the
            ' maximum falls in the last bin.
            ReDim montev(devision)
            ReDim resqty(devision, montadd)
            For r = 0 To devision
                montev(r) = min + (max - min) / (devision - 1) * r
            Next r
        Else
            ' A start value needs a width as well, and the width must be positive so the edge loop
            ' below ends.
            If txtWidth.Text = "" Then
                g_message = "初期値と分割幅両方指定して下さい。"
                GoTo ErrorExit
            End If
            tran = Val(txtStart.Text)
            divwidth = Val(txtWidth.Text)
            If divwidth <= 0 Then
                g_message = "分割幅には正の値を指定して下さい。"
                GoTo ErrorExit
            End If
            devision = 0
            divpos = tran
            ' Counts widths until the edge reaches max: start 0, width 25 and max 90 step through
            ' 25, 50, 75 and 100, giving 4 bins.
            Do While divpos < max
                divpos = divpos + divwidth
                devision = devision + 1
            Loop
            ReDim montev(devision)
            ReDim resqty(devision, montadd)
            ' Edges are start + width * r; results below the start edge, or at or above the last
            ' edge, fall in no bin.
            For r = 0 To devision
                montev(r) = tran + divwidth * r
            Next r
        End If

        '最初にヒストグラムを作成してみる
        'データは0からなので範囲を作成する
        'よって数は0が頭で分割数が最後ももつことになる
        For i = 0 To montadd
            'データの初期化
            For r = 0 To devision - 1
                resqty(r, i) = 0
            Next r
            ' Each result is counted in the first half-open bin [montev(c), montev(c+1)) that
            ' holds it.
            For r = 0 To trino - 1
                For c = 0 To devision - 1
                    If res(r, i) >= montev(c) And res(r, i) < montev(c + 1) Then
                        resqty(c, i) = resqty(c, i) + 1
                        Exit For
                    End If
                Next c
            Next r
        Next i

        'grid作成
        g_resgridrow = 6
        ' Six statistic rows by one column per run; the variance is shown in scientific notation
        ' and the others with two decimals.
        g_resgridcol = montadd + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(1, 0) = "最小値"
        g_resgriddata(2, 0) = "最大値"
        g_resgriddata(3, 0) = "平均値"
        g_resgriddata(4, 0) = "中央値"
        g_resgriddata(5, 0) = "分散"
        g_resgriddata(6, 0) = "標準偏差"

        For j = 0 To montadd
            g_resgriddata(0, j + 1) = Format(j + 1, "") & "回目"
            g_resgriddata(1, j + 1) = Format(mincal(j), "0.00")
            g_resgriddata(2, j + 1) = Format(maxcal(j), "0.00")
            g_resgriddata(3, j + 1) = Format(avecal(j), "0.00")
            g_resgriddata(4, j + 1) = Format(cencal(j), "0.00")
            g_resgriddata(5, j + 1) = Format(scal(j), "0.0000E+00")
            g_resgriddata(6, j + 1) = Format(sqcal(j), "0.00")
        Next j

        'graph作成
        '変量の大きな値を元に軸の値は決める
        unit = Val(txtGUnit.Text)
        ' Axis labels are the bin lower edges divided by the unit. For automatic bins, the larger
        ' magnitude of the first and last lower edge picks the decimals: 1000 or more gives none,
        ' 10 or more gives one, otherwise two.
        max = Math.Abs(montev(0) / unit)
        min = Math.Abs(montev(devision - 1) / unit)
        If max < min Then max = min
        If txtStart.Text = "" Then
            If max >= 1000 Then
                kindname = "0."
            ElseIf max >= 10 Then
                kindname = "0.0"
            Else
                kindname = "0.00"
            End If
        Else
            ' User-defined bins use the default format.
            kindname = ""
        End If

        ' One graph row per bin and one column per run, with each cell holding a count.
        g_resgraphrow = devision
        g_resgraphcol = montadd + 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        For i = 0 To montadd
            g_resgraphdata(0, i + 1) = Format(i + 1, "") & "回目"
            For r = 0 To devision - 1
                g_resgraphdata(r + 1, 0) = Format(montev(r) / unit, kindname)
                g_resgraphdata(r + 1, i + 1) = resqty(r, i)
            Next r
        Next i
        ' Advanced after all output is built, so the next appended run fills a new column.
        montadd = montadd + 1

        g_resgridautodecimal = False
        g_resgridcaption = "基本統計量 " & kindvarname
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        'グラフィックで表示
        g_graphtype = 4
        g_resgraphcaption = "ヒストグラム " & kindvarname
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        Exit Sub
ErrorExit:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Unchecking drops appended runs; the next simulation starts again at column 0.
    ''' </summary>
    Private Sub chkAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdd.CheckedChanged
        If chkAdd.Checked = False Then
            montadd = 0
        End If
    End Sub

    ''' <summary>
    ''' Unchecking drops appended What-If columns; the next run starts a fresh table.
    ''' </summary>
    Private Sub chkTAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTAdd.CheckedChanged
        If chkTAdd.Checked = False Then
            wiadd = 0
        End If
    End Sub

    ''' <summary>
    ''' Changing the bin start, like changing the width or trial count below, discards appended runs
    ''' and unchecks chkAdd.
    ''' </summary>
    Private Sub txtStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStart.TextChanged
        montadd = 0
        chkAdd.Checked = False
    End Sub

    Private Sub txtWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWidth.TextChanged
        montadd = 0
        chkAdd.Checked = False
    End Sub

    ''' <summary>
    ''' The trial count fixes the first dimension of res, so it cannot change while runs are being
    ''' appended.
    ''' </summary>
    Private Sub txtFreq_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreq.TextChanged
        montadd = 0
        chkAdd.Checked = False
    End Sub
End Class
