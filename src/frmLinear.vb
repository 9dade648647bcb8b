' Runs a linear programming (simplex) solver on the current grid page inside the analysis MDI
' window, and converts that page to and from a text expression. Each solve button maps the display
' option buttons to rep, sets the iteration count in maxstep, refreshes the variable and condition
' labels, copies the page into glp_table through set_lptable, then calls rep_simplex1 or
' rep_simplex2. maxstep is kept on the form between clicks, so Prev and Next step relative to the
' last request. A zero result or a runtime error shows g_message in a message box. With Option
' Compare Text, string comparisons such as textrow = "1" ignore case.
Option Compare Text

#Region "Imports ステートメント"

Imports VB = Microsoft.VisualBasic

#End Region

Friend Class frmLinear
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Iteration count passed to the solver. It is 0 after Load and after the initial table, and
    ''' 1000 after Last or Result, so a Prev click after Last asks for 999.
    ''' </summary>
    Dim maxstep As Integer
    Dim textdata(,) As String

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The MDI parent is set before Show so the form opens inside the analysis window.
        MdiParent = Main.g_frmMDIAnalysis
        Show()
    End Sub

    '線形計画法解
    Private Sub cmdLast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLast.Click
        Dim ret As Integer
        Dim rep As Integer

        On Error GoTo OnError

        'lpsimplex(step,rep)
        ' step:反復回数(最終:1000)
        '    rep:見分数の表示(0:小数,1:帯分数,2:初期単体表,3:仮分数)
        g_message = "処理できません。"

        ' If no option button is checked, rep keeps its default of 0. Load checks optRep1, so one
        ' option is normally selected.
        If optRep1.Checked = True Then
            rep = 0
        ElseIf optRep2.Checked = True Then
            rep = 1
        ElseIf optRep3.Checked = True Then
            rep = 3
        End If


        ' 1000 is used as the cap for running through to the final table.
        maxstep = 1000
        set_var()

        ret = set_lptable()

        ' set_lptable returns 0 only from its error handler, so this exits without the message
        ' box.
        If ret = 0 Then
            Exit Sub
        End If

        ' A zero result jumps to OnError and shows g_message, which the solver may have replaced
        ' with its own text.
        ret = rep_simplex1(maxstep, rep)
        If ret = 0 Then
            GoTo OnError
        End If
        Exit Sub
OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)


    End Sub

    Private Sub cmdPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrev.Click
        Dim ret As Integer
        Dim rep As Integer

        On Error GoTo OnError

        'lpsimplex(step,rep)
        ' step:反復回数前から
        ' 　　　　　　グローバル変数　maxstep 　使用
        '    rep:見分数の表示(0:小数,1:帯分数,2:初期単体表,3:仮分数)
        g_message = "処理できません。"

        If optRep1.Checked = True Then
            rep = 0
        ElseIf optRep2.Checked = True Then
            rep = 1
        ElseIf optRep3.Checked = True Then
            rep = 3
        End If

        ' The count never goes below 0: 3 becomes 2, and 0 stays 0.
        If maxstep > 0 Then
            maxstep = maxstep - 1
        End If
        set_var()

        ret = set_lptable()
        If ret = 0 Then
            Exit Sub
        End If


        ret = rep_simplex1(maxstep, rep)
        If ret = 0 Then
            GoTo OnError
        End If

        Exit Sub
OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        Dim ret As Integer
        Dim rep As Integer

        On Error GoTo OnError


        'lpsimplex(step,rep)
        'step:反復回数後から
        '    rep:見分数の表示(0:小数,1:帯分数,2:初期単体表,3:仮分数)
        g_message = "処理できません。"

        If optRep1.Checked = True Then
            rep = 0
        ElseIf optRep2.Checked = True Then
            rep = 1
        ElseIf optRep3.Checked = True Then
            rep = 3
        End If



        ' There is no upper bound here, so Next after Last requests 1001.
        maxstep = maxstep + 1
        set_var()

        ret = set_lptable()
        If ret = 0 Then
            Exit Sub
        End If


        ret = rep_simplex1(maxstep, rep)
        If ret = 0 Then
            GoTo OnError
        End If

        Exit Sub
OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdResult_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResult.Click
        Dim ret As Integer
        Dim rep As Integer

        On Error GoTo OnError


        'lpsimplex(step,rep)
        'step:反復回数(最終：1000預定）
        '   rep:見分数の表示(0:小数,1:帯分数,2:初期単体表,3:仮分数)
        g_message = "処理できません。"

        If optRep1.Checked = True Then
            rep = 0
        ElseIf optRep2.Checked = True Then
            rep = 1
        ElseIf optRep3.Checked = True Then
            rep = 3
        End If


        maxstep = 1000
        set_var()


        ret = set_lptable()
        If ret = 0 Then
            Exit Sub
        End If

        ' Same setup as Last, but the result comes from rep_simplex2.
        ret = rep_simplex2(maxstep, rep)

        If ret = 0 Then
            GoTo OnError
        End If

        Exit Sub
OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdSimplex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSimplex.Click
        Dim ret As Integer
        Dim rep As Integer

        On Error GoTo OnError


        'lpsimplex(step,rep)
        'step:反復回数(最終:1000)
        '   rep:見分数の表示(0:小数,1:帯分数,2:初期単体表,3:仮分数)
        g_message = "処理できません。"

        If optRep1.Checked = True Then
            rep = 0
        ElseIf optRep2.Checked = True Then
            rep = 1
        ElseIf optRep3.Checked = True Then
            ' Unlike the other buttons, the third option maps to 2 here (initial table) instead of
            ' 3, and it pairs with maxstep 0.
            rep = 2
        End If

        maxstep = 0
        set_var()

        ret = set_lptable()
        If ret = 0 Then
            Exit Sub
        End If


        ret = rep_simplex1(maxstep, rep)
        If ret = 0 Then
            GoTo OnError
        End If

        Exit Sub
OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    Private Sub frmLinear_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Places the form at the top right of the MDI window, leaving a 25-pixel margin.
        Me.Top = 0
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25

        '列数，行数をラベルにセット
        lblVar.Text = Format(g_colnumber(g_currentpage) - 2)
        ' Columns 1 to colnum-2 hold variables and row 0 holds names, so a page with 5 columns and
        ' 4 rows shows 3 variables and 3 conditions.
        lblCond.Text = Format(g_rownumber(g_currentpage) - 1)

        optRep1.Checked = True   'Simplex表　小数表示

        maxstep = 0

        ' The base-entry and base-exit choices go into the globals only when the form loads.
        If chkBaseIn.Checked Then
            g_basisin = 1
        Else
            g_basisin = 0
        End If

        If chkBaseOut.Checked Then
            g_basisout = 1
        Else
            g_basisout = 0
        End If

    End Sub

    Private Sub frmLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()
    End Sub

    Private Sub fraRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fraRep.Click
        Me.Focus()
    End Sub

    Private Sub fraProb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Focus()

    End Sub

    Private Sub frmLinear_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference so it no longer points at the closed form.
        g_frmLinear = Nothing
    End Sub

    ''' <summary>
    ''' Copies the current page into glp_table and its size globals, returning 1 on success. On an
    ''' error the handler exits with the default value 0.
    ''' </summary>
    Private Function set_lptable() As Integer

        Dim rownum As Integer
        Dim i, j As Integer


        On Error GoTo OnError

        g_message = "線形計画表の設定ができません。"
        '行数，列数の設定
        rownum = g_rownumber(g_currentpage)
        glp_rownumber = rownum

        '列数の設定
        glp_colnumber = g_colnumber(g_currentpage)

        '内部のsimplex表の設定
        ReDim glp_table(glp_rownumber, glp_colnumber)

        For i = 0 To glp_rownumber
            For j = 0 To glp_colnumber
                glp_table(i, j) = g_grid(g_currentpage, i, j)
            Next
        Next

        Return 1
OnError:
        Exit Function
    End Function

    '双対問題生成ボタン
    Private Sub cmdDual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDual.Click

        Dim ret As Integer


        On Error GoTo OnError
        g_message = "処理できません。"

        ' make_dual returning 0 shows g_message, as a runtime error does.
        ret = make_dual()
        If ret = 0 Then

            GoTo OnError
        End If

        Return

