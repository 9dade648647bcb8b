' Builds a new text column by joining pieces of the current page's grid row by row. The user
' writes an expression in txtCalc whose items are separated by single quotes, and choosing a
' column in cmbVarName appends a quoted reference to it. cmdOutput splits the expression, resolves
' each item to a column number or literal text, joins them for every row into g_resgriddata, then
' opens a new frmResultGrid. Option Compare Text makes the string comparisons below
' case-insensitive.
Option Compare Text

Friend Class frmStrCat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting MdiParent and calling Show here means constructing the form is enough to display it
    ''' inside the main window.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Masks spaces inside double-quoted sections as Chr(7) and full-width spaces outside quotes as
    ''' Chr(8) before DelSpace runs, then restores both; for a "b c", only the space between b and c
    ''' is masked.
    ''' </summary>
    Private Function delspace_ex(ByRef a As String) As String
        On Error GoTo L0

        Dim i, L As Integer
        Dim retstr As String
        Dim CharGet As String
        Dim ExMode As Integer

        Dim bufstr As String

        bufstr = a

        retstr = ""

        CharGet = ""
        ExMode = 0

        L = Len(bufstr)

        ' The loop bound is fixed at the original length while bufstr loses its first character
        ' each pass, so L is re-read to take the right remainder.
        For i = 1 To L
            L = Len(bufstr)

            CharGet = SLeft(bufstr, 1)

            If CharGet = """" Then
                ' Toggles before the space test, so the opening quote already switches to quoted
                ' mode.
                ExMode = (ExMode + 1) Mod 2
            End If

            If CharGet = " " And ExMode = 1 Then
                retstr = retstr & Chr((7))
            Else
                If CharGet = "　" And ExMode = 0 Then
                    retstr = retstr & Chr((8))
                Else
                    retstr = retstr & CharGet
                End If
            End If

            bufstr = SRight(bufstr, L - 1)
        Next i

        bufstr = DelSpace(retstr)
        retstr = ""

        CharGet = ""
        ExMode = 0
        L = Len(bufstr)

        For i = 1 To L
            L = Len(bufstr)
            CharGet = SLeft(bufstr, 1)

            If CharGet = """" Then
                ExMode = (ExMode + 1) Mod 2
            End If

            If CharGet = Chr((7)) Then : retstr = retstr & " "
            ElseIf CharGet = Chr((8)) Then : retstr = retstr & "　"
            Else : retstr = retstr & CharGet
            End If

            bufstr = SRight(bufstr, L - 1)
        Next i

        delspace_ex = retstr

        Exit Function
