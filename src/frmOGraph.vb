' Copies the shared paged table into this MDI child form and, when the draw button is pressed,
' turns it into data for one of three 3D graphs before opening a new 3D view. cmdLoad_Click must
' run first, because every later step reads grid, rownumber and pageno. cmdGraph_Click calls
' Stat_makedata(4) and then, by cmbGraph index, runs a fill routine (index 0), a model builder and
' then a fill routine (index 1), or a box-and-arrow reader, a pie builder and a fill routine
' (index 2). The helpers pass results through vdata, adata, maxvar, maxarrow and dispno and
' through the globals g_model and g_3Dgraph*. Each step function returns 0 or 1 and sets
' g_message, which the click handler shows on 1.
Option Compare Text
Public Class frmOGraph

    '自動的に作成されたデータ
    Private pagenumber As Integer '頁数
    Private maxrownumber As Integer '行数
    Private maxcolnumber As Integer '列数
    ''' <summary>
    ''' One entry per page, indexed from 0, each copied from g_rownumber and g_colnumber. Index 0 of
    ''' a page's rows and columns in grid holds headers, so data rows run from 1 to rownumber(page).
    ''' </summary>
    Private rownumber(), colnumber() As Integer '頁ごとの行数、列数
    ''' <summary>
    ''' Indexed as (page, row, column). Cell (page, 0, 0) serves as the page title shown in cmbData.
    ''' </summary>
    Private grid(,,) As Object 'データ
    ''' <summary>
    ''' Maps a cmbData index to a grid page. cmdLoad_Click sets it to the identity, so item i shows
    ''' page i.
    ''' </summary>
    Private pageno() As Integer 'データの表示順序

    'くるくるグラフ用のグローバル変数
    '変数ボックス扱い
    Private maxvar As Integer '変数の数＝行数
    ''' <summary>
    ''' Indexed by the box number read from each row's grid column maxvar+2, not by row order.
    ''' cmdGraph_Click re-creates it with bounds 0 to 100 before every read.
    ''' </summary>
    Private vdata() As VarData '1~100
    '変数ボックスの属性データ
    Structure VarData
        Dim mode As Integer
        Dim sname As String
        ''' <summary>
        ''' In the graph builders, left minus 2 (left + 3 - 5) becomes a radius around the vertical
        ''' axis and -(top + 3) becomes the height.
        ''' </summary>
        Dim left, top, width, height As Single
    End Structure

    '矢線扱い
    Private maxarrow As Integer '矢線の数
    ''' <summary>
    ''' Indexed by the label field parsed from an arrow cell. start and dest are vdata indexes, and
    ''' color is copied onto every shape the arrow produces.
    ''' </summary>
    Private adata() As ArrowData '0~100
    Structure ArrowData
        Dim mode As Integer
        Dim sname As String
        Dim start, dest, color As Integer
    End Structure

    '計算結果として得られたデータ
    Private dispno As Integer

    ''' <summary>
    ''' Constructing the form is enough to display it: it attaches to g_frmMDIAnalysis as MDI parent
    ''' and shows itself at once.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MdiParent = g_frmMDIAnalysis
        Show()
    End Sub
    '
    '
    '
    Private Sub frmOGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Top = 0
        ' Docks the form at the top right of the MDI parent, 25 pixels in from its right edge.
        Left = g_frmMDIAnalysis.Width - Width - 25
        'コンボボックスの設定
        cmbGraph.Items.Clear()
        ' The item order is the contract with cmdGraph_Click: index 0 gives the snake-line graph,
        ' index 1 the bar graph and index 2 the pie graph.
        cmbGraph.Items.Add("ヘビ線グラフ")
        cmbGraph.Items.Add("どら焼き棒グラフ")
        cmbGraph.Items.Add("アップルパイグラフ")
    End Sub

    '読込記憶
    Private Sub cmdLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoad.Click

        Dim i, j, k As Integer
        Dim str As String

        ' Any runtime error below, such as asking for item 0 of an empty cmbData when there are no
        ' pages, jumps to Err_ and shows this message.
        On Error GoTo Err_
        g_message = "データの読み込みに問題があります。"

        pagenumber = g_pagenumber
        maxrownumber = g_maxrownumber
        maxcolnumber = g_maxcolnumber
        ReDim rownumber(pagenumber - 1)
        ReDim colnumber(pagenumber - 1)
        ' The upper bounds are inclusive. Row and column 0 therefore hold headers, and data runs
        ' from 1 to maxrownumber and from 1 to maxcolnumber.
        ReDim grid(pagenumber - 1, maxrownumber, maxcolnumber)

        For i = 0 To pagenumber - 1
            rownumber(i) = g_rownumber(i)
            colnumber(i) = g_colnumber(i)
            ' Both loops include index 0, so header rows and columns are copied too. Each page's
            ' counts must not exceed the global maxima, or the index goes out of range.
            For j = 0 To g_rownumber(i)
                For k = 0 To g_colnumber(i)
                    grid(i, j, k) = g_grid(i, j, k)
                Next
            Next
        Next

        'データの表示の順序
        ReDim pageno(pagenumber - 1)
        cmbData.Items.Clear()
        For i = 0 To g_pagenumber - 1
            ' A page with an empty title cell is listed instead as "Page" plus its 1-based number.
            str = grid(i, 0, 0)
            If str <> "" Then
                cmbData.Items.Add((str))
            Else
                cmbData.Items.Add("Page" & Format((i + 1), ""))
            End If
            pageno(i) = i
        Next i
        ' Selecting the first item makes page 0 the default source for set_kurudata and
        ' set_modeldata.
        cmbData.Text = cmbData.Items.Item(0)
        Exit Sub
