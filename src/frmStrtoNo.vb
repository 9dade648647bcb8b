' Turns text values in the shared data table into numbers chosen by their order in a list.
' cmdSetVar_Click gathers every distinct non-empty value from all columns into the category array
' and the lstVar list. The user then reorders or deletes entries with the Top, Up, Down and Delete
' buttons. cmdRun_Click replaces each cell with its list position and shows the result grid. The
' ncategory field is shared by these handlers and is meant to equal the list's item count. Option
' Compare Text makes every string comparison here case-insensitive.
Option Compare Text

Public Class frmStrtoNo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Count of categories currently in lstVar; cmdRun_Click reads exactly this many list items.
    ''' </summary>
    Dim ncategory As Integer
    Dim category() As String

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'MDI の子フォームにする。
        Me.MdiParent = g_frmMDIAnalysis

        Show()
    End Sub

    Private Sub frmStrtoNo_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clears the global reference so a later caller can tell the form is gone.
        g_frmStrtoNo = Nothing
    End Sub

    Private Sub frmStrtoNo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo hell

        Me.Top = 25
        ' Places the form 25 pixels from the top and right edges of the MDI parent.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        Exit Sub
hell:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub

    Private Sub cmdSetVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetVar.Click
        Dim i As Integer, j As Integer, icate, iflag, ir As Integer

        On Error GoTo hell
        g_message = "リストの設定に問題があります。"

        Dim nsample As Integer = 100
        ' A return value of 1 from stat_makedata stops the handler before the list is touched.
        ir = stat_makedata(nsample)
        If ir = 1 Then Exit Sub

        Dim m As Integer = gs_varnumber
        Dim n As Integer = gs_recnumber(0)
        ncategory = 0
        ' n*m is an upper bound on the number of distinct values, so the array can never overflow.
        ReDim category(n * m - 1)

        For j = 0 To m - 1
            For i = 0 To n - 1
                iflag = 0
                ' Linear search of the categories found so far; under Option Compare Text, "a" and
                ' "A" count as one category and the first spelling seen is kept.
                For icate = 0 To ncategory - 1
                    If category(icate) = gs_data(i, j) Then
                        iflag = 1
                        Exit For
                    End If
                Next icate
                ' Empty cells are never added as a category.
                If iflag = 0 And CStr(gs_data(i, j)) <> "" Then
                    category(ncategory) = gs_data(i, j)
                    ncategory = ncategory + 1
                End If
            Next i
        Next j

        Me.lstVar.Items.Clear()
        For icate = 0 To ncategory - 1
            Me.lstVar.Items.Add(category(icate))
        Next icate

        Exit Sub
hell:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        Dim i As Integer, j As Integer, k As Integer
        Dim icate As Integer, iflag As Integer, nvar As Integer, nrow As Integer
        Dim vc() As String
        Dim imax As Integer

        On Error GoTo hell
        g_message = "リストの出力に問題があります。"
        ' Only the first ncategory list items are used as the order.
        imax = ncategory
        If imax = 0 Then
            g_message = "先に設定でリストボックスにカテゴリを入れて順番を決めて下さい。"

            GoTo hell
        End If

        nvar = gs_varnumber
        nrow = gs_recnumber(0)

        g_resgridrow = nrow
        g_resgridcol = nvar
        ' Row 0 holds the column headers and column 0 holds the record names, so data cells are
        ' shifted by one in both directions.
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        For i = 0 To nrow - 1
            g_resgriddata(i + 1, 0) = gs_recname1(i)
        Next i

        For j = 0 To nvar - 1
            g_resgriddata(0, j + 1) = gs_varname(j) & "_No"
        Next j

        '新しい順番を作成
        ReDim vc(imax - 1)

        For icate = 0 To imax - 1
            vc(icate) = lstVar.Items(icate)
        Next icate

        For k = 0 To nvar - 1
            For i = 0 To nrow - 1
                iflag = 0
                For icate = 0 To imax - 1

                    ' With three categories A, B, C, the cell "C" (icate = 2) becomes 3 by
                    ' default, 2 when numbering from 0, 1 when reversed, and 0 when reversed and
                    ' numbered from 0.
                    If gs_data(i, k) = vc(icate) Then
                        If chkRev.Checked = False Then
                            If Not chkFrom0.Checked Then
                                g_resgriddata(i + 1, k + 1) = icate + 1
                            Else
                                g_resgriddata(i + 1, k + 1) = icate
                            End If
                        Else
                            If Not chkFrom0.Checked Then
                                g_resgriddata(i + 1, k + 1) = imax - icate
                            Else
                                g_resgriddata(i + 1, k + 1) = imax - icate - 1
                            End If
                        End If

                        iflag = 1
                        Exit For
                    End If


                Next icate
                ' Cells that match no list entry, including empty ones, are left blank.
                If iflag = 0 Then
                    g_resgriddata(i + 1, k + 1) = ""
                End If
            Next i
        Next k

        g_resgridcaption = "文字から数字変換"

        ' Any earlier result window is disposed, so only one result grid exists at a time.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid
        Exit Sub
hell:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTop.Click
        On Error GoTo hell

        Dim i As Integer = Me.lstVar.SelectedIndex
        Dim s As String
        If i > 0 Then
            ' lstVar.Text is the selected item, which is moved to the front.
            s = Me.lstVar.Text
            Me.lstVar.Items.RemoveAt(i)
            Me.lstVar.Items.Insert(0, s)
            Me.lstVar.SelectedIndex = 0
        End If
        Exit Sub
hell:
    End Sub

    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        ' 一項目繰り上げ

        On Error GoTo hell

        Dim i As Integer = Me.lstVar.SelectedIndex
        Dim s As String
        If i > 0 Then
            s = Me.lstVar.Text
            Me.lstVar.Items.RemoveAt(i)
            Me.lstVar.Items.Insert(i - 1, s)
            Me.lstVar.SelectedIndex = i - 1
        End If
        Exit Sub
hell:
    End Sub

    Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        ' 一項目繰り下げ

        On Error GoTo hell

        Dim i As Integer = Me.lstVar.SelectedIndex
        Dim s As String
        ' The last item cannot move down.
        If i >= 0 And i < Me.lstVar.Items.Count - 1 Then
            s = Me.lstVar.Text
            Me.lstVar.Items.RemoveAt(i)
            Me.lstVar.Items.Insert(i + 1, s)
            Me.lstVar.SelectedIndex = i + 1
        End If
        Exit Sub
hell:

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo hell

        Dim i As Integer = Me.lstVar.SelectedIndex
        ' Deleting an item that is not last keeps the same index, so the next item becomes
        ' selected.
        If i >= 0 And i < Me.lstVar.Items.Count - 1 Then
            Me.lstVar.Items.RemoveAt(i)
            Me.lstVar.SelectedIndex = i
        ElseIf i > 0 And i = Me.lstVar.Items.Count - 1 Then
            Me.lstVar.Items.RemoveAt(i)
            Me.lstVar.SelectedIndex = i - 1
        ElseIf i = 0 And i = Me.lstVar.Items.Count - 1 Then
            Me.lstVar.Items.RemoveAt(i)
        End If
        ' The count drops only when something was selected, which keeps ncategory equal to the
        ' item count.
        If i >= 0 Then ncategory = ncategory - 1
        Exit Sub
hell:
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The count is raised together with the added item so that cmdRun_Click includes it.
        lstVar.Items.Add("dummy")
        ncategory = ncategory + 1

    End Sub
End Class
