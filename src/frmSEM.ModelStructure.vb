' Builds the index tables and matrices used for estimation from the model grid. set_vardata
' classifies each variable, collects the distinct named parameters, and splits variables into
' structural, observed and output lists, all held in form-level arrays. set_zzmat and set_zzmatx
' then fill the observed covariance or correlation matrix from the page chosen in txtDataPage and
' the rdbData buttons: zz holds it as text and zzx as numbers. set_amat and set_aimat build the
' one-way path matrix A and I - A as text, while set_amatx and set_aimatx build them as numbers
' from a vector of parameter values. set_vardata must run first, and each I - A step after its A
' step, because the later functions read the arrays the earlier ones write. Under Option Compare
' Text every string = and <> ignores case, so parameter names and column headers match
' case-insensitively.
Option Compare Text
Partial Public Class frmSEM
    Inherits System.Windows.Forms.Form

    '------ n:#variable, ns:#no-search, nu:#no-use, nm:#numeric -------

    'OpenGrid_Function, z_fixing

    'Multimodal, z_fixing, pathdiagramset
    'makedata 
    'Mulistype, Multireg, MutiRegNonLi, ModelStructures 'paramerrormessage
    'pathdiagramset

    '------  Multimodal
    'Multimodal, Multireg, MutiRegNonLi, ModelStructures
    '              Multieq multiregra+PGC ModelStructure

    '----- chkctrl ControlPanel indivstart

    ' --- zzsetting
    '------ c:#code-explanation  nu:#no-use   -------

    '****************************************************************
    '＊機能：グリッドから変数とパラメータの構造を設定
    '  (set_vardata)
    '****************************************************************
    Private Function set_vardata() As Integer
        ' Any runtime error jumps to err, which returns 1 and sets g_message; 0 is returned only
        ' from the success branch near the end.
        On Error GoTo err
        Dim i, j, k, l As Integer
        Dim aresult As Integer
        Dim aint As Integer
        Dim cor1 As String
        Dim stablename As String
        Dim astr As String
        Dim stvartype As String
        aint = gr_rownumber
        aresult = set_grdata()
        If aresult = 1 Then
            set_vardata = 1
            Exit Function
        End If

        ' gr_rownumber is read again after set_grdata, so the arrays below are sized from its
        ' value after that call.
        aint = gr_rownumber

        ' griddata is (aint+1) by (aint+1) with headers in row and column 0. The parameter arrays
        ' get aint*aint slots, one per body cell: 5 variables give 25.
        ReDim griddata(aint, aint)
        ReDim orgvarname(aint - 1)
        ReDim orgvarcheck(aint - 1)
        ReDim obsvar(aint - 1)
        ReDim obsvarname(aint - 1)
        ReDim stvar(aint - 1)
        ReDim stvarname(aint - 1)
        ReDim outvar(aint - 1)
        ReDim outvarname(aint - 1)
        ReDim stvarcheck(aint - 1)
        ReDim outvarcheck(aint - 1)
        ReDim paramname(aint * aint - 1)
        ReDim paramnamel(aint * aint - 1)
        ReDim paramvalue(aint * aint - 1)
        ReDim paramstart(aint * aint - 1)
        ReDim paramdest(aint * aint - 1)
        Dim astposition As Integer
        Dim tempstcondition(aint - 1) As Integer
        'OpenGirdの内容を代入する、
        orgvarno = aint

        ' In text mode the first letter of a name sets its kind: E or D gives 0, F gives 2 and
        ' anything else gives 1, so 'e1' is 0 and 'F1' is 2. orgvarcheck comes from the row
        ' headers and tempstcondition from the column headers.
        If gridorgraphic = 0 Then
            For j = 0 To aint - 1
                cor1 = gr_data(j + 1, 0)
                orgvarname(j) = cor1
                stablename = UCase(SLeft(cor1, 1))
                If stablename = "E" Or stablename = "D" Then
                    orgvarcheck(j) = 0
                ElseIf stablename = "F" Then
                    orgvarcheck(j) = 2
                Else
                    orgvarcheck(j) = 1
                End If
            Next
            For j = 0 To aint - 1
                cor1 = gr_data(0, j + 1)
                stablename = UCase(SLeft(cor1, 1))
                If stablename = "E" Or stablename = "D" Then
                    tempstcondition(j) = 0
                ElseIf stablename = "F" Then
                    tempstcondition(j) = 2
                Else
                    tempstcondition(j) = 1
                End If
            Next
        Else
            ' Otherwise the kind comes from the code in column aint+1 of each row: 12 gives 0, 11
            ' gives 2, and any other value gives 1. Both loops read that same row column, and the
            ' second loop also overwrites orgvarname with the column headers.
            For j = 0 To aint - 1
                cor1 = gr_data(j + 1, 0)
                orgvarname(j) = cor1
                If gr_data(j + 1, aint + 1) = 12 Then
                    orgvarcheck(j) = 0
                ElseIf gr_data(j + 1, aint + 1) = 11 Then
                    orgvarcheck(j) = 2
                Else
                    orgvarcheck(j) = 1
                End If
            Next
            For j = 0 To aint - 1
                cor1 = gr_data(0, j + 1)
                orgvarname(j) = cor1
                If gr_data(j + 1, aint + 1) = 12 Then
                    tempstcondition(j) = 0
                ElseIf gr_data(j + 1, aint + 1) = 11 Then
                    tempstcondition(j) = 2
                Else
                    tempstcondition(j) = 1
                End If
            Next
        End If

        ' griddata is the transpose of gr_data, so griddata(j, i) = gr_data(i, j). In body cells
        ' only the text before the first ';' is kept, so 'b1;0.5' becomes 'b1'; header cells are
        ' copied whole.
        For j = 0 To aint
            For i = 0 To aint
                cor1 = gr_data(i, j)
                If j > 0 And i > 0 Then
                    astposition = InStr(1, cor1, ";", CompareMethod.Text)
                    If astposition > 0 Then
                        griddata(j, i) = SLeft(cor1, astposition - 1)
                    Else
                        griddata(j, i) = cor1
                    End If
                Else
                    griddata(j, i) = cor1
                End If

            Next
        Next
        ' Collects distinct non-numeric cells as named parameters in first-seen order. The indices
        ' of the first cell where a name appears become paramstart and paramdest, and a name
        ' repeated in another cell is recorded only once. Numeric cells are fixed values and are
        ' skipped.
        k = 0
        For j = 0 To aint - 1
            For i = 0 To aint - 1
                stablename = griddata(i + 1, j + 1)
                If stablename <> "" Then
                    If Not IsNumeric(stablename) Then 'パラメータのとき
                        If k = 0 Then
                            paramname(k) = stablename
                            paramstart(k) = j
                            paramdest(k) = i
                            k = k + 1
                        Else
                            l = 0
                            For aresult = 0 To k - 1
                                If paramname(aresult) = stablename Then
                                    l = 1
                                    Exit For
                                End If
                            Next
                            If l = 0 Then
                                paramname(k) = stablename
                                paramstart(k) = j
                                paramdest(k) = i
                                k = k + 1
                            End If
                        End If
                    End If
                End If
            Next
        Next
        paramno = k
        ' paramcheck is 2 when the mirrored cell holds the same text, a two-way entry such as 'c1'
        ' at both (2,3) and (3,2). It is 1 for a one-way entry whose start variable is kind 0, and
        ' 0 otherwise. With no parameters paramno is 0 and the array is empty.
        ReDim paramcheck(paramno - 1)
        For i = 0 To paramno - 1
            If griddata(paramdest(i) + 1, paramstart(i) + 1) = griddata(paramstart(i) + 1, paramdest(i) + 1) Then
                paramcheck(i) = 2
            Else
                If orgvarcheck(paramstart(i)) = 0 Then
                    paramcheck(i) = 1
                Else
                    paramcheck(i) = 0
                End If
            End If
        Next
        For j = 0 To paramno - 1
            ' paramnamel keeps upper-case copies of the names in the same order as paramname.
            paramnamel(j) = UCase(paramname(j))
        Next
        'corelno
        correlno = 0
        ' Counts each unordered pair once, since i > j, when its two mirrored cells hold the same
        ' non-numeric name; 'c1' at both (2,3) and (3,2) adds 1.
        For j = 0 To aint - 1
            For i = j + 1 To aint - 1
                cor1 = griddata(j + 1, i + 1)
                stablename = griddata(i + 1, j + 1)
                If cor1 <> "" And cor1 = stablename And Not IsNumeric(cor1) Then
                    correlno = correlno + 1
                End If
            Next
        Next

        ' Structural variables are those whose column-header kind is not 0. stvar maps each list
        ' position back to the grid index, and stvarcheck is 2 for kind 2 and 1 otherwise.
        k = 0
        For j = 0 To aint - 1
            If tempstcondition(j) <> 0 Then
                stvar(k) = j
                stvarname(k) = griddata(0, j + 1)
                If tempstcondition(j) = 2 Then
                    stvarcheck(k) = 2
                Else
                    stvarcheck(k) = 1
                End If
                k = k + 1
            End If
        Next
        stvarno = k

        ' For each structural variable, a non-empty entry in its griddata row that differs from
        ' the mirrored cell is one-way. A kind-0 variable found this way is appended to the output
        ' list and counted in errvarno. A structural variable with no one-way entry is appended
        ' itself, keeping its kind.
        errvarno = 0
        k = 0
        For i = 0 To stvarno - 1
            aresult = 0
            For j = 0 To aint - 1
                stablename = griddata(stvar(i) + 1, j + 1)
                astr = griddata(j + 1, stvar(i) + 1)
                If stablename <> "" And stablename <> astr Then
                    aresult = 1
                    If orgvarcheck(j) = 0 Then
                        outvar(k) = j
                        outvarname(k) = griddata(j + 1, 0)
                        outvarcheck(k) = 0
                        k = k + 1
                        errvarno = errvarno + 1
                    End If
                ElseIf stablename <> "" And stablename = astr Then
                End If
            Next
            If aresult = 0 Then
                outvar(k) = stvar(i)
                outvarname(k) = stvarname(i)
                If stvarcheck(i) = 2 Then
                    outvarcheck(k) = 2
                Else
                    outvarcheck(k) = 1
                End If
                k = k + 1
            End If
        Next
        outvarno = k

        ' Observed variables are the structural ones of kind 1, so kind-2 variables are excluded.
        k = 0
        For i = 0 To stvarno - 1
            If stvarcheck(i) = 1 Then
                obsvar(k) = stvar(i)
                obsvarname(k) = stvarname(i)
                k = k + 1
            End If
        Next
        obsvarno = k

        ' Number of distinct variances and covariances among the observed variables, p(p+1)/2; 4
        ' observed variables give 4*5/2 = 10.
        totaleqno = obsvarno * (obsvarno + 1) / 2
        ' Success needs the output list to be exactly as long as the structural list; otherwise
        ' control falls through to err and returns 1 with the message. The ReDim Preserve lines
        ' keep the same bounds and contents.
        If stvarno <> outvarno Then
        Else
            ReDim Preserve obsvar(aint - 1)
            ReDim Preserve obsvarname(aint - 1)
            ReDim Preserve stvar(aint - 1)
            ReDim Preserve stvarname(aint - 1)
            ReDim Preserve outvar(aint - 1)
            ReDim Preserve outvarname(aint - 1)
            ReDim Preserve stvarcheck(aint - 1)
            ReDim Preserve outvarcheck(aint - 1)
            ReDim Preserve paramname(aint * aint - 1)
            ReDim Preserve paramnamel(aint * aint - 1)
            ReDim Preserve paramvalue(aint * aint - 1)
            ReDim Preserve paramstart(aint * aint - 1)
            ReDim Preserve paramdest(aint * aint - 1)
            set_vardata = 0
            Exit Function
        End If