Err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub
    
    ''' <summary>
    ''' Clamps a point count for array sizing. setno(4) is 4 and setno(0) is 0, which gives an empty
    ''' point array. setno(-1) is 1, so a -1 row still gets one point and a radius.
    ''' </summary>
    Private Function setno(ByVal n As Integer) As Integer
        If n >= 0 Then
            Return n
        End If
        Return 1
    End Function

    '変数選択
    Private Sub cmdSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        'フォームの呼び出し
        g_frmSt_Set = New frmSt_Set()

    End Sub

    '描画
    Private Sub cmdGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGraph.Click
        Dim ErrStatus As Integer

        On Error GoTo Err_
        ' Helpers overwrite g_message with their own text before returning 1, so the box shown
        ' names the failing step.
        g_message = "処理できません。"
        '変数を設定する。
        ErrStatus = Stat_makedata(4)
        If (ErrStatus = 1) Then
            GoTo Err_
        End If
        'データをテーブル化

        If cmbGraph.SelectedIndex = 1 Then '棒グラフ用にデータを設定。
            'モデルデータから変数名を獲得
            If rdbModel.Checked = True Then  '棒グラフ用にモデルデータを設定。
                ' Model mode reads ready-made shapes straight from the selected page's rows into
                ' g_model.
                ErrStatus = set_modeldata()
                If (ErrStatus = 1) Then
                    GoTo Err_
                End If
                'くるくるデータから変数名を獲得
            ElseIf rdbKuru.Checked = True Then
                'くるくるデータを設定するために必要な配列等の設定
                ReDim vdata(100)
                ReDim adata(100)

                ErrStatus = set_kurudata()
                If (ErrStatus = 1) Then
                    GoTo Err_
                End If
                'くるくるデータから棒グラフ用にモデルデータに変換
                ErrStatus = make_kurudata()
                If (ErrStatus = 1) Then
                    GoTo Err_
                End If
            End If
            ' Both sources for the bar graph end here. If neither radio button is checked, g_model
            ' is not rebuilt before this call.
            ErrStatus = rep_modelbar()
            If (ErrStatus = 1) Then
                GoTo Err_
            End If
        ElseIf cmbGraph.SelectedIndex = 0 Then
            ' The snake-line graph needs no g_model. It draws only from the gs_ arrays.
            ErrStatus = rep_hebiline()
            If (ErrStatus = 1) Then
                GoTo Err_
            End If
        ElseIf cmbGraph.SelectedIndex = 2 Then
            'くるくるデータの場合
            ReDim vdata(100)
            ReDim adata(100)
            'くるくるデータをテーブル化
            ErrStatus = set_kurudata()
            If (ErrStatus = 1) Then
                GoTo Err_
            End If

            ErrStatus = make_pidata()
            If (ErrStatus = 1) Then
                GoTo Err_
            End If
            ErrStatus = rep_pigraph()
            If (ErrStatus = 1) Then
                GoTo Err_
            End If
        End If
        Exit Sub
