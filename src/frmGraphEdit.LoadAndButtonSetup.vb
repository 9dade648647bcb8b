' Backs a graphics-editing child window inside the main analysis MDI window, where boxes, ellipses
' and arrows are drawn for one of eleven diagram styles chosen by gr_buttonmode. Creating the form
' shows it, which triggers Load. Load lays out the panel, scroll bars and picture box, resets the
' shared editing globals and arrays, and calls set_button. set_button maps the style to tool codes
' and button labels. Resize repeats the layout using the current scroll offsets gleft and gtop.
' set_gdata writes the vertex list vdata and arrow list adata back into the shared grid matrix
' gr_data, and closing the form can trigger that write-back.
Option Compare Text

Partial Public Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    Public WithEvents M_F_GSave As System.Windows.Forms.ToolStripMenuItem

    Private mypen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Load sets this pen to a dashed style, so it differs from mypen only in dash pattern.
    ''' </summary>
    Private mypen2 As New Pen(Color.Black, 1)
    Private mybrush As New SolidBrush(g_color(0))
    Private mysbrush As New SolidBrush(g_color(0))
    Private myebrush As New SolidBrush(g_color(14))
    Private myesbrush As New SolidBrush(g_color(0))
    Private myfont As New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
    Private myrect As New RectangleF
    Private myalignment As New StringFormat
    ''' <summary>
    ''' Holds the tool code for each selector button by index, paired with selstring for its label.
    ''' set_button fills at most indices 0 to 9, and only indices 0 to 10 are read. Entries a mode
    ''' does not set keep values from an earlier mode, but their buttons are hidden.
    ''' </summary>
    Private selvalue(20) As Integer
    Private selstring(20) As String
    Private sfact(99) As String

