' Handles the buttons of the correlation and regression window: residual display, prediction
' residuals, the correlation ratio, and opening related analysis forms. The handlers share global
' state: stat_makedata fills gs_data, gs_varnumber and gs_recnumber, which later routines read,
' and g_message holds the text shown if a step fails. Each routine returns 1 on failure, and the
' handler then jumps to one message box. The correlation ratio handler writes its table to
' g_resgriddata and creates a new frmResultGrid. Option Compare Text makes string equality, such
' as group-label matching, ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmSt_Correl
    Inherits System.Windows.Forms.Form

    Structure correlstat
        Dim n As Integer
        Dim mx As Double
        Dim my As Double
        Dim vx2 As Double
        Dim vy2 As Double
        Dim vxy As Double
        Dim r As Double
        Dim t As Double
        Dim df As Integer
        Dim p As Double
    End Structure

    Public Structure regstat
        Dim a As Double
        Dim b As Double
        Dim r2 As Double
        Dim f As Double
        Dim df1 As Integer
        Dim df2 As Integer
        Dim pf As Double
        Dim psw As Double
        Dim ta As Double
        Dim tb As Double
        Dim dfa As Integer
        Dim dfb As Integer
        Dim pa As Double
        Dim pb As Double
        Dim atvar As Double
        Dim btvar As Double
        Dim avar As Double
        Dim bvar As Double
    End Structure

    Private Sub cmdZan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZan.Click
        On Error GoTo ErrorHandler

        ' This is the default message, so a runtime error or a failing step shows it unless a
        ' branch has already replaced it.
        g_message = "処理できません。"

        Dim result As Integer

        ' The first-column mode runs correlation, then multiple regression, then the residual
        ' display, each step starting only after the previous one succeeds. set_mreg is tested
        ' with <> 0, so any nonzero return stops the chain.
        If optData1.Checked = True Then
            If gs_pvarnumber <> 3 Then
                g_message = "変数を３つ選んで下さい。（先頭列で群分けの場合、相関行列は扱えません。）"
                GoTo ErrorHandler
            End If

            result = stat_makedata(1)
            If result = 1 Then GoTo ErrorHandler

            category = gs_varnumber / 2

            result = st_correl() '単相関計算
            If result = 1 Then GoTo ErrorHandler

            result = set_mreg() '重回帰分析
            If result <> 0 Then GoTo ErrorHandler

            result = stat_setestdata()
            If result = 1 Then GoTo ErrorHandler

            result = disp_mzan() '残差表示
            If result = 1 Then GoTo ErrorHandler

        ElseIf optData2.Checked = True Then

            ' In grouped mode, a selection of fewer than two variables falls back to columns 1 and
            ' 2, and more than two is rejected.
            If gs_pvarnumber < 2 Then
                ReDim gs_pvardata(1)
                gs_pvarnumber = 2
                gs_pvardata(0) = 1
                gs_pvardata(1) = 2
            ElseIf gs_pvarnumber > 2 Then
                g_message = "変数を2つ選んで下さい。"
                GoTo ErrorHandler
            End If

            result = stat_makedata(4)
            If result = 1 Then GoTo ErrorHandler

            result = stat_mean() '群別統計量を求める
            If result = 1 Then GoTo ErrorHandler

            result = stat_setestdata()
            If result = 1 Then GoTo ErrorHandler

            result = set_reg1() '単回帰分析
            If result = 1 Then GoTo ErrorHandler

            result = disp_zan() '単回帰の残差を求める
            If result = 1 Then GoTo ErrorHandler
        End If
        ' This exits before the label so that success does not fall into the message box.
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmSt_Correl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Top = 0
        ' Places the form at the top-right of the MDI parent with a 25-pixel margin, for example
        ' parent width 1000 and form width 300 gives Left 675.
        Left = g_frmMDIAnalysis.Width - Width - 25
    End Sub

    Private Sub frmSt_Correl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Focus()
    End Sub

    Private Sub frmSt_Correl_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Clears the global reference so that IsNothing checks, like those used for the other
        ' forms here, treat this window as closed.
        g_frmSt_Correl = Nothing
    End Sub

    Private Sub cmdNorm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNorm.Click

        ' Any existing instance is disposed first so the global holds one instance, and the new
        ' form receives this window's data-mode choice.
        If Not IsNothing(g_frmSt_QBase) Then g_frmSt_QBase.Dispose()
        g_frmSt_QBase = New frmSt_QBase

        If optData1.Checked = True Then
            g_frmSt_QBase.optData1.Checked = True
        Else
            g_frmSt_QBase.optData2.Checked = True
        End If
    End Sub

    Private Sub cmdRcompare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRcompare.Click
        If Not IsNothing(g_frmSt_RCompare) Then g_frmSt_RCompare.Dispose()
        g_frmSt_RCompare = New frmSt_RCompare

        If optData1.Checked = True Then
            g_frmSt_RCompare.optData1.Checked = True
        Else
            g_frmSt_RCompare.optData2.Checked = True
        End If
    End Sub

    Private Sub cmdSt_Correl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSt_Correl.Click
        If Not IsNothing(g_frmScatFunc) Then g_frmScatFunc.Dispose()
        g_frmScatFunc = New frmScatFunc

    End Sub

    Private Sub cmdPredict_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPredict.Click
        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        Dim result As Integer

        Dim svn As Integer = gs_varnumber

        result = stat_makedata(100)
        ' A failed data build exits here with no message box, unlike the other failures.
        If result = 1 Then Exit Sub

        If optData1.Checked = True Then '先頭列データの場合
            g_message = "先頭列データでは利用できません。"
            GoTo ErrorHandler
        ElseIf optData2.Checked = True Then 'グループ別の場合
            ' Without a target variable exactly one variable is accepted, and with a target
            ' exactly two.
            If chkTarget.Checked = False Then
                If gs_varnumber <> 1 Then
                    g_message = "群別・目的変数なしの場合、変数の数は1つです。"
                    GoTo ErrorHandler
                End If
            Else
                If gs_varnumber <> 2 Then
                    g_message = "群別・目的変数ありの場合、変数の数は1つです。"
                    GoTo ErrorHandler
                End If
            End If

            result = disp_zan_new() '残差の表示
            If result = 1 Then GoTo ErrorHandler

        End If
        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub chkTarget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTarget.CheckedChanged
    End Sub

    ''' <summary>
    ''' Computes, for each variable, the correlation ratio: the between-group sum of squares divided
    ''' by the total sum of squares. It also computes its F value and degrees of freedom. Column 0
    ''' of gs_data is the group label, columns 1 to var hold the variables, and only gs_recnumber(0)
    ''' rows are read.
    ''' </summary>
    Private Sub cmdCRatio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCRatio.Click
        On Error GoTo ErrorHandler
        g_message = "相関比の計算に問題があります。"

        Dim result As Integer
        Dim i, j, ii, jj As Integer
        Dim rec As Integer
        Dim var As Integer
        Dim v1, v2 As Double
        Dim ncategory As Integer
        Dim vcategory As String
        Dim category() As String
        Dim mean() As Double
        Dim meanall() As Double
        Dim svar() As Double
        Dim meanall2() As Double
        Dim numb() As Integer
        Dim df1() As Integer
        Dim df2() As Integer
        Dim faval() As Double

        result = stat_makedata(100)
        If result = 1 Then Exit Sub

        rec = gs_recnumber(0)
        var = gs_varnumber - 1
        ReDim category(rec - 1)

        ncategory = 0 '群数

        ' Collects the distinct non-empty labels in first-seen order by a linear search through
        ' those found so far.
        For i = 0 To rec - 1
            vcategory = CStr(gs_data(i, 0))
            If vcategory <> "" Then
                jj = 0 '新しい群かどうか
                For j = 0 To ncategory - 1
                    If vcategory = category(j) Then
                        jj = 1
                        Exit For
                    End If
                Next j
                If jj = 0 Then
                    category(ncategory) = vcategory '新規群
                    ncategory = ncategory + 1
                End If
            End If
        Next i

        ReDim Preserve category(ncategory - 1)

        ReDim numb(var - 1)
        ReDim mean(var - 1)
        ReDim svar(var - 1)
        ' For each variable, only rows where both the label and the value are non-empty count. The
        ' total sum of squares is the sum of x² minus n times the mean squared: for values 1, 2, 3
        ' this gives 14 − 3·4 = 2.
        For j = 0 To var - 1
            v1 = 0#
            v2 = 0#
            ii = 0
            For i = 0 To rec - 1
                If CStr(gs_data(i, 0)) <> "" And CStr(gs_data(i, j + 1)) <> "" Then
                    ii = ii + 1
                    v1 = v1 + gs_data(i, j + 1)
                    v2 = v2 + gs_data(i, j + 1) ^ 2
                End If
            Next i
            v1 = v1 / ii
            mean(j) = v1 '平均
            v2 = v2 - ii * v1 ^ 2
            numb(j) = ii 'データ数
            svar(j) = v2 '平方和
        Next j

        ReDim meanall(var - 1)

        ' The between-group sum of squares is the sum of n_g times mean_g squared, minus n times
        ' mean squared. For groups A{1,2} and B{3}: 2·2.25 + 1·9 − 12 = 1.5, giving a ratio of
        ' 1.5/2 = 0.75.
        For j = 0 To var - 1
            v2 = 0#
            For i = 0 To ncategory - 1
                v1 = 0#
                ii = 0
                For jj = 0 To rec - 1
                    If gs_data(jj, 0) = category(i) And CStr(gs_data(jj, j + 1)) <> "" Then
                        ii = ii + 1
                        v1 = v1 + gs_data(jj, j + 1)
                    End If
                Next jj
                ' A group with no values for this variable stops the calculation, since its mean
                ' would divide by zero.
                If ii = 0 Then
                    g_message = "カテゴリ内のデータ数が0の場合は計算できません。"
                    GoTo ErrorHandler
                End If
                v1 = v1 / ii
                v2 = v2 + ii * v1 ^ 2
            Next i
            meanall(j) = v2 - numb(j) * mean(j) ^ 2 'カテゴリ別平均の平方和
        Next j
        ReDim meanall2(var - 1)
        For j = 0 To var - 1
            meanall2(j) = meanall(j) / svar(j) '相関比
        Next j
        ReDim df1(var - 1)
        ReDim df2(var - 1)
        ReDim faval(var - 1)
        For j = 0 To var - 1
            df1(j) = ncategory - 1 '自由度1
            df2(j) = numb(j) - ncategory '自由度2
            ' F is the between mean square over the within mean square. In the example above:
            ' (1.5/1) / ((2 − 1.5) / (3 − 2)) = 3, with df1 = groups − 1 and df2 = n − groups.
            faval(j) = meanall(j) / df1(j) / ((svar(j) - meanall(j)) / df2(j))
        Next j

        g_resgridrow = 4
        g_resgridcol = var
        g_resgridcaption = "相関比と確率"
        ' The bounds are inclusive, so the grid is 5 rows by var+1 columns. Row 0 holds names and
        ' column 0 holds row captions.
        g_resgriddata = New Object(g_resgridrow, g_resgridcol) {}

        g_resgriddata(0, 0) = gs_varname(0)
        g_resgriddata(1, 0) = "相関比"
        g_resgriddata(2, 0) = "F値"
        g_resgriddata(3, 0) = "自由度"
        g_resgriddata(4, 0) = "片側確率"

        For j = 0 To var - 1
            g_resgriddata(0, j + 1) = gs_varname(j + 1)
        Next j
        For j = 0 To var - 1
            g_resgriddata(1, j + 1) = meanall2(j) '相関比
            g_resgriddata(2, j + 1) = faval(j) 'F値
            ' The degrees of freedom are stored as text such as "1,1", so this row is left out of
            ' the numeric formatting below.
            g_resgriddata(3, j + 1) = Format(df1(j)) & "," & Format(df2(j))
            g_resgriddata(4, j + 1) = Mutil.pf_dist(df1(j), df2(j), faval(j)) '片側確率
        Next j

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' The ratio row is shown with three decimals, and the F and probability rows with four.
        g_frmResultGrid.set_format(1, 1, 1, g_resgridcol, "0.000")
        g_frmResultGrid.set_format(2, 1, 2, g_resgridcol, "0.0000")
        g_frmResultGrid.set_format(4, 1, 4, g_resgridcol, "0.0000")

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
