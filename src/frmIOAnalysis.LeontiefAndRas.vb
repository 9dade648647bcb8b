' Builds the input-output analysis results that this form shows in shared result-grid and 3-D
' graph fields: a totalled matrix from leontief1 or leontief2, the unit structure, a decomposition
' of output change between two data pages, and RAS row and column multipliers with a coefficient
' matrix projected from them. Each button handler runs a chain of helpers that return 0 to stop.
' Data moves between steps through shared form arrays such as leon, adata, xdata, xtotal and
' result, sized by gindustry. Two-page analyses load page 1 and copy what they need into arrays
' ending in 1 before loading page 2, because the second pass refills the same arrays. Each handler
' that succeeds disposes any previous result window and opens a new one.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmIOAnalysis
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' sel picks the routine: 1 runs leontief1 and gets the "(I-A)" caption, and any other value
    ''' runs leontief2. Then the sel-chosen result in leon is copied into a (gindustry+2)-square
    ''' grid with name labels in row and column 0 and totals in the last row and column.
    ''' </summary>
    Private Sub repleonmatrix(ByRef sel As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim rc As Integer
        Dim sure() As Double
        Dim sumc() As Double

        Dim sumall As Double

        ' The chain stops at the first helper that returns 0, so nothing is written to the grid
        ' fields and no window opens on a failed step.
        rc = check()
        If rc = 0 Then Exit Sub

        rc = setpage(1)
        If rc = 0 Then Exit Sub

        rc = setdata()
        If rc = 0 Then Exit Sub

        rc = checktotal()
        If rc = 0 Then Exit Sub

        rc = setdataplus()
        If rc = 0 Then Exit Sub

        rc = inputmatrix()
        If rc = 0 Then Exit Sub

        rc = importindex()
        If rc = 0 Then Exit Sub


        If sel = 1 Then
            rc = leontief1()
        Else
            rc = leontief2()
        End If

        If rc = 0 Then Exit Sub


        ' sure collects row sums and sumc column sums. For example, with gindustry=2 and
        ' leon=[[1.2,0.1],[0.3,1.5]], sure becomes {1.3,1.8}, sumc becomes {1.5,1.6} and sumall
        ' becomes 3.1.
        ReDim sure(gindustry - 1)
        ReDim sumc(gindustry - 1)
        sumall = 0
        For i = 0 To gindustry - 1
            sure(i) = 0
            sumc(i) = 0
        Next i

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                sure(i) = sure(i) + leon(i, j)
                sumc(j) = sumc(j) + leon(i, j)
                sumall = sumall + leon(i, j)
            Next j

        Next i
        ' Row and column counts exclude the header at index 0, so the array is declared one larger
        ' in each dimension.
        g_resgridrow = gindustry + 1
        g_resgridcol = gindustry + 1
        ReDim g_resgriddata(gindustry + 1, gindustry + 1)
        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                g_resgriddata(i + 1, j + 1) = leon(i, j)
            Next j
        Next i
        For i = 0 To gindustry - 1
            g_resgriddata(gindustry + 1, i + 1) = sumc(i)
            g_resgriddata(i + 1, gindustry + 1) = sure(i)
        Next i
        g_resgriddata(gindustry + 1, gindustry + 1) = sumall
        For i = 0 To gindustry - 1
            g_resgriddata(i + 1, 0) = varname(i)
            g_resgriddata(0, i + 1) = varname(i)
        Next i
        g_resgriddata(gindustry + 1, 0) = "合計"
        g_resgriddata(0, gindustry + 1) = "合計"


        If sel = 1 Then
            g_resgridcaption = "(I-A)逆行列"
        Else
            g_resgridcaption = "(I-(I-M)A)逆行列"
        End If

        ' Any earlier result window is disposed first, so this form keeps only one result window
        ' at a time.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

    End Sub

    Private Sub cmdLMatrix_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLMatrix.Click
        ' repleonmatrix has no handler of its own, so a runtime error anywhere inside it is caught
        ' here and shown as a message.
        On Error GoTo ErrorHandler

        If optLeontief1.Checked = True Then
            Call repleonmatrix(1)
        Else
            Call repleonmatrix(2)
        End If

        Exit Sub

ErrorHandler:
        Call MsgBox("処理できません。", MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub


    Private Sub cmdUSGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUSGraph.Click
        Dim i As Integer
        Dim j As Integer

        On Error GoTo ErrorHandler


        ' unit_structure returns 0 to stop. On success its matrix in result is what gets graphed.
        If unit_structure() = 0 Then Exit Sub
        g_3Dgraphtype = 4

        g_3Dgraphrow = gindustry
        g_3Dgraphcol = gindustry

        ' The array has bounds gindustry by gindustry, so index 0 holds the labels and indices
        ' 1..gindustry hold the data.
        g_3Dgraphdata = New Object(g_3Dgraphrow, g_3Dgraphcol) {}

        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 0) = varname(i)
            For j = 0 To g_3Dgraphcol - 1
                ' Column headers are written only on the first row pass, since they are the same
                ' for every row.
                If i = 0 Then
                    g_3Dgraphdata(0, j + 1) = varname(j)
                End If
                ' Indices are swapped, so graph row i+1 shows column i of result. The grid from
                ' cmdUStructure shows result untransposed.
                g_3Dgraphdata(i + 1, j + 1) = result(j, i)
            Next j
        Next i

        g_3Dgraphcaption = "単位構造"
        If Not (IsNothing(g_frmView3D)) Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        g_frmView3D.forecolormode = 2
        g_frmView3D.pctGraph.Refresh()

        Exit Sub

ErrorHandler:
        Call MsgBox("処理できません。", MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub


    Private Sub cmdUStructure_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUStructure.Click
        Dim rc As Integer
        Dim i As Integer
        Dim j As Integer

        On Error GoTo ErrorHandler


        rc = unit_structure()
        If rc = 0 Then Exit Sub

        g_resgridrow = gindustry
        g_resgridcol = gindustry
        ReDim g_resgriddata(gindustry, gindustry)
        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                g_resgriddata(i + 1, j + 1) = result(i, j)
            Next j
        Next i

        For i = 0 To gindustry - 1
            g_resgriddata(i + 1, 0) = varname(i)
            g_resgriddata(0, i + 1) = varname(i)
        Next i

        g_resgridcaption = "単位構造"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

        Exit Sub

ErrorHandler:
        Call MsgBox("処理できません。", MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub


    ''' <summary>
    ''' Works out the page-1 coefficients adata(i,j)=xdata(i,j)/xtotal(j) and the page-2
    ''' coefficients adata2 from xdata2/xtotal2. A zero column total yields a zero column instead of
    ''' a division. Returns -1 on success and 0 after showing an error.
    ''' </summary>
    Public Function inputmatrix2() As Integer

        Dim i As Integer
        Dim j As Integer

        On Error GoTo ErrorHandler

        ReDim adata(gindustry - 1, gindustry - 1)
        ReDim adata2(gindustry - 1, gindustry - 1)

        For i = 0 To gindustry - 1
            ' A zero base-period total also zeroes that sector's page-2 total and column, so both
            ' periods leave out the same sector. The warning appears once for each such sector.
            If xtotal(i) = 0 Then
                MsgBox("基準時点の生産額で 0 になる項目を無視します。", MsgBoxStyle.Exclamation, "投入係数チェック")
                xtotal2(i) = 0
                For j = 0 To gindustry - 1
                    xdata2(j, i) = 0
                Next j
            End If
        Next i

        ' Row and column sums are taken after the zeroing above, so excluded sectors add nothing
        ' to them.
        ReDim sumr(gindustry - 1)
        ReDim sumc(gindustry - 1)

        For i = 0 To gindustry - 1
            sumr(i) = 0
            sumc(i) = 0
            For j = 0 To gindustry - 1
                sumr(i) = sumr(i) + xdata2(i, j)
                sumc(i) = sumc(i) + xdata2(j, i)
            Next j
        Next i

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                If xtotal(j) <> 0 Then
                    ' Example: xdata(0,1)=30 and xtotal(1)=150 give adata(0,1)=0.2.
                    adata(i, j) = xdata(i, j) / xtotal(j)
                Else
                    adata(i, j) = 0
                End If

                If xtotal2(j) <> 0 Then
                    adata2(i, j) = xdata2(i, j) / xtotal2(j)
                Else
                    adata2(i, j) = 0
                End If
            Next j
        Next i

        Return (-1)

