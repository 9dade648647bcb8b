' Reads a text script of motion equations, initial conditions, potentials, constraints, surfaces
' and connector lines, integrates the resulting first-order system with a fixed-step fourth-order
' Runge–Kutta loop, and hands the trajectory to shared grid and 3D view forms. cmdAnim_Click runs
' the steps in a fixed order: get_equation, set_zdata, setlrdef, change_equation, sepxv, then
' set_dfunc with calc_iprob for free or BIND-constraint scripts or calc_bind for floor scripts,
' then chk_ordx and a display routine. The steps share state only through the form fields, above
' all lq/rq, leq/req, mass and the sdata result table. Each step returns 0 on success or 1 after
' setting g_message. Timer1 later replays stored rows one frame at a time through disp_result2.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmMotionEq
    Inherits System.Windows.Forms.Form ''''''''''''''''''''''''''''''''フォームクラス宣言''''''''''''''''''''''''''''''
    '変数宣言
    Private tim As Integer
    ''' <summary>
    ''' Plot box read from the range text boxes; it bounds the surface grid and the optional wall
    ''' reflection.
    ''' </summary>
    Private minx, miny, minz, maxx, maxy, maxz As Double
    ''' <summary>
    ''' Number of first-order equations held in leq/req. Every "A…" line adds two of them.
    ''' </summary>
    Private neq As Integer
    ''' <summary>
    ''' Number of initial conditions in lq/rq. calc_iprob and the index maps treat index i in lq,
    ''' leq, req and mass as the same variable once change_equation has reordered them.
    ''' </summary>
    Private nq As Integer
    Private seq() As String
    Private sq() As String
    ''' <summary>
    ''' Count of script lines kept in pst, meaning equation lines and "@" initial-condition lines.
    ''' </summary>
    Private pno As Integer
    Private dno As Integer
    Private pst() As String
    Private dst() As String
    ''' <summary>
    ''' leq holds left-hand variable names and req the right-hand expressions, one pair per
    ''' first-order equation.
    ''' </summary>
    Private leq() As String
    Private req() As String
    ''' <summary>
    ''' lq holds initial-condition variable names without the "@", and rq holds their value
    ''' expressions.
    ''' </summary>
    Private lq() As String
    Private rq() As String
    ''' <summary>
    ''' nfz is the count of FUNCZ surfaces and funcz holds their z=f(X,Y) expressions.
    ''' </summary>
    Private nfz As Integer
    Private funcz() As String
    ''' <summary>
    ''' Set to 1 when a POTENTIAL line is present. Forces on velocity equations then come from the
    ''' numeric gradient of this expression.
    ''' </summary>
    Private potmode As Integer
    Private potential As String
    ''' <summary>
    ''' Surface heights indexed (surface, i, j) on a (fdiv+1)×(fdiv+1) grid of X and Y.
    ''' </summary>
    Private zdata(,,) As Double
    ''' <summary>
    ''' Number of grid cells per axis for the surfaces, read from txtFdiv.
    ''' </summary>
    Private fdiv As Integer
    ''' <summary>
    ''' One row per drawable surface cell, holding X,Y,Z for four corners in 12 columns. frepno
    ''' counts the rows.
    ''' </summary>
    Private frep(,) As Double
    Private frepno As Integer
    ''' <summary>
    ''' bindz is the floor height expression from FLOORZ. pbindz is that expression after set_expr,
    ''' and the finite-difference helpers evaluate it.
    ''' </summary>
    Private bindz As String
    Private pbindz As String
    ''' <summary>
    ''' Number of pst lines in floor mode. A value of 4 tells calc_bind that z and vz were not
    ''' given.
    ''' </summary>
    Private bindpno As Integer
    ''' <summary>
    ''' Count and expressions of BIND constraints, stored with the trailing "=0" removed.
    ''' </summary>
    Private nbfunc As Integer
    Private bfunc() As String
    ''' <summary>
    ''' Mass per equation, aligned with leq. Velocity equations carry the particle mass and
    ''' coordinate equations carry 1.
    ''' </summary>
    Private mass() As Double
    ''' <summary>
    ''' DEFINE lines: def holds the raw text, ldef the name plus a trailing space, and rdef the
    ''' fully expanded body.
    ''' </summary>
    Private ndef As Integer
    Private def() As String
    Private ldef() As String
    Private rdef() As String
    Private fz As String
    ''' <summary>
    ''' CONNECT lines: cst holds the raw text and con(i,0..5) the six endpoint fields. conq is the
    ''' draw style: 1 line, 2 thick line, 3 spring.
    ''' </summary>
    Private ncon As Integer
    Private cst() As String
    Private con(,) As String
    Private conq() As Integer
    ''' <summary>
    ''' End time and step count. The step size is tend/tdiv, so 10 and 1000 give 0.01.
    ''' </summary>
    Private tend As Double
    Private tdiv As Integer
    ''' <summary>
    ''' Sampling stride for output: only every dmes-th stored row is shown.
    ''' </summary>
    Private dmes As Integer
    ''' <summary>
    ''' ord maps the i-th initial condition to its equation index. ordx maps each variable to
    ''' 3*particle+axis for drawing, or to -1 for velocities.
    ''' </summary>
    Private ord() As Integer
    Private ordx() As Integer
    ''' <summary>
    ''' Highest valid row index of sdata once a run finishes. A value of 0 means no run has been
    ''' stored.
    ''' </summary>
    Private dispno As Integer
    ''' <summary>
    ''' Result table. Column 0 is time, columns 1..nq are the variables in lq order, and the last
    ''' columns hold multipliers or the normal force.
    ''' </summary>
    Private sdata(,) As Double
    ''' <summary>
    ''' Animation state: 1 while Timer1 is playing and 0 when stopped.
    ''' </summary>
    Private graphdisp As Integer
    ''' <summary>
    ''' Number of distinct particles, found from the suffixes of coordinate names by chk_ordx.
    ''' </summary>
    Private npart As Integer
    Private myu As Double
    ''' <summary>
    ''' Mode: 0 for free equations, 1 for floor sliding (FLOORZ/GRAVZ), 2 for BIND constraints. A
    ''' later line of another kind overrides an earlier one.
    ''' </summary>
    Private bindmode As Integer
    ''' <summary>
    ''' Number of coordinates, taken as half of nq.
    ''' </summary>
    Private ncrd As Integer
    ''' <summary>
    ''' xtox(k) and xtov(k) are the lq indices of the k-th coordinate and of its velocity. dtox and
    ''' dtov map any variable index to its coordinate and velocity indices.
    ''' </summary>
    Private xtox() As Integer
    Private xtov() As Integer
    Private dtox() As Integer
    Private dtov() As Integer
    ''' <summary>
    ''' Flags marking which variables appear in each constraint (bfuncvar, nbvar) and in the
    ''' potential (bpotvar, npotvar). Derivatives skip any variable whose flag is 0.
    ''' </summary>
    Private bfuncvar(,) As Integer
    Private bpotvar() As Integer
    Private npotvar As Integer
    Private nbvar() As Integer
    ''' <summary>
    ''' Text after "MASS" on each mass line, e.g. "1=1" from "mass1=1".
    ''' </summary>
    Private massstr() As String
    Private nmass As Integer
    Private maxr As Double
    Private datamode As Integer
    ''' <summary>
    ''' Loads the designer controls, attaches the form to the shared MDI parent and shows it, so
    ''' constructing the form is enough to display it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub
    Private Sub frmMotionEq_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the shared reference so a later IsNothing test on it sees the form as gone.
        g_frmMotionEq = Nothing
    End Sub
    Private Sub frmMotionEq_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load ''''''''''''''フォーム初期設定''''''''''''''
        '位置の設定
        Me.Top = 0
        ' Puts the form at the top-right of the MDI parent, 25 pixels in from its right edge.
        Me.Left = g_frmMDIAnalysis.Width - Me.Width - 25
        '初期設定
        pgbRun.Value = 0
        ' Default script: "ax=-x" becomes the pair VX'=-X and X'=VX, started from x=2.5 at rest.
        txtEquation.Text = "ax=-x" + g_crlf + "@x=2.5" + g_crlf + "@vx=0"
        txtEquation.Select(0, 0)
        graphdisp = 0
    End Sub
    Private Sub cmdRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRep.Click
        '解説ボタンをクリックした時の動作
        Dim subtitle As String
        ' Builds the help text one line at a time through resprint, then opens the result text
        ' window to show it.
        subtitle = ""
        resprint(subtitle)
        subtitle = "プログラムについて"
        resprint(subtitle)
        subtitle = "　このプログラムには３つのモードがあります。"
        resprint(subtitle)
        subtitle = "　１つは自由に方程式を記述するモード、もう1つは束縛運動モード、"
        resprint(subtitle)
        subtitle = "　最後は、床の上を質点がすべるモードです。"
        resprint(subtitle)
        subtitle = ""
        resprint(subtitle)
        subtitle = "前者２つのモードでは、力は方程式で記述しても、"
        resprint(subtitle)
        subtitle = "ポテンシャルで記述しても構いません。"
        resprint(subtitle)
        subtitle = ""
        resprint(subtitle)
        subtitle = "座標・速度・加速度の表記法"
        resprint(subtitle)
        subtitle = "  座標は、x,y,z や x1,y1,z1 のように、先頭に x,y,z を付けて下さい。"
        resprint(subtitle)
        subtitle = "  時間は t を使って下さい。"
        resprint(subtitle)
        subtitle = "　速度は先頭に v を付けて、vx,vy,vz や vx1,vy1,vz1 のように表します。"
        resprint(subtitle)
        subtitle = "　加速度は先頭に a を付けて、ax,ay,az や ax1,ay1,az1 のように表します。"
        resprint(subtitle)
        subtitle = "　この時、後ろの文字は座標名と合わせます。"
        resprint(subtitle)
        subtitle = ""
        resprint(subtitle)
        subtitle = "運動方程式の表記法"
        resprint(subtitle)
        subtitle = "  2*az=-2*9.8-20*(z-1) または 2*az1=-2*9.8-20*(z1-1)"
        resprint(subtitle)
        subtitle = "　のように先頭に質量を掛けて下さい。ない場合は 1 とみなします。"
        resprint(subtitle)
        subtitle = "　ポテンシャルのある場合は、運動方程式を省略できます"
        resprint(subtitle)
        subtitle = "　但し、質量は、mass=2 または mass1=2 のように指定して下さい。"
        resprint(subtitle)
        subtitle = "　ポテンシャルは potential=2*9.8*z+10*(z-1)^2 または"
        resprint(subtitle)
        subtitle = "　　potential=2*9.8*z1+10*(z1-1)^2 のように表します。"
        resprint(subtitle)
        subtitle = ""
        resprint(subtitle)
        subtitle = "３つのモードに共通の約束"
        resprint(subtitle)
        subtitle = "　funcz=f(x,y) で、関数面を表示します。天井や床等の描画に利用します。"
        resprint(subtitle)
        subtitle = "　connect (x1,y1,z1)-(x2,y2,z2)[,描画モード] で、"
        resprint(subtitle)
        subtitle = "　　2点を結ぶ、灰色の線分(1)、茶色の太線(2)、青色のバネ(3)を表示します。"
        resprint(subtitle)
        subtitle = "　　描画モードを省略した場合は、線分となります。"
        resprint(subtitle)
        subtitle = "　@y1=0 や @vy1=1 のように、初期条件は先頭に @ を付けて指定します。"
        resprint(subtitle)
        subtitle = ""
        resprint(subtitle)
        subtitle = "方程式記述・束縛モード"
        resprint(subtitle)
        subtitle = "　define r=(x^2+y^2)^0.5 のように、文字列を他の文字列で定義することができます。"
        resprint(subtitle)
        subtitle = "以下の例を参考にして下さい。"
        resprint(subtitle)
        subtitle = "　例１ 楕円運動"
        resprint(subtitle)
        subtitle = "  ax1=-2*x1/(x1^2+y1^2)^1.5"
        resprint(subtitle)
        subtitle = "  ay1=-2*y1/(x1^2+y1^2)^1.5"
        resprint(subtitle)
        subtitle = "  @x1=3"
        resprint(subtitle)
        subtitle = "  @y1=0"
        resprint(subtitle)
        subtitle = "  @vx1=0"
        resprint(subtitle)
        subtitle = "  @vy1=0.5"
        resprint(subtitle)
        subtitle = "  例２ ２連振子"
        resprint(subtitle)
        subtitle = "  funcz=3"
        resprint(subtitle)
        subtitle = "  connect (0,0,3)-(x1,y1,z1)"
        resprint(subtitle)
        subtitle = "  connect (x1,y1,z1)-(x2,y2,z2)"
        resprint(subtitle)
        subtitle = "  potential=9.8*z1+0.5*9.8*z2"
        resprint(subtitle)
        subtitle = "  bind x1^2+y1^2+(3-z1)^2-9=0"
        resprint(subtitle)
        subtitle = "  bind (x1-x2)^2+(y1-y2)^2+(z1-z2)^2-4=0"
        resprint(subtitle)
        subtitle = "  mass1=1"
        resprint(subtitle)
        subtitle = "  mass2=0.5"
        resprint(subtitle)
        subtitle = "  @x1=3*sin(pi/6)"
        resprint(subtitle)
        subtitle = "  @vx1=0"
        resprint(subtitle)
        subtitle = "  @y1=0"
        resprint(subtitle)
        subtitle = "  @vy1=0"
        resprint(subtitle)
        subtitle = " ・・・以後初期条件省略・・・"
        resprint(subtitle)
        subtitle = ""
        resprint(subtitle)
        subtitle = "床運動モード"
        resprint(subtitle)
        subtitle = "　扱える質点は１つです。"
        resprint(subtitle)
        subtitle = "　floorz=f(x,y) で、束縛面を入力します。"
        resprint(subtitle)
        subtitle = "　gravz=g(x,y,z) で、z 方向の重力場の強さを入力します。"
        resprint(subtitle)
        subtitle = "　運動方程式は入力せず、初期値のみ入力します。"
        resprint(subtitle)
        subtitle = "　変数名には、x,y,z を使って下さい。"
        resprint(subtitle)
        subtitle = "　例"
        resprint(subtitle)
        subtitle = "  bindz=(x^2+y^2)/3-3"
        resprint(subtitle)
        subtitle = "  funcz=(x^2+y^2)/3-3.3"
        resprint(subtitle)
        subtitle = "  gravz=-9.8"
        resprint(subtitle)
        subtitle = "  @x=2"
        resprint(subtitle)
        subtitle = "  @dif1(x,t)=0"
        resprint(subtitle)
        subtitle = "  @y=0"
        resprint(subtitle)
        subtitle = "  @dif1(y,t)=3"
        resprint(subtitle)
        subtitle = "　メニューで指定する、摩擦係数と反発係数で運動します。"
        resprint(subtitle)
        g_restextcaption = "解説"
        ' The caption is set before the window is created, and any earlier instance is disposed so
        ' only one help window exists.
        If Not IsNothing(g_frmResultText) Then g_frmResultText.Dispose()
        g_frmResultText = New frmResultText()
        g_frmResultText.Width = 520
        g_frmResultText.Height = 300
        ' Centres the 520×300 help window inside the MDI parent.
        g_frmResultText.Left = (g_frmMDIAnalysis.Width - g_frmResultText.Width) / 2
        g_frmResultText.Top = (g_frmMDIAnalysis.Height - g_frmResultText.Height) / 2
    End Sub
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        'コピーボタンをクリックした時の動作
        Clipboard.SetDataObject(txtEquation.SelectedText)
    End Sub
    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        '貼付けボタンをクリックした時の動作
        Dim st As String
        Dim ClipData As IDataObject
        st = ""
        ClipData = Clipboard.GetDataObject
        ' If the clipboard holds no text, st stays empty and the current selection is replaced
        ' with nothing.
        If ClipData.GetDataPresent(DataFormats.Text) Then
            st = ClipData.GetData(DataFormats.Text).ToString
        End If
        txtEquation.SelectedText = st
    End Sub
    Private Sub cmdToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToGrid.Click
        On Error GoTo L0
        g_message = "グリッドへの書き出しに問題があります。"
        '変数宣言
        Dim gno As Integer
        Dim sline() As String
        '確認
        Dim retval As Short
        retval = MsgBox("グリッドへ上書きします。よろしいですか。", MsgBoxStyle.OkCancel)
        If retval = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' Copies each editor line into column 1 of the grid, one line per row. gr_data is indexed
        ' from 1, so row 0 and column 0 are left unused.
        gno = txtEquation.Lines.Length
        ReDim sline(gno - 1)
        For i As Integer = 0 To gno - 1
            sline(i) = txtEquation.Lines(i)
        Next
        ReDim gr_data(gno, 1)
        gr_rownumber = gno
        gr_colnumber = 1
        For i As Integer = 0 To gno - 1
            gr_data(i + 1, 1) = sline(i)
        Next
        set_currentgrid(gr_rownumber, gr_colnumber, gr_data)
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub cmdFromGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromGrid.Click
        On Error GoTo L0
        g_message = "グリッドからの読み込みに問題があります。"
        '変数宣言
        Dim record As Integer
        Dim st As String
        '確認
        Dim retval As Short
        retval = MsgBox("グリッドからデータを読み込みます。よろしいですか。", MsgBoxStyle.OkCancel)
        If retval = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        st = ""
        ' Joins column 1 of every row on the current grid page with g_crlf between rows and none
        ' after the last row.
        For record = 1 To g_rownumber(g_currentpage)
            If record < g_rownumber(g_currentpage) Then
                st = st & g_grid(g_currentpage, record, 1) & g_crlf
            Else
                st = st & g_grid(g_currentpage, record, 1)
            End If
        Next record
        txtEquation.Text = st
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Function get_equation() As Integer
        On Error GoTo L0
        '変数宣言
        Dim i, j As Integer
        Dim st0, st1, st2, st3 As String
        Dim n1() As String
        ReDim n1(100)
        Dim nl As Integer
        Dim ipos As Integer
        Dim sline As String
        ' Removes spaces and uppercases the script, so all later prefix and name tests compare
        ' uppercase text such as "VX1".
        st0 = txtEquation.Text
        st0 = DelSpace(st0)
        st0 = UCase(st0)
        sline = vbCrLf
        ' A trailing CRLF lets the loop below end the last line the same way as the others.
        st0 = st0 & sline
        nl = 0
        ' Splits on CRLF. Each pass takes the text before the break and then drops that text plus
        ' the 2-character break. For example, "AX=-X\r\n@X=2.5\r\n" yields "AX=-X" and "@X=2.5".
        ipos = InStr(1, st0, sline, CompareMethod.Text)
        While ipos > 0
            st1 = SLeft(st0, ipos - 1)
            ' Empty lines and lines starting with "#" are skipped. n1 holds at most 101 kept
            ' lines, and a longer script reaches the error handler.
            If Not st1 = "" And SLeft(st1, 1) <> "#" Then
                n1(nl) = st1
                nl = nl + 1
            End If
            st0 = SRight(st0, Len(st0) - ipos - 1)
            ipos = InStr(1, st0, sline, CompareMethod.Text)
        End While
        ' Shrinks n1 to the kept count; with no kept lines it becomes an empty array.
        ReDim Preserve n1(nl - 1)
        For k As Integer = 0 To nl - 1
            ' A result of 1 from chk_paren stops parsing and reports the first 30 characters of
            ' the offending line.
            If chk_paren(n1(k)) = 1 Then
                g_message = "括弧数エラー：" & SLeft(n1(k), 30)
                Return (1)
            End If
        Next
        ReDim pst(100)
        ReDim funcz(nl - 1)
        ReDim cst(nl - 1)
        ReDim def(nl - 1)
        ReDim bfunc(nl - 1)
        ReDim massstr(nl - 1)
        ' Resets every counter and mode so a second run does not inherit values from the previous
        ' script.
        bindz = ""
        pno = 0
        nfz = 0
        ncon = 0
        ndef = 0
        nbfunc = 0
        bindmode = 0
        potmode = 0
        fz = ""
        nmass = 0
        For k As Integer = 0 To nl - 1
            '複数モード共通の書式
            'funcz=・・・
            'connect (x1,y1,z1)-(x2,y2,z2)[,type]
            '運動方程式記述の方式=・・・
            '束縛運動の方式
            'bindz=・・・,gravz=・・・と運動方程式記述の方式=・・・
            'define a=・・・
            'bind …(=0の式)
            'potential=・・・
            If SLeft(n1(k), 6) = "FUNCZ=" Then
                ' Lines are classified by prefix in this order: FUNCZ=, FLOORZ=, GRAVZ=, CONNECT,
                ' DEFINE, POTENTIAL=, BIND, MASS. Only the text after the prefix is kept.
                funcz(nfz) = SRight(n1(k), Len(n1(k)) - 6)
                nfz = nfz + 1
            ElseIf SLeft(n1(k), 7) = "FLOORZ=" Then
                ' FLOORZ= or GRAVZ= switches to floor mode. A later BIND line would switch the
                ' mode to 2.
                bindz = SRight(n1(k), Len(n1(k)) - 7)
                bindmode = 1
            ElseIf SLeft(n1(k), 6) = "GRAVZ=" Then
                fz = SRight(n1(k), Len(n1(k)) - 6)
                bindmode = 1
            ElseIf SLeft(n1(k), 7) = "CONNECT" Then
                cst(ncon) = SRight(n1(k), Len(n1(k)) - 7)
                ncon = ncon + 1
            ElseIf SLeft(n1(k), 6) = "DEFINE" Then
                def(ndef) = SRight(n1(k), Len(n1(k)) - 6)
                ndef = ndef + 1
            ElseIf SLeft(n1(k), 10) = "POTENTIAL=" Then
                ' Only the last POTENTIAL line counts, because each one overwrites the stored
                ' expression.
                potential = SRight(n1(k), Len(n1(k)) - 10)
                potmode = 1
            ElseIf SLeft(n1(k), 4) = "BIND" Then
                ' A BIND line adds a constraint only when it ends with "=0", which is cut off.
                ' Without "=0" the line still sets mode 2 but adds no constraint.
                bfunc(nbfunc) = SRight(n1(k), Len(n1(k)) - 4)
                If SRight(bfunc(nbfunc), 2) = "=0" Then
                    bfunc(nbfunc) = SLeft(bfunc(nbfunc), Len(bfunc(nbfunc)) - 2)
                    nbfunc = nbfunc + 1
                End If
                bindmode = 2
            ElseIf SLeft(n1(k), 4) = "MASS" Then
                ' "MASS1=1" is stored as "1=1". change_equation later splits this at "=" into a
                ' suffix and a value.
                massstr(nmass) = SRight(n1(k), Len(n1(k)) - 4)
                nmass = nmass + 1
            Else
                st0 = SLeft(n1(k), 1)
                ' Any other line must start with "A", contain "*A" (as in "2*AZ=…") or start with
                ' "@". Otherwise parsing stops with an expression error that shows the line.
                If st0 = "A" Or InStr(1, n1(k), "*A", CompareMethod.Text) > 0 Or st0 = "@" Then
                    pst(pno) = n1(k)
                    pno = pno + 1
                Else
                    g_message = "式エラー：" & n1(k)
                    GoTo L1
                End If
            End If
        Next
        ' In floor mode pst holds only "@" lines, so this count tells calc_bind whether 4 or 6
        ' initial values were given.
        bindpno = pno
        ' Trims each list to its count; a count of 0 leaves an empty array.
        ReDim Preserve funcz(nfz - 1)
        ReDim Preserve cst(ncon - 1)
        ReDim Preserve bfunc(nbfunc - 1)
        ReDim Preserve mass(nmass - 1)
        ' A potential needs at least one MASS line, because change_equation takes
        ' velocity-equation masses only from those lines.
        If potmode = 1 Then
            If nmass = 0 Then
                g_message = "質量の指定をして下さい。"
                GoTo L1
            End If
        End If
        ' Floor mode without GRAVZ uses a gravity of -9.8 along z.
        If bindmode = 1 And fz = "" Then
            fz = "-9.8"
        End If
        ReDim con(ncon - 1, 5)
        ReDim conq(ncon - 1)
        Dim si1, si2 As Integer
        ' Parses "(a,b,c)-(d,e,f)[,n]". For "(0,0,3)-(X1,Y1,Z1),2", st0 becomes "0,0,3," and st1
        ' becomes "X1,Y1,Z1,", while st2 keeps ",2", which gives style 2.
        For i = 0 To ncon - 1
            si1 = InStr(1, cst(i), "(", CompareMethod.Text)
            si2 = InStr(1, cst(i), ")", CompareMethod.Text)
            ' The appended comma means each of the three fields ends at a comma, so the same split
            ' works for all three.
            st0 = Mid(cst(i), si1 + 1, si2 - si1 - 1) & ","
            st1 = SRight(cst(i), Len(cst(i)) - si2)
            si1 = InStr(1, st1, "(", CompareMethod.Text)
            si2 = InStr(1, st1, ")", CompareMethod.Text)
            st2 = SRight(st1, Len(st1) - si2)
            st1 = Mid(st1, si1 + 1, si2 - si1 - 1) & ","
            For j = 0 To 2
                si1 = InStr(st0, ",", CompareMethod.Text)
                con(i, j) = SLeft(st0, si1 - 1)
                st0 = SRight(st0, Len(st0) - si1)
            Next
            For j = 0 To 2
                si1 = InStr(st1, ",", CompareMethod.Text)
                con(i, j + 3) = SLeft(st1, si1 - 1)
                st1 = SRight(st1, Len(st1) - si1)
            Next
            ' With no trailing ",n" the style defaults to 1, a plain line.
            si1 = InStr(1, st2, ",", CompareMethod.Text)
            If si1 > 0 Then
                st2 = SRight(st2, Len(st2) - si1)
                conq(i) = Val(st2)
            Else
                conq(i) = 1
            End If
        Next
        ' L0 handles runtime errors with a generic message, while L1 keeps the more specific
        ' message set before the jump.
        Return (0)
L0:
        g_message = "方程式の入力に問題があります。(get_equation)"
L1:
        Return (1)
    End Function
    Private Function set_zdata() As Integer
        On Error GoTo L0
        '変数宣言
        Dim fno, i, j As Integer
        Dim x, y As Double
        Dim sparam(1) As String
        Dim vparam(1) As Double
        fdiv = Val(txtFdiv.Text)
        ' Each surface is sampled at (fdiv+1)² grid points. For example, minx=-3, maxx=3 and
        ' fdiv=6 give X = -3, -2, …, 3.
        ReDim zdata(nfz - 1, fdiv, fdiv)
        '座標のパラメータ名設定
        sparam(0) = "X"
        sparam(1) = "Y"
        For fno = 0 To nfz - 1
            '作成した関数値の設定
            Dim afunc As String
            ' The surface expression is prepared once, and only the X and Y values are substituted
            ' per grid point.
            afunc = set_expr(funcz(fno))
            For i = 0 To fdiv
                x = minx + (maxx - minx) / fdiv * i
                vparam(0) = x
                For j = 0 To fdiv
                    y = miny + (maxy - miny) / fdiv * j
                    vparam(1) = y
                    'パラメータによる置換え
                    Dim cfunc As String
                    cfunc = set_param(afunc, 2, sparam, vparam)
                    '関数値の計算
                    zdata(fno, i, j) = valexp(0, cfunc)
                Next
            Next
        Next
        ' Each grid cell becomes one quad row with corners (i,j), (i+1,j), (i+1,j+1), (i,j+1). A
        ' cell is skipped when any corner equals -9.99999999E+99, the value these routines treat
        ' as having no result.
        ReDim frep(nfz * fdiv * fdiv, 11)
        frepno = 0
        For fno = 0 To nfz - 1
            For i = 0 To fdiv - 1
                For j = 0 To fdiv - 1
                    If zdata(fno, i, j) <> -9.99999999E+99 And zdata(fno, i + 1, j) <> -9.99999999E+99 And zdata(fno, i + 1, j + 1) <> -9.99999999E+99 And zdata(fno, i, j + 1) <> -9.99999999E+99 Then
                        x = minx + (maxx - minx) / fdiv * i
                        y = miny + (maxy - miny) / fdiv * j
                        frep(frepno, 0) = x
                        frep(frepno, 1) = y
                        frep(frepno, 2) = zdata(fno, i, j)
                        x = minx + (maxx - minx) / fdiv * (i + 1)
                        y = miny + (maxy - miny) / fdiv * j
                        frep(frepno, 3) = x
                        frep(frepno, 4) = y
                        frep(frepno, 5) = zdata(fno, i + 1, j)
                        x = minx + (maxx - minx) / fdiv * (i + 1)
                        y = miny + (maxy - miny) / fdiv * (j + 1)
                        frep(frepno, 6) = x
                        frep(frepno, 7) = y
                        frep(frepno, 8) = zdata(fno, i + 1, j + 1)
                        x = minx + (maxx - minx) / fdiv * i
                        y = miny + (maxy - miny) / fdiv * (j + 1)
                        frep(frepno, 9) = x
                        frep(frepno, 10) = y
                        frep(frepno, 11) = zdata(fno, i, j + 1)
                        frepno = frepno + 1
                    End If
                Next
            Next
        Next
        Return (0)
L0:
        set_zdata = 1
        g_message = "関数値の設定に問題があります。(set_zdata)"
        Return (set_zdata)
    End Function
    Private Function change_equation() As Integer
        On Error GoTo L1
        'このサブルーチンは、入力された運動方程式を微分方程式に変換し、未知数、未定定数の決定をする
        '変数宣言
        ReDim mass(2 * pno - 1)
        ' Sized for twice the line count, because each "A…" line expands into two first-order
        ' equations.
        ReDim leq(2 * pno - 1)
        ReDim req(2 * pno - 1)
        ReDim lq(2 * pno - 1)
        ReDim rq(2 * pno - 1)
        Dim i, j, si As Integer
        Dim st As String
        ' Free and constraint modes read equations here. Floor mode builds a fixed six-equation
        ' set below.
        If bindmode = 0 Or bindmode = 2 Then
            If potmode = 0 Then
                ' F=ma を思い浮かべて左辺に質量m, 右辺にF(方程式の右辺)を格納する 例 2*ay1=2 → ay1を格納
                neq = 0
                ' Without a potential, each equation line supplies its own force.
                nq = 0
                For i = 0 To pno - 1
                    If SLeft(pst(i), 1) <> "@" Then
                        '左右を分離する
                        si = InStr(1, pst(i), "=", CompareMethod.Text)
                        ' A line without "=" is ignored and adds no equation.
                        If si > 0 Then
                            'leq:左辺 req:右辺
                            leq(neq) = SLeft(pst(i), si - 1)
                            ' The text before the first "*" on the left side is read as the mass,
                            ' so "2*AY1=2" gives mass 2 and left side "AY1". Without "*" the mass
                            ' is 1.
                            req(neq) = SRight(pst(i), Len(pst(i)) - si)
                            'm の設定
                            si = InStr(1, leq(neq), "*", CompareMethod.Text)
                            If si > 0 Then
                                mass(neq) = Val(SLeft(leq(neq), si - 1))
                                leq(neq) = SRight(leq(neq), Len(leq(neq)) - si)
                            Else
                                mass(neq) = 1
                            End If
                            'Aが出て来るなら、2階微分と考える
                            If SLeft(leq(neq), 1) = "A" Then
                                ' "AY1" becomes VY1' = force and Y1' = VY1. Division by the mass
                                ' happens later, when the derivatives are evaluated.
                                st = SRight(leq(neq), Len(leq(neq)) - 1)
                                leq(neq) = "V" & st
                                leq(neq + 1) = st
                                req(neq + 1) = "V" & st
                                mass(neq + 1) = 1
                                neq = neq + 2
                            Else
                                neq = neq + 1
                            End If
                        End If
                    ElseIf SLeft(pst(i), 1) = "@" Then '初期条件をここで設定する
                        ' "@VX1=0" is stored as lq "VX1" and rq "0".
                        si = InStr(1, pst(i), "=", CompareMethod.Text)
                        lq(nq) = SLeft(pst(i), si - 1)
                        lq(nq) = SRight(lq(nq), Len(lq(nq)) - 1)
                        rq(nq) = SRight(pst(i), Len(pst(i)) - si)
                        'qはleq(req)の変数
                        nq = nq + 1
                    End If
                Next
                ' Every equation needs exactly one initial condition, so unequal counts fail.
                If nq <> neq Then GoTo L1
            Else
                ' With a potential, equations are built from the initial conditions alone, and any
                ' equation lines are ignored.
                nq = 0
                For i = 0 To pno - 1
                    If SLeft(pst(i), 1) = "@" Then 'ポテンシャルの時はまず初期値を設定する
                        si = InStr(1, pst(i), "=", CompareMethod.Text)
                        lq(nq) = SLeft(pst(i), si - 1)
                        lq(nq) = SRight(lq(nq), Len(lq(nq)) - 1)
                        rq(nq) = SRight(pst(i), Len(pst(i)) - si)
                        nq = nq + 1
                    End If
                Next
                ' "MASS1=1" splits into suffix "1" and value "1"; "MASS=2" gives an empty suffix.
                Dim ms1(nmass - 1) As String, ms2(nmass - 1) As String
                For i = 0 To nmass - 1
                    si = InStr(1, massstr(i), "=", CompareMethod.Text)
                    ms1(i) = SLeft(massstr(i), si - 1)
                    ms2(i) = SRight(massstr(i), Len(massstr(i)) - si)
                Next
                ReDim leq(nq - 1)
                ReDim req(nq - 1)
                For i = 0 To nq - 1
                    leq(i) = lq(i)
                    If SLeft(leq(i), 1) = "V" Then
                        ' The right side of a velocity equation is "0" here; calc_iprob adds the
                        ' force as minus the potential gradient.
                        req(i) = 0
                        For j = 0 To nmass - 1
                            ' Removing the first two characters from "VX1" leaves "1", which is
                            ' matched to the MASS suffix. "VX" leaves an empty suffix, which
                            ' matches a bare "MASS=" line.
                            If SRight(lq(i), Len(lq(i)) - 2) = ms1(j) Then
                                mass(i) = valexp(0, set_expr(ms2(j)))
                                Exit For
                            End If
                        Next
                    Else
                        req(i) = "V" & lq(i)
                        mass(i) = 1
                    End If
                Next
                neq = nq
            End If
        ElseIf bindmode = 1 Then
            ' Floor mode takes only "@" lines; all motion comes from calc_bind.
            nq = 0
            For i = 0 To pno - 1
                If SLeft(pst(i), 1) = "@" Then '束縛運動の初期条件をここで設定する
                    si = InStr(1, pst(i), "=", CompareMethod.Text)
                    lq(nq) = SLeft(pst(i), si - 1)
                    lq(nq) = SRight(lq(nq), Len(lq(nq)) - 1)
                    rq(nq) = SRight(pst(i), Len(pst(i)) - si)
                    'qはleq(req)の変数
                    nq = nq + 1
                End If
            Next
            ' Only x, vx, y, vy, or those plus z and vz, are accepted.
            If nq <> 4 And nq <> 6 Then
                g_message = "初期条件の数は4つか6つです。(change_equation)"
                Return (1)
            End If
            ' Placeholders for z and vz; calc_bind replaces them with the floor height and the
            ' tangent vertical speed when bindpno is 4.
            If nq = 4 Then
                ReDim Preserve lq(5)
                ReDim Preserve rq(5)
                lq(4) = "Z"
                rq(4) = "0"
                lq(5) = "VZ"
                rq(5) = "0"
                nq = 6
            End If
            ' Fixed slots X, VX, Y, VY, Z, VZ. The right sides are placeholders, because calc_bind
            ' computes the derivatives itself.
            neq = 6
            ReDim leq(neq - 1)
            ReDim req(neq - 1)
            leq(0) = "X"
            leq(1) = "VX"
            leq(2) = "Y"
            leq(3) = "VY"
            leq(4) = "Z"
            leq(5) = "VZ"
            req(0) = "VX"
            req(1) = "0"
            req(2) = "VY"
            req(3) = "0"
            req(4) = "VZ"
            req(5) = "0"
            ' Copies first because the loop below writes lq and rq in place, moving each condition
            ' into its fixed slot.
            Dim lqtmp(nq - 1) As String, rqtmp(nq - 1) As String
            For i = 0 To nq - 1
                lqtmp(i) = lq(i)
                rqtmp(i) = rq(i)
            Next
            For i = 0 To nq - 1
                If lqtmp(i) = "X" Then
                    lq(0) = lqtmp(i)
                    rq(0) = rqtmp(i)
                End If
                If lqtmp(i) = "VX" Then
                    lq(1) = lqtmp(i)
                    rq(1) = rqtmp(i)
                End If
                If lqtmp(i) = "Y" Then
                    lq(2) = lqtmp(i)
                    rq(2) = rqtmp(i)
                End If
                If lqtmp(i) = "VY" Then
                    lq(3) = lqtmp(i)
                    rq(3) = rqtmp(i)
                End If
                If lqtmp(i) = "Z" Then
                    lq(4) = lqtmp(i)
                    rq(4) = rqtmp(i)
                End If
                If lqtmp(i) = "VZ" Then
                    lq(5) = lqtmp(i)
                    rq(5) = rqtmp(i)
                End If
            Next
            For i = 0 To nq - 1
                mass(i) = 1
            Next
        End If
        ' Constraint and potential text gets the same set_expr preparation as the other
        ' expressions, so set_dfunc and the derivative helpers work on the prepared form.
        potential = set_expr(potential)
        For i = 0 To nbfunc - 1
            bfunc(i) = set_expr(bfunc(i))
        Next
        ' ord(i) is the equation whose left side names the i-th initial variable. For equations
        ' (VX, X) and conditions (@X, @VX), ord is (1, 0), and leq is reordered to (X, VX).
        ReDim ord(neq - 1)
        For i = 0 To nq - 1
            For j = 0 To neq - 1
                If lq(i) = leq(j) Then
                    ord(i) = j
                    Exit For
                End If
            Next
        Next
        ' Reorders leq, req and mass into initial-condition order through temporary copies, so
        ' index i means the same variable in lq, leq, mass and the state vectors.
        Dim t1(nq - 1) As String
        Dim t2(nq - 1) As String
        Dim t3(nq - 1) As Double
        For i = 0 To nq - 1
            t1(i) = leq(ord(i))
            t2(i) = req(ord(i))
            t3(i) = mass(ord(i))
        Next
        For i = 0 To nq - 1
            leq(i) = t1(i)
            req(i) = t2(i)
            mass(i) = t3(i)
        Next
        For i = 0 To nq - 1
            rq(i) = set_expr(rq(i))
        Next
        '右辺の(方程式,定数どちらも)確定
        For i = 0 To neq - 1
            ' set_expr runs first and setdefine after it, so DEFINE names are expanded in the
            ' prepared text.
            req(i) = set_expr(req(i))
            req(i) = setdefine(req(i))
        Next
        '未定定数の確定
        potential = setdefine(potential)
        ' Constraints and the potential also get their DEFINE names expanded.
        For i = 0 To nbfunc - 1
            bfunc(i) = setdefine(bfunc(i))
        Next
        Return (0)
L1:
        g_message = "式の変換に問題があります。(change_equation)"
        Return (1)
    End Function
    Private Function chdif(ByVal st As String) As String
        'このサブルーチンは dif1(x,t) の表現を dx_dt に変更する
        Do
            Dim si, si1 As Integer
            Dim st0, st1, st2 As String
            ' Repeats until no "DIF1(" remains, each time rewriting the first one found. For
            ' example, "DIF1(X,T)*2" becomes "DX_DT*2".
            si = InStr(1, st, "DIF1(", CompareMethod.Text)
            If si > 0 Then
                st0 = SRight(st, Len(st) - (si + 4))
                si = InStr(1, st0, ")", CompareMethod.Text)
                st0 = SLeft(st0, si - 1)
                si = InStr(1, st0, ",", CompareMethod.Text)
                st1 = SLeft(st0, si - 1)
                st2 = SRight(st0, Len(st0) - si)
                st = change_string(st, "DIF1(" & st1 & "," & st2 & ")", "D" & st1 & "_D" & st2)
            Else
                Exit Do
            End If
        Loop
        Return (st)
    End Function
    Private Function setlrdef() As Integer
        On Error GoTo L4
        '変数宣言
        ReDim ldef(ndef - 1)
        ' The trailing space on each name makes substitution match only a name followed by a
        ' space.
        ReDim rdef(ndef - 1)
        '左辺・右辺に分離
        Dim i, j, k, ns, si As Integer
        For i = 0 To ndef - 1
            si = InStr(1, def(i), "=", CompareMethod.Text)
            If si = 0 Then GoTo L4
            ' Splits at the first "="; a DEFINE line without "=" is an error.
            ldef(i) = SLeft(def(i), si - 1) & " "
            rdef(i) = SRight(def(i), Len(def(i)) - si)
            rdef(i) = chdif(rdef(i))
            rdef(i) = set_expr(rdef(i))
        Next
        ' Repeats until a pass finds no name inside any body. More than 100 passes, such as
        ' definitions that refer to each other, fail.
        ns = 0
        Do
            k = 0
            For i = 0 To ndef - 1
                For j = 0 To ndef - 1
                    si = InStr(1, rdef(i), ldef(j), CompareMethod.Text)
                    If si > 0 Then
                        ' A space is added before both text and pattern so a match also needs a
                        ' space before the name. This way R is not replaced inside AR, and a body
                        ' at the very start can still match.
                        rdef(i) = change_string(" " & rdef(i), " " & ldef(j), " " & rdef(j))
                        rdef(i) = SRight(rdef(i), Len(rdef(i)) - 1)
                        k = 1
                    End If
                Next
            Next
            If k = 0 Then
                Exit Do
            Else
                ns = ns + 1
            End If
            If ns > 100 Then GoTo L4
        Loop
        Return (0)
L4:
        setlrdef = 1
        g_message = "定義式の設定に問題があります。(setlrdef)"
        Return (setlrdef)
    End Function
    Private Function setdefine(ByVal st As String) As String
        '変数宣言
        Dim i As Integer
        Dim r As String
        r = st
        ' A single pass in definition order is enough, because setlrdef already expanded
        ' definitions into one another.
        For i = 0 To ndef - 1
            r = change_string(" " & r, " " & ldef(i), " " & rdef(i))
            r = SRight(r, Len(r) - 1)
        Next
        Return (r)
    End Function
    Private Function seplr() As Integer
        On Error GoTo L0
        '変数宣言
        ReDim mass(neq - 1)
        '左辺・右辺を設定し,関数値の設定を行う
        Dim i, j, si As Integer
        For i = 0 To neq - 1
            si = InStr(1, leq(i), "*", CompareMethod.Text)
            If si > 0 Then
                mass(i) = Val(SLeft(leq(i), si - 1))
                leq(i) = SRight(leq(i), Len(leq(i)) - si)
            Else
                mass(i) = 1
            End If
        Next
        Dim t1(nq - 1) As String, t2(nq - 1) As String, t3(nq - 1) As Double
        '右辺の関数値の設定
        potential = set_expr(potential)
        For i = 0 To nbfunc - 1
            bfunc(i) = set_expr(bfunc(i))
        Next
        ReDim ord(neq - 1)
        For i = 0 To nq - 1
            For j = 0 To neq - 1
                If lq(i) = leq(j) Then
                    ord(i) = j
                    Exit For
                End If
            Next
        Next
        For i = 0 To nq - 1
            t1(i) = leq(ord(i))
            t2(i) = req(ord(i))
            t3(i) = mass(ord(i))
        Next
        For i = 0 To nq - 1
            leq(i) = t1(i)
            req(i) = t2(i)
            mass(i) = t3(i)
        Next
        Return (0)
L0:
        seplr = 1
        g_message = "微分方程式の方程式数と初期条件数に問題があります。(seplf)"
        Return (seplr)
    End Function
    Private Function sepxv() As Integer
        On Error GoTo L0
        '変数宣言
        Dim i, j As Integer
        ' Assumes each coordinate has one velocity, so half of nq is the coordinate count.
        ncrd = nq \ 2
        ReDim xtox(nq - 1)
        ReDim xtov(nq - 1)
        ReDim dtox(nq - 1)
        ReDim dtov(nq - 1)
        '座標と速度の分離
        Dim sxs, sxd As Integer
        sxs = 0
        sxd = 0
        Dim s1 As String
        ' For lq = (X1, VX1, Y1, VY1) this gives xtox = (0, 2) and xtov = (1, 3).
        For i = 0 To nq - 1
            s1 = SLeft(lq(i), 1)
            If s1 = "X" Or s1 = "Y" Or s1 = "Z" Then
                xtox(sxs) = i
                For j = 0 To nq - 1
                    If lq(j) = "V" & lq(i) Then
                        xtov(sxs) = j
                        Exit For
                    End If
                Next
                sxs = sxs + 1
            End If
        Next
        ' For the same lq it gives dtox = (0, 0, 2, 2) and dtov = (1, 1, 3, 3). Each velocity then
        ' finds its coordinate, which the potential gradient and constraint terms rely on.
        For i = 0 To nq - 1
            s1 = SLeft(lq(i), 1)
            If s1 = "X" Or s1 = "Y" Or s1 = "Z" Then
                dtox(i) = i
                For j = 0 To ncrd - 1
                    If xtox(j) = i Then
                        dtov(i) = xtov(j)
                        Exit For
                    End If
                Next
            Else
                dtov(i) = i
                For j = 0 To ncrd - 1
                    If xtov(j) = i Then
                        dtox(i) = xtox(j)
                        Exit For
                    End If
                Next
            End If
        Next
        ' If the number of names starting with X, Y or Z is not half of nq, the split fails.
        If sxs <> ncrd Then GoTo L0
        ReDim Preserve xtox(ncrd - 1)
        ReDim Preserve xtov(ncrd - 1)
        Return (0)
L0:
        sepxv = 1
        g_message = "座標と速度の分離に問題があります。(sepxy)"
        Return (sepxv)
    End Function
    Private Function chk_ordx() As Integer
        On Error GoTo L0
        'この関数は描画用変数の並べ替えをする
        '変数宣言
        Dim i, j, uf As Integer
        Dim st0, st1 As String
        Dim cd(100) As String
        ' Collects distinct particle suffixes from non-velocity names. X1, Y1 and X2 give cd =
        ' ("1", "2") and npart = 2. cd holds at most 101 suffixes.
        If bindmode = 0 Or bindmode = 2 Then
            npart = 0
            For i = 0 To nq - 1
                If SLeft(lq(i), 1) <> "V" Then
                    st0 = SRight(lq(i), Len(lq(i)) - 1)
                    uf = 0
                    For j = 0 To npart - 1
                        If cd(j) = st0 Then
                            uf = 1
                            Exit For
                        End If
                    Next
                    If uf = 0 Then
                        cd(npart) = st0
                        npart = npart + 1
                    End If
                End If
            Next
        Else
            ' Floor mode always has one particle with an empty suffix, matching names X, Y and Z.
            npart = 1
            cd(0) = ""
        End If

        ' Y2 maps to 3*1+1 = 4, meaning particle 1 on the y axis. Velocities get -1 so drawing
        ' skips them.
        ReDim ordx(nq * npart - 1)
        For i = 0 To nq - 1
            st0 = SLeft(lq(i), 1)
            st1 = SRight(lq(i), Len(lq(i)) - 1)
            If st0 = "X" Then
                For j = 0 To npart - 1
                    If cd(j) = st1 Then
                        ordx(i) = 3 * j
                        Exit For
                    End If
                Next
            ElseIf st0 = "Y" Then
                For j = 0 To npart - 1
                    If cd(j) = st1 Then
                        ordx(i) = 3 * j + 1
                        Exit For
                    End If
                Next
            ElseIf st0 = "Z" Then
                For j = 0 To npart - 1
                    If cd(j) = st1 Then
                        ordx(i) = 3 * j + 2
                        Exit For
                    End If
                Next
            Else
                ordx(i) = -1
            End If
        Next
        Return (0)
L0:
        chk_ordx = 1
        g_message = "描画用変数の並べ替えに問題があります。(chk_ordx)"
        Return (chk_ordx)
    End Function
    Private Function fval(ByVal x As Double, ByVal y As Double) As Double
        '変数宣言
        Dim sparam(1) As String
        Dim vparam(1) As Double
        sparam(0) = "X"
        sparam(1) = "Y"
        vparam(0) = x
        vparam(1) = y
        '変数値の代入
        Dim astr As String
        ' Floor height at (x, y), evaluated from the FLOORZ expression.
        astr = set_expr(bindz)
        'パラメータによる置換え
        astr = set_param(astr, 2, sparam, vparam)
        Return (valexp(0, astr))
    End Function
    Private Function df1(ByVal x As Double, ByVal y As Double, ByVal mode As Integer) As Double
        '変数宣言
        Dim sparam(1) As String
        Dim vparam(1) As Double
        sparam(0) = "X"
        sparam(1) = "Y"
        Dim cmd As String
        Dim h, f0, fp, fm As Double
        'dz/dx または dz/dy を中心差分で求める
        h = 0.000001
        ' Central difference with h = 1e-6, (f(x+h/2) - f(x-h/2))/h. For f = (X²+Y²)/3 at x = 2 it
        ' gives about 4/3. Reads pbindz, so calc_bind must set that first.
        If mode = 0 Then 'dz/dxへの処理
            vparam(0) = x + h / 2
            vparam(1) = y
            cmd = set_param(pbindz, 2, sparam, vparam)
            fp = valexp(0, cmd)
            vparam(0) = x - h / 2
            vparam(1) = y
            cmd = set_param(pbindz, 2, sparam, vparam)
            fm = valexp(0, cmd)
            Return ((fp - fm) / h)
        Else 'dz/dyへの処理
            vparam(0) = x
            vparam(1) = y + h / 2
            cmd = set_param(pbindz, 2, sparam, vparam)
            fp = valexp(0, cmd)
            vparam(0) = x
            vparam(1) = y - h / 2
            cmd = set_param(pbindz, 2, sparam, vparam)
            fm = valexp(0, cmd)
            Return ((fp - fm) / h)
        End If
    End Function
    Private Function df2(ByVal x As Double, ByVal y As Double, ByVal mode As Integer) As Double
        'このサブルーチンは2階微分をする
        '変数宣言
        Dim sparam(1) As String
        Dim vparam(1) As Double
        sparam(0) = "X"
        sparam(1) = "Y"
        Dim cmd As String
        Dim h, fpp, fp, fm, fmm As Double
        ' The larger step h = 1e-4 is used because dividing by h² amplifies rounding error.
        h = 0.0001
        df2 = 0
        ' Mode 0 gives f_xx = (f(x+h) - 2f(x) + f(x-h))/h²; for (X²+Y²)/3 this is 2/3. Mode 2
        ' gives the same along y.
        If mode = 0 Then 'd^z/dx^2 への処理
            vparam(0) = x + h
            vparam(1) = y
            cmd = set_param(pbindz, 2, sparam, vparam)
            fpp = valexp(0, cmd)
            vparam(0) = x
            vparam(1) = y
            cmd = set_param(pbindz, 2, sparam, vparam)
            fp = valexp(0, cmd)
            vparam(0) = x - h
            vparam(1) = y
            cmd = set_param(pbindz, 2, sparam, vparam)
            fm = valexp(0, cmd)
            df2 = (fpp - 2 * fp + fm) / h ^ 2
        ElseIf mode = 1 Then 'd^z/dxdy への処理
            vparam(0) = x + h / 2
            vparam(1) = y + h / 2
            cmd = set_param(pbindz, 2, sparam, vparam)
            fpp = valexp(0, cmd)
            vparam(0) = x + h / 2
            vparam(1) = y - h / 2
            cmd = set_param(pbindz, 2, sparam, vparam)
            fp = valexp(0, cmd)
            vparam(0) = x - h / 2
            vparam(1) = y + h / 2
            cmd = set_param(pbindz, 2, sparam, vparam)
            fm = valexp(0, cmd)
            vparam(0) = x - h / 2
            vparam(1) = y - h / 2
            cmd = set_param(pbindz, 2, sparam, vparam)
            fmm = valexp(0, cmd)
            df2 = (fpp - fp - fm + fmm) / h ^ 2
            If Math.Abs(df2) < 0.0001 Then
                df2 = 0
            Else '例 d/dX(dF/dy),d/dY(dF/dx)
                df2 = (fpp - fp - fm + fmm) / h ^ 2
            End If
        ElseIf mode = 2 Then 'd^z/dy^2 への処理
            vparam(0) = x
            vparam(1) = y + h
            cmd = set_param(pbindz, 2, sparam, vparam)
            fpp = valexp(0, cmd)
            vparam(0) = x
            vparam(1) = y
            cmd = set_param(pbindz, 2, sparam, vparam)
            fp = valexp(0, cmd)
            vparam(0) = x
            vparam(1) = y - h
            cmd = set_param(pbindz, 2, sparam, vparam)
            fm = valexp(0, cmd)
            df2 = (fpp - 2 * fp + fm) / h ^ 2
        End If
    End Function
    Private Function calc_bind() As Integer
        On Error GoTo L2
        '変数宣言
        Dim i, j, si As Integer
        Dim sparam() As String
        Dim vparam1() As Double
        Dim yp(,) As Double
        Dim vq() As Double
        Dim yq() As Double
        Dim fval0, gv, Nx, Ny, Nz, Na, u2dz, dz2, dz3, du1dz, du2dz As Double
        Dim sinax, sinay, siny, cosax, cosay, du1dx, du1dy As Double
        'dz2,dz3:それぞれの偏微分を表す,fval0:束縛面でのz
        'gv:z方向の重力場の強さ
        'Nx,Ny,Nz:束縛面に立てた法線ベクトル
        'Na:抗力
        'u2dz,du1dz,du2dz:束縛面の2階偏微分
        'dz2:dz/dx dz3:dz/dy
        Dim vx, vy, vz, vx0, vy0, cosa, sina, cox, coy, vaz, dv As Double
        '垂線の足への速度（及び加速度）を求める時に使う
        Dim tend1 As Double
        Dim bcfric, vzstop As Double
        Dim bno As Integer
        '速度を求める床運動モード
        ReDim sparam(2)
        ReDim vparam1(2)
        ' Step size h. For example, tend = 10 and tdiv = 1000 give 0.01.
        tend1 = tend / tdiv
        ' The friction coefficient, the restitution factor for bounces and the normal-force limit
        ' are all read from text boxes.
        myu = Val(txtMyu.Text)
        bcfric = Val(txtCollision.Text)
        vzstop = Val(txtMaxT.Text)
        ReDim vq(nq - 1)
        ' Initial state in slot order X, VX, Y, VY, Z, VZ.
        For i = 0 To nq - 1
            vq(i) = valexp(0, set_expr(rq(i)))
        Next
        pbindz = set_expr(bindz)
        If bindpno = 4 Then
            'vq(4)を決定する
            fval0 = fval(vq(0), vq(2))
            ' With only x, vx, y and vy given, z is placed on the floor and vz = z_x·vx + z_y·vy,
            ' so motion starts tangent to the floor. On (X²+Y²)/3-3 at x=2, y=0 with vy=3: z =
            ' -1.667, z_x = 4/3, z_y = 0, so vz = 0.
            vq(4) = fval0
            dz2 = df1(vq(0), vq(2), 0)
            dz3 = df1(vq(0), vq(2), 1)
            vq(5) = dz2 * vq(1) + dz3 * vq(3)
            bno = 0
        Else
            ' A given z more than 0.001 from the floor starts in free flight (bno 2); otherwise
            ' the point starts on the surface (bno 0).
            fval0 = fval(vq(0), vq(2))
            If vq(4) > fval0 + 0.001 Then
                bno = 2
            ElseIf vq(4) < fval0 - 0.001 Then
                bno = 2
            Else
                bno = 0
                'bno:2 は放物運動 0は束縛面上の運動
            End If
        End If
        Dim s1() As String
        ReDim s1(nq)
        ReDim yq(nq)
        s1(0) = "T"
        For i = 0 To nq - 1
            s1(i + 1) = lq(i)
        Next
        Dim snp As Integer
        snp = nq + 1
        ' Rows 0..tdiv+1. The extra last column holds the normal force per unit mass.
        ReDim sdata(tdiv + 1, nq + 1)
        ReDim yp(3, nq - 1)
        ReDim sq(neq - 1)
        Dim afunc As String
        ' The gravity expression is prepared once and evaluated at each stage's X, Y, Z.
        afunc = set_expr(fz)
        pbindz = set_expr(bindz)
        sdata(0, 0) = 0
        For i = 0 To nq - 1
            sdata(0, i + 1) = vq(i)
        Next
        pgbRun.Value = 0
        sparam(0) = "X"
        sparam(1) = "Y"
        sparam(2) = "Z"
        dispno = 1
        ' One Runge–Kutta step per si. Stage 0 is at t, stages 1 and 2 at t+h/2 using the previous
        ' stage's slopes times h/2, and stage 3 at t+h using stage 2's slopes times h.
        For si = 0 To tdiv
            ' yq(0) is time and yq(1..6) is the trial state X, VX, Y, VY, Z, VZ for this stage.
            For i = 0 To 3
                If i = 0 Then
                    'T=Ti : O - data
                    yq(0) = tend1 * si
                    For j = 0 To nq - 1
                        yq(j + 1) = vq(j)
                    Next
                ElseIf i = 1 Then
                    'T=Ti + (h/2) : O - yp(0,j),P1 - data
                    yq(0) = tend1 * si + tend1 / 2
                    For j = 0 To nq - 1
                        yq(j + 1) = vq(j) + yp(i - 1, j) * tend1 / 2
                    Next
                ElseIf i = 2 Then
                    'T=Ti + (h/2) : O - yp(1,j),P2 - data
                    yq(0) = tend1 * si + tend1 / 2
                    For j = 0 To nq - 1
                        yq(j + 1) = vq(j) + yp(i - 1, j) * tend1 / 2
                    Next
                ElseIf i = 3 Then
                    'T=Ti + h : O - yp(2,j),P3 - data
                    yq(0) = tend1 * si + tend1
                    For j = 0 To nq - 1
                        yq(j + 1) = vq(j) + yp(i - 1, j) * tend1
                    Next
                End If
                vparam1(0) = yq(1)
                vparam1(1) = yq(3)
                vparam1(2) = yq(5)
                'パラメータによる置換え
                Dim cfunc As String
                cfunc = set_param(afunc, 3, sparam, vparam1)
                gv = valexp(0, cfunc)
                dz2 = df1(yq(1), yq(3), 0)
                dz3 = df1(yq(1), yq(3), 1)
                ' For slope s, sin(atan s) = s/√(1+s²) and cos(atan s) = 1/√(1+s²). So cosax holds
                ' s/√(1+s²); s = 4/3 gives 0.8 and sinax 0.6.
                cosax = Math.Sin(Math.Atan(dz2))
                sinax = Math.Cos(Math.Atan(dz2))
                cosay = Math.Sin(Math.Atan(dz3))
                sinay = Math.Cos(Math.Atan(dz3))
                u2dz = df2(yq(1), yq(3), 0)
                du1dz = df2(yq(1), yq(3), 1)
                du2dz = df2(yq(1), yq(3), 2)
                vx0 = yq(2)
                vy0 = yq(4)
                vz = yq(6)
                ' sina = 1/√(1+|∇z|²) and cosa = |∇z|/√(1+|∇z|²). Gradient (4/3, 0) gives sina =
                ' 0.6 and cosa = 0.8.
                sina = Math.Cos(Math.Atan((dz2 ^ 2 + dz3 ^ 2) ^ 0.5))
                cosa = Math.Sin(Math.Atan((dz2 ^ 2 + dz3 ^ 2) ^ 0.5))
                ' (cox, coy) is the unit horizontal direction of the gradient, for example (1, 0)
                ' for gradient (4/3, 0). A level point has no direction and falls back to (1, 0).
                If cosax = 0 And cosay = 0 Then
                    cox = 1
                    coy = 0
                Else
                    cox = cosax * sinay / (cosax ^ 2 * sinay ^ 2 + sinax ^ 2 * cosay ^ 2) ^ 0.5
                    coy = sinax * cosay / (cosax ^ 2 * sinay ^ 2 + sinax ^ 2 * cosay ^ 2) ^ 0.5
                End If
                ' These add up to z_xx·vx² + 2·z_xy·vx·vy + z_yy·vy², the vertical acceleration
                ' needed to follow the surface's curvature at the current speed.
                du1dx = du1dz * vx0 * vy0 + u2dz * vx0 ^ 2
                du1dy = du1dz * vx0 * vy0 + du2dz * vy0 ^ 2
                'f(∂u/∂q)={(∂u/∂q)-A}/√{1+(∂u/∂q)^2}
                dv = (-gv + du1dx + du1dy) * sina
                ' dv is the normal force per unit mass. On a flat floor at rest with gravity -9.8
                ' it is 9.8. The stage-0 value is what gets stored.
                If i = 0 Then Na = dv
                ' Friction is added only when the coefficient is non-zero; otherwise the branch
                ' below uses the surface force alone.
                If Not myu = 0 Then
                    dz2 = (vx0 ^ 2 + vy0 ^ 2 + vz ^ 2) ^ 0.5
                    yp(i, 0) = vx0
                    yp(i, 2) = vy0
                    yp(i, 4) = vz
                    ' Above a speed of 0.001, friction of size myu·dv acts against the velocity.
                    ' Below it, a fixed direction from the surface geometry is used, which avoids
                    ' dividing by a near-zero speed.
                    If dz2 > 0.001 Then 'v方向の摩擦力を計算
                        If bno = 0 Then '2次元運動
                            ' On the surface the acceleration is (-dv·cosa·cox, -dv·cosa·coy, g +
                            ' dv·sina). On slope (4/3, 0) at rest this gives dv = 5.88, ax =
                            ' -4.704 and az = -6.272, whose ratio 4/3 matches the slope.
                            yp(i, 1) = -dv * cosa * cox - myu * dv * vx0 / dz2
                            yp(i, 3) = -dv * cosa * coy - myu * dv * vy0 / dz2
                            yp(i, 5) = gv + dv * sina - myu * dv * vz / dz2
                        Else '1次元運動
                            yp(i, 1) = 0
                            yp(i, 3) = 0
                            yp(i, 5) = gv
                        End If
                    Else
                        ' In free flight (bno 2) only gravity acts, along z.
                        If bno = 0 Then '2次元運動
                            yp(i, 1) = -dv * cosa * cox - myu * dv * sina * cox
                            yp(i, 3) = -dv * cosa * coy - myu * dv * sina * coy
                            yp(i, 5) = gv + dv * sina - myu * dv * cosa
                        Else '1次元運動
                            yp(i, 1) = 0
                            yp(i, 3) = 0
                            yp(i, 5) = gv
                        End If
                    End If
                Else
                    yp(i, 0) = vx0
                    yp(i, 2) = vy0
                    yp(i, 4) = vz
                    If bno = 0 Then '2次元運動
                        yp(i, 1) = -dv * cosa * cox
                        yp(i, 3) = -dv * cosa * coy
                        yp(i, 5) = gv + dv * sina
                    Else '1次元運動
                        yp(i, 1) = 0
                        yp(i, 3) = 0
                        yp(i, 5) = gv
                    End If
                End If
            Next
            '3ステップ目 : yn-1,j - data
            '4ステップ目
            For i = 0 To nq - 1
                ' Combines the four stage slopes as (k1 + 2k2 + 2k3 + k4)·h/6.
                vq(i) = ((yp(0, i) + 2 * yp(1, i) + 2 * yp(2, i) + yp(3, i)) * tend1 / 6) + vq(i)
            Next
            ' No normal force is recorded while the point is off the surface.
            If bno > 0 Then Na = 0
            'z軸でのfval0,法線ベクトルN
            fval0 = fval(vq(0), vq(2))
            ' Recomputes the surface geometry at the new position to decide about contact and
            ' bouncing.
            dz2 = df1(vq(0), vq(2), 0)
            dz3 = df1(vq(0), vq(2), 1)
            u2dz = df2(vq(0), vq(2), 0)
            du1dz = df2(vq(0), vq(2), 1)
            du2dz = df2(vq(0), vq(2), 2)
            sina = Math.Cos(Math.Atan((dz2 ^ 2 + dz3 ^ 2) ^ 0.5))
            cosa = Math.Sin(Math.Atan((dz2 ^ 2 + dz3 ^ 2) ^ 0.5))
            ' Unit normal (-z_x, -z_y, 1)/√(1+|∇z|²). Gradient (4/3, 0) gives (-0.8, 0, 0.6).
            Nx = -dz2 * sina
            Ny = -dz3 * sina
            Nz = sina
            ' A level surface gets fixed basis values here, avoiding division by cosa = 0.
            If cosa = 0 Then
                sinax = 1
                cosax = 0
                cosay = 0
                sinay = 0
                siny = 1
                coy = 0
            Else
                sinax = -dz2 * sina ^ 2 / cosa
                cosax = -dz3 * sina ^ 2 / cosa
                cosay = -cosa
                sinay = -dz3 * sina / cosa
                siny = dz2 * sina / cosa
                coy = 0
            End If
            '速度－の計算
            vx = vq(1) * Nx + vq(3) * Ny + vq(5) * Nz
            ' vx is the velocity along the normal, vy and vz are projections onto two further
            ' vectors built from the gradient, and vaz is the normal part divided by the length of
            ' (vx, vy, vz).
            vy = vq(1) * sinax + vq(3) * cosax + vq(5) * cosay
            vz = vq(1) * sinay + vq(3) * siny + vq(5) * coy
            vaz = vx / (vx ^ 2 + vy ^ 2 + vz ^ 2) ^ 0.5
            du1dx = du1dz * vq(1) * vq(3) + u2dz * vq(1) ^ 2
            du1dy = du1dz * vq(1) * vq(3) + du2dz * vq(3) ^ 2
            'f(∂u/∂q)={(∂u/∂q)-A}/√{1+(∂u/∂q)^2}
            dv = (-gv + du1dx + du1dy) * sina
            '法線ベクトル方向の速度変更
            If vq(4) < fval0 - 0.05 Then
                '面に戻して法線方向の速度を反発係数で反転
                vq(4) = fval0
                ' Sinking more than 0.05 below the floor: z is put back on the surface and the
                ' normal part of the velocity is reversed and scaled by the restitution factor.
                ' With factor 0.5, a normal speed of -2 becomes +1.
                vq(1) = -bcfric * vx * Nx + vy * sinax + vz * sinay
                vq(3) = -bcfric * vx * Ny + vy * cosax + vz * siny
                vq(5) = -bcfric * vx * Nz + vy * cosay + vz * coy
                ' A bounce with a small normal share stays on the surface; a larger one leaves in
                ' flight.
                If Math.Abs(vaz) < 0.05 Then
                    bno = 0
                Else
                    bno = 2
                End If
            ElseIf vq(4) > fval0 + 0.1 Then
                '束縛運動から外れていれば，放物運動として計算
            ElseIf bno = 0 And dv < -0.01 Then
                ' Only the first matching case in this chain applies. A normal force below -0.01
                ' means the surface would have to pull, so the point leaves it.
                bno = 2
            ElseIf Math.Abs(vaz) < 0.05 And vaz < 0 Then
                '点を止める
                bno = 0
            ElseIf Math.Abs(vaz) < 0.05 And vaz > 0 Then
                '乗ったままにする
            ElseIf (vq(1) ^ 2 + vq(3) ^ 2 + vq(5) ^ 2) ^ 0.5 < 0.1 Then
                ' Speeds below 0.1 are set to zero and the point stays on the surface.
                vq(1) = 0
                vq(3) = 0
                vq(5) = 0
                bno = 0
            End If
            '壁での反発
            If chkBRef.Checked Then
                ' With the wall box checked, positions are clamped to the plot box and the
                ' crossing velocity component is reversed. The lower z wall allows 0.05 of slack.
                If vq(0) > maxx Then
                    vq(0) = maxx
                    vq(1) = -vq(1)
                ElseIf vq(0) < minx Then
                    vq(0) = minx
                    vq(1) = -vq(1)
                End If
                If vq(2) > maxy Then
                    vq(2) = maxy
                    vq(3) = -vq(3)
                ElseIf vq(2) < miny Then
                    vq(2) = miny
                    vq(3) = -vq(3)
                End If
                If vq(4) > maxz Then
                    vq(4) = maxz
                    vq(5) = -vq(5)
                ElseIf vq(4) < minz - 0.05 Then
                    vq(4) = minz
                    vq(5) = -vq(5)
                End If
            End If
            ' A normal force beyond the limit ends the run with a message. Returning 0 lets the
            ' caller go on to drawing the rows already stored.
            If Math.Abs(dv) > vzstop And bno = 0 Then
                MsgBox("抗力が限界抗力を超えました。", MsgBoxStyle.Exclamation)
                pgbRun.Value = 0
                Return (0)
            End If
            ' Checked again after the contact cases, so a negative normal force always leads to
            ' flight.
            If dv < -0.01 Then '抗力がマイナスになったら放物運動
                bno = 2
            End If
            '面より上にわずかに出た場合は面上に戻す
            If vq(4) > fval0 + 0.01 And bno = 0 Then
                ' A small rise above the floor while on the surface is pulled back onto it.
                vq(4) = fval0
            End If
            ' Row dispno holds the state at time (si+1)·h, while the normal force goes to the row
            ' before it. That way each row's force belongs to the state at which it was computed.
            sdata(dispno + 0, 0) = tend1 * (si + 1)
            For i = 0 To nq - 1
                sdata(dispno + 0, i + 1) = vq(i)
            Next
            sdata(dispno - 1, nq + 1) = Na
            dispno = dispno + 1
            ' The divisor is kept at least 1, so a tdiv below 20 updates the bar every step.
            If si Mod Math.Max(1, VB.Int(tdiv \ 20)) = 0 Then
                pgbRun.Value = (si / tdiv) * 100
            End If
        Next
        pgbRun.Value = 0
        ' After tdiv+1 steps dispno is tdiv+2, and subtracting 2 leaves tdiv as the last index
        ' used by the display routines.
        dispno = dispno - 2
        Return (0)
L2:
        calc_bind = 1
        g_message = "初期値問題の解法に問題があります。(calc_iprob)"
        Return (calc_bind)
    End Function
    Private Function vreq(ByVal nr As Integer, ByVal vp() As Double) As Double
        'この関数は、表記式に従って、右辺を計算する
        Dim st As String
        st = set_param(req(nr), nq, lq, vp)
        Return (valexp(0, st))
    End Function
    Private Function set_dfunc() As Integer
        On Error GoTo L0
        '変数宣言
        Dim i, j, si As Integer
        ' Flags each variable whose name, with a space on each side, occurs in the constraint. A
        ' space is added in front of the expression so a name at its very start can match.
        ReDim bfuncvar(nbfunc - 1, nq - 1)
        ReDim nbvar(nbfunc - 1)
        'ここで，束縛関数の微分の係数を計算する
        For i = 0 To nbfunc - 1
            nbvar(i) = 0
            For j = 0 To nq - 1
                si = InStr(1, " " & bfunc(i), " " & lq(j) & " ", CompareMethod.Text)
                If si > 0 Then
                    bfuncvar(i, j) = 1
                    nbvar(i) = nbvar(i) + 1
                Else
                    bfuncvar(i, j) = 0
                End If
            Next
        Next
        ' Flags the same way for the potential. dpotential uses these flags to build a shorter
        ' parameter list.
        ReDim bpotvar(nq - 1)
        npotvar = 0
        For j = 0 To nq - 1
            si = InStr(1, " " & potential, " " & lq(j) & " ", CompareMethod.Text)
            If si > 0 Then
                bpotvar(j) = 1
                npotvar = npotvar + 1
            Else
                bpotvar(j) = 0
            End If
        Next
        Return (0)
L0:
        set_dfunc = 1
        g_message = "束縛関数の微分設定に問題があります。(set_dfunc)"
        Return (set_dfunc)
    End Function
    Private Function dpotential(ByVal no As Integer, ByVal vp1() As Double) As Double
        On Error GoTo L0
        'この関数は、ポテンシャルを引数 no で微分する
        '変数宣言
        Dim i, j As Integer
        ' A variable absent from the potential has zero gradient, so no evaluation is done.
        If bpotvar(no) = 0 Then
            Return (0)
        End If
        Dim s0() As String
        Dim vp2() As Double
        Dim st1 As String
        Dim h, y, ym As Double
        Dim bpno As Integer
        Dim nv, pno As Integer
        ' The local pno shadows the field of the same name and is this variable's slot in s0/vp2.
        ' vp1 uses the time-first layout: index 0 is T and index i+1 is variable i.
        h = 0.000001
        nv = npotvar
        ReDim s0(nv)
        ReDim vp2(nv)
        s0(0) = "T"
        vp2(0) = vp1(0)
        bpno = 1
        ' The parameter list holds T plus only the flagged variables, keeping the substitution
        ' short.
        For i = 0 To nq - 1
            If bpotvar(i) = 1 Then
                s0(bpno) = lq(i)
                vp2(bpno) = vp1(i + 1)
                If no = i Then
                    pno = bpno
                End If
                bpno = bpno + 1
            End If
        Next
        'y をパラメータ配列のpno番目に h/2を加える
        vp2(pno) = vp1(no + 1) + h / 2
        'パラメータによる置換え
        st1 = set_param(potential, nv + 1, s0, vp2)
        ' Central difference with h = 1e-6 in the chosen variable. Any error returns
        ' -9.99999999E+99 instead.
        y = valexp(0, st1)
        vp2(pno) = vp1(no + 1) - h / 2
        st1 = set_param(potential, nv + 1, s0, vp2)
        ym = valexp(0, st1)
        Return ((y - ym) / h)
L0:
        dpotential = -9.99999999E+99
    End Function
    Private Function dbfunc1(ByVal nf As Integer, ByVal no As Integer, ByVal vp() As Double) As Double
        On Error GoTo L0
        'この関数は、束縛関数を引数 no で微分する
        '変数宣言
        Dim i, j As Integer
        ' Unlike dpotential, vp has no time slot here: index i is variable i, matching the vpl
        ' array built in calc_iprob.
        If bfuncvar(nf, no) = 0 Then
            Return (0)
        End If
        Dim s0() As String
        Dim vp1() As Double
        Dim st1 As String
        Dim h, y, ym As Double
        Dim bno As Integer
        Dim nv, uno As Integer
        h = 0.000001
        nv = nbvar(nf)
        ReDim s0(nv - 1)
        ReDim vp1(nv - 1)
        bno = 0
        ' s0 and vp1 list only the variables in this constraint, and uno is the position of the
        ' one being varied.
        For i = 0 To nq - 1
            If bfuncvar(nf, i) = 1 Then
                s0(bno) = lq(i)
                vp1(bno) = vp(i)
                If no = i Then
                    uno = bno
                End If
                bno = bno + 1
            End If
        Next
        'y をパラメータ配列のuno番目に h/2を加える
        vp1(uno) = vp(no) + h / 2
        'パラメータによる置換え
        st1 = set_param(bfunc(nf), nv, s0, vp1)
        y = valexp(0, st1)
        vp1(uno) = vp(no) - h / 2
        st1 = set_param(bfunc(nf), nv, s0, vp1)
        ym = valexp(0, st1)
        ' (g(+h/2) - g(-h/2))/h with h = 1e-6.
        Return ((y - ym) / h)
L0:
        dbfunc1 = -9.99999999E+99
    End Function
    Private Function dbfunc2(ByVal nf As Integer, ByVal no1 As Integer, ByVal no2 As Integer, ByVal vp() As Double) As Double
        'このサブルーチンは、束縛式の2階微分を no1, no2 で行う
        On Error GoTo L0
        '変数宣言
        Dim i, j As Integer
        Dim s0() As String
        Dim vp1() As Double
        Dim st1 As String
        Dim h, ypx, ypy, ymx, ymy, y0 As Double
        Dim nv, no00, no11 As Integer
        Dim bno As Integer
        ' If either variable is absent from the constraint, the second derivative is 0 and no
        ' evaluation is done.
        If bfuncvar(nf, no1) = 0 Or bfuncvar(nf, no2) = 0 Then
            Return (0)
        End If
        h = 0.0001
        nv = nbvar(nf)
        ReDim s0(nv - 1)
        ReDim vp1(nv - 1)
        bno = 0
        For i = 0 To nq - 1
            If bfuncvar(nf, i) = 1 Then
                s0(bno) = lq(i)
                vp1(bno) = vp(i)
                If no1 = i Then
                    no00 = bno
                End If
                If no2 = i Then
                    no11 = bno
                End If
                bno = bno + 1
            End If
        Next
        '同じ変数での2階微分
        If no1 = no2 Then
            'y をパラメータ配列のno00番目に h を加える
            vp1(no00) = vp(no1) + h
            'パラメータによる置換え
            st1 = set_param(bfunc(nf), nv, s0, vp1)
            ' The same variable twice uses (g(+h) - 2g + g(-h))/h²; for X²+Y²-1 this gives 2.
            ypx = valexp(0, st1)
            'y をパラメータ配列のno00番目に 0 を加える
            vp1(no00) = vp(no1)
            'パラメータによる置換え
            st1 = set_param(bfunc(nf), nv, s0, vp1)
            y0 = valexp(0, st1)
            'y をパラメータ配列のno00番目に - h を加える
            vp1(no00) = vp(no1) - h
            'パラメータによる置換え
            st1 = set_param(bfunc(nf), nv, s0, vp1)
            ymx = valexp(0, st1)
            Return ((ypx - 2 * y0 + ymx) / h ^ 2)
        End If
        'y をパラメータ配列のno00,no11番目に h/2を加える
        vp1(no00) = vp(no1) + h / 2
        ' Different variables use four evaluations at ±h/2 in each, combined as (g++ - g+- - g-+ +
        ' g--)/h².
        vp1(no11) = vp(no2) + h / 2
        'パラメータによる置換え
        st1 = set_param(bfunc(nf), nv, s0, vp1)
        ypx = valexp(0, st1)
        vp1(no00) = vp(no1) + h / 2
        vp1(no11) = vp(no2) - h / 2
        'パラメータによる置換え
        st1 = set_param(bfunc(nf), nv, s0, vp1)
        ypy = valexp(0, st1)
        vp1(no00) = vp(no1) - h / 2
        vp1(no11) = vp(no2) + h / 2
        'パラメータによる置換え
        st1 = set_param(bfunc(nf), nv, s0, vp1)
        ymx = valexp(0, st1)
        vp1(no00) = vp(no1) - h / 2
        vp1(no11) = vp(no2) - h / 2
        'パラメータによる置換え
        st1 = set_param(bfunc(nf), nv, s0, vp1)
        ymy = valexp(0, st1)
        Return ((ypx - ypy - ymx + ymy) / h ^ 2)
L0:
        dbfunc2 = -9.99999999E+99
    End Function

    Private Function calc_iprob() As Integer
        On Error GoTo L0
        '変数宣言
        Dim i, j, k, m, si, sj, sk, su As Integer
        Dim tend1 As Double
        Dim s1() As String
        Dim vq() As Double
        Dim yq() As Double
        Dim yp(,) As Double
        Dim vpl() As Double
        Dim nque As Integer
        Dim bmass(), bsave(), bth() As Double
        Dim du0, du1, du2 As Double
        Dim bg0 As String
        ' Step size h = tend/tdiv. The initial values rq were already prepared by set_expr in
        ' change_equation.
        tend1 = tend / tdiv
        ReDim vq(nq - 1)
        For i = 0 To nq - 1
            vq(i) = valexp(0, rq(i))
        Next
        ReDim yq(nq)
        ReDim vpl(nq - 1)
        ReDim s1(nq)
        s1(0) = "T"
        For i = 0 To nq - 1
            s1(i + 1) = lq(i)
        Next
        nque = nq + 1
        ' Columns are time, the nq variables, then one multiplier column per constraint.
        ReDim sdata(tdiv + 1, nq + nbfunc)
        ReDim yp(3, nq - 1)
        ReDim sq(neq - 1)
        ReDim bmass(nbfunc - 1)
        ReDim bsave(nbfunc - 1)
        sdata(0, 0) = 0
        For i = 0 To nq - 1
            sdata(0, i + 1) = vq(i)
        Next
        pgbRun.Value = 0
        '束縛運動の計算
        Dim mat(nbfunc - 1, nbfunc - 1) As Double
        ' mat is the nbfunc×nbfunc matrix of the constraint-multiplier system, and matinv is
        ' filled from it by mat_inv.
        Dim matinv(nbfunc - 1, nbfunc - 1) As Double
        ReDim bth(nbfunc - 1)
        dispno = 1
        ' One Runge–Kutta step per si with the same four stages as in calc_bind. yq holds T
        ' followed by the trial state.
        For si = 0 To tdiv
            For i = 0 To 3
                If i = 0 Then
                    'T=Tn : O - q(n) data
                    yq(0) = tend1 * si
                    For j = 0 To nq - 1
                        yq(j + 1) = vq(j)
                    Next
                ElseIf i = 1 Or i = 2 Then
                    'T=Tn + (h/2) : O - yp(n,1), P2 - data
                    yq(0) = tend1 * si + tend1 / 2
                    For j = 0 To nq - 1
                        yq(j + 1) = vq(j) + yp(i - 1, j) * tend1 / 2
                    Next
                ElseIf i = 3 Then
                    'T=Tn + h : O - yp(n,2), P3 - data
                    yq(0) = tend1 * si + tend1
                    For j = 0 To nq - 1
                        yq(j + 1) = vq(j) + yp(2, j) * tend1
                    Next
                End If
                If bindmode = 2 Then
                    'ここでnbfunc 本の束縛方程式の質量テンソルを求める
                    For j = 0 To nq - 1
                        ' vpl is the trial state without time, the layout dbfunc1 and dbfunc2
                        ' expect.
                        vpl(j) = yq(j + 1)
                    Next
                    ' mat(j, l) = Σ_k (∂g_j/∂x_k)(∂g_l/∂x_k)/m_k, with the mass taken from the
                    ' velocity equation of coordinate k.
                    For sj = 0 To nbfunc - 1
                        For sk = 0 To nbfunc - 1
                            mat(sj, sk) = 0
                            For k = 0 To ncrd - 1
                                du1 = dbfunc1(sj, xtox(k), vpl)
                                du2 = dbfunc1(sk, xtox(k), vpl)
                                mat(sj, sk) = mat(sj, sk) + du1 * du2 / mass(xtov(k))
                            Next
                        Next
                        'ここまでで、質量マトリックスの設定が完了、次に右辺項の計算
                        bth(sj) = 0 'bthは束縛方程式の右辺項
                        '次のループは力を加える部分,ポテンシャルがあればそれを加える
                        For k = 0 To ncrd - 1
                            ' bth(j) = -Σ_k (∂g_j/∂x_k)·F_k/m_k - Σ_k,m (∂²g_j/∂x_k∂x_m)·v_k·v_m.
                            ' Requiring the constraint's second time derivative to be zero gives
                            ' mat·λ = bth.
                            du1 = dbfunc1(sj, xtox(k), vpl)
                            If potmode = 1 Then
                                ' With a potential, the force is minus its gradient. Otherwise it
                                ' is the velocity equation's right side evaluated at this stage.
                                du2 = -dpotential(xtox(k), yq)
                            Else
                                du2 = valexp(0, set_param(req(xtov(k)), nque, s1, yq))
                            End If
                            bth(sj) = bth(sj) - du1 * du2 / mass(xtov(k))
                        Next
                        '次のループは束縛条件により速度が曲がり 余分な項を加える部分
                        For k = 0 To ncrd - 1
                            For m = 0 To ncrd - 1
                                ' Worked case: g = X²+Y²-1 at (1, 0) with velocity (0, 1) and mass
                                ' 1. Here mat = 4 and bth = -2, so λ = -0.5 and the extra
                                ' acceleration λ·2 = -1, the centripetal v²/r.
                                du0 = dbfunc2(sj, xtox(k), xtox(m), vpl) * vpl(xtov(k)) * vpl(xtov(m))
                                bth(sj) = bth(sj) - du0
                            Next
                        Next
                    Next
                    ' Multiplying bth by matinv gives the multipliers λ in bmass.
                    mat_inv(mat, nbfunc, matinv)
                    'ここまでで、 matinv が求まった
                    For sj = 0 To nbfunc - 1
                        bmass(sj) = 0
                        For sk = 0 To nbfunc - 1
                            bmass(sj) = bmass(sj) + matinv(sj, sk) * bth(sk)
                        Next
                    Next
                    '束縛された時の加速度ベクトルの設定
                    For su = 0 To nq - 1
                        If potmode = 1 Then
                            ' Velocity equations in potential mode have right side "0", so their
                            ' acceleration comes only from the potential gradient and the
                            ' constraint term.
                            du1 = valexp(0, set_param(req(su), nque, s1, yq)) / mass(su)
                            If SLeft(lq(su), 1) = "V" Then
                                du1 = du1 - dpotential(dtox(su), yq) / mass(su)
                            End If
                        Else
                            du1 = valexp(0, set_param(req(su), nque, s1, yq)) / mass(su)
                        End If
                        ' Only velocity equations get the constraint force Σ_j λ_j·(∂g_j/∂x)/m.
                        ' Coordinate equations just return their velocity.
                        If SLeft(lq(su), 1) = "V" Then
                            du2 = 0
                            For j = 0 To nbfunc - 1
                                du2 = du2 + bmass(j) * dbfunc1(j, dtox(su), vpl) / mass(su)
                            Next
                            yp(i, su) = du1 + du2
                        Else
                            yp(i, su) = du1
                        End If
                    Next
                    ' Stage-0 multipliers are the ones written to the output columns.
                    If i = 0 Then
                        For j = 0 To nbfunc - 1
                            bsave(j) = bmass(j)
                        Next
                    End If
                Else
                    ' Without constraints each derivative is its right side divided by mass, plus
                    ' -∂V/∂x/m for velocity equations when a potential is present.
                    For su = 0 To nq - 1
                        If potmode = 1 Then
                            If SLeft(lq(su), 1) = "V" Then
                                du1 = valexp(0, set_param(req(su), nque, s1, yq)) / mass(su)
                                yp(i, su) = du1 - dpotential(dtox(su), yq) / mass(su)
                            Else
                                yp(i, su) = valexp(0, set_param(req(su), nque, s1, yq)) / mass(su)
                            End If
                        Else
                            yp(i, su) = valexp(0, set_param(req(su), nque, s1, yq)) / mass(su)
                        End If
                    Next
                End If
            Next
            '3ステップ目 : yn-1,j - data
            '4ステップ目
            For i = 0 To nq - 1
                ' Combines the four stage slopes as (k1 + 2k2 + 2k3 + k4)·h/6.
                vq(i) = ((yp(0, i) + 2 * yp(1, i) + 2 * yp(2, i) + yp(3, i)) * tend1 / 6) + vq(i)
            Next
            ' Walls turn the velocity inward for any coordinate outside the box. Unlike calc_bind,
            ' the position is not clamped.
            If chkBRef.Checked Then
                '特定の面で速度を変える（壁で反発）
                For i = 0 To ncrd - 1
                    bg0 = SLeft(lq(xtox(i)), 1)
                    If bg0 = "X" Then
                        If vq(xtox(i)) > maxx Then
                            vq(xtov(i)) = -Math.Abs(vq(xtov(i)))
                        ElseIf vq(xtox(i)) < minx Then
                            vq(xtov(i)) = Math.Abs(vq(xtov(i)))
                        End If
                    ElseIf bg0 = "Y" Then
                        If vq(xtox(i)) > maxy Then
                            vq(xtov(i)) = -Math.Abs(vq(xtov(i)))
                        ElseIf vq(xtox(i)) < miny Then
                            vq(xtov(i)) = Math.Abs(vq(xtov(i)))
                        End If
                    ElseIf bg0 = "Z" Then
                        If vq(xtox(i)) > maxz Then
                            vq(xtov(i)) = -Math.Abs(vq(xtov(i)))
                        ElseIf vq(xtox(i)) < minz Then
                            vq(xtov(i)) = Math.Abs(vq(xtov(i)))
                        End If
                    End If
                Next
            End If
            ' Same row layout as calc_bind: the state after the step goes in row dispno, and the
            ' stage-0 multipliers go in the row before.
            sdata(dispno + 0, 0) = tend1 * (si + 1)
            For i = 0 To nq - 1
                sdata(dispno + 0, i + 1) = vq(i)
            Next
            For i = 0 To nbfunc - 1
                sdata(dispno - 1, nq + 1 + i) = bsave(i)
            Next
            dispno = dispno + 1
            ' VB.Int(tdiv \ 20) is 0 when tdiv is below 20, so the divisor is kept at least 1.
            ' At tdiv 1000 the bar moves every 50 steps.
            If si Mod Math.Max(1, VB.Int(tdiv \ 20)) = 0 Then
                pgbRun.Value = (si / tdiv) * 100
            End If
        Next
        '最後の一つを削除
        dispno = dispno - 1
        pgbRun.Value = 0
        dispno = dispno - 1
        ' Falls out with the default result 0, which the caller reads as success.
        Exit Function
L0:
        calc_iprob = 1
        g_message = "初期値問題の解法に問題があります。(calc_iprob)"
        Return (calc_iprob)
    End Function
    Private Function disp_data() As Integer
        On Error GoTo L0
        '変数宣言
        Dim i, j, si, icol As Integer
        '描画の設定
        dmes = Val(txtMes.Text)
        ' Extra columns: one per constraint multiplier in free or constraint mode, and one for the
        ' normal force in floor mode.
        If bindmode = 0 Or bindmode = 2 Then
            icol = nbfunc
        ElseIf bindmode = 1 Then
            icol = 1
        End If

        ' Keeps every dmes-th row. dispno = 100 with dmes = 10 keeps rows 0, 10, …, 100, which is
        ' 100\10+1 = 11 rows, plus header row 0.
        g_resgridrow = dispno \ dmes + 1
        g_resgridcol = nq + 1 + icol
        ReDim g_resgriddata(g_resgridrow, g_resgridcol)
        '変数名文字列を設定
        g_resgriddata(0, 1) = "TIME"
        ' Column headers follow leq, which change_equation put into the same order as lq and the
        ' sdata columns.
        For j = 0 To nq - 1
            g_resgriddata(0, j + 2) = leq(j)
        Next
        If bindmode = 0 Or bindmode = 2 Then
            For j = 0 To nbfunc - 1
                g_resgriddata(0, nq + 2 + j) = "未定定数" & Format(j + 1, "")
            Next
        ElseIf bindmode = 1 Then
            g_resgriddata(0, nq + 2) = "抗力"
        End If
        'データ値を設定
        si = 0
        ' Every kept value is formatted to four decimals, and column 1 holds the time.
        For j = 0 To dispno
            If j Mod dmes = 0 Then
                For i = 0 To nq + icol
                    g_resgriddata(si + 1, i + 1) = Format(sdata(j, i), "0.0000")
                Next
                si = si + 1
            End If
        Next
        g_resgridcaption = "運動方程式データ"
        If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
        g_frmResultGrid = New frmResultGrid()
        Return (0)
L0:
        disp_data = 1
        g_message = "結果の表示に問題があります。(disp_data)"
        Return (disp_data)
    End Function
    Private Function disp_result() As Integer
        On Error GoTo L0
        '変数宣言
        Dim i, j, k, si, ncol As Integer
        Dim ux, rd As Integer
        Dim pr As Double
        ' Sphere radius for particles, read from the radius box.
        pr = Val(txtRadius.Text)
        dmes = Val(txtMes.Text)
        '3次元表示枠の設定
        g_3Dgraphcaption = "運動方程式"
        g_3Dgraphtype = 10
        ' Rows are surface quads first, then npart points for each sampled time.
        g_3Dgraphrow = frepno + (dispno \ dmes + 1) * npart + ncon
        ' Column count: 14 fits a quad (code, colour, 12 coordinates), 8 is used when connectors
        ' exist, and 6 otherwise.
        If frepno > 0 Then
            ncol = 14
        ElseIf ncon > 0 Then
            ncol = 8
        Else
            ncol = 6
        End If
        g_3Dgraphcol = ncol
        ReDim g_3Dgraphdata(frepno + (dispno \ dmes + 1) * npart + ncon, ncol)
        '
        '表を作る
        For i = 0 To frepno - 1
            ' Column 1 holds the code set here: 4 for surface cells, and -1 for the particle
            ' points below.
            g_3Dgraphdata(i + 1, 1) = 4
            g_3Dgraphdata(i + 1, 2) = color_to_int(Color.LightGreen)
            For j = 0 To 11
                g_3Dgraphdata(i + 1, j + 3) = frep(i, j)
            Next
        Next
        'データ数
        si = 0
        ' Draws every dmes-th time together, showing the whole trajectory at once. Particle colour
        ' comes from g_color, chosen by particle index.
        For k = 0 To dispno - 1
            If k Mod dmes = 0 Then
                For i = 0 To npart - 1
                    g_3Dgraphdata(frepno + si * npart + i + 1, 1) = -1
                    g_3Dgraphdata(frepno + si * npart + i + 1, 2) = color_to_int(g_color(((i + 1) Mod 16)))
                    For j = 0 To 2
                        g_3Dgraphdata(frepno + si * npart + i + 1, j + 3) = 0
                    Next
                    g_3Dgraphdata(frepno + si * npart + i + 1, 6) = pr
                Next
                For j = 0 To nq - 1
                    If ordx(j) >= 0 Then
                        ' ordx splits into particle (value \ 3) and axis (value Mod 3), giving the
                        ' row and the x/y/z column.
                        rd = ordx(j) \ 3 'npartの取り方
                        ux = ordx(j) Mod 3 'x y z のどれか
                        g_3Dgraphdata(frepno + si * npart + rd + 1, ux + 3) = sdata(k, j + 1)
                        'スケール補正
                        If mass(dtov(j)) <= 0.002 Then
                            ' A particle whose velocity equation has mass 0.002 or less is drawn
                            ' with radius 0.001.
                            g_3Dgraphdata(frepno + si * npart + rd + 1, 6) = 0.001
                        End If
                    End If
                Next
                si = si + 1
            End If
        Next
        If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
        g_frmView3D = New frmView3D()
        g_frmView3D.forecolormode = 2
        g_frmView3D.centermode = 1
        g_frmView3D.graph_dispaxis3d = 1
        g_frmView3D.transp = 0.5
        g_frmView3D.pctGraph.Refresh()
        Return (0)
L0:
        disp_result = 1
        g_message = "結果の表示に問題があります。(disp_result)"
        Return (disp_result)
    End Function
    Private Function disp_result2() As Integer
        On Error GoTo L0
        '変数宣言
        Dim i, j, k, si, su, ncol As Integer
        Dim ux, rd As Integer
        Dim pr, dr As Double
        Dim vbmin As Integer
        Dim cp(5) As Double
        ' The coil radius dr is half the particle radius.
        pr = Val(txtRadius.Text)
        dr = pr / 2
        '3次元表示枠の設定
        g_3Dgraphcaption = "運動方程式"
        g_3Dgraphtype = 10
        ncol = 8
        Dim x1, x2, y1, y2, z1, z2 As Double
        Dim pr0, pr1, pr2, rr, phi0, theta0 As Double
        Dim si0 As Integer
        Dim sinth As Double
        Dim costh As Double
        Dim sinphi, cosphi As Double
        Dim dtheta, thedao As Double
        '束縛運動形式
        si0 = 0
        ' Row count for connectors: styles 1 and 2 use one segment, and a spring uses ncol·12+4
        ' segments (96 coil pieces plus 4 straight pieces).
        For i = 0 To ncon - 1
            If conq(i) = 1 Then
                si0 = si0 + 1
            ElseIf conq(i) = 2 Then
                si0 = si0 + 1
            ElseIf conq(i) = 3 Then
                si0 = si0 + ncol * 12 + 4
            End If
        Next
        ' One frame shows only the current positions: surface quads, one point per particle, then
        ' connector segments.
        g_3Dgraphrow = frepno + npart + si0
        If frepno > 0 Then
            g_3Dgraphcol = 14
        ElseIf ncon > 0 Then
            g_3Dgraphcol = 9
        Else
            g_3Dgraphcol = 6
        End If
        ReDim g_3Dgraphdata(frepno + npart + si0, g_3Dgraphcol)
        '
        '表を作る
        For i = 0 To frepno - 1
            g_3Dgraphdata(i + 1, 1) = 4
            g_3Dgraphdata(i + 1, 2) = color_to_int(Color.LightGreen)
            For j = 0 To 11
                g_3Dgraphdata(i + 1, j + 3) = frep(i, j)
            Next
        Next
        'データ数
        For i = 0 To npart - 1
            ' Colours use index Mod 15 here.
            g_3Dgraphdata(frepno + i + 1, 1) = -1
            g_3Dgraphdata(frepno + i + 1, 2) = color_to_int(g_color(((i + 1) Mod 15)))
            For j = 0 To 2
                g_3Dgraphdata(frepno + i + 1, j + 3) = 0
            Next
            g_3Dgraphdata(frepno + i + 1, 6) = pr
        Next
        For j = 0 To nq - 1
            If ordx(j) >= 0 Then
                rd = ordx(j) \ 3 'npartの取り方
                ux = ordx(j) Mod 3 'x y z のどれか
                ' Positions come from row tim only.
                g_3Dgraphdata(frepno + rd + 1, ux + 3) = sdata(tim, j + 1)
                If mass(dtov(j)) <= 0.002 Then
                    g_3Dgraphdata(frepno + rd + 1, 6) = 0.001
                End If
            End If
        Next
        '束縛表示の設定
        'conq(i)で、種別を表す.con(i,0 to 5)で、(x1,y1,z1)-(x2,y2,z2)
        si = 0
        ' Each connector endpoint field is looked up among the variable names; a match takes that
        ' variable's current value, otherwise the field is read as a number. For
        ' "(0,0,3)-(X1,Y1,Z1)", the first end is fixed and the second follows the particle.
        For i = 0 To ncon - 1
            g_3Dgraphdata(frepno + npart + si + 1, 1) = 2
            If conq(i) = 1 Then
                g_3Dgraphdata(frepno + npart + si + 1, 2) = color_to_int(Color.Gray)
                For j = 0 To 5
                    su = 0
                    For k = 0 To nq - 1
                        If con(i, j) = lq(k) Then
                            g_3Dgraphdata(frepno + npart + si + 1, j + 3) = sdata(tim, k + 1)
                            su = 1
                            Exit For
                        End If
                    Next
                    If su = 0 Then
                        g_3Dgraphdata(frepno + npart + si + 1, j + 3) = Val(con(i, j))
                    End If
                Next
                si = si + 1
            ElseIf conq(i) = 2 Then
                g_3Dgraphdata(frepno + npart + si + 1, 2) = color_to_int(Color.Brown)
                For j = 0 To 5
                    su = 0
                    For k = 0 To nq - 1
                        If con(i, j) = lq(k) Then
                            g_3Dgraphdata(frepno + npart + si + 1, j + 3) = sdata(tim, k + 1)
                            su = 1
                            Exit For
                        End If
                    Next
                    If su = 0 Then
                        g_3Dgraphdata(frepno + npart + si + 1, j + 3) = Val(con(i, j))
                    End If
                Next
                ' Column 9 set to 2 marks the thick brown style.
                g_3Dgraphdata(frepno + npart + si + 1, 9) = 2
                si = si + 1
            ElseIf conq(i) = 3 Then
                su = 0
                For j = 0 To 5
                    su = 0
                    For k = 0 To nq - 1
                        If con(i, j) = lq(k) Then
                            cp(j) = sdata(tim, k + 1)
                            su = 1
                            Exit For
                        End If
                    Next
                    If su = 0 Then
                        cp(j) = Val(con(i, j))
                    End If
                Next
                '(sr,sphi,stheta)
                pr0 = cp(3) - cp(0)
                ' The connector vector is split into ncol·12+20 = 116 equal pieces along its
                ' length.
                pr1 = cp(4) - cp(1)
                pr2 = cp(5) - cp(2)
                ' The vector's spherical values (rr, phi0, theta0) orient the circle the coil
                ' winds around.
                recttospher(pr0, pr1, pr2, rr, phi0, theta0)
                pr0 = pr0 / (ncol * 12 + 20)
                pr1 = pr1 / (ncol * 12 + 20)
                pr2 = pr2 / (ncol * 12 + 20)
                sinphi = Math.Sin(phi0)
                cosphi = Math.Cos(phi0)
                sinth = Math.Sin(theta0)
                costh = Math.Cos(theta0)
                ' Each coil piece turns 30°, so 12 pieces make one turn and the 96 pieces make 8
                ' turns.
                dtheta = 30 / 180 * Math.PI
                thedao = theta0
                ' Straight lead-in over the first 9 pieces.
                x1 = cp(0)
                x2 = cp(0) + 9 * pr0
                y1 = cp(1)
                y2 = cp(1) + 9 * pr1
                z1 = cp(2)
                z2 = cp(2) + 9 * pr2
                g_3Dgraphdata(frepno + npart + si + 1, 1) = 2
                g_3Dgraphdata(frepno + npart + si + 1, 2) = color_to_int(Color.Blue)
                g_3Dgraphdata(frepno + npart + si + 1, 3) = x1
                g_3Dgraphdata(frepno + npart + si + 1, 4) = y1
                g_3Dgraphdata(frepno + npart + si + 1, 5) = z1
                g_3Dgraphdata(frepno + npart + si + 1, 6) = x2
                g_3Dgraphdata(frepno + npart + si + 1, 7) = y2
                g_3Dgraphdata(frepno + npart + si + 1, 8) = z2
                si = si + 1
                ' Steps out from the axis to the coil radius over piece 10.
                x1 = cp(0) + 9 * pr0
                x2 = cp(0) + 10 * pr0 - dr * (1 + cosphi) * sinth * costh
                y1 = cp(1) + 9 * pr1
                y2 = cp(1) + 10 * pr1 + dr * (costh ^ 2 - cosphi * sinth ^ 2)
                z1 = cp(2) + 9 * pr2
                z2 = cp(2) + 10 * pr2 + dr * sinphi * sinth
                g_3Dgraphdata(frepno + npart + si + 1, 1) = 2
                g_3Dgraphdata(frepno + npart + si + 1, 2) = color_to_int(Color.Blue)
                g_3Dgraphdata(frepno + npart + si + 1, 3) = x1
                g_3Dgraphdata(frepno + npart + si + 1, 4) = y1
                g_3Dgraphdata(frepno + npart + si + 1, 5) = z1
                g_3Dgraphdata(frepno + npart + si + 1, 6) = x2
                g_3Dgraphdata(frepno + npart + si + 1, 7) = y2
                g_3Dgraphdata(frepno + npart + si + 1, 8) = z2
                si = si + 1
                ' Steps back to the axis between pieces 106 and 107, computed from the original
                ' start point.
                vbmin = ncol * 12 + 10
                x1 = cp(0) + vbmin * pr0 - dr * (1 + cosphi) * sinth * costh
                x2 = cp(0) + (vbmin + 1) * pr0
                y1 = cp(1) + vbmin * pr1 + dr * (costh ^ 2 - cosphi * sinth ^ 2)
                y2 = cp(1) + (vbmin + 1) * pr1
                z1 = cp(2) + vbmin * pr2 + dr * sinphi * sinth
                z2 = cp(2) + (vbmin + 1) * pr2
                g_3Dgraphdata(frepno + npart + si + 1, 1) = 2
                g_3Dgraphdata(frepno + npart + si + 1, 2) = color_to_int(Color.Blue)
                g_3Dgraphdata(frepno + npart + si + 1, 3) = x1
                g_3Dgraphdata(frepno + npart + si + 1, 4) = y1
                g_3Dgraphdata(frepno + npart + si + 1, 5) = z1
                g_3Dgraphdata(frepno + npart + si + 1, 6) = x2
                g_3Dgraphdata(frepno + npart + si + 1, 7) = y2
                g_3Dgraphdata(frepno + npart + si + 1, 8) = z2
                si = si + 1
                ' Straight lead-out over pieces 107 to 116, ending at the far endpoint.
                vbmin = ncol * 12 + 11
                x1 = cp(0) + vbmin * pr0
                x2 = cp(0) + (vbmin + 9) * pr0
                y1 = cp(1) + vbmin * pr1
                y2 = cp(1) + (vbmin + 9) * pr1
                z1 = cp(2) + vbmin * pr2
                z2 = cp(2) + (vbmin + 9) * pr2
                g_3Dgraphdata(frepno + npart + si + 1, 1) = 2
                g_3Dgraphdata(frepno + npart + si + 1, 2) = color_to_int(Color.Blue)
                g_3Dgraphdata(frepno + npart + si + 1, 3) = x1
                g_3Dgraphdata(frepno + npart + si + 1, 4) = y1
                g_3Dgraphdata(frepno + npart + si + 1, 5) = z1
                g_3Dgraphdata(frepno + npart + si + 1, 6) = x2
                g_3Dgraphdata(frepno + npart + si + 1, 7) = y2
                g_3Dgraphdata(frepno + npart + si + 1, 8) = z2
                si = si + 1
                ' The coil starts 10 pieces along. Each of its segments advances one piece and
                ' rotates 30°.
                cp(0) = cp(0) + 10 * pr0
                cp(1) = cp(1) + 10 * pr1
                cp(2) = cp(2) + 10 * pr2
                For j = 0 To ncol * 12 - 1
                    x1 = cp(0) + pr0 * j + dr * (-sinth * Math.Cos(dtheta * j + thedao) - cosphi * costh * Math.Sin(dtheta * j + thedao))
                    x2 = cp(0) + pr0 * (j + 1) + dr * (-sinth * Math.Cos(dtheta * (j + 1) + thedao) - cosphi * costh * Math.Sin(dtheta * (j + 1) + thedao))
                    y1 = cp(1) + pr1 * j + dr * (costh * Math.Cos(dtheta * j + thedao) - cosphi * sinth * Math.Sin(dtheta * j + thedao))
                    y2 = cp(1) + pr1 * (j + 1) + dr * (costh * Math.Cos(dtheta * (j + 1) + thedao) - cosphi * sinth * Math.Sin(dtheta * (j + 1) + thedao))
                    z1 = cp(2) + pr2 * j + dr * sinphi * Math.Sin(dtheta * j + thedao)
                    z2 = cp(2) + pr2 * (j + 1) + dr * sinphi * Math.Sin(dtheta * (j + 1) + thedao)
                    g_3Dgraphdata(frepno + npart + si + 1, 1) = 2
                    g_3Dgraphdata(frepno + npart + si + 1, 2) = color_to_int(Color.Blue)
                    g_3Dgraphdata(frepno + npart + si + 1, 3) = x1
                    g_3Dgraphdata(frepno + npart + si + 1, 4) = y1
                    g_3Dgraphdata(frepno + npart + si + 1, 5) = z1
                    g_3Dgraphdata(frepno + npart + si + 1, 6) = x2
                    g_3Dgraphdata(frepno + npart + si + 1, 7) = y2
                    g_3Dgraphdata(frepno + npart + si + 1, 8) = z2
                    si = si + 1
                Next
            End If
        Next
        ' The first frame (tim 0) builds a new view. Later frames rebuild the existing view's
        ' model and refresh it.
        If tim = 0 Then
            If Not IsNothing(g_frmView3D) Then g_frmView3D.Dispose()
            g_frmView3D = New frmView3D()
            g_frmView3D.forecolormode = 2
            g_frmView3D.centermode = 1
            g_frmView3D.graph_dispaxis3d = 1
            g_frmView3D.transp = 0.5
            g_frmView3D.pctGraph.Refresh()
        Else
            g_frmView3D.set_model3D()
            g_frmView3D.pctGraph.Refresh()
        End If
        Return (0)
L0:
        disp_result2 = 1
        g_message = "結果の表示に問題があります。(disp_result2)"
        Return (disp_result2)
    End Function
    Private Sub cmdAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnim.Click
        On Error GoTo L1
        g_message = "計算に問題があります。cmdEquation"
        '変数宣言
        Dim retval As Integer
        ' Stops any running animation first, because the steps below overwrite the fields that
        ' disp_result2 reads.
        Timer1.Stop()
        tend = Val(txtEnd.Text)
        tdiv = Val(txtDiv.Text)
        dmes = Val(txtMes.Text)
        '範囲の設定
        minx = valexp(0, set_expr(txtMinx.Text))
        ' Range boxes accept expressions, evaluated like any other expression, and are also copied
        ' to the shared axis settings.
        maxx = valexp(0, set_expr(txtMaxx.Text))
        miny = valexp(0, set_expr(txtMiny.Text))
        maxy = valexp(0, set_expr(txtMaxy.Text))
        minz = valexp(0, set_expr(txtMinz.Text))
        maxz = valexp(0, set_expr(txtMaxz.Text))
        g_axisdata.xmin = minx
        g_axisdata.xmax = maxx
        g_axisdata.ymin = miny
        g_axisdata.ymax = maxy
        g_axisdata.zmin = minz
        g_axisdata.zmax = maxz
        '描画領域の設定
        maxr = 0
        ' maxr becomes the largest of the three box spans.
        If maxr < maxx - minx Then
            maxr = maxx - minx
        End If
        If maxr < maxy - miny Then
            maxr = maxy - miny
        End If
        If maxr < maxz - minz Then
            maxr = maxz - minz
        End If
        '関数式の取り込み
        retval = get_equation()
        ' The steps must run in this order. setlrdef must come before change_equation, which uses
        ' ldef/rdef. sepxv needs the reordered lq. Solving needs the index maps. Drawing needs
        ' ordx.
        If retval = 1 Then GoTo L1
        '関数表面の座標を求める.
        retval = set_zdata()
        If retval = 1 Then GoTo L1
        '定義式の取り込み
        retval = setlrdef()
        If retval = 1 Then GoTo L1
        '運動方程式を微分方程式に変換する
        retval = change_equation()
        If retval = 1 Then GoTo L1
        '（x,y,z)と(vx,vy,vz)の分離を行う．
        retval = sepxv()
        If retval = 1 Then GoTo L1
        '微分方程式を解く
        If bindmode = 0 Or bindmode = 2 Then
            ' set_dfunc must run before calc_iprob, whose derivative helpers read its variable
            ' flags.
            retval = set_dfunc()
            If retval = 1 Then GoTo L1
            retval = calc_iprob()
            If retval = 1 Then GoTo L1
        Else
            retval = calc_bind()
            If retval = 1 Then GoTo L1
        End If
        '表示の準備
        retval = chk_ordx()
        If retval = 1 Then GoTo L1
        '表示
        If chkAnim.Checked = True Then
            ' Animation starts at tim = 0, so the first tick creates the view.
            graphdisp = 1
            Timer1.Enabled = True
            tim = 0
            Timer1.Start()
        Else
            retval = disp_result()
            If retval = 1 Then GoTo L1
        End If
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Draws row tim, then moves forward dmes rows modulo tdiv-1. With tdiv 100 and dmes 10 the
        ' sequence runs 0, 10, …, 90, then 1, 11, ….
        disp_result2()
        ' A wrap to 0 is replaced by dmes, so the view-creating branch of disp_result2 runs only
        ' on the very first frame.
        tim = (tim + dmes) Mod (tdiv - 1)
        If tim = 0 Then tim = dmes
        ' Closing the view window clears the shared reference, and the animation then stops
        ' itself.
        If IsNothing(g_frmView3D) Then
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        On Error GoTo L1
        g_message = "描画に問題があります。"
        Dim retval As Int16
        ' In animation mode the button toggles pause and resume, and does nothing if the view
        ' window is gone.
        If chkAnim.Checked Then
            'g_frmView3DがNothingでなければ描画中の時は停止,停止していれば再描画
            If IsNothing(g_frmView3D) Then Exit Sub
            dmes = Val(txtMes.Text)
            If graphdisp = 0 Then
                graphdisp = 1
                Timer1.Enabled = True
                Timer1.Start()
            ElseIf graphdisp = 1 Then
                graphdisp = 0
                Timer1.Stop()
                Timer1.Enabled = False
            End If
        Else
            ' Otherwise it stops any animation and redraws the full trajectory, provided a run has
            ' been stored.
            graphdisp = 0
            Timer1.Stop()
            Timer1.Enabled = False
            If dispno > 0 Then
                retval = disp_result()
                If retval = 1 Then GoTo L1
            Else
                g_message = "一度描画を実行して下さい。"
                GoTo L1
            End If
        End If
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub txtDiv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiv.TextChanged
        ' Shows the step size tend/tdiv, e.g. 10/1000 = 0.01. It is blank when the step count is
        ' 0, so no division by zero happens.
        If Val(txtDiv.Text) <> 0 Then
            lblDiff.Text = Format(Val(txtEnd.Text) / Val(txtDiv.Text), "")
        Else
            lblDiff.Text = ""
        End If
    End Sub
    Private Sub txtEnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEnd.TextChanged
        If Val(txtDiv.Text) <> 0 Then
            lblDiff.Text = Format(Val(txtEnd.Text) / Val(txtDiv.Text), "")
        Else
            lblDiff.Text = ""
        End If
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Dim retval As Integer
        retval = MsgBox("式を消去します。よろしいですか？", MsgBoxStyle.OkCancel)
        If retval = MsgBoxResult.Ok Then
            txtEquation.Text = ""
        End If
    End Sub

    Private Sub cmdData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdData.Click
        On Error GoTo L1
        g_message = "描画に問題があります。"
        Dim retval As Integer
        ' The data table needs a finished run; dispno is 0 until one completes.
        If dispno > 0 Then
            retval = disp_data()
            If retval = 1 Then GoTo L1
        Else
            g_message = "一度描画を実行して下さい。"
            GoTo L1
        End If
        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
End Class
