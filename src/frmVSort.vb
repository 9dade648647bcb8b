' Lets the user reorder either the columns of the current sheet (g_pagesort = 0) or the sheets
' themselves (g_pagesort = 1), inside the analysis MDI window. Load and Reset fill the list with
' entries of the form "NNN-name", where NNN is the item's original 1-based position. Top, Up and
' Down only rearrange list entries. OK reads the NNN prefixes back as the new order and rewrites
' the on-screen grid and the global g_grid arrays to match. Option Compare Text makes the name
' matching in OK ignore case.
Option Compare Text

Public Class frmVSort

    Public Sub New()

        InitializeComponent()

        ' The analysis window must already exist, because the form attaches itself to it and shows
        ' itself from its own constructor.
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()

    End Sub

    '****************************************************************************
    '* Name    : frmVSort_Disposed
    '*
    '* Content : 終了処理
    '*
    '* Date    : 2008/9/1
    '*
    '****************************************************************************
    '----- Form Disposed -----
    Private Sub frmVSort_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed

        ' Clears the global reference so it no longer points at this disposed form.
        Main.g_frmSort = Nothing

    End Sub

    '****************************************************************************
    '* Name    : frmVSort_Load
    '*
    '* Content : 初期設定    
    '*
    '* Date    : 2008/9/1
    '*
    '****************************************************************************
    Private Sub frmVSort_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim k As Integer

        Me.Top = 50
        Me.Left = 600

        '*** リストに要素をセット ***

        lstVar.Items.Clear()

        ' cmdOK later reads the three-digit prefix as the original column number and the text
        ' after the hyphen as the name, so both parts must keep this layout. For example, an
        ' unnamed column 3 becomes "003-var3".
        If g_pagesort = 0 Then

            For k = 1 To g_colnumber(g_currentpage)
                If CStr(g_grid(g_currentpage, 0, k)) <> "" Then
                    lstVar.Items.Add(Format(k, "000") + "-" & g_grid(g_currentpage, 0, k))
                Else
                    lstVar.Items.Add(Format(k, "000") + "-var" + Format(k, ""))
                End If
            Next

        ElseIf g_pagesort = 1 Then

            ' Sheets are indexed from 0 but numbered from 1 in the list, and a sheet's name is
            ' taken from cell (0, 0) of that sheet.
            For k = 0 To g_pagenumber - 1
                If CStr(g_grid(k, 0, 0)) <> "" Then
                    lstVar.Items.Add(Format(k + 1, "000") + "-" & g_grid(k, 0, 0))
                Else
                    lstVar.Items.Add(Format(k + 1, "000") + "-sheet" + Format(k + 1, ""))
                End If
            Next
        End If

    End Sub

    '****************************************************************************
    '* Name    : cmdTop_Click
    '*
    '* Content : 選択項目を先頭に移動
    '*
    '* Date    : 2008/9/1
    '*
    '****************************************************************************
    '-----TOP-----
    Private Sub cmdTop_Click(sender As Object, e As EventArgs) Handles cmdTop.Click

        ' Any runtime error just ends the handler, leaving the list unchanged.
        On Error GoTo ErrPart

        Dim selnum As Integer
        Dim sortstr As String

        ' selnum > 0 rejects both "no selection" (-1) and an entry already at the top. The text is
        ' saved before RemoveAt so it can be reinserted.
        selnum = lstVar.SelectedIndex
        If selnum > 0 Then
            sortstr = lstVar.Text
            lstVar.Items.RemoveAt(selnum)
            lstVar.Items.Insert(0, sortstr)
            lstVar.SelectedIndex = 0
        End If

        Exit Sub

ErrPart:
    End Sub

    '****************************************************************************
    '* Name    : cmdUp_Click
    '*
    '* Content : 選択項目を１つ上に移動
    '*
    '* Date    : 2008/9/1
    '*
    '****************************************************************************
    '-----UP-----
    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click

        On Error GoTo ErrPart

        Dim selnum As Integer
        Dim sortstr As String

        selnum = lstVar.SelectedIndex
        If selnum > 0 Then
            sortstr = lstVar.Text
            lstVar.Items.RemoveAt(selnum)
            ' For example, selected index 2 is removed and reinserted at 1, and the selection
            ' follows it.
            lstVar.Items.Insert(selnum - 1, sortstr)
            lstVar.SelectedIndex = selnum - 1
        End If

        Exit Sub

ErrPart:
    End Sub

    '****************************************************************************
    '* Name    : cmdDown_Click
    '*
    '* Content : 選択項目を１つ下に移動
    '*
    '* Date    : 2008/9/1
    '*
    '****************************************************************************
    Private Sub cmdDown_Click(sender As Object, e As EventArgs) Handles cmdDown.Click

        On Error GoTo ErrPart

        Dim selnum As Integer
        Dim sortstr As String

        selnum = lstVar.SelectedIndex
        ' The upper bound rejects the last entry. With 5 items, selnum 4 is ignored and selnum 3
        ' moves to 4.
        If selnum >= 0 And selnum < (lstVar.Items.Count - 1) Then
            sortstr = lstVar.Text
            lstVar.Items.RemoveAt(selnum)
            lstVar.Items.Insert(selnum + 1, sortstr)
            lstVar.SelectedIndex = selnum + 1
        End If
        Exit Sub

