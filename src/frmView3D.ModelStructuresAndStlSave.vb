' Defines the record layouts for the 3D model (point coordinates with projection data, per-atom
' point sets with colours and drawing flags, index lists, and a model wrapper with view angles)
' and a menu handler that writes the surface data as a text STL file. The handler reads the shared
' table graphdata3D up to graphrow3D and turns each triangle or quad row into faces in a scratch
' array. It then computes a unit normal for each face and prints facet records between the solid
' and endsolid lines. Any runtime error jumps to les_file, which closes file number 1 and shows
' g_message.
Option Compare Text
Imports System.Drawing.Drawing2D
Partial Public Class frmView3D
    Inherits System.Windows.Forms.Form

#Region " ｸﾞﾛｰﾊﾞﾙ変数"
#End Region


#Region "モデルデータ再生476"

    Public Structure gpoint '原子座標データ
        Dim x1 As Double 'X座標
        Dim x2 As Double 'Y座標
        Dim x3 As Double 'Z座標
        Dim dist As Double '平面からの距離
        Dim dp As Double '画面への投影データ
    End Structure
    Public Structure pointset '原子データ
        Dim no As Integer '原子インデックス
        Dim gp() As gpoint '原子座標データ
        Dim cp1 As Double '重心の座標データ
        Dim cp2 As Double '重心の座標データ
        Dim cp3 As Double '重心の座標データ
        Dim th As Double '角度
        Dim c As Integer '原子番号
        Dim r As Single '原子半径
        Dim trans As Single '透過率
        Dim st As String '原子名
        Dim fsize As Single '原子名フォントサイズ
        Dim cfl As Color '原子色
        Dim cfs As Color '原子色
        Dim cbl As Color '原子色
        Dim cbs As Color '原子表面色
        Dim axis As Integer '主軸
        Dim width As Integer '描画時の幅
        Dim paint As Integer '描画するかどうか
    End Structure
    Public Structure pointnumber '原子データ
        Dim no As Integer '原子インデックス
        Dim pn() As Integer '原子インデックス
        Dim c As Integer '原子番号
        Dim cfl As Color '原子色
        Dim cfs As Color '原子色
        Dim cbl As Color '原子色
        Dim cbs As Color '原子表面色
    End Structure

    Public Structure GData
        Public pd() As DPoint

    End Structure
    Public Structure DPoint
        Public x1 As Double
        Public x2 As Double
        Public x3 As Double
    End Structure
    Public Structure DModel
        Dim n As Integer
        Dim size As Single
        Dim action As Integer
        Dim cx1 As Double
        Dim cx2 As Double
        Dim cx3 As Double
        Dim theta As Double
        Dim phi As Double
        Dim deg1 As Double
        Dim deg2 As Double
        Dim mp() As pointset
    End Structure
    Public Structure trpoint '点データ
        Dim p1 As Integer '近い点の番号を返す
        Dim p2 As Integer '距離絵を返す
        Dim p3 As Integer
    End Structure

