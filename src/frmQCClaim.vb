Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class frmQCClaim
#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Attaches to the MDI parent and shows itself, so creating the form is enough to display it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Clears the global reference so the form can be created again.
    ''' </summary>
    Private Sub frmQCClaim_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmQCClaim = Nothing
    End Sub

    Private Sub frmQCClaim_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0  '画面の座標の(0,0)に配置
        ' The form's right edge sits 25 units inside the right edge of the MDI parent.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        ' This runs on load so the typed-count controls start enabled or disabled to match the
        ' radio buttons before any change event fires.
        set_input()
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        g_frmSt_Set = New frmSt_Set
    End Sub

    Private Sub rdbData1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbData1.CheckedChanged
        set_input()
    End Sub

    ''' <summary>
    ''' The typed counts are used only with rdbData2; with rdbData1 the selected variables are read.
    ''' </summary>
    Private Sub set_input()
        lblN.Enabled = rdbData2.Checked
        lblD.Enabled = rdbData2.Checked
        txtN.Enabled = rdbData2.Checked
        txtD.Enabled = rdbData2.Checked
    End Sub

    Private Sub cmdDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiag.Click
        '不良率診断
        Const ntype = 4
        Dim i, k, err_Renamed As Integer
        Dim nins(), ndef() As Double
        Dim gname() As String
        Dim p0, ratio, half, lower, upper, z, prob, zsig As Double
        Dim sumn, sumd, pbar, chi2, pchi2 As Double

        ' Any runtime error jumps to the message box. g_message is preset to the generic text on
        ' the next line, and each validation failure overwrites it before jumping.
        On Error GoTo err_Renamed
        g_message = "計算に問題があります。"

        '基準不良率
        p0 = Val(txtP0.Text)
        ' p0 must lie strictly between 0 and 1 because z divides by the square root of p0(1-p0),
        ' which is zero at either end.
        If p0 <= 0 Or p0 >= 1 Then
            g_message = "基準不良率は 0 と 1 の間の値です。"
            GoTo err_Renamed
        End If

        'データ設定　1列目：検査数　2列目：不良数
        If rdbData1.Checked = True Then
            ' Column 0 of the selected data is read as the inspected count and column 1 as the
            ' defect count, so exactly two variables are required.
            If gs_pvarnumber <> 2 Then
                g_message = "変数を２つ（検査数，不良数）選んで下さい。"
                GoTo err_Renamed
            End If
            ' A result of 1 aborts. Otherwise gs_recnumber(0) gives the row count, and gs_data and
            ' gs_recname1 supply the counts and group names.
            err_Renamed = stat_makedata(ntype)
            If err_Renamed = 1 Then GoTo err_Renamed
            k = gs_recnumber(0)
            ' If k is 0, these arrays are empty, and the k = 0 check below rejects the run.
            ReDim nins(k - 1)
            ReDim ndef(k - 1)
            ReDim gname(k - 1)
            For i = 0 To k - 1
                nins(i) = gs_data(i, 0)
                ndef(i) = gs_data(i, 1)
                gname(i) = gs_recname1(i)
            Next i
        Else
            k = 1
            ReDim nins(0)
            ReDim ndef(0)
            ReDim gname(0)
            ' Only blank boxes are caught here. Non-numeric text gives Val = 0, so the inspected
            ' count is then rejected by the loop below.
            If txtN.Text = "" Or txtD.Text = "" Then
                g_message = "検査数と不良数に値を入れて下さい。"
                GoTo err_Renamed
            End If
            nins(0) = Val(txtN.Text)
            ndef(0) = Val(txtD.Text)
            gname(0) = "入力値"
        End If
        If k = 0 Then
            g_message = "データがありません。"
            GoTo err_Renamed
        End If
        ' Each group must have a positive inspected count and a defect count between 0 and that
        ' count. The first failing group is named in the message.
        For i = 0 To k - 1
            If nins(i) <= 0 Then
                g_message = "検査数に誤りがあります。（" & gname(i) & "）"
                GoTo err_Renamed
            End If
            If ndef(i) < 0 Then
                g_message = "不良数に誤りがあります。（" & gname(i) & "）"
                GoTo err_Renamed
            End If
            If ndef(i) > nins(i) Then
                g_message = "不良数が検査数を超えています。（" & gname(i) & "）"
                GoTo err_Renamed
            End If
        Next i

        '区間推定の分位点（母比率の推定と同じく正規近似）
        zsig = vnorm_dist(gs_sigvalue / 2)

        'グリッド表示　群ごとの不良率，信頼区間，基準不良率との差の検定
        If k >= 2 Then
            ' Two or more groups get an extra pooled row. With one group there is no total row, so
            ' row g_resgridrow is that group's own row.
            g_resgridrow = k + 1
        Else
            g_resgridrow = k
        End If
        g_resgridcol = 8
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        g_resgriddata(0, 1) = "検査数"
        g_resgriddata(0, 2) = "不良数"
        g_resgriddata(0, 3) = "不良率"
        g_resgriddata(0, 4) = "下限"
        g_resgriddata(0, 5) = "上限"
        g_resgriddata(0, 6) = "z値"
        g_resgriddata(0, 7) = "p値"
        g_resgriddata(0, 8) = "判定"
        sumn = 0
        sumd = 0
        ' Rows are visited in order, so sumn and sumd already hold every group by the time the
        ' pooled row, i = k, is reached.
        For i = 0 To g_resgridrow - 1
            If i < k Then
                g_resgriddata(i + 1, 0) = gname(i)
                g_resgriddata(i + 1, 1) = nins(i)
                g_resgriddata(i + 1, 2) = ndef(i)
                sumn = sumn + nins(i)
                sumd = sumd + ndef(i)
                ratio = ndef(i) / nins(i)
                ' This is the normal-approximation interval. Example: 10 defects in 100 with zsig
                ' 1.96 gives ratio 0.1 and half = 0.03 × 1.96 = 0.0588, an interval of 0.0412 to
                ' 0.1588.
                half = (ratio * (1 - ratio) / nins(i)) ^ 0.5 * zsig
                ' The standard error uses p0 rather than the observed ratio. With p0 0.05 and
                ' 10/100, z = 0.05 / 0.02179 ≈ 2.294.
                z = (ratio - p0) / (p0 * (1 - p0) / nins(i)) ^ 0.5
            Else
                ' The last row pools all groups.
                g_resgriddata(i + 1, 0) = "合計"
                g_resgriddata(i + 1, 1) = sumn
                g_resgriddata(i + 1, 2) = sumd
                ratio = sumd / sumn
                half = (ratio * (1 - ratio) / sumn) ^ 0.5 * zsig
                z = (ratio - p0) / (p0 * (1 - p0) / sumn) ^ 0.5
            End If
            ' Both bounds are clipped to the 0 to 1 range a proportion can take.
            lower = ratio - half
            If lower < 0 Then lower = 0
            upper = ratio + half
            If upper > 1 Then upper = 1
            ' 片側 tests whether the rate exceeds the standard; otherwise the test is two-sided.
            If gs_signif = SIDE_1 Then
                prob = pnorm_dist(z)
            Else
                prob = 2 * pnorm_dist(System.Math.Abs(z))
            End If
            g_resgriddata(i + 1, 3) = ratio
            g_resgriddata(i + 1, 4) = lower
            g_resgriddata(i + 1, 5) = upper
            g_resgriddata(i + 1, 6) = z
            g_resgriddata(i + 1, 7) = prob
            ' A verdict is given only when the p-value is below gs_sigvalue, and its direction
            ' comes from comparing ratio with p0.
            If prob < gs_sigvalue Then
                If ratio > p0 Then
                    g_resgriddata(i + 1, 8) = "基準より高い"
                Else
                    g_resgriddata(i + 1, 8) = "基準より低い"
                End If
            Else
                g_resgriddata(i + 1, 8) = "差なし"
            End If
        Next i
        g_resgridautodecimal = False
        g_resgridcaption = "不良率診断"
        ' Any earlier result grid is disposed so only one grid exists. It is rebuilt from
        ' g_resgriddata after the array is complete.
        If Not IsNothing(g_frmResultGrid) Then
            g_frmResultGrid.Dispose()
        End If
        g_frmResultGrid = New frmResultGrid
        ' Rows 1 onward show columns 1 and 2 as whole counts and columns 3 to 7 with four
        ' decimals.
        g_frmResultGrid.set_format(1, 1, g_resgridrow, 2, "0")
        g_frmResultGrid.set_format(1, 3, g_resgridrow, 7, "0.0000")

        '統計量(text)
        resprint("不良率診断")
        resprint("")
        resprint("基準不良率　　　" & Format(p0, "0.0000"))
        resprint("信頼係数　　　　" & Format((1 - gs_sigvalue) * 100, "") & "%")
        If gs_signif = SIDE_1 Then
            resprint("検定　　　　　　片側（不良率 > 基準不良率）")
        Else
            resprint("検定　　　　　　両側（不良率 ≠ 基準不良率）")
        End If
        resprint("")
        ' The text summary reports the overall result. Row g_resgridrow is the pooled row when k
        ' >= 2 and the only group when k = 1, so it always matches sumn and sumd.
        ratio = sumd / sumn
        resprint("検査数　　　　　" & Format(sumn, ""))
        resprint("不良数　　　　　" & Format(sumd, ""))
        resprint("不良率　　　　　" & Format(ratio, "0.0000"))
        resprint("不良率の推定値　" & Format(g_resgriddata(g_resgridrow, 4), "0.0000") & " <= 不良率 <= " & Format(g_resgriddata(g_resgridrow, 5), "0.0000"))
        resprint("z値　　　　　　 " & Format(g_resgriddata(g_resgridrow, 6), "0.0000"))
        resprint("p値　　　　　　 " & Format(g_resgriddata(g_resgridrow, 7), "0.0000"))
        ' Between groups: chi-square test that all groups share one defect rate, with k-1 degrees of
        ' freedom. Example: 10/100 and 20/100 pool to 0.15 and give chi2 = 50/21 ≈ 2.381.
        If k >= 2 Then
            pbar = sumd / sumn
            ' When the pooled rate is 0 or 1, every term's denominator is zero, so the chi-square
            ' section is left out of the text.
            If pbar > 0 And pbar < 1 Then
                chi2 = 0
                For i = 0 To k - 1
                    chi2 = chi2 + (ndef(i) - nins(i) * pbar) ^ 2 / (nins(i) * pbar * (1 - pbar))
                Next i
                ' The p-value for k groups uses k-1 degrees of freedom, so two groups give 1.
                pchi2 = pchi2_dist(k - 1, chi2)
                resprint("")
                resprint("群間の不良率の差の検定（カイ２乗検定）")
                resprint("カイ２乗値　　　" & Format(chi2, "0.0000"))
                resprint("自由度　　　　　" & Format(k - 1, ""))
                resprint("p値　　　　　　 " & Format(pchi2, "0.0000"))
            End If
        End If
        g_restextcaption = "不良率診断"
        If Not IsNothing(g_frmResultText) Then
            g_frmResultText.Dispose()
        End If
        g_frmResultText = New frmResultText
        ' Leaving here keeps the success path out of the message box below.
        Exit Sub
err_Renamed:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

End Class
