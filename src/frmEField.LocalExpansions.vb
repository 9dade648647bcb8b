' Builds the local (far-field) expansion of every finest-level cell in a grid where each level
' splits a cell into ndiv parts per axis, using the cell arrays cell1 to cell4, the bounds
' minx..maxz and the text boxes of this form. For one target cell at a time, each function walks
' from the coarsest level down, measuring from each source cell's cx point to the target's. A
' source far enough away is handed to a set_mtol helper, and its children are then skipped. A
' source that is too close is split into its children at the next level. set_lexpansion1_4
' accumulates these conversions in the target's ancestor at each level and pushes them down with
' set_ltol. The three set_lexpansion2_* functions pass negative level codes and the target's own
' finest-level indices instead, with no set_ltol step. Each function returns 0 on success, or 1
' with g_message set, and drives pgbRun as a per-slice progress bar.
Option Strict Off
Option Explicit On
Partial Public Class frmEField
    Inherits System.Windows.Forms.Form

#Region "接近球の調査関連"
    'マトリックス全体の範囲

#End Region

    ''' <summary>
    ''' Four-level variant that converts at the matching level and then translates downward. Each
    ''' far source is converted into the target's ancestor at the source's own level (set_mtol4 with
    ''' level codes 1 to 4). The set_ltol calls then carry the level-1 result into level 2, level 2
    ''' into 3 and level 3 into the finest cell before savel runs. Returns 0 when every finest cell
    ''' is processed, 1 on any runtime error or helper failure.
    ''' </summary>
    Private Function set_lexpansion1_4() As Integer
        On Error GoTo error1
        Dim m As Integer
        Dim m2 As Integer
        Dim hx As Double
        Dim hy As Double
        Dim hz As Double
        Dim ndiv2 As Integer
        Dim count As Integer
        Dim i_total As Integer
        Dim j_total As Integer
        Dim k_total As Integer
        Dim i_m As Integer
        Dim m_max As Integer
        Dim j_m As Integer
        Dim k_m As Integer
        Dim i_total2 As Integer
        Dim j_total2 As Integer
        Dim k_total2 As Integer
        Dim i_total3 As Integer
        Dim j_total3 As Integer
        Dim k_total3 As Integer
        Dim distemp As Double
        Dim ret As Integer
        Dim i1 As Integer
        Dim j1 As Integer
        Dim k1 As Integer
        Dim i2 As Integer
        Dim j2 As Integer
        Dim k2 As Integer
        Dim i3 As Integer
        Dim j3 As Integer
        Dim k3 As Integer
        Dim i4 As Integer
        Dim j4 As Integer
        Dim k4 As Integer

        ' ndiv2 is the number of finest cells per axis, not ndiv squared, and hx/hy/hz are the
        ' edge lengths of one finest cell; with ndiv = 2 and an x span of 16, ndiv2 = 16 and hx =
        ' 1.
        ndiv2 = ndiv ^ 4
        hx = (maxx - minx) / ndiv2
        hy = (maxy - miny) / ndiv2
        hz = (maxz - minz) / ndiv2

        Dim ct As Double

        Dim l_range0 As Double
        Dim l_range1 As Double
        Dim l_range2 As Double
        Dim l_range3 As Double

        ' Val reads a blank or non-numeric box as 0, and a zero factor makes every distance test
        ' below true, so every level-1 cell would be converted directly with no descent.
        l_range0 = Val(txtParam1.Text)
        l_range1 = Val(txtParam2.Text)
        l_range2 = Val(txtParam3.Text)
        l_range3 = Val(txtParam4.Text)

        ' Green marks a run in progress; the bar is set back to blue on both the success and error
        ' exits.
        pgbRun.ForeColor = System.Drawing.Color.LightGreen
        pgbRun.Value = 0
        count = 0

        ' ct is the diagonal of one finest cell, and all four thresholds are multiples of it
        ' whatever the level being tested; with hx = hy = hz = 1, ct is about 1.732, so l_range0 =
        ' 3 gives a cutoff of about 5.196.
        ct = (hx ^ 2 + hy ^ 2 + hz ^ 2) ^ 0.5

        ' m_max is the highest expansion order m whose coefficients are cleared here; Val gives 0
        ' for an unreadable entry, leaving only the (0,0) slot.
        m_max = Val(txtDim.Text)

        ' Each pass of these three loops handles one finest target cell, so the tree walk below
        ' runs ndiv2^3 times in full.
        For i_total = 0 To ndiv2 - 1
            For j_total = 0 To ndiv2 - 1
                For k_total = 0 To ndiv2 - 1

                    ' Integer division maps the target to its ancestors: with ndiv = 2 and i_total
                    ' = 13, i_m = 13\8 = 1 (level 1), i_total2 = 13\4 = 3 (level 2) and i_total3 =
                    ' 13\2 = 6 (level 3).
                    i_m = i_total \ (ndiv ^ 3)
                    j_m = j_total \ (ndiv ^ 3)
                    k_m = k_total \ (ndiv ^ 3)

                    i_total2 = i_total \ (ndiv ^ 2)
                    j_total2 = j_total \ (ndiv ^ 2)
                    k_total2 = k_total \ (ndiv ^ 2)

                    i_total3 = i_total \ ndiv
                    j_total3 = j_total \ ndiv
                    k_total3 = k_total \ ndiv

                    ' The ancestors are cleared again for every target because which sources are
                    ' converted depends on the distance to this target's cx, so a sibling's
                    ' accumulated values cannot be reused. The second index m + m2 shifts the
                    ' order range -m..m to 0..2m; for m = 2 the slots 0 to 4 are cleared.
                    For m = 0 To m_max

                        For m2 = -m To m

                            cell1(i_m, j_m, k_m).lre(m, m + m2) = 0.0#

                            cell1(i_m, j_m, k_m).lim(m, m + m2) = 0.0#

                            cell2(i_total2, j_total2, k_total2).lre(m, m + m2) = 0.0#

                            cell2(i_total2, j_total2, k_total2).lim(m, m + m2) = 0.0#

                            cell3(i_total3, j_total3, k_total3).lre(m, m + m2) = 0.0#

                            cell3(i_total3, j_total3, k_total3).lim(m, m + m2) = 0.0#

                            cell4(i_total, j_total, k_total).lre(m, m + m2) = 0.0#

                            cell4(i_total, j_total, k_total).lim(m, m + m2) = 0.0#

                        Next 'm2

                    Next 'm

                    ' The walk starts from all ndiv^3 level-1 cells, whose indices run 0..ndiv-1
                    ' on each axis.
                    For i1 = 0 To ndiv - 1
                        For j1 = 0 To ndiv - 1
                            For k1 = 0 To ndiv - 1

                                ' Euclidean distance between the source cell's cx point and the
                                ' target's; the same form is repeated at every level below.
                                distemp = ((cell1(i1, j1, k1).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell1(i1, j1, k1).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell1(i1, j1, k1).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                ' A source that passes is converted once at this coarse level, and
                                ' none of its descendants are visited, so its contents are not
                                ' counted again lower down.
                                If distemp >= l_range0 * ct Then

                                    ' Arguments are the level code, the source indices, and the
                                    ' target's ancestor indices at that same level; a return of 1
                                    ' aborts the whole run through error1.
                                    ret = set_mtol4(1, i1, j1, k1, i_m, j_m, k_m)

                                    If (ret = 1) Then
                                        GoTo error1
                                    End If

                                Else

                                    ''****************cell1のM→M展開（M→L変換可能な距離でない箇所）**************

                                    For i2 = i1 * ndiv To (i1 * ndiv + ndiv - 1)
                                        ' Children of parent index p occupy p*ndiv through
                                        ' p*ndiv+ndiv-1 on each axis; with ndiv = 2, parent 1 owns
                                        ' children 2 and 3.
                                        For j2 = j1 * ndiv To (j1 * ndiv + ndiv - 1)
                                            For k2 = k1 * ndiv To (k1 * ndiv + ndiv - 1)

                                                ' Same distance test one level down, still measured
                                                ' to the finest target cell and scaled by the
                                                ' finest-cell diagonal ct.
                                                distemp = ((cell2(i2, j2, k2).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell2(i2, j2, k2).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell2(i2, j2, k2).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                If distemp >= l_range1 * ct Then

                                                    ' Level-2 sources are accumulated into the target's
                                                    ' level-2 ancestor, which the second set_ltol call
                                                    ' later forwards down.
                                                    ret = set_mtol4(2, i2, j2, k2, i_total2, j_total2, k_total2)

                                                    If (ret = 1) Then
                                                        GoTo error1
                                                    End If

                                                Else

                                                    'cellのM→M展開（M→L変換可能な距離でない箇所）**************

                                                    For i3 = i2 * ndiv To (i2 * ndiv + ndiv - 1)
                                                        For j3 = j2 * ndiv To (j2 * ndiv + ndiv - 1)
                                                            For k3 = k2 * ndiv To (k2 * ndiv + ndiv - 1)

                                                                distemp = ((cell3(i3, j3, k3).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell3(i3, j3, k3).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell3(i3, j3, k3).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                                If distemp >= l_range2 * ct Then

                                                                    ' Level-3 results land in the target's level-3
                                                                    ' ancestor, cell3(i_total3, j_total3, k_total3).
                                                                    ret = set_mtol4(3, i3, j3, k3, i_total3, j_total3, k_total3)

                                                                    If (ret = 1) Then
                                                                        GoTo error1
                                                                    End If

                                                                Else

                                                                    'cellのM→M展開（M→L変換可能な距離でない箇所）**************

                                                                    For i4 = i3 * ndiv To (i3 * ndiv + ndiv - 1)
                                                                        For j4 = j3 * ndiv To (j3 * ndiv + ndiv - 1)
                                                                            For k4 = k3 * ndiv To (k3 * ndiv + ndiv - 1)

                                                                                distemp = ((cell4(i4, j4, k4).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell4(i4, j4, k4).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell4(i4, j4, k4).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                                                ' At the finest level a source closer than l_range3
                                                                                ' * ct takes neither branch and is not passed to any
                                                                                ' set_mtol4 call in this function.
                                                                                If distemp >= l_range3 * ct Then

                                                                                    ' At level 4 the destination is the target cell
                                                                                    ' itself, so this contribution needs no further
                                                                                    ' translation.
                                                                                    ret = set_mtol4(4, i4, j4, k4, i_total, j_total, k_total)

                                                                                    If (ret = 1) Then
                                                                                        GoTo error1
                                                                                    End If

                                                                                End If

                                                                            Next
                                                                        Next
                                                                    Next

                                                                End If

                                                            Next
                                                        Next
                                                    Next

                                                End If

                                            Next k2

                                        Next j2

                                    Next i2

                                End If

                            Next k1

                        Next j1

                    Next i1

                    ''********************L→L変換部******************

                    ret = set_ltol(1, i_m, j_m, k_m, i_total2, j_total2, k_total2)

                    ' The set_ltol(1, ...) call just above moves the level-1 ancestor's
                    ' accumulated expansion into the level-2 ancestor; as with set_mtol4, a return
                    ' of 1 sends control to error1.
                    If (ret = 1) Then
                        GoTo error1
                    End If

                    ' The three translations must run in this order and only after the whole walk,
                    ' because each one reads the level that the previous step and the set_mtol4
                    ' calls have just finished filling.
                    ret = set_ltol(2, i_total2, j_total2, k_total2, i_total3, j_total3, k_total3)

                    If (ret = 1) Then
                        GoTo error1
                    End If

                    ' This last shift lands everything in cell4 at the target's own indices, so
                    ' savel sees the sum of the contributions from all four levels.
                    ret = set_ltol(3, i_total3, j_total3, k_total3, i_total, j_total, k_total)

                    If (ret = 1) Then
                        GoTo error1
                    End If

                    '****************LK-D計算部**************

                    Call savel(i_total, j_total, k_total)

                Next k_total
            Next j_total

            ' The bar advances once per i_total slice of ndiv2^2 targets, not once per cell.
            count = count + 1

            ' With ndiv2 = 16 the first slice gives 100/16 = 6.25, stored as 6, and the last slice
            ' gives exactly 100.
            pgbRun.Value = (100 * count) / (ndiv2)

        Next i_total

        ' The normal exit clears and recolours the bar before returning 0.
        pgbRun.Value = 0
        pgbRun.ForeColor = System.Drawing.Color.Blue

        Return 0

' Shared failure exit, reached both from On Error and from any helper returning 1; work already
' written into the cell arrays is left as it is.
error1:

        pgbRun.Value = 0

        pgbRun.ForeColor = System.Drawing.Color.Blue

        ' g_message carries the failure text and the function name for the caller to report.
        g_message = "局所展開に問題があります。(set_lexpansion1_4)"

        ' The caller sees 1 as failure, matching the convention of the helpers checked above.
        Return 1

    End Function

    ''' <summary>
    ''' Two-level variant in which both coarse and fine sources are converted straight into the
    ''' finest target cell2(i_total, j_total, k_total). Negative level codes -1 and -2 go to
    ''' set_mtol2, and no set_ltol step follows. Returns 0 on success, 1 on error.
    ''' </summary>
    Private Function set_lexpansion2_2() As Integer
        On Error GoTo error1
        Dim m As Integer
        Dim m2 As Integer
        Dim hx As Double
        Dim hy As Double
        Dim hz As Double
        Dim ndiv2 As Integer
        Dim count As Integer
        Dim i_total As Integer
        Dim j_total As Integer
        Dim k_total As Integer
        Dim i_m As Integer
        Dim m_max As Integer
        Dim j_m As Integer
        Dim k_m As Integer
        Dim distemp As Double
        Dim ret As Integer
        Dim i1 As Integer
        Dim j1 As Integer
        Dim k1 As Integer
        Dim i2 As Integer
        Dim j2 As Integer
        Dim k2 As Integer

        ' Here the finest grid has ndiv^2 cells per axis, so hx..hz and ct describe a level-2
        ' cell.
        ndiv2 = ndiv ^ 2
        hx = (maxx - minx) / ndiv2
        hy = (maxy - miny) / ndiv2
        hz = (maxz - minz) / ndiv2

        Dim ct As Double

        Dim l_range0 As Double
        Dim l_range1 As Double
        Dim l_range2 As Double
        Dim l_range3 As Double

        l_range0 = Val(txtParam1.Text)
        l_range1 = Val(txtParam2.Text)
        l_range2 = Val(txtParam3.Text)
        l_range3 = Val(txtParam4.Text)

        pgbRun.Focus()

        pgbRun.ForeColor = System.Drawing.Color.LightGreen
        pgbRun.Value = 0
        count = 0

        ct = (hx ^ 2 + hy ^ 2 + hz ^ 2) ^ 0.5

        m_max = Val(txtDim.Text)

        For i_total = 0 To ndiv2 - 1
            For j_total = 0 To ndiv2 - 1
                For k_total = 0 To ndiv2 - 1

                    ' The level-1 ancestor of the target; with ndiv = 4 and i_total = 9, i_m = 9\4
                    ' = 2.
                    i_m = i_total \ ndiv
                    j_m = j_total \ ndiv
                    k_m = k_total \ ndiv

                    ' Both the ancestor and the target slots for orders 0..m_max are cleared
                    ' before this target's walk, as in set_lexpansion1_4.
                    For m = 0 To m_max

                        For m2 = -m To m

                            cell1(i_m, j_m, k_m).lre(m, m + m2) = 0.0#

                            cell1(i_m, j_m, k_m).lim(m, m + m2) = 0.0#

                            cell2(i_total, j_total, k_total).lre(m, m + m2) = 0.0#

                            cell2(i_total, j_total, k_total).lim(m, m + m2) = 0.0#

                        Next 'm2

                    Next 'm

                    For i1 = 0 To ndiv - 1
                        For j1 = 0 To ndiv - 1
                            For k1 = 0 To ndiv - 1

                                distemp = ((cell1(i1, j1, k1).cx(0) - cell2(i_total, j_total, k_total).cx(0)) ^ 2 + (cell1(i1, j1, k1).cx(1) - cell2(i_total, j_total, k_total).cx(1)) ^ 2 + (cell1(i1, j1, k1).cx(2) - cell2(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                If distemp >= l_range0 * ct Then

                                    ' Unlike set_lexpansion1_4, the target passed is the finest
                                    ' cell itself, so a level-1 source is applied without an
                                    ' intermediate ancestor expansion.
                                    ret = set_mtol2(-1, i1, j1, k1, i_total, j_total, k_total)

                                    If (ret = 1) Then
                                        GoTo error1
                                    End If

                                Else

                                    ''****************cell1のM→M展開（M→L変換可能な距離でない箇所）**************

                                    For i2 = i1 * ndiv To (i1 * ndiv + ndiv - 1)
                                        For j2 = j1 * ndiv To (j1 * ndiv + ndiv - 1)
                                            For k2 = k1 * ndiv To (k1 * ndiv + ndiv - 1)

                                                distemp = ((cell2(i2, j2, k2).cx(0) - cell2(i_total, j_total, k_total).cx(0)) ^ 2 + (cell2(i2, j2, k2).cx(1) - cell2(i_total, j_total, k_total).cx(1)) ^ 2 + (cell2(i2, j2, k2).cx(2) - cell2(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                ' Level 2 is the deepest here; a child closer than
                                                ' l_range1 * ct is not passed to set_mtol2 and the
                                                ' walk ends there.
                                                If distemp >= l_range1 * ct Then

                                                    ' Code -2 marks a finest-level source; the target is
                                                    ' again the finest cell.
                                                    ret = set_mtol2(-2, i2, j2, k2, i_total, j_total, k_total)

                                                    If (ret = 1) Then
                                                        GoTo error1
                                                    End If

                                                End If

                                            Next k2

                                        Next j2

                                    Next i2

                                End If

                            Next k1

                        Next j1

                    Next i1

                    '****************LK-D計算部**************

                    Call savel(i_total, j_total, k_total)

                Next k_total
            Next j_total

            ' Progress advances per i_total slice, as in set_lexpansion1_4.
            count = count + 1

            ' With ndiv = 4, ndiv2 = 16 and each slice adds 6.25 percent before rounding.
            pgbRun.Value = (100 * count) / (ndiv2)

        Next i_total

        pgbRun.Value = 0
        pgbRun.ForeColor = System.Drawing.Color.Blue

        Return 0

' Same failure exit as the other variants: bar reset, message set, 1 returned.
error1:

        pgbRun.Value = 0
        pgbRun.ForeColor = System.Drawing.Color.Blue

        g_message = "局所展開に問題があります。(set_lexpansion2_2)"

        Return 1

    End Function

    ''' <summary>
    ''' Three-level variant of the direct scheme: sources at levels 1 to 3 are tested against the
    ''' finest target cell3(i_total, j_total, k_total) and converted with set_mtol3 using codes -1,
    ''' -2 and -3. No downward translation follows before savel.
    ''' </summary>
    Private Function set_lexpansion2_3() As Integer
        On Error GoTo error1
        Dim m As Integer
        Dim m2 As Integer
        Dim hx As Double
        Dim hy As Double
        Dim hz As Double
        Dim ndiv2 As Integer
        Dim count As Integer
        Dim i_total As Integer
        Dim j_total As Integer
        Dim k_total As Integer
        Dim m_max As Integer
        Dim i_total2 As Integer
        Dim j_total2 As Integer
        Dim k_total2 As Integer
        Dim i_total3 As Integer
        Dim j_total3 As Integer
        Dim k_total3 As Integer
        Dim distemp As Double
        Dim ret As Integer
        Dim i1 As Integer
        Dim j1 As Integer
        Dim k1 As Integer
        Dim i2 As Integer
        Dim j2 As Integer
        Dim k2 As Integer
        Dim i3 As Integer
        Dim j3 As Integer
        Dim k3 As Integer

        ' ndiv2 = ndiv^3 finest cells per axis; with ndiv = 2 that is 8, and hx is one eighth of
        ' the x span.
        ndiv2 = ndiv ^ 3
        hx = (maxx - minx) / ndiv2
        hy = (maxy - miny) / ndiv2
        hz = (maxz - minz) / ndiv2

        Dim ct As Double

        Dim l_range0 As Double
        Dim l_range1 As Double
        Dim l_range2 As Double
        Dim l_range3 As Double

        l_range0 = Val(txtParam1.Text)
        l_range1 = Val(txtParam2.Text)
        l_range2 = Val(txtParam3.Text)
        l_range3 = Val(txtParam4.Text)

        pgbRun.Focus()

        pgbRun.ForeColor = System.Drawing.Color.LightGreen
        pgbRun.Value = 0
        count = 0

        ct = (hx ^ 2 + hy ^ 2 + hz ^ 2) ^ 0.5

        m_max = Val(txtDim.Text)

        For i_total = 0 To ndiv2 - 1
            For j_total = 0 To ndiv2 - 1
                For k_total = 0 To ndiv2 - 1

                    ' In this variant i_total2 indexes the level-1 ancestor in cell1 and i_total3
                    ' the level-2 ancestor in cell2; with ndiv = 2 and i_total = 5 they are 1 and
                    ' 2.
                    i_total2 = i_total \ (ndiv ^ 2)
                    j_total2 = j_total \ (ndiv ^ 2)
                    k_total2 = k_total \ (ndiv ^ 2)

                    i_total3 = i_total \ ndiv
                    j_total3 = j_total \ ndiv
                    k_total3 = k_total \ ndiv

                    ' Clears orders 0..m_max in the two ancestors and the target cell, with slot m
                    ' + m2 holding order m2.
                    For m = 0 To m_max

                        For m2 = -m To m

                            cell1(i_total2, j_total2, k_total2).lre(m, m + m2) = 0.0#

                            cell1(i_total2, j_total2, k_total2).lim(m, m + m2) = 0.0#

                            cell2(i_total3, j_total3, k_total3).lre(m, m + m2) = 0.0#

                            cell2(i_total3, j_total3, k_total3).lim(m, m + m2) = 0.0#

                            cell3(i_total, j_total, k_total).lre(m, m + m2) = 0.0#

                            cell3(i_total, j_total, k_total).lim(m, m + m2) = 0.0#

                        Next 'm2

                    Next 'm

                    For i1 = 0 To ndiv - 1
                        For j1 = 0 To ndiv - 1
                            For k1 = 0 To ndiv - 1

                                distemp = ((cell1(i1, j1, k1).cx(0) - cell3(i_total, j_total, k_total).cx(0)) ^ 2 + (cell1(i1, j1, k1).cx(1) - cell3(i_total, j_total, k_total).cx(1)) ^ 2 + (cell1(i1, j1, k1).cx(2) - cell3(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                ' A level-1 source far enough from the target is converted
                                ' directly into cell3 at the target's indices and its children are
                                ' skipped.
                                If distemp >= l_range0 * ct Then

                                    ' A return of 1 from any set_mtol3 call abandons the whole run
                                    ' through error1.
                                    ret = set_mtol3(-1, i1, j1, k1, i_total, j_total, k_total)

                                    If (ret = 1) Then
                                        GoTo error1
                                    End If

                                Else

                                    ''****************cell1のM→M展開（M→L変換可能な距離でない箇所）**************

                                    For i2 = i1 * ndiv To (i1 * ndiv + ndiv - 1)
                                        For j2 = j1 * ndiv To (j1 * ndiv + ndiv - 1)
                                            For k2 = k1 * ndiv To (k1 * ndiv + ndiv - 1)

                                                distemp = ((cell2(i2, j2, k2).cx(0) - cell3(i_total, j_total, k_total).cx(0)) ^ 2 + (cell2(i2, j2, k2).cx(1) - cell3(i_total, j_total, k_total).cx(1)) ^ 2 + (cell2(i2, j2, k2).cx(2) - cell3(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                ' A level-2 child that passes is converted directly;
                                                ' otherwise its own ndiv^3 children at level 3 are
                                                ' tested.
                                                If distemp >= l_range1 * ct Then

                                                    ret = set_mtol3(-2, i2, j2, k2, i_total, j_total, k_total)

                                                    If (ret = 1) Then
                                                        GoTo error1
                                                    End If

                                                Else

                                                    'cellのM→M展開（M→L変換可能な距離でない箇所）**************

                                                    For i3 = i2 * ndiv To (i2 * ndiv + ndiv - 1)
                                                        ' Level-3 children of level-2 index p run from
                                                        ' p*ndiv to p*ndiv+ndiv-1 on each axis.
                                                        For j3 = j2 * ndiv To (j2 * ndiv + ndiv - 1)
                                                            For k3 = k2 * ndiv To (k2 * ndiv + ndiv - 1)

                                                                distemp = ((cell3(i3, j3, k3).cx(0) - cell3(i_total, j_total, k_total).cx(0)) ^ 2 + (cell3(i3, j3, k3).cx(1) - cell3(i_total, j_total, k_total).cx(1)) ^ 2 + (cell3(i3, j3, k3).cx(2) - cell3(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                                ' Finest-level sources within l_range2 * ct are not
                                                                ' passed to set_mtol3 in this function.
                                                                If distemp >= l_range2 * ct Then

                                                                    ret = set_mtol3(-3, i3, j3, k3, i_total, j_total, k_total)

                                                                    If (ret = 1) Then
                                                                        GoTo error1
                                                                    End If

                                                                End If

                                                            Next
                                                        Next
                                                    Next

                                                End If

                                            Next k2

                                        Next j2

                                    Next i2

                                End If

                            Next k1

                        Next j1

                    Next i1

                    '****************LK-D計算部**************

                    Call savel(i_total, j_total, k_total)

                Next k_total
            Next j_total

            ' One progress step per i_total slice of ndiv2^2 targets.
            count = count + 1

            pgbRun.Value = (100 * count) / (ndiv2)

        Next i_total

        ' Success path: bar cleared and turned blue, then 0 returned.
        pgbRun.Value = 0
        pgbRun.ForeColor = System.Drawing.Color.Blue

        Return 0

' Reached from On Error or from a helper returning 1; g_message names this function.
error1:

        pgbRun.Value = 0
        pgbRun.ForeColor = System.Drawing.Color.Blue

        g_message = "局所展開に問題があります。(set_lexpansion2_3)"

        Return 1

    End Function

    ''' <summary>
    ''' Four-level variant of the direct scheme. Each far source at levels 1 to 4 goes straight into
    ''' the finest target cell4(i_total, j_total, k_total) through set_mtol4 with codes -1 to -4, so
    ''' no set_ltol step is used. The ancestor index and threshold logic match set_lexpansion1_4.
    ''' </summary>
    Private Function set_lexpansion2_4() As Integer
        On Error GoTo error1
        Dim m As Integer
        Dim m2 As Integer
        Dim hx As Double
        Dim hy As Double
        Dim hz As Double
        Dim ndiv2 As Integer
        Dim count As Integer
        Dim i_total As Integer
        Dim j_total As Integer
        Dim k_total As Integer
        Dim i_m As Integer
        Dim m_max As Integer
        Dim j_m As Integer
        Dim k_m As Integer
        Dim i_total2 As Integer
        Dim j_total2 As Integer
        Dim k_total2 As Integer
        Dim i_total3 As Integer
        Dim j_total3 As Integer
        Dim k_total3 As Integer
        Dim distemp As Double
        Dim ret As Integer
        Dim i1 As Integer
        Dim j1 As Integer
        Dim k1 As Integer
        Dim i2 As Integer
        Dim j2 As Integer
        Dim k2 As Integer
        Dim i3 As Integer
        Dim j3 As Integer
        Dim k3 As Integer
        Dim i4 As Integer
        Dim j4 As Integer
        Dim k4 As Integer

        ' ndiv2 = ndiv^4 cells per axis at the finest level; with ndiv = 2 that is 16, giving 16^3
        ' = 4096 targets, each with its own full tree walk.
        ndiv2 = ndiv ^ 4
        hx = (maxx - minx) / ndiv2
        hy = (maxy - miny) / ndiv2
        hz = (maxz - minz) / ndiv2

        Dim ct As Double

        Dim l_range0 As Double
        Dim l_range1 As Double
        Dim l_range2 As Double
        Dim l_range3 As Double

        l_range0 = Val(txtParam1.Text)
        l_range1 = Val(txtParam2.Text)
        l_range2 = Val(txtParam3.Text)
        l_range3 = Val(txtParam4.Text)

        pgbRun.Focus()

        pgbRun.ForeColor = System.Drawing.Color.LightGreen
        pgbRun.Value = 0
        count = 0

        ' ct is the finest-cell diagonal and scales all four thresholds l_range0..l_range3.
        ct = (hx ^ 2 + hy ^ 2 + hz ^ 2) ^ 0.5

        m_max = Val(txtDim.Text)

        For i_total = 0 To ndiv2 - 1
            For j_total = 0 To ndiv2 - 1
                For k_total = 0 To ndiv2 - 1

                    ' Ancestors at levels 1, 2 and 3 are found by dividing by ndiv^3, ndiv^2 and
                    ' ndiv; with ndiv = 2 and i_total = 13 they are 1, 3 and 6.
                    i_m = i_total \ (ndiv ^ 3)
                    j_m = j_total \ (ndiv ^ 3)
                    k_m = k_total \ (ndiv ^ 3)

                    i_total2 = i_total \ (ndiv ^ 2)
                    j_total2 = j_total \ (ndiv ^ 2)
                    k_total2 = k_total \ (ndiv ^ 2)

                    i_total3 = i_total \ ndiv
                    j_total3 = j_total \ ndiv
                    k_total3 = k_total \ ndiv

                    ' Ancestor and target slots for orders 0..m_max are cleared before each
                    ' target, with the order m2 stored at index m + m2.
                    For m = 0 To m_max

                        For m2 = -m To m

                            cell1(i_m, j_m, k_m).lre(m, m + m2) = 0.0#

                            cell1(i_m, j_m, k_m).lim(m, m + m2) = 0.0#

                            cell2(i_total2, j_total2, k_total2).lre(m, m + m2) = 0.0#

                            cell2(i_total2, j_total2, k_total2).lim(m, m + m2) = 0.0#

                            cell3(i_total3, j_total3, k_total3).lre(m, m + m2) = 0.0#

                            cell3(i_total3, j_total3, k_total3).lim(m, m + m2) = 0.0#

                            cell4(i_total, j_total, k_total).lre(m, m + m2) = 0.0#

                            cell4(i_total, j_total, k_total).lim(m, m + m2) = 0.0#

                        Next 'm2

                    Next 'm

                    For i1 = 0 To ndiv - 1
                        For j1 = 0 To ndiv - 1
                            For k1 = 0 To ndiv - 1

                                distemp = ((cell1(i1, j1, k1).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell1(i1, j1, k1).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell1(i1, j1, k1).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                If distemp >= l_range0 * ct Then

                                    ' Negative code -1 with the finest target indices, where
                                    ' set_lexpansion1_4 passes 1 with the level-1 ancestor's
                                    ' indices.
                                    ret = set_mtol4(-1, i1, j1, k1, i_total, j_total, k_total)

                                    If (ret = 1) Then
                                        GoTo error1
                                    End If

                                Else

                                    ''****************cell1のM→M展開（M→L変換可能な距離でない箇所）**************

                                    For i2 = i1 * ndiv To (i1 * ndiv + ndiv - 1)
                                        For j2 = j1 * ndiv To (j1 * ndiv + ndiv - 1)
                                            For k2 = k1 * ndiv To (k1 * ndiv + ndiv - 1)

                                                distemp = ((cell2(i2, j2, k2).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell2(i2, j2, k2).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell2(i2, j2, k2).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                If distemp >= l_range1 * ct Then

                                                    ' A level-2 source passing the l_range1 test is
                                                    ' converted directly into the finest target as well.
                                                    ret = set_mtol4(-2, i2, j2, k2, i_total, j_total, k_total)

                                                    If (ret = 1) Then
                                                        GoTo error1
                                                    End If

                                                Else

                                                    'cellのM→M展開（M→L変換可能な距離でない箇所）**************

                                                    For i3 = i2 * ndiv To (i2 * ndiv + ndiv - 1)
                                                        For j3 = j2 * ndiv To (j2 * ndiv + ndiv - 1)
                                                            For k3 = k2 * ndiv To (k2 * ndiv + ndiv - 1)

                                                                distemp = ((cell3(i3, j3, k3).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell3(i3, j3, k3).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell3(i3, j3, k3).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                                If distemp >= l_range2 * ct Then

                                                                    ' Level-3 conversion, again aimed at the finest
                                                                    ' target rather than at cell3.
                                                                    ret = set_mtol4(-3, i3, j3, k3, i_total, j_total, k_total)

                                                                    If (ret = 1) Then
                                                                        GoTo error1
                                                                    End If

                                                                Else

                                                                    'cellのM→M展開（M→L変換可能な距離でない箇所）**************

                                                                    For i4 = i3 * ndiv To (i3 * ndiv + ndiv - 1)
                                                                        For j4 = j3 * ndiv To (j3 * ndiv + ndiv - 1)
                                                                            For k4 = k3 * ndiv To (k3 * ndiv + ndiv - 1)

                                                                                distemp = ((cell4(i4, j4, k4).cx(0) - cell4(i_total, j_total, k_total).cx(0)) ^ 2 + (cell4(i4, j4, k4).cx(1) - cell4(i_total, j_total, k_total).cx(1)) ^ 2 + (cell4(i4, j4, k4).cx(2) - cell4(i_total, j_total, k_total).cx(2)) ^ 2) ^ 0.5

                                                                                ' At level 4 a source closer than l_range3 * ct
                                                                                ' takes neither branch and contributes nothing in
                                                                                ' this function.
                                                                                If distemp >= l_range3 * ct Then

                                                                                    ' Code -4 with the target's own indices; this is the
                                                                                    ' only level where source and target are at the same
                                                                                    ' depth.
                                                                                    ret = set_mtol4(-4, i4, j4, k4, i_total, j_total, k_total)

                                                                                    If (ret = 1) Then
                                                                                        GoTo error1
                                                                                    End If

                                                                                End If

                                                                            Next
                                                                        Next
                                                                    Next

                                                                End If

                                                            Next
                                                        Next
                                                    Next

                                                End If

                                            Next k2

                                        Next j2

                                    Next i2

                                End If

                            Next k1

                        Next j1

                    Next i1

                    '****************LK-D計算部**************

                    Call savel(i_total, j_total, k_total)

                Next k_total
            Next j_total

            ' One step per i_total slice of ndiv2^2 targets; with ndiv2 = 16 each step is 6.25
            ' percent before rounding.
            count = count + 1

            pgbRun.Value = (100 * count) / (ndiv2)

        Next i_total

        pgbRun.Value = 0
        pgbRun.ForeColor = System.Drawing.Color.Blue

        Return 0

' Common failure exit: bar reset to blue, message naming set_lexpansion2_4, and 1 returned.
error1:

        pgbRun.Value = 0
        pgbRun.ForeColor = System.Drawing.Color.Blue

        g_message = "局所展開に問題があります。(set_lexpansion2_4)"

        Return 1

    End Function

End Class