Err_:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        ' Clears the z-division value on any failure, including failures after rep_modelbar has
        ' set it.
        g_double(0) = 0
    End Sub

    ''' <summary>
    ''' Publishes the gs_ table as g_3Dgraphdata and opens a new 3D view with graph type 8. A
    ''' non-numeric cell makes CDbl fail, so the function returns 1.
    ''' </summary>
    Private Function rep_hebiline() As Integer

        Dim ErrStatus As Integer
        Dim i, j As Integer

        On Error GoTo Err_


        g_3Dgraphtype = 8

        'データの設定
        '暫定が必要
        g_3Dgraphrow = gs_recnumber(0)
        g_3Dgraphcol = gs_varnumber
        'データから変数名を設定
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 0) = gs_recname1(i)
        Next
        For i = 0 To g_3Dgraphcol - 1
            g_3Dgraphdata(0, i + 1) = gs_varname(i)
        Next
        'データを設定
        For i = 0 To g_3Dgraphrow - 1
            For j = 0 To g_3Dgraphcol - 1
                g_3Dgraphdata(i + 1, j + 1) = CDbl(gs_data(i, j))
            Next
        Next

        'それと同時に、3D描画ビューを開く
        If IsNothing(g_frmView3D) = False Then
            ' The previous view is disposed before a new one is created, so a single frmView3D
            ' stays on screen. The property values must be set before Refresh, which redraws using
            ' them.
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        g_frmView3D.forecolormode = 2
        g_frmView3D.theta1 = PI / 2
        g_frmView3D.pctGraph.Refresh()

        Return 0
Err_:
        ErrStatus = 1
        g_message = "グラフの設定に問題があります。(rep_hebiline)"
        Return (ErrStatus)
    End Function

    ''' <summary>
    ''' Same table fill as rep_hebiline with graph type 7. It also parses txtZDiv into g_double(0):
    ''' empty text gives 0, and non-numeric text returns 1.
    ''' </summary>
    Private Function rep_modelbar() As Integer
        Dim ErrStatus As Integer
        Dim i, j As Integer

        On Error GoTo Err_


        g_3Dgraphtype = 7

        'データの設定
        '暫定が必要
        g_3Dgraphrow = gs_recnumber(0)
        g_3Dgraphcol = gs_varnumber
        'データから変数名を設定
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 0) = gs_recname1(i)
        Next
        For i = 0 To g_3Dgraphcol - 1
            g_3Dgraphdata(0, i + 1) = gs_varname(i)
        Next
        'データを設定
        For i = 0 To g_3Dgraphrow - 1
            For j = 0 To g_3Dgraphcol - 1
                g_3Dgraphdata(i + 1, j + 1) = CDbl(gs_data(i, j))
            Next
        Next
        If txtZDiv.Text = "" Then
            g_double(0) = 0
        Else
            g_double(0) = CDbl(txtZDiv.Text)
        End If
        'それと同時に、3D描画ビューを開く
        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        g_frmView3D.forecolormode = 2
        g_frmView3D.theta1 = PI / 2
        g_frmView3D.pctGraph.Refresh()

        Return 0
