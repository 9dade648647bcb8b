' Partial declaration of a graph-editing form that overrides Dispose to release the designer's
' component container and declares the form-level state its editing code shares. That state covers
' variable and arrow arrays with their counts, map-to-display scaling ratios, selection and move
' modes, and a savedata array for recording edit steps.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGraphEdit
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the component container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), and only when
            ' a container was actually created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles attach to these controls automatically
    ''' whenever the fields are assigned.
    ''' </summary>
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents M_A_Path As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_R_Details As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MR_Emph As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MR_Comment As System.Windows.Forms.ToolStripMenuItem

    '項目
    Public ge_scol As Integer   '枠色 このフォームで設定
    ''' <summary>
    ''' Frame, comment and line settings are Public so code outside this form can read them; colours
    ''' are Integer values and widths are Single, so widths may be fractional.
    ''' </summary>
    Public ge_bwidth As Single   '枠幅 このフォームで設定
    Public ge_bcol As Integer    '枠色 このフォームで設定
    Public ge_cwidth As Single   'コメント枠幅 このフォームで設定
    Public ge_ccol As Integer    'コメント枠色 このフォームで設定
    Public ge_lwidth As Single   '線幅 このフォームで設定
    Public ge_lcol As Integer    '線色 このフォームで設定
    Dim gleft, gtop As Integer  'グラフ描画の起点

    Dim gimage As Graphics
    'グラフィックコンテキスのセット（表面的に使われる) 
    Dim copymode As Integer      'データのコピーモード　０：コピーなし,1:親(Verから),2:子(Vorに)
    ''' <summary>
    ''' Separate ratios per axis let horizontal and vertical scaling differ, so the mapped graph
    ''' need not keep its aspect ratio.
    ''' </summary>
    Dim xratio As Single      'マップ座標(Xplay,Yplay)から表示座標(Xshow)への変換比率
    Dim yratio As Single      'マップ座標(Xplay,Yplay)から表示座標(Yshow)への変換比率
    Dim xyratio As Single     '(xratio+yratio)の値

    Dim mylength As Integer
    Dim rectwidth, rectheight, ellwidth, ellheight As Single   'パラメータ用四角形の大きさ
    Dim gselect As Integer          '選択番号
    Dim schange, vedit As Integer               'datagridviewの変更を行ったか　１：行った（空行でない）
    Dim maxvar As Integer           '変数データの個数
    '変数データの配列
    Dim vdata() As VarData
    Dim maxarrow As Integer     '矢印データの数
    '矢印データの配列
    Dim adata() As ArrowData
    Dim citem As Integer            'パラメータ決定(changedvalue)の行の位置
    Dim changeno As Integer  '変更になった矢印データへの通し番号

    Dim pdx, pdy As Single          'パラメータ用四角形の中心の座標(四角の大きさはrectwidth,rectheightを用いて計算)
    Dim dpointx, dpointy As Integer   'dialog_resultsの表示位置
    Dim selmode As Integer
    Dim movemode As Integer         '変数を動かす(=1) 矢印を動かす(=2) 
    Dim mselmode As Integer         'パラメータを選択したとき
    Public arrowmode As Integer        '矢印を描いている時(=1)
    Public varmode As Integer          '変数を設定するとき(=1)
    Dim selrect As selrange    '消去範囲
    '====編集====
    Dim sdata() As savedata     '編集段階記録用データ
    Dim fstep, cstep, lstep, edited, maxback As Integer

    Dim vselect() As Integer
    Dim slope As Single         'xold-xnew軸とx軸のなす角　描画向きの制限に使用

    Dim seditmode As Integer        'ライン、四角、文字　編集モード0:なし、!=0:あり
    Dim edge As Integer           'ライン、四角、文字編集の複合カット位置選択
End Class