' On any runtime error the caller gets an empty string and g_message is set.
L0:
        g_message = "処理できません。(delspace_ex)"

        delspace_ex = ""
    End Function

    Private Sub cmdOutput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOutput.Click
        On Error GoTo L0

        Dim kakko_num As Integer
        Dim i, j, k As Integer
        Dim chkstr, buf As String
        Dim num As String
        Dim expdata(20) As String
        Dim expdata_int(20) As Integer
        Dim getpoint As Integer
        Dim nullCheck As Integer

        g_message = "処理できません。"

        chkstr = txtCalc.Text
        If chkstr = "" Then
            g_message = "表式を記入して下さい。"
            GoTo L0
        End If

        ' A result of -1 is treated as an unbalanced expression.
        kakko_num = chk_apostodd(chkstr)

        If kakko_num = -1 Then
            g_message = "結合の表式に問題があります。"
            GoTo L0
        End If

        j = 0

        ' Splits on single quotes, skipping empty items, so consecutive quotes add nothing; more
        ' than 21 items overflow expdata and land in the error handler.
        getpoint = InStr(1, chkstr, "'", CompareMethod.Text)
        Do While getpoint > 0
            buf = SLeft(chkstr, getpoint - 1)
            If Not buf = "" Then
                expdata(j) = SLeft(chkstr, getpoint - 1)
                j = j + 1
            End If

            chkstr = SRight(chkstr, Len(chkstr) - getpoint)
            getpoint = InStr(1, chkstr, "'", CompareMethod.Text)
        Loop

        If Not chkstr = "" Then
            expdata(j) = chkstr
            j = j + 1
        End If

        ' Resolves each item to a column number, with 0 meaning literal text: "var12" gives 12,
        ' "TAB" becomes a tab, "003Age" gives 3 from its first three characters, and "abc" gives 0
        ' and is copied as is.
        For i = 0 To j - 1
            expdata_int(i) = 0

            If UCase(SLeft(expdata(i), 3)) = "VAR" Then
                num = SRight(expdata(i), Len(expdata(i)) - 3)
                If IsNumeric(num) Then
                    expdata_int(i) = CInt(Val(num))
                End If
            Else
                If UCase(expdata(i)) = "TAB" Then
                    expdata(i) = vbTab
                    expdata_int(i) = 0
                Else
                    num = SLeft(expdata(i), 3)
                    expdata_int(i) = CInt(Val(num))
                End If
            End If
        Next i

        ' Row 0 is a header row; column 0 copies the row labels from grid column 0 and column 1
        ' receives the joined text.
        g_resgridrow = g_rownumber(g_currentpage)
        g_resgridcol = 1
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)

        For i = 0 To g_resgridrow - 1
            g_resgriddata(i + 1, 0) = g_grid(g_currentpage, i + 1, 0)
        Next i

        g_resgriddata(0, 1) = ""

        For i = 0 To g_resgridrow - 1
            buf = ""
            nullCheck = 0

            For k = 0 To j - 1
                If expdata_int(k) > 0 Then
                    chkstr = CStr(g_grid(g_currentpage, i + 1, expdata_int(k)))

                    If chkstr = "" Then
                        ' With the checkbox on, any empty referenced cell blanks that row's whole
                        ' result.
                        If chkNullCheck.Checked = True Then
                            nullCheck = 1
                        End If
                    End If

                    buf = buf & chkstr
                Else
                    buf = buf & expdata(k)
                End If
            Next k

            If nullCheck = 0 Then
                g_resgriddata(i + 1, 1) = buf
            Else
                g_resgriddata(i + 1, 1) = ""
            End If
        Next i

        g_resgridcaption = "文字列結合"

        ' Any earlier result window is disposed before a new one is created for the fresh data.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If

        g_frmResultGrid = New frmResultGrid

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub frmStrCat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim i As Object

        Me.Top = 50
        Me.Left = 600

        cmbVarName.Items.Clear()

        For i = 1 To g_colnumber(g_currentpage)
            If g_grid(g_currentpage, 0, i) = "" Then
                ' Entries read "NNN-name", or "NNN-varN" when the header is blank, e.g. "005-var5"
                ' for an unnamed column 5.
                cmbVarName.Items.Add(Format(i, "000") & "-var" & Format(i, ""))
            Else
                cmbVarName.Items.Add(Format(i, "000") & "-" & g_grid(g_currentpage, 0, i))
            End If
        Next i

        cmbVarName.Text = ""
        txtCalc.Text = ""

        cmdOutput.NotifyDefault(True)
        ' Makes Enter run the output.
        Me.AcceptButton = cmdOutput
    End Sub

    Private Sub frmStrCat_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Clears the global reference so a closed form is not reused.
        g_frmStrCat = Nothing
    End Sub

    Private Sub frmStrCat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()
    End Sub

    Private Sub cmbVarName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVarName.SelectedIndexChanged
        ' Drops the hyphen, so "003-Age" appends '003Age' and cmdOutput reads the leading three
        ' digits back as column 3.
        txtCalc.Text = txtCalc.Text & "'" & SLeft(cmbVarName.Text, 3) & SRight(cmbVarName.Text, Len(cmbVarName.Text) - 4) & "'"
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        txtCalc.Text = ""
    End Sub

    ''' <summary>
    ''' Rebuilds the column list the same way as on load, picking up changed headers or column
    ''' counts.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim i As Integer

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