Err_:
        ErrStatus = 1
        g_message = "グラフの設定に問題があります。(rep_modelbar)"
        Return (ErrStatus)
    End Function
    '
    'アップルパイグラフ
    '
    Private Function rep_pigraph() As Integer
        ' Same table fill as rep_hebiline with graph type 9. The pie view instead uses theta1 0,
        ' theta3 -PI/2 and graph_dispaxis3d 1.
        Dim ErrStatus As Integer
        Dim i, j As Integer

        On Error GoTo Err_
        g_3Dgraphtype = 9

        'データの設定
        '暫定が必要
        g_3Dgraphrow = gs_recnumber(0)
        g_3Dgraphcol = gs_varnumber
        'データから変数名を設定
        ReDim g_3Dgraphdata(g_3Dgraphrow, g_3Dgraphcol)
        For i = 0 To g_3Dgraphrow - 1
            g_3Dgraphdata(i + 1, 0) = gs_recname1(i)
        Next
        For i = 0 To g_3Dgraphcol - 1
            g_3Dgraphdata(0, i + 1) = gs_varname(i)
        Next
        'データを設定
        For i = 0 To g_3Dgraphrow - 1
            For j = 0 To g_3Dgraphcol - 1
                g_3Dgraphdata(i + 1, j + 1) = CDbl(gs_data(i, j))
            Next
        Next


        'それと同時に、3D描画ビューを開く
        If IsNothing(g_frmView3D) = False Then
            g_frmView3D.Dispose()
        End If
        g_frmView3D = New frmView3D
        g_frmView3D.theta1 = 0
        g_frmView3D.theta3 = -PI / 2
        g_frmView3D.forecolormode = 2
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.pctGraph.Refresh()
        Return 0
Err_:
        ErrStatus = 1
        g_message = "グラフの設定に問題があります。(rep_pigraph)"
        Return (ErrStatus)
    End Function
    '
    'くるくるデータから棒グラフ用にモデルデータに変換
    '
    Private Function make_kurudata() As Integer
        ' Turns each arrow into a ring by sweeping the segment from its start box to its dest box
        ' around the vertical axis in 20-degree steps. Each step is one quadrilateral in
        ' g_model(0).mp, so the model is ready for rep_modelbar.
        Dim ErrStatus As Integer
        Dim i, j As Integer
        Dim v1, v2 As Double
        Dim angle, start As Integer
        Dim vc As Integer '細かい分割数（ドーナツグラフ用）
        On Error GoTo Err_
        ErrStatus = 0
        vc = 20 '細かい分割数
        ' This is integer division. 360 / 20 gives 18 steps per arrow, and each step covers vc =
        ' 20 degrees, so 18 steps make a full turn.
        angle = 360 / vc
        '棒グラフの本数
        dispno = maxarrow * angle

        '再描画のためのモデルデータの設定
        g_modelno = 1
        Dim mdnumber As Integer
        mdnumber = 3
        ReDim g_model(0)
        ReDim g_model(0).mp(dispno - 1) '図形のポイントの設定

        ReDim g_model(0).min(2), g_model(0).max(2)
        For i = 0 To 2
            ' Bounds start inverted, so the first comparison always replaces them.
            g_model(0).min(i) = 9.99999999E+99
            g_model(0).max(i) = -9.99999999E+99
        Next
        ' Only boxes 0 to maxvar - 1 set the bounds. x and y are then made symmetric from the
        ' largest radius, because the rings are centred on the axis.
        For i = 0 To maxvar - 1
            If g_model(0).max(0) < vdata(i).left + mdnumber - 5 Then
                g_model(0).max(0) = vdata(i).left + mdnumber - 5
            End If
            If g_model(0).max(2) < -(vdata(i).top + mdnumber) Then
                g_model(0).max(2) = -(vdata(i).top + mdnumber)
            End If
            If g_model(0).min(2) > -(vdata(i).top + mdnumber) Then
                g_model(0).min(2) = -(vdata(i).top + mdnumber)
            End If
        Next
        g_model(0).min(0) = -g_model(0).max(0)
        g_model(0).max(1) = g_model(0).max(0)
        g_model(0).min(1) = -g_model(0).max(1)
        g_model(0).n = dispno '図形の数
        j = 0
        For i = 0 To maxarrow - 1
            For start = 0 To angle - 1
                g_model(0).mp(j).no = 4
                g_model(0).mp(j).c = adata(i).color
                ReDim g_model(0).mp(j).gp(3)
                ' start counts 0 to 17, so v1 and v2 are the step's edge angles. At start 2 they
                ' are 40 and 60 degrees in radians.
                v1 = vc * start * PI / 180 '1つ目の角度計算
                v2 = vc * (start + 1) * PI / 180 '2つ目の角度計算
                ' Corner order goes start box at v1, dest box at v1, dest box at v2, start box at
                ' v2. For a start box with left 10 and top 20, the radius is 8 and the height is
                ' -23.
                g_model(0).mp(j).gp(0).x1 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Cos(v1)
                g_model(0).mp(j).gp(0).x2 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Sin(v1)
                g_model(0).mp(j).gp(0).x3 = -(vdata(adata(i).start).top + mdnumber)

                g_model(0).mp(j).gp(1).x1 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Cos(v1)
                g_model(0).mp(j).gp(1).x2 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Sin(v1)
                g_model(0).mp(j).gp(1).x3 = -(vdata(adata(i).dest).top + mdnumber)

                g_model(0).mp(j).gp(2).x1 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Cos(v2)
                g_model(0).mp(j).gp(2).x2 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Sin(v2)
                g_model(0).mp(j).gp(2).x3 = -(vdata(adata(i).dest).top + mdnumber)

                g_model(0).mp(j).gp(3).x1 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Cos(v2)
                g_model(0).mp(j).gp(3).x2 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Sin(v2)
                g_model(0).mp(j).gp(3).x3 = -(vdata(adata(i).start).top + mdnumber)
                j = j + 1
            Next
        Next

        ' The loops write exactly maxarrow * angle shapes, so this check only passes when the
        ' counters agree.
        If dispno <> j Then
            GoTo Err_
        End If
        Return (ErrStatus)