err:
        set_vardata = 1
        g_message = "変数の構造に問題があります。"
    End Function
#Disable Warning BC42105 ' 関数がすべてのコード パスで値を返しません


    '****************************************************************
    '＊機能：　ZZ:Correlationをmakedataから代入　   (set_zzmat)
    ' NUM,NUMX,N,XX,YY,XY
    '****************************************************************

    Private Function set_zzmat() As Integer
        ' A runtime error returns 1 here without setting g_message.
        On Error GoTo err
        Dim i, j, k As Integer
        Dim aresult As Integer
        Dim aint As Integer
        Dim rowno, colno As Integer
        Dim astr, bstr, adouble As String
        Dim xvalue, yvalue As Double
        Dim tempnum, tempnumx, xx, yy, xy, tempdouble As Double

        ' txtDataPage holds a 1-based page number, and rowno is the 0-based page index into
        ' g_grid, g_colnumber and g_rownumber.
        rowno = Val(txtDataPage.Text) - 1
        ReDim zz(obsvarno - 1, obsvarno - 1)
        Dim varposition(obsvarno - 1) As Integer
        ReDim orgvarvar(orgvarno - 1)

        'Setting の　Correlationの場合の計算
        For i = 0 To orgvarno - 1
            ' Every variance starts at 1, and only the raw-data branch replaces the entries of
            ' observed variables.
            orgvarvar(i) = 1
        Next
        ' Raw-data case: each observed variable is located by matching its name against header row
        ' 0 of the page; a name with no match keeps column 0.
        If rdbData2.Checked = True Then
            For i = 0 To obsvarno - 1
                For j = 0 To g_colnumber(Val(txtDataPage.Text) - 1) - 1
                    If g_grid(rowno, 0, j + 1) = obsvarname(i) Then
                        varposition(i) = j
                    End If
                Next
            Next
            For k = 0 To obsvarno - 1
                For j = 0 To obsvarno - 1
                    tempnum = 0
                    tempnumx = 0
                    xx = 0
                    yy = 0
                    xy = 0
                    aint = 0
                    ' Pairwise deletion: only rows where both cells are non-empty count, and the
                    ' moments divide by that count n, not n - 1. For x = 1, 2, 3 the mean is 2 and
                    ' the variance is 14/3 - 4 = 0.667.
                    For i = 0 To g_rownumber(rowno) - 1
                        astr = g_grid(rowno, i + 1, varposition(k) + 1)
                        bstr = g_grid(rowno, i + 1, varposition(j) + 1)
                        If astr <> "" And bstr <> "" Then
                            xvalue = Val(astr)
                            yvalue = Val(bstr)
                            tempnum = tempnum + xvalue
                            tempnumx = tempnumx + yvalue
                            xx = xx + xvalue ^ 2
                            yy = yy + yvalue ^ 2
                            xy = xy + xvalue * yvalue
                            aint = aint + 1
                        End If
                    Next
                    tempnum = tempnum / aint
                    tempnumx = tempnumx / aint

                    xx = xx / aint - tempnum ^ 2
                    yy = yy / aint - tempnumx ^ 2

                    xy = xy / aint - tempnum * tempnumx
                    If k = j Then
                        orgvarvar(obsvar(k)) = xx 'Diagonal Part
                    End If
                    tempdouble = xy / (xx * yy) ^ 0.5
                    ' With chkStandard checked the entry is the correlation xy / sqrt(xx*yy);
                    ' otherwise it is the covariance xy.
                    If chkStandard.Checked = True Then
                        tempdouble = xy / (xx * yy) ^ 0.5
                    Else
                        tempdouble = xy
                    End If

                    ' zz is a text matrix: numbers are stored through Format, while the no-data
                    ' branch stores symbols.
                    zz(k, j) = Format(tempdouble, "")
                Next
            Next
        ElseIf rdbData3.Checked = True Then
            'covariance
            For i = 0 To obsvarno - 1
                For j = 0 To g_colnumber(Val(txtDataPage.Text) - 1) - 1
                    If g_grid(rowno, 0, j + 1) = obsvarname(i) Then
                        varposition(i) = j
                    End If
                Next
            Next
            ' Matrix-input case: the page is read as a square matrix whose rows follow the header
            ' column order, and the cell at the two variables' positions is copied as is.
            For k = 0 To obsvarno - 1
                For j = 0 To obsvarno - 1
                    zz(k, j) = g_grid(rowno, varposition(k) + 1, varposition(j) + 1)
                Next
            Next
        ElseIf rdbData1.Checked = True Then
            ' No-data case: entries are symbols built from 1-based original variable indices. The
            ' diagonal is '+1' when standardized and '+$n,n' otherwise. Off-diagonal cells put the
            ' smaller index first so both halves match: indices 4 and 2 both give '$3,5'.
            For k = 0 To obsvarno - 1
                For j = 0 To obsvarno - 1
                    If k = j Then
                        If chkStandard.Checked Then
                            zz(k, j) = "+1"
                        Else
                            zz(k, j) = "+$" + Format(obsvar(k) + 1, "") + "," + Format(obsvar(j) + 1, "")
                        End If
                    Else
                        zz(k, j) = "$" + Format(Math.Min(obsvar(k), obsvar(j)) + 1, "") + "," + Format(Math.Max(obsvar(k), obsvar(j)) + 1, "")
                    End If

                Next
            Next
        End If

        ' Every entry, numeric or symbolic, passes through setsign before the function returns.
        For k = 0 To obsvarno - 1
            For j = 0 To obsvarno - 1
                zz(k, j) = setsign(zz(k, j))
            Next
        Next
        set_zzmat = 0
        Exit Function
