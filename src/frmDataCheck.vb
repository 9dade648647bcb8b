' Counts six properties for every variable's values and shows them as a table in a fresh result
' grid window. The form is an MDI child. Its Set button opens frmSt_Set. Output first calls
' stat_makedata, then reads gs_varnumber, gs_recnumber(0), gs_data and gs_varname. It fills the
' g_resgrid globals and replaces any open frmResultGrid. Option Compare Text makes string
' comparisons here follow text order and ignore case, including the duplicate test for categories.
Option Compare Text
Public Class frmDataCheck
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub

    Private Sub frmDataCheck_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_frmDataCheck = Nothing
    End Sub

    Private Sub frmDataCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 25
        ' Places the form against the right edge of the MDI parent, 25 pixels in from it.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        'st_setを初期画面へ
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click
        ' Any runtime error in the calculation jumps to the message box showing g_message.
        On Error GoTo errorhandler
        g_message = "データチェックに問題があります。"
        Dim i, j, k As Integer, irow, ivar As Integer
        Dim array_n As Integer
        Dim zcol As Integer
        Dim zrow As Integer
        Dim rc As Integer

        zcol = 1000
        zrow = 100
        rc = stat_makedata(zrow)
        ' A return value of 1 ends the handler with no output and no message.
        If rc = 1 Then Exit Sub

        ivar = gs_varnumber
        irow = gs_recnumber(0)
        ' Per variable, p holds: 0 the distinct-value count or -1, 1 and 2 the numeric counts
        ' split by zencheck, 3 the non-numeric count, 4 the whitespace-only count and 5 the empty
        ' count.
        Dim p(ivar - 1, 5) As Integer
        Dim a_array(irow - 1) As Object
        Dim selcnt As Integer


        For i = 0 To ivar - 1
            ReDim a_array(irow - 1)
            array_n = 0
            For j = 0 To irow - 1
                If gs_data(j, i) <> "" Then
                    selcnt = 0
                    For k = 0 To array_n - 1
                        ' Linear search over values already seen, so the cost grows with the
                        ' square of the number of distinct values.
                        If a_array(k) = gs_data(j, i) Then selcnt = 1 : Exit For
                    Next
                    If selcnt = 0 Then
                        a_array(array_n) = gs_data(j, i)
                        array_n = array_n + 1
                        ' The 1001st distinct value makes array_n 1001, which exceeds zcol. The
                        ' count is then stored as -1 and the scan for this variable stops.
                        If array_n > zcol Then array_n = -1 : Exit For
                    End If
                End If
            Next
            p(i, 0) = array_n
            'unknown
            k = 0
            For j = 0 To irow - 1
                If gs_data(j, i) <> "" Then
                    If IsNumeric(gs_data(j, i)) And zencheck(CStr(gs_data(j, i))) = False Then
                        k = k + 1
                    End If
                End If
            Next j
            p(i, 1) = k
            'number count
            k = 0
            For j = 0 To irow - 1
                If gs_data(j, i) <> "" Then
                    If IsNumeric(gs_data(j, i)) And zencheck(CStr(gs_data(j, i))) Then
                        k = k + 1
                    End If
                End If
            Next j
            p(i, 2) = k
            'string count
            k = 0
            For j = 0 To irow - 1
                If gs_data(j, i) <> "" Then
                    ' Numeric cells are split by zencheck and all other non-empty cells land here,
                    ' so p(i,1)+p(i,2)+p(i,3) equals the number of non-empty cells.
                    If IsNumeric(gs_data(j, i)) = False Then
                        k = k + 1
                    End If
                End If
            Next j
            p(i, 3) = k
            'space count
            k = 0
            Dim zen_s As String
            For j = 0 To irow - 1
                If gs_data(j, i) <> "" Then
                    zen_s = CStr(gs_data(j, i))
                    zen_s = DelSpace(zen_s)
                    zen_s = DelSpacezen(zen_s)
                    ' A cell counts when nothing is left after DelSpace and DelSpacezen.
                    If zen_s = "" Then k = k + 1
                End If
            Next j
            p(i, 4) = k
            'Blank count
            k = 0
            For j = 0 To irow - 1
                ' Empty cells are skipped by every other count and only counted here.
                If gs_data(j, i) = "" Then
                    k = k + 1
                End If
            Next j
            p(i, 5) = k
        Next i

        '6カラム分のデータチェック結果
        g_resgridrow = ivar
        g_resgridcol = 6
        ' Bounds are inclusive. Row 0 is the header and column 0 holds variable names, so three
        ' variables give a 4 by 7 table.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For j = 0 To ivar - 1
            g_resgriddata(j + 1, 0) = gs_varname(j)
        Next j
        g_resgriddata(0, 1) = "分類数"
        g_resgriddata(0, 2) = "半角数字数"
        g_resgriddata(0, 3) = "全角数字数"
        g_resgriddata(0, 4) = "非数字数"
        g_resgriddata(0, 5) = "空白数"
        g_resgriddata(0, 6) = "欠損値数"

        For j = 0 To ivar - 1
            If p(j, 0) = -1 Then
                ' The -1 marker from the category count is shown as ">1000".
                g_resgriddata(j + 1, 1) = ">1000"
            Else
                g_resgriddata(j + 1, 1) = p(j, 0)
            End If

            For i = 1 To 5
                g_resgriddata(j + 1, i + 1) = p(j, i)
            Next i
        Next j
        g_resgridcaption = "データチェック"
        If IsNothing(g_frmResultGrid) = False Then
            ' Any existing result grid is disposed, so only one is open after this runs.
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        Exit Sub
errorhandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
