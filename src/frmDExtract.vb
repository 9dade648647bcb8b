' Lets the user type a row-selection condition over the current page's columns and copies the
' matching rows into the shared result grid. The combo box, filled on load and on reset, appends
' quoted column references to the condition text. cmdOutput_Click calls stat_makedata, then
' set_data, which fills the per-column vuse flags and the per-row ruse flags, and then builds
' g_resgriddata from the rows whose flag is 1. change_data reads vuse, so its coding depends on
' set_data having run first. All page data is read from globals indexed by g_currentpage.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Public Class frmDExtract


    ''' <summary>
    ''' Per-row selection flags, 1 to include and 0 to skip, indexed from 0 for data row i+1 of
    ''' g_grid; sized and filled by set_data.
    ''' </summary>
    Private ruse() As Integer
    ''' <summary>
    ''' Copy of the current page built by change_data, with row 0 holding VARn headers and column 0
    ''' the row labels.
    ''' </summary>
    Private grid(,) As Object
    ''' <summary>
    ''' Number of distinct text values coded so far in cdata.
    ''' </summary>
    Private ncat As Integer
    ''' <summary>
    ''' Pairs of original text (row 0) and its numeric code (row 1), with room for at most 1001
    ''' entries.
    ''' </summary>
    Private cdata(,) As Object
    ''' <summary>
    ''' Per-column flags, 1 when the condition refers to that column, set by set_data.
    ''' </summary>
    Private vuse() As Integer

    ''' <summary>
    ''' Shows the form as an MDI child as soon as it is created, so callers only need New.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()


    End Sub

    ''' <summary>
    ''' Clears the global reference so that the next request creates a fresh form.
    ''' </summary>
    Private Sub frmDExtract_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        g_frmDExtract = Nothing

    End Sub

    Private Sub frmDExtract_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        ' Places the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        Dim i As Integer

        cmbVarName.Items.Clear()
        ' Each item is a three-digit column number, a dash, then the header, or varN for an
        ' unnamed column, e.g. "003-年収".
        For i = 1 To g_colnumber(g_currentpage)
            If g_grid(g_currentpage, 0, i) = "" Then
                cmbVarName.Items.Add(Format(i, "000") & "-var" & Format(i, ""))
            Else
                cmbVarName.Items.Add(Format(i, "000") & "-" & g_grid(g_currentpage, 0, i))
            End If
        Next i
        cmbVarName.Text = ""

        txtCondition.Text = ""

    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        g_frmSt_Set = New frmSt_Set

    End Sub

    Private Sub cmbVarName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVarName.SelectedIndexChanged

        If cmbVarName.SelectedIndex < 0 Then
            Exit Sub
        End If
        ' Len - 4 drops the three digits and the dash, so "003-年収" is appended as '003年収', the
        ' quoted number-plus-name form that set_data searches for.
        txtCondition.Text = txtCondition.Text & "'" & SLeft(cmbVarName.Text, 3) & SRight(cmbVarName.Text, Len(cmbVarName.Text) - 4) & "'"

    End Sub

    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click

        ' Any runtime error here, or a helper returning 1, shows g_message, which starts as the
        ' generic text set below and is replaced by set_data's bracket message when that check
        ' fails.
        On Error GoTo L1

        g_message = "データ抽出に問題があります。"

        Dim i, j, errcode As Integer
        ' rn is passed to stat_makedata; a return of 1 aborts with the current message.
        Dim rn As Integer = 100

        errcode = stat_makedata(rn)
        If errcode = 1 Then
            GoTo L1
        End If

        ' The row count is taken from gs_recnumber(0) after stat_makedata has run.
        Dim rnum As Integer = gs_recnumber(0)

        errcode = set_data()
        If errcode = 1 Then
            GoTo L1
        End If

        ' Counts selected rows for the caption and, in the packed layout, for the number of output
        ' rows.
        Dim csets As Integer = 0

        For i = 0 To rnum - 1
            If ruse(i) = 1 Then
                csets = csets + 1
            End If
        Next i

        ' Unchecked packs only the selected rows together; checked keeps every row in place and
        ' blanks the cells of rows that were not selected.
        If chkDAlign.Checked = False Then

            g_resgridrow = csets
            g_resgridcol = gs_varnumber
            ' Row 0 and column 0 hold headers, so data fills rows 1..csets and columns
            ' 1..gs_varnumber.
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            ' j1 is the next output row; with flags 0,1,1, rows 2 and 3 of g_grid land in output
            ' rows 1 and 2.
            Dim j1 As Integer = 0

            For j = 0 To gs_varnumber - 1
                ' Headers come from the columns listed in gs_vardata, so output columns follow
                ' that list rather than page order.
                g_resgriddata(0, j + 1) = g_grid(g_currentpage, 0, gs_vardata(j))
            Next j

            For i = 0 To rnum - 1
                If ruse(i) = 1 Then
                    g_resgriddata(j1 + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                    For j = 0 To gs_varnumber - 1
                        g_resgriddata(j1 + 1, j + 1) = g_grid(g_currentpage, i + 1, gs_vardata(j))
                    Next j
                    j1 = j1 + 1
                End If
            Next i

        Else

            g_resgridrow = rnum
            g_resgridcol = gs_varnumber
            ReDim g_resgriddata(g_resgridrow, g_resgridcol)

            For j = 0 To gs_varnumber - 1
                g_resgriddata(0, j + 1) = g_grid(g_currentpage, 0, gs_vardata(j))
            Next j

            For i = 0 To rnum - 1
                g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
                If ruse(i) = 1 Then
                    For j = 0 To gs_varnumber - 1
                        g_resgriddata(i + 1, j + 1) = g_grid(g_currentpage, i + 1, gs_vardata(j))
                    Next j
                Else
                    For j = 0 To gs_varnumber - 1
                        ' The row label is kept and the values blanked, so output rows still line
                        ' up with the source page.
                        g_resgriddata(i + 1, j + 1) = ""
                    Next j
                End If
            Next i


        End If
        g_resgridautodecimal = False

        ' The caption reports the selected count even in the aligned layout, where every row is
        ' output.
        g_resgridcaption = "抽出結果 " & Format(csets, "") & "件"
        If IsNothing(g_frmResultGrid) = False Then
            ' Replaces any open result grid form with a new one.
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid()

        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Function change_data() As Integer

        ' Build temporary numeric grid replacing text values by numbers for analysis

        On Error GoTo E1

        Dim errcode, i, j, ip, cut As Integer

        Dim rnum As Integer = g_rownumber(g_currentpage)
        Dim cnum As Integer = g_colnumber(g_currentpage)

        ' One extra row and column so that index 0 holds headers and labels.
        ReDim grid(rnum, cnum)
        ' Room for 1001 distinct text values; one more raises an error caught at E1, which returns
        ' 1.
        ReDim cdata(1, 1000)
        ncat = 0
        For i = 0 To rnum
            grid(i, 0) = g_grid(g_currentpage, i, 0)
        Next i

        For j = 1 To cnum
            grid(0, j) = "VAR" & Format(j, "")
        Next j

        ' Only columns flagged in vuse have their text coded; other columns are copied unchanged.
        For ip = 0 To cnum - 1
            If vuse(ip) = 1 Then
                For i = 0 To rnum - 1
                    Dim temp As String = g_grid(g_currentpage, i + 1, ip + 1)
                    ' Non-empty, non-numeric text gets a code shared by equal strings, compared
                    ' case-insensitively under Option Compare Text: 市街, 郊外, 市街 become 12345,
                    ' 12346, 12345.
                    If temp <> "" And IsNumeric(temp) = False Then
                        cut = 0
                        For j = 0 To ncat - 1
                            If cdata(0, j) = temp Then
                                grid(i + 1, ip + 1) = cdata(1, j)
                                cut = 1
                                Exit For
                            End If
                        Next j
                        If cut = 0 Then
                            cdata(0, ncat) = temp
                            cdata(1, ncat) = 12345 + ncat
                            grid(i + 1, ip + 1) = cdata(1, ncat)
                            ncat = ncat + 1
                        End If
                    Else
                        grid(i + 1, ip + 1) = g_grid(g_currentpage, i + 1, ip + 1)
                    End If
                Next i
            Else
                For i = 0 To rnum - 1
                    grid(i + 1, ip + 1) = g_grid(g_currentpage, i + 1, ip + 1)
                Next i
            End If
        Next ip


        ' Trims cdata to the codes actually assigned.
        ReDim Preserve cdata(1, ncat - 1)

        Return 0

E1:
        errcode = 1
        g_message = "文字列データの数字への変換に問題があります。(change_data)"
        Return errcode

    End Function

    Private Function set_data() As Integer

        ' Build inclusion flags and get expression for selection

        On Error GoTo E1

        Dim errcode, i, j, k, r, kt, ktest As Integer
        Dim vna(), vnb() As String

        Dim cnum As Integer = g_colnumber(g_currentpage)
        Dim rnum As Integer = g_rownumber(g_currentpage)
        ' Two spellings per column: column 3 named 年収 gives 'VAR3' and '003年収', with the name
        ' uppercased. The quotes keep 'VAR1' from matching inside 'VAR10'.
        ReDim vna(cnum - 1)
        ReDim vnb(cnum - 1)
        ReDim vuse(cnum - 1)
        ReDim ruse(rnum - 1)

        For j = 0 To g_colnumber(g_currentpage) - 1
            If g_grid(g_currentpage, 0, j + 1) <> "" Then
                vna(j) = "'VAR" & Format(j + 1, "") & "'"
                vnb(j) = "'" & Format(j + 1, "000") & UCase(g_grid(g_currentpage, 0, j + 1)) & "'"
            Else
                vna(j) = "'VAR" & Format(j + 1, "") & "'"
                vnb(j) = "'" & Format(j + 1, "000") & "VAR" & Format(j + 1, "") & "'"
            End If
        Next j

        Dim expA As String = txtCondition.Text
        Dim expw As String = expA
        ' A condition that is empty after DelSpace selects every row and skips parsing.
        expw = DelSpace(expw)
        If expw = "" Then
            For j = 0 To rnum - 1
                ruse(j) = 1
            Next j
            Return 0
        End If

        Dim kakko As Integer = InStr(expA, "{", CompareMethod.Text)
        Dim kakko2 As Integer = InStr(expA, "}", CompareMethod.Text)
        Dim hdou As Integer = InStr(expA, "!=", CompareMethod.Text)
        ' Braces and != are rejected, and the message tells the user to use [ ] and <>.
        If kakko > 0 Or kakko2 > 0 Or hdou > 0 Then
            g_message = "使えるカッコは [ ]、≠ は <> です。"
            GoTo E1
        End If

        expA = set_expB(expA)

        For j = 0 To g_colnumber(g_currentpage) - 1
            ' Both spellings are searched before rewriting, so a column counts as used if either
            ' form appeared; text comparison ignores case against the uppercased header. The long
            ' form is then passed to change_string with 'VARn' as the replacement, leaving one
            ' spelling for row substitution.
            kt = InStr(expA, vna(j), CompareMethod.Text)
            ktest = InStr(expA, vnb(j), CompareMethod.Text)
            If ktest > 0 Then
                expA = change_string(expA, vnb(j), vna(j))
            End If
            Dim numv As Integer = kt + ktest
            If numv > 0 Then
                vuse(j) = 1
            Else
                vuse(j) = 0
            End If
        Next j


        ' Each row gets a fresh copy of the condition with each used column's 'VARn' replaced by
        ' that row's cell text, e.g. 'VAR3'>=600 becomes 720>=600 for a cell holding 720.
        For i = 0 To rnum - 1
            Dim exp1 As String = expA
            r = 0
            For k = 0 To g_colnumber(g_currentpage) - 1
                If vuse(k) = 1 Then
                    Dim chr As String = g_grid(g_currentpage, i + 1, k + 1)
                    ' An empty cell in any referenced column excludes the row without evaluating
                    ' the condition.
                    If chr = "" Then
                        r = 1
                        Exit For
                    Else
                        exp1 = change_string(exp1, vna(k), chr)
                    End If
                End If
            Next k

            If r = 1 Then
                ruse(i) = 0
            Else
                ' Only a valexpB result of 1 selects the row; any other value excludes it.
                Dim eret As Integer = valexpB(exp1)
                If eret = 1 Then
                    ruse(i) = 1
                Else
                    ruse(i) = 0
                End If
            End If

        Next i

        Return 0

E1:
        ' g_message is set here only by the bracket check; other runtime errors leave the caller's
        ' message.
        errcode = 1
        Return errcode

    End Function

    Private Sub cmdExplain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExplain.Click

        Dim message As String

        message = "データ抽出解説"
        ' The help text is written one line per resprint call, then a result text window titled 解説
        ' is opened at 520 by 300.
        resprint(message)
        message = ""
        resprint(message)
        message = "条件式"
        resprint(message)
        message = "例1 変数代入を使った場合"
        resprint(message)
        message = "　'001 地域'=市街 & '003 年収'>=600"
        resprint(message)
        message = "例2 変数名を直接書き込む場合"
        resprint(message)
        message = "　'地域'=1 & '年収'>=600"
        resprint(message)
        message = "例3 変数番号を直接書き込む場合"
        resprint(message)
        message = "　'var1'<>1 & ['年収'>=600 | '支出'>=50]"
        resprint(message)
        message = "等号は =、不等号は <, <=, >, >=, <>"
        resprint(message)
        message = "論理積は &、論理和は |、式の括弧は[ ] を用い、否定は ![論理式]です。"
        resprint(message)

        message = ""
        resprint(message)
        message = "抽出条件には変数代入を使うのが確実です。"
        resprint(message)
        message = "'変数名'でも'var番号'でも、どちらでも使えます。"
        resprint(message)
        message = "同じ変数名があるときは、前の方が優先です。"
        resprint(message)

        message = ""
        resprint(message)
        message = "文字列検索をする場合、"
        resprint(message)
        message = "明らかな文字列を比較する場合、'var1'=市 や 'var1'>市 のように使えます。"
        resprint(message)
        message = "数字を文字列として使う場合、'var1'>'1 のように先頭に ' を付けます。"
        resprint(message)
        message = "全角数字は、数字としては半角と同じですが、文字としては違います。"
        resprint(message)

        message = ""
        resprint(message)
        message = "部分文字列を検索するときは、>(>=)か<(<=)を使います。"
        resprint(message)
        message = ">と>=、<と<=は同じです。"
        resprint(message)
        message = "'var1'>s では 'var1'はsを含むと読みます。"
        resprint(message)

        message = ""
        resprint(message)
        message = "空白の入ったデータの検索はできません。"
        resprint(message)
        message = "予めデータの方の空白を削除して下さい。"
        resprint(message)

        message = ""
        resprint(message)
        message = "何かデータがある場合を抽出するには、'var1'=any を使います。"
        resprint(message)
        message = "抽出条件に何も書かない場合はすべて選択します。"
        resprint(message)

        g_restextcaption = "解説"

        If IsNothing(g_frmResultText) = False Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText

        g_frmResultText.Width = 520
        g_frmResultText.Height = 300

    End Sub

    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.Click

        ' Only the condition text is emptied; the flags from the last extraction stay until the
        ' next output.
        txtCondition.Text = ""

    End Sub

    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click

        Dim i As Integer

        ' Rebuilds the variable list the same way as on load, picking up any changed column
        ' headers.
        cmbVarName.Items.Clear()
        For i = 1 To g_colnumber(g_currentpage)
            If g_grid(g_currentpage, 0, i) = "" Then
                cmbVarName.Items.Add(Format(i, "000") & "-var" & Format(i, ""))
            Else
                cmbVarName.Items.Add(Format(i, "000") & "-" & g_grid(g_currentpage, 0, i))
            End If
        Next i
        cmbVarName.Text = ""

    End Sub
End Class
