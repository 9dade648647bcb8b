Option Compare Text

''' <summary>
''' The commands keep their working state in the fields below. nrow, ncol and sname hold table sizes
''' and column labels during allocation, but data sizes and data column names during analysis, so
''' each command refills them before use.
''' </summary>
Public Class frmOEDesign
    '直交表の生成
    Dim soname As String '直交表の名称
    Dim nfact As Integer '因子数
    ''' <summary>
    ''' Factor names in the order that allocation uses them. set_fact sizes the array at three times
    ''' the record count, so appended entries always have room.
    ''' </summary>
    Dim sfact() As String '因子名
    Dim fno() As Integer '因子の水準数
    ''' <summary>
    ''' set_fact first counts these from the raw level column, then recounts nfact2 and nfact3 over
    ''' the list it built. set_sval later reuses nfact2 and nfact3 as the numbers of data columns
    ''' with two and three distinct codes.
    ''' </summary>
    Dim nfact2, nfact3, nfact4 As Integer '2,3,4水準の因子数
    Dim sfact4() As String  '4水準の因子名
    Dim ncross As Integer '交互作用の個数
    ''' <summary>
    ''' Interaction names of the form "X*Y". The fit routines split them at the asterisk, and each
    ''' side must equal a factor name in sfact for the interaction to be placed.
    ''' </summary>
    Dim scross() As String '交互作用名

    ''' <summary>
    ''' Level codes by row and column, starting at 0. Every grid that shows them adds 1.
    ''' </summary>
    Dim otable(,) As Integer '直交表

    ''' <summary>
    ''' Number of base columns. The array has 2^nmax or 3^nmax rows; the handlers here assign 2 to 5
    ''' for two-level arrays and 2 or 3 for three-level arrays.
    ''' </summary>
    Dim nmax As Integer '2の累乗 nmax=2 => 4 　nmax=3 => 8
    '変数名
    Dim sname() As String '因子と交互作用の割当
    ''' <summary>
    ''' Names are built from the base letters and stored in the letter order corder produces, so
    ''' that abton can find any product of columns by name.
    ''' </summary>
    Dim abname() As String '　nmax=2 a,b,ab　nmax=3 a,b,ab,c,bc,abc,aac,abbc,abbcc
    '出力用ワーク
    Dim gfiterr As String
    ''' <summary>
    ''' 1 when a factor carried on three two-level columns has only three levels. set_fact sets it
    ''' from the level counts on the sheet; set_sval sets it from the patterns found in the data.
    ''' </summary>
    Dim c3to4 As Integer
    Dim nfcat As Integer 'ワーク
    ''' <summary>
    ''' The table size during allocation. In set_sval these are the data rows and the number of
    ''' factor columns, and the response sits at column index ncol.
    ''' </summary>
    Dim nrow, ncol As Integer '直交表行数、列数
    ''' <summary>
    ''' nuse counts the assigned data columns and euse the columns left for error.
    ''' </summary>
    Dim nuse, euse As Integer
    ''' <summary>
    ''' Sums of squares for each column, for error and for the total.
    ''' </summary>
    Dim sval() As Double, eval, esval, tval, tsval As Double
    ''' <summary>
    ''' Degrees of freedom for each column, for error and for the total.
    ''' </summary>
    Dim ndf() As Integer, edf, tdf As Integer
    ''' <summary>
    ''' Role of each column in set_sval: 0 for a column whose name contains "var" (pooled into
    ''' error), 1 for a factor, 2 for an interaction.
    ''' </summary>
    Dim duse() As Integer
    ''' <summary>
    ''' 0 for a single level system, 1 when two-level and three-level columns are mixed, 2 for a
    ''' four-level split factor, 3 for a split factor that shows only three patterns.
    ''' </summary>
    Dim otmode As Integer '計算モード
    '分散分析
    Dim ncol2 As Integer 'sname中の列の個数（重複を除く）
    Dim sname2() As String 'sname中の重複列を除いた列名
    Dim sval2() As Double '平方和
    Dim ndf2() As Integer '自由度
    ''' <summary>
    ''' sdata holds, for each row, the split factor's three level codes joined as text. pat lists
    ''' the distinct joined strings in the order they first appear.
    ''' </summary>
    Dim sdata() As String, pat() As String
    ''' <summary>
    ''' Number of distinct codes seen in each data column; fcat2 holds the same count for each
    ''' combined name.
    ''' </summary>
    Dim fcat() As Integer
    Dim fcat2() As Integer
    ''' <summary>
    ''' Name of a factor that occupies exactly three data columns, and ncol3 counts how many names
    ''' do.
    ''' </summary>
    Dim scol3 As String
    ''' <summary>
    ''' maxitem is the number of attribute columns in the conjoint data, not counting the response.
    ''' </summary>
    Dim ncol3 As Integer, maxitem As Integer
    ''' <summary>
    ''' titem gives the first dummy column of each attribute in bdata, nitem its level count, and
    ''' catname its level labels, with room for 21 labels per attribute.
    ''' </summary>
    Dim titem() As Integer, nitem() As Integer, catname(,) As String
    ''' <summary>
    ''' Pairs that link "X@1*X@2" to "X@3"; cmpname treats each pair as one name.
    ''' </summary>
    Dim nalias As Integer, salias(,) As String '別名

    '要因効果図
    Dim gvarnumber As Integer, grecnumber As Integer, gvarname() As String
    Dim grecname() As String, gvardata() As Integer, gdata(,) As Object
    'コンジョイント
    Dim bvarnumber As Integer, brecnumber As Integer
    Dim bvarname() As String, brecname() As String, bvardata() As Integer, bdata(,) As Object
    ''' <summary>
    ''' Record count used by set_qreg.
    ''' </summary>
    Dim nrec As Integer
    ''' <summary>
    ''' aparam and aprob hold the regression coefficients and their p values. bparam and bprob hold
    ''' the weights centred within each attribute, and their p values.
    ''' </summary>
    Dim aparam(), aprob(), bparam(), bprob() As Double
    ''' <summary>
    ''' One joint test per attribute: its name and p value.
    ''' </summary>
    Dim ncvar As Integer, cname() As String, cprob() As Double
    ''' <summary>
    ''' Overall F value for every non-intercept coefficient, its degrees of freedom as "q,df" text,
    ''' and its p value.
    ''' </summary>
    Dim tfval As Double, sdf As String, tfprob As Double
    ''' <summary>
    ''' Correlation between the fitted and observed responses.
    ''' </summary>
    Dim tcorrel As Double

    ''' <summary>
    ''' Constructing the form attaches it to the MDI parent and shows it at once, so callers only
    ''' need New.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    Private Sub frmOEDesign_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Placed at the top right of the parent window, 25 pixels in from the edge.
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' cmdAlloc and cmdMake compare these item texts literally, so a renamed entry must also be
        ' changed in those handlers.
        cmbOTSample.Items.Clear()
        cmbOTSample.Items.Add("L4(2^3)")
        cmbOTSample.Items.Add("L8(2^7)")
        cmbOTSample.Items.Add("L16(2^15)")
        cmbOTSample.Items.Add("L9(3^4)")
        cmbOTSample.Items.Add("L27(3^13)")
        cmbOTSample.Items.Add("L32(2^31)")
        cmbOTSample.Items.Add("L12(2^11)")
        cmbOTSample.Items.Add("L18(2^1×3^7)")
        cmbOTSample.Items.Add("L36(2^11×3^12)")
        cmbOTSample.Text = cmbOTSample.Items(0)
    End Sub

    Private Sub frmOEDesign_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the global reference so that it no longer points at the disposed form.
        g_frmOEDesign = Nothing
    End Sub

    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click
        ' Each line of the explanation is passed to resprint. The text window is created only
        ' after all lines are sent, and its caption is set first.
        Dim i1 As String
        i1 = "直交表について"
        resprint(i1)
        i1 = "プログラムの機能"
        resprint(i1)
        i1 = "  直交表への要因の割付"
        resprint(i1)
        i1 = "  直交表を使った分散分析"
        resprint(i1)
        i1 = "使える直交表"
        resprint(i1)
        i1 = "  L4(2^3), L8(2^7), L16(2^15), L32(2^31)"
        resprint(i1)
        i1 = "  L9(3^4), L27(3^13)"
        resprint(i1)
        i1 = "　分散分析の計算については、交互作用を考えない場合、"
        resprint(i1)
        i1 = "　　L12(2^11), L18(2^1×3^7), L36(2^11×3^12)"
        resprint(i1)
        i1 = "　も使えます。[OR-品質管理-パラメータ設計]で作って下さい。"
        resprint(i1)
        i1 = "割付の方法"
        resprint(i1)
        i1 = "  2水準と3水準の割付"
        resprint(i1)
        i1 = "  擬水準法（2水準要因の3水準直交表への割付）"
        resprint(i1)
        i1 = "  多水準法（4水準要因の2水準直交表への割付）"
        resprint(i1)
        i1 = "  擬水準法と多水準法の併用（3水準要因の2水準直交表への割付）"
        resprint(i1)
        i1 = "プログラムの制約"
        resprint(i1)
        i1 = "　直交表の上限（L32(2^31),L27(3^13)）"
        resprint(i1)
        i1 = "  多水準法を使った4水準要因の個数 1個まで"
        resprint(i1)
        i1 = "  擬水準法と多水準法の併用の3水準要因の個数 1個まで"
        resprint(i1)
        i1 = ""
        resprint(i1)
        i1 = "重要な注意（直交表分散分析とコンジョイント分析との違い）"
        resprint(i1)
        i1 = "　直交表分散分析は水準の平均値を使って分析を始めます。"
        resprint(i1)
        i1 = "　一方、コンジョイント分析はデータをそのまま使います。"
        resprint(i1)
        i1 = "　そのため、データに繰り返し（多人数の積み重ね）がある場合、結果が違います。"
        resprint(i1)
        i1 = "　特に、係数の確率値に差が生じます。"
        resprint(i1)
        i1 = "　これは、直交表分散分析と2元配置分散分析を比べた場合も同様です。"
        resprint(i1)
        i1 = "　一人分のデータでは同じ結果ですが、人数が増えると異なります。"
        resprint(i1)
        i1 = "　注意して下さい。"
        resprint(i1)

        g_restextcaption = "解説"
        ' Any earlier result window is disposed so that only one remains.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        ' Centres the 520 by 300 window in the MDI parent.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub
    '******************************************************************************************
    Private Function make_rtable(ByVal mode As Integer) As Integer
        '直交表L36(2^11*3^12), L18(2^1*3^7), L12(2^11)の生成
        On Error GoTo Ehandle
        ' Mode 0 loads 12 rows by 11 columns, mode 1 loads 18 by 8, and mode 2 loads 36 by 23.
        ' Each string is one row and each character is one column's level code, so every row
        ' string must be exactly ncol characters long.
        Dim i, k As Integer
        Dim d1(0) As String

        If mode = 0 Then
            nrow = 12
            ncol = 11
            ReDim d1(nrow - 1)
            d1(0) = "00000000000"
            d1(1) = "00000111111"
            d1(2) = "00111000111"
            d1(3) = "01011011001"
            d1(4) = "01101101010"
            d1(5) = "01110110100"
            d1(6) = "10110011010"
            d1(7) = "10101110001"
            d1(8) = "10011101100"
            d1(9) = "11100001101"
            d1(10) = "11010100011"
            d1(11) = "11001010110"
        ElseIf mode = 1 Then
            nrow = 18
            ncol = 8
            ReDim d1(nrow - 1)
            d1(0) = "00000000"
            d1(1) = "00111111"
            d1(2) = "00222222"
            d1(3) = "01001122"
            d1(4) = "01112200"
            d1(5) = "01220011"
            d1(6) = "02010212"
            d1(7) = "02121020"
            d1(8) = "02202101"
            d1(9) = "10022110"
            d1(10) = "10100221"
            d1(11) = "10211002"
            d1(12) = "11012021"
            d1(13) = "11120102"
            d1(14) = "11201210"
            d1(15) = "12021201"
            d1(16) = "12102012"
            d1(17) = "12210120"
        ElseIf mode = 2 Then
            nrow = 36
            ncol = 23
            ReDim d1(nrow - 1)
            d1(0) = "00000000000000000000000"
            d1(1) = "00000000000111111111111"
            d1(2) = "00000000000222222222222"
            d1(3) = "00000111111000011112222"
            d1(4) = "00000111111111122220000"
            d1(5) = "00000111111222200001111"
            d1(6) = "00111000111001201220112"
            d1(7) = "00111000111112012001220"
            d1(8) = "00111000111220120112001"
            d1(9) = "01011011001002102121021"
            d1(10) = "01011011001110210202102"
            d1(11) = "01011011001221021010210"
            d1(12) = "01101101010012021022101"
            d1(13) = "01101101010120102100212"
            d1(14) = "01101101010201210211020"
            d1(15) = "01110110100012100212210"
            d1(16) = "01110110100120211020021"
            d1(17) = "01110110100201022101102"
            d1(18) = "10110011010010222011012"
            d1(19) = "10110011010121000122120"
            d1(20) = "10110011010202111200201"
            d1(21) = "10101110001011220100221"
            d1(22) = "10101110001122001211002"
            d1(23) = "10101110001200112022110"
            d1(24) = "10011101100021012202011"
            d1(25) = "10011101100102120010122"
            d1(26) = "10011101100210201121200"
            d1(27) = "11100001101021110021202"
            d1(28) = "11100001101102221102010"
            d1(29) = "11100001101210002210121"
            d1(30) = "11010100011022212110100"
            d1(31) = "11010100011100020221211"
            d1(32) = "11010100011211101002022"
            d1(33) = "11001010110020121201120"
            d1(34) = "11001010110101202012201"
            d1(35) = "11001010110212010120012"
        End If

        ' These arrays carry no named product columns, so each column gets one letter from "a"
        ' upward; 23 columns reach "w".
        ReDim abname(ncol - 1)
        ReDim otable(nrow - 1, ncol - 1)
        For k = 0 To ncol - 1
            abname(k) = Chr(Asc("a") + k)
        Next k
        For i = 0 To nrow - 1
            For k = 0 To ncol - 1
                ' Val of a single digit gives codes 0 to 2, the same 0-based codes that the
                ' generated arrays use.
                otable(i, k) = Val(Mid(d1(i), k + 1, 1))
            Next k
        Next i

        Return 0

Ehandle:
        g_message = "直交表の作成に問題があります。(make_rtable)"
        Return 1
    End Function
    '******************************************************************************************
    Private Function vxor(ByVal mode As Integer, ByVal d1 As Integer, _
                          ByVal d2 As Integer) As Integer
        '直交計画用の加算
        On Error GoTo Ehandle
        ' Adds two level codes modulo the level count; this is the step that combines columns in
        ' both generators. Example: mode 3 with 2 and 2 gives 4 mod 3 = 1. Any other mode leaves
        ' the default result of 0.
        If mode = 2 Then
            vxor = (d1 + d2) Mod 2
        ElseIf mode = 3 Then
            vxor = (d1 + d2) Mod 3
        End If
        Exit Function

Ehandle:
        Return -1
    End Function
    '******************************************************************************************
    Private Function make_otable2() As Integer
        '直交表L4(2^3), L8(2^7), L16(2^15), L32(2^31)の生成
        On Error GoTo Ehandle
        Dim i, k, i1, i2, i3, i4, i5 As Integer

        If nmax = 2 Then
            soname = "L4(2^3)"
        ElseIf nmax = 3 Then
            soname = "L8(2^7)"
        ElseIf nmax = 4 Then
            soname = "L16(2^15)"
        ElseIf nmax = 5 Then
            soname = "L32(2^31)"
        Else
            soname = ""
        End If
        ' Rows are 2^nmax and columns one fewer. Example: nmax 3 gives 8 rows and 7 columns, that
        ' is L8.
        nrow = 2 ^ nmax
        ncol = nrow - 1
        ReDim abname(ncol - 1)
        ReDim otable(nrow - 1, ncol - 1)

        ' Base column i3 is bit (nmax-1-i3) of the row number. For nmax 3, column a is i\4 mod 2
        ' (0,0,0,0,1,1,1,1), b is i\2 mod 2, and c is i mod 2.
        For i3 = 0 To nmax - 1
            abname(i3) = Chr(Asc("a") + i3)

            For i = 0 To nrow - 1
                otable(i, i3) = (i \ (nrow \ (2 ^ (i3 + 1)))) Mod 2
            Next i
        Next i3
        ' k is the next free column. The blocks below append every pair, triple, quadruple and
        ' quintuple of base columns, combined with vxor, so for nmax 3 the names run a, b, c, ab,
        ' ac, bc, abc. The block sizes add up to 2^nmax - 1 for nmax up to 5 (4+6+4+1 = 15 for
        ' nmax 4), which fills ncol exactly.
        k = nmax
        If nmax >= 2 Then
            For i3 = 0 To nmax - 1
                For i2 = i3 + 1 To nmax - 1
                    abname(k) = abname(i3) & abname(i2)
                    For i = 0 To nrow - 1
                        otable(i, k) = vxor(2, otable(i, i3), otable(i, i2))
                    Next i
                    k = k + 1
                Next
            Next i3
        End If
        If nmax >= 3 Then
            For i3 = 0 To nmax - 1
                For i2 = i3 + 1 To nmax - 1
                    For i1 = i2 + 1 To nmax - 1
                        abname(k) = abname(i3) & abname(i2) & abname(i1)
                        For i = 0 To nrow - 1
                            ' Mod-2 sum of three base columns. Row 5 of L8 has a = 1, b = 0 and c
                            ' = 1, so abc = 0.
                            otable(i, k) = vxor(2, vxor(2, otable(i, i3), _
                                                        otable(i, i2)), otable(i, i1))
                        Next i
                        k = k + 1
                    Next i1
                Next i2
            Next i3
        End If
        If nmax >= 4 Then
            For i3 = 0 To nmax - 1
                For i2 = i3 + 1 To nmax - 1
                    For i1 = i2 + 1 To nmax - 1
                        For i4 = i1 + 1 To nmax - 1
                            abname(k) = abname(i3) & abname(i2) & _
                                        abname(i1) & abname(i4)
                            For i = 0 To nrow - 1
                                otable(i, k) = vxor(2, vxor(2, vxor(2, otable(i, i3), _
                                                  otable(i, i2)), otable(i, i1)), otable(i, i4))
                            Next i
                            k = k + 1
                        Next i4
                    Next i1
                Next i2
            Next i3
        End If
        If nmax >= 5 Then
            For i3 = 0 To nmax - 1
                For i2 = i3 + 1 To nmax - 1
                    For i1 = i2 + 1 To nmax - 1
                        For i4 = i1 + 1 To nmax - 1
                            For i5 = i4 + 1 To nmax - 1
                                abname(k) = abname(i3) & abname(i2) & _
                                            abname(i1) & abname(i4) & abname(i5)
                                For i = 0 To nrow - 1
                                    otable(i, k) = vxor(2, vxor(2, vxor(2, vxor(2, otable(i, i3), _
                                                    otable(i, i2)), otable(i, i1)), otable(i, i4)), otable(i, i5))
                                Next i
                                k = k + 1
                            Next i5
                        Next i4
                    Next i1
                Next i2
            Next i3
        End If

        Return 0

Ehandle:
        i = 1
        g_message = "直交表の作成に問題があります。(make_otable2)"
        Return i
    End Function
    '******************************************************************************************
    Private Function make_otable3() As Integer
        '直交表L9(3^4), L27(3^13)の生成
        On Error GoTo Ehandle
        Dim i, k, i1, i2, i3, it As Integer

        If nmax = 2 Then
            soname = "L9(3^4)"
        ElseIf nmax = 3 Then
            soname = "L27(3^13)"
        Else
            soname = ""
        End If
        ' 3^nmax rows and (rows-1)/2 columns: nmax 2 gives 9 rows and 4 columns (L9), nmax 3 gives
        ' 27 rows and 13 columns.
        nrow = 3 ^ nmax
        ncol = (nrow - 1) \ 2
        ReDim abname(ncol - 1)
        ReDim otable(nrow - 1, ncol - 1)

        For i3 = 0 To nmax - 1
            abname(i3) = Chr(Asc("a") + i3)

            For i = 0 To nrow - 1
                ' The base columns are the base-3 digits of the row number, most significant
                ' first. In L9, row 5 has a = 5\3 mod 3 = 1 and b = 5 mod 3 = 2.
                otable(i, i3) = (i \ (nrow \ (3 ^ (i3 + 1)))) Mod 3
            Next i
        Next i3
        k = nmax
        ' Each pair of base columns yields two adjacent columns, X+Y named like "ab" and X+2Y
        ' named like "abb"; fit_otable3 relies on this adjacency. In L9 row 5, ab = (1+2) mod 3 =
        ' 0 and abb = (1+4) mod 3 = 2.
        If nmax >= 2 Then
            For i3 = 0 To nmax - 1
                For i2 = i3 + 1 To nmax - 1
                    abname(k) = abname(i3) & abname(i2)
                    abname(k) = corder(abname(k))
                    For i = 0 To nrow - 1
                        otable(i, k) = vxor(3, otable(i, i3), otable(i, i2))
                    Next i
                    k = k + 1
                    abname(k) = abname(i3) & abname(i2) & abname(i2)
                    abname(k) = corder(abname(k))
                    For i = 0 To nrow - 1
                        ' Adding a column to itself gives twice its code mod 3.
                        it = vxor(3, otable(i, i2), otable(i, i2))
                        otable(i, k) = vxor(3, otable(i, i3), it)
                    Next i
                    k = k + 1
                Next
            Next i3
        End If
        ' Each triple yields four columns: X+Y+Z, X+2Y+2Z, X+Y+2Z and X+2Y+Z. L27 therefore holds
        ' 3 base, 6 pair and 4 triple columns, 13 in all.
        If nmax >= 3 Then
            For i3 = 0 To nmax - 1
                For i2 = i3 + 1 To nmax - 1
                    For i1 = i2 + 1 To nmax - 1
                        abname(k) = abname(i3) & abname(i2) & abname(i1)
                        abname(k) = corder(abname(k))
                        For i = 0 To nrow - 1
                            it = vxor(3, otable(i, i2), otable(i, i1))
                            otable(i, k) = vxor(3, otable(i, i3), it)
                        Next i
                        k = k + 1
                        abname(k) = abname(i3) & abname(i2) & abname(i2) & _
                                    abname(i1) & abname(i1)
                        abname(k) = corder(abname(k))
                        For i = 0 To nrow - 1
                            it = vxor(3, otable(i, i2), otable(i, i1))
                            it = vxor(3, it, it)
                            otable(i, k) = vxor(3, otable(i, i3), it)
                        Next i
                        k = k + 1
                        abname(k) = abname(i3) & abname(i2) & _
                                    abname(i1) & abname(i1)
                        abname(k) = corder(abname(k))
                        For i = 0 To nrow - 1
                            it = vxor(3, otable(i, i1), otable(i, i1))
                            it = vxor(3, otable(i, i2), it)
                            otable(i, k) = vxor(3, otable(i, i3), it)
                        Next i
                        k = k + 1
                        abname(k) = abname(i3) & abname(i2) & abname(i2) & _
                                    abname(i1)
                        abname(k) = corder(abname(k))
                        For i = 0 To nrow - 1
                            it = vxor(3, otable(i, i2), otable(i, i1))
                            it = vxor(3, otable(i, i2), it)
                            otable(i, k) = vxor(3, otable(i, i3), it)
                        Next i
                        k = k + 1
                    Next i1
                Next i2
            Next i3
        End If

        Return 0

Ehandle:
        i = 1
        g_message = "直交表の作成に問題があります。(make_otable3)"
        Return i
    End Function
    Private Function remake_otable34() As Integer
        '直交表L9(3^4), L27(3^13)に擬L4(2^3), L8(2^7), L16(2^15)の要素の作成
        On Error GoTo Ehandle
        Dim i, i1, i2, i3 As Integer

        If nmax = 2 Then
            soname = "多擬L4(2^3)"
        ElseIf nmax = 3 Then
            soname = "多擬L8(2^7)"
        ElseIf nmax = 4 Then
            soname = "多擬L16(2^15)"
        Else
            soname = ""
        End If

        ' The triple loop finds the three columns by name; i2, i1 and i3 end up as the @1, @2 and
        ' @3 columns.
        For i2 = 0 To ncol - 1
            For i1 = 0 To ncol - 1
                For i3 = 0 To ncol - 1
                    If sfact4(0) & "@1" = sname(i2) And sfact4(0) & "@2" = sname(i1) And _
                       sfact4(0) & "@3" = sname(i3) Then
                        For i = 0 To nrow - 1
                            If otable(i, i2) = 1 And otable(i, i1) = 1 And _
                               otable(i, i3) = 0 Then
                                otable(i, i2) = 0
                                otable(i, i1) = 0
                            End If
                        Next i
                    End If
                Next i3
            Next i1
        Next i2

        Return 0

Ehandle:
        i = 1
        g_message = "直交表の書き換えに問題があります。(remake_otable34)"
        Return i
    End Function
    ''' <summary>
    ''' Carries a two-level factor on a three-level column as a pseudo-level. For each factor with
    ''' fno 2, code 2 in its column is replaced by 0; an L9 column holding 0, 1 and 2 three times
    ''' each then holds 0 six times and 1 three times. It reads sname, so it must run after
    ''' fit_otable3.
    ''' </summary>
    Private Function remake_otable23() As Integer
        '直交表L4(2^3)...及びL9(3^4)...の組み合わせに対応
        On Error GoTo Ehandle
        Dim i, i1, i2 As Integer

        If nmax = 2 Then
            soname = "擬L9(3^4)"
        ElseIf nmax = 3 Then
            soname = "擬L27(3^13)"
        Else
            soname = ""
        End If

        For i1 = 0 To nfact - 1
            If fno(i1) = 2 Then
                For i2 = 0 To ncol - 1
                    If sfact(i1) = sname(i2) Then
                        For i = 0 To nrow - 1
                            If otable(i, i2) = 2 Then
                                otable(i, i2) = 0
                            End If
                        Next i
                    End If
                Next i2
            End If
        Next i1


        Return 0

Ehandle:
        i = 1
        g_message = "直交表の書き換えに問題があります。(remake_otable23)"
        Return i
    End Function
    '******************************************************************************************
    Private Function sfton(ByVal st As String) As Integer
        '変数名 ->　変数番号に変換
        Dim i, i1 As Integer

        ' Index of st among the first nfact entries of sfact, or -1 when it is absent.
        i1 = -1
        For i = 0 To nfact - 1
            If sfact(i) = st Then
                i1 = i
                Exit For
            End If
        Next i

        Return i1
    End Function
    ''' <summary>
    ''' Index of the first column whose sname equals st, or -1. cmdOptLevel uses it to find a
    ''' factor's data column; for a split factor this is the first of its three columns.
    ''' </summary>
    Private Function stoorg(ByVal st As String) As Integer
        '変数名 ->　変数番号に変換
        Dim i, i1 As Integer

        i1 = -1
        For i = 0 To ncol - 1
            If sname(i) = st Then
                i1 = i
                Exit For
            End If
        Next i

        Return i1
    End Function
    '******************************************************************************************
    Private Function abton(ByVal st As String) As Integer
        '交互作用列名 ->　列番号に変換
        Dim i, i1 As Integer

        ' Column index for a product name given in any letter order: st goes through corder before
        ' it is matched against abname. Returns -1 when no such column exists, and the fit
        ' routines index sname with the result directly.
        i1 = -1
        For i = 0 To ncol - 1
            If corder(st) = abname(i) Then
                i1 = i
                Exit For
            End If
        Next i

        Return i1
    End Function
    '******************************************************************************************
    Private Function corder(ByVal st As String) As String
        '交互作用名の整理
        Dim i, i1 As Integer
        ' Puts the letters of st into the order str_bubble_sort leaves them, so that "ba" and "ab"
        ' give the same text. make_otable3 stores its names this way, and abton compares against
        ' them.
        Dim d1() As String, d2() As Integer

        i1 = Len(st)
        ReDim d1(i1 - 1), d2(i1 - 1)
        For i = 1 To i1
            d1(i - 1) = Mid(st, i, 1)
        Next i
        str_bubble_sort(i1, d1, d2, 0)
        corder = ""
        For i = 0 To i1 - 1
            corder = corder & d1(i)
        Next i

    End Function
    ''' <summary>
    ''' Product of two 2-level columns. Letters are pooled and sorted so equal letters sit together,
    ''' and each doubled letter cancels because x + x = 0 mod 2. Example: "ab" and "bc" give "abbc",
    ''' then "ac". Only the pairs aa to ee are removed.
    ''' </summary>
    Private Function abcalc(ByVal s1 As String, ByVal s2 As String) As String
        '交互作用同士の計算
        Dim a As String

        a = s1 & s2
        a = corder(a)
        a = change_string(a, "aa", "")
        a = change_string(a, "bb", "")
        a = change_string(a, "cc", "")
        a = change_string(a, "dd", "")
        a = change_string(a, "ee", "")

        Return a
    End Function
    '******************************************************************************************
    Private Function findword(ByVal n As Integer, ByVal st() As String, ByVal s As String) As Integer
        '配列stの中でsと一致する要素の番号を返す

        Dim i As Integer

        ' Scans the first n entries of st without stopping, so the last match is returned; returns
        ' -1 when nothing matches.
        findword = -1
        For i = 0 To n - 1
            If st(i) = s Then
                findword = i
            End If
        Next i

    End Function
    '******************************************************************************************
    Private Function fit_otable2() As Integer
        '直交計画表への割付け　2水準系
        On Error GoTo Ehandle
        ' Assigns factors and interactions to the columns of a two-level array from make_otable2
        ' and fills sname. The first nmax factors of sfact take the base columns a, b, c, so the
        ' order set by set_fact decides which factors get them. Each interaction goes to the
        ' column whose name is the product of its factors' columns, and any factors left over take
        ' the first free columns.
        Dim i, i1, i2, i3, i4, i5 As Integer
        Dim st, st2, st3, st4, stset As String, f2, f2a, f2b, f2c As Integer
        Dim fuse() As Integer '因子の使用状況 0:未使用　1:使用中
        Dim f1, f1n As String,  i1a, i2a, i3a As Integer

        ReDim fuse(ncol - 1)
        ReDim sname(ncol - 1)
        For i2 = 0 To ncol - 1
            fuse(i2) = 0
            sname(i2) = ""
        Next i2
        ' Factor i2 is placed on base column i2; with nmax 3, sfact(0), sfact(1) and sfact(2) go
        ' on a, b and c.
        For i2 = 0 To nmax - 1
            sname(i2) = sfact(i2)
            fuse(i2) = 1
        Next i2
        ' For a split factor, takes scross(0). When both names in it are base factors (set_fact
        ' moves X@1 and X@2 to the front), their product column gets sfact4(0) & "@3", that name
        ' is appended to sfact, and scross(0) is removed by shifting the list down, so the loop
        ' below does not place it again.
        If nfact4 = 1 Then

            For i3 = 0 To 0
                i2 = InStr(1, scross(i3), "*", CompareMethod.Text)
                f1 = SLeft(scross(i3), i2 - 1)
                f1n = SRight(scross(i3), Len(scross(i3)) - i2)
                i2a = -1
                i3a = -1
                st = ""
                st2 = ""
                ' A base factor's letter comes from its position in sfact; the third base factor
                ' maps to "c".
                For i1 = 0 To nmax - 1
                    If f1 = sfact(i1) Then
                        i2a = i1
                        st = Chr(Asc("a") + i2a)
                        Exit For
                    End If
                Next i1
                For i1a = 0 To nmax - 1
                    If f1n = sfact(i1a) Then
                        i3a = i1a
                        st2 = Chr(Asc("a") + i3a)
                        Exit For
                    End If
                Next i1a
                If i2a >= 0 And i3a >= 0 Then
                    st3 = st & st2
                    st3 = corder(st3)
                    i = abton(st3)
                    sname(i) = sfact4(0) & "@3"
                    sfact(nfact) = sfact4(0) & "@3"
                    nfact = nfact + 1
                    For i2 = 0 To ncross - 2
                        scross(i2) = scross(i2 + 1)
                    Next i2
                    scross(ncross - 1) = ""
                    ncross = ncross - 1
                End If
            Next i3
        End If
        ' Interactions between two base factors go on the column named by their letters; factors
        ' on a and c give column "ac". An interaction with a side outside the base factors is
        ' skipped here and handled below.
        For i3 = 0 To ncross - 1
            i2 = InStr(1, scross(i3), "*", CompareMethod.Text)
            f1 = SLeft(scross(i3), i2 - 1)
            f1n = SRight(scross(i3), Len(scross(i3)) - i2)
            i2a = -1
            i3a = -1
            st = ""
            st2 = ""
            For i1 = 0 To nmax - 1
                If f1 = sfact(i1) Then
                    i2a = i1
                    st = Chr(Asc("a") + i2a)
                    Exit For
                End If
            Next i1
            For i1a = 0 To nmax - 1
                If f1n = sfact(i1a) Then
                    i3a = i1a
                    st2 = Chr(Asc("a") + i3a)
                    Exit For
                End If
            Next i1a
            If i2a >= 0 And i3a >= 0 Then
                st3 = st & st2
                st3 = corder(st3)
                i = abton(st3)
                sname(i) = scross(i3)
            End If
        Next i3
        gfiterr = 0
        ' Interactions between an unplaced factor and a base factor with letter f1. The code looks
        ' for a three-letter column containing f1; removing f1 leaves a two-letter column. If that
        ' column is free, the factor goes there and the interaction goes on the three-letter
        ' column, which is the product of the two-letter column and f1. Example: with the partner
        ' on b, column "abc" gives "ac" for the factor and "abc" for the interaction, since ac
        ' times b is abc.
        For i1 = nmax To nfact - 1
            If fuse(i1) = 0 Then
                st = sfact(i1)
                For i3 = 0 To ncross - 1
                    If InStr(1, scross(i3), st, CompareMethod.Text) > 0 Then
                        st2 = change_string(scross(i3), sfact(i1), "")
                        st2 = change_string(st2, "*", "")
                        ' st2 is the partner's name, left once the factor's name and the asterisk
                        ' are removed.
                        i2 = findword(nmax, sfact, st2)
                        If i2 >= 0 Then
                            f1 = abname(i2)
                            f2 = 0
                            For i = 0 To ncol - 1
                                If InStr(1, abname(i), f1, CompareMethod.Text) > 0 And _
                                    Len(abname(i)) = 3 Then
                                    f1n = change_string(abname(i), f1, "")
                                    If sname(abton(f1n)) = "" Then
                                        sname(abton(abname(i))) = scross(i3)
                                        sname(abton(f1n)) = st
                                        fuse(i1) = 1
                                        f2 = 1
                                        Exit For
                                    ElseIf InStr(1, sname(abton(f1n)), "@3", CompareMethod.Text) > 0 And _
                                        InStr(1, scross(i3), "@3", CompareMethod.Text) > 0 Then
                                        ' When the two-letter column already holds an "@3" name
                                        ' and this interaction also involves an "@3" part, only
                                        ' the interaction is written.
                                        sname(abton(abname(i))) = scross(i3)
                                        fuse(i1) = 1
                                        f2 = 1
                                        Exit For
                                    End If
                                End If
                            Next i
                            ' No three-letter column worked, so the fit is flagged.
                            If f2 = 0 Then
                                gfiterr = 1
                            End If
                        End If
                    End If
                Next i3
            End If
        Next i1

        ' Interactions where neither factor is a base factor and the partner is still unplaced.
        ' The first pair of columns whose two names and product column are all free receives the
        ' factor, the partner and the interaction, and both factors are marked used. Example in
        ' L8: with a, b and c taken, abcalc("ab", "ac") gives "bc", and all three of these columns
        ' may be free.
        For i1 = nmax To nfact - 1
            If fuse(i1) = 0 Then
                st = sfact(i1)
                For i3 = 0 To ncross - 1
                    If InStr(1, scross(i3), st, CompareMethod.Text) > 0 Then
                        st2 = change_string(scross(i3), sfact(i1), "")
                        st2 = change_string(st2, "*", "")
                        i2 = findword(nmax, sfact, st2)
                        If i2 < 0 And fuse(sfton(st2)) = 0 Then
                            f2 = 0
                            For i2 = 0 To ncol - 1
                                For i4 = i2 + 1 To ncol - 1
                                    f1 = abname(i2)
                                    f1n = abname(i4)
                                    stset = abcalc(f1, f1n)
                                    i = abton(f1)
                                    i2a = abton(f1n)
                                    i3a = abton(stset)
                                    If sname(i) = "" And sname(i2a) = "" And sname(i3a) = "" Then
                                        sname(i) = st
                                        sname(i2a) = st2
                                        sname(i3a) = scross(i3)
                                        For i5 = 0 To nfact - 1
                                            If sfact(i5) = st Then
                                                fuse(i5) = 1
                                            End If
                                            If sfact(i5) = st2 Then
                                                fuse(i5) = 1
                                            End If
                                        Next i5
                                        f2 = 1
                                        Exit For
                                    End If
                                Next i4
                                If f2 = 1 Then
                                    Exit For
                                End If
                            Next i2
                            If f2 = 0 Then
                                gfiterr = 1
                            End If
                        End If
                    End If
                Next i3
            End If
        Next i1
        ' "@3" factors arrive together with their column, so they count as placed.
        For i1 = nmax To nfact - 1
            If InStr(1, sfact(i1), "@3", CompareMethod.Text) > 0 Then
                fuse(i1) = 1
            End If
        Next i1
        ' Any factors still unplaced fill free columns from the left.
        For i1 = nmax To nfact - 1
            If fuse(i1) = 0 Then
                For i2 = 0 To ncol - 1
                    If sname(i2) = "" Then
                        sname(i2) = sfact(i1)
                        fuse(i1) = 1
                        Exit For
                    End If
                Next i2
            End If
        Next i1

        Return 0

Ehandle:

        i = 1
        g_message = "直交表への割り当てに問題があります。(fit_otable2)"
        Return i
    End Function
    '******************************************************************************************
    Private Function fit_otable3() As Integer
        '直交計画表への割付け　3水準系
        On Error GoTo Ehandle
        ' Three-level counterpart of fit_otable2, working on the columns from make_otable3. An
        ' interaction of two three-level factors has 2 x 2 = 4 degrees of freedom, so it takes
        ' both the X+Y column and the X+2Y column.
        Dim k, i, i1, i2, i3 As Integer
        Dim st, st2, st3, st4, stset As String, f2, f2a, f2b, f2c As Integer
        Dim fuse() As Integer '因子の使用状況 0:未使用　1:使用中
        Dim f1, f1n As String, f2r As Integer, i1a, i2a, i3a As Integer

        ReDim fuse(ncol - 1)
        ReDim sname(ncol - 1)
        For i2 = 0 To ncol - 1
            fuse(i2) = 0
            sname(i2) = ""
        Next i2
        For i2 = 0 To nmax - 1
            sname(i2) = sfact(i2)
            fuse(i2) = 1
        Next i2
        ' abton finds the X+Y column of the two base letters, and i + 1 is the X+2Y column,
        ' because make_otable3 creates each pair's two columns one after the other.
        For i3 = 0 To ncross - 1
            i2 = InStr(1, scross(i3), "*", CompareMethod.Text)
            f1 = SLeft(scross(i3), i2 - 1)
            f1n = SRight(scross(i3), Len(scross(i3)) - i2)
            i2a = -1
            i3a = -1
            st = ""
            st2 = ""
            For i1 = 0 To nmax - 1
                If f1 = sfact(i1) Then
                    i2a = i1
                    st = Chr(Asc("a") + i2a)
                    Exit For
                End If
            Next i1
            For i1a = 0 To nmax - 1
                If f1n = sfact(i1a) Then
                    i3a = i1a
                    st2 = Chr(Asc("a") + i3a)
                    Exit For
                End If
            Next i1a
            If i2a >= 0 And i3a >= 0 Then
                st3 = st & st2
                st3 = corder(st3)
                i = abton(st3)
                sname(i) = scross(i3)
                sname(i + 1) = scross(i3)
            End If
        Next i3
        gfiterr = 0
        f2r = 0
        ' Interactions between a later factor and a base factor use fixed column sets in which the
        ' factor's column, combined with the base column, gives the two interaction columns. In L9
        ' with the partner on a, the factor takes b and the interaction takes ab and abb. In L27
        ' with the partner on a, the first choice is bc with abc and abbcc, and the second is bcc
        ' with abcc and abbc. Only interactions that involve a base factor are placed here.
        For k = nmax To nfact - 1
            st = sfact(k)
            For i3 = 0 To ncross - 1
                If InStr(1, scross(i3), st, CompareMethod.Text) > 0 Then
                    st2 = change_string(scross(i3), sfact(k), "")
                    st2 = change_string(st2, "*", "")
                    i1 = findword(nmax, sfact, st2)
                    If i1 >= 0 Then
                        f1 = abname(i1)
                        If nmax = 2 Then
                            If f1 = "a" Then
                                If sname(abton("b")) = "" And sname(abton("ab")) = "" _
                                    And sname(abton("abb")) = "" Then
                                    sname(abton("b")) = st
                                    sname(abton("ab")) = scross(i3)
                                    sname(abton("abb")) = scross(i3)
                                    fuse(k) = 1
                                Else
                                    ' None of the fixed column sets was free, so the fit is
                                    ' flagged.
                                    gfiterr = 1
                                End If
                            ElseIf f1 = "b" Then
                                If sname(abton("a")) = "" And sname(abton("ab")) = "" _
                                    And sname(abton("abb")) = "" Then
                                    sname(abton("a")) = st
                                    sname(abton("ab")) = scross(i3)
                                    sname(abton("abb")) = scross(i3)
                                    fuse(k) = 1
                                Else
                                    gfiterr = 1
                                End If
                            End If
                        ElseIf nmax = 3 Then
                            If f1 = "a" Then
                                If sname(abton("bc")) = "" And sname(abton("abc")) = "" _
                                    And sname(abton("abbcc")) = "" Then
                                    sname(abton("bc")) = st
                                    sname(abton("abc")) = scross(i3)
                                    sname(abton("abbcc")) = scross(i3)
                                    fuse(k) = 1
                                ElseIf sname(abton("bcc")) = "" And sname(abton("abcc")) = "" _
                                    And sname(abton("abbc")) = "" Then
                                    sname(abton("bcc")) = st
                                    sname(abton("abcc")) = scross(i3)
                                    sname(abton("abbc")) = scross(i3)
                                    fuse(k) = 1
                                Else
                                    gfiterr = 1
                                End If
                            ElseIf f1 = "b" Then
                                If sname(abton("ac")) = "" And sname(abton("abc")) = "" _
                                    And sname(abton("abbc")) = "" Then
                                    sname(abton("ac")) = st
                                    sname(abton("abc")) = scross(i3)
                                    sname(abton("abbc")) = scross(i3)
                                    fuse(k) = 1
                                ElseIf sname(abton("acc")) = "" And sname(abton("abcc")) = "" _
                                    And sname(abton("abbcc")) = "" Then
                                    sname(abton("acc")) = st
                                    sname(abton("abcc")) = scross(i3)
                                    sname(abton("abbcc")) = scross(i3)
                                    fuse(k) = 1
                                Else
                                    gfiterr = 1
                                End If
                            ElseIf f1 = "c" Then
                                If sname(abton("ab")) = "" And sname(abton("abc")) = "" _
                                    And sname(abton("abcc")) = "" Then
                                    sname(abton("ab")) = st
                                    sname(abton("abc")) = scross(i3)
                                    sname(abton("abcc")) = scross(i3)
                                    fuse(k) = 1
                                ElseIf sname(abton("abb")) = "" And sname(abton("abbc")) = "" _
                                    And sname(abton("abbcc")) = "" Then
                                    sname(abton("abb")) = st
                                    sname(abton("abbc")) = scross(i3)
                                    sname(abton("abbcc")) = scross(i3)
                                    fuse(k) = 1
                                Else
                                    gfiterr = 1
                                End If
                            End If

                        End If
                    End If
                End If
            Next i3
        Next k
        ' Any factors still unplaced fill free columns from the left.
        For i1 = nmax To nfact - 1
            If fuse(i1) = 0 Then
                For i2 = 0 To ncol - 1
                    If sname(i2) = "" Then
                        sname(i2) = sfact(i1)
                        fuse(i1) = 1

                        Exit For
                    End If
                Next i2
            End If
        Next i1

        Return 0

Ehandle:

        i = 1
        g_message = "直交表への割り当てに問題があります。(fit_otable3)"
        Return i
    End Function

    '******************************************************************************************
    Private Function cmpname(ByVal st1 As String, ByVal st2 As String) As Boolean
        '名称が一致しているとき、真
        Dim i As Integer

        ' True when the two names are equal, or when they form one of the salias pairs in either
        ' order, so "X@1*X@2" matches "X@3".
        cmpname = True
        If st1 = st2 Then Exit Function
        cmpname = False

        For i = 0 To nalias - 1
            If st1 = salias(i, 0) And st2 = salias(i, 1) Then
                cmpname = True
                Exit For
            End If
            If st1 = salias(i, 1) And st2 = salias(i, 0) Then
                cmpname = True
                Exit For
            End If
        Next i

    End Function
    '******************************************************************************************
    Private Function set_fact() As Integer
        '割付用のデータの設定
        On Error GoTo Ehandle
        ' Reads the allocation sheet, where column 0 holds a factor or interaction name and column
        ' 1 a level count, and builds sfact, fno, scross and salias. It decides whether a
        ' four-level factor, or a lone three-level factor among two-level ones, is carried on
        ' two-level columns, and reorders sfact by how many interactions name each factor.
        Dim i, i1, i2, i3, i4, i5 As Integer
        Dim st, st1, st2, st3, st4, st5 As String
        Dim recn As Integer
        Dim dat(,) As Object

        ' Rows with an empty name are skipped, so recn counts only the filled rows.
        ReDim dat(Stat.gs_recnumber(0) - 1, 1)
        recn = 0
        For i1 = 0 To Stat.gs_recnumber(0) - 1
            If Stat.gs_data(i1, 0) <> "" Then
                dat(recn, 0) = Stat.gs_data(i1, 0)
                dat(recn, 1) = Stat.gs_data(i1, 1)
                recn = recn + 1
            End If
        Next i1
        ' Each record adds at most two factors or three interactions, so three times the record
        ' count bounds every list. salias has room for four pairs.
        ReDim sfact(3 * recn - 1), salias(3, 1), fno(3 * recn - 1), scross(3 * recn - 1)
        nfact2 = 0
        nfact3 = 0
        nfact4 = 0
        ReDim sfact4(2)
        st1 = ""
        st2 = ""
        ' The first pass only counts levels and remembers the first four-level name and the first
        ' three-level name. A count above 4 ends with an error.
        For i1 = 0 To recn - 1
            If IsNumeric(dat(i1, 1)) Then
                If dat(i1, 1) = 4 Then
                    If nfact4 = 0 Then st1 = dat(i1, 0)
                    nfact4 = nfact4 + 1
                ElseIf dat(i1, 1) = 3 Then
                    If nfact3 = 0 Then st2 = dat(i1, 0)
                    nfact3 = nfact3 + 1
                ElseIf dat(i1, 1) = 2 Then
                    nfact2 = nfact2 + 1
                ElseIf dat(i1, 1) > 4 Then
                    g_message = "5水準以上は扱えません。"
                    GoTo Ehandle
                End If
            End If
        Next i1
        ' One four-level factor among two-level ones is split. So is one three-level factor among
        ' two-level ones when there is no four-level factor; then c3to4 becomes 1, nfact3 is reset
        ' and nfact4 is set to 1. More than one four-level factor, or a four-level factor together
        ' with a three-level one, is an error.
        c3to4 = 0
        If nfact4 = 1 Then  '4水準のとき
            If nfact2 > 0 And nfact3 = 0 Then
                sfact4(0) = st1
            ElseIf nfact3 > 0 Then
                g_message = "4水準のあるとき、3水準は使えません。"
                GoTo Ehandle
            End If
        ElseIf nfact3 = 1 Then
            If nfact2 > 0 And nfact4 = 0 Then
                sfact4(0) = st2
                nfact3 = 0
                nfact4 = 1
                c3to4 = 1
            ElseIf nfact3 > 0 Then
                g_message = "4水準のあるとき、3水準は使えません。"
                GoTo Ehandle
            End If
        ElseIf nfact4 > 1 Then
            g_message = "4水準の変数が2つ以上は扱えません。"
            GoTo Ehandle

        End If
        ' The second pass builds the lists. The counts restart here because a split factor no
        ' longer counts as three-level.
        nfact = 0
        nfact2 = 0
        nfact3 = 0
        ncross = 0
        nalias = 0
        For i1 = 0 To recn - 1
            i3 = InStr(1, dat(i1, 0), "*", CompareMethod.Text)
            If i3 = 0 Then  '交互作用名を含まない因子名
                If dat(i1, 1) = "2" Then
                    nfact2 = nfact2 + 1
                    sfact(nfact) = dat(i1, 0)
                    fno(nfact) = 2
                    nfact = nfact + 1
                ElseIf dat(i1, 1) = "3" And c3to4 = 0 Then
                    nfact3 = nfact3 + 1
                    sfact(nfact) = dat(i1, 0)
                    fno(nfact) = 3
                    nfact = nfact + 1
                ElseIf dat(i1, 1) = "4" Or dat(i1, 1) = "3" And c3to4 = 1 Then

                    sfact(nfact) = dat(i1, 0) & "@1"
                    fno(nfact) = 2
                    nfact = nfact + 1
                    sfact(nfact) = dat(i1, 0) & "@2"
                    fno(nfact) = 2
                    nfact = nfact + 1
                    scross(ncross) = dat(i1, 0) & "@1" & "*" & dat(i1, 0) & "@2"
                    fno(nfact) = 2
                    ncross = ncross + 1
                    salias(nalias, 0) = dat(i1, 0) & "@1" & "*" & dat(i1, 0) & "@2"
                    salias(nalias, 1) = dat(i1, 0) & "@3"
                    nalias = nalias + 1
                ElseIf dat(i1, 1) = "" Then
                    ' A plain factor needs a level count in column 1.
                    g_message = "単独の要素には要素数が必要です（" & dat(i1, 0) & "）。"
                    GoTo Ehandle

                End If
            ElseIf i3 >= 1 Then
                ' Interactions are split at the first asterisk. When one side is the split factor,
                ' three interactions are made with that factor placed second: "A*D" with D split
                ' gives "A*D@1", "A*D@2" and "A*D@3".
                i5 = InStr(1, dat(i1, 0), "*", CompareMethod.Text)
                st = SLeft(dat(i1, 0), i5 - 1)
                st2 = SRight(dat(i1, 0), Len(dat(i1, 0)) - i5)
                If st = sfact4(0) Then
                    scross(ncross) = st2 & "*" & st & "@1"
                    ncross = ncross + 1
                    scross(ncross) = st2 & "*" & st & "@2"
                    ncross = ncross + 1
                    scross(ncross) = st2 & "*" & st & "@3"
                    ncross = ncross + 1
                ElseIf st2 = sfact4(0) Then
                    scross(ncross) = st & "*" & st2 & "@1"
                    ncross = ncross + 1
                    scross(ncross) = st & "*" & st2 & "@2"
                    ncross = ncross + 1
                    scross(ncross) = st & "*" & st2 & "@3"
                    ncross = ncross + 1
                Else
                    scross(ncross) = dat(i1, 0)
                    ncross = ncross + 1
                End If
            End If
        Next i1

        ' nfo counts the interactions whose text contains each factor's name.
        Dim nfo(nfact - 1) As Double, i0 As Integer
        For i1 = 0 To nfact - 1
            nfo(i1) = 0
            i3 = 0
            For i2 = 0 To ncross - 1
                i3 = InStr(1, scross(i2), sfact(i1), CompareMethod.Text)
                If i3 > 0 Then nfo(i1) = nfo(i1) + 1
            Next i2
        Next i1
        Dim fno0(nfact - 1) As Integer, fno1(nfact - 1) As String, fno2(nfact - 1) As Integer
        ' fno0 receives the order that Mutil.bubble_sort gives for these counts. sfact and fno are
        ' rewritten in that order through the copies fno1 and fno2, so no source entry is
        ' overwritten before it is read.
        i = Mutil.bubble_sort(nfact, nfo, fno0, 1)
        For i1 = 0 To nfact - 1
            fno1(i1) = sfact(fno0(i1))
            fno2(i1) = fno(fno0(i1))
        Next i1
        For i1 = 0 To nfact - 1
            sfact(i1) = fno1(i1)
            fno(i1) = fno2(i1)
        Next i1
        '目的変数の置き換え
        For i1 = 0 To nfact - 1
            ' The "@2" name is moved to the front, and then the "@1" name, which leaves sfact(0) =
            ' X@1 and sfact(1) = X@2, so both halves of a split factor get base columns a and b.
            If InStr(1, sfact(i1), "@2", CompareMethod.Text) > 0 Then
                st = sfact(i1)
                For i2 = i1 - 1 To 0 Step -1
                    sfact(i2 + 1) = sfact(i2)
                Next i2
                sfact(0) = st
                Exit For
            End If
        Next i1
        For i1 = 0 To nfact - 1
            If InStr(1, sfact(i1), "@1", CompareMethod.Text) > 0 Then
                st = sfact(i1)
                For i2 = i1 - 1 To 0 Step -1
                    sfact(i2 + 1) = sfact(i2)
                Next i2
                sfact(0) = st
                Exit For
            End If
        Next i1

        Return 0

Ehandle:

        i = 1
        g_message = "変数の設定に問題があります。(set_fact)"
        Return i
    End Function
    '******************************************************************************************
    Private Sub cmdAlloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlloc.Click
        '直交表の割付け
        On Error GoTo Ehandle
        ' Builds the array, assigns the factors on the sheet, and shows the table with each column
        ' headed by what it carries, plus an empty "data" column. With rdbData checked the array
        ' size follows from the counts; otherwise the combo box selection decides it.
        Dim i, i1, i2, i3 As Integer

        g_message = "直交表の割付けに問題があります。"
        ' stat_makedata(100) loads the sheet. More than two variables means the sheet is not an
        ' allocation sheet.
        i = Stat.stat_makedata(100)
        If i = 1 Then GoTo Ehandle
        If Stat.gs_varnumber > 2 Then
            g_message = "直交表割付用のデータではありません。"
            GoTo Ehandle
        End If
        i = set_fact()
        If i = 1 Then GoTo Ehandle
        If rdbData.Checked Then
            ' And binds tighter than Or: two four-level factors, or one four-level factor with a
            ' three-level factor, are rejected.
            If nfact4 >= 2 Or nfact4 = 1 And nfact3 >= 1 Then
                g_message = "4水準と3水準の合計は1までです。"
                GoTo Ehandle
            End If
            If nfact3 = 0 Then
                otmode = 0
                ' Two-level case: each factor and each interaction needs one column, and a need
                ' below 3, 7, 15 or 31 picks nmax 2, 3, 4 or 5. Example: 4 factors and 2
                ' interactions need 6, which is below 7, so nmax = 3 (L8).
                If Me.nfact + Me.ncross < 3 Then
                    Me.nmax = 2
                ElseIf Me.nfact + Me.ncross < 7 Then
                    Me.nmax = 3
                ElseIf Me.nfact + Me.ncross < 15 Then
                    Me.nmax = 4
                ElseIf Me.nfact + Me.ncross < 31 Then
                    Me.nmax = 5
                End If
                i = Me.make_otable2()
                If i = 1 Then GoTo Ehandle
                i = Me.fit_otable2()
                If i = 1 Then GoTo Ehandle
                ' After assignment, the columns of a split three-level factor are trimmed to three
                ' combinations.
                If c3to4 = 1 Then
                    i = remake_otable34()
                    If i = 1 Then GoTo Ehandle
                End If
            Else
                If nfact2 = 0 Then
                    otmode = 0
                    ' Three-level case: each interaction takes two columns, so the need is nfact +
                    ' 2*ncross; below 4 picks L9 and below 13 picks L27. Example: 3 factors and 1
                    ' interaction need 5, so L27.
                    If Me.nfact + 2 * Me.ncross < 4 Then
                        Me.nmax = 2
                    ElseIf Me.nfact + 2 * Me.ncross < 13 Then
                        Me.nmax = 3
                    End If
                    i = Me.make_otable3()
                    If i = 1 Then GoTo Ehandle
                    i = Me.fit_otable3()
                    If i = 1 Then GoTo Ehandle
                ElseIf nfact2 <= nfact3 Or nfact3 <= 2 And nfact2 >= 1 Then
                    ' Mixed two-level and three-level factors go on a three-level array, and
                    ' remake_otable23 then reduces the two-level ones to pseudo-levels. In the
                    ' test above, And binds tighter than Or.
                    otmode = 1
                    If Me.nfact + 2 * Me.ncross < 4 Then
                        Me.nmax = 2
                    ElseIf Me.nfact + 2 * Me.ncross < 13 Then
                        Me.nmax = 3
                    End If
                    i = Me.make_otable3()
                    If i = 1 Then GoTo Ehandle
                    i = Me.fit_otable3()
                    If i = 1 Then GoTo Ehandle
                    i = Me.remake_otable23()
                    If i = 1 Then GoTo Ehandle
                Else
                    g_message = "このソフトでは扱えません。"
                    GoTo Ehandle
                End If
            End If
        Else
            If nfact4 >= 2 Or nfact4 = 1 And nfact3 >= 1 Then
                g_message = "4水準と3水準の合計は1までです。"
                GoTo Ehandle
            End If
            ' A chosen two-level array accepts only two-level factors plus at most one split
            ' factor; a majority of three-level factors is refused.
            If cmbOTSample.Text = "L4(2^3)" Or cmbOTSample.Text = "L8(2^7)" Or cmbOTSample.Text = "L16(2^15)" _
                    Or cmbOTSample.Text = "L32(2^31)" Then
                If nfact3 = 0 And nfact4 = 0 Then
                    otmode = 0
                    If cmbOTSample.Text = "L4(2^3)" Then
                        Me.nmax = 2
                    ElseIf cmbOTSample.Text = "L8(2^7)" Then
                        Me.nmax = 3
                    ElseIf cmbOTSample.Text = "L16(2^15)" Then
                        Me.nmax = 4
                    ElseIf cmbOTSample.Text = "L32(2^31)" Then
                        Me.nmax = 5
                    End If
                    i = Me.make_otable2()
                    If i = 1 Then GoTo Ehandle
                    i = Me.fit_otable2()
                    If i = 1 Then GoTo Ehandle
                ElseIf nfact3 = 1 Or nfact4 = 1 Then
                    otmode = 0
                    If cmbOTSample.Text = "L4(2^3)" Then
                        Me.nmax = 2
                    ElseIf cmbOTSample.Text = "L8(2^7)" Then
                        Me.nmax = 3
                    ElseIf cmbOTSample.Text = "L16(2^15)" Then
                        Me.nmax = 4
                    ElseIf cmbOTSample.Text = "L32(2^31)" Then
                        Me.nmax = 5
                    End If
                    i = Me.make_otable2()
                    If i = 1 Then GoTo Ehandle
                    i = Me.fit_otable2()
                    If i = 1 Then GoTo Ehandle
                    If c3to4 = 1 Then
                        i = remake_otable34()
                        If i = 1 Then GoTo Ehandle
                    End If
                ElseIf nfact3 > nfact2 Then
                    g_message = "2水準系の直交表は使えません。"
                    GoTo Ehandle
                Else
                    g_message = "このソフトでは扱えません。"
                    GoTo Ehandle
                End If
            ElseIf cmbOTSample.Text = "L9(3^4)" Or cmbOTSample.Text = "L27(3^13)" Then
                ' A chosen three-level array takes three-level factors, or fewer two-level than
                ' three-level factors as pseudo-levels. In the second case nmax comes from the
                ' counts rather than from the selection.
                If nfact2 = 0 Then
                    otmode = 0
                    If cmbOTSample.Text = "L9(3^4)" Then
                        Me.nmax = 2
                    ElseIf cmbOTSample.Text = "L27(3^13)" Then
                        Me.nmax = 3
                    End If
                    i = Me.make_otable3()
                    If i = 1 Then GoTo Ehandle
                    i = Me.fit_otable3()
                    If i = 1 Then GoTo Ehandle
                ElseIf nfact2 > 0 And nfact2 < nfact3 Then
                    otmode = 1
                    If Me.nfact + 2 * Me.ncross < 4 Then
                        Me.nmax = 2
                    ElseIf Me.nfact + 2 * Me.ncross < 13 Then
                        Me.nmax = 3
                    End If
                    i = Me.make_otable3()
                    If i = 1 Then GoTo Ehandle
                    i = Me.fit_otable3()
                    If i = 1 Then GoTo Ehandle
                    i = Me.remake_otable23()
                    If i = 1 Then GoTo Ehandle

                End If
            End If
        End If

        ' Row 0 holds the headers and column 0 the 1-based row numbers; codes are shown starting
        ' from 1.
        g_resgridrow = nrow
        g_resgridcol = ncol + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i2 = 0 To ncol - 1
            g_resgriddata(0, i2 + 1) = sname(i2)
            For i1 = 0 To nrow - 1
                g_resgriddata(i1 + 1, 0) = Format(i1 + 1, "")
                g_resgriddata(i1 + 1, i2 + 1) = otable(i1, i2) + 1
            Next i1
        Next i2
        ' Header of a spare column where the response values are entered.
        g_resgriddata(0, ncol + 1) = "data"
        g_resgridautodecimal = False
        g_resgridcaption = soname & "直交表"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' The table is shown before a failed fit is reported, so the user can see which columns
        ' were filled.
        If gfiterr = 1 Then
            g_message = "直交表の割付に問題があります。"
            GoTo Ehandle
        End If
        Return
Ehandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '******************************************************************************************
    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        ' Opens frmSt_Set and keeps the new instance in the global.
        g_frmSt_Set = New frmSt_Set()
    End Sub
    '******************************************************************************************
    Private Function set_sval() As Integer
        '分散の設定
        On Error GoTo Ehandle
        ' Computes sums of squares for an array whose columns are named after the factors they
        ' carry and whose last column holds the response. Columns that share a name once suffixes
        ' are removed are combined into one effect in sname2, sval2 and ndf2; eval and edf receive
        ' the error, and otmode records which of four calculation schemes applies.
        Dim i, i1, i2, i3, i4 As Integer
        Dim stloc As String, flag1 As Integer, f1 As Integer
        Dim f2a, f2b, f2c As Integer
        Dim sval1(,) As Double
        Dim dcnt(,) As Integer
        Dim st1, st2 As String
        Dim ll() As Integer
        Dim scat() As String

        ' The last loaded variable is the response, at index ncol; every earlier variable is a
        ' column of level codes.
        nrow = Stat.gs_recnumber(0)
        ncol = Stat.gs_varnumber - 1
        ReDim sname(ncol - 1)
        For i2 = 0 To ncol - 1
            ' A name containing "var" marks an unassigned column. Text comparison makes the case
            ' of the letters irrelevant.
            If InStr(1, Stat.gs_varname(i2), "var", CompareMethod.Text) Then
                sname(i2) = ""
            Else
                sname(i2) = Stat.gs_varname(i2)
            End If
        Next i2
        ' Dropping the suffixes makes the split factor's columns share one name: "D@1", "D@2" and
        ' "D@3" all become "D", and "A*D@1" becomes "A*D".
        For i2 = 0 To ncol - 1
            sname(i2) = change_string(sname(i2), "@1", "")
            sname(i2) = change_string(sname(i2), "@2", "")
            sname(i2) = change_string(sname(i2), "@3", "")
        Next i2
        '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
        '組み合わせ水準の検索がここから
        ReDim sname2(ncol - 1)
        ' sname2 keeps each distinct non-empty name once, in the order of first appearance.
        ncol2 = 0
        For i2 = 0 To ncol - 1
            flag1 = 0
            For i = 0 To ncol2 - 1
                If sname(i2) = sname2(i) Then
                    flag1 = 1
                    Exit For
                End If
            Next i
            If flag1 = 0 And sname(i2) <> "" Then
                sname2(ncol2) = sname(i2)
                ncol2 = ncol2 + 1
            End If
        Next i2
        ReDim ll(2)
        ReDim sdata(nrow - 1), pat(10)
        scol3 = ""
        ncol3 = 0
        flag1 = 0
        ' A name without an asterisk that occurs in exactly three columns is the split factor, and
        ' ll keeps its three column positions. If several names qualify, the last one is kept and
        ' ncol3 counts them all.
        For i = 0 To ncol2 - 1
            i4 = 0
            For i1 = 0 To ncol - 1
                If sname2(i) = sname(i1) And InStr(1, sname2(i), "*", CompareMethod.Text) = 0 Then
                    i4 = i4 + 1
                End If
            Next i1
            If i4 = 3 Then '　目的変数
                flag1 = 1
                scol3 = sname2(i)
                ncol3 = ncol3 + 1
                i4 = 0
                For i1 = 0 To ncol - 1
                    If sname2(i) = sname(i1) Then
                        ll(i4) = i1
                        i4 = i4 + 1
                    End If
                Next i1
            End If
        Next i

        c3to4 = 0
        ' Each row's three codes are joined, so 1, 2 and 2 give "122", and the distinct strings
        ' are listed in pat. Three distinct strings mean the factor really has three levels (c3to4
        ' = 1); otherwise it is treated as four-level. pat has room for eleven strings.
        If flag1 = 1 Then  '　3水準を4水準と見なす処理
            For i = 0 To nrow - 1
                sdata(i) = Stat.gs_data(i, ll(0)) & Stat.gs_data(i, ll(1)) & Stat.gs_data(i, ll(2))
            Next i

            i4 = 0
            For i = 0 To nrow - 1
                If i = 0 Then
                    pat(i4) = sdata(0)
                    i4 = i4 + 1
                Else
                    flag1 = 0
                    For i1 = 0 To i4 - 1
                        If sdata(i) = pat(i1) Then
                            flag1 = 1
                            Exit For
                        End If
                    Next i1
                    If flag1 = 0 Then
                        pat(i4) = sdata(i)
                        i4 = i4 + 1
                    End If
                End If
            Next i
            If i4 = 3 Then
                c3to4 = 1
            End If


        End If
        '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
        ReDim duse(ncol - 1)
        For i2 = 0 To ncol - 1
            i = InStr(1, Stat.gs_varname(i2), "var", CompareMethod.Text)
            If i > 0 Then
                duse(i2) = 0
            Else
                i = InStr(1, Stat.gs_varname(i2), "*", CompareMethod.Text)
                If i = 0 Then
                    duse(i2) = 1
                Else
                    duse(i2) = 2
                End If
            End If
        Next i2
        '分散の計算
        ReDim fcat(ncol - 1)
        ' Counts the distinct codes in each column. scat is scratch space for one column at a
        ' time, with room for eleven values, and f2a ends as the largest count, which sizes the
        ' level tables below.
        ReDim scat(10) 'とりあえず
        f2a = 0
        For i2 = 0 To ncol - 1
            fcat(i2) = 0
            For i1 = 0 To nrow - 1
                stloc = Stat.gs_data(i1, i2)
                flag1 = 0
                For i = 0 To fcat(i2) - 1
                    If stloc = scat(i) Then
                        flag1 = 1
                        Exit For
                    End If
                Next i
                If flag1 = 0 Then
                    scat(fcat(i2)) = stloc
                    fcat(i2) = fcat(i2) + 1
                End If
            Next i1
            If fcat(i2) > f2a Then
                f2a = fcat(i2)
            End If
        Next i2
        ' Scheme choice: no three-valued column and no split factor, or only three-valued columns,
        ' give 0; both kinds of column give 1; a split factor without three-valued columns gives
        ' 2, or 3 when c3to4 is 1.
        nfact2 = 0
        nfact3 = 0
        For i1 = 0 To ncol - 1
            If fcat(i1) = 2 Then
                nfact2 = nfact2 + 1
            End If
            If fcat(i1) = 3 Then
                nfact3 = nfact3 + 1
            End If
        Next i1
        If nfact3 = 0 And ncol3 = 0 Then
            otmode = 0
        ElseIf nfact2 = 0 And nfact3 > 0 Then
            otmode = 0
        ElseIf nfact2 > 0 And nfact3 > 0 Then
            otmode = 1
        ElseIf nfact3 = 0 And ncol3 = 1 Then
            If c3to4 = 0 Then
                otmode = 2
            ElseIf c3to4 = 1 Then
                otmode = 3
            End If
        Else
            g_message = "この場合は計算できません。詳細は解説で。(set_sval)"
            GoTo Ehandle
        End If


        ' s1 and s2 are the sum and sum of squares of the response. st3 = s1^2/nrow is the
        ' correction term, and s2 ends as the total sum of squares. Example: responses 1, 2, 3, 4
        ' give s1 = 10, s2 = 30, st3 = 25 and a total of 5.
        Dim s1 As Double, s2 As Double, st3 As Double
        s1 = 0
        s2 = 0
        For i1 = 0 To nrow - 1
            s1 = s1 + Stat.gs_data(i1, ncol)
            s2 = s2 + Stat.gs_data(i1, ncol) ^ 2
        Next i1
        st3 = s1 ^ 2 / nrow
        s2 = s2 - st3
        ' Level sums and counts for each column. Codes are taken to run from 1 to fcat, because
        ' code i + 1 is what is compared.
        ReDim sval1(f2a - 1, ncol - 1), dcnt(f2a - 1, ncol - 1)
        For i2 = 0 To ncol - 1
            For i = 0 To fcat(i2) - 1
                sval1(i, i2) = 0
                dcnt(i, i2) = 0
                For i1 = 0 To nrow - 1
                    If Stat.gs_data(i1, i2) = i + 1 Then
                        sval1(i, i2) = sval1(i, i2) + Stat.gs_data(i1, ncol)
                        dcnt(i, i2) = dcnt(i, i2) + 1
                    End If
                Next i1
            Next i
        Next i2
        ' A column's sum of squares is the sum over its levels of total squared over count, minus
        ' st3. Example: codes 1, 1, 2, 2 with responses 1, 2, 3, 4 give 3^2/2 + 7^2/2 - 25 = 4.
        ReDim sval(ncol - 1)
        For i2 = 0 To ncol - 1
            sval(i2) = 0
            For i = 0 To fcat(i2) - 1
                sval(i2) = sval(i2) + sval1(i, i2) ^ 2 / dcnt(i, i2)
            Next i
            sval(i2) = sval(i2) - st3
        Next i2

        ' Columns marked "var" pool their sums and degrees of freedom into error; every other
        ' column gets fcat - 1 degrees of freedom. tval and tdf add up every column.
        ReDim ndf(ncol - 1)
        nuse = 0
        euse = 0
        eval = 0
        tval = 0
        edf = 0
        tdf = 0
        For i = 0 To ncol - 1
            tval = tval + sval(i)
            tdf = tdf + fcat(i) - 1
            If duse(i) = 0 Then
                euse = euse + 1
                eval = eval + sval(i)
                edf = edf + fcat(i) - 1
            Else
                nuse = nuse + 1
                ndf(i) = fcat(i) - 1
            End If
        Next i
        '***********************************************************************
        Dim f1s As String
        ' Columns that share a name are summed into one effect: a three-level interaction on two
        ' columns gets 2 + 2 = 4 degrees of freedom, and a split factor on three columns gets 3.
        ' fcat2 and sc2 take the level count and position of the first such column.
        Dim sc2() As Integer
        ReDim sval2(ncol2 - 1), ndf2(ncol2 - 1), fcat2(ncol2 - 1), sc2(ncol2 - 1)
        For i2 = 0 To ncol2 - 1
            f1s = sname2(i2)
            sval2(i2) = 0
            ndf2(i2) = 0
            For i = 0 To ncol - 1
                If sname(i) = sname2(i2) Then
                    sval2(i2) = sval2(i2) + sval(i)
                    ndf2(i2) = ndf2(i2) + ndf(i)
                End If
            Next i
            For i = 0 To ncol - 1
                If sname(i) = sname2(i2) Then
                    fcat2(i2) = fcat(i)
                    sc2(i2) = i
                    Exit For
                End If
            Next i
        Next i2
        ' Scheme 1: an interaction with a two-level side is recomputed from the two-way cell
        ' totals as the sum of cell total squared over cell count, minus st3, minus S(A) and S(B),
        ' with df(A) x df(B) degrees of freedom. The error then becomes the total minus every
        ' named effect, with nrow - 1 total degrees of freedom.
        If otmode = 1 Then
            For i = 0 To ncol2 - 1
                i2 = InStr(1, sname2(i), "*", CompareMethod.Text)
                If i2 > 0 Then
                    st1 = SLeft(sname2(i), i2 - 1)
                    st2 = SRight(sname2(i), Len(sname2(i)) - i2)
                    For i1 = 0 To ncol2 - 1
                        If sname2(i1) = st1 Then
                            f2b = i1
                        ElseIf sname2(i1) = st2 Then
                            f2c = i1
                        End If
                    Next i1
                    If fcat2(f2b) = 2 Or fcat2(f2c) = 2 Then
                        ' The cell tables have room for three levels on each side.
                        Dim sval12(2, 2) As Double, dcnt2(2, 2) As Integer, s12 As Double
                        s12 = 0
                        For i1 = 0 To fcat2(f2b) - 1
                            For i2 = 0 To fcat2(f2c) - 1
                                sval12(i1, i2) = 0
                                dcnt2(i1, i2) = 0
                                For i3 = 0 To nrow - 1
                                    If Stat.gs_data(i3, sc2(f2b)) = i1 + 1 And _
                                                        Stat.gs_data(i3, sc2(f2c)) = i2 + 1 Then
                                        sval12(i1, i2) = sval12(i1, i2) + Stat.gs_data(i3, ncol)
                                        dcnt2(i1, i2) = dcnt2(i1, i2) + 1
                                    End If
                                Next i3

                                s12 = s12 + sval12(i1, i2) ^ 2 / dcnt2(i1, i2)

                            Next i2
                        Next i1

                        s12 = s12 - st3
                        sval2(i) = s12 - sval2(f2b) - sval2(f2c)
                        ndf2(i) = ndf2(f2b) * ndf2(f2c)
                    End If
                End If
            Next i
            tval = s2
            tdf = nrow - 1
            eval = s2
            edf = tdf
            For i = 0 To ncol2 - 1
                eval = eval - sval2(i)
                edf = edf - ndf2(i)
            Next i
        ElseIf otmode = 3 Then
            ' Scheme 3: the split factor's sum comes from its three patterns with 2 degrees of
            ' freedom, replacing the sum over its three columns. Each interaction with it comes
            ' from a pattern-by-level table (three patterns by two levels) minus both main
            ' effects, also with 2 degrees of freedom. The error is again whatever remains of the
            ' total.
            Dim st4(2), dcnt4(2) As Double
            Dim f2 As Integer, s5, s6 As Double
            Dim x1 As Integer, x2 As Integer, x3 As Integer, x4 As Integer
            ' x2 is the split factor's position in sname2.
            For i = 0 To ncol2 - 1
                If scol3 = sname2(i) Then
                    x2 = i
                    Exit For
                End If
            Next i
            For i = 0 To 2
                st4(i) = 0
                dcnt4(i) = 0
                For i1 = 0 To nrow - 1
                    If sdata(i1) = pat(i) Then
                        st4(i) = st4(i) + Stat.gs_data(i1, ncol)

                        dcnt4(i) = dcnt4(i) + 1
                    End If
                Next i1
            Next i
            s5 = 0
            For i = 0 To 2
                s5 = s5 + st4(i) ^ 2 / dcnt4(i)
            Next i
            s5 = s5 - st3
            sval2(x2) = s5
            ndf2(x2) = 2
            Dim sval3(3, 2) As Double, dcnt3(3, 2) As Integer
            For i1 = 0 To ncol2 - 1
                f1 = 0
                ' An interaction qualifies when its name has an asterisk and contains the split
                ' factor's name. What is left after removing both names the partner, whose data
                ' column x4 is looked up through sc2.
                If InStr(1, sname2(i1), "*", CompareMethod.Text) > 0 And InStr(1, sname2(i1), scol3, CompareMethod.Text) > 0 Then
                    st1 = change_string(sname2(i1), scol3, "")
                    st1 = change_string(st1, "*", "")

                    For i = 0 To ncol2 - 1
                        If sname2(i) = st1 Then
                            f2 = i
                            x4 = sc2(i)
                            f1 = 1
                            Exit For
                        End If
                    Next i
                End If
                If f1 = 1 Then
                    s6 = 0
                    For i = 0 To 2
                        For i4 = 0 To 1
                            sval3(i, i4) = 0
                            dcnt3(i, i4) = 0
                            For i3 = 0 To nrow - 1
                                If sdata(i3) = pat(i) And Stat.gs_data(i3, x4) = i4 + 1 Then
                                    sval3(i, i4) = sval3(i, i4) + Stat.gs_data(i3, ncol)
                                    dcnt3(i, i4) = dcnt3(i, i4) + 1
                                End If
                            Next i3
                            s6 = s6 + sval3(i, i4) ^ 2 / dcnt3(i, i4)
                        Next i4
                    Next i
                    s6 = s6 - st3
                    sval2(i1) = s6 - s5 - sval2(f2)
                    ndf2(i1) = 2
                End If
            Next i1
            tval = s2
            tdf = nrow - 1
            eval = s2
            edf = tdf
            For i = 0 To ncol2 - 1
                eval = eval - sval2(i)
                edf = edf - ndf2(i)
            Next i
        End If

        Return 0

Ehandle:
        g_message = "分散の設定に問題があります。(set_sval)"
        Return 1
    End Function

    ''' <summary>
    ''' Shows a bare array with generated column names and no factors assigned. The array is either
    ''' sized from the allocation sheet (rdbData) or taken from the combo box selection.
    ''' </summary>
    Private Sub cmdMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMake.Click

        '直交表の作成
        On Error GoTo Ehandle
        Dim i, i1, i2 As Integer

        If rdbData.Checked Then
            i = Stat.stat_makedata(100)
            If i = 1 Then GoTo Ehandle
            If Stat.gs_varnumber > 2 Then
                g_message = "直交表割付用のデータではありません。"
                GoTo Ehandle
            End If
            i = set_fact()
            If i = 1 Then GoTo Ehandle
            ' Same size rules as cmdAlloc, except that the two-level sizes here stop at L16.
            If nfact3 = 0 Then
                otmode = 0
                If Me.nfact + Me.ncross < 3 Then
                    Me.nmax = 2
                ElseIf Me.nfact + Me.ncross < 7 Then
                    Me.nmax = 3
                ElseIf Me.nfact + Me.ncross < 15 Then
                    Me.nmax = 4
                End If
                i = Me.make_otable2()
                If i = 1 Then GoTo Ehandle
            Else
                If nfact2 = 0 Then
                    otmode = 0
                    If Me.nfact + 2 * Me.ncross < 4 Then
                        Me.nmax = 2
                    ElseIf Me.nfact + 2 * Me.ncross < 13 Then
                        Me.nmax = 3
                    End If
                    i = Me.make_otable3()
                    If i = 1 Then GoTo Ehandle
                ElseIf nfact2 <= nfact3 Or nfact3 <= 2 And nfact2 >= 1 Then
                    otmode = 1
                    If Me.nfact + 2 * Me.ncross < 4 Then
                        Me.nmax = 2
                    ElseIf Me.nfact + 2 * Me.ncross < 13 Then
                        Me.nmax = 3
                    End If
                    i = Me.make_otable3()
                    If i = 1 Then GoTo Ehandle
                End If
            End If


        ElseIf cmbOTSample.Text = "L4(2^3)" Then
            Me.nmax = 2
            i = Me.make_otable2()
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L8(2^7)" Then
            Me.nmax = 3
            i = Me.make_otable2()
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L16(2^15)" Then
            Me.nmax = 4
            i = Me.make_otable2()
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L9(3^4)" Then
            Me.nmax = 2
            i = Me.make_otable3()
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L27(3^13)" Then
            Me.nmax = 3
            i = Me.make_otable3()
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L32(2^31)" Then
            Me.nmax = 5
            i = Me.make_otable2()
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L12(2^11)" Then
            i = Me.make_rtable(0)
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L18(2^1×3^7)" Then
            i = Me.make_rtable(1)
            If i = 1 Then GoTo Ehandle
        ElseIf cmbOTSample.Text = "L36(2^11×3^12)" Then
            i = Me.make_rtable(2)
            If i = 1 Then GoTo Ehandle
        End If

        ' Row 0 holds the abname headers; codes are shown starting from 1.
        g_resgridrow = nrow
        g_resgridcol = ncol + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i1 = 0 To nrow - 1
            g_resgriddata(i1 + 1, 0) = Format(i1 + 1, "")
        Next i1
        For i2 = 0 To ncol - 1
            g_resgriddata(0, i2 + 1) = abname(i2)
            For i1 = 0 To nrow - 1
                g_resgriddata(i1 + 1, i2 + 1) = otable(i1, i2) + 1
            Next i1
        Next i2
        g_resgriddata(0, ncol + 1) = "data"
        g_resgridautodecimal = False
        g_resgridcaption = soname & "直交表"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Return
Ehandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' For each significant effect, finds the levels with the highest and lowest mean response,
    ''' gives each a confidence interval, and prints them. It relies on set_sval for the effects,
    ''' their sums of squares and the error.
    ''' </summary>
    Private Sub cmdOptLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOptLevel.Click
        On Error GoTo Ehandle
        Dim i, i1, i2, i3, i4, i5, i6, k, flag As Integer
        Dim f1, f2 As Double
        Dim s1 As Double, sf As Double, avg As Double
        Dim st, st1 As String
        g_message = "計算に問題があります。"
        i = stat_makedata(100)
        If i = 1 Then GoTo Ehandle
        i = set_sval()
        If i = 1 Then GoTo Ehandle

        Dim otherfact(ncol2 - 1) As String
        Dim maxavg(ncol2 - 1), minavg(ncol2 - 1) As Double
        Dim maxlev(ncol2 - 1), minlev(ncol2 - 1) As String, maxcnt(ncol2 - 1) As Integer, mincnt(ncol2 - 1) As Integer
        Dim flag1(ncol2 - 1) As Integer
        Dim subd(ncol2 - 1), subdm(ncol2 - 1) As Double, dsub As Double
        avg = 0
        For i1 = 0 To nrow - 1
            avg = avg + Stat.gs_data(i1, ncol)
        Next i1
        ' avg is the grand mean of the response.
        avg = avg / nrow

        st1 = ""
        st = ""
        ' Schemes 0 and 1: the level tables hold up to three levels per side.
        If otmode = 0 Or otmode = 1 Then
            Dim m1 As Integer
            Dim val1(2) As Double, val2(2, 2) As Double, cnt1(2) As Integer, cnt2(2, 2) As Integer
            st = ""
            st1 = ""
            s1 = 0
            sf = 0
            i4 = 0
            m1 = 3 'ここのメニュー
            For i = 0 To ncol2 - 1
                ' F is the effect's mean square divided by the error mean square. Effects whose
                ' Mutil.pf_dist result is below gs_sigvalue count as significant, and i4 counts
                ' them.
                f1 = sval2(i) / ndf2(i) / (eval / edf)
                f2 = Mutil.pf_dist(ndf2(i), edf, f1)
                If f2 < gs_sigvalue Then
                    otherfact(i4) = sname2(i)
                    flag = InStr(1, sname2(i), "*", CompareMethod.Text)
                    If flag = 0 Then
                        ' A main effect's level means are read from its first data column.
                        i1 = stoorg(sname2(i))
                        For i3 = 0 To fcat(i1) - 1
                            val1(i3) = 0
                            cnt1(i3) = 0
                            For i2 = 0 To nrow - 1
                                If Stat.gs_data(i2, i1) = i3 + 1 Then
                                    val1(i3) = val1(i3) + Stat.gs_data(i2, ncol)
                                    cnt1(i3) = cnt1(i3) + 1
                                End If
                            Next i2
                        Next i3
                        For i3 = 0 To fcat(i1) - 1
                            val1(i3) = val1(i3) / cnt1(i3)
                        Next i3
                        maxavg(i4) = val1(0)
                        minavg(i4) = val1(0)
                        maxlev(i4) = "1"
                        minlev(i4) = "1"
                        maxcnt(i4) = cnt1(0)
                        mincnt(i4) = cnt1(0)
                        ' Ties keep the earlier level, because only a strict comparison replaces
                        ' the current best.
                        For i3 = 0 To fcat(i1) - 1
                            If maxavg(i4) < val1(i3) Then
                                maxavg(i4) = val1(i3)
                                maxlev(i4) = Format(i3 + 1, "")

                                maxcnt(i4) = cnt1(i3)
                            End If
                            If minavg(i4) > val1(i3) Then
                                minavg(i4) = val1(i3)
                                minlev(i4) = Format(i3 + 1, "")

                                mincnt(i4) = cnt1(i3)
                            End If
                        Next i3
                        ' The interval half-width is the value Mutil.vt_dist returns for edf and
                        ' gs_sigvalue/2, times sqrt(Ve x (1/n - 1/N)), where n is the level's
                        ' count and N the number of rows. Example: Ve = 2, n = 4 and N = 8 give
                        ' sqrt(2 x 0.125) = 0.5 times that value.
                        dsub = 1 / maxcnt(i4) - 1 / nrow
                        subd(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5
                        dsub = 1 / mincnt(i4) - 1 / nrow
                        subdm(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5
                    Else
                        ' An interaction is split at its asterisk and each side is found with
                        ' stoorg. Cell means over both columns give level labels such as "2*1".
                        i1 = stoorg(SLeft(sname2(i), flag - 1))
                        i2 = stoorg(SRight(sname2(i), Len(sname2(i)) - flag))
                        For i3 = 0 To fcat(i1) - 1
                            For i6 = 0 To fcat(i2) - 1
                                val2(i3, i6) = 0
                                cnt2(i3, i6) = 0
                                For i5 = 0 To nrow - 1
                                    If Stat.gs_data(i5, i1) = i3 + 1 And _
                                        Stat.gs_data(i5, i2) = i6 + 1 Then
                                        val2(i3, i6) = val2(i3, i6) + Stat.gs_data(i5, ncol)
                                        cnt2(i3, i6) = cnt2(i3, i6) + 1
                                    End If
                                Next i5
                            Next i6
                        Next i3
                        For i3 = 0 To fcat(i1) - 1
                            For i6 = 0 To fcat(i2) - 1
                                val2(i3, i6) = val2(i3, i6) / cnt2(i3, i6)

                            Next i6
                        Next i3
                        maxavg(i4) = val2(0, 0)
                        minavg(i4) = val2(0, 0)
                        maxlev(i4) = "1*1"
                        minlev(i4) = "1*1"
                        maxcnt(i4) = cnt2(0, 0)
                        mincnt(i4) = cnt2(0, 0)
                        For i3 = 0 To fcat(i1) - 1
                            For i6 = 0 To fcat(i2) - 1
                                If maxavg(i4) < val2(i3, i6) Then
                                    maxavg(i4) = val2(i3, i6)
                                    maxlev(i4) = Format(i3 + 1, "") & "*" & _
                                                      Format(i6 + 1, "")

                                    maxcnt(i4) = cnt2(i3, i6)
                                End If
                                If minavg(i4) > val2(i3, i6) Then
                                    minavg(i4) = val2(i3, i6)
                                    minlev(i4) = Format(i3 + 1, "") & "*" & _
                                                      Format(i6 + 1, "")

                                    mincnt(i4) = cnt2(i3, i6)
                                End If
                            Next i6
                        Next i3
                        dsub = 1 / maxcnt(i4) - 1 / nrow
                        subd(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5
                        dsub = 1 / mincnt(i4) - 1 / nrow
                        subdm(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5
                    End If
                    i4 = i4 + 1
                End If
            Next i
            ' An effect is flagged when its best level label appears inside a different effect's
            ' label, as "2" does inside "2*1"; flagged effects are left out of the combined
            ' estimate. The check compares level labels only.
            For i = 0 To i4 - 1
                flag1(i) = 0
                For i1 = 0 To i4 - 1
                    If maxlev(i) <> maxlev(i1) And InStr(1, maxlev(i1), maxlev(i)) > 0 Then
                        flag1(i) = 1
                        Exit For
                    End If
                Next i1
            Next i
        ElseIf otmode = 2 Or otmode = 3 Then
            Dim m1 As Integer
            Dim val1(3) As Double, val2(3, 3) As Double, cnt1(3) As Integer, cnt2(3, 3) As Integer
            m1 = 4 'ここのメニュー
            ' Schemes 2 and 3: the split factor's first column gets 4 or 3 levels, so the loops
            ' run over its patterns. stoorg returns that same column when the factor is looked up.
            For i = 0 To ncol - 1
                If sname(i) = scol3 Then
                    If otmode = 2 Then
                        fcat(i) = 4
                    ElseIf otmode = 3 Then
                        fcat(i) = 3
                    End If
                End If
            Next i
            st = ""
            st1 = ""
            s1 = 0
            sf = 0
            Dim x1 As Integer
            i4 = 0
            For i = 0 To ncol2 - 1
                f1 = sval2(i) / ndf2(i) / (eval / edf)
                f2 = Mutil.pf_dist(ndf2(i), edf, f1)
                If f2 < gs_sigvalue Then
                    otherfact(i4) = sname2(i)
                    flag = InStr(1, sname2(i), "*", CompareMethod.Text)
                    If flag = 0 Then
                        i1 = stoorg(sname2(i))
                        If sname(i1) = scol3 Then
                            x1 = 1
                        Else
                            x1 = 0
                        End If
                        For i2 = 0 To fcat(i1) - 1
                            val1(i2) = 0
                            cnt1(i2) = 0
                            For i3 = 0 To nrow - 1
                                ' For the split factor, a row belongs to level i2 when its joined
                                ' codes equal pat(i2). Levels are therefore numbered by first
                                ' appearance and labelled with the pattern text, such as "122".
                                If (x1 = 1 And sdata(i3) = pat(i2)) Or _
                                    (x1 = 0 And Stat.gs_data(i3, i1) = i2 + 1) Then
                                    val1(i2) = val1(i2) + Stat.gs_data(i3, ncol)
                                    cnt1(i2) = cnt1(i2) + 1
                                End If
                            Next i3
                        Next i2
                        For i2 = 0 To fcat(i1) - 1
                            val1(i2) = val1(i2) / cnt1(i2)
                        Next i2
                        maxavg(i4) = val1(0)
                        minavg(i4) = val1(0)
                        If x1 = 1 Then
                            maxlev(i4) = pat(0)
                            minlev(i4) = pat(0)
                        Else
                            maxlev(i4) = "1"
                            minlev(i4) = "1"
                        End If
                        maxcnt(i4) = cnt1(0)
                        mincnt(i4) = cnt1(0)
                        For i2 = 0 To fcat(i1) - 1
                            If maxavg(i4) < val1(i2) Then
                                maxavg(i4) = val1(i2)
                                If x1 = 1 Then
                                    maxlev(i4) = pat(i2)
                                Else

                                    maxlev(i4) = Format(i2 + 1, "")
                                End If
                                maxcnt(i4) = cnt1(i2)
                            End If
                            If minavg(i4) > val1(i2) Then
                                minavg(i4) = val1(i2)
                                If x1 = 1 Then
                                    minlev(i4) = pat(i2)
                                Else

                                    minlev(i4) = Format(i2 + 1, "")
                                End If
                                mincnt(i4) = cnt1(i2)
                            End If
                        Next i2
                        dsub = 1 / maxcnt(i4) - 1 / nrow
                        subd(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5
                        dsub = 1 / mincnt(i4) - 1 / nrow
                        subdm(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5

                    Else
                        i1 = stoorg(SLeft(sname2(i), flag - 1))
                        i2 = stoorg(SRight(sname2(i), Len(sname2(i)) - flag))
                        ' x1 records which side of the interaction is the split factor: 1 for the
                        ' left side, 2 for the right, 0 for neither.
                        If sname(i1) = scol3 Then
                            x1 = 1
                        ElseIf sname(i2) = scol3 Then
                            x1 = 2
                        Else
                            x1 = 0
                        End If
                        For i3 = 0 To fcat(i1) - 1
                            For i6 = 0 To fcat(i2) - 1
                                val2(i3, i6) = 0
                                cnt2(i3, i6) = 0
                                For i5 = 0 To nrow - 1
                                    ' The split factor's side of an interaction is grouped by
                                    ' pattern string (sdata against pat), the other side by its
                                    ' plain level code.
                                    If ((x1 = 1 And sdata(i5) = pat(i3)) Or (x1 <> 1 And Stat.gs_data(i5, i1) = i3 + 1)) And _
                                        ((x1 = 2 And sdata(i5) = pat(i6)) Or (x1 <> 2 And Stat.gs_data(i5, i2) = i6 + 1)) Then
                                        val2(i3, i6) = val2(i3, i6) + Stat.gs_data(i5, ncol)
                                        cnt2(i3, i6) = cnt2(i3, i6) + 1
                                    End If
                                Next i5
                            Next i6
                        Next i3
                        For i3 = 0 To fcat(i1) - 1
                            For i6 = 0 To fcat(i2) - 1
                                val2(i3, i6) = val2(i3, i6) / cnt2(i3, i6)

                            Next i6
                        Next i3
                        maxavg(i4) = val2(0, 0)
                        minavg(i4) = val2(0, 0)
                        If x1 = 1 Then
                            maxlev(i4) = pat(0) & "*1"
                            minlev(i4) = pat(0) & "*1"
                        ElseIf x1 = 2 Then
                            maxlev(i4) = "1*" & pat(0)
                            minlev(i4) = "1*" & pat(0)
                        Else
                            maxlev(i4) = "1*1"
                            minlev(i4) = "1*1"
                        End If
                        maxcnt(i4) = cnt2(0, 0)
                        mincnt(i4) = cnt2(0, 0)
                        For i3 = 0 To fcat(i1) - 1
                            For i6 = 0 To fcat(i2) - 1
                                If maxavg(i4) < val2(i3, i6) Then
                                    maxavg(i4) = val2(i3, i6)
                                    If x1 = 1 Then
                                        maxlev(i4) = pat(i3) & "*" & _
                                                      Format(i6 + 1, "")
                                    ElseIf x1 = 2 Then
                                        maxlev(i4) = Format(i3 + 1, "") & "*" & _
                                                      pat(i6)
                                    Else
                                        maxlev(i4) = Format(i3 + 1, "") & "*" & _
                                                      Format(i6 + 1, "")
                                    End If
                                    maxcnt(i4) = cnt2(i3, i6)
                                End If
                                If minavg(i4) > val2(i3, i6) Then
                                    minavg(i4) = val2(i3, i6)
                                    If x1 = 1 Then
                                        minlev(i4) = pat(i3) & "*" & _
                                                      Format(i6 + 1, "")
                                    ElseIf x1 = 2 Then
                                        minlev(i4) = Format(i3 + 1, "") & "*" & _
                                                      pat(i6)
                                    Else
                                        minlev(i4) = Format(i3 + 1, "") & "*" & _
                                                      Format(i6 + 1, "")
                                    End If
                                    mincnt(i4) = cnt2(i3, i6)
                                End If

                            Next i6
                        Next i3
                        dsub = 1 / maxcnt(i4) - 1 / nrow
                        subd(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5
                        dsub = 1 / mincnt(i4) - 1 / nrow
                        subdm(i4) = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * dsub) ^ 0.5
                    End If
                    i4 = i4 + 1
                End If
            Next i
        End If
        ' With no significant effect the command stops here, and the message shows the level that
        ' was used.
        If i4 = 0 Then
            g_message = "有意な要因はありません。" & _
                "（有意水準" & Format(gs_sigvalue, "0.0%") & "）"
            GoTo Ehandle
        End If
        Dim s2, s3, dum2 As Double
        Dim dum1 As Integer
        s1 = 0
        st = ""
        s2 = 0
        sf = 0
        st1 = ""
        s3 = 0

        For i = 0 To i4 - 1
            If flag1(i) = 0 Then
                s1 = s1 + maxavg(i)
                sf = sf + minavg(i)
                st = st & maxlev(i)
                st1 = st1 & minlev(i)
                s2 = s2 + 1 / maxcnt(i)
                s3 = s3 + 1 / mincnt(i)
            End If
        Next i

        dum1 = 0
        For i = 0 To i4 - 1
            If flag1(i) = 0 Then dum1 = dum1 + 1
        Next i
        sf = sf - (dum1 - 1) * avg '重複分を減じる
        s3 = s3 - 1 / nrow
        dum2 = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * s3) ^ 0.5
        s1 = s1 - (dum1 - 1) * avg '重複分を減じる
        s2 = s2 - 1 / nrow
        dum2 = Mutil.vt_dist(edf, gs_sigvalue / 2) * (eval / edf * s2) ^ 0.5


        ' The report lists each significant effect's best and worst level with point estimate,
        ' level count, half-width and interval. Spacing after the level label depends on its
        ' length (1, 3 or 5 characters) and spacing after the count on its number of digits, which
        ' keeps the columns aligned.
        resprint("最小水準と最大水準")
        resprint("有意水準　" & Format(gs_sigvalue, "0.0%"))
        resprint("信頼係数　" & Format(1 - gs_sigvalue, "0.0%"))
        resprint("データ数　" & Format(nrow, ""))
        resprint("平均値　　" & Format(avg, g_dec))
        For i = 0 To i4 - 1
            resprint("")
            resprint("要因　" & otherfact(i))
            If Len(maxlev(i)) = 1 Then
                resprint("最大水準　" & maxlev(i) & " 　　点推定値　" & Format(maxavg(i), g_dec))

            ElseIf Len(maxlev(i)) = 3 Then
                resprint("最大水準　" & maxlev(i) & " 　点推定値　" & Format(maxavg(i), g_dec))

            ElseIf Len(maxlev(i)) = 5 Then
                resprint("最大水準　" & maxlev(i) & " 点推定値　" & Format(maxavg(i), g_dec))

            End If
            k = Len(Format(maxcnt(i), ""))
            If k = 1 Then
                resprint("　水準内数　" & Format(maxcnt(i), "") & " 　区間幅　　" & Format(subd(i), g_dec))
            ElseIf k = 2 Then
                resprint("　水準内数　" & Format(maxcnt(i), "") & "　区間幅　　" & Format(subd(i), g_dec))
            End If
            resprint("　区間推定　" & Format(maxavg(i) - subd(i), g_dec) & ", " & Format(maxavg(i) + subd(i), g_dec))
            If Len(maxlev(i)) = 1 Then
                resprint("最小水準　" & minlev(i) & " 　　点推定値　" & Format(minavg(i), g_dec))

            ElseIf Len(maxlev(i)) = 3 Then
                resprint("最小水準　" & minlev(i) & " 　点推定値　" & Format(minavg(i), g_dec))

            ElseIf Len(maxlev(i)) = 5 Then
                resprint("最小水準　" & minlev(i) & " 点推定値　" & Format(minavg(i), g_dec))

            End If
            k = Len(Format(maxcnt(i), ""))
            If k = 1 Then
                resprint("　水準内数　" & Format(mincnt(i), "") & " 　区間幅　　" & Format(subdm(i), g_dec))
            ElseIf k = 2 Then
                resprint("　水準内数　" & Format(mincnt(i), "") & "　区間幅　　" & Format(subdm(i), g_dec))
            End If
            resprint("　区間推定　" & Format(minavg(i) - subdm(i), g_dec) & ", " & Format(minavg(i) + subdm(i), g_dec))

        Next i

        g_restextcaption = "最小水準と最大水準"
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText

        Return


Ehandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    '******************************************************************************************
    Private Sub cmdLGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLGraph.Click
        '水準のグラフ
        On Error GoTo Ehandle
        ' Draws a level graph of the conjoint weights: set_01C dummy-codes the data and set_qreg
        ' fits it. Each attribute contributes a blank separator row and one row per level taken
        ' from bparam, so attributes with 2 and 3 levels give 3 + 4 = 7 rows.
        Dim i, i1, i2, i3, i4 As Integer

        g_message = "計算に問題があります。"
        i = stat_makedata(4)
        If i = 1 Then GoTo Ehandle
        i = set_01C()
        If i = 1 Then GoTo Ehandle
        i = set_qreg()
        If i = 1 Then GoTo Ehandle
        i2 = 0
        For i1 = 0 To maxitem - 1
            i2 = i2 + nitem(i1) + 1
        Next i1
        g_graphtype = 7

        g_resgraphrow = i2
        g_resgraphcol = 1
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "水準グラフ"
        i3 = 0
        For i1 = 0 To maxitem - 1
            g_resgraphdata(i3 + 1, 0) = ""
            g_resgraphdata(i3 + 1, 1) = ""
            i3 = i3 + 1
            For i2 = 0 To nitem(i1) - 1
                g_resgraphdata(i3 + 1, 0) = bvarname(titem(i1) + i2)
                g_resgraphdata(i3 + 1, 1) = bparam(titem(i1) + i2)
                i3 = i3 + 1
            Next i2
        Next i1
        g_resgraphcaption = "水準グラフ"

        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph
        g_frmResultGraph.graph_notes = 0
        g_frmResultGraph.graph_subaxis = 1
        g_frmResultGraph.pctGraph.Refresh()
        Return
Ehandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    '******************************************************************************************
    Private Function set_qreg() As Integer
        ' Fits the response in bdata by least squares on an intercept plus each attribute's levels
        ' other than the first, then turns the coefficients into weights centred within each
        ' attribute and tests them. With attributes of 2 and 3 levels, bvarnumber is 6 and maxitem
        ' is 2, so x2D is 5 and the design has x2D - 1 = 4 columns: the intercept, then 1 and 2
        ' level columns.
        On Error GoTo Ehandle
        Dim i, i1, i2, i3, i4, i5, ipos, idf As Integer
        Dim sst As Double
        Dim st, st1 As String
        Dim f1() As Double, f2(,) As Double, f3(,) As Double, f4(,) As Double
        Dim f5, f6 As Double

        nrec = brecnumber
        Dim x2D As Integer
        x2D = bvarnumber - maxitem + 1
        ' This local sname hides the field; entries from 1 up hold the names of the design's dummy
        ' columns.
        Dim sname(x2D - 2) As String
        ' bdata0 is the design matrix, with column 0 fixed at 1 for the intercept; ydata takes the
        ' response from bdata column 0.
        Dim bdata0(nrec - 1, x2D - 2) As Double, ydata(nrec - 1) As Double
        '最初の切片
        For i = 0 To nrec - 1
            ydata(i) = bdata(i, 0)
            bdata0(i, 0) = 1
        Next i
        ' Each attribute's first level column is skipped, because the intercept absorbs its
        ' effect; the remaining level columns are copied in order.
        i3 = 1
        For i2 = 0 To maxitem - 1
            For i1 = 1 To nitem(i2) - 1
                sname(i3) = bvarname(titem(i2) + i1)
                For i = 0 To nrec - 1
                    bdata0(i, i3) = bdata(i, titem(i2) + i1)
                Next i
                i3 = i3 + 1
            Next i1
        Next i2

        '最小二乗法
        Dim gmx(x2D - 2, x2D - 2) As Double
        ' gmx is X'X and gy is X'y. Mutil.mat_inv fills xinv, and the coefficients are gc = xinv
        ' times gy.
        Dim xinv(x2D - 2, x2D - 2) As Double
        Dim gy(x2D - 2) As Double
        For i1 = 0 To x2D - 2
            gy(i1) = 0
            For i = 0 To nrec - 1
                gy(i1) = gy(i1) + bdata0(i, i1) * ydata(i)
            Next i
        Next i1
        For i1 = 0 To x2D - 2
            For i2 = 0 To x2D - 2
                gmx(i1, i2) = 0
                For i = 0 To nrec - 1
                    gmx(i1, i2) = gmx(i1, i2) + bdata0(i, i1) * bdata0(i, i2)

                Next i
            Next i2
        Next i1
        i = Mutil.mat_inv(gmx, x2D - 1, xinv)
        Dim gc(x2D - 2) As Double, gxy(nrec - 1) As Double, sabs(nrec - 1) As Double
        For i1 = 0 To x2D - 2
            gc(i1) = 0
            For i2 = 0 To x2D - 2
                gc(i1) = gc(i1) + xinv(i1, i2) * gy(i2)
            Next i2
        Next i1
        ' gxy holds the fitted values and sabs the residuals. sst is the residual sum of squares,
        ' and idf is nrec minus the number of coefficients.
        For i = 0 To nrec - 1
            gxy(i) = 0
            For i1 = 0 To x2D - 2
                gxy(i) = gxy(i) + gc(i1) * bdata0(i, i1)
            Next i1
            sabs(i) = ydata(i) - gxy(i)

        Next i
        sst = 0
        For i = 0 To nrec - 1
            sst = sst + sabs(i) ^ 2
        Next i
        idf = nrec - x2D + 1
        ' yave and yvar accumulate the fitted values, and xave and xvar the observed ones. tcorrel
        ' is their correlation, the multiple correlation of the fit.
        Dim yave As Double, xave As Double, yvar As Double, xvar As Double, yxvar As Double
        yave = 0
        xave = 0
        yvar = 0
        xvar = 0
        yxvar = 0
        For i = 0 To nrec - 1
            yave = yave + gxy(i)
            xave = xave + ydata(i)
            yvar = yvar + gxy(i) ^ 2
            xvar = xvar + ydata(i) ^ 2
            yxvar = yxvar + gxy(i) * ydata(i)
        Next i
        yave = yave / nrec
        xave = xave / nrec
        yvar = yvar / nrec - yave ^ 2
        xvar = xvar / nrec - xave ^ 2
        yxvar = yxvar / nrec - yave * xave
        tcorrel = yxvar / (yvar * xvar) ^ 0.5
        Dim gT(x2D - 2), gp(x2D - 2) As Double
        For i1 = 0 To x2D - 2
            ' t is |coefficient| divided by its standard error, sqrt(xinv diagonal x sst/idf). The
            ' p value is twice what Mutil.pt_dist returns for t.
            gT(i1) = Math.Abs(gc(i1) / (xinv(i1, i1) * sst / idf) ^ 0.5)
            gp(i1) = 2 * Mutil.pt_dist(idf, gT(i1))
        Next i1
        ' aparam and aprob follow bdata's column numbering, so an attribute's first level, which
        ' has no coefficient, keeps 0. bparam(0) is the mean response.
        ReDim aparam(bvarnumber - 1), aprob(bvarnumber - 1)
        ReDim bparam(bvarnumber - 1), bprob(bvarnumber - 1)
        Dim tave As Double
        tave = 0
        For i = 0 To nrec - 1
            tave = tave + ydata(i)
        Next i
        tave = tave / nrec
        aparam(0) = gc(0)
        aprob(0) = gp(0)
        bparam(0) = tave
        i3 = 1
        For i2 = 0 To maxitem - 1
            bparam(titem(i2)) = 0
            For i1 = 1 To nitem(i2) - 1
                aparam(titem(i2) + i1) = gc(i3)
                aprob(titem(i2) + i1) = gp(i3)
                i3 = i3 + 1
            Next i1
        Next i2
        ' Centring subtracts the mean over all nitem levels, counting the dropped first level as
        ' 0. Example: three levels with coefficients 0, 2 and 4 have mean 2 and get weights -2, 0
        ' and 2.
        For i2 = 0 To maxitem - 1
            tave = 0
            For i1 = 1 To nitem(i2) - 1
                tave = tave + aparam(titem(i2) + i1)
            Next i1
            tave = tave / nitem(i2)
            bparam(titem(i2)) = (-tave)
            For i1 = 1 To nitem(i2) - 1
                bparam(titem(i2) + i1) = aparam(titem(i2) + i1) - tave

            Next i1
        Next i2
        ' Each centred weight is a linear combination L·gc, tested as (L·gc)^2 / (L xinv L') /
        ' (sst/idf) with 1 and idf degrees of freedom. For the first level, L holds -1/nitem on
        ' each of the attribute's coefficients; i3 tracks where the attribute's coefficients begin
        ' in gc.
        ReDim f1(0), f2(0, 0), f3(0, 0)
        i3 = 1

        For i2 = 0 To maxitem - 1
            ReDim f4(0, x2D - 2)
            For i = 0 To nitem(i2) - 2
                f4(0, i3 + i) = -1 / nitem(i2)
            Next i
            f1(0) = 0
            For i = 0 To x2D - 2
                f1(0) = f1(0) + f4(0, i) * gc(i)
            Next i
            f2(0, 0) = 0
            For i = 0 To x2D - 2
                For i4 = 0 To x2D - 2
                    f2(0, 0) = f2(0, 0) + f4(0, i) * xinv(i, i4) * f4(0, i4)
                Next i4
            Next i
            f3(0, 0) = 1 / f2(0, 0)
            f5 = f1(0) * f3(0, 0) * f1(0)
            f6 = f5 / (sst / idf)
            bprob(titem(i2)) = Mutil.pf_dist(1, idf, f6)
            ' For the other levels, L holds 1 - 1/nitem on the level's own coefficient and
            ' -1/nitem on the other coefficients of the same attribute.
            For i1 = 0 To nitem(i2) - 2
                ReDim f4(0, x2D - 2)
                For i = 0 To nitem(i2) - 2
                    If i = i1 Then
                        f4(0, i3 + i) = 1 - 1 / nitem(i2)
                    Else
                        f4(0, i3 + i) = -1 / nitem(i2)
                    End If
                Next i
                f1(0) = 0
                For i = 0 To x2D - 2
                    f1(0) = f1(0) + f4(0, i) * gc(i)
                Next i
                f2(0, 0) = 0
                For i = 0 To x2D - 2
                    For i4 = 0 To x2D - 2
                        f2(0, 0) = f2(0, 0) + f4(0, i) * xinv(i, i4) * f4(0, i4)
                    Next i4
                Next i
                f3(0, 0) = 1 / f2(0, 0)
                f5 = f1(0) * f3(0, 0) * f1(0)
                f6 = f5 / (sst / idf)
                bprob(titem(i2) + i1 + 1) = Mutil.pf_dist(1, idf, f6)
            Next i1
            i3 = i3 + nitem(i2) - 1
        Next i2
        ' The constant's L is the intercept plus 1/nitem of each coefficient, which is the average
        ' prediction over all level combinations; it is tested the same way.
        ReDim f4(0, x2D - 2)
        For i = 0 To x2D - 2
            f4(0, i) = 0
        Next i
        f4(0, 0) = 1
        i3 = 1
        For i2 = 0 To maxitem - 1
            For i1 = 0 To nitem(i2) - 2
                f4(0, i3) = 1 / nitem(i2)
                i3 = i3 + 1
            Next i1
        Next i2
        f1(0) = 0
        For i = 0 To x2D - 2
            f1(0) = f1(0) + f4(0, i) * gc(i)
        Next
        f2(0, 0) = 0
        For i = 0 To x2D - 2
            For i4 = 0 To x2D - 2
                f2(0, 0) = f2(0, 0) + f4(0, i) * xinv(i, i4) * f4(0, i4)
            Next i4
        Next i
        f3(0, 0) = 1 / f2(0, 0)
        f5 = f1(0) * f3(0, 0) * f1(0)
        f6 = f5 / (sst / idf)
        bprob(0) = Mutil.pf_dist(1, idf, f6)
        ' Joint tests group the dummy columns by the text before "@" or ":" in their names. Each
        ' group's coefficients get (L gc)' (L xinv L')^-1 (L gc) / q / (sst/idf), where q is the
        ' number of rows in L. cx marks columns already grouped, and cname and cprob collect one
        ' entry per group.
        Dim cx() As Integer
        ReDim cx(x2D - 2), cprob(x2D - 2), cname(x2D - 2), f4(x2D - 2, x2D - 2)
        For i = 0 To x2D - 2
            cx(i) = 0
        Next i
        ncvar = 0
        For i = 1 To x2D - 2
            If cx(i) = 0 Then
                For i1 = 0 To x2D - 2
                    For i2 = 0 To x2D - 2
                        f4(i1, i2) = 0
                    Next i2
                Next i1
                i2 = 0
                ipos = InStr(1, sname(i), "@", CompareMethod.Text)
                If ipos > 0 Then
                    st = SLeft(sname(i), ipos - 1)
                Else
                    ipos = InStr(1, sname(i), ":", CompareMethod.Text)
                    If ipos > 0 Then
                        st = SLeft(sname(i), ipos - 1)
                    Else
                        st = bvarname(i)
                    End If
                End If
                cx(i) = 1
                f4(i2, i) = 1
                i2 = i2 + 1
                For i1 = i + 1 To x2D - 2
                    ipos = InStr(1, sname(i1), "@", CompareMethod.Text)
                    If ipos > 0 Then
                        st1 = SLeft(sname(i1), ipos - 1)
                    Else
                        ipos = InStr(1, sname(i1), ":", CompareMethod.Text)
                        If ipos > 0 Then
                            st1 = SLeft(sname(i1), ipos - 1)
                        Else
                            st1 = bvarname(i1)
                        End If
                    End If
                    If st = st1 Then
                        f4(i2, i1) = 1
                        i2 = i2 + 1
                        cx(i1) = 1
                    End If
                Next i1
                ReDim f1(i2 - 1), f2(i2 - 1, i2 - 1), f3(i2 - 1, i2 - 1)
                For i1 = 0 To i2 - 1
                    f1(i1) = 0
                    For i3 = 0 To x2D - 2
                        f1(i1) = f1(i1) + f4(i1, i3) * gc(i3)
                    Next i3
                Next i1
                For i1 = 0 To i2 - 1
                    For i5 = 0 To i2 - 1
                        f2(i1, i5) = 0
                        For i3 = 0 To x2D - 2
                            For i4 = 0 To x2D - 2
                                f2(i1, i5) = f2(i1, i5) + f4(i1, i3) * xinv(i3, i4) * f4(i5, i4)
                            Next i4
                        Next i3
                    Next i5
                Next i1
                Mutil.mat_inv(f2, i2, f3)
                f5 = 0
                For i1 = 0 To i2 - 1
                    For i3 = 0 To i2 - 1
                        f5 = f5 + f1(i1) * f3(i1, i3) * f1(i3)
                    Next i3
                Next i1
                f5 = f5 / i2 / (sst / idf)
                cprob(ncvar) = Mutil.pf_dist(i2, idf, f5)
                cname(ncvar) = st
                ncvar = ncvar + 1
            End If

        Next i
        ' Overall test of every coefficient except the intercept, with x2D - 2 and idf degrees of
        ' freedom; sdf keeps these numbers as text for the grid.
        ReDim f4(x2D - 3, x2D - 2)
        For i = 0 To x2D - 3
            f4(i, i + 1) = 1
        Next

        ReDim f1(x2D - 3), f2(x2D - 3, x2D - 3), f3(x2D - 3, x2D - 3)
        For i1 = 0 To x2D - 3
            f1(i1) = 0
            For i2 = 0 To x2D - 2
                f1(i1) = f1(i1) + f4(i1, i2) * gc(i2)
            Next i2
        Next i1
        For i1 = 0 To x2D - 3
            For i2 = 0 To x2D - 3
                f2(i1, i2) = 0
                For i3 = 0 To x2D - 2
                    For i4 = 0 To x2D - 2
                        f2(i1, i2) = f2(i1, i2) + f4(i1, i3) * xinv(i3, i4) * f4(i2, i4)

                    Next i4
                Next i3
            Next i2
        Next i1
        Mutil.mat_inv(f2, x2D - 2, f3)
        f5 = 0
        For i1 = 0 To x2D - 3
            For i2 = 0 To x2D - 3
                f5 = f5 + f1(i1) * f3(i1, i2) * f1(i2)
            Next i2
        Next i1
        sdf = Format(x2D - 2, "") & "," & Format(idf, "")
        tfval = f5 / (x2D - 2) / (sst / idf)
        tfprob = Mutil.pf_dist(x2D - 2, idf, tfval)
        Return 0
Ehandle:
        g_message = "コンジョイント分析（重回帰）の計算に問題があります。(set_qreg)"
        Return 1
    End Function
    '******************************************************************************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Runs the conjoint analysis and shows a grid. For each dummy column it lists the
        ' regression coefficient and p value and the centred weight and its p value, then the
        ' joint tests per attribute, the constant, the correlation and its square, and the overall
        ' F test.
        On Error GoTo Ehandle
        Dim i, i1, flag, st, i4 As Integer

        g_message = "計算に問題があります。"
        ' st is the mode passed to stat_makedata, the same 4 that cmdLGraph and cmdTo01 pass.
        st = 4
        i = stat_makedata(st)
        If i = 1 Then GoTo Ehandle
        i = set_01C()
        If i = 1 Then GoTo Ehandle
        i = set_qreg()
        If i = 1 Then GoTo Ehandle

        g_resgridrow = bvarnumber + 2
        g_resgridcol = 6
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "重回帰ウェイト"
        g_resgriddata(0, 2) = "重回帰確率"
        g_resgriddata(0, 3) = "基準化ウェイト"
        g_resgriddata(0, 4) = "基準化確率"
        g_resgriddata(0, 5) = "結合変数"
        g_resgriddata(0, 6) = "結合確率"
        For i = 1 To bvarnumber - 1
            g_resgriddata(i, 0) = bvarname(i)
        Next i
        g_resgriddata(bvarnumber, 0) = "定数項"
        For i = 1 To bvarnumber - 1
            g_resgriddata(i, 1) = aparam(i)
            g_resgriddata(i, 2) = aprob(i)
            g_resgriddata(i, 3) = bparam(i)
            g_resgriddata(i, 4) = bprob(i)
        Next i
        ' An attribute's first level has no regression coefficient, so its p value cell is
        ' cleared.
        For i1 = 0 To maxitem - 1
            g_resgriddata(titem(i1), 2) = ""
        Next i1
        g_resgriddata(bvarnumber, 1) = aparam(0)
        g_resgriddata(bvarnumber, 2) = aprob(0)
        g_resgriddata(bvarnumber, 3) = bparam(0)
        g_resgriddata(bvarnumber, 4) = bprob(0)
        ' The joint tests are listed from row 1 in columns 5 and 6, regardless of which dummy
        ' names those rows carry.
        For i = 0 To ncvar - 1
            g_resgriddata(i + 1, 5) = cname(i)
            g_resgriddata(i + 1, 6) = cprob(i)
        Next i
        g_resgriddata(bvarnumber + 1, 0) = "重相関"
        g_resgriddata(bvarnumber + 1, 1) = tcorrel
        g_resgriddata(bvarnumber + 1, 2) = "寄与率"
        g_resgriddata(bvarnumber + 1, 3) = tcorrel ^ 2
        g_resgriddata(bvarnumber + 2, 0) = "有効性F値"
        g_resgriddata(bvarnumber + 2, 1) = tfval
        g_resgriddata(bvarnumber + 2, 2) = "自由度"
        g_resgriddata(bvarnumber + 2, 3) = sdf
        g_resgriddata(bvarnumber + 2, 4) = "p値"
        g_resgriddata(bvarnumber + 2, 5) = tfprob
        g_resgridautodecimal = False
        g_resgridcaption = "カテゴリウェイト"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, bvarnumber, 6, "0.0000")

        g_frmResultGrid.set_format(bvarnumber + 1, 1, bvarnumber + 1, 3, "0.000")
        g_frmResultGrid.set_format(bvarnumber + 2, 1, bvarnumber + 2, 1, "0.0000")
        g_frmResultGrid.set_format(bvarnumber + 2, 5, bvarnumber + 2, 5, "0.0000")

        Return
Ehandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    '******************************************************************************************
    Function set_01C() As Integer
        '0/1型のデータセット
        On Error GoTo Ehandle
        ' Copies the selected data into the g-prefixed fields and expands each attribute into 0/1
        ' columns in the b-prefixed fields. With chkReSet unchecked, only variables whose header
        ' cell on the current grid page is filled are kept, and the last one moves to column 0 as
        ' the response; with it checked, every variable is copied in its loaded order.
        Dim st As String
        Dim i, i1, i2, i3, i4, s1, u1, v1, w1 As Integer

        If Not chkReSet.Checked Then
            gvarnumber = 0
            For i2 = 0 To Stat.gs_varnumber - 1
                If g_grid(g_currentpage, 0, Stat.gs_vardata(i2)) <> "" Then
                    gvarnumber = gvarnumber + 1
                End If
            Next i2
            grecnumber = Stat.gs_recnumber(0)
            ReDim gvarname(gvarnumber - 1), gvardata(gvarnumber - 1)
            ReDim grecname(grecnumber - 1), gdata(grecnumber - 1, gvarnumber - 1)
            gvarname(0) = Stat.gs_varname(Stat.gs_varnumber - 1)
            For i1 = 0 To grecnumber - 1
                grecname(i1) = Stat.gs_recname1(i1)
                gdata(i1, 0) = Stat.gs_data(i1, Stat.gs_varnumber - 1)
            Next i1
            s1 = 1
            For i2 = 0 To Stat.gs_varnumber - 2
                If g_grid(g_currentpage, 0, Stat.gs_vardata(i2)) <> "" Then
                    gvarname(s1) = Stat.gs_varname(i2)
                    gvardata(s1) = Stat.gs_vardata(i2)
                    For i1 = 0 To grecnumber - 1
                        gdata(i1, s1) = Stat.gs_data(i1, i2)
                    Next i1
                    s1 = s1 + 1
                End If
            Next i2
        Else
            gvarnumber = Stat.gs_varnumber
            grecnumber = Stat.gs_recnumber(0)
            ReDim gvarname(Stat.gs_varnumber - 1), gvardata(gvarnumber - 1)
            ReDim grecname(Stat.gs_recnumber(0) - 1), gdata(Stat.gs_recnumber(0) - 1, Stat.gs_varnumber - 1)
            For i1 = 0 To grecnumber - 1
                grecname(i1) = Stat.gs_recname1(i1)
            Next i1
            For i2 = 0 To gvarnumber - 1

                gvarname(i2) = Stat.gs_varname(i2)
                gvardata(i2) = Stat.gs_vardata(i2)
                For i1 = 0 To grecnumber - 1
                    gdata(i1, i2) = Stat.gs_data(i1, i2)
                Next i1
            Next i2
        End If
        ' Each attribute's levels are collected in order of first appearance (catname has room for
        ' 21), then sorted with Mutil.str_bubble_sort; a return of 1 from the sort aborts.
        maxitem = gvarnumber - 1
        ReDim nitem(maxitem - 1), catname(maxitem - 1, 20)
        For i2 = 1 To maxitem
            nitem(i2 - 1) = 0
            catname(i2 - 1, 0) = gdata(0, i2)
            nitem(i2 - 1) = 1
            For i1 = 1 To grecnumber - 1
                i4 = 0
                For i3 = 0 To nitem(i2 - 1) - 1
                    If gdata(i1, i2) = catname(i2 - 1, i3) Then
                        i4 = 1
                        Exit For
                    End If
                Next i3
                If i4 = 0 Then
                    catname(i2 - 1, nitem(i2 - 1)) = gdata(i1, i2)
                    nitem(i2 - 1) = nitem(i2 - 1) + 1
                End If
            Next i1
        Next i2
        ' titem(0) is 1 because column 0 is the response, and each attribute starts after the
        ' previous attribute's levels. Example: level counts 2 and 3 give titem values 1 and 3 and
        ' a bvarnumber of 6.
        ReDim titem(maxitem - 1)
        titem(0) = 1
        For i2 = 1 To maxitem - 1
            titem(i2) = titem(i2 - 1) + nitem(i2 - 1)
        Next i2
        Dim stmp() As String, stmp2() As Integer
        For i2 = 1 To maxitem
            ReDim stmp(nitem(i2 - 1)), stmp2(nitem(i2 - 1))
            For i1 = 0 To nitem(i2 - 1) - 1
                stmp(i1) = catname(i2 - 1, i1)
            Next i1
            i4 = Mutil.str_bubble_sort(nitem(i2 - 1), stmp, stmp2, 0)
            If i4 = 1 Then GoTo Ehandle
            For i1 = 0 To nitem(i2 - 1) - 1
                catname(i2 - 1, i1) = stmp(i1)
            Next i1
        Next i2
        bvarnumber = titem(maxitem - 1) + nitem(maxitem - 1)
        brecnumber = grecnumber
        ' Dummy column names join the attribute and the level with ":", and set_qreg later splits
        ' on that character to group an attribute's columns.
        ReDim bvarname(bvarnumber - 1), bvardata(bvarnumber - 1), bdata(brecnumber - 1, bvarnumber - 1)
        bvarname(0) = gvarname(0)
        bvardata(0) = gvardata(0)
        For i2 = 1 To maxitem
            For i1 = 0 To nitem(i2 - 1) - 1
                bvarname(titem(i2 - 1) + i1) = gvarname(i2) & ":" & catname(i2 - 1, i1)
                bvardata(titem(i2 - 1) + i1) = gvardata(i2)

            Next i1
        Next i2

        For i1 = 0 To brecnumber - 1
            bdata(i1, 0) = gdata(i1, 0)
        Next i1
        ' A row gets 1 in the column of its own level and 0 in the attribute's other columns.
        For i2 = 1 To maxitem
            For i1 = 0 To brecnumber - 1
                For i3 = 0 To nitem(i2 - 1) - 1
                    If catname(i2 - 1, i3) = gdata(i1, i2) Then
                        bdata(i1, titem(i2 - 1) + i3) = 1
                    Else
                        bdata(i1, titem(i2 - 1) + i3) = 0
                    End If
                Next i3
            Next i1
        Next i2
        Return 0

Ehandle:
        i = 1
        g_message = "0/1型データへの変換に問題があります。(set_01C)"
        Return i


    End Function
    '******************************************************************************************
    Private Sub cmdTo01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTo01.Click
        '0/1型のデータ作成
        On Error GoTo Ehandle
        ' Shows the 0/1-coded data aligned with the worksheet, one output row per grid row. Only
        ' rows marked as selected are filled and the rest stay blank; irec advances through bdata
        ' only on selected rows.
        Dim i, i1, i2, irec As Integer

        g_message = "処理できません。"
        ' At least two variables must be chosen.
        If Stat.gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo Ehandle
        End If
        i = stat_makedata(4)
        If i = 1 Then GoTo Ehandle
        i = set_01C()
        If i = 1 Then GoTo Ehandle

        g_resgridrow = g_rownumber(g_currentpage)

        g_resgridcol = bvarnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i1 = 1 To bvarnumber
            g_resgriddata(0, i1) = bvarname(i1 - 1)
        Next i1

        irec = 0
        For i = 0 To g_rownumber(g_currentpage) - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)

            If Stat.g_varselect(i) = 1 Then
                For i1 = 0 To bvarnumber - 1
                    g_resgriddata(i + 1, i1 + 1) = bdata(irec, i1)
                Next
                irec = irec + 1
            Else
                For i1 = 0 To bvarnumber - 1
                    g_resgriddata(i + 1, i1 + 1) = ""
                Next
            End If
        Next i

        g_resgridautodecimal = False

        g_resgridcaption = "データ基本型"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Return
Ehandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    '******************************************************************************************
    Private Sub cmdOAnova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOAnova.Click
        '直交表分散分析
        On Error GoTo Ehandle
        ' Shows the analysis of variance for an array. Each combined effect from set_sval gets a
        ' row with S, its degrees of freedom, V = S/df, F = V/Ve and a p value from Mutil.pf_dist,
        ' followed by the error and total rows.
        Dim i, i1, i2, flag As Integer
        Dim f1 As Double

        g_message = "計算に問題があります。"
        i = stat_makedata(100)
        If i = 1 Then GoTo Ehandle
        i = set_sval()
        If i = 1 Then GoTo Ehandle
        '結果表示
        g_resgridrow = ncol2 + 2
        g_resgridcol = 5
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        flag = 0
        g_resgriddata(0, 0) = "要因"
        g_resgriddata(0, 1) = "平方和S"
        g_resgriddata(0, 2) = "自由度"
        g_resgriddata(0, 3) = "平均平方V"
        g_resgriddata(0, 4) = "F値"
        g_resgriddata(0, 5) = "P値"
        For i1 = 0 To ncol2 - 1
            f1 = sval2(i1) / ndf2(i1) / (eval / edf)
            g_resgriddata(i1 + 1, 0) = sname2(i1)

            g_resgriddata(i1 + 1, 1) = sval2(i1)
            g_resgriddata(i1 + 1, 2) = ndf2(i1)
            g_resgriddata(i1 + 1, 3) = sval2(i1) / ndf2(i1)
            g_resgriddata(i1 + 1, 4) = f1
            g_resgriddata(i1 + 1, 5) = Mutil.pf_dist(ndf2(i1), edf, f1)
        Next i1
        g_resgriddata(ncol2 + 1, 0) = "誤差"
        g_resgriddata(ncol2 + 1, 1) = eval
        g_resgriddata(ncol2 + 1, 2) = edf
        g_resgriddata(ncol2 + 1, 3) = eval / edf
        g_resgriddata(ncol2 + 2, 0) = "Total"
        g_resgriddata(ncol2 + 2, 1) = tval
        g_resgriddata(ncol2 + 2, 2) = tdf
        g_resgridautodecimal = False
        g_resgridcaption = "直交表分散分析結果"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Sums of squares, V and F are shown to three decimals and P to four.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 1, "0.000")
        g_frmResultGrid.set_format(1, 3, g_resgridrow, g_resgridcol - 1, "0.000")
        g_frmResultGrid.set_format(1, g_resgridcol, g_resgridrow, g_resgridcol, "0.0000")
        Return
Ehandle:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
