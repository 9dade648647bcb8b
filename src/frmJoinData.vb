' Joins several groups of columns from the selected data into one table, matched on a key column.
' The user types group sizes into txtNVar as comma-separated numbers, and set_ndiv turns them into
' ndiv and nvar, which both button handlers then read. Each handler loads data through
' stat_makedata and gathers the distinct non-empty keys from the first column of each group. It
' then sorts those keys as numbers or as text and builds one row per key. The key check lists each
' group's key cell, while the output copies each group's remaining columns and can drop rows that
' have an empty cell. Both handlers publish their table through the g_resgrid globals and a new
' frmResultGrid.
Option Compare Text
Option Strict Off
Option Explicit On

Public Class frmJoinData
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Number of column groups, set by set_ndiv and read by both button handlers.
    ''' </summary>
    Dim ndiv As Integer
    ''' <summary>
    ''' Column count of each group, in input order; after a successful set_ndiv it holds exactly
    ''' ndiv entries.
    ''' </summary>
    Dim nvar() As Integer
    Public Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        ' The form shows itself as an MDI child when it is constructed, so callers only need to
        ' create it.
        Me.Show()
    End Sub

    Private Sub frmJoinData_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' Clearing the global reference keeps it from pointing at a disposed form.
        g_frmJoinData = Nothing

    End Sub

    Private Sub frmJoinData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Top = 25
        ' Places the form near the top right of the MDI parent with a 25 pixel margin.
        Left = g_frmMDIAnalysis.Width - Width - 25

    End Sub

    Private Sub cmdSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set()
    End Sub

    ''' <summary>
    ''' Parses txtNVar and returns 0 on success or 1 on failure, leaving the reason in g_message.
    ''' For example, "3,2,4" gives nvar = {3,2,4} and ndiv = 3, while a lone "5" gives ndiv = 1 and
    ''' is rejected. When mode is 1, each group must also have at least two columns: the key plus at
    ''' least one value.
    ''' </summary>
    Private Function set_ndiv(ByVal mode As Integer) As Integer

        On Error GoTo label0

        ' Room for up to 101 groups; more parts overflow the array and fall to label0.
        ReDim nvar(100)
        Dim i As Integer
        Dim sp As Integer
        Dim ctxt As String
        Dim part As String
        ctxt = txtNVar.Text

        ndiv = 0
        part = ""
        sp = InStr(1, ctxt, ",", 1)
        Do While sp > 0
            part = SLeft(ctxt, sp - 1)
            ' Option Strict Off converts the text to Integer here, so a non-numeric or empty part
            ' such as the gap in "3,,2" raises an error and goes to label0.
            nvar(ndiv) = part
            ndiv = ndiv + 1
            ctxt = SRight(ctxt, Len(ctxt) - sp)
            sp = InStr(1, ctxt, ",", 1)
        Loop
        nvar(ndiv) = ctxt
        ndiv = ndiv + 1
        If ndiv = 1 Then
            g_message = "変数は2組以上です。(set_ndiv)"
            set_ndiv = 1
            Exit Function
        End If
        '1組の変数が2以上か？
        If mode = 1 Then
            For i = 0 To ndiv - 1
                If nvar(i) <= 1 Then
                    g_message = "変数の１組の数は2以上です。(set_ndiv)"
                    set_ndiv = 1
                    Exit Function
                End If
            Next
        End If

        ' Trims the array so its upper bound matches ndiv.
        ReDim Preserve nvar(ndiv - 1)
        set_ndiv = 0
        Exit Function
label0:
        g_message = "変数の組指定に問題があります。"
        set_ndiv = 1
    End Function

    Private Function keys_equal(ByVal key As Object, ByVal cell As Object) As Boolean
        ' In string mode the comparison follows Option Compare Text, so "ab" and "AB" are the same
        ' key.
        If chkKeyStr.Checked = True Then Return CStr(key) = CStr(cell)
        ' In numeric mode an empty cell never matches, so CDbl is never given "".
        If CStr(cell) = "" Then Return False
        ' Numeric keys match by value, so "1" and "1.0" are the same key. A non-numeric cell
        ' raises an error in the caller.
        Return CDbl(key) = CDbl(cell)
    End Function

    ''' <summary>
    ''' Lists, for each distinct key, the key cell each group holds. Mode 0 lets a group be just its
    ''' key column.
    ''' </summary>
    Private Sub cmdKeyCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyCheck.Click

        On Error GoTo label1
        g_message = "データキー結合の処理に問題があります。"

        Dim i As Integer
        Dim j As Integer
        Dim f As Integer
        Dim ret As Integer
        ret = set_ndiv(0)
        If ret = 1 Then GoTo label1

        Dim check As Integer
        check = 100
        ret = stat_makedata(check)
        If ret = 1 Then GoTo label1

        Dim varspan() As Integer
        Dim kflg As Integer
        Dim nk As Integer
        Dim nkey() As Object
        Dim dkey() As Double
        Dim ckey() As String
        Dim knrm As Integer
        Dim keyx() As Integer
        Dim ksp As Integer
        Dim isp As Integer
        Dim resdata(,) As Object
        Dim ret2 As Integer

        ' varspan holds the first column index of each group. For example, nvar {3,2} gives
        ' varspan {0,3}, and the 5 columns must equal gs_varnumber.
        ReDim varspan(ndiv - 1)
        varspan(0) = 0
        For j = 1 To ndiv - 1
            varspan(j) = varspan(j - 1) + nvar(j - 1)
        Next j
        If gs_varnumber <> varspan(ndiv - 1) + nvar(ndiv - 1) Then
            g_message = "選択変数数と指定列数の合計が異なります。"
            GoTo label1
        End If

        ' Upper bound on distinct keys: every record of every group holding a different key.
        knrm = gs_recnumber(0) * ndiv
        ReDim nkey(knrm - 1)
        nk = 0
        ' Linear search per cell collects each key once, in first-seen order, skipping empty
        ' cells.
        For j = 0 To ndiv - 1
            isp = varspan(j)
            For i = 0 To gs_recnumber(0) - 1
                If CStr(gs_data(i, isp)) <> "" Then
                    kflg = 0
                    For ksp = 0 To nk - 1
                        If keys_equal(nkey(ksp), gs_data(i, isp)) Then
                            kflg = 1
                            Exit For
                        End If
                    Next ksp
                    If kflg = 0 Then
                        nkey(nk) = gs_data(i, isp)
                        nk = nk + 1
                    End If
                End If
            Next i
        Next j
        'キーのあるレコード数nk
        ReDim Preserve nkey(nk - 1)
        ReDim keyx(nk - 1)
        ' Numeric mode copies keys into Double; a key that is not a number raises an error and
        ' shows the generic message.
        If chkKeyStr.Checked = False Then
            ReDim dkey(nk - 1)
            For i = 0 To nk - 1
                dkey(i) = nkey(i)
            Next i
            ' rdbKey1 chooses the check value passed to the sort.
            If rdbKey1.Checked = True Then
                check = 0
                ret = bubble_sort(nk, dkey, keyx, check)
            Else
                check = 1
                ret = bubble_sort(nk, dkey, keyx, check)
            End If
            ' The sorted values replace the first-seen order in nkey.
            For i = 0 To nk - 1
                nkey(i) = dkey(i)
            Next i
        Else
            ReDim ckey(nk - 1)
            For i = 0 To nk - 1
                ckey(i) = nkey(i)
            Next i
            If rdbKey1.Checked = True Then
                ret2 = str_bubble_sort(nk, ckey, keyx, 0)
            Else
                ret2 = str_bubble_sort(nk, ckey, keyx, 1)
            End If
            For i = 0 To nk - 1
                nkey(i) = ckey(i)
            Next i
        End If
        'resultgrid
        ReDim resdata(nk - 1, ndiv)
        ' Column 0 holds the key, and column j + 1 holds group j's key cell.
        For i = 0 To nk - 1
            resdata(i, 0) = nkey(i)
        Next i
        ' Each key is compared against every record of each group. A second match within one group
        ' stops with a message giving the 1-based row number.
        For j = 0 To ndiv - 1
            isp = varspan(j)
            For i = 0 To nk - 1
                For f = 0 To gs_recnumber(0) - 1
                    If keys_equal(nkey(i), gs_data(f, isp)) Then
                        ' An unset Object converts to "", which marks the slot as not yet filled.
                        If CStr(resdata(i, j + 1)) = "" Then
                            resdata(i, j + 1) = gs_data(f, isp)
                        Else
                            g_message = "キーが2重登録されています。" & gs_varname(isp) & " : " _
                                & Format(f + 1, "") & "行目" & "［" & nkey(i) & "］"
                            GoTo label1
                        End If
                    End If
                Next f
            Next i
        Next j
        ' Resultdatagridview
        g_resgridrow = nk
        ' One column for the key plus one per group.
        g_resgridcol = ndiv + 1

        ' Row 0 holds the headers and column 0 the 1-based row numbers, so data starts at (1,1).
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "キー"
        For j = 0 To ndiv - 1
            isp = varspan(j)
            g_resgriddata(0, j + 2) = gs_varname(isp)
        Next j

        For i = 0 To nk - 1
            g_resgriddata(i + 1, 0) = Format(i + 1, "")
            For j = 0 To ndiv
                g_resgriddata(i + 1, j + 1) = resdata(i, j)
            Next j
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "キーチェック"

        ' Any open result grid is disposed and a new one is created after the globals are filled.
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()

        Exit Sub

label1:
        MsgBox(g_message, 48)
    End Sub

    ''' <summary>
    ''' Joins the value columns of each group on their key. Mode 1 guarantees each group has at
    ''' least one value column.
    ''' </summary>
    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click

        On Error GoTo label1
        g_message = "データキー結合の処理に問題があります。"

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim f As Integer
        Dim ret As Integer
        ret = set_ndiv(1)
        If ret = 1 Then GoTo label1

        Dim check As Integer
        check = 100
        ret = stat_makedata(check)
        If ret = 1 Then GoTo label1

        Dim varspan() As Integer
        Dim kflg As Integer
        Dim nk As Integer
        Dim nkey() As Object
        Dim dkey() As Double
        Dim ckey() As String
        Dim knrm As Integer
        Dim keyx() As Integer
        Dim ksp As Integer
        Dim isp As Integer
        Dim resdata(,) As Object
        Dim ret2 As Integer

        Dim isp2 As Integer

        ReDim varspan(ndiv - 1)
        varspan(0) = 0
        For j = 1 To ndiv - 1
            varspan(j) = varspan(j - 1) + nvar(j - 1)
        Next j
        If gs_varnumber <> varspan(ndiv - 1) + nvar(ndiv - 1) Then
            g_message = "選択変数数と指定列数の合計が異なります。"
            GoTo label1
        End If

        knrm = gs_recnumber(0) * ndiv
        ReDim nkey(knrm - 1)
        nk = 0
        For j = 0 To ndiv - 1
            isp = varspan(j)
            For i = 0 To gs_recnumber(0) - 1
                If CStr(gs_data(i, isp)) <> "" Then
                    kflg = 0
                    For ksp = 0 To nk - 1
                        If keys_equal(nkey(ksp), gs_data(i, isp)) Then
                            kflg = 1
                            Exit For
                        End If
                    Next ksp
                    If kflg = 0 Then
                        nkey(nk) = gs_data(i, isp)
                        nk = nk + 1
                    End If
                End If
            Next i
        Next j
        'キーのあるレコード数nk
        ReDim Preserve nkey(nk - 1)
        ReDim keyx(nk - 1)
        If chkKeyStr.Checked = False Then
            ReDim dkey(nk - 1)
            For i = 0 To nk - 1
                dkey(i) = nkey(i)
            Next i
            If rdbKey1.Checked = True Then
                check = 0
                ret = bubble_sort(nk, dkey, keyx, check)
            Else
                check = 1
                ret = bubble_sort(nk, dkey, keyx, check)
            End If
            For i = 0 To nk - 1
                nkey(i) = dkey(i)
            Next i
        Else
            ReDim ckey(nk - 1)
            For i = 0 To nk - 1
                ckey(i) = nkey(i)
            Next i
            If rdbKey1.Checked = True Then
                ret2 = str_bubble_sort(nk, ckey, keyx, 0)
            Else
                ret2 = str_bubble_sort(nk, ckey, keyx, 1)
            End If
            For i = 0 To nk - 1
                nkey(i) = ckey(i)
            Next i
        End If

        ' The key column plus each group's columns other than its key. For example, nvar {3,2}
        ' gives 1 + 2 + 1 = 4.
        Dim ncol As Integer
        ncol = 1
        For j = 0 To ndiv - 1
            ncol = ncol + (nvar(j) - 1)
        Next j

        ReDim resdata(nk - 1, ncol - 1)
        For i = 0 To nk - 1
            resdata(i, 0) = nkey(i)
        Next i
        ' isp2 is the output column where the current group's values begin.
        isp2 = 1
        For j = 0 To ndiv - 1
            isp = varspan(j)
            For i = 0 To nk - 1
                ' kflg marks that this key already matched a record in this group. The check sits
                ' inside the k loop, which always runs at least once under mode 1.
                kflg = 0
                For f = 0 To gs_recnumber(0) - 1
                    If keys_equal(nkey(i), gs_data(f, isp)) Then
                        ' Copies the columns after the group's key column into the output.
                        For k = 0 To nvar(j) - 2
                            If kflg = 0 Then
                                resdata(i, isp2 + k) = gs_data(f, isp + k + 1)
                            Else
                                g_message = "キーが2重登録されています。" & gs_varname(isp) & " : " _
                                    & Format(f + 1, "") & "行目" & "［" & nkey(i) & "］"
                                GoTo label1
                            End If
                        Next k
                        kflg = 1
                    End If
                Next f
            Next i

            ' Moves the output position past this group's value columns.
            isp2 = isp2 + nvar(j) - 1
        Next j
        ' Keeps only rows with no empty cell. ntemp is stored column by column because ReDim
        ' Preserve can resize only the last dimension.
        If rdbNul1.Checked = True Then 'null1
            Dim ntemp(,) As Object
            Dim counter As Integer
            Dim nulflg As Integer
            ReDim ntemp(ncol - 1, nk - 1)
            counter = 0
            For i = 0 To nk - 1
                nulflg = 0
                For j = 0 To ncol - 1
                    If CStr(resdata(i, j)) = "" Then
                        nulflg = 1
                        Exit For
                    End If
                Next j
                If nulflg = 0 Then
                    For j = 0 To ncol - 1
                        ntemp(j, counter) = resdata(i, j)
                    Next j
                    counter = counter + 1
                End If
            Next i
            ' The row count shrinks to the rows kept.
            nk = counter
            ReDim Preserve ntemp(ncol - 1, nk - 1)
            ' Rebuilds resdata in row-major order from the kept rows.
            ReDim resdata(nk - 1, ncol - 1)
            For i = 0 To nk - 1
                For j = 0 To ncol - 1
                    resdata(i, j) = ntemp(j, i)
                Next j
            Next i
        End If

        ' Resultdatagridview
        g_resgridrow = nk
        g_resgridcol = ncol

        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "キー"

        ' Headers name each value column and skip the group's key column; the +1 allows for the
        ' row-number column 0.
        isp2 = 1
        For j = 0 To ndiv - 1
            isp = varspan(j)
            For k = 0 To nvar(j) - 2
                g_resgriddata(0, isp2 + k + 1) = gs_varname(isp + k + 1)
            Next k
            isp2 = isp2 + nvar(j) - 1
        Next j

        ' Copies rows into the grid, shifted by one row for the headers and one column for the row
        ' numbers.
        For i = 0 To nk - 1
            g_resgriddata(i + 1, 0) = Format(i + 1, "")
            For j = 0 To ncol - 1
                g_resgriddata(i + 1, j + 1) = resdata(i, j)
            Next j
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "データキー結合"

        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        ' The previous result grid is replaced, as in the key check.
        g_frmResultGrid = New frmResultGrid()

        Exit Sub

label1:
        MsgBox(g_message, 48)
    End Sub
End Class