Err_:
        ErrStatus = 1
        g_message = "回転座標点の設定に問題があります。(make_kurudata)"
        Return (ErrStatus)
    End Function
    '
    'アップルパイグラフにモデルデータに変換
    '
    Private Function make_pidata() As Integer
        ' Builds an exploded pie graph. Each record's share of column 0 of gs_data gets a wedge of
        ' the full turn, and every arrow's box-to-box cross-section is swept across that wedge.
        ' The wedge is then pushed outward along its middle angle by r, which is a tenth of the
        ' largest radius.
        Dim ErrStatus As Integer
        Dim i, j As Integer
        Dim v1, v2, length As Double
        Dim angle, start, dest As Double
        Dim dest2 As Double
        Dim vc As Integer '細かい分割数（ドーナツグラフ用）
        On Error GoTo Err_
        ErrStatus = 0

        Dim k, sum As Double
        Dim datano, no As Integer
        Dim pa() As Double
        Dim rate As Double
        datano = gs_recnumber(0)

        ReDim pa(datano - 1)
        'データの加算
        For i = 0 To datano - 1
            sum = sum + gs_data(i, 0)
        Next
        'データの割合
        For i = 0 To datano - 1
            ' pa holds fractions of the total. Values 1, 1 and 2 give 0.25, 0.25 and 0.5.
            pa(i) = gs_data(i, 0) / sum
        Next

        vc = 20 '細かい分割数
        ' Each sweep step is 1/20 of a turn, which is 18 degrees.
        length = 1 / vc
        angle = 360 / vc
        '棒グラフの本数
        dispno = maxarrow * (vc + datano) + datano
        '再描画のためのモデルデータの設定
        g_modelno = 1
        Dim mdnumber As Integer
        mdnumber = 3
        ReDim g_model(0)
        ReDim g_model(0).mp(dispno - 1), g_model(0).max(2), g_model(0).min(2) '図形のポイントの設定
        For i = 0 To 2
            g_model(0).min(i) = 9.99999999E+99
            g_model(0).max(i) = -9.99999999E+99
        Next
        For i = 0 To maxvar - 1
            If g_model(0).max(0) < vdata(i).left + mdnumber - 5 Then
                g_model(0).max(0) = vdata(i).left + mdnumber - 5
            End If
            If g_model(0).max(2) < -(vdata(i).top + mdnumber) Then
                g_model(0).max(2) = -(vdata(i).top + mdnumber)
            End If
            If g_model(0).min(2) > -(vdata(i).top + mdnumber) Then
                g_model(0).min(2) = -(vdata(i).top + mdnumber)
            End If
        Next
        g_model(0).min(0) = -g_model(0).max(0)
        g_model(0).max(1) = g_model(0).max(0)
        g_model(0).min(1) = -g_model(0).max(1)
        g_model(0).n = dispno '図形の数
        j = 0
        k = 0
        Dim r As Double
        ' The explode offset depends on the bounds computed just above, so those bounds must be
        ' set first.
        r = 0.1 * g_model(0).max(0)
        For no = 0 To datano - 1
            ' The middle angle of the wedge. Angles are negated below, so slices run clockwise
            ' from k.
            dest2 = k + 2 * PI * pa(no) / 2
            v1 = r * Math.Cos(-dest2)
            v2 = r * Math.Sin(-dest2)
            ' Full steps cover the wedge in 0.05 turns. For pa 0.12, rate takes the values 0 and
            ' 0.05 and leaves the loop at 0.10. If pa is below 0.05, the loop is skipped and rate
            ' stays 0.
            For rate = 0 To pa(no) - length Step length
                For i = 0 To maxarrow - 1
                    start = -(k + 2 * PI * rate)
                    dest = -(k + 2 * PI * (rate + length)) '2つ目の角度計算
                    g_model(0).mp(j).no = 4
                    g_model(0).mp(j).c = adata(i).color
                    ReDim g_model(0).mp(j).gp(3)

                    g_model(0).mp(j).gp(0).x1 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Cos(dest) + v1
                    g_model(0).mp(j).gp(0).x2 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Sin(dest) + v2
                    g_model(0).mp(j).gp(0).x3 = -(vdata(adata(i).start).top + mdnumber)

                    g_model(0).mp(j).gp(1).x1 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Cos(dest) + v1
                    g_model(0).mp(j).gp(1).x2 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Sin(dest) + v2
                    g_model(0).mp(j).gp(1).x3 = -(vdata(adata(i).dest).top + mdnumber)

                    g_model(0).mp(j).gp(2).x1 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Cos(start) + v1
                    g_model(0).mp(j).gp(2).x2 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Sin(start) + v2
                    g_model(0).mp(j).gp(2).x3 = -(vdata(adata(i).dest).top + mdnumber)

                    g_model(0).mp(j).gp(3).x1 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Cos(start) + v1
                    g_model(0).mp(j).gp(3).x2 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Sin(start) + v2
                    g_model(0).mp(j).gp(3).x3 = -(vdata(adata(i).start).top + mdnumber)
                    j = j + 1
                Next
            Next
            ' Covers what the full steps left over, from rate to pa(no), which is 0.10 to 0.12 in
            ' the example above. Floating-point rounding decides whether an exact multiple of 0.05
            ' adds a thin extra piece.
            If pa(no) > rate Then
                dest2 = k + 2 * PI * pa(no) / 2
                v1 = r * Math.Cos(-dest2)
                v2 = r * Math.Sin(-dest2)
                For i = 0 To maxarrow - 1
                    start = -(k + 2 * PI * rate)
                    dest = -(k + 2 * PI * pa(no)) '2つ目の角度計算
                    g_model(0).mp(j).no = 4
                    g_model(0).mp(j).c = adata(i).color
                    ReDim g_model(0).mp(j).gp(3)

                    g_model(0).mp(j).gp(0).x1 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Cos(dest) + v1
                    g_model(0).mp(j).gp(0).x2 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Sin(dest) + v2
                    g_model(0).mp(j).gp(0).x3 = -(vdata(adata(i).start).top + mdnumber)

                    g_model(0).mp(j).gp(1).x1 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Cos(dest) + v1
                    g_model(0).mp(j).gp(1).x2 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Sin(dest) + v2
                    g_model(0).mp(j).gp(1).x3 = -(vdata(adata(i).dest).top + mdnumber)

                    g_model(0).mp(j).gp(2).x1 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Cos(start) + v1
                    g_model(0).mp(j).gp(2).x2 = (vdata(adata(i).dest).left + mdnumber - 5) * Math.Sin(start) + v2
                    g_model(0).mp(j).gp(2).x3 = -(vdata(adata(i).dest).top + mdnumber)

                    g_model(0).mp(j).gp(3).x1 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Cos(start) + v1
                    g_model(0).mp(j).gp(3).x2 = (vdata(adata(i).start).left + mdnumber - 5) * Math.Sin(start) + v2
                    g_model(0).mp(j).gp(3).x3 = -(vdata(adata(i).start).top + mdnumber)
                    j = j + 1
                Next
            End If
            ' k advances to the start angle of the next record's slice.
            k = k + 2 * PI * pa(no)
        Next
        dispno = j
        g_model(0).n = dispno

        ' Trims mp to the shapes actually written. Zero shapes leave an empty array.
        ReDim Preserve g_model(0).mp(dispno - 1)

        Return (ErrStatus)
