' Two button handlers on a form run stepwise variable selection for regression. Each handler
' rejects first-column grouping data and fewer than two chosen variables, builds the data with
' stat_makedata(4), reads either probability or F thresholds from text boxes, and calls
' select_regvar. cmdSelect then calls disp_proc, while cmdVarSet calls set_selvar. A runtime
' error, or a return code of 1 from any step, jumps to one label that shows g_message in a warning
' box.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmStm_Reg
	Inherits System.Windows.Forms.Form

    Private Structure SelProcess  '変数選択の情報
        Dim avar As Integer
        Dim afval As Double
        Dim apval As Double
        Dim dvar As Integer
        Dim dfval As Double
        Dim dpval As Double
    End Structure
    Private Structure StatReg
        Dim var As Integer  '変数番号
        Dim b As Double '割り込み
        Dim bs As Double    '標準偏回帰係数
        Dim df As Integer   '偏自由度
        Dim t As Double '偏F値
        Dim pr As Double    '偏確率
        Dim cor As Double   '相関係数
        Dim parcor As Double    '偏相関係数
        Dim sterr As Double '残差の標準偏差
        Dim z As Double
    End Structure

    'MLR,STREG,PLSR,COM2,CLUS2 関係
    Private Structure StepStatReg
        Dim sno As Integer
        Dim r As Double     '重相関係数
        Dim dbratio As Double   'R2
        Dim aic As Double
        ''' <summary>
        ''' A dynamic array holding one StatReg per entry; it is Nothing until sized with ReDim.
        ''' </summary>
        Dim rdata() As StatReg  '統計データ
    End Structure

    Private Sub cmdSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelect.Click
        On Error GoTo err_renamed
        ' The generic message is set first, so a runtime error caught by On Error shows it. Each
        ' check below overwrites it before jumping.
        g_message = "処理できません。"

        'データの指定
        If rdbData1.Checked = True Then
            g_message = "先頭列で群分けデータは扱えません。"
            GoTo err_renamed
        End If


        '変数の指定
        If (gs_pvarnumber < 2) Then
            g_message = "変数を２つ以上選んで下さい。"   'ステップワイズは２つ以上
            GoTo err_renamed
        End If
        Dim rtn_code As Integer
        rtn_code = stat_makedata(4)
        ' No message is set here, so a return of 1 shows g_message as it stands when stat_makedata
        ' returns.
        If rtn_code = 1 Then GoTo err_renamed

        If rdbPin.Checked = True Then
            If txtPin.Text = "" Or txtPout.Text = "" Then
                g_message = "追加・除去確率に値を入れて下さい。"
                GoTo err_renamed
            End If
            ' Val gives 0 for text that does not start with a number, so such input passes the
            ' empty check and becomes 0.
            pin = Val(txtPin.Text) : pout = Val(txtPout.Text)
        Else
            ' If neither rdbPin nor rdbFval is checked, no thresholds are read and pin, pout, fin
            ' and fout keep their earlier values.
            If rdbFval.Checked = True Then      'Fin・Fout指定
                If txtFin.Text = "" Or txtFout.Text = "" Then
                    g_message = "Fin・Foutに値を入れて下さい。"
                    GoTo err_renamed
                End If
                fin = Val(txtFin.Text) : fout = Val(txtFout.Text)    'v6.4neo
            End If
        End If

        ' Data and thresholds are both set above before select_regvar is called.
        rtn_code = select_regvar()
        If rtn_code = 1 Then GoTo err_renamed
        rtn_code = disp_proc()
        If rtn_code = 1 Then GoTo err_renamed

        Exit Sub
' This label is reached only by GoTo or by a runtime error. Exit Sub keeps the success path from
' showing the box.
err_renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdVarSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVarSet.Click
        On Error GoTo err_renamed
        g_message = "処理できません。"

        'データの指定
        If rdbData1.Checked = True Then
            g_message = "先頭列で群分けデータは扱えません。"
            GoTo err_renamed
        End If

        '変数の指定
        If (gs_pvarnumber < 2) Then
            g_message = "変数を２つ以上選んで下さい。"   'ステップワイズは２つ以上
            GoTo err_renamed
        End If
        Dim rtn_code As Integer
        rtn_code = stat_makedata(4)
        If rtn_code = 1 Then GoTo err_renamed

        If rdbPin.Checked = True Then
            If txtPin.Text = "" Or txtPout.Text = "" Then
                g_message = "追加・除去確率に値を入れて下さい。"
                GoTo err_renamed
            End If
            pin = Val(txtPin.Text) : pout = Val(txtPout.Text)
        Else
            If rdbFval.Checked = True Then      'Fin・Fout指定
                If txtFin.Text = "" Or txtFout.Text = "" Then
                    g_message = "Fin・Foutに値を入れて下さい。"
                    GoTo err_renamed
                End If
                fin = Val(txtFin.Text) : fout = Val(txtFout.Text)    'v6.4neo
            End If
        End If

        rtn_code = select_regvar()
        If rtn_code = 1 Then GoTo err_renamed
        ' This is the only difference from cmdSelect_Click: set_selvar is called here instead of
        ' disp_proc.
        rtn_code = set_selvar()
        If rtn_code = 1 Then GoTo err_renamed

        Exit Sub
err_renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