#End Region

    Private Sub MF_STSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MF_STSave.Click
        ' g_message is set next so that any failure, including CDbl on a non-numeric cell, reports
        ' this text.
        On Error GoTo les_file
        g_message = "STL[text]出力に問題があります。"

        Dim fname As String
        SaveFileDialog1.Filter = _
            "STL[text]ファイル(*.stl)|*.stl|すべてのファイル(*.*)|*.*"
        If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            fname = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        If fname = "" Then Exit Sub

        Dim i, j, jc As Integer
        Dim dx(,) As Double
        Dim face As Double
        Dim pp(0 To 2) As Double
        Dim l As Double
        Dim outdata As String

        ' Each input row yields at most two faces, so graphrow3D*2 rows are enough; the nine
        ' columns hold three xyz vertices.
        ReDim dx(graphrow3D * 2, 8)
        face = 0
        ' Rows start at 1, and column 1 picks the row kind: 3 is a triangle and 4 is a quad; any
        ' other value adds no face.
        For i = 1 To graphrow3D
            If CDbl(graphdata3D(i, 1)) = 3 Then
                For j = 3 To 11
                    dx(face, j - 3) = CDbl(graphdata3D(i, j))
                Next j
                face = face + 1
            ElseIf CDbl(graphdata3D(i, 1)) = 4 Then
                ' Quad corners sit at columns 3-5, 6-8, 9-11 and 12-14; the quad is split along
                ' the diagonal from corner 2 to corner 4, and this first face takes corners 1, 2
                ' and 4.
                dx(face, 0) = CDbl(graphdata3D(i, 3))
                dx(face, 1) = CDbl(graphdata3D(i, 4))
                dx(face, 2) = CDbl(graphdata3D(i, 5))

                dx(face, 3) = CDbl(graphdata3D(i, 6))
                dx(face, 4) = CDbl(graphdata3D(i, 7))
                dx(face, 5) = CDbl(graphdata3D(i, 8))

                dx(face, 6) = CDbl(graphdata3D(i, 12))
                dx(face, 7) = CDbl(graphdata3D(i, 13))
                dx(face, 8) = CDbl(graphdata3D(i, 14))

                face = face + 1
                ' The second face takes corners 3, 4 and 2. For a unit square this gives the same
                ' normal (0,0,1) as the first face, so both halves face the same way.
                dx(face, 0) = CDbl(graphdata3D(i, 9))
                dx(face, 1) = CDbl(graphdata3D(i, 10))
                dx(face, 2) = CDbl(graphdata3D(i, 11))

                dx(face, 3) = CDbl(graphdata3D(i, 12))
                dx(face, 4) = CDbl(graphdata3D(i, 13))
                dx(face, 5) = CDbl(graphdata3D(i, 14))

                dx(face, 6) = CDbl(graphdata3D(i, 6))
                dx(face, 7) = CDbl(graphdata3D(i, 7))
                dx(face, 8) = CDbl(graphdata3D(i, 8))

                face = face + 1
            End If
        Next i

        FileOpen(1, fname, OpenMode.Output)

        ' Print adds no line terminator, so every record appends g_crlf.
        Print(1, "solid tanoshimi" & g_crlf)

        For i = 0 To face - 1
            For j = 0 To 8
                ' A face that has any coordinate equal to this marker value is skipped whole.
                If dx(i, j) = -9.99999999E+99 Then GoTo next_face
            Next j
            Dim vx1 As Double
            Dim vx2 As Double
            Dim vx3 As Double
            Dim wx1 As Double
            Dim wx2 As Double
            Dim wx3 As Double
            Dim vl As Double
            Dim wl As Double
            vx1 = dx(i, 3) - dx(i, 0)
            vx2 = dx(i, 4) - dx(i, 1)
            vx3 = dx(i, 5) - dx(i, 2)
            wx1 = dx(i, 6) - dx(i, 0)
            wx2 = dx(i, 7) - dx(i, 1)
            wx3 = dx(i, 8) - dx(i, 2)

            vl = vx1 ^ 2 + vx2 ^ 2 + vx3 ^ 2
            wl = wx1 ^ 2 + wx2 ^ 2 + wx3 ^ 2

            ' A zero-length edge gives a degenerate face, which is skipped.
            If vl = 0 Or wl = 0 Then GoTo next_face
            ' The cross product v × w is the facet normal, and its sign follows the vertex order;
            ' for example, v=(1,0,0) and w=(0,1,0) give (0,0,1).
            pp(0) = vx2 * wx3 - wx2 * vx3
            pp(1) = vx3 * wx1 - wx3 * vx1
            pp(2) = vx1 * wx2 - wx1 * vx2
            l = (pp(0) ^ 2 + pp(1) ^ 2 + pp(2) ^ 2) ^ 0.5
            ' Collinear vertices give a zero cross product, which cannot be normalised, so the
            ' face is dropped.
            If l = 0 Then GoTo next_face
            pp(0) = pp(0) / l
            pp(1) = pp(1) / l
            pp(2) = pp(2) / l

            outdata = "facet normal "
            ' The last component is written outside the loop so that the line has no trailing
            ' space.
            For j = 0 To 1
                outdata = outdata & Format(pp(j), "0.000") & " "
            Next j
            outdata = outdata & Format(pp(2), "0.000")
            Print(1, outdata & g_crlf)
            Print(1, "outer loop" & g_crlf)
            For j = 0 To 2
                outdata = "vertex "
                For jc = 0 To 1
                    outdata = outdata & Format(dx(i, j * 3 + jc), "0.000") & " "
                Next jc
                ' When the inner loop exits, jc is 2, so this writes the z value at slot j*3+2.
                outdata = outdata & Format(dx(i, j * 3 + jc), "0.000")
                Print(1, outdata & g_crlf)
            Next j

            Print(1, "endloop" & g_crlf)

            Print(1, "endfacet" & g_crlf)
next_face:
        Next i

        Print(1, "endsolid" & g_crlf)
        FileClose(1)
        Exit Sub
les_file:
        FileClose(1)
        MsgBox(g_message, MsgBoxStyle.Exclamation)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns true when x and y differ by less than 1e-12 in absolute terms; for example, near(1,
    ''' 1+1e-13) is true.
    ''' </summary>
    Private Function near(ByVal x As Double, ByVal y As Double) As Boolean
        If Math.Abs(x - y) < 1.0E-12 Then
            near = True
        Else
            near = False
        End If
    End Function
End Class