err:
        set_zzmat = 1
    End Function
#Disable Warning BC42105 ' 関数がすべてのコード パスで値を返しません


    ''' <summary>
    ''' 分散共分散行列zzxとparammaxをセットする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function set_zzmatx() As Integer
        '分散共分散行列
        On Error GoTo err
        Dim i, j, k As Integer
        Dim aresult As Integer
        Dim aint As Integer
        Dim rowno, colno As Integer
        Dim astr, bstr, adouble As String
        Dim xvalue, yvalue As Double
        Dim tempnum, tempnumx, xx, yy, xy, tempdouble As Double

        ' Same page lookup as set_zzmat, but zzx is numeric and parammax is filled as well.
        rowno = Val(txtDataPage.Text) - 1
        ReDim zzx(obsvarno - 1, obsvarno - 1)
        Dim varposition(obsvarno - 1) As Integer
        ReDim orgvarvar(orgvarno - 1)

        'rdbData2------(FPart) 
        For i = 0 To orgvarno - 1
            orgvarvar(i) = 1
        Next

        If rdbData2.Checked = True Then
            '--- Original Data
            For i = 0 To obsvarno - 1
                For j = 0 To g_colnumber(Val(txtDataPage.Text) - 1) - 1
                    If g_grid(rowno, 0, j + 1) = obsvarname(i) Then
                        varposition(i) = j
                    End If
                Next
            Next
            ' gdatano ends as the smallest pairwise count n over all variable pairs, reduced from
            ' its starting value of 1000000.
            gdatano = 1000000
            For k = 0 To obsvarno - 1
                For j = 0 To obsvarno - 1
                    tempnum = 0
                    tempnumx = 0
                    xx = 0
                    yy = 0
                    xy = 0
                    aint = 0
                    For i = 0 To g_rownumber(rowno) - 1
                        astr = g_grid(rowno, i + 1, varposition(k) + 1)
                        bstr = g_grid(rowno, i + 1, varposition(j) + 1)
                        If astr <> "" And bstr <> "" Then
                            xvalue = Val(astr)
                            yvalue = Val(bstr)
                            tempnum = tempnum + xvalue
                            tempnumx = tempnumx + yvalue
                            xx = xx + xvalue ^ 2
                            yy = yy + yvalue ^ 2
                            xy = xy + xvalue * yvalue
                            aint = aint + 1
                        End If
                    Next
                    tempnum = tempnum / aint
                    tempnumx = tempnumx / aint
                    xx = xx / aint - tempnum ^ 2
                    yy = yy / aint - tempnumx ^ 2
                    xy = xy / aint - tempnum * tempnumx
                    If k = j Then
                        ' The diagonal keeps each observed variable's variance at its original
                        ' grid index, for use in parammax below.
                        orgvarvar(obsvar(k)) = xx 'Diagonal Part
                    End If
                    If chkStandard.Checked = True Then
                        tempdouble = xy / (xx * yy) ^ 0.5
                    Else
                        tempdouble = xy
                    End If
                    zzx(k, j) = tempdouble
                    If gdatano > aint Then
                        gdatano = aint
                    End If

                Next
            Next
            '--- Correlation
        ElseIf rdbData3.Checked = True Then
            For i = 0 To obsvarno - 1
                For j = 0 To g_colnumber(Val(txtDataPage.Text) - 1) - 1
                    If g_grid(rowno, 0, j + 1) = obsvarname(i) Then
                        varposition(i) = j
                    End If
                Next
            Next
            For k = 0 To obsvarno - 1
                For j = 0 To obsvarno - 1
                    ' Empty matrix cells become 0. orgvarvar stays all 1 in this branch, so
                    ' parammax below comes out as 1 for every parameter.
                    If g_grid(rowno, varposition(k) + 1, varposition(j) + 1) = "" Then
                        zzx(k, j) = 0
                    Else
                        zzx(k, j) = g_grid(rowno, varposition(k) + 1, varposition(j) + 1)
                    End If
                Next
            Next

        ElseIf rdbData1.Checked = True Then
            ' The no-data choice sets g_message and returns 1 through err, which leaves that
            ' message in place.
            g_message = "データ利用なしで推定することはできません。(set_zzmatx)"
            GoTo err
        End If


        ' parammax is 1 for every parameter when standardized. Otherwise a two-way parameter gets
        ' sqrt(var start × var dest) and a one-way one gets sqrt(var dest / var start). Unobserved
        ' variables count as 1, so a destination variance of 4 with a latent start gives 2.
        ReDim parammax(paramno - 1)
        If chkStandard.Checked = True Then
            For i = 0 To paramno - 1
                parammax(i) = 1
            Next
        Else
            For i = 0 To paramno - 1
                If paramcheck(i) = 2 Then
                    parammax(i) = (orgvarvar(paramstart(i)) * orgvarvar(paramdest(i))) ^ 0.5

                Else
                    parammax(i) = (orgvarvar(paramdest(i)) / orgvarvar(paramstart(i))) ^ 0.5
                End If
            Next
        End If

        set_zzmatx = 0
        Exit Function
