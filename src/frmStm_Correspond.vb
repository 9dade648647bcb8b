' Runs a correspondence analysis on a two-way frequency table and shows the table, the analysis
' results or a scatter plot in other MDI windows. The button handlers run the same steps in order,
' going only as far as each one needs. set_data fills ds_catdata and the gs_catname labels, either
' from one or two categorised variables or from a ready-made table. set_total turns the table so
' the shorter side becomes the rows of ndata and sums the margins. set_correspond turns ndata into
' eigenvalues and row and column scores held in the form's fields. The handlers copy those fields
' into global grid or graph buffers before creating the result window; helpers signal failure by
' returning 1 with text in g_message.
Option Strict Off
Option Explicit On
Public Class frmStm_Correspond
    ''' <summary>
    ''' Row count of ndata: the smaller of the two category counts, so the eigenproblem in
    ''' set_correspond is only rcat by rcat.
    ''' </summary>
    Dim rcat As Integer
    ''' <summary>
    ''' Column count of ndata, never smaller than rcat.
    ''' </summary>
    Dim ccat As Integer
    ''' <summary>
    ''' Number of eigenpairs kept, set equal to rcat. Index 0 is left out of every table and graph,
    ''' so lcat - 1 components are offered to the user.
    ''' </summary>
    Dim lcat As Integer
    ''' <summary>
    ''' 0 when ndata keeps the given first-variable-by-second layout, 1 when set_total transposed
    ''' it. The output handlers use it to map ndata's rows and columns back to the first and second
    ''' variable.
    ''' </summary>
    Dim selcat As Integer

    ''' <summary>
    ''' Working table of rcat rows by ccat columns, copied from ds_catdata by set_total.
    ''' </summary>
    Dim ndata(,) As Double

    ''' <summary>
    ''' Margins of ndata, filled by set_total: rtotal has rcat entries and ctotal has ccat entries.
    ''' </summary>
    Dim rtotal() As Double
    Dim ctotal() As Double
    Dim total As Double

    ''' <summary>
    ''' Table as loaded by set_data, in the given layout with the first variable's categories on the
    ''' rows.
    ''' </summary>
    Dim ds_catdata(,) As Double

    Dim rname() As String
    Dim cname() As String

    ''' <summary>
    ''' Eigenvalues and eigenvectors of the rcat by rcat matrix built in set_correspond. Each column
    ''' of ivec holds one eigenvector.
    ''' </summary>
    Dim ival() As Double
    Dim ivec(,) As Double
    ''' <summary>
    ''' Row-category scores, rcat by lcat. uvecw holds the same scores times the square root of each
    ''' component's eigenvalue.
    ''' </summary>
    Dim uvec(,) As Double
    ''' <summary>
    ''' Column-category scores, ccat by lcat. vvecw is the weighted form, and vvec is vvecw divided
    ''' by the square root of the eigenvalue.
    ''' </summary>
    Dim vvec(,) As Double
    Dim uvecw(,) As Double
    Dim vvecw(,) As Double

    ''' <summary>
    ''' Share of each kept eigenvalue in their sum, and the running total of those shares; entry 0
    ''' describes component 1.
    ''' </summary>
    Dim cratio() As Double
    Dim ctratio() As Double

    ''' <summary>
    ''' Attaches the form to the analysis MDI parent and shows it while it is being constructed, so
    ''' callers need only New.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub
    Private Sub frmStm_Correspond_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clears the global handle, so code that tests it for Nothing sees the form as closed.
        g_frmStm_Correspond = Nothing
    End Sub
    Private Sub frmStm_Correspond_Load(sender As Object, e As EventArgs) Handles Me.Load

        Top = 25
        ' Places the form 25 pixels in from the top right of the MDI parent. For example, a parent
        ' 1000 wide and a form 300 wide give Left 675.
        Left = g_frmMDIAnalysis.Width - Width - 25

    End Sub
    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set

    End Sub
    ''' <summary>
    ''' Builds ndata and its margins from ds_catdata, so set_data must have run first. Returns 0, or
    ''' 1 with g_message set if any step raises.
    ''' </summary>
    Private Function set_total() As Integer

        'エラー処理指定

        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim j As Integer

        ' Puts the smaller category count on the rows, and a tie keeps the given layout. For
        ' example, gs_cat = {4, 3} gives rcat 3, ccat 4 and selcat 1.
        If gs_cat(0) <= gs_cat(1) Then
            rcat = gs_cat(0)
            ccat = gs_cat(1)
            selcat = 0
        Else
            rcat = gs_cat(1)
            ccat = gs_cat(0)
            selcat = 1
        End If

        ReDim rtotal(rcat - 1)
        ReDim ctotal(ccat - 1)
        ReDim ndata(rcat - 1, ccat - 1)

        ' The number of dimensions equals the row count, because f in set_correspond has rcat
        ' eigenpairs.
        lcat = rcat

        For i = 0 To rcat - 1
            For j = 0 To ccat - 1
                If selcat = 0 Then
                    ndata(i, j) = ds_catdata(i, j)
                Else
                    ' When transposed, ndata(i, j) = ds_catdata(j, i), so ndata's row i is
                    ' category i of the second variable.
                    ndata(i, j) = ds_catdata(j, i)
                End If
            Next j
        Next i

        For i = 0 To rcat - 1
            rtotal(i) = 0
        Next i
        For j = 0 To ccat - 1
            ctotal(j) = 0
        Next j

        total = 0
        ' One pass fills row totals, column totals and the grand total. For example, a 2 by 3
        ' table of all 1s gives rtotal {3, 3}, ctotal {2, 2, 2} and total 6.
        For i = 0 To rcat - 1
            For j = 0 To ccat - 1
                rtotal(i) = rtotal(i) + ndata(i, j)
                ctotal(j) = ctotal(j) + ndata(i, j)
                total = total + ndata(i, j)
            Next j
        Next i

        set_total = 0
        Exit Function

        'エラー処理
ErrorHandler:
        g_message = "分割表の合計に問題があります。(set_total)"
        set_total = 1
        Exit Function

    End Function
    ''' <summary>
    ''' Builds the symmetric matrix f = Dr^(-1/2) N Dc^(-1) N' Dr^(-1/2) from ndata and its margins,
    ''' gets its eigenpairs from igen_vector2, and derives scores and contribution ratios into the
    ''' form's fields. Needs set_total to have run first. Returns 0, or 1 with g_message set when a
    ''' margin is zero, when igen_vector2 returns 0, or when any step raises.
    ''' </summary>
    Private Function set_correspond() As Integer

        'エラー処理指定

        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ier As Integer

        ' r holds 1 / sqrt(row total) and c holds 1 / column total with no square root, matching
        ' the two ways the margins enter f.
        Dim r(rcat - 1) As Double
        Dim c(ccat - 1) As Double

        Dim a = New Double(,) {}
        Dim b = New Double(,) {}
        Dim cc = New Double(,) {}
        Dim f = New Double(,) {}
        Dim h = New Double(,) {}

        Dim sumi As Double
        Dim sumin As Double

        ' A row or column whose total is zero would give Infinity here, because Double division
        ' does not raise. An empty category is therefore sent to ErrorHandler before dividing.
        For i = 0 To rcat - 1
            If rtotal(i) = 0 Then GoTo ErrorHandler
            r(i) = 1 / Math.Sqrt(rtotal(i))
        Next i
        For j = 0 To ccat - 1
            If ctotal(j) = 0 Then GoTo ErrorHandler
            c(j) = 1 / ctotal(j)
        Next j

        ' a = Dr^(-1/2) N, which scales each row of ndata.
        ReDim a(rcat - 1, ccat - 1)
        For i = 0 To rcat - 1
            For j = 0 To ccat - 1
                a(i, j) = r(i) * ndata(i, j)
            Next j
        Next i

        ' b = a Dc^(-1), which scales each column of a.
        ReDim b(rcat - 1, ccat - 1)
        For i = 0 To rcat - 1
            For j = 0 To ccat - 1
                b(i, j) = a(i, j) * c(j)
            Next j
        Next i

        ' cc = b N', an rcat by rcat product that sums over the ccat columns. Keeping the smaller
        ' side on the rows keeps this matrix and the eigenproblem as small as possible.
        ReDim cc(rcat - 1, rcat - 1)
        For i = 0 To rcat - 1
            For j = 0 To rcat - 1
                cc(i, j) = 0
                For k = 0 To ccat - 1
                    cc(i, j) = cc(i, j) + b(i, k) * ndata(j, k)
                Next k
            Next j
        Next i

        ' Scaling on the right by r makes f symmetric. f always has eigenvalue 1 with eigenvector
        ' proportional to sqrt(rtotal), because f times sqrt(rtotal) equals Dr^(-1/2) N Dc^(-1)
        ' ctotal, which equals Dr^(-1/2) rtotal. The outputs leave index 0 out, so they count on
        ' that pair sitting at index 0.
        ReDim f(rcat - 1, rcat - 1)
        For i = 0 To rcat - 1
            For j = 0 To rcat - 1
                f(i, j) = cc(i, j) * r(j)
            Next j
        Next i

        ReDim ival(rcat - 1)
        ReDim ivec(rcat - 1, rcat - 1)

        ' A return of 0 from igen_vector2 is treated as failure. ival and ivec are sized just
        ' before the call, to rcat and to rcat by rcat.
        ier = igen_vector2(f, rcat, ival, ivec)

        If ier = 0 Then
            g_message = "分析の行列計算に問題があります。(set_correspond)"
            set_correspond = 1
            Exit Function
        End If

        ' uvec(i, j) = sqrt(total) * ivec(i, j) / sqrt(rtotal(i)). For example, total 100,
        ' rtotal(i) 25 and ivec(i, j) 0.5 give 10 * 0.2 * 0.5 = 1.
        ReDim uvec(rcat - 1, lcat - 1)
        For j = 0 To lcat - 1
            For i = 0 To rcat - 1
                uvec(i, j) = Math.Sqrt(total) * r(i) * ivec(i, j)
            Next i
        Next j
        ' uvecw is given ccat rows, but only the first rcat rows are filled and any extra rows
        ' stay 0.
        ReDim uvecw(ccat - 1, lcat - 1)
        For i = 0 To rcat - 1
            For j = 0 To lcat - 1
                uvecw(i, j) = uvec(i, j) * Math.Sqrt(ival(j))
            Next j
        Next i

        ' h = Dc^(-1) N', ccat by rcat. Each column category's score is therefore the
        ' ndata-weighted average of the row scores.
        ReDim h(ccat - 1, rcat - 1)
        For i = 0 To ccat - 1
            For j = 0 To rcat - 1
                h(i, j) = c(i) * ndata(j, i)
            Next j
        Next i
        ReDim vvec(ccat - 1, lcat - 1)
        ReDim vvecw(ccat - 1, lcat - 1)
        ' vvecw = h uvec is that average. Dividing by sqrt(ival(j)) gives vvec, so vvecw = vvec *
        ' sqrt(eigenvalue), the same relation as uvecw to uvec. A zero eigenvalue gives Infinity
        ' or NaN here rather than an error.
        For i = 0 To ccat - 1
            For j = 0 To lcat - 1
                vvecw(i, j) = 0
                For k = 0 To rcat - 1
                    vvecw(i, j) = vvecw(i, j) + h(i, k) * uvec(k, j)
                Next k
                vvec(i, j) = vvecw(i, j) / Math.Sqrt(ival(j))
            Next j
        Next i

        ReDim cratio(lcat - 1)
        ReDim ctratio(lcat - 1)

        ' Sums eigenvalues 1 to lcat - 1; index 0 is left out, as in every output.
        sumi = 0
        For i = 1 To lcat - 1
            sumi = sumi + ival(i)
        Next i
        sumin = 0
        ' cratio(i) and ctratio(i) describe component i + 1. For example, ival = {1, 0.3, 0.1}
        ' gives sumi 0.4, cratio {0.75, 0.25} and ctratio {0.75, 1}. The last slot of each array
        ' stays 0, and with lcat 1 the loop does not run.
        For i = 0 To lcat - 2
            cratio(i) = ival(i + 1) / sumi
            If i = 0 Then
                ctratio(i) = cratio(0)
            Else
                ctratio(i) = ctratio(i - 1) + cratio(i)
            End If
        Next i

        set_correspond = 0
        Exit Function

        'エラー処理
ErrorHandler:
        g_message = "分析の行列計算に問題があります。(set_correspond)"
        set_correspond = 1
        Exit Function

    End Function

    ''' <summary>
    ''' Shows the frequency table itself, with its margins, in the result grid; no analysis is run.
    ''' Without optData1 it skips set_data and uses whatever ds_catdata an earlier run left behind.
    ''' </summary>
    Private Sub cmdCont_Click(sender As Object, e As EventArgs) Handles cmdCont.Click

        'エラー処理指定

        On Error GoTo ErrorHandler

        Dim msg As Integer
        Dim var As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ii As Integer

        g_message = "処理できません。"

        If optData1.Checked = True Then

            ' Same check as in set_data. set_data then calls stat_makedata(4) again itself before
            ' building the categories.
            If gs_pvarnumber <> 1 And gs_pvarnumber <> 2 Then
                g_message = "変数を１つか２つ選んで下さい。"
                GoTo ErrorHandler
            End If

            var = 4
            msg = stat_makedata(var)
            If msg = 1 Then
                GoTo ErrorHandler
            End If

            msg = set_data()
            If msg = 1 Then
                GoTo ErrorHandler
            End If

        End If

        ' set_total is needed here only for the margin row, margin column and grand total.
        msg = set_total()

        If msg = 1 Then
            GoTo ErrorHandler
        End If

        ' A single variable gives a frequency column with a total row only; two variables also get
        ' a total column. Row 0 holds headers and column 0 holds category labels.
        If gs_varnumber = 1 Then
            g_resgridcaption = "１次元分割表"
            g_resgridrow = gs_cat(0) + 1
            g_resgridcol = gs_cat(1)
        Else
            g_resgridcaption = "２次元分割表"
            g_resgridrow = gs_cat(0) + 1
            g_resgridcol = gs_cat(1) + 1
        End If

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        If gs_varnumber = 1 Then
            g_resgriddata(0, 1) = "度数"
        Else
            For j = 1 To gs_cat(1)
                g_resgriddata(0, j) = gs_catname(1, j - 1)
            Next j
            g_resgriddata(0, gs_cat(1) + 1) = "合計"
        End If

        For i = 1 To gs_cat(0)
            g_resgriddata(i, 0) = gs_catname(0, i - 1)
            For ii = 1 To gs_cat(1)
                ' Cells come from gs_catdata in the given layout, not from ndata.
                g_resgriddata(i, ii) = Format(CObj(gs_catdata(i - 1, ii - 1)))
            Next ii
            If gs_varnumber > 1 Then
                ' rtotal and ctotal follow ndata, which set_total transposes when gs_cat(0) >
                ' gs_cat(1). In that case the given rows' totals are in ctotal, and the given
                ' columns' totals are in rtotal.
                If gs_cat(0) <= gs_cat(1) Then
                    g_resgriddata(i, gs_cat(1) + 1) = Format(CObj(rtotal(i - 1)))
                Else
                    g_resgriddata(i, gs_cat(1) + 1) = Format(CObj(ctotal(i - 1)))
                End If
            End If
        Next i

        g_resgriddata(gs_cat(0) + 1, 0) = "合計"
        For j = 1 To gs_cat(1)
            If gs_cat(0) <= gs_cat(1) Then
                g_resgriddata(gs_cat(0) + 1, j) = Format(CObj(ctotal(j - 1)))
            Else
                g_resgriddata(gs_cat(0) + 1, j) = Format(CObj(rtotal(j - 1)))
            End If
        Next j
        ' The grand-total cell is written only when the table has more than one column.
        If gs_cat(1) > 1 Then
            g_resgriddata(gs_cat(0) + 1, gs_cat(1) + 1) = Format(CObj(total))
        End If

        ' Replaces any open result grid with a new one, once the g_resgrid globals are filled.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        'データグリッドの生成

        g_frmResultGrid = New frmResultGrid

        Exit Sub

        'エラー処理
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Runs the whole analysis and lists it in the result grid. Row 0 is the header, rows 1 to 4
    ''' hold eigenvalue, its square root, contribution and cumulative contribution, then come the
    ''' first variable's categories followed by the second's. Column 0 holds labels, column 1 the
    ''' group (1 or 2), columns 2 to lcat the plain scores and columns lcat + 1 to 2lcat - 1 the
    ''' weighted ones. For example, rcat 2 and ccat 3 give upper bounds 9 by 3.
    ''' </summary>
    Private Sub cmdCorresp_Click(sender As Object, e As EventArgs) Handles cmdCorresp.Click

        'エラー処理指定

        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim j As Integer
        Dim msg As Integer

        g_message = "処理できません。(cmdCorresp)"

        msg = set_data()
        If msg = 1 Then
            GoTo ErrorHandler
        End If

        msg = set_total()

        If msg = 1 Then
            GoTo ErrorHandler
        End If

        msg = set_correspond()

        If msg = 1 Then
            GoTo ErrorHandler
        End If

        g_resgridcaption = "コレスポンデンス分析結果"
        g_resgridrow = rcat + ccat + 4
        g_resgridcol = lcat + lcat - 1

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        g_resgriddata(0, 1) = "群"

        ' Component j goes in column j + 1 and its weighted score in column j + lcat; index 0 of
        ' ival is skipped.
        For j = 1 To lcat - 1
            g_resgriddata(0, j + 1) = "第" & Format(CObj(j)) & "成分"
        Next j
        For j = 1 To lcat - 1
            g_resgriddata(0, j + lcat) = "重み" & Format(CObj(j)) & "成分"
        Next j
        g_resgriddata(1, 0) = "固有値"
        For j = 1 To lcat - 1
            g_resgriddata(1, j + 1) = ival(j)
        Next j
        g_resgriddata(2, 0) = "相関係数"
        For j = 1 To lcat - 1
            g_resgriddata(2, j + 1) = Math.Sqrt(ival(j))
        Next j
        g_resgriddata(3, 0) = "寄与率"
        ' cratio(j) belongs to component j + 1, so it goes in column j + 2, under ival(j + 1).
        For j = 0 To lcat - 2
            g_resgriddata(3, j + 2) = cratio(j)
        Next j
        g_resgriddata(4, 0) = "累積寄与率"
        For j = 0 To lcat - 2
            g_resgriddata(4, j + 2) = ctratio(j)
        Next j

        ' In the given layout the first variable's categories are ndata's rows, listed from uvec.
        ' After a transpose they are ndata's columns, so vvec and vvecw come first with group 1.
        If selcat = 0 Then
            For i = 0 To rcat - 1
                g_resgriddata(i + 5, 0) = gs_catname(0, i)
                g_resgriddata(i + 5, 1) = 1
                For j = 1 To lcat - 1
                    g_resgriddata(i + 5, j + 1) = uvec(i, j)
                Next j
            Next i
            For i = 0 To ccat - 1
                g_resgriddata(i + rcat + 5, 0) = gs_catname(1, i)
                g_resgriddata(i + rcat + 5, 1) = 2
                For j = 1 To lcat - 1
                    g_resgriddata(i + rcat + 5, j + 1) = vvec(i, j)
                Next j
            Next i

            For i = 0 To rcat - 1
                For j = 1 To lcat - 1
                    g_resgriddata(i + 5, j + lcat) = uvecw(i, j)
                Next j
            Next i
            For i = 0 To ccat - 1
                For j = 1 To lcat - 1
                    g_resgriddata(i + rcat + 5, j + lcat) = vvecw(i, j)
                Next j
            Next i

        Else
            For i = 0 To ccat - 1
                g_resgriddata(i + 5, 0) = gs_catname(0, i)
                g_resgriddata(i + 5, 1) = 1
                For j = 1 To lcat - 1
                    g_resgriddata(i + 5, j + 1) = vvec(i, j)
                Next j
            Next i
            For i = 0 To rcat - 1
                g_resgriddata(i + ccat + 5, 0) = gs_catname(1, i)
                g_resgriddata(i + ccat + 5, 1) = 2
                For j = 1 To lcat - 1
                    g_resgriddata(i + ccat + 5, j + 1) = uvec(i, j)
                Next j
            Next i

            For i = 0 To ccat - 1
                For j = 1 To lcat - 1
                    g_resgriddata(i + 5, j + lcat) = vvecw(i, j)
                Next j
            Next i
            For i = 0 To rcat - 1
                For j = 1 To lcat - 1
                    g_resgriddata(i + ccat + 5, j + lcat) = uvecw(i, j)
                Next j
            Next i

        End If

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        'データグリッドの生成

        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 2, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

        'エラー処理
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fills the axis lists with components 1 to lcat - 1, so list index k stands for component k +
    ''' 1. Only set_data and set_total run, because lcat is known once set_total has run.
    ''' </summary>
    Private Sub cmdAxis_Click(sender As Object, e As EventArgs) Handles cmdAxis.Click

        Dim j As Integer
        Dim msg As Integer

        'エラー処理指定

        On Error GoTo ErrorHandler

        g_message = "処理できません。(cmdAxis)"

        msg = set_data()
        If msg = 1 Then
            GoTo ErrorHandler
        End If

        msg = set_total()

        If msg = 1 Then
            GoTo ErrorHandler
        End If

        cmbAxis1.Items.Clear()
        cmbAxis2.Items.Clear()

        For j = 1 To lcat - 1
            cmbAxis1.Items.Add("第" & Format(CObj(j)) & "成分")
            cmbAxis2.Items.Add("第" & Format(CObj(j)) & "成分")
        Next j
        ' Selecting index 1 needs at least two components, that is, lcat of 3 or more.
        cmbAxis1.SelectedIndex = 0
        cmbAxis2.SelectedIndex = 1

        ' A 3D plot needs three components, so lcat must be above 3. Otherwise 3D is switched off,
        ' its controls are greyed out and a message is shown.
        If lcat > 3 And chk3D.Checked = True Then
            cmbAxis3.Items.Clear()
            For j = 1 To lcat - 1
                cmbAxis3.Items.Add("第" & Format(CObj(j)) & "成分")
            Next j
            cmbAxis3.SelectedIndex = 2
        ElseIf (lcat <= 3 And chk3D.Checked = True) Then
            chk3D.Checked = False
            lblAxis3.Enabled = False
            cmbAxis3.Enabled = False
            chkRev3.Enabled = False
            g_message = "次元の数が足りません。"
            GoTo ErrorHandler
        End If

        Exit Sub

        'エラー処理
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Fills ds_catdata and the gs_catname labels for set_total. With optData1 the source is a
    ''' cross-tabulation of one or two chosen variables; otherwise it is a table with records as
    ''' rows and variables as columns. Returns 0, or 1 with g_message set.
    ''' </summary>
    Private Function set_data() As Integer

        Dim i As Integer
        Dim j As Integer
        Dim msg As Integer
        Dim var As Integer
        Dim item As Integer

        'エラー処理指定

        On Error GoTo ErrorHandler

        If optData1.Checked = True Then

            ' The message is set and 1 returned directly here, so this specific text reaches the
            ' handler instead of the generic set_data one.
            If gs_pvarnumber <> 1 And gs_pvarnumber <> 2 Then
                g_message = "変数を１つか２つ選んで下さい。"
                set_data = 1
                Exit Function
            End If

            var = 4
            msg = stat_makedata(var)
            If msg = 1 Then
                GoTo ErrorHandler
            End If

            item = 0
            var = 1
            msg = stat_setcategory(item, var)
            If msg = 1 Then
                GoTo ErrorHandler
            End If

            ' Each category label is prefixed with its variable's name; for example, variable Sex
            ' with category M becomes Sex:M.
            For i = 0 To gs_cat(0) - 1
                gs_catname(0, i) = gs_varname(0) & ":" & gs_catname(0, i)
            Next i
            For i = 0 To gs_cat(1) - 1
                gs_catname(1, i) = gs_varname(1) & ":" & gs_catname(1, i)
            Next i

            ' Sized one column wider than the table, but only columns 0 to gs_cat(1) - 1 are
            ' filled.
            ReDim ds_catdata(gs_cat(0) - 1, gs_cat(1))
            For i = 0 To gs_cat(0) - 1
                For j = 0 To gs_cat(1) - 1
                    ds_catdata(i, j) = CDbl(gs_catdata(i, j))
                Next j
            Next i

        Else

            ' gs_cat is reset to two entries: the record count becomes the row count and the
            ' variable count becomes the column count.
            ReDim gs_cat(1)
            var = 2
            msg = stat_makedata(var)
            If msg = 1 Then
                GoTo ErrorHandler
            End If
            gs_cat(0) = gs_recnumber(0)
            gs_cat(1) = gs_varnumber

            ReDim ds_catdata(gs_cat(0) - 1, gs_cat(1))
            For i = 0 To gs_cat(0) - 1
                For j = 0 To gs_cat(1) - 1
                    ds_catdata(i, j) = CDbl(gs_data(i, j))
                Next j
            Next i

            ' gs_catname has one row per side, so its second dimension is sized to the longer side
            ' to hold both label lists.
            If gs_cat(0) >= gs_cat(1) Then
                ReDim gs_catname(1, gs_cat(0) - 1)
            Else
                ReDim gs_catname(1, gs_cat(1) - 1)
            End If

            For i = 0 To gs_cat(0) - 1
                gs_catname(0, i) = gs_recname1(i)
            Next i
            For i = 0 To gs_cat(1) - 1
                gs_catname(1, i) = gs_varname(i)
            Next i

        End If

        set_data = 0
        Exit Function

        'エラー処理
ErrorHandler:
        g_message = "データの設定に問題があります。(set_data)"
        set_data = 1
        Exit Function

    End Function
    ''' <summary>
    ''' Runs the full analysis and plots two chosen components as a scatter in the result graph, or
    ''' three in the 3D view when chk3D is checked. chkRow and chkCol choose whose categories are
    ''' plotted, chkWeight chooses the weighted scores, and each chkRev flips its axis by
    ''' multiplying by -1.
    ''' </summary>
    Private Sub cmdScat_Click(sender As Object, e As EventArgs) Handles cmdScat.Click

        Dim i As Integer
        Dim j As Integer
        Dim msg As Integer
        Dim axis() As Integer
        Dim rv1 As Integer
        Dim rv2 As Integer
        Dim rv3 As Integer
        Dim data_row As Integer

        'エラー処理指定

        On Error GoTo ErrorHandler

        g_message = "処理できません。(cmdScat)"

        msg = set_data()
        If msg = 1 Then
            GoTo ErrorHandler
        End If

        msg = set_total()

        If msg = 1 Then
            GoTo ErrorHandler
        End If

        msg = set_correspond()

        If msg = 1 Then
            GoTo ErrorHandler
        End If

        If chkRev1.Checked = True Then
            rv1 = -1
        Else
            rv1 = 1
        End If
        If chkRev2.Checked = True Then
            rv2 = -1
        Else
            rv2 = 1
        End If
        If chk3D.Checked = True Then
            If chkRev3.Checked = True Then
                rv3 = -1
            Else
                rv3 = 1
            End If
        End If

        If chk3D.Checked = True Then

            ReDim axis(2)
            ' SelectedIndex + 1, because list entry 0 is component 1 and column 0 of the score
            ' arrays is never plotted.
            axis(0) = cmbAxis1.SelectedIndex + 1
            axis(1) = cmbAxis2.SelectedIndex + 1
            axis(2) = cmbAxis3.SelectedIndex + 1

            g_3Dgraphtype = 13
            ' Data starts at row 1. Column 0 holds the label, column 1 the row or column tag, and
            ' columns 2 to 4 the three coordinates.
            g_3Dgraphcol = 4
            g_3Dgraphrow = 0

            ' Row items are always the first variable's categories. In the given layout that means
            ' ndata's rows (uvec), and after a transpose ndata's columns (vvec).
            If selcat = 0 Then
                If chkRow.Checked = True Then
                    g_3Dgraphrow = g_3Dgraphrow + rcat
                End If
                If chkCol.Checked = True Then
                    g_3Dgraphrow = g_3Dgraphrow + ccat
                End If
                ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
                data_row = 0
                If chkRow.Checked = True Then
                    For i = 0 To rcat - 1
                        g_3Dgraphdata(data_row + 1, 0) = gs_catname(0, i)
                        g_3Dgraphdata(data_row + 1, 1) = "行"
                        If chkWeight.Checked = False Then
                            g_3Dgraphdata(data_row + 1, 2) = uvec(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = uvec(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = uvec(i, axis(2)) * rv3
                        Else
                            g_3Dgraphdata(data_row + 1, 2) = uvecw(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = uvecw(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = uvecw(i, axis(2)) * rv3
                        End If
                        data_row = data_row + 1
                    Next i
                End If
                If chkCol.Checked = True Then
                    For i = 0 To ccat - 1
                        g_3Dgraphdata(data_row + 1, 0) = gs_catname(1, i)
                        g_3Dgraphdata(data_row + 1, 1) = "列"
                        If chkWeight.Checked = False Then
                            g_3Dgraphdata(data_row + 1, 2) = vvec(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = vvec(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = vvec(i, axis(2)) * rv3
                        Else
                            g_3Dgraphdata(data_row + 1, 2) = vvecw(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = vvecw(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = vvecw(i, axis(2)) * rv3
                        End If
                        data_row = data_row + 1
                    Next i
                End If
            Else
                If chkRow.Checked = True Then
                    g_3Dgraphrow = g_3Dgraphrow + ccat
                End If
                If chkCol.Checked = True Then
                    g_3Dgraphrow = g_3Dgraphrow + rcat
                End If
                ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
                data_row = 0
                If chkRow.Checked = True Then
                    For i = 0 To ccat - 1
                        g_3Dgraphdata(data_row + 1, 0) = gs_catname(0, i)
                        g_3Dgraphdata(data_row + 1, 1) = "行"
                        If chkWeight.Checked = False Then
                            g_3Dgraphdata(data_row + 1, 2) = vvec(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = vvec(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = vvec(i, axis(2)) * rv3
                        Else
                            g_3Dgraphdata(data_row + 1, 2) = vvecw(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = vvecw(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = vvecw(i, axis(2)) * rv3
                        End If
                        data_row = data_row + 1
                    Next i
                End If
                If chkCol.Checked = True Then
                    For i = 0 To rcat - 1
                        g_3Dgraphdata(data_row + 1, 0) = gs_catname(1, i)
                        g_3Dgraphdata(data_row + 1, 1) = "列"
                        If chkWeight.Checked = False Then
                            g_3Dgraphdata(data_row + 1, 2) = uvec(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = uvec(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = uvec(i, axis(2)) * rv3
                        Else
                            g_3Dgraphdata(data_row + 1, 2) = uvecw(i, axis(0)) * rv1
                            g_3Dgraphdata(data_row + 1, 3) = uvecw(i, axis(1)) * rv2
                            g_3Dgraphdata(data_row + 1, 4) = uvecw(i, axis(2)) * rv3
                        End If
                        data_row = data_row + 1
                    Next i
                End If
            End If

            If Not IsNothing(g_frmView3D) Then
                g_frmView3D.Dispose()
            End If

            g_frmView3D = New frmView3D
            g_frmView3D.forecolormode = 2

            g_frmView3D.pctGraph.Refresh()

        Else

            ReDim axis(1)
            axis(0) = cmbAxis1.SelectedIndex + 1
            axis(1) = cmbAxis2.SelectedIndex + 1

            g_resgraphcaption = "散布図　" + cmbAxis2.Text + "/" + cmbAxis1.Text
            g_graphtype = 15

            g_resgraphrow = 0

            If selcat = 0 Then
                If chkRow.Checked = True Then
                    g_resgraphrow = g_resgraphrow + rcat
                End If
                If chkCol.Checked = True Then
                    g_resgraphrow = g_resgraphrow + ccat
                End If
            Else
                If chkRow.Checked = True Then
                    g_resgraphrow = g_resgraphrow + ccat
                End If
                If chkCol.Checked = True Then
                    g_resgraphrow = g_resgraphrow + rcat
                End If
            End If

            ' With neither box checked there is nothing to plot, so the user is asked to check one
            ' or both.
            If g_resgraphrow = 0 Then
                g_message = "行と列は片方か、両方チェックして下さい。"
                GoTo ErrorHandler
            End If

            ' Row 0 is the header. Columns 0 to 3 hold the label, the side tag, the first-axis
            ' value and the second-axis value.
            g_resgraphcol = 3
            ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)

            g_resgraphdata(0, 1) = "群"
            g_resgraphdata(0, 2) = cmbAxis1.Text
            g_resgraphdata(0, 3) = cmbAxis2.Text

            If selcat = 0 Then
                data_row = 0
                If chkRow.Checked = True Then
                    For i = 0 To rcat - 1
                        g_resgraphdata(data_row + 1, 0) = gs_catname(0, i)
                        If optData1.Checked = True Then
                            g_resgraphdata(data_row + 1, 1) = "行"
                        Else
                            g_resgraphdata(data_row + 1, 1) = "行"
                        End If
                        If chkWeight.Checked = False Then
                            g_resgraphdata(data_row + 1, 2) = uvec(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = uvec(i, axis(1)) * rv2
                        Else
                            g_resgraphdata(data_row + 1, 2) = uvecw(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = uvecw(i, axis(1)) * rv2
                        End If
                        data_row = data_row + 1
                    Next i
                End If
                If chkCol.Checked = True Then
                    For i = 0 To ccat - 1
                        g_resgraphdata(data_row + 1, 0) = gs_catname(1, i)
                        If optData1.Checked = True Then
                            g_resgraphdata(data_row + 1, 1) = "列"
                        Else
                            g_resgraphdata(data_row + 1, 1) = "列"
                        End If
                        If chkWeight.Checked = False Then
                            g_resgraphdata(data_row + 1, 2) = vvec(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = vvec(i, axis(1)) * rv2
                        Else
                            g_resgraphdata(data_row + 1, 2) = vvecw(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = vvecw(i, axis(1)) * rv2
                        End If
                        data_row = data_row + 1
                    Next i
                End If
            Else
                data_row = 0
                If chkRow.Checked = True Then
                    For i = 0 To ccat - 1
                        g_resgraphdata(data_row + 1, 0) = gs_catname(0, i)
                        If optData1.Checked = True Then
                            g_resgraphdata(data_row + 1, 1) = "行"
                        Else
                            g_resgraphdata(data_row + 1, 1) = "行"
                        End If
                        If chkWeight.Checked = False Then
                            g_resgraphdata(data_row + 1, 2) = vvec(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = vvec(i, axis(1)) * rv2
                        Else
                            g_resgraphdata(data_row + 1, 2) = vvecw(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = vvecw(i, axis(1)) * rv2
                        End If
                        data_row = data_row + 1
                    Next i
                End If
                If chkCol.Checked = True Then
                    For i = 0 To rcat - 1
                        g_resgraphdata(data_row + 1, 0) = gs_catname(1, i)
                        If optData1.Checked = True Then
                            g_resgraphdata(data_row + 1, 1) = "列"
                        Else
                            g_resgraphdata(data_row + 1, 1) = "列"
                        End If
                        If chkWeight.Checked = False Then
                            g_resgraphdata(data_row + 1, 2) = uvec(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = uvec(i, axis(1)) * rv2
                        Else
                            g_resgraphdata(data_row + 1, 2) = uvecw(i, axis(0)) * rv1
                            g_resgraphdata(data_row + 1, 3) = uvecw(i, axis(1)) * rv2
                        End If
                        data_row = data_row + 1
                    Next i
                End If
            End If

            If Not IsNothing(g_frmResultGraph) Then
                g_frmResultGraph.Dispose()
            End If

            g_frmResultGraph = New frmResultGraph

            g_frmResultGraph.graph_regline = 0
            g_frmResultGraph.graph_label = 1
            g_frmResultGraph.graph_notes = 0
            If chkColor.Checked = True Then
                g_frmResultGraph.graph_strcolor = 1
            Else
                g_frmResultGraph.graph_strcolor = 0
            End If

            g_frmResultGraph.pctGraph.Refresh()

        End If

        Exit Sub

        'エラー処理
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    Private Sub optData2_CheckedChanged(sender As Object, e As EventArgs) Handles optData2.CheckedChanged
        ' cmdCont loads its source data only on the optData1 path, so it is disabled when optData2
        ' is picked and enabled again by optData1.
        cmdCont.Enabled = False
    End Sub
    Private Sub optData1_CheckedChanged(sender As Object, e As EventArgs) Handles optData1.CheckedChanged
        cmdCont.Enabled = True
    End Sub

    Private Sub chk3D_CheckedChanged(sender As Object, e As EventArgs) Handles chk3D.CheckedChanged

        ' The third-axis controls are enabled only while chk3D is checked.
        If chk3D.Checked = True Then
            lblAxis3.Enabled = True
            cmbAxis3.Enabled = True
            chkRev3.Enabled = True
        ElseIf chk3D.Checked = False Then
            lblAxis3.Enabled = False
            cmbAxis3.Enabled = False
            chkRev3.Enabled = False
        End If

    End Sub

End Class