#Region " Windowsフォーム生成コード "
    ''' <summary>
    ''' Setting MdiParent before Show opens the form inside the MDI window. Calling Show here means
    ''' Load, and therefore set_button and all the state resets, runs during construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
#End Region

#Region " デスクトップへの表示検査とウインドウの位置設定 "

    ''' <summary>
    ''' Clearing the global reference and the menu check undoes what construction and Load set up.
    ''' Later code can then see that no editor is open.
    ''' </summary>
    Private Sub frmGraphEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmGraphEdit = Nothing
        g_frmMDIAnalysis.M_O_Graphic.Checked = False
    End Sub

    ''' <summary>
    ''' Yes writes the graphic data to the grid by calling the menu handler directly before the form
    ''' closes. No closes without writing. Cancel sets e.Cancel, so the form stays open and Disposed
    ''' does not run.
    ''' </summary>
    Private Sub frmGraphEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing
        Dim output As Integer
        output = MsgBox("グラフィックデータをグリッドに上書きしますか？", MsgBoxStyle.YesNoCancel)
        If output = MsgBoxResult.Yes Then
            M_E_toGrid_Click(M_E_toGrid, New System.EventArgs())
        ElseIf output = MsgBoxResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    '描画域のリサイズ
    Private Sub frmGraphEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        '　メニューを表示しない
        MenuStrip1.Visible = False
        ' Paired with the Disposed handler, which clears this check again.
        g_frmMDIAnalysis.M_O_Graphic.Checked = True

        ' Places the vertical bar on the right edge and the horizontal bar along the bottom, from
        ' the panel's right edge to the vertical bar. For example, a 800×600 client with a
        ' 100-wide panel and 17-pixel bars gives VScrollBar Left 783 and Height 583, and
        ' HScrollBar Left 100, Top 583 and Width 683.
        pnlGraph.Left = 0
        pnlGraph.Top = 0
        VScrollBar1.Top = 0
        VScrollBar1.Left = Me.ClientRectangle.Width - VScrollBar1.Width
        VScrollBar1.Height = Me.ClientRectangle.Height - HScrollBar1.Height
        HScrollBar1.Left = pnlGraph.Width
        HScrollBar1.Top = Me.ClientRectangle.Height - HScrollBar1.Height
        HScrollBar1.Width = Me.ClientRectangle.Width - pnlGraph.Width - VScrollBar1.Width

        ' The picture box is shifted left and up by the scroll offsets and grown by the same
        ' amounts, so its visible right and bottom edges stay against the scroll bars. With both
        ' offsets 0 and the example sizes, it is 683×583, and the title shows "683×583".
        gtop = 0
        gleft = 0
        pctGraph.Left = pnlGraph.Width - gleft
        pctGraph.Top = -gtop
        pctGraph.Width = Me.ClientRectangle.Width - pnlGraph.Width - VScrollBar1.Width + gleft
        pctGraph.Height = Me.ClientRectangle.Height - HScrollBar1.Height + gtop
        Me.Text = "グラフィック編集 " + Format(pctGraph.Width) + "×" + Format(pctGraph.Height)

        Me.Left = 0
        Me.Top = 60

        ' These ratios are rebuilt whenever the picture box size changes. With the 683×583
        ' example, xratio is 0.683, yratio is 0.583 and xyratio is about 0.854.
        xratio = pctGraph.Width / 1000
        yratio = pctGraph.Height / 1000
        xyratio = pctGraph.Height / pctGraph.Width
        'グラフィック処理に使う変数
        ge_scol = 0
        ' Line, border and fill widths start at 1.0 and every colour index at 0.
        ge_bwidth = 1.0
        ge_bcol = 0
        ge_cwidth = 1.0
        ge_ccol = 0
        ge_lwidth = 1.0
        ge_lcol = 0

        mypen2.DashStyle = Drawing2D.DashStyle.Dash
        'グラフィックデータ変数
        maxvar = 0
        maxarrow = 0
        arrowmode = 1
        varmode = 0
        slope = 2.0
        mselmode = 0
        movemode = 0
        gselect = 0
        ' Allows 501 vertices and 501 arrows (indices 0 to 500), with one vselect flag per vertex
        ' slot.
        ReDim vdata(500)
        ReDim adata(500)
        ReDim vselect(500)

        ' Runs before the sdata buffer is allocated, because set_button only touches buttons and
        ' mode variables.
        set_button()

        ' sdata gets maxback+1 entries, 0 to 10. Each entry gets its own vdata and adata arrays of
        ' 201 elements, smaller than the 501-element live arrays.
        maxback = 10
        ReDim sdata(maxback)

        Dim i As Integer
        For i = 0 To maxback
            ReDim sdata(i).vdata(200)
            ReDim sdata(i).adata(200)
        Next i
        'fstep:first step current step lstep:last step
        fstep = 0
        cstep = 0
        lstep = 0

        edited = 0

        ' Called only after every sdata slot has its arrays allocated. g_graphchange is reset
        ' afterwards, so this initial call does not leave the graph marked as changed.
        set_sdata()
        g_graphchange = 0

        ' Parenting the input box to the picture box puts its coordinates in drawing space, so it
        ' moves with the picture when scrolling shifts pctGraph. It stays hidden and disabled
        ' until editing code shows it.
        txtInput.Parent = Me.pctGraph
        txtInput.Visible = False
        txtInput.Enabled = False
    End Sub
    ''' <summary>
    ''' Unlike Load, this keeps the current gleft and gtop, so an existing scroll position survives
    ''' a resize. The drawing ratios are recomputed from the new size.
    ''' </summary>
    Private Sub frmGraphEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        MenuStrip1.Visible = False
        pnlGraph.Left = 0
        pnlGraph.Top = 0
        VScrollBar1.Top = 0
        VScrollBar1.Left = Me.ClientRectangle.Width - VScrollBar1.Width
        VScrollBar1.Height = Me.ClientRectangle.Height - HScrollBar1.Height
        HScrollBar1.Left = pnlGraph.Width
        HScrollBar1.Top = Me.ClientRectangle.Height - HScrollBar1.Height
        HScrollBar1.Width = Me.ClientRectangle.Width - pnlGraph.Width - VScrollBar1.Width
        pctGraph.Left = pnlGraph.Width - gleft
        pctGraph.Top = -gtop
        pctGraph.Width = Me.ClientRectangle.Width - pnlGraph.Width - VScrollBar1.Width + gleft
        pctGraph.Height = Me.ClientRectangle.Height - HScrollBar1.Height + gtop
        Me.Text = "グラフィック編集 " + Format(pctGraph.Width) + "×" + Format(pctGraph.Height)

        xratio = pctGraph.Width / 1000
        yratio = pctGraph.Height / 1000
        xyratio = pctGraph.Height / pctGraph.Width
    End Sub

