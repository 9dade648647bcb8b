' Builds an MDI child window whose buttons turn the selected analysis data into matrices: the raw
' data matrix, the same matrix with a leading column of ones, covariance, correlation, covariance
' scaled by the record count minus one, and a matrix of column means. A further button produces a
' short help text. Each handler calls stat_makedata with mode 4, and stat_correl where needed,
' then reads the shared gs_* results into the shared g_resgridrow, g_resgridcol and g_resgriddata
' globals. Header labels go in row 0 and column 0, and values start at index 1. Only after those
' globals are filled is any previous g_frmResultGrid disposed and a new one created.
Option Strict Off
Option Explicit On

Public Class frmStatMat

    ''' <summary>
    ''' Creating an instance attaches it to g_frmMDIAnalysis and shows it at once, so callers need
    ''' only assign New frmStatMat.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化処理を追加してください。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    Private Sub frmStatMath_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clears the global reference so other code that checks g_frmStatMat for Nothing can tell
        ' the window is gone.
        g_frmStatMat = Nothing
    End Sub

    Private Sub frmStatMath_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Pins the form to the top right of the MDI parent with a 25 pixel margin. For example, a
        ' parent 1000 wide and a form 300 wide give Left = 675.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub
    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub
    Private Sub cmdData_Click(sender As Object, e As EventArgs) Handles cmdData.Click
        ' Any runtime error jumps to L0, which shows whatever g_message holds at that moment; the
        ' generic text is set first so there is always a message.
        On Error GoTo L0

        g_message = "設定に問題があります。"
        Dim i, j, error_data As Integer
        Dim mtype As Integer

        '
        '   set
        '
        mtype = 4   '　データ行列の実行
        ' A return of 1 from stat_makedata means the data could not be prepared, so the handler
        ' stops with the message instead of filling the grid.
        error_data = stat_makedata(mtype)
        If error_data = 1 Then GoTo L0

        g_resgridrow = gs_recnumber(0)
        g_resgridcol = gs_varnumber
        ' ReDim bounds are upper indices, so the array has one extra row and column for the
        ' headers. For example, 3 records and 2 variables give a 4 by 3 array.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_resgridrow - 1
            g_resgriddata(i + 1, 0) = gs_recname1(i)
        Next i
        For j = 0 To g_resgridcol - 1
            g_resgriddata(0, j + 1) = gs_varname(j)
        Next j
        For i = 0 To g_resgridrow - 1
            For j = 0 To g_resgridcol - 1
                g_resgriddata(i + 1, j + 1) = gs_data(i, j)
            Next j
        Next i
        '
        '   Display
        '
        g_resgridautodecimal = False
        g_resgridcaption = "データ行列"
        ' The old grid window is disposed before the new one is created, so only one result grid
        ' exists at a time.
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    Private Sub cmdP1Data_Click(sender As Object, e As EventArgs) Handles cmdP1Data.Click
        On Error GoTo L0

        g_message = "設定に問題があります。"
        Dim i, j, error_data As Integer
        Dim mtype As Integer

        '
        '   set
        '
        mtype = 4   '　データ行列の実行
        error_data = stat_makedata(mtype)
        If error_data = 1 Then GoTo L0

        g_resgridrow = gs_recnumber(0)
        ' One extra column holds the constant 1 labelled Data1, so the variables shift right by
        ' one. For example, 2 variables give columns 1 to 3, with the data in columns 2 and 3.
        g_resgridcol = gs_varnumber + 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_resgridrow - 1
            g_resgriddata(i + 1, 0) = gs_recname1(i)
        Next i
        g_resgriddata(0, 1) = "Data1"
        ' The bound g_resgridcol - 2 equals gs_varnumber - 1, so j covers each variable exactly
        ' once.
        For j = 0 To g_resgridcol - 2
            g_resgriddata(0, j + 2) = gs_varname(j)
        Next j
        For i = 0 To g_resgridrow - 1
            g_resgriddata(i + 1, 1) = 1
            For j = 0 To g_resgridcol - 2
                g_resgriddata(i + 1, j + 2) = gs_data(i, j)
            Next j
        Next i

        '
        '   Display
        '
        g_resgridautodecimal = False
        g_resgridcaption = "1+データ行列"
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdCov_Click(sender As Object, e As EventArgs) Handles cmdCov.Click
        On Error GoTo L1

        g_message = "処理できません。"

        ' Rejects the request before any computation when no variables are chosen, replacing the
        ' generic message.
        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        Dim i, j, error_data, num As Integer
        Dim mtype As Integer

        '
        '   set
        '
        mtype = 4   '　データ行列の実行
        error_data = stat_makedata(mtype)
        If error_data = 1 Then GoTo L1
        ' The record count is kept here because the scaling below needs it after stat_correl has
        ' run.
        num = gs_recnumber(0)
        '
        '   相関行列　処理
        '
        error_data = stat_correl()
        If error_data = 1 Then GoTo L1

        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = gs_varname(i - 1)
            g_resgriddata(i, 0) = gs_varname(i - 1)
        Next i
        ' When rdbN1 is checked, each covariance is multiplied by (num - 1) / num. For example,
        ' num = 5 and a covariance of 2.5 give 2.0; otherwise gs_covar is copied unchanged.
        If rdbN1.Checked = True Then
            For i = 1 To gs_varnumber
                For j = 1 To gs_varnumber
                    g_resgriddata(i, j) = (gs_covar(i - 1, j - 1) * (num - 1)) / num
                Next j
            Next i
        Else
            For i = 1 To gs_varnumber
                For j = 1 To gs_varnumber
                    g_resgriddata(i, j) = gs_covar(i - 1, j - 1)
                Next j
            Next i
        End If

        '
        '   Display
        '
        g_resgridautodecimal = False
        g_resgridcaption = "共分散行列"
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        ' Applies the 0.000 pattern to the value cells only, rows and columns 1 to gs_varnumber,
        ' leaving the header row and column as they are.
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdCorr_Click(sender As Object, e As EventArgs) Handles cmdCorr.Click
        On Error GoTo L1

        g_message = "処理できません。"

        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        Dim i, j, error_data As Integer
        Dim mtype As Integer

        '
        '   set
        '
        mtype = 4   '　データ行列の実行
        error_data = stat_makedata(mtype)
        If error_data = 1 Then GoTo L1
        '
        '   相関行列　処理
        '
        error_data = stat_correl()
        If error_data = 1 Then GoTo L1

        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = gs_varname(i - 1)
            g_resgriddata(i, 0) = gs_varname(i - 1)
        Next i
        For i = 1 To gs_varnumber
            For j = 1 To gs_varnumber
                ' The correlation values come from stat_correl and are copied as they are, with no
                ' scaling.
                g_resgriddata(i, j) = gs_correl(i - 1, j - 1)
            Next j
        Next i

        '
        '   Display
        '
        g_resgridautodecimal = False
        g_resgridcaption = "相関行列"
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdProd_Click(sender As Object, e As EventArgs) Handles cmdProd.Click
        On Error GoTo L1

        g_message = "処理できません。"

        If gs_pvarnumber < 1 Then
            g_message = "変数を選んで下さい。"
            GoTo L1
        End If

        Dim i, j, error_data, num As Integer
        Dim mtype As Integer

        '
        '   set
        '
        mtype = 4   '　データ行列の実行
        error_data = stat_makedata(mtype)
        If error_data = 1 Then GoTo L1
        num = gs_recnumber(0)
        '
        '   相関行列　処理
        '
        error_data = stat_correl()
        If error_data = 1 Then GoTo L1

        g_resgridrow = gs_varnumber
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 1 To gs_varnumber
            g_resgriddata(0, i) = gs_varname(i - 1)
            g_resgriddata(i, 0) = gs_varname(i - 1)
        Next i
        For i = 1 To gs_varnumber
            For j = 1 To gs_varnumber
                    ' Each covariance is multiplied by num - 1. For example, num = 5 and a
                    ' covariance of 2.5 give 10.
                    g_resgriddata(i, j) = gs_covar(i - 1, j - 1) * (num - 1)
            Next j
        Next i

        '
        '   Display
        '
        g_resgridautodecimal = False
        g_resgridcaption = "共分散行列"
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        g_frmResultGrid.set_format(1, 1, gs_varnumber, gs_varnumber, "0.000")
        Exit Sub

L1:
        ' The value 48 is the exclamation icon style, the same as MsgBoxStyle.Exclamation in the
        ' other handlers.
        MsgBox(g_message, 48)

    End Sub

    Private Sub cmdMean_Click(sender As Object, e As EventArgs) Handles cmdMean.Click
        On Error GoTo L0

        g_message = "設定に問題があります。"
        Dim i, j, error_data As Integer
        Dim mtype As Integer
        Dim temp() As Double

        '
        '   set
        '
        mtype = 4   '　データ行列の実行
        error_data = stat_makedata(mtype)
        If error_data = 1 Then GoTo L0

        ' The array holds one mean per variable and is indexed by variable, not by record.
        ReDim temp(gs_varnumber - 1)

        For i = 0 To gs_varnumber - 1
            temp(i) = 0
            For j = 0 To gs_recnumber(0) - 1
                temp(i) += gs_data(j, i)
            Next j
            ' Sums the column and divides by the record count. For example, the values 1, 2 and 6
            ' give 9 / 3 = 3.
            temp(i) = temp(i) / gs_recnumber(0)
        Next i

        g_resgridrow = gs_recnumber(0)
        g_resgridcol = gs_varnumber
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To g_resgridrow - 1
            g_resgriddata(i + 1, 0) = gs_recname1(i)
        Next i
        For j = 0 To g_resgridcol - 1
            g_resgriddata(0, j + 1) = gs_varname(j) & "_mean"
        Next j
        For i = 0 To g_resgridrow - 1
            For j = 0 To g_resgridcol - 1
                ' Every row receives the same mean vector, so the output has the shape of the data
                ' matrix with each column constant.
                g_resgriddata(i + 1, j + 1) = temp(j)
            Next j
        Next i

        '
        '   Display
        '
        g_resgridautodecimal = False
        g_resgridcaption = "データ行列"
        If (Not IsNothing(g_frmResultGrid)) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdComment_Click(sender As Object, e As EventArgs) Handles cmdComment.Click
        Dim caption As String
        caption = "解説"
        ' Each resprint call adds one line of help text; the empty caption produces a blank line.
        resprint(caption)
        caption = "多変量解析などの計算を勉強するために作っています。"
        resprint(caption)
        caption = ""
        resprint(caption)
        caption = "データは選択したすべての行のデータがそろっているものだけを利用します。"
        resprint(caption)
        caption = "これは後で数学の行列計算にかけるための準備です。"
        resprint(caption)
        caption = "出力されたデータを範囲選択し、行列計算用に貼付けて使って下さい。"
        resprint(caption)
        caption = "平均行列はすべての行がその変数の平均値に置き換わったものです。"
        resprint(caption)

        g_restextcaption = "解説"
        If (Not IsNothing(g_frmResultText)) Then g_frmResultText.Dispose()
        ' The text window is created only after all lines and g_restextcaption are set, and any
        ' earlier one is disposed first.
        g_frmResultText = New frmResultText
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300

    End Sub

End Class