OnError:

        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

    End Sub

    Private Sub cmdRoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRoad.Click

        ' Only refreshes the labels from the current page's row and column counts.
        set_var()

    End Sub

    '緩和変数の設定
    Private Sub set_var()
        '列数，行数をラベルにセット
        lblVar.Text = Format(g_colnumber(g_currentpage) - 2)
        lblCond.Text = Format(g_rownumber(g_currentpage) - 1)


    End Sub
    '主問題右前から入れ
    Private Sub rdBinFront_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        g_basisin = 0
    End Sub
    '主問題右後ろから入れ
    Private Sub rdBinBack_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        g_basisin = 1
    End Sub
    '主問題左前から出す
    Private Sub rdBoutFront_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        g_basisout = 0
    End Sub
    '主問題左後ろから出す
    Private Sub rdBoutBack_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        g_basisout = 1
    End Sub

    ''' <summary>
    ''' Replaces the text editor with a fresh form. If g_teditchange is 1, the user must confirm
    ''' first, and Cancel keeps the existing editor and its text.
    ''' </summary>
    Private Sub cmdTEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTEdit.Click
        On Error GoTo OnError
        Dim ret As Integer

        g_message = "処理できません。"

        If IsNothing(g_frmTextEdit) = False Then
            If g_teditchange = 1 Then
                ret = MsgBox("編集中のデータを消去してもよろしいですか？", MsgBoxStyle.OkCancel)
                If ret = MsgBoxResult.Ok Then
                    ' The old form is disposed before the new one is assigned, so only one editor
                    ' form stays in use.
                    g_frmTextEdit.Dispose()
                    g_frmTextEdit = New frmTextEdit
                Else
                    Exit Sub
                End If
            Else
                g_frmTextEdit.Dispose()
                g_frmTextEdit = New frmTextEdit
            End If
        Else
            g_frmTextEdit = New frmTextEdit
        End If
        Exit Sub
OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Parses the editor text into the glp_ globals with set_lpexpression, then writes them to the
    ''' current grid page with set_currentgrid. The grid editor form is created first if it does not
    ''' exist.
    ''' </summary>
    Private Sub cmdTextIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextIn.Click
        On Error GoTo OnError
        Dim ret As Integer


        g_message = "処理できません。"


        If IsNothing(g_frmGridEdit) = True Then
            g_frmGridEdit = New frmGridEdit
        End If
        Dim texteditdata As String
        texteditdata = g_frmTextEdit.txtData.Text

        ret = set_lpexpression(texteditdata)
        If ret = 1 Then
        Else
            ' A parse failure exits without showing g_message; only a grid write failure reaches
            ' OnError.
            Exit Sub
        End If

        ret = set_currentgrid(glp_rownumber, glp_colnumber, glp_table)
        If ret = 1 Then
        Else
            GoTo OnError
        End If

        Exit Sub

OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Rebuilds the editor text from the grid, producing one expression line per row and then a
    ''' non-negativity line.
    ''' </summary>
    Private Sub cmdTextOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextOut.Click
        On Error GoTo OnError
        Dim txtresult, textrow, mainrow, c2, c3 As String
        Dim rownum, colnum As Integer
        Dim i, j, ret As Integer
        Dim f As Integer
        Dim filename As String
        filename = ""
        rownum = g_rownumber(g_currentpage)
        colnum = g_colnumber(g_currentpage)


        ' One slot is created per variable column, so index i refers to grid column i+1.
        Dim con(colnum - 3) As Integer
        Dim var(colnum - 3) As String


        g_message = "処理できません。"

        ' A name ending in "!" loses the mark and gets con 0, which leaves it out of the final >=0
        ' line. For example, "y!" is written as "y" and is not listed.
        For i = 0 To colnum - 3

            filename = g_grid(g_currentpage, 0, i + 1)
            If SRight(filename, 1) = "!" Then
                var(i) = SLeft(filename, Len(filename) - 1)
                con(i) = 0
            Else
                var(i) = filename
                con(i) = 1
            End If

        Next

        mainrow = ""
        For i = 1 To rownum
            ' f records whether this row already has a term, so the first term gets no leading
            ' "+". Coefficients 2, -1, 3 on x, y, z give "2*x-y+3*z".
            f = 0
            For j = 1 To colnum - 2
                textrow = CStr(g_grid(g_currentpage, i, j))

                c3 = var(j - 1)
                If f = 0 Then
                    ' Empty or zero coefficients add nothing. A first term keeps its own sign, so
                    ' -2 on x gives "-2*x".
                    If (textrow = "") Or (textrow = "0") Then
                        c2 = ""

                    Else
                        If textrow = "1" Then
                            c2 = c3
                            f = 1
                        ElseIf textrow = "-1" Then
                            c2 = "-" & c3
                            f = 1

                        Else
                            c2 = textrow & "*" & c3
                            f = 1
                        End If
                    End If
                ElseIf f = 1 Then
                    If (textrow = "") Or (textrow = "0") Then
                        c2 = ""

                    Else
                        If textrow = "1" Then
                            c2 = "+" & c3

                        ElseIf textrow = "-1" Then
                            c2 = "-" & c3
                        ElseIf Val(textrow) > 0 Then
                            c2 = "+" & textrow & "*" & c3
                        ElseIf Val(textrow) < 0 Then
                            c2 = textrow & "*" & c3
                        End If
                    End If

                End If
                mainrow = mainrow & c2
            Next
            ' Column colnum-1 holds the constant. Empty or zero becomes a space, a positive number
            ' gets "+" unless it already starts with one ("5" becomes "+5 "), a negative number is
            ' kept as it is, and non-numeric text is copied unchanged.
            textrow = CStr(g_grid(g_currentpage, i, colnum - 1))
            If textrow = "" Then
                c2 = " "
            ElseIf IsNumeric(textrow) Then
                If Val(textrow) = 0 Then
                    c2 = " "
                ElseIf Val(textrow) > 0 Then
                    If SLeft(textrow, 1) <> "+" Then
                        c2 = "+" & textrow & " "

                    Else
                        c2 = textrow & " "
                    End If
                ElseIf Val(textrow) < 0 Then
                    c2 = textrow & " "
                End If
            Else
                c2 = textrow
            End If
            mainrow = mainrow & c2

            ' Column colnum marks the objective row. MAX or MIN in any case prefixes the line with
            ' "z=".
            textrow = CStr(g_grid(g_currentpage, i, colnum))

            If UCase(textrow) = "MAX" Or UCase(textrow) = "MIN" Then
                c2 = "z=" & mainrow

            Else
                c2 = mainrow


            End If

            txtresult = txtresult & c2 & vbCrLf
            ' Resets the buffer so each grid row becomes its own line.
            mainrow = ""

        Next

        ' Lists the variables with con 1, separated by commas, as one line such as "x,y>=0".
        f = 0

        For j = 0 To colnum - 3
            If con(j) = 1 Then
                If f = 0 Then
                    txtresult = txtresult & var(j)
                    f = 1
                Else

                    txtresult = txtresult & "," & var(j)

                End If


            End If
        Next
        txtresult = txtresult & ">=0" & vbCrLf


        ' Writes into an existing editor, asking first when g_teditchange is 1. Choosing No
        ' reaches OnError and shows g_message.
        If IsNothing(g_frmTextEdit) = False Then
            If g_teditchange = 1 Then
                ret = MsgBox("編集中のテキストデータに上書きしてもよろしいですか？", MsgBoxStyle.YesNo)
                If ret = MsgBoxResult.Yes Then
                    g_frmTextEdit.txtData.Text = txtresult
                Else
                    GoTo OnError

                End If
            Else
                g_frmTextEdit.txtData.Text = txtresult
            End If
        Else
            g_frmTextEdit = New frmTextEdit
            g_frmTextEdit.txtData.Text = txtresult
        End If

        ' Puts the caret at the start of the text without selecting anything.
        g_frmTextEdit.txtData.Select(0, 0)

        g_frmTextEdit.Focus()
        Exit Sub
OnError:
        MsgBox(g_message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
    End Sub
End Class