#End Region

#Region " セットボタン "


    ''' <summary>
    ''' Clears all eleven style menu checks, then checks the one matching gr_buttonmode 0 to 10. A
    ''' value outside that range leaves none checked.
    ''' </summary>
    Private Sub select_button()
        M_A_Default.Checked = False
        M_A_SEM.Checked = False
        M_A_ISM.Checked = False
        M_A_AHP.Checked = False
        M_A_DTree.Checked = False
        M_A_PERT.Checked = False
        M_A_FBone.Checked = False
        M_A_KJ.Checked = False
        M_A_Risk.Checked = False
        M_A_SDynamics.Checked = False
        M_A_Path.Checked = False

        If gr_buttonmode = 0 Then
            M_A_Default.Checked = True
        ElseIf gr_buttonmode = 1 Then
            M_A_SEM.Checked = True
        ElseIf gr_buttonmode = 2 Then
            M_A_ISM.Checked = True
        ElseIf gr_buttonmode = 3 Then
            M_A_AHP.Checked = True
        ElseIf gr_buttonmode = 4 Then
            M_A_DTree.Checked = True
        ElseIf gr_buttonmode = 5 Then
            M_A_PERT.Checked = True
        ElseIf gr_buttonmode = 6 Then
            M_A_FBone.Checked = True
        ElseIf gr_buttonmode = 7 Then
            M_A_KJ.Checked = True
        ElseIf gr_buttonmode = 8 Then
            M_A_Risk.Checked = True
        ElseIf gr_buttonmode = 9 Then
            M_A_SDynamics.Checked = True
        ElseIf gr_buttonmode = 10 Then
            M_A_Path.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Any runtime error jumps to L0, skipping the rest, including the label assignments at the
    ''' end. Every call first enables and shows all eleven buttons, resets mselmode and the default
    ''' rectangle and ellipse sizes to 60×30, and syncs the menu checks. Each mode branch then
    ''' assigns codes to its leading buttons and hides the unused trailing ones.
    ''' </summary>
    Private Sub set_button()
        On Error GoTo L0
        cmdSel0.Enabled = True
        cmdSel0.Visible = True
        cmdSel1.Enabled = True
        cmdSel1.Visible = True
        cmdSel2.Enabled = True
        cmdSel2.Visible = True
        cmdSel3.Enabled = True
        cmdSel3.Visible = True
        cmdSel4.Enabled = True
        cmdSel4.Visible = True
        cmdSel5.Enabled = True
        cmdSel5.Visible = True
        cmdSel6.Enabled = True
        cmdSel6.Visible = True
        cmdSel7.Enabled = True
        cmdSel7.Visible = True
        cmdSel8.Enabled = True
        cmdSel8.Visible = True
        cmdSel9.Enabled = True
        cmdSel9.Visible = True
        cmdSel10.Enabled = True
        cmdSel10.Visible = True
        mselmode = 0

        rectwidth = 60
        rectheight = 30
        ellwidth = 60
        ellheight = 30
        select_button()
        '^^^^^^^^^^^^^^^^^^^^^^^Default
        If gr_buttonmode = 0 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 1
            selstring(1) = "四角"
            selvalue(2) = 11
            selstring(2) = "楕円"
            selvalue(3) = 12
            selstring(3) = "円"
            selvalue(4) = 21
            selstring(4) = "線"
            selvalue(5) = 22
            selstring(5) = "矢印"
            selvalue(6) = 31
            selstring(6) = "孤"
            selvalue(7) = 91
            selstring(7) = "削除"
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False

            arrowmode = 1
            varmode = 0
            '^^^^^^^^^^^^^^^^^^^^^^^SEM
        ElseIf gr_buttonmode = 1 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 1
            selstring(1) = "変数□"
            selvalue(2) = 11
            selstring(2) = "変数〇"
            selvalue(3) = 12
            selstring(3) = "誤差○"
            selvalue(4) = 22
            selstring(4) = "影響→"
            selvalue(5) = 32
            selstring(5) = "影響弧"
            selvalue(6) = 31
            selstring(6) = "相関Ｃ"
            selvalue(7) = 91
            selstring(7) = "削除"
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 1
            varmode = 0
            '^^^^^^^^^^^^^^^^^^^^^^^ISM
        ElseIf gr_buttonmode = 2 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 3
            selstring(1) = "要素"
            selvalue(2) = 22
            selstring(2) = "矢印"
            selvalue(3) = 23
            selstring(3) = "両矢印"
            selvalue(4) = 91
            selstring(4) = "削除"
            cmdSel5.Enabled = False
            cmdSel5.Visible = False
            cmdSel6.Enabled = False
            cmdSel6.Visible = False
            cmdSel7.Enabled = False
            cmdSel7.Visible = False
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 0
            varmode = 0
            '^^^^^^^^^^^^^^^^^^^^^^^AHP
        ElseIf gr_buttonmode = 3 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 1
            selstring(1) = "項目"
            selvalue(2) = 22
            selstring(2) = "矢印"
            selvalue(3) = 91
            selstring(3) = "削除"
            selvalue(4) = 95
            selstring(4) = "MSel/OFF"
            cmdSel5.Enabled = False
            cmdSel5.Visible = False
            cmdSel6.Enabled = False
            cmdSel6.Visible = False
            cmdSel7.Enabled = False
            cmdSel7.Visible = False
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 0
            varmode = 0
            '^^^^^^^^^^^^^^^DTree
        ElseIf gr_buttonmode = 4 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 6
            selstring(1) = "□"
            selvalue(2) = 9
            selstring(2) = "定数[ ]"
            selvalue(3) = 17
            selstring(3) = "○"
            selvalue(4) = 22
            selstring(4) = "→"
            selvalue(5) = 91
            selstring(5) = "削除"
            cmdSel6.Enabled = False
            cmdSel6.Visible = False
            cmdSel7.Enabled = False
            cmdSel7.Visible = False
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 2
            varmode = 1
            '^^^^^^^^^^^^^^^^^^^^^^^PERT
        ElseIf gr_buttonmode = 5 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 17
            selstring(1) = "ノード"
            selvalue(2) = 27
            selstring(2) = "パス"
            selvalue(3) = 25
            selstring(3) = "ダミー"
            selvalue(4) = 28
            selstring(4) = "Crパス"
            selvalue(5) = 91
            selstring(5) = "削除"
            cmdSel6.Enabled = False
            cmdSel6.Visible = False
            cmdSel7.Enabled = False
            cmdSel7.Visible = False
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False

            arrowmode = 1
            varmode = 1
            '^^^^^^^^^^^^^^^^^^^^^^^ Fish-Bone
        ElseIf gr_buttonmode = 6 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 41
            selstring(1) = "特性"
            selvalue(2) = 42
            selstring(2) = "要因"
            selvalue(3) = 43
            selstring(3) = "強調"
            selvalue(4) = 45
            selstring(4) = "矢印"
            selvalue(5) = 91
            selstring(5) = "削除"
            cmdSel6.Enabled = False
            cmdSel6.Visible = False
            cmdSel7.Enabled = False
            cmdSel7.Visible = False
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 0
            varmode = 0
            '^^^^^^^^^^^^^^^^^^^^^^^KJ
        ElseIf gr_buttonmode = 7 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 8
            selstring(1) = "トレイ"
            selvalue(2) = 3
            selstring(2) = "要素"
            selvalue(3) = 4
            selstring(3) = "コメント"
            selvalue(4) = 7
            selstring(4) = "節点"
            selvalue(5) = 22
            selstring(5) = "矢印"
            selvalue(6) = 23
            selstring(6) = "両矢印"
            selvalue(7) = 90
            selstring(7) = "前面"
            selvalue(8) = 91
            selstring(8) = "削除"
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 0
            varmode = 0
            '^^^^^^^^^^^^^^^^^^^^^^^Risk
        ElseIf gr_buttonmode = 8 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 6
            selstring(1) = "□"
            selvalue(2) = 13
            selstring(2) = "＋"
            selvalue(3) = 14
            selstring(3) = "－"
            selvalue(4) = 15
            selstring(4) = "×"
            selvalue(5) = 16
            selstring(5) = "÷"
            selvalue(6) = 110
            selstring(6) = "Max"
            selvalue(7) = 111
            selstring(7) = "Min"
            selvalue(8) = 22
            selstring(8) = "→"
            selvalue(9) = 91
            selstring(9) = "削除"
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 0
            varmode = 0
            '^^^^^^^^^^^^^^^^^^^^^^^SDynamics
        ElseIf gr_buttonmode = 9 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 6
            selstring(1) = "ストック"
            selvalue(2) = 18
            selstring(2) = "バルブ"
            selvalue(3) = 17
            selstring(3) = "コンバータ"
            selvalue(4) = 7
            selstring(4) = "節点"
            selvalue(5) = 22
            selstring(5) = "フロー"
            selvalue(6) = 32
            selstring(6) = "左円矢"
            selvalue(7) = 34
            selstring(7) = "右円矢"
            selvalue(8) = 91
            selstring(8) = "削除"
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False
            arrowmode = 0
            varmode = 0
            '^^^^^^^^^^^^^^^^^^^^^^^Path
        ElseIf gr_buttonmode = 10 Then
            selvalue(0) = 0
            selstring(0) = "選択/移動"
            selvalue(1) = 1
            selstring(1) = "変数"
            selvalue(2) = 22
            selstring(2) = "影響"
            selvalue(3) = 91
            selstring(3) = "削除"
            cmdSel4.Enabled = False
            cmdSel4.Visible = False
            cmdSel5.Enabled = False
            cmdSel5.Visible = False
            cmdSel6.Enabled = False
            cmdSel6.Visible = False
            cmdSel7.Enabled = False
            cmdSel7.Visible = False
            cmdSel8.Enabled = False
            cmdSel8.Visible = False
            cmdSel9.Enabled = False
            cmdSel9.Visible = False
            cmdSel10.Enabled = False
            cmdSel10.Visible = False

            arrowmode = 1
            varmode = 0
        End If
        ' Labels are copied for all eleven buttons, including hidden ones, from whatever selstring
        ' currently holds.
        cmdSel0.Text = selstring(0)
        cmdSel1.Text = selstring(1)
        cmdSel2.Text = selstring(2)
        cmdSel3.Text = selstring(3)
        cmdSel4.Text = selstring(4)
        cmdSel5.Text = selstring(5)
        cmdSel6.Text = selstring(6)
        cmdSel7.Text = selstring(7)
        cmdSel8.Text = selstring(8)
        cmdSel9.Text = selstring(9)
        cmdSel10.Text = selstring(10)