err:
        set_zzmatx = 1
    End Function

    '****************************************************************
    '＊機能：　影響のパスのa行列にセット
    '  denpath
    '****************************************************************
    Private Function set_amat() As Integer
        On Error GoTo err
        Dim i, j, k As Integer

        ' a covers structural variables only, indexed by their stvar positions. A cell is kept
        ' only when it is non-empty and differs from its mirror: 'b1' with an empty mirror becomes
        ' a path, while 'c1' in both cells gives ''.
        ReDim a(stvarno - 1, stvarno - 1)
        Dim astr, bstr As String
        For i = 0 To stvarno - 1
            For j = 0 To stvarno - 1
                astr = griddata(stvar(i) + 1, stvar(j) + 1)
                bstr = griddata(stvar(j) + 1, stvar(i) + 1)

                If astr <> "" And astr <> bstr Then
                    a(i, j) = astr
                Else
                    a(i, j) = ""
                End If
            Next
        Next

        set_amat = 0
        Exit Function
err:
        set_amat = 1
    End Function

    '****************************************************************
    '＊機能：　影響のパスのaX行列にセット
    '****************************************************************
    Private Function set_amatx(ByRef vp() As Double) As Integer
        On Error GoTo err
        Dim i, j, k As Integer

        ' Numeric counterpart of set_amat. Fixed numbers are parsed with Val, and a named entry
        ' takes vp(k) where k is that name's position in paramname, so vp must follow paramname
        ' order. A name with no match leaves the 0 set by ReDim.
        ReDim ax(stvarno - 1, stvarno - 1)
        Dim astr, bstr As String
        For i = 0 To stvarno - 1
            For j = 0 To stvarno - 1
                astr = griddata(stvar(i) + 1, stvar(j) + 1)
                bstr = griddata(stvar(j) + 1, stvar(i) + 1)
                If astr <> "" And astr <> bstr And IsNumeric(astr) Then
                    ax(i, j) = Val(astr)
                ElseIf astr <> "" And astr <> bstr And Not IsNumeric(astr) Then
                    For k = 0 To paramno - 1
                        If UCase(paramname(k)) = UCase(astr) Then
                            ax(i, j) = vp(k)
                            Exit For
                        End If
                    Next
                Else
                    ax(i, j) = 0
                End If
            Next
        Next

        set_amatx = 0
        Exit Function