Err_:
        ErrStatus = 1
        g_message = "回転座標点の設定に問題があります。(make_pidata)"
        Return (ErrStatus)
    End Function

    '
    'くるくるデータから変数を設定する。
    '
    Public Function set_kurudata() As Integer
        ' Reads the box-and-arrow layout of the selected page into vdata and adata, and sets
        ' maxvar and maxarrow. The caller must have sized vdata and adata first.
        Dim i, j, pageno As Integer
        Dim str As String
        Dim label As Integer
        Dim arrow As ArrowData

        On Error GoTo Err_
        '変数（データ）を読み出し
        pageno = Me.pageno(cmbData.SelectedIndex)


        ' With n rows, columns 1 to n form an n-by-n matrix of arrow cells. Box attributes follow
        ' in columns n+1 (mode), n+2 (box number), n+3 (left), n+4 (top), n+5 (width) and n+6
        ' (height).
        maxvar = rownumber(pageno)
        For i = 0 To rownumber(pageno) - 1
            vdata(CInt(Val(grid(pageno, i + 1, maxvar + 2)))).mode = CInt(Val((grid(pageno, i + 1, maxvar + 1))))
            vdata(CInt(Val(grid(pageno, i + 1, maxvar + 2)))).left = CSng(Val(grid(pageno, i + 1, maxvar + 3)))
            vdata(CInt(Val(grid(pageno, i + 1, maxvar + 2)))).top = CSng(Val(grid(pageno, i + 1, maxvar + 4)))
            vdata(CInt(Val(grid(pageno, i + 1, maxvar + 2)))).width = CSng(Val(grid(pageno, i + 1, maxvar + 5)))
            vdata(CInt(Val(grid(pageno, i + 1, maxvar + 2)))).height = CSng(Val(grid(pageno, i + 1, maxvar + 6)))
        Next


        maxarrow = 0
        '矢線データを配列に導入する。
        '"Return(戻り値)", 0, "Jump(移動先)", 0, "Link(連結数)", 0
        For i = 1 To rownumber(pageno)
            For j = 1 To rownumber(pageno)
                If grid(pageno, i, j) <> "" Then
                    str = grid(pageno, i, j)
                    'Return(戻り値)
                    Dim no As Integer
                    no = InStr(1, str, ";", CompareMethod.Text)
                    arrow.sname = SLeft(str, no - 1)
                    str = SRight(str, Len(str) - no)
                    'Jump(移動先)
                    no = InStr(1, str, ";", CompareMethod.Text)
                    arrow.mode = CInt(Val(SLeft(str, no - 1)))
                    str = SRight(str, Len(str) - no)
                    'Link(連結数)
                    no = InStr(1, str, ";", CompareMethod.Text)
                    label = CInt(Val(SLeft(str, no - 1)))
                    str = SRight(str, Len(str) - no)
                    'Start&Dest
                    no = InStr(1, str, ";", CompareMethod.Text)
                    arrow.start = CInt(Val(SLeft(str, no - 1)))
                    str = SRight(str, Len(str) - no)
                    no = InStr(1, str, ";", CompareMethod.Text)
                    arrow.dest = CInt(Val(SLeft(str, no - 1)))
                    str = SRight(str, Len(str) - no)

                    'color
                    arrow.color = CInt(Val(str))
                    '
                    adata(label).mode = arrow.mode
                    adata(label).start = arrow.start
                    adata(label).dest = arrow.dest
                    adata(label).color = arrow.color
                    ' maxarrow ends as the highest label plus 1, and the builders loop over labels
                    ' 0 to maxarrow - 1. Unused labels keep zeroed entries. A page with no arrows
                    ' still yields maxarrow 1.
                    If maxarrow < label Then
                        maxarrow = label
                    End If
                End If
            Next
        Next
        maxarrow = maxarrow + 1
        Return 0