' This is the error target and also the normal exit point.
L0:

    End Sub

#End Region

#Region " 新しいグラフ用の変数名を得る "

    '新しい変数に対し名付けするための，唯一の名前を返す
    Private Function newname(ByVal st As String) As String
        ' Tries the suffixes 1, 2, 3 and so on, and returns the first st+suffix that matches no
        ' vertex name and no arrow name. Because of Option Compare Text, these matches ignore
        ' case. For example, with st "V", vertices V1 and V2, and an arrow named "v3", it returns
        ' "V4". With no vertices or arrows, it returns st+"1".
        Dim i2, i As Integer
        i2 = 1
        Dim flag As Integer = 0
        While flag = 0
            Dim flag2 As Integer = 0
            For i = 0 To maxvar - 1
                ' Arrow names are checked only when no vertex already holds the candidate name.
                If st + Format(i2) = vdata(i).sname Then
                    flag2 = 1
                    Exit For
                End If
            Next i
            If flag2 = 0 Then
                For i = 0 To maxarrow - 1
                    If st + Format(i2) = adata(i).sname Then
                        flag2 = 1
                        Exit For
                    End If
                Next i
            End If
            If flag2 = 0 Then
                flag = 1
            Else
                i2 = i2 + 1
            End If
        End While
        Return (st + Format(i2))
    End Function