err:
        set_amatx = 1
    End Function

    '****************************************************************
    '＊機能：　I-Aの行列にセット
    '  (indirectref)
    '****************************************************************
    Private Function set_aimat() As Integer
        On Error GoTo err
        Dim i, j, k As Integer

        ' Reads a, so set_amat must have run. Each non-empty entry gets a leading '+' when it has
        ' no sign, so 'b1' becomes '+b1' while '-0.5' is kept.
        ReDim ai(stvarno - 1, stvarno - 1)
        Dim astr(stvarno - 1, stvarno - 1) As String
        For i = 0 To stvarno - 1
            For j = 0 To stvarno - 1
                If a(i, j) = "" Then
                    astr(i, j) = ""
                ElseIf SLeft(a(i, j), 1) = "+" Or SLeft(a(i, j), 1) = "-" Then
                    astr(i, j) = a(i, j)
                Else
                    astr(i, j) = "+" + a(i, j)
                End If
            Next
        Next
        ' minusstr receives '+1' on the diagonal and '' elsewhere, building the text form of I - A
        ' cell by cell.
        For i = 0 To stvarno - 1
            For j = 0 To stvarno - 1
                If i = j Then
                    ai(i, j) = minusstr("+1", astr(i, j))
                Else
                    ai(i, j) = minusstr("", astr(i, j))
                End If
            Next
        Next

        set_aimat = 0
        Exit Function
err:
        set_aimat = 1
    End Function

    '****************************************************************
    '＊機能：　I-AX行列にセット
    '  (indirectref)
    '****************************************************************
    Private Function set_aimatx() As Integer
        On Error GoTo err
        Dim i, j, k As Integer

        ' aix = I - ax, so set_amatx must have run. ax(1,0) = 0.5 gives aix(1,0) = -0.5, and a
        ' zero diagonal entry gives 1.
        ReDim aix(stvarno - 1, stvarno - 1)
        For i = 0 To stvarno - 1
            For j = 0 To stvarno - 1
                If i = j Then
                    aix(i, j) = 1 - ax(i, j)
                Else
                    aix(i, j) = -ax(i, j)
                End If
            Next
        Next

        set_aimatx = 0
        Exit Function
err:
        set_aimatx = 1
    End Function


End Class