ErrPart:
    End Sub

    '****************************************************************************
    '* Name    : cmdOK_Click
    '*
    '* Content : 並び替えの実行
    '*
    '* Date    : 2008/9/1
    '*
    '****************************************************************************
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        ' Any error jumps to funcerror, which shows whatever g_message holds at that moment, so
        ' the message is set before each check.
        On Error GoTo funcerror

        Dim k, kk, tk, kt, km, pn As Integer
        Dim tmpgrid(,) As Object
        Dim temp2grid(,) As Object
        Dim coln, rown As Integer
        Dim tm, tm1 As String

        Dim pagenum() As Integer
        Dim colnum() As Integer
        Dim sgrid(,,) As Object
        Dim pagecomment(,) As String
        Dim pagesortnum As Integer


        If g_pagesort = 0 Then
            g_message = "変数の並び替えに問題があります。"
        ElseIf g_pagesort = 1 Then
            g_message = "sheetの並び替えに問題があります。"
        End If


        '***********************
        '***** ページ内で並び替え *****
        '***********************

        If g_pagesort = 0 Then

            coln = g_colnumber(g_currentpage)
            rown = g_rownumber(g_currentpage)
            ' g_edsortdata maps each new column position 1..coln to its original column number.
            ' Index 0 is kept 0 so the row-header column maps to itself.
            ReDim g_edsortdata(coln)

            '*** リストチェック　***

            kt = lstVar.Items.Count

            ' A list that no longer matches the sheet's column count cannot describe a valid
            ' order. The user is asked to press Reset.
            If coln <> kt Then
                g_message = "リスト要素の数がデータと異なります。再設定して下さい。"
                GoTo funcerror
            End If

            For k = 0 To kt - 1

                ' Mid from position 5 drops the "NNN-" prefix. The name is accepted if it matches
                ' any header, or the "varK" fallback used for blank headers. This only checks that
                ' each name exists; it does not check that prefixes are distinct.
                tm1 = Mid(lstVar.Items.Item(k), 5)

                km = 0
                For kk = 0 To coln - 1

                    tm = g_grid(g_currentpage, 0, kk + 1)
                    If tm = "" Then tm = "var" + Format(kk + 1, "")

                    If tm1 = tm Then
                        km = 1
                        Exit For
                    End If

                Next

                If km = 0 Then
                    g_message = "リスト要素と変数名が異なります。再設定して下さい。"
                    GoTo funcerror
                End If

            Next

            '*** データ配列を保存 ***

            ReDim tmpgrid(rown, coln)
            ReDim temp2grid(rown, coln)

            tmpgrid(0, 0) = g_frmGridEdit.grdData.TopLeftHeaderCell.Value
            For kk = 0 To coln - 1
                tmpgrid(0, kk + 1) = g_frmGridEdit.grdData.Columns(kk).HeaderCell.Value
            Next
            For tk = 0 To rown - 1
                tmpgrid(tk + 1, 0) = g_frmGridEdit.grdData.Rows(tk).HeaderCell.Value
            Next
            For tk = 0 To rown - 1
                For kk = 0 To coln - 1
                    tmpgrid(tk + 1, kk + 1) = g_frmGridEdit.grdData.Item(kk, tk).Value
                Next
            Next


            For k = 0 To rown
                For kk = 0 To coln
                    temp2grid(k, kk) = g_grid(g_currentpage, k, kk)
                Next
            Next

            g_edsortdata(0) = 0
            For kk = 0 To coln - 1
                ' The three-digit prefix, taken through SLeft and converted with Val, gives the
                ' original column number, so "007-x" yields 7.
                g_edsortdata(kk + 1) = Val(SLeft(lstVar.Items.Item(kk), 3))
            Next


            '*** データ再配置 ***

            g_frmGridEdit.grdData.TopLeftHeaderCell.Value = tmpgrid(0, 0)
            For kk = 0 To coln - 1
                ' Example: a list ordered "003-c", "001-a", "002-b" gives g_edsortdata = {0, 3, 1,
                ' 2}, so new column 1 takes the header and cells of original column 3.
                g_frmGridEdit.grdData.Columns(kk).HeaderCell.Value = tmpgrid(0, g_edsortdata(kk + 1))
            Next
            For tk = 0 To rown - 1
                g_frmGridEdit.grdData.Rows(tk).HeaderCell.Value = tmpgrid(tk + 1, 0)
            Next

            For tk = 0 To rown - 1
                For kk = 0 To coln - 1
                    ' grdData.Item takes the column index first, then the row.
                    g_frmGridEdit.grdData.Item(kk, tk).Value = tmpgrid(tk + 1, g_edsortdata(kk + 1))
                Next kk
            Next tk

            ' sort array with tmp array

            For tk = 0 To rown
                For kk = 0 To coln
                    ' The loops start at 0, so header row 0 is reordered too. Column 0 stays in
                    ' place because g_edsortdata(0) is 0.
                    g_grid(g_currentpage, tk, kk) = temp2grid(tk, g_edsortdata(kk))
                Next kk
            Next tk


            '*****************************
            '***** ページ単位のの並び替え *****
            '*****************************

        ElseIf g_pagesort = 1 Then

            ' The list must describe the current sheets; if sheets changed after the list was
            ' filled, Reset rebuilds it.
            If lstVar.Items.Count <> g_pagenumber Then
                g_message = "リスト要素の数がデータと異なります。再設定して下さい。"
                GoTo funcerror
            End If

            ' Every sheet's row count, column count, cells and comments are copied out first,
            ' because the ReDim statements below, lacking Preserve, clear the global arrays.
            ReDim pagenum(g_pagenumber - 1)
            ReDim colnum(g_pagenumber - 1)
            ReDim sgrid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
            ReDim pagecomment(g_pagenumber - 1, 1)

            For pn = 0 To g_pagenumber - 1
                pagenum(pn) = g_rownumber(pn)
                colnum(pn) = g_colnumber(pn)
                For k = 0 To g_rownumber(pn)
                    For kk = 0 To g_colnumber(pn)
                        sgrid(pn, k, kk) = g_grid(pn, k, kk)
                    Next
                Next
                pagecomment(pn, 0) = g_pagecomment(pn, 0)
                pagecomment(pn, 1) = g_pagecomment(pn, 1)
            Next

            ReDim g_grid(g_pagenumber - 1, g_maxrownumber, g_maxcolnumber)
            ReDim g_pagecomment(g_pagenumber - 1, 1)
            ReDim g_rownumber(g_pagenumber - 1)
            ReDim g_colnumber(g_pagenumber - 1)

            For pn = 0 To g_pagenumber - 1
                ' pagesortnum is the 1-based original sheet number, so new position pn receives
                ' old sheet pagesortnum - 1. For example, a list "002-B", "001-A" puts old sheet 1
                ' at position 0.
                pagesortnum = Val(SLeft(lstVar.Items.Item(pn), 3))
                g_rownumber(pn) = pagenum(pagesortnum - 1)
                g_colnumber(pn) = colnum(pagesortnum - 1)

                ' Row and column 0 are included, so headers and the sheet name in cell (0, 0) move
                ' with the sheet.
                For k = 0 To g_rownumber(pn)
                    For kk = 0 To g_colnumber(pn)
                        g_grid(pn, k, kk) = sgrid(pagesortnum - 1, k, kk)
                    Next
                Next
                g_pagecomment(pn, 0) = pagecomment(pagesortnum - 1, 0)
                g_pagecomment(pn, 1) = pagecomment(pagesortnum - 1, 1)

            Next pn

            ' Any pending cell edit is ended before change_page is called with the view reset to
            ' the first sheet.
            g_frmGridEdit.grdData.EndEdit()

            g_currentpage = 0

            g_frmGridEdit.change_page()

            For pn = 0 To g_pagenumber - 1
                ' Each entry is renumbered so its prefix matches its new position. The last Len -
                ' 3 characters, which hold the hyphen and name, are kept through SRight.
                lstVar.Items.Item(pn) = Format(pn + 1, "000") + SRight(lstVar.Items.Item(pn), Len(lstVar.Items.Item(pn)) - 3)
            Next pn

        End If

        ' The form closes only when the reorder succeeds. After an error it stays open so the user
        ' can press Reset and try again.
        Me.Close()

        Exit Sub

funcerror:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    '****************************************************************************
    '* Name    : cmdReset_Click
    '*
    '* Content : リスト再設定
    '*
    '* Date    : 2008/9/1
    '*
    '****************************************************************************
    '-----再設定-----
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click

        Dim k As Integer

        ' Reset rebuilds the list exactly as Load does, restoring the original order and
        ' discarding any moves made so far.
        lstVar.Items.Clear()

        If g_pagesort = 0 Then

            For k = 1 To g_colnumber(g_currentpage)
                If CStr(g_grid(g_currentpage, 0, k)) <> "" Then
                    lstVar.Items.Add(Format(k, "000") + "-" & g_grid(g_currentpage, 0, k))
                Else
                    lstVar.Items.Add(Format(k, "000") + "-var" + Format(k, ""))
                End If
            Next k

        ElseIf g_pagesort = 1 Then

            For k = 0 To g_pagenumber - 1
                If CStr(g_grid(k, 0, 0)) <> "" Then
                    lstVar.Items.Add(Format(k + 1, "000") + "-" & g_grid(k, 0, 0))
                Else
                    lstVar.Items.Add(Format(k + 1, "000") + "-sheet" + Format(k + 1, ""))
                End If
            Next k

        End If

    End Sub

End Class