#End Region

#Region " グリッド転送 "

    '頂点の番号とベクトルの番号をグリッドに戻す
    Sub set_gdata()
        ' An error anywhere jumps to L0 and leaves gr_data partly filled. gr_rownumber and
        ' gr_colnumber are updated before the sort, so they change even when the method exits
        ' early.
        On Error GoTo L0
        gr_rownumber = maxvar
        gr_colnumber = maxvar + 7
        Dim i, j, no, i2 As Integer
        ' sno starts as the identity index list and is passed to the sort together with the names.
        ' Afterwards sno(i) is used as the original vdata index of the i-th row in name order.
        Dim sname(maxvar - 1) As String
        Dim sno(maxvar - 1) As Integer
        For i = 0 To maxvar - 1
            sname(i) = vdata(i).sname
            sno(i) = i
        Next i
        i2 = Mutil.str_bubble_sort(maxvar, sname, sno, 0)
        ' A return of 1 from the sort exits before gr_data is reallocated, so the previous matrix
        ' contents stay in place.
        If i2 = 1 Then
            Exit Sub
        End If
        ' The result is maxvar+1 rows by maxvar+8 columns. Row 0 and column 0 hold the sorted
        ' names, and the seven trailing columns hold vertex attributes.
        ReDim gr_data(gr_rownumber, gr_colnumber)

        For i = 0 To maxvar - 1
            gr_data(i + 1, 0) = vdata(sno(i)).sname
            gr_data(0, i + 1) = vdata(sno(i)).sname
        Next i
        gr_data(0, maxvar + 1) = "種類"
        gr_data(0, maxvar + 2) = "順番"
        gr_data(0, maxvar + 3) = "Left"
        gr_data(0, maxvar + 4) = "Top"
        gr_data(0, maxvar + 5) = "Width"
        gr_data(0, maxvar + 6) = "Height"
        gr_data(0, maxvar + 7) = "Value"

        ' Cell (i+1, j+1) receives the arrow whose start is the i-th sorted vertex and whose
        ' destination is the j-th, as "name;mode;index;start;dest;value". When several arrows join
        ' the same pair, the highest arrow index wins. For example, if vdata 0 is "B" and vdata 1
        ' is "A", then sno is {1, 0}. An arrow 0 "e1" of mode 22 from B to A with value "0.5"
        ' lands in cell (2,1) as "e1;22;0;0;1;0.5".
        For i = 0 To maxvar - 1
            For j = 0 To maxvar - 1
                For no = 0 To maxarrow - 1
                    If adata(no).start = sno(i) And adata(no).dest = sno(j) Then
                        If adata(no).mode >= 21 Or adata(no).mode <= 39 Then
                            gr_data(i + 1, j + 1) = adata(no).sname + ";" + CStr(adata(no).mode) + _
                                ";" + CStr(no) + ";" + CStr(adata(no).start) + ";" + CStr(adata(no).dest) + _
                                ";" + adata(no).value
                            ' Modes 21, 23 and 31 are also written into the mirrored cell. Such an
                            ' arrow can overwrite an arrow stored there for the reverse direction.
                            If adata(no).mode = 21 Or adata(no).mode = 23 Or adata(no).mode = 31 Then
                                gr_data(j + 1, i + 1) = adata(no).sname + ";" + CStr(adata(no).mode) + _
                                    ";" + CStr(no) + ";" + CStr(adata(no).start) + ";" + CStr(adata(no).dest) + _
                                    ";" + adata(no).value
                            End If
                        End If
                    End If
                Next no
            Next j
            ' The "順番" column stores the vertex's original vdata index, so the index fields inside
            ' arrow cells can be matched back to rows.
            gr_data(i + 1, maxvar + 1) = Format(vdata(sno(i)).mode, "0.")
            gr_data(i + 1, maxvar + 2) = Format(sno(i))
            gr_data(i + 1, maxvar + 3) = Format(vdata(sno(i)).left, "0.")
            gr_data(i + 1, maxvar + 4) = Format(vdata(sno(i)).top, "0.")
            gr_data(i + 1, maxvar + 5) = Format(vdata(sno(i)).width, "0.")
            gr_data(i + 1, maxvar + 6) = Format(vdata(sno(i)).height, "0.")
            gr_data(i + 1, maxvar + 7) = vdata(sno(i)).value
        Next i

L0:
    End Sub

#End Region

End Class
