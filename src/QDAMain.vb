' Module-level helpers for tree, code-tag and search work, plus shared globals that forms read and
' write. get_treedata walks a TreeNode in preorder through the recursive get_treeinfo, filling a
' treedata with each node's text, name and a parent-to-child matrix. get_nodename reduces that to
' distinct non-folder texts. get_code and set_search split strings into deduplicated code names or
' search terms, which find_string and find_string_asta test against text. The *_asta routines add
' one bounded "*" wildcard to InStr, InStrRev and RichTextBox searching. Option Compare Text makes
' string = comparisons here case-insensitive.
Option Compare Text
Module QDAMain
    ''' <summary>
    ''' Flattened tree: index i is the i-th node in preorder, text holds the display text
    ''' ("#"-prefixed for folder nodes), name holds Node.Name, and tree(p, c) = 1 marks node p as
    ''' the parent of node c.
    ''' </summary>
    Structure treedata
        Dim no As Integer
        Dim text() As String
        Dim name() As String
        Dim tree(,) As Integer
    End Structure
    Structure rtfdata
        Dim fname As String
        Dim data As RichTextBox
        Dim changed As Boolean
    End Structure

    Public g_tvnode As Integer
    Public g_prjpath As String
    Public g_prjfolder As String
    Public g_prjfile As String
    Public g_path As String
    Public g_folder As String
    Public g_file As String

    Public g_crtfno As Integer
    Public g_crtfname As String
    Public g_rtfdata() As rtfdata
    Public g_rtfdno As Integer

    Public g_code As String
    Public g_comment As String
    Public g_editcode As String

    Public g_rtfsname() As String
    Public g_rtfsno As Integer
    ''' <summary>
    ''' Filled by get_nodename with distinct non-folder node texts; g_nodeno is their count.
    ''' </summary>
    Public g_nodename() As String
    Public g_nodeno As Integer

    Public g_dragstring As String
    Public g_qdadragmode As Integer
    ''' <summary>
    ''' Next free preorder index while get_treeinfo recurses; get_treedata must reset it to 0 before
    ''' each walk.
    ''' </summary>
    Private trvno As Integer
    ''' <summary>
    ''' Returns 1 if st1 occurs at least once, else 0; any error exits with the result set so far.
    ''' </summary>
    Public Function change_rtf(ByRef rtfdata As RichTextBox, ByVal st1 As String, ByVal st2 As String) As Integer

        'rtfdataのst1を全てst2に置き換える
        'st1は検索可能な文字列　Rtfidataとする。 rtfdataは":"などのコード文字で始まる
        'st2は検索不能文字列 20140922

        On Error GoTo errhand

        Dim rtfword As New RichTextBox
        Dim start As Integer
        Dim length As Integer


        ' The temporary box turns st2 into RTF, so the replacement goes in as plain text with that
        ' box's formatting.
        rtfword.Text = st2

        start = 0
        length = rtfdata.Find(st1, start, 0)
        If length >= 0 Then
            change_rtf = 1
        Else
            change_rtf = 0
        End If

        ' Find selects each match and SelectedRtf overwrites that selection; the next search
        ' starts from SelectionStart as the replacement leaves it.
        While length >= 0
            rtfdata.SelectedRtf = rtfword.Rtf
            start = rtfdata.SelectionStart
            length = rtfdata.Find(st1, start, 0)
        End While

        rtfword.Dispose()

        Exit Function

errhand:
    End Function
    ''' <summary>
    ''' pdata is passed ByVal, but the copied structure still refers to the caller's arrays, so
    ''' element writes reach the caller.
    ''' </summary>
    Public Sub get_treeinfo(ByVal node As TreeNode, ByVal pdata As treedata)

        On Error GoTo errhand


        Dim itree As Integer
        Dim aname As String

        ' Names beginning with "f" or "F" count as folders, and their text gets the "#" prefix
        ' that ispfolder later tests.
        If isfolder(node.Name) Then
            pdata.text(trvno) = "#" & node.Text
            pdata.name(trvno) = node.Name
        Else
            pdata.text(trvno) = node.Text
            pdata.name(trvno) = node.Name
        End If

        ' The root (index 0) gets no parent entry; other nodes link to the nearest earlier index
        ' whose name equals the parent's Name.
        If trvno > 0 Then
            aname = node.Parent.Name

            For itree = trvno - 1 To 0 Step -1
                If aname = pdata.name(itree) Then
                    pdata.tree(itree, trvno) = 1
                    Exit For
                End If
            Next
        End If

        ' Incremented before the children are visited, so indexes follow preorder and a parent
        ' always precedes its children.
        trvno = trvno + 1

        Dim lvno As Integer

        lvno = node.GetNodeCount(False)

        If lvno = 0 Then
            Exit Sub
        End If

        Dim ino As Integer

        For ino = 0 To lvno - 1
            get_treeinfo(node.Nodes(ino), pdata)
        Next

        Exit Sub

errhand:


    End Sub
    ''' <summary>
    ''' Arrays are sized and trvno reset here before the recursive walk; on error only g_message is
    ''' set.
    ''' </summary>
    Public Sub get_treedata(ByVal node As TreeNode, ByRef pdata As treedata)

        On Error GoTo errhand

        Dim maxno As Integer
        ' GetNodeCount(True) counts all descendants, so a root with two children and one
        ' grandchild gives 3 + 1 = 4 slots.
        maxno = node.GetNodeCount(True) + 1

        pdata.no = maxno

        ReDim pdata.text(maxno - 1)
        ReDim pdata.name(maxno - 1)

        ReDim pdata.tree(maxno - 1, maxno - 1)

        trvno = 0
        get_treeinfo(node, pdata)

        Exit Sub

errhand:
        g_message = "ツリー構造の取得に問題があります。(get_treedata)"

    End Sub
    ''' <summary>
    ''' The root node itself is included in the scan, and duplicates are detected
    ''' case-insensitively.
    ''' </summary>
    Public Sub get_nodename(ByVal node As TreeNode)
        'displayフォルダ以下のノードの名称のみを抽出し、重複を排除する
        '20140316

        Dim trvdata As treedata
        ReDim trvdata.text(0)
        ReDim trvdata.name(0)
        ReDim trvdata.tree(0, 0)
        Dim nno As Integer
        Dim dno As Integer
        Dim i As Integer
        Dim ic As Integer

        get_treedata(node, trvdata)

        ReDim g_nodename(trvdata.no - 1)

        ic = 0

        For i = 0 To trvdata.no - 1
            ' Skips folder entries, whose text get_treeinfo prefixed with "#".
            If Not ispfolder(trvdata.text(i)) Then
                '"#"で始まらない通常のフォルダである場合
                dno = 0

                For nno = 0 To ic - 1
                    If trvdata.text(i) = g_nodename(nno) Then
                        dno = 1
                        Exit For
                    End If
                Next
                If dno = 0 Then
                    g_nodename(ic) = trvdata.text(i)
                    ic = ic + 1
                End If
            End If
        Next

        g_nodeno = ic
        ' With no names kept, the bound is -1 and g_nodename becomes an empty array.
        ReDim Preserve g_nodename(g_nodeno - 1)

    End Sub
    ''' <summary>
    ''' True when SLeft(str, 1) equals "#".
    ''' </summary>
    Function ispfolder(ByVal str As String) As Boolean

        If SLeft(str, 1) = "#" Then
            ispfolder = True
        Else
            ispfolder = False
        End If

    End Function
    ''' <summary>
    ''' True when SLeft(str, 1) equals "f"; under Option Compare Text "F" matches too.
    ''' </summary>
    Function isfolder(ByVal str As String) As Boolean

        If SLeft(str, 1) = "f" Then
            isfolder = True
        Else
            isfolder = False
        End If

    End Function
    ''' <summary>
    ''' Collects each distinct text between "&lt;@" and the next "&gt;" into cname, which the caller
    ''' must size for the results; cmax returns the count.
    ''' </summary>
    Public Sub get_code(ByVal str As String, ByRef cmax As Integer, ByRef cname() As String)
        'rtfdataからコードを抽出し、配列に格納する。


        On Error GoTo errhand


        Dim rtfdata As String
        Dim stino As Integer
        Dim edino As Integer
        Dim codestr As String

        Dim i As Integer
        Dim ci As Integer

        rtfdata = str

        stino = InStr(1, rtfdata, "<@", CompareMethod.Text)

        If stino > 0 Then

            edino = InStr(stino, rtfdata, ">", CompareMethod.Text)
        End If

        '20140717 修正　cmaxの精度不足を解消
        cmax = 0

        ' Stops once 1000 distinct codes are stored. A "<@" with no later ">" leaves edino 0, the
        ' Mid length goes negative and control jumps to errhand.
        While stino > 0 And cmax < 1000
            ' For "a<@X>", stino = 2 and edino = 5, so Mid starts at 4 with length 5 - 2 - 2 = 1,
            ' giving "X".
            codestr = Mid(rtfdata, stino + 2, edino - stino - 2)

            ci = 0

            For i = 0 To cmax - 1
                If codestr = cname(i) Then
                    ci = 1
                    Exit For
                End If
            Next
            If ci = 0 Then
                cname(cmax) = codestr
                cmax = cmax + 1
            End If


            stino = InStr(edino + 1, rtfdata, "<@", CompareMethod.Text)

            If stino > 0 Then

                edino = InStr(stino, rtfdata, ">", CompareMethod.Text)

            End If

        End While

        ' With no tags found, cmax is 0 and cname becomes empty.
        ReDim Preserve cname(cmax - 1)

        Exit Sub

errhand:

        g_message = "コードの登録に問題があります。(get_code)"

    End Sub
    ''' <summary>
    ''' Splits fstring on sdiv, dropping empty pieces, into the caller-sized sstr; sno returns the
    ''' count.
    ''' </summary>
    Public Sub set_search(ByVal fstring As String, ByVal sdiv As String, ByRef sno As Integer, ByRef sstr() As String)
        'スペースなどで区切られた条件から条件数と検索単語配列を作る。

        On Error GoTo errhand

        Dim ino As Integer
        Dim frstring As String
        Dim dstring As String
        frstring = fstring
        ' A trailing delimiter is ensured so the last term is also cut off by the loop.
        If SRight(frstring, Len(sdiv)) <> sdiv Then
            'delimiterのStringの文字数分だけの設定-ver1.0.0.5 20130610
            frstring = frstring & sdiv
        End If

        sno = 0

        ino = InStr(1, frstring, sdiv, CompareMethod.Text)

        While ino > 0

            dstring = SLeft(frstring, ino - 1)

            If dstring <> "" Then
                sstr(sno) = dstring
                sno = sno + 1
            End If

            ' The length passed to SRight counts the characters after the delimiter: for "cat  dog
            ' " and ino 4, 9 - 4 - 1 + 1 = 5 keeps " dog ". The empty piece between the two spaces
            ' is then skipped.
            frstring = SRight(frstring, Len(frstring) - ino - Len(sdiv) + 1)   '"Delimited" ==> len(curdelimit)描き替え20130610

            ino = InStr(1, frstring, sdiv, CompareMethod.Text)
        End While

        ReDim Preserve sstr(sno - 1)

        Exit Sub

errhand:

    End Sub
    ''' <summary>
    ''' Returns 1 or 0 and -1 on error. With sno = 0, mode 0 gives 1 and mode 1 gives 0; any other
    ''' mode returns 0.
    ''' </summary>
    Function find_string(ByVal dstring As String, ByVal sno As Integer, ByVal sstr() As String, ByVal mode As Integer) As Integer

        '複数の文字列パターンを' sstr() を含むかどうか検索し、1つがHitすればTrueを返す。
        'ただし、modeにより strが1つもHitしない場合にtrueの条件かHit すれば Trueの条件かを設定できる。
        '検索結果   'mode = 0 なら  dstring にすべてHit　 mode = 1なら一つがHit
        '20140616

        On Error GoTo errhand

        ' Empty text never matches, whatever the mode.
        If dstring = "" Then
            find_string = 0
            Exit Function    '次の検索単語に移る
        End If

        Dim i As Integer
        Dim inost As Integer
        Dim hitno As Integer

        hitno = 0

        For i = 0 To sno - 1

            inost = InStr(1, dstring, sstr(i), CompareMethod.Text)
            If mode = 0 Then
                If inost = 0 Then
                    hitno = 1
                    Exit For
                End If
            Else
                If mode = 1 Then
                    If inost > 0 Then
                        hitno = 1
                        Exit For
                    End If
                End If
            End If
        Next
        ' hitno marks a missing term in mode 0 and a found term in mode 1, so its meaning flips
        ' between the branches.
        If mode = 0 Then
            If hitno = 1 Then
                find_string = 0
            Else
                find_string = 1
            End If
        Else
            If mode = 1 Then
                If hitno = 1 Then
                    find_string = 1
                Else
                    find_string = 0
                End If
            End If
        End If

        Exit Function

errhand:

        g_message = "文字列検索に問題があります。(find_string)"
        find_string = -1

    End Function
    ''' <summary>
    ''' Returns the 1-based start of the match or 0. One leading and one trailing "*" are dropped.
    ''' The first remaining "*" splits s1 into s11 and s12, and any later "*" is matched literally.
    ''' </summary>
    Public Function instr_asta(ByVal no As Integer, ByVal st As String, ByVal s1 As String, ByVal nasta As Integer) As Integer
        'instrの機能にワイルドカードasta "*"を付けたもの
        'no は検索開始位置
        'ワイルドカード長も指定する。nastaは*の文字数に相当する文字数
        'nastaを2を超えて設定するといくつかのバグがある。20140420
        'vb.netのinstrにおいては":New Text"は異常リターン"‐1"となる。

        If SLeft(s1, 1) = "*" Then
            s1 = SRight(s1, Len(s1) - 1)
        End If
        If SRight(s1, 1) = "*" Then
            s1 = SLeft(s1, Len(s1) - 1)
        End If

        Dim inost As Integer

        ' Without an inner "*", the call is a plain case-insensitive InStr from no.
        inost = InStr(1, s1, "*", CompareMethod.Text)

        If inost > 0 Then

            Dim s11 As String
            Dim s12 As String
            Dim s11no As Integer
            Dim s21no As Integer
            Dim s22 As String

            s11 = SLeft(s1, inost - 1)

            s12 = SRight(s1, Len(s1) - inost)

            s11no = InStr(no, st, s11, CompareMethod.Text)

            While s11no > 0
                ' s12 must occur within nasta + Len(s12) characters after s11. For st "abXYcd", s1
                ' "ab*cd" and nasta 2, the window "XYcd" contains "cd", so 1 is returned; with
                ' nasta 1 the window "XYc" fails and 0 is returned.
                s22 = Mid(st, s11no + Len(s11), nasta + Len(s12))

                s21no = InStr(1, s22, s12, CompareMethod.Text)

                If s21no > 0 Then

                    instr_asta = s11no
                    Exit Function
                Else

                    s11no = InStr(s11no + 1, st, s11, CompareMethod.Text)

                End If

            End While

            instr_asta = 0


        Else
            instr_asta = InStr(no, st, s1, CompareMethod.Text)

        End If

    End Function
    ''' <summary>
    ''' Mirrors instr_asta but scans prefix positions backward from no with InStrRev and returns the
    ''' last matching start.
    ''' </summary>
    Public Function instrrev_asta(ByVal no As Integer, ByVal st As String, ByVal s1 As String, ByVal nasta As Integer) As Integer
        'instrrevの機能にワイルドカードasta "*"を付けたもの
        'no は検索開始位置
        'ワイルドカード長も指定する。nastaは*の文字数に相当する文字数
        'nastaを2を超えて設定するといくつかのバグがある。20140420

        If SLeft(s1, 1) = "*" Then
            s1 = SRight(s1, Len(s1) - 1)
        End If
        If SRight(s1, 1) = "*" Then
            s1 = SLeft(s1, Len(s1) - 1)
        End If

        Dim inost As Integer

        inost = InStr(1, s1, "*", CompareMethod.Text)

        If inost > 0 Then

            Dim s11 As String
            Dim s12 As String
            Dim s11no As Integer
            Dim s21no As Integer
            Dim s22 As String

            s11 = SLeft(s1, inost - 1)

            s12 = SRight(s1, Len(s1) - inost)

            s11no = InStrRev(st, s11, no, CompareMethod.Text)

            While s11no > 0
                s22 = Mid(st, s11no + Len(s11), nasta + Len(s12))

                s21no = InStr(1, s22, s12, CompareMethod.Text)

                If s21no > 0 Then

                    instrrev_asta = s11no
                    Exit Function
                Else

                    ' Steps one character left of the failed prefix; at position 1 there is
                    ' nothing left to scan, so the loop ends.
                    If s11no > 1 Then
                        s11no = InStrRev(st, s11, s11no - 1, CompareMethod.Text)
                    Else
                        s11no = 0
                    End If

                End If

            End While

            instrrev_asta = 0


        Else
            instrrev_asta = InStrRev(st, s1, no, CompareMethod.Text)

        End If

    End Function
    ''' <summary>
    ''' Unlike the InStr variants, no and the result are 0-based like RichTextBox.Find; -1 means not
    ''' found, and a match is also selected.
    ''' </summary>
    Function find_asta(ByVal rtf As RichTextBox, ByVal no As Integer, ByVal s1 As String, ByVal nasta As Integer) As Integer

        'RichTextBoxのtextに関して instr_astaを行い、該当する文字列があればそれを選択する
        'Richtextbox.find関数のワイルドカードバージョンで、Richtextboxに依存しない
        'no は検索開始位置
        'ワイルドカード長も指定する。nastaは*の文字数に相当する文字数
        'nastaを2を超えて設定するといくつかのバグがある。20140420

        If SLeft(s1, 1) = "*" Then
            s1 = SRight(s1, Len(s1) - 1)
        End If
        If SRight(s1, 1) = "*" Then
            s1 = SLeft(s1, Len(s1) - 1)
        End If

        Dim inost As Integer

        inost = InStr(1, s1, "*", CompareMethod.Text)

        Dim s11no As Integer
        Dim slen As Integer

        If inost > 0 Then

            Dim s11 As String
            Dim s12 As String
            Dim s21no As Integer
            Dim s22 As String

            s11 = SLeft(s1, inost - 1)

            s12 = SRight(s1, Len(s1) - inost)

            ' InStr position no + 1 is 0-based index no, so a match starting exactly at no is
            ' found.
            s11no = InStr(no + 1, rtf.Text, s11, CompareMethod.Text)

            While s11no > 0
                s22 = Mid(rtf.Text, s11no + Len(s11), nasta + Len(s12))

                s21no = InStr(1, s22, s12, CompareMethod.Text)

                If s21no > 0 Then
                    ' The selection runs from the prefix through the suffix, including the gap.
                    ' For "abXYcd" and "ab*cd", s21no is 3, so slen = 2 + 2 + 2 = 6 and Select(0,
                    ' 6).
                    slen = Len(s11) + (s21no - 1) + Len(s12)
                    rtf.Select(s11no - 1, slen)
                    find_asta = s11no - 1
                    Exit Function
                Else

                    s11no = InStr(s11no + 1, rtf.Text, s11, CompareMethod.Text)

                End If

            End While

            find_asta = -1


        Else
            s11no = InStr(no + 1, rtf.Text, s1, CompareMethod.Text)
            If s11no > 0 Then
                slen = Len(s1)
                rtf.Select(s11no - 1, slen)
            End If
            ' When nothing is found, s11no is 0 and the result is -1.
            find_asta = s11no - 1
        End If

    End Function
    ''' <summary>
    ''' Same all/any logic and return values as find_string, but each term is matched through
    ''' instr_asta from position 1.
    ''' </summary>
    Function find_string_asta(ByVal dstring As String, ByVal sno As Integer, ByVal sstr() As String, ByVal mode As Integer, _
                                    ByVal nasta As Integer) As Integer

        '複数の文字列パターンを' sstr()を含む文字列を検索するin_strings()にワイルドカードasta "*"を付けたもの
        ' sstr() を含むかどうか検索し、1つがHitすればTrueを返す。
        'ただし、modeにより strが1つもHitしない場合にtrueの条件かHit すれば Trueの条件かを設定できる。
        '検索結果   'mode = 0 なら  dstring にすべてHit　 mode = 1なら一つがHit
        '20140616

        'ワイルドカード長も指定する。nastaは*の文字数に相当する文字数
        'nastaを2を超えて設定するといくつかのバグがある。


        On Error GoTo errhand

        If dstring = "" Then
            find_string_asta = 0
            Exit Function    '次の検索単語に移る
        End If

        Dim i As Integer
        Dim inost As Integer
        Dim hitno As Integer

        hitno = 0

        For i = 0 To sno - 1

            inost = instr_asta(1, dstring, sstr(i), nasta)

            If mode = 0 Then
                If inost = 0 Then
                    hitno = 1
                    Exit For
                End If
            Else
                If mode = 1 Then
                    If inost > 0 Then
                        hitno = 1
                        Exit For
                    End If
                End If
            End If
        Next
        If mode = 0 Then
            If hitno = 1 Then
                find_string_asta = 0
            Else
                find_string_asta = 1
            End If
        Else
            If mode = 1 Then
                If hitno = 1 Then
                    find_string_asta = 1
                Else
                    find_string_asta = 0
                End If
            End If
        End If

        Exit Function

errhand:

        g_message = "文字列検索に問題があります。(find_string_asta)"
        find_string_asta = -1

    End Function

End Module