ErrorHandler:
        Call MsgBox("投入係数行列の計算で問題が発生しました。", MsgBoxStyle.Exclamation)
        Return (0)

    End Function

    ''' <summary>
    ''' Iterative RAS scaling. adata1, the page-1 coefficients, is scaled in place until, valued at
    ''' the page-2 totals xtotal2, its row sums match sumr and its column sums match sumc from
    ''' xdata2. rvec and svec hold the products of all row and column factors. The caller's adata1
    ''' ends up overwritten by the scaled matrix. Returns -1 on success and 0 on failure.
    ''' </summary>
    Private Function RSVector() As Integer

        Dim i As Integer
        Dim j As Integer
        Dim difsum As Object
        Dim diff As Double
        Dim difadata() As Double
        Dim rk() As Double
        Dim sk() As Double
        Dim count As Integer
        Dim timeran As Integer
        Dim errorflag As Boolean

        ReDim difadata(gindustry - 1)
        ReDim rvec(gindustry - 1)
        ReDim svec(gindustry - 1)
        ReDim rk(gindustry - 1)
        ReDim sk(gindustry - 1)

        ' Starting at 1 makes rvec and svec running products of the factors applied on each pass.
        For i = 0 To gindustry - 1
            rvec(i) = 1
            svec(i) = 1
        Next i

        ReDim sumr(gindustry - 1)
        ReDim sumc(gindustry - 1)

        For i = 0 To gindustry - 1
            sumr(i) = 0
            sumc(i) = 0
            For j = 0 To gindustry - 1
                sumr(i) = sumr(i) + xdata2(i, j)
                sumc(i) = sumc(i) + xdata2(j, i)
            Next j
        Next i

        count = 0
        errorflag = False

        Do
            ' Row step: rk(i)=sumr(i)/Σj adata1(i,j)*xtotal2(j). Example: sumr(0)=60 against an
            ' implied 50 gives rk(0)=1.2, and row 0 is scaled by 1.2. An implied sum of zero gives
            ' factor 1, so that row is left unchanged.
            For i = 0 To gindustry - 1
                difadata(i) = 0
                For j = 0 To gindustry - 1
                    difadata(i) = difadata(i) + adata1(i, j) * xtotal2(j)
                Next j
                If difadata(i) <> 0 Then
                    rk(i) = sumr(i) / difadata(i)
                Else
                    rk(i) = 1
                End If
                rvec(i) = rvec(i) * rk(i)
            Next i

            For i = 0 To gindustry - 1
                For j = 0 To gindustry - 1
                    adata1(i, j) = rk(i) * adata1(i, j)
                Next j
            Next i

            ' Column step, done on the matrix already row-scaled: sk(i)=sumc(i)/(xtotal2(i)·Σj
            ' adata1(j,i)). Column i is then multiplied by sk(i).
            For i = 0 To gindustry - 1
                difadata(i) = 0
                For j = 0 To gindustry - 1
                    difadata(i) = difadata(i) + adata1(j, i) * xtotal2(i)
                Next j
                If difadata(i) <> 0 Then
                    sk(i) = sumc(i) / difadata(i)
                Else
                    sk(i) = 1
                End If
                svec(i) = svec(i) * sk(i)
            Next i

            For i = 0 To gindustry - 1
                For j = 0 To gindustry - 1
                    adata1(i, j) = adata1(i, j) * sk(j)
                Next j
            Next i

            ' Convergence is measured by the largest |factor-1| over all row and column factors of
            ' this pass. Iteration continues while it exceeds 0.001.
            difsum = 0
            For i = 0 To gindustry - 1
                diff = Math.Abs(rk(i) - 1)
                If diff > difsum Then
                    difsum = diff
                End If
            Next i

            For i = 0 To gindustry - 1
                diff = Math.Abs(sk(i) - 1)
                If diff > difsum Then
                    difsum = diff
                End If
            Next i

            ' Capping the loop at 500 passes ensures it ends even when the factors never settle.
            ' Hitting the cap reports an error and returns 0.
            count = count + 1
            If count > 500 Then
                errorflag = True
                Exit Do
            End If

        Loop While (difsum > 0.001)

        If errorflag = True Then
            MsgBox("RAS 法の計算で繰り返しが 500回を超えました。", MsgBoxStyle.Exclamation)
            Return (0)
        End If

        ' An empty txtRange means one period. A value whose CInt is 0 or less is rejected. Storing
        ' the value in the Integer timeran rounds any fraction.
        If txtRange.Text = "" Then
            timeran = 1
        ElseIf CInt(Val(txtRange.Text)) > 0 Then
            timeran = Val(txtRange.Text)
        Else
            MsgBox("２時点比較の間隔のエラーです。", MsgBoxStyle.Exclamation)
            Return (0)
        End If

        ' Taking the timeran-th root turns the total change into a change per period. Example:
        ' rvec=1.21 with timeran=2 gives 1.1.
        For i = 0 To gindustry - 1
            rvec(i) = rvec(i) ^ (1 / timeran)
            svec(i) = svec(i) ^ (1 / timeran)
        Next i

        Return (-1)

    End Function


    ''' <summary>
    ''' Splits the change in totals between page 1 and page 2. With ΔL=leon2-leon1, f the demand row
    ''' sums and Δf=f2-f1, it computes ΔL·f1 (structure), L1·Δf (demand) and ΔL·Δf (joint). Their
    ''' sum equals L2·f2-L1·f1 and is shown beside the actual change xtotal2-xtotal1.
    ''' </summary>
    Private Sub cmdFactor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFactor.Click
        Dim i As Integer
        Dim j As Integer
        Dim rc As Integer

        Dim leondata(,) As Double
        Dim demanddata() As Double
        Dim factor(,) As Double

        rc = check()
        If rc = 0 Then Exit Sub

        rc = setpage(1)
        If rc = 0 Then Exit Sub

        rc = setdata()
        If rc = 0 Then Exit Sub

        rc = checktotal()
        If rc = 0 Then Exit Sub
        rc = setdataplus()
        If rc = 0 Then Exit Sub

        rc = inputmatrix()
        If rc = 0 Then Exit Sub

        rc = leontief1()
        If rc = 0 Then Exit Sub

        ' Page-1 results are copied out here, because the page-2 pass below refills leon, xtotal
        ' and xdemand.
        ReDim xtotal1(gindustry - 1)

        ReDim xdemand11(gindustry - 1)

        ReDim leon1(gindustry - 1, gindustry - 1)

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                leon1(i, j) = leon(i, j)
            Next j
            xtotal1(i) = xtotal(i)
        Next i

        ' Final demand per sector is the sum of its tdemand demand columns.
        For i = 0 To gindustry - 1
            xdemand11(i) = 0
            For j = 0 To tdemand - 1
                xdemand11(i) = xdemand11(i) + xdemand(i, j)
            Next j
        Next i

        rc = setpage(2)
        If rc = 0 Then Exit Sub

        rc = setdata()
        If rc = 0 Then Exit Sub

        rc = checktotal()
        If rc = 0 Then Exit Sub

        rc = setdataplus()
        If rc = 0 Then Exit Sub

        rc = inputmatrix()
        If rc = 0 Then Exit Sub

        rc = leontief1()
        If rc = 0 Then Exit Sub


        ReDim xtotal2(gindustry - 1)

        ReDim xdemand21(gindustry - 1)

        ReDim leon2(gindustry - 1, gindustry - 1)

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                leon2(i, j) = leon(i, j)
            Next j
            xtotal2(i) = xtotal(i)
        Next i

        For i = 0 To gindustry - 1
            xdemand21(i) = 0
            For j = 0 To tdemand - 1
                xdemand21(i) = xdemand21(i) + xdemand(i, j)
            Next j
        Next i

        ReDim leondata(gindustry - 1, gindustry - 1)
        ReDim demanddata(gindustry - 1)

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                leondata(i, j) = leon2(i, j) - leon1(i, j)
            Next j
            demanddata(i) = xdemand21(i) - xdemand11(i)
        Next i

        ' Rows 0..gindustry-1 hold sectors and row gindustry holds column totals. Columns 0-2 hold
        ' the three parts, column 3 their sum and column 4 the actual change.
        ReDim factor(gindustry, 4)

        For i = 0 To gindustry - 1
            factor(i, 0) = 0
            factor(i, 1) = 0
            factor(i, 2) = 0
            For j = 0 To gindustry - 1
                factor(i, 0) = factor(i, 0) + leondata(i, j) * xdemand11(j)
                factor(i, 1) = factor(i, 1) + leon1(i, j) * demanddata(j)
                factor(i, 2) = factor(i, 2) + leondata(i, j) * demanddata(j)
            Next j
        Next i

        For i = 0 To gindustry - 1
            factor(i, 3) = 0
            For j = 0 To 2
                factor(i, 3) = factor(i, 3) + factor(i, j)
            Next j
            factor(i, 4) = xtotal2(i) - xtotal1(i)
        Next i

        For i = 0 To 4
            factor(gindustry, i) = 0
            For j = 0 To gindustry - 1
                factor(gindustry, i) = factor(gindustry, i) + factor(j, i)
            Next j
        Next i

        g_resgridrow = gindustry + 1
        g_resgridcol = 5
        ReDim g_resgriddata(gindustry + 1, 5)

        ' Factor rows, including the totals row, shift down by one and columns shift right by one
        ' to leave room for the labels.
        For j = 0 To 4
            For i = 0 To gindustry
                g_resgriddata(i + 1, j + 1) = factor(i, j)
            Next i
        Next j

        For i = 0 To gindustry - 1
            g_resgriddata(i + 1, 0) = varname(i)
        Next i
        g_resgriddata(gindustry + 1, 0) = "合計"

        g_resgriddata(0, 1) = "技術構造"
        g_resgriddata(0, 2) = "最終需要"
        g_resgriddata(0, 3) = "相乗変動"
        g_resgriddata(0, 4) = "合計変動"
        g_resgriddata(0, 5) = "実変動"

        g_resgridcaption = "生産量変化の要因分析"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

    End Sub

    ''' <summary>
    ''' Gathers the page-1 coefficients into adata1, and the page-2 flows, totals and coefficients
    ''' into xdata2, xtotal2 and adata2. It then runs RSVector and shows rvec and svec as a
    ''' gindustry-by-2 grid. Unlike the Leontief handlers, this chain does not call checktotal or
    ''' setdataplus.
    ''' </summary>
    Private Sub cmdRSVector_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRSVector.Click
        Dim i As Integer
        Dim j As Integer
        Dim rc As Integer

        rc = check()
        If rc = 0 Then Exit Sub

        rc = setpage(1)
        If rc = 0 Then Exit Sub

        rc = setdata()
        If rc = 0 Then Exit Sub

        rc = inputmatrix()
        If rc = 0 Then Exit Sub

        ' The copy is needed because the page-2 inputmatrix call refills adata, and RSVector reads
        ' page 1 from adata1.
        ReDim adata1(gindustry - 1, gindustry - 1)

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                adata1(i, j) = adata(i, j)
            Next j
        Next i

        rc = setpage(2)
        If rc = 0 Then Exit Sub

        rc = setdata()
        If rc = 0 Then Exit Sub

        rc = inputmatrix()
        If rc = 0 Then Exit Sub

        ReDim xdata2(gindustry - 1, gindustry - 1)
        ReDim xtotal2(gindustry - 1)
        ReDim adata2(gindustry - 1, gindustry - 1)

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                xdata2(i, j) = xdata(i, j)
                adata2(i, j) = adata(i, j)
            Next j
            xtotal2(i) = xtotal(i)
        Next i

        rc = RSVector()
        If rc = 0 Then Exit Sub

        g_resgridrow = gindustry
        g_resgridcol = 2
        ReDim g_resgriddata(gindustry, 2)
        For i = 0 To gindustry - 1
            g_resgriddata(i + 1, 1) = rvec(i)
            g_resgriddata(i + 1, 2) = svec(i)
        Next i
        For i = 0 To gindustry - 1
            g_resgriddata(i + 1, 0) = varname(i)
        Next i
        g_resgriddata(0, 1) = "R Vector"
        g_resgriddata(0, 2) = "S Vector"
        g_resgridcaption = "RAS法による代替・加工度変化"
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

    End Sub

    ''' <summary>
    ''' Follows the same two-page RAS preparation as cmdRSVector_Click, then raises the per-period
    ''' multipliers to the power fano from txtFuture. It projects
    ''' adata(i,j)=adata2(i,j)·rvec(i)·svec(j) and overwrites adata with the projection.
    ''' </summary>
    Public Sub cmdFMatrix_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFMatrix.Click
        Dim i As Integer
        Dim j As Integer
        Dim rc As Integer
        Dim fano As Integer

        rc = check()
        If rc = 0 Then Exit Sub

        rc = setpage(1)
        If rc = 0 Then Exit Sub

        rc = setdata()
        If rc = 0 Then Exit Sub

        rc = inputmatrix()
        If rc = 0 Then Exit Sub

        ReDim adata1(gindustry - 1, gindustry - 1)

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                adata1(i, j) = adata(i, j)
            Next j
        Next i

        rc = setpage(2)
        If rc = 0 Then Exit Sub

        rc = setdata()
        If rc = 0 Then Exit Sub

        rc = inputmatrix()
        If rc = 0 Then Exit Sub

        ReDim xdata2(gindustry - 1, gindustry - 1)
        ReDim xtotal2(gindustry - 1)
        ReDim adata2(gindustry - 1, gindustry - 1)
        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                xdata2(i, j) = xdata(i, j)
                adata2(i, j) = adata(i, j)
            Next j
            xtotal2(i) = xtotal(i)
        Next i

        rc = RSVector()
        If rc = 0 Then Exit Sub

        ' Val returns 0 for empty or non-numeric text, which the check below rejects. Negative
        ' values pass the check.
        fano = Val(txtFuture.Text)

        If fano = 0 Then
            MsgBox("求める時点を入力して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Example: rvec=1.1, svec=0.95 and fano=2 give 1.21 and 0.9025. A page-2 coefficient of
        ' 0.2 then projects to 0.2·1.21·0.9025=0.218405.
        For i = 0 To gindustry - 1
            rvec(i) = rvec(i) ^ fano
            svec(i) = svec(i) ^ fano
        Next i

        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                adata(i, j) = adata2(i, j) * rvec(i) * svec(j)
            Next j
        Next i

        g_resgridrow = gindustry
        g_resgridcol = gindustry
        ReDim g_resgriddata(gindustry, gindustry)
        For i = 0 To gindustry - 1
            For j = 0 To gindustry - 1
                g_resgriddata(i + 1, j + 1) = adata(i, j)
            Next j
        Next i
        For i = 0 To gindustry - 1
            g_resgriddata(i + 1, 0) = varname(i)
            g_resgriddata(0, i + 1) = varname(i)
        Next i
        ' The caption ends with the number of periods ahead taken from fano.
        g_resgridcaption = "投入行列の予測" & Format(fano) & "年後"

        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid

        g_frmResultGrid.set_format(1, 1, g_resgridrow, g_resgridcol, "0.000")

    End Sub
End Class
