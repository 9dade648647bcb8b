' Runs a quantification analysis on 0/1 data and shows its results as grids or a scatter plot.
' Each result button checks that at least two variables are chosen, calls stat_makedata(4), and
' recomputes everything through set_quant3. It then fills the shared g_resgrid* or g_resgraph*
' globals and opens a new result form. set_quant3 builds a symmetric matrix from the row and
' column sums of gs_data and hands it to igen_vector2. From that result it derives the category
' and record weights and scores that are kept in the form-level arrays. Any failing step jumps to
' a local handler that shows g_message in a message box.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmStm_Quant3
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' uival and uivec are filled by igen_vector2 inside set_quant3, indexed by dimension. uivec is
    ''' then divided in place by the square root of each column sum, so afterwards it holds the
    ''' category weights that cmdCWeight shows.
    ''' </summary>
    Dim uival() As Double, vival() As Double
    ''' <summary>
    ''' vivec holds the record weights, recnumber rows by varnumber dimensions, computed from uivec
    ''' and uival in set_quant3.
    ''' </summary>
    Dim uivec(,) As Double, vivec(,) As Double
    ''' <summary>
    ''' uscore holds category scores (variable by dimension) and vscore holds record scores (record
    ''' by dimension), both rebuilt on every set_quant3 call.
    ''' </summary>
    Dim uscore(,) As Double, vscore(,) As Double  '1/29  09/10/20
    ''' <summary>
    ''' Copies of gs_varnumber and gs_recnumber(0) taken at the start of set_quant3. The display
    ''' handlers size their grids from these, so they match the arrays only after set_quant3 has
    ''' run.
    ''' </summary>
    Dim varnumber As Integer, recnumber As Integer       '09/10/1
    ''' <summary>
    ''' Refills both axis combo boxes with labels 第1次元 up to 第(n-1)次元, where n is gs_varnumber. For
    ''' example, 5 variables give four entries. No analysis is run here.
    ''' </summary>
    Private Sub cmdAxis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAxis.Click

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        ' Fewer than two chosen variables replaces the generic message before jumping to the
        ' handler.
        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo ErrorHandler
        End If

        Dim i As Integer, ierr As Integer
        ' read_matx1に渡す変数を作る
        ierr = stat_makedata(4)  '0/1型にする
        ' A return of 1 counts as failure, and the handler then shows whatever g_message holds at
        ' that point.
        If ierr = 1 Then GoTo ErrorHandler

        'データが整っていなければ削除された変数、個体での処理が必要

        '軸数は次元数-1 ; 内部で-1してある (注意)

        For i = 0 To 1
        Next

        'コンボボックスに数をセット

        cmbAxis1.Items.Clear()
        cmbAxis2.Items.Clear()

        ' Labels start at 1, so dimension index 0 is never offered, matching the result grids that
        ' start at column 1.
        For i = 1 To gs_varnumber - 1
            cmbAxis1.Items.Add("第" & Format(i, "") & "次元")
            cmbAxis2.Items.Add("第" & Format(i, "") & "次元")
        Next
        cmbAxis1.Text = "第1次元"
        cmbAxis2.Text = "第1次元"

        Exit Sub

ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Shows uscore in a grid with a header row, one row per variable and one column per dimension
    ''' from 1 to varnumber-1.
    ''' </summary>
    Private Sub cmdCScore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCScore.Click

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo ErrorHandler
        End If

        Dim r As Integer, c As Integer
        Dim ierr As Integer
        ' read_matx1に渡す変数を作る
        ierr = stat_makedata(4)  '0/1型にする
        If ierr = 1 Then GoTo ErrorHandler


        'データをセットする
        ierr = set_quant3()
        If ierr = 1 Then GoTo ErrorHandler

        'call_sub1に渡すgrid用の変数が必要

        g_resgridrow = varnumber
        ' Row 0 and column 0 are headers, so varnumber 3 gives indices 0..3 by 0..2: three
        ' variable rows and two dimension columns.
        g_resgridcol = varnumber - 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For c = 1 To varnumber - 1  'varnumberは2から
            g_resgriddata(0, c) = "第" & Format(c, "") & "次元"
        Next

        For r = 0 To varnumber - 1
            g_resgriddata(r + 1, 0) = gs_varname(r)
            For c = 1 To varnumber - 1  'dimention
                g_resgriddata(r + 1, c) = Format(uscore(r, c), "0.00000")
            Next
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "カテゴリ得点"

        ' Any earlier result grid is disposed so g_frmResultGrid holds only one, and the grid
        ' globals are all set before the new form is constructed.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Shows the category weights: uival per dimension on the first data row, then uivec for each
    ''' variable.
    ''' </summary>
    Private Sub cmdCWeight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCWeight.Click

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo ErrorHandler
        End If

        Dim r As Integer, c As Integer
        Dim ierr As Integer
        ' read_matx1に渡す変数を作る
        ierr = stat_makedata(4)  '0/1型にする
        If ierr = 1 Then GoTo ErrorHandler


        'データをセットする
        ierr = set_quant3()
        If ierr = 1 Then GoTo ErrorHandler

        'call_sub1に渡すgrid用の変数を作る

        g_resgridrow = varnumber + 1
        g_resgridcol = varnumber - 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For c = 1 To varnumber - 1  'varnumberは2から
            g_resgriddata(0, c) = "第" & Format(c, "") & "次元"
        Next

        g_resgriddata(1, 0) = "固有値"
        For c = 1 To varnumber - 1  'dimention
            g_resgriddata(1, c) = Format(uival(c), "0.00000")
        Next

        For r = 0 To varnumber - 1
            g_resgriddata(r + 2, 0) = gs_varname(r)
            For c = 1 To varnumber - 1  'dimention
                g_resgriddata(r + 2, c) = Format(uivec(r, c), "0.00000")
            Next
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "カテゴリウェイト"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Shows vscore laid out against the rows of the current page, so the table keeps the page's
    ''' row positions.
    ''' </summary>
    Private Sub cmdRScore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRScore.Click

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo ErrorHandler
        End If

        Dim ierr As Integer, r As Integer, c As Integer, cr As Integer
        ' read_matx1に渡す変数を作る
        ierr = stat_makedata(4)  '0/1型にする
        If ierr = 1 Then GoTo ErrorHandler


        'データをセットする
        ierr = set_quant3()
        If ierr = 1 Then GoTo ErrorHandler

        'call_sub1に渡すgrid用の変数を作る

        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = varnumber - 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For c = 1 To varnumber - 1  'varnumberは2から
            g_resgriddata(0, c) = "第" & Format(c, "") & "次元"
        Next

        ' cr advances only on selected rows, so vscore rows map to selected rows in order. For
        ' example, with rows 0 and 2 selected, vscore(0) goes to grid row 1 and vscore(1) to grid
        ' row 3.
        cr = 0
        For r = 0 To g_rownumber(g_currentpage) - 1
            If g_varselect(r) = 1 Then
                g_resgriddata(r + 1, 0) = gs_recname1(cr)
                For c = 1 To varnumber - 1  'dimention
                    g_resgriddata(r + 1, c) = Format(vscore(cr, c), "0.00000")
                Next
                cr = cr + 1

            Else
                ' Unselected rows keep their label from column 0 of g_grid and get empty score
                ' cells.
                g_resgriddata(r + 1, 0) = g_grid(g_currentpage, r + 1, 0)
                For c = 1 To varnumber - 1  'dimention
                    g_resgriddata(r + 1, c) = ""
                Next
            End If
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "個体得点"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Shows vivec, the record weights, one row per record with the names from gs_recname1.
    ''' </summary>
    Private Sub cmdRWeight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRWeight.Click

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo ErrorHandler
        End If

        Dim ierr As Integer, r As Integer, c As Integer
        ' read_matx1に渡す変数を作る
        ierr = stat_makedata(4)  '0/1型にする
        If ierr = 1 Then GoTo ErrorHandler

        'データをセットする
        ierr = set_quant3()
        If ierr = 1 Then GoTo ErrorHandler

        'call_sub1に渡すgrid用の変数を作る

        g_resgridrow = recnumber
        g_resgridcol = varnumber - 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For c = 1 To varnumber - 1  'varnumberは2から
            g_resgriddata(0, c) = "第" & Format(c, "") & "次元"
        Next

        For r = 0 To recnumber - 1
            g_resgriddata(r + 1, 0) = gs_recname1(r)
            For c = 1 To varnumber - 1  'dimention
                g_resgriddata(r + 1, c) = Format(vivec(r, c), "0.00000")
            Next
        Next

        g_resgridautodecimal = False
        g_resgridcaption = "個体ウェイト"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Plots two chosen dimensions against each other, using category scores when optScore1 is
    ''' checked and record scores otherwise.
    ''' </summary>
    Private Sub cmdScat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScat.Click

        On Error GoTo ErrorHandler
        g_message = "処理できません。"

        If gs_pvarnumber < 2 Then
            g_message = "変数を選んで下さい。"
            GoTo ErrorHandler
        End If

        Dim ierr As Integer, r As Integer, c As Integer
        Dim col() As Integer, subt As String
        ' read_matx1に渡す変数を作る
        ierr = stat_makedata(4)  '0/1型にする
        If ierr = 1 Then GoTo ErrorHandler

        'データをセットする
        ierr = set_quant3()
        If ierr = 1 Then GoTo ErrorHandler

        ReDim col(1)
        If optScore1.Checked Then
            ' r becomes the number of points: variables for category scores, records for record
            ' scores.
            r = gs_varnumber
        Else
            r = gs_recnumber(0)
        End If

        ' Matches the combo text back to its index, so 第2次元 gives 2 and reads column 2 of uscore
        ' or vscore. If no label matches, the index stays 0.
        For c = 0 To gs_varnumber - 1
            If cmbAxis1.Text = "第" & Format(c, "") & "次元" Then
                col(0) = c
                Exit For
            End If
        Next
        For c = 0 To gs_varnumber - 1
            If cmbAxis2.Text = "第" & Format(c, "") & "次元" Then
                col(1) = c
                Exit For
            End If
        Next
        ' The subtitle names the second axis first, then the first.
        subt = "第" & Format(col(1), "") & "次元 / 第" & Format(col(0), "") & "次元"

        'データセット
        g_resgraphcaption = "散布図　" & subt
        g_graphtype = 1
        g_resgraphrow = r
        g_resgraphcol = 2
        ReDim g_resgraphdata(g_resgraphrow, g_resgraphcol)
        g_resgraphdata(0, 1) = "第" & Format(col(0), "") & "次元"
        g_resgraphdata(0, 2) = "第" & Format(col(1), "") & "次元"

        If optScore1.Checked Then
            For r = 1 To g_resgraphrow
                g_resgraphdata(r, 0) = gs_varname(r - 1)
                g_resgraphdata(r, 1) = uscore(r - 1, col(0))
                g_resgraphdata(r, 2) = uscore(r - 1, col(1))

            Next r
        Else
            ' If neither option button is checked, the data rows stay unfilled and only the
            ' headers are set.
            If optScore2.Checked Then
                For r = 1 To g_resgraphrow
                    g_resgraphdata(r, 0) = gs_recname1(r - 1)
                    g_resgraphdata(r, 1) = vscore(r - 1, col(0))
                    g_resgraphdata(r, 2) = vscore(r - 1, col(1))
                Next r
            End If
        End If
        g_integer(1) = 1 '0 on graph, 1 on 2nd sheet 
        If Not IsNothing(g_frmResultGraph) Then g_frmResultGraph.Dispose()
        g_frmResultGraph = New frmResultGraph

        Exit Sub
ErrorHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Opens the settings form in a new instance each time.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Returns 0 on success. On any runtime error it returns 1 and sets its own g_message, which
    ''' replaces the caller's generic text.
    ''' </summary>
    Private Function set_quant3() As Integer

        On Error GoTo ErrorHandler

        varnumber = gs_varnumber
        recnumber = gs_recnumber(0)

        Dim ires As Integer, col As Integer, row As Integer, rcol As Integer

        ' matx1 receives record (row) sums and matx2 variable (column) sums. A zero sum makes the
        ' later Double divisions give infinity or NaN instead of raising, so such input does not
        ' reach the handler.
        Dim matx1(recnumber - 1) As Double, matx2(varnumber - 1) As Double, matx3(,) As Double

        'データより計算
        For row = 0 To recnumber - 1
            matx1(row) = 0
            For col = 0 To varnumber - 1
                matx1(row) = matx1(row) + gs_data(row, col)
            Next
        Next

        For col = 0 To varnumber - 1
            matx2(col) = 0
            For row = 0 To recnumber - 1
                matx2(col) = matx2(col) + gs_data(row, col)
            Next
        Next

        ReDim matx3(varnumber - 1, varnumber - 1)
        Dim sum11 As Double
        For col = 0 To varnumber - 1
            For rcol = 0 To varnumber - 1
                sum11 = 0
                For row = 0 To recnumber - 1
                    sum11 = sum11 + gs_data(row, col) * gs_data(row, rcol) / matx1(row)
                Next
                ' matx3(j,k) is the sum over records of x_ij·x_ik/rowsum_i, divided by
                ' sqrt(colsum_j·colsum_k). For data rows [1,0] and [1,1] this gives 0.75 at (0,0),
                ' about 0.3536 at (0,1) and 0.5 at (1,1), and the matrix is symmetric.
                matx3(col, rcol) = sum11 / Math.Pow(matx2(col), 0.5) / Math.Pow(matx2(rcol), 0.5)
            Next
        Next

        '計算させます。
        ReDim uival(varnumber - 1), uivec(varnumber - 1, varnumber - 1)

        ' A return of 0 is treated as failure.
        ires = igen_vector2(matx3, varnumber, uival, uivec)

        If ires = 0 Then GoTo ErrorHandler

        'カテゴリウェイト 3 を求める subsub
        For col = 0 To varnumber - 1
            For row = 0 To varnumber - 1
                ' Divides each row of uivec by the square root of that variable's column sum,
                ' turning the vectors into category weights.
                uivec(row, col) = uivec(row, col) / Math.Pow(matx2(row), 0.5)
            Next row
        Next col

        'x(i, a) (i = 個体数; a = カテゴリ数 <- r -1)
        ReDim vivec(recnumber - 1, varnumber - 1)
        For col = 0 To varnumber - 1
            For row = 0 To recnumber - 1
                vivec(row, col) = 0
                For rcol = 0 To varnumber - 1
                    ' Each record weight is the row-sum-weighted mean of the category weights it
                    ' holds, scaled by 1/sqrt(uival) of that dimension.
                    vivec(row, col) = vivec(row, col) + gs_data(row, rcol) * uivec(rcol, col) / matx1(row) / Math.Pow(uival(col), 0.5)
                Next
            Next
        Next

        'uscore(,) (i = varnumber, a = i-1)
        ReDim uscore(varnumber - 1, varnumber - 1)
        For rcol = 0 To varnumber - 1
            For col = 0 To varnumber - 1
                uscore(col, rcol) = 0
                For row = 0 To recnumber - 1
                    ' Category score for variable col on dimension rcol: the sum of record weights
                    ' over the records that hold that variable.
                    uscore(col, rcol) = uscore(col, rcol) + vivec(row, rcol) * gs_data(row, col)
                Next
            Next
        Next
        'vscore(,) (i = recnumber, a = i)
        ReDim vscore(recnumber - 1, varnumber - 1)
        For rcol = 0 To varnumber - 1
            For row = 0 To recnumber - 1
                vscore(row, rcol) = 0
                For col = 0 To varnumber - 1
                    ' Record score: the sum of the category weights of the variables that record
                    ' holds on each dimension.
                    vscore(row, rcol) = vscore(row, rcol) + uivec(col, rcol) * gs_data(row, col)
                Next
            Next
        Next


        set_quant3 = 0
        Exit Function

ErrorHandler:
        ires = 1
        g_message = "計算に問題があります。(set_quant3)"
        set_quant3 = ires


    End Function
    ''' <summary>
    ''' Places the form 25 pixels from the top and 25 from the right edge of the MDI parent.
    ''' </summary>
    Private Sub frmStm_Quant3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Top = 25
        Me.Left = (g_frmMDIAnalysis.Width - Me.Width) - 25

    End Sub
    ''' <summary>
    ''' Clicking the form body or Frame1 brings the form to the front inside the MDI parent.
    ''' </summary>
    Private Sub frmStm_Quant3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click

        'ＭＤＩ内でフォームを最前面にする
        Me.Focus()

    End Sub
    Private Sub Frame1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame1.Click

        'ＭＤＩ内でフォームを最前面にする方法
        Me.Focus()

    End Sub

    ''' <summary>
    ''' Clears the global reference so other code can tell the form has closed.
    ''' </summary>
    Private Sub frmStm_Quant3_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        g_frmStm_Quant3 = Nothing
    End Sub

End Class