Err_:
        g_message = "データの出力処理に問題があります。(set_datakuru)"
        Return 1
    End Function
    ''' <summary>
    ''' Reads shapes for the bar graph directly from the selected page. Column 1 holds the point
    ''' count, column 2 the colour, and columns 3 onward hold x, y, z triples. The function tracks
    ''' the overall bounds as it goes.
    ''' </summary>
    Private Function set_modeldata() As Integer
        Dim ErrStatus As Integer
        Dim i, j, pageno As Integer

        On Error GoTo Err_

        '再描画のためのモデルデータの設定
        g_modelno = 1
        ReDim g_model(0)
        ReDim g_model(0).max(2)
        ReDim g_model(0).min(2)
        For i = 0 To 2
            g_model(0).min(i) = 9.99999999E+99
            g_model(0).max(i) = -9.99999999E+99
        Next
        pageno = Me.pageno(cmbData.SelectedIndex)
        ' One shape per data row. Row 0 holds headers.
        g_model(0).n = rownumber(pageno)
        ReDim g_model(0).mp(g_model(0).n - 1) '図形のポイントの設定

        For i = 0 To g_model(0).n - 1
            g_model(0).mp(i).no = grid(pageno, i + 1, 1)
            g_model(0).mp(i).c = grid(pageno, i + 1, 2)
            ' The count from column 1 sizes the point array through setno. For example, a count of
            ' 4 reads columns 3 to 14.
            ReDim g_model(0).mp(i).gp(setno(g_model(0).mp(i).no) - 1)
            For j = 0 To setno(g_model(0).mp(i).no) - 1
                'データ列数
                g_model(0).mp(i).gp(j).x1 = CDbl(grid(pageno, i + 1, 3 * j + 3))
                g_model(0).mp(i).gp(j).x2 = CDbl(grid(pageno, i + 1, 3 * j + 4))
                g_model(0).mp(i).gp(j).x3 = CDbl(grid(pageno, i + 1, 3 * j + 5))
                ' A -1 row has one point and a radius in column 6, the column right after its
                ' first triple.
                If g_model(0).mp(i).no = -1 Then
                    g_model(0).mp(i).r = CSng(grid(pageno, i + 1, 3 * j + 6))
                End If

                ' Every point widens the min and max bounds on all three axes. An empty or
                ' non-numeric cell fails CDbl and returns 1.
                If g_model(0).min(0) > g_model(0).mp(i).gp(j).x1 Then
                    g_model(0).min(0) = g_model(0).mp(i).gp(j).x1
                End If
                If g_model(0).max(0) < g_model(0).mp(i).gp(j).x1 Then
                    g_model(0).max(0) = g_model(0).mp(i).gp(j).x1
                End If
                If g_model(0).min(1) > g_model(0).mp(i).gp(j).x2 Then
                    g_model(0).min(1) = g_model(0).mp(i).gp(j).x2
                End If
                If g_model(0).max(1) < g_model(0).mp(i).gp(j).x2 Then
                    g_model(0).max(1) = g_model(0).mp(i).gp(j).x2
                End If
                If g_model(0).min(2) > g_model(0).mp(i).gp(j).x3 Then
                    g_model(0).min(2) = g_model(0).mp(i).gp(j).x3
                End If
                If g_model(0).max(2) < g_model(0).mp(i).gp(j).x3 Then
                    g_model(0).max(2) = g_model(0).mp(i).gp(j).x3
                End If
            Next
        Next
        Return 0

Err_:
        ErrStatus = 1
        g_message = "棒グラフのデータ設定に問題があります。(set_modeldata)"
        Return (ErrStatus)
    End Function

    Private Sub cmdGraph_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles cmdGraph.ControlAdded

    End Sub
End Class
