' A rich-text editor window for marking up a document with named codes and showing the code list,
' with its own undo/redo history. A coded passage is wrapped as "<@name>text<name@>", and a code's
' comment sits in a block "<#name>comment<name#>". rtbData holds the document, and rtbCode lists
' each distinct code name on its own line, rebuilt by set_codedata after every change. Each edit
' copies rtbData.Rtf into g_rtfdata(g_crtfno) when that index is 0 or more, which keeps the shared
' file table in step. Option Compare Text makes every "=" and "<>" string test here ignore case,
' including file names, code names and the ".txt" extension check.
Option Compare Text
Public Class frmQDAText

    ''' <summary>
    ''' Undo/redo snapshots of rtbData; each element is a separate hidden RichTextBox whose Rtf
    ''' holds one past state.
    ''' </summary>
    Dim prevdata() As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' startdata is the oldest snapshot index (kept at 0), currentdata is the snapshot matching the
    ''' visible text, and lastdata is the newest snapshot that redo can reach.
    ''' </summary>
    Dim startdata, lastdata, currentdata As Integer
    ''' <summary>
    ''' Set by every TextChanged, including programmatic Rtf assignments; it tells set_prevdata and
    ''' M_E_Backward that rtbData has moved on from prevdata(currentdata).
    ''' </summary>
    Dim datachanged As Boolean
    Dim myfont As Font
    Dim mycolor As Color
    Dim myfontname As String
    Dim myfontstyle As System.Drawing.FontStyle
    ''' <summary>
    ''' searchcode is the code name clicked last in rtbCode, and searchno is the rtbData position
    ''' just past the last end marker found for it; together they let repeated clicks step through
    ''' that code's passages.
    ''' </summary>
    Dim searchno As Integer
    Dim searchcode As String
    ''' <summary>
    ''' Public flag raised on any text change and cleared after a file is loaded or a new document
    ''' is started.
    ''' </summary>
    Public tchanged As Boolean
    ''' <summary>
    ''' Construction attaches the form to the MDI parent and shows it at once, so creating an
    ''' instance is enough to display it.
    ''' </summary>
    Public Sub New()
        'メインMDI設定を行っている。
        'エラーの最初の番号は950番台を使っている。

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MdiParent = g_frmMDIAnalysis
        Me.Show()
    End Sub

    ''' <summary>
    ''' The snapshot boxes are disposed here, and the global reference is cleared so that M_F_New's
    ''' IsNothing check can create a fresh instance later.
    ''' </summary>
    Private Sub frmQDAText_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Dim i As Integer
        For i = startdata + 1 To lastdata
            prevdata(i).Dispose()
        Next
        g_frmQDAText = Nothing
    End Sub

    Private Sub frmQDAText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 300
        Me.Width = 700
        Me.Height = 300

        MenuStrip1.Visible = False

        SplitContainer1.Top = 0
        rtbData.Left = 0
        rtbData.Top = 0
        rtbData.Width = SplitContainer1.Panel2.Width
        rtbData.Height = SplitContainer1.Panel2.Height

        rtbCode.Left = 0
        rtbCode.Top = 20
        rtbCode.Width = SplitContainer1.Panel1.Width
        rtbCode.Height = SplitContainer1.Panel1.Height

        ' The form's own colour and font are the starting values that the format dialog later
        ' replaces.
        mycolor = Me.ForeColor
        myfont = Me.Font
        myfontname = Me.Font.Name
        FontDialog1.ShowEffects = True
        FontDialog1.ShowColor = True

        ' An empty searchcode with searchno -1 makes the first click in rtbCode search from the
        ' top of the document.
        searchcode = ""
        searchno = -1
    End Sub

    ''' <summary>
    ''' Keeps rtbData filling Panel2 and leaves a 20-pixel band above rtbCode in Panel1, shrinking
    ''' rtbCode's height to match.
    ''' </summary>
    Private Sub frmQDAText_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        MenuStrip1.Visible = False

        SplitContainer1.Top = 0
        rtbData.Left = 0
        rtbData.Top = 0
        rtbData.Width = SplitContainer1.Panel2.Width
        rtbData.Height = SplitContainer1.Panel2.Height

        rtbCode.Left = 0
        rtbCode.Top = 20
        rtbCode.Width = SplitContainer1.Panel1.Width
        rtbCode.Height = SplitContainer1.Panel1.Height - 20
    End Sub
    ''' <summary>
    ''' Only widths follow the splitter, since moving it changes the panel widths but not their
    ''' heights.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        rtbData.Left = 0
        rtbData.Top = 0
        rtbData.Width = SplitContainer1.Panel2.Width
        rtbData.Height = SplitContainer1.Panel2.Height

        rtbCode.Left = 0
        rtbCode.Width = SplitContainer1.Panel1.Width
    End Sub

    Public Sub set_codedata()
        'データ内にあるコードをすべてrtbCodeに表示する。
        'エラーの最初の番号は960番台を使っている。

        On Error GoTo ErrHandler
        Dim i, j, k, cc, sc, ec, istart As Integer
        Dim taga As String
        Dim msg, data As String
        Dim dataexist() As String

        rtbCode.Text = ""

        data = rtbData.Text

        ' cc and ec are 1-based InStr positions of "<@" and of the first ">" after it.
        cc = InStr(1, data, "<@", vbTextCompare)   'This is Co
        If cc > 0 Then
            ec = InStr(cc, data, ">", vbTextCompare)   'This is Ec
        Else
            rtbCode.Text = ""
            Exit Sub
        End If

        k = 0
        ReDim dataexist(1000)
        ' Names are kept in first-seen order, and at most 1000 distinct ones are kept. Because of
        ' Option Compare Text, "Abc" and "ABC" count as the same name, and the first spelling
        ' found is the one shown.
        Do While cc > 0 And k < 1000               '同じデータは一回だけセットする。
            ' The name is the text between "<@" and ">". For "<@Q1>" at cc=5, ec is 8, so Mid
            ' takes 8-5-2=1 character starting at 7... that is, "Q1" starts at 7 and the length is
            ' ec-cc-2 = 1 only if ">" were at 8; with "Q1" it is at 9, giving length 2.
            taga = Microsoft.VisualBasic.Mid(data, cc + 2, ec - cc - 2)
            i = 0
            For j = 0 To k - 1
                If taga = dataexist(j) Then
                    i = 1
                    Exit For 'for j
                End If
            Next
            If i = 0 Then
                dataexist(k) = taga
                k = k + 1
                rtbCode.Text = rtbCode.Text & taga & vbLf
            End If
            ' The next search starts after the ">" just used, so each start marker is read once.
            cc = InStr(ec + 1, data, "<@", vbTextCompare)   'This is Co
            If cc > 0 Then
                ec = InStr(cc, data, ">", vbTextCompare)   'This is Ec
            End If
        Loop

        Exit Sub

' Errors only store a message in g_message; nothing is displayed from here.
ErrHandler:
        msg = "コードの登録に問題があります。(set_codedata)"
        g_message = msg

    End Sub

    Private Sub M_Format_Click(sender As Object, e As EventArgs) Handles M_Format.Click
        If FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            set_prevdata()
            mycolor = FontDialog1.Color
            myfont = FontDialog1.Font
            myfontname = FontDialog1.Font.Name
            myfontstyle = FontDialog1.Font.Style

            rtbData.SelectionFont = New Font(myfont, myfontstyle)
            rtbData.SelectionColor = mycolor
        End If
    End Sub

    ''' <summary>
    ''' Asks frmQDACode for a code name and comment, then wraps the selected text in rtbData with
    ''' that code.
    ''' </summary>
    Private Sub M_C_SetCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_C_SetCode.Click
        'エラーの最初の番号は970番台を使っている。
        Dim i As Integer

        On Error GoTo ErrHandler
        g_message = "コードの設定に問題があります。"

        ' g_answer is reset to 0 before the dialog is built; the dialog is expected to change it
        ' during construction when a name is chosen, so a 0 afterwards means the user chose
        ' nothing.
        g_answer = 0    'コード名が選択されなければ0
        If Not IsNothing(g_frmQDACode) Then
            g_frmQDACode.Dispose()
        End If
        g_frmQDACode = New frmQDACode            'コードの設定とコメントを設定。エラーが起きれば0

        If g_answer = 0 Then Exit Sub   'コード名が選択されていない。
        g_answer = 0

        ' Records any typed edits first, so the coding step can be undone on its own.
        set_prevdata()

        ' mycode_add returns 0 on success, and the Else branch then snapshots the result and
        ' leaves. A return of 1 falls through to ErrHandler and shows g_message, which holds the
        ' no-selection text when nothing was selected.
        i = mycode_add()              'マウスで選択された文字列にコードを設定する。
        If i = 1 Then
        Else
            set_prevdata()
            Exit Sub
        End If

ErrHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Removes every start and end marker of the selected code, removes its comment blocks, then
    ''' deletes its line from rtbCode.
    ''' </summary>
    Private Sub M_C_DelCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_C_DelCode.Click
        'data文書に登録されたコードを削除する。コード内の情報も削除する。
        'エラーの最初の番号は980番台を使っている。
        Dim i, j, cc, ec As Integer
        Dim selline As Integer
        Dim startl, endl As Integer
        Dim selcode, selcodein, selcodeout As String

        On Error GoTo ErrHandler
        g_message = "コードの削除に問題があります。"

        ' With word wrap off, the line index from GetLineFromCharIndex matches the index into
        ' Lines; with wrapping on, it would count display lines instead.
        rtbCode.WordWrap = False
        selline = rtbCode.SelectionStart   'This is selline 選択されたコードが含まれる行
        i = rtbCode.GetLineFromCharIndex(selline)      '選択されたコードが含まれる行
        selcode = rtbCode.Lines(i)                      '選択されたコード名
        selcodein = "<@" & selcode & ">"               'This is startcode
        selcodeout = "<" & selcode & "@>"              'This is endcode
        rtbCode.WordWrap = True

        i = MsgBox("コード " & selcode & " とコメントをすべて削除してもいいですか？", MsgBoxStyle.YesNo)
        If i <> vbYes Then
            Exit Sub
        End If
        set_prevdata()

        ' Find selects the match it returns, so the Select/SelectedRtf pair deletes exactly that
        ' marker. The next search begins one place further on, because the text has moved left by
        ' the marker's length.
        selline = rtbData.Find(selcodein, 0, RichTextBoxFinds.None)    'コードが含まれている最後の行

        Do While selline >= 0
            rtbData.Select(selline, Len(selcodein))
            rtbData.SelectedRtf = ""
            selline = rtbData.Find(selcodein, selline + 1, RichTextBoxFinds.None)
        Loop

        selline = rtbData.Find(selcodeout, 0, RichTextBoxFinds.None)    'コードが含まれている最後の行
        Do While selline >= 0
            rtbData.Select(selline, Len(selcodeout))
            rtbData.SelectedRtf = ""
            selline = rtbData.Find(selcodeout, selline + 1, RichTextBoxFinds.None)
        Loop

        selcodein = "<#" & selcode & ">"               'This is startcode
        selcodeout = "<" & selcode & "#>"              'This is endcode
        startl = rtbData.Find(selcodein, 0, RichTextBoxFinds.None)
        endl = rtbData.Find(selcodeout, 0, RichTextBoxFinds.None)
        Do While startl >= 0 And endl >= 0
            ' The selection runs from the opening marker through the closing marker plus one extra
            ' character. For "<#A>x<A#>" + vbLf at 0, startl=0 and endl=5, so the length is
            ' 5+4-0+1=10, which takes the trailing line feed too.
            rtbData.Select(startl, endl + Len(selcodeout) - startl + 1)
            rtbData.SelectedRtf = ""
            If startl < Len(rtbData.Text) - 1 Then
                ' Searching again from startl is enough, because the deleted block's text has been
                ' removed and later text has moved up to that position.
                startl = rtbData.Find(selcodein, startl, RichTextBoxFinds.None)
                endl = rtbData.Find(selcodeout, Math.Max(startl, 0), RichTextBoxFinds.None)
            Else
                Exit Do
            End If

        Loop

        ' A vbLf is put in front so the first line can match too. The 1-based InStr result minus 1
        ' is then the 0-based start of the name. For "A"+vbLf+"B"+vbLf and the name "B", the match
        ' is at 3, giving 2.
        selline = InStr(1, vbLf & rtbCode.Text, vbLf & selcode & vbLf) - 1
        rtbCode.Text = SLeft(rtbCode.Text, selline) & SRight(rtbCode.Text, Len(rtbCode.Text) - selline - Len(selcode) - 1)
        set_prevdata()
        ' The edited document is copied back into the shared file table only when the current file
        ' is registered.
        If g_crtfno >= 0 Then g_rtfdata(g_crtfno).data.Rtf = rtbData.Rtf

        Exit Sub

ErrHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Loads an .rtf file, or a .txt file as plain text, into rtbData. It then registers the file
    ''' in g_rtfdata or replaces the entry with the same name, and resets the code list and the undo
    ''' history.
    ''' </summary>
    Private Sub M_F_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_Open.Click
        'リッチテキストファイルを読み込んで、コードの設定をする。
        'エラーの最初の番号は990番台を使用している。
        Dim any, i, text, vd As Integer

        On Error GoTo ErrHandler
        g_message = "ファイルのオープンに問題があります。"

        OpenFileDialog1.Filter = "リッチテキストファイル(*.rtf)|*.rtf|テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            g_path = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        ' The path is split at the last backslash; g_folder keeps the backslash and g_file is the
        ' bare name.
        vd = InStrRev(g_path, "\", -1, vbTextCompare)
        g_folder = SLeft(g_path, vd)
        g_file = SRight(g_path, Len(g_path) - vd)

        ' any stays -1 when the name is new. Otherwise it holds the index of the first entry with
        ' the same name, compared without regard to case.
        any = -1
        For i = 0 To g_rtfdno - 1
            If g_file = g_rtfdata(i).fname Then                'すでに同じ名前のファイルが登録されている場合
                any = i                               'ファイル削除のためiは削除するファイルナンバー
                Exit For
            End If
        Next i

        If any >= 0 Then
            text = MsgBox("同じ名前のファイルがプロジェクトに登録されています。置き換えますか？", MsgBoxStyle.YesNo)
            If text <> vbYes Then
                Exit Sub
            End If
        End If

        ' Because of Option Compare Text, ".TXT" also loads as plain text; every other extension
        ' goes through LoadFile as RTF.
        If System.IO.Path.GetExtension(g_path) = ".txt" Then
            rtbData.LoadFile(g_path, RichTextBoxStreamType.PlainText)
        Else
            rtbData.LoadFile(g_path)
        End If
        ' LoadFile raises TextChanged, so tchanged is cleared afterwards to mark the loaded text
        ' as unmodified.
        tchanged = False
        g_crtfname = g_file
        g_crtfno = any
        ' Any form-feed characters are replaced in the RTF with the literal "<\p>", and the
        ' document is then flagged as changed.
        vd = InStr(1, rtbData.Text, Chr(12), vbTextCompare)
        If vd > 0 Then
            MsgBox("改ページが含まれます。その部分はすべて<\p>で置き換えます。", MsgBoxStyle.Exclamation)
            change_rtf(rtbData, Chr(12), "<\p>")
            tchanged = True
        End If
        ' A new file is appended at index g_rtfdno, and the count grows by one; an existing entry
        ' is overwritten in place and its changed flag is cleared.
        If any < 0 Then
            g_crtfno = g_rtfdno
            ReDim Preserve g_rtfdata(g_rtfdno)
            g_rtfdata(g_rtfdno).data = New System.Windows.Forms.RichTextBox
            g_rtfdata(g_rtfdno).fname = g_crtfname
            g_rtfdata(g_rtfdno).changed = False
            g_rtfdata(g_rtfdno).data.Rtf = rtbData.Rtf
            g_rtfdno = g_rtfdno + 1
        Else
            g_rtfdata(any).changed = False
            g_rtfdata(any).data.Rtf = rtbData.Rtf
        End If


        Me.Text = g_crtfname
        set_codedata()
        lblFile.Text = g_file
        ' The undo baseline is taken only after loading and any form-feed replacement, so undo
        ' cannot go back past the loaded text.
        set_newprev()

        Exit Sub

ErrHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Fires for typing and for every programmatic change to Text or Rtf, so code that sets the
    ''' text itself must reset datachanged afterwards if that change should not count.
    ''' </summary>
    Private Sub rtbData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbData.TextChanged
        If tchanged = False Then
            tchanged = True
        End If
        datachanged = True
    End Sub

    ''' <summary>
    ''' Overwrites the current file in the project folder. This needs a project folder and a current
    ''' file name; a new, unsaved document has neither name nor index and is refused.
    ''' </summary>
    Private Sub M_F_ASave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_ASave.Click
        'ファイルを上書き保存する。
        If g_prjfolder = "" Then
            MsgBox("プロジェクトを新規作成して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If g_crtfname = "" Then
            MsgBox("ファイルの名前を付けて保存して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' g_crtfno must be a valid index here; it is non-negative whenever g_crtfname is non-empty
        ' after Open or Save.
        g_rtfdata(g_crtfno).data.Rtf = rtbData.Rtf
        g_rtfdata(g_crtfno).changed = True
        Dim fname As String = g_prjfolder & g_crtfname
        rtbData.SaveFile(fname)
    End Sub

    ''' <summary>
    ''' Save As: writes rtbData to the chosen path, then adds the file name to g_rtfdata or updates
    ''' the matching entry, and makes it the current file.
    ''' </summary>
    Private Sub M_F_Save_Click(sender As Object, e As EventArgs) Handles M_F_Save.Click
        'ファイルを保存する。
        'エラーの最初の番号は1000番台を使っている。
        Dim i, any, vd As Integer
        Dim msg As String

        On Error GoTo ErrHandler
        g_message = "ファイルの保存に問題があります。"

        SaveFileDialog1.Filter = "リッチテキストファイル(*.rtf)|*.rtf|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            g_path = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        vd = InStrRev(g_path, "\", -1, vbTextCompare)
        g_folder = SLeft(g_path, vd)
        g_file = SRight(g_path, Len(g_path) - vd)
        rtbData.SaveFile(g_path)
        g_crtfname = g_file
        any = -1
        For i = 0 To g_rtfdno - 1
            If g_crtfname = g_rtfdata(i).fname Then                'すでに同じ名前のファイルが登録されている場合
                any = i                               'ファイル削除のためiは削除するファイルナンバー
                Exit For
            End If
        Next i

        ' When the table is empty, ReDim creates the array from scratch; otherwise ReDim Preserve
        ' grows it by one, keeping the existing entries.
        If any = -1 Then
            g_crtfno = g_rtfdno
            If g_rtfdno = 0 Then
                ReDim g_rtfdata(g_rtfdno)
            Else
                ReDim Preserve g_rtfdata(g_rtfdno)
            End If
            g_rtfdata(g_rtfdno).data = New System.Windows.Forms.RichTextBox
            g_rtfdata(g_rtfdno).fname = g_crtfname
            g_rtfdata(g_rtfdno).data.Rtf = rtbData.Rtf
            g_rtfdata(g_rtfdno).changed = True
            g_rtfdno = g_rtfdno + 1
        Else
            g_crtfno = any
            g_rtfdata(g_crtfno).data.Rtf = rtbData.Rtf
            g_rtfdata(g_crtfno).changed = True
        End If
        lblFile.Text = g_crtfname

        Exit Sub

ErrHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Clicking a line in rtbCode selects the next passage of that code in rtbData and then starts
    ''' a drag carrying the code name.
    ''' </summary>
    Private Sub rtbCode_MouseDown(sender As Object, e As MouseEventArgs) Handles rtbCode.MouseDown
        'data文書の中で指定のコードを含む領域を抜き出す。
        'エラーの最初の番号は1010番台を使っている。
        Dim i As Integer
        Dim cc, ec As Integer
        Dim selline, ss, es As Integer
        Dim selcode, selcodein, selcodeout As String
        Dim startc, endc As Integer

        On Error GoTo ErrHandler
        ' Word wrap is turned off so the clicked line index matches Lines; the whole line is
        ' selected to show which code was picked.
        rtbCode.WordWrap = False
        selline = rtbCode.SelectionStart   '選択された領域の先頭バイト
        i = rtbCode.GetLineFromCharIndex(selline)   '選択された領域の行
        ss = rtbCode.GetFirstCharIndexFromLine(i)  '選択された領域の行の先頭
        es = rtbCode.GetFirstCharIndexFromLine(i + 1) - 1  '選択された領域の行の最後
        rtbCode.Select(ss, es - ss)

        selcode = rtbCode.Lines(i)                    '選択されたコードが含まれる行
        g_dragstring = selcode
        rtbCode.WordWrap = True

        selcodein = "<@" & selcode & ">"               'This is startcode
        selcodeout = "<" & selcode & "@>"              'This is endcode
        ' Repeated clicks on the same code resume just after the previous match. For passages
        ' ending at 20 and 60, clicks find the first passage, then the second, and then, once
        ' nothing is found from 61, restart from 0.
        If selcode <> searchcode Then
            selline = 0
        Else
            If selcode = searchcode Then
                If searchno < 0 Then
                    selline = 0
                Else
                    selline = searchno
                End If
            End If
        End If

        ' When nothing is found from a non-zero start, the loop retries once from 0. When nothing
        ' is found from 0, the code has no passages, so searchno is set to 0 and the method leaves
        ' without a drag.
        Do
            cc = rtbData.Find(selcodein, selline, RichTextBoxFinds.None)    'cc is position of start.
            ec = rtbData.Find(selcodeout, selline, RichTextBoxFinds.None)   'ec is position of end.
            startc = Len(selcodein)

            If cc < 0 Then
                If selline = 0 Then
                    searchno = 0
                    Exit Sub
                End If
                selline = 0
            Else
                Exit Do
            End If
        Loop

        ' Only the text between the markers is selected, not the markers themselves.
        rtbData.Select(cc + startc, ec - cc - startc)
        searchno = ec + 1
        searchcode = selcode
        rtbData.Focus()
        ' Drag mode 2 marks the dragged string as a code name; lblFile uses mode 1 for a file
        ' name.
        g_qdadragmode = 2
        Me.DoDragDrop(g_dragstring, DragDropEffects.Copy)
        Exit Sub

ErrHandler:

    End Sub

    ''' <summary>
    ''' Collects every passage and comment block of the selected code and shows them in a new
    ''' frmQDAResult window. Passages are listed as a line-number entry followed by the passage
    ''' text, and the comments follow under a "コメント" heading.
    ''' </summary>
    Private Sub mycode_search()
        'data文書の中で指定のコードを含む領域を抜き出す。
        'エラーの最初の番号は1030番台を使っている。
        Dim i, j As Integer
        Dim cc, ec, step1, any, step2, step3, lastaring As Integer  'cc:code-start,ec:code-end,step:loop count for find function
        Dim selline, startc, endc As Integer
        Dim selcode, selcodein, selcodeout, selcommentin, selcommentout As String
        Dim resultstr() As String  ' resultstr(0) is caption.
        Dim mess As String

        On Error GoTo ErrHandler
        g_message = "コード検索に問題があります。"
        ' With word wrap off in both boxes, line indices count real lines, so the reported "行目"
        ' numbers follow the document's line feeds rather than the window width.
        rtbCode.WordWrap = False
        selline = rtbCode.SelectionStart   '選択されたコードが含まれる行
        i = rtbCode.GetLineFromCharIndex(selline)      '選択されたコードが含まれる行
        startc = rtbCode.GetFirstCharIndexFromLine(i)  '選択されたコードが含まれる行の先頭
        endc = rtbCode.GetFirstCharIndexFromLine(i + 1) - 1    '選択されたコードが含まれる行の最後
        rtbCode.Select(startc, endc - startc)
        selcode = rtbCode.Lines(i)                    '選択されたコードが含まれる行
        rtbCode.WordWrap = True

        selcodein = "<@" & selcode & ">"               'This is startcode
        selcodeout = "<" & selcode & "@>"              'This is endcode
        selcommentin = "<#" & selcode & ">"
        selcommentout = "<" & selcode & "#>"

        lastaring = 0
        ' Slots 0 to 1001 leave room for the two entries a passage adds after the lastaring < 1000
        ' check has passed, and for the comment heading.
        ReDim resultstr(1001)
        resultstr(lastaring) = "コード <" & selcode & "> 検索結果"
        lastaring = lastaring + 1

        startc = Len(selcodein)

        rtbData.WordWrap = False
        cc = rtbData.Find(selcodein, 0, RichTextBoxFinds.None)   '検索領域の開始位置
        ec = rtbData.Find(selcodeout, 0, RichTextBoxFinds.None)     '検索領域の終了位置
        ' A pair is used only when a start marker exists and lies before the first end marker
        ' found; otherwise the passage section stays empty.
        If (cc >= 0) And (cc < ec) Then
            step1 = 1
            Do While (cc >= 0) And (cc < ec) And (lastaring < 1000) '検索領域開始、終了位置が正の場合
                ' GetLineFromCharIndex is 0-based, so 1 is added; a start marker on the first line
                ' reports "1行目から".
                selline = rtbData.GetLineFromCharIndex(cc) + 1   '検索領域の行番号
                resultstr(lastaring) = Format(selline) & "行目から"
                step1 = step1 + 1
                lastaring = lastaring + 1
                rtbData.Select(cc + startc, ec - cc - startc)      '検索する文字列をrtbData.SelectedTextに代入
                resultstr(lastaring) = rtbData.SelectedText

                lastaring = lastaring + 1
                ' Both searches restart just past the current end marker, so passages are taken in
                ' document order, one pair at a time.
                cc = rtbData.Find(selcodein, ec + 1, RichTextBoxFinds.None)   '検索領域の開始位置
                ec = rtbData.Find(selcodeout, ec + 1, RichTextBoxFinds.None)     '検索領域の終了位置
            Loop
        End If

        startc = Len(selcommentin)
        cc = rtbData.Find(selcommentin, 0, RichTextBoxFinds.None)
        ec = rtbData.Find(selcommentout, 0, RichTextBoxFinds.None)
        If (cc >= 0) And (cc < ec) Then
            resultstr(lastaring) = vbLf & "コメント"
            lastaring = lastaring + 1
            Do While (cc >= 0) And (cc < ec) And (lastaring < 1000)    '検索領域開始、終了位置が正の場合
                rtbData.Select(cc + startc, ec - cc - startc)      '検索する文字列をrtbData.SelectedTextに代入
                resultstr(lastaring) = rtbData.SelectedText
                lastaring = lastaring + 1

                cc = rtbData.Find(selcommentin, ec + 1, RichTextBoxFinds.None)   '検索領域の開始位置
                ec = rtbData.Find(selcommentout, ec + 1, RichTextBoxFinds.None)     '検索領域の終了位置
            Loop

        End If
        rtbData.WordWrap = True

        ' The array is trimmed to the entries actually filled, and the result window is then
        ' filled one line at a time through SelectedText.
        ReDim Preserve resultstr(lastaring - 1)

        If Not IsNothing(g_frmQDAResult) Then
            g_frmQDAResult.Dispose()
        End If
        g_frmQDAResult = New frmQDAResult
        For i = 0 To lastaring - 1
            g_frmQDAResult.rtbData.SelectedText = resultstr(i) & vbLf
        Next
        Exit Sub

ErrHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Inserts the start marker at the selection start and the end marker after the selection, then
    ''' adds or extends the code's comment. It returns 0 on success and 1 when nothing is selected
    ''' or an error occurs.
    ''' </summary>
    Private Function mycode_add() As Integer
        'マウスで選択された文字列にコードを設定する。
        'エラーの最初の番号は1040番台を使っている。

        Dim length, sls, rtn As Integer
        Dim rtbtemp As System.Windows.Forms.RichTextBox

        On Error GoTo ErrHandler

        sls = rtbData.SelectionStart
        rtn = sls + rtbData.SelectionLength

        ' An empty selection sets the message that M_C_SetCode_Click will show, and returns 1.
        If sls = rtn Then                   '領域が選択されていない
            g_message = "領域が選択されていません。"
            mycode_add = 1
            Exit Function
        End If

        rtbtemp = New System.Windows.Forms.RichTextBox
        ' The marker is built in a scratch RichTextBox so it can be inserted as RTF through
        ' SelectedRtf.
        rtbtemp.Text = "<@" & g_editcode & ">"
        length = Len(rtbtemp.Text)
        rtbtemp.Select(0, length)

        rtbData.Select(sls, 0)
        rtbData.SelectedRtf = rtbtemp.SelectedRtf

        rtbtemp.Text = "<" & g_editcode & "@>"
        rtbtemp.Select(0, length)

        ' The end position moves right by the inserted start marker. Selecting 10–15 for code "A"
        ' puts "<@A>" at 10, so the end marker goes at 15+4=19. Both markers are the name length
        ' plus 3, so the same length covers either one.
        rtbData.Select(rtn + length, 0)
        rtbData.SelectedRtf = rtbtemp.SelectedRtf

        ' An empty comment leaves the comment blocks untouched.
        If g_comment <> "" Then
            length = rtbData.Find("<" & g_editcode & "#>", 0, RichTextBoxFinds.None)

            ' When the closing "<name#>" already exists, Find has selected it. Replacing that
            ' selection with a line feed, the new comment and the closing marker adds the comment
            ' at the end of the existing block.
            If length >= 0 Then
                rtbtemp.Text = vbLf & g_comment & "<" & g_editcode & "#>"
                rtbData.SelectedRtf = rtbtemp.Rtf
            Else
                ' Without an existing block, a complete comment block followed by a line feed is
                ' appended at the end of the document.
                rtbtemp.Text = "<#" & g_editcode & ">" & g_comment & "<" & g_editcode & "#>" & vbLf
                rtbtemp.Select(0, Len(rtbtemp.Text))
                rtbData.Select(Len(rtbData.Text), 0)
                rtbData.SelectedRtf = rtbtemp.SelectedRtf

            End If
        End If
        rtbtemp.Dispose()
        set_codedata()
        ' set_codedata runs first so the list includes a name that is being used for the first
        ' time.
        If g_crtfno >= 0 Then g_rtfdata(g_crtfno).data.Rtf = rtbData.Rtf
        mycode_add = 0
        Exit Function

ErrHandler:
        mycode_add = 1
    End Function
    ''' <summary>
    ''' Renames code g_code to g_editcode in the code list, in every start and end marker, and in
    ''' the comment block, whose text becomes g_comment. It returns 1 when the new name is empty or
    ''' an error occurs.
    ''' </summary>
    Private Function mycode_replace() As Integer
        'マウスで選択された文字列にコードを設定する。
        'エラーの最初の番号は1060番台を使っている。

        Dim length, oldlen, sls, rtn, istart, iend As Integer
        Dim rtbtemp As System.Windows.Forms.RichTextBox

        On Error GoTo ErrHandler

        If Len(g_editcode) = 0 Then
            mycode_replace = 1
            Exit Function
        End If

        oldlen = 0
        length = 0

        ' The matching line of the list is selected, so SelectedText overwrites it with the new
        ' name.
        istart = InStr(1, vbLf & rtbCode.Text, vbLf & g_code & vbLf) - 1
        ' istart is the 0-based start of the old name's line, found with the same vbLf-wrapping
        ' trick as in M_C_DelCode_Click; a name not in the list leaves istart at -1 and the
        ' current selection is overwritten.
        If istart >= 0 Then rtbCode.Select(istart, Len(g_code))
        rtbCode.SelectedText = g_editcode
        rtbtemp = New System.Windows.Forms.RichTextBox
        'Ver2は、file内にstartcodeがない場合でもコード名を変える。vb6V2

        rtbtemp.Text = "<@" & g_editcode & ">"
        length = Len(rtbtemp.Text)
        rtbtemp.Select(0, length)

        ' oldlen is the length of the inserted marker. Each Find selects the old marker, which
        ' SelectedRtf overwrites, and the next search resumes past the new text.
        oldlen = Len(g_editcode) + Len("<@>")
        istart = rtbData.Find("<@" & g_code & ">", 0, RichTextBoxFinds.None)

        Do While istart >= 0
            rtbData.SelectedRtf = rtbtemp.SelectedRtf
            istart = rtbData.Find("<@" & g_code & ">", istart + oldlen, RichTextBoxFinds.None)
        Loop

        rtbtemp.Text = "<" & g_editcode & "@>"
        length = Len(rtbtemp.Text)
        rtbtemp.Select(0, length)

        oldlen = Len(g_editcode) + Len("<@>")
        istart = rtbData.Find("<" & g_code & "@>", 0, RichTextBoxFinds.None)

        Do While istart >= 0
            rtbData.SelectedRtf = rtbtemp.SelectedRtf
            istart = rtbData.Find("<" & g_code & "@>", istart + oldlen, RichTextBoxFinds.None)
        Loop

        istart = rtbData.Find("<#" & g_code & ">", 0, RichTextBoxFinds.None)
        iend = rtbData.Find("<" & g_code & "#>", 0, RichTextBoxFinds.None)

        ' An existing block is replaced whole, comment included. Otherwise a new block with a
        ' trailing line feed is appended at the end.
        If istart >= 0 And iend >= istart Then                'コメントを更新する場合
            rtbData.Select(istart, iend - istart + Len("<" & g_code & "#>"))
            rtbtemp.Text = "<#" & g_editcode & ">" & g_comment & "<" & g_editcode & "#>"
            rtbData.SelectedRtf = rtbtemp.Rtf
        Else
            rtbtemp.Text = "<#" & g_editcode & ">" & g_comment & "<" & g_editcode & "#>" & vbLf
            rtbtemp.Select(0, Len(rtbtemp.Text))
            rtbData.Select(Len(rtbData.Text), 0)
            rtbData.SelectedRtf = rtbtemp.SelectedRtf
        End If
        rtbtemp.Dispose()
        If g_crtfno >= 0 Then g_rtfdata(g_crtfno).data.Rtf = rtbData.Rtf
        mycode_replace = 0
        Exit Function

ErrHandler:
        mycode_replace = 1
    End Function

    Private Sub M_F_New_Click(sender As Object, e As EventArgs) Handles M_F_New.Click
        '新規作成
        'エラーの最初の番号は1070番台を使っている。
        g_crtfno = -1
        ' An index of -1 marks the document as unregistered, so later edits skip the copy into
        ' g_rtfdata and the overwrite save refuses it.
        g_crtfname = ""
        If IsNothing(g_frmQDAText) Then
            g_frmQDAText = New frmQDAText
        End If
        tchanged = False
        rtbData.Text = ""
        rtbCode.Text = ""
        lblFile.Text = "NewFile.rtf"
        set_newprev()
    End Sub

    Private Sub lblFile_MouseDown(sender As Object, e As MouseEventArgs) Handles lblFile.MouseDown
        'コード設定で協力なヘルプを提供するために追加

        g_qdadragmode = 1
        ' Drag mode 1 marks the dragged string as a file name.
        g_dragstring = lblFile.Text
        Me.DoDragDrop(g_dragstring, DragDropEffects.Copy)
    End Sub

    Private Sub M_C_Search_Click(sender As Object, e As EventArgs) Handles M_C_Search.Click
        mycode_search()
    End Sub

    ''' <summary>
    ''' Copies the whole document as RTF, which keeps its formatting and markers.
    ''' </summary>
    Private Sub M_E_ACopy_Click(sender As Object, e As EventArgs) Handles M_E_ACopy.Click
        '全コピー
        Clipboard.SetData(DataFormats.Rtf, rtbData.Rtf)
    End Sub

    Private Sub M_E_Copy_Click(sender As Object, e As EventArgs) Handles M_E_Copy.Click
        Clipboard.SetData(DataFormats.Rtf, rtbData.SelectedRtf)
    End Sub

    ''' <summary>
    ''' The snapshot comes before the cut, so undo can bring back the removed text.
    ''' </summary>
    Private Sub M_E_cuT_Click(sender As Object, e As EventArgs) Handles M_E_cuT.Click
        Dim temp As String
        set_prevdata()
        Clipboard.SetData(DataFormats.Rtf, rtbData.SelectedRtf)
        rtbData.SelectedRtf = ""
    End Sub

    Private Sub M_E_Paste_Click(sender As Object, e As EventArgs) Handles M_E_Paste.Click
        set_prevdata()
        ' RTF on the clipboard is pasted with its formatting; otherwise only plain text is
        ' inserted.
        If Clipboard.ContainsData(DataFormats.Rtf) Then
            rtbData.SelectedRtf = Clipboard.GetData(DataFormats.Rtf)
        Else
            rtbData.SelectedText = Clipboard.GetText()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as M_C_SetCode_Click, but g_answer starts at -1 to tell frmQDACode that this is an
    ''' edit, and mycode_replace does the work.
    ''' </summary>
    Private Sub M_C_Edit_Click(sender As Object, e As EventArgs) Handles M_C_Edit.Click
        'マウスで選択された文字列にコードを設定する。
        'エラーの最初の番号は1050番台を使っている。
        Dim i As Integer

        On Error GoTo ErrHandler
        g_message = "コード検索に問題があります。"

        g_answer = -1    '操作は、edit

        If Not IsNothing(g_frmQDACode) Then
            g_frmQDACode.Dispose()
        End If
        g_frmQDACode = New frmQDACode            'コードの設定とコメントを設定。エラーが起きれば0

        ' A 0 after the dialog means it was cancelled. A return of 1 from mycode_replace falls
        ' through to ErrHandler and its message.
        If g_answer = 0 Then Exit Sub
        g_answer = 0

        set_prevdata()

        i = mycode_replace()
        If i = 1 Then
        Else
            set_prevdata()
            Exit Sub
        End If

ErrHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Removes only the comment blocks of the selected code, each with the one character that
    ''' follows it, and leaves its markers and list entry in place.
    ''' </summary>
    Private Sub M_C_DelComment_Click(sender As Object, e As EventArgs) Handles M_C_DelComment.Click
        'data文書に登録されたコードのコメントを削除する。
        'エラーの最初の番号は1090番台を使っている。
        Dim i, cc, ec As Integer
        Dim selline As Integer
        Dim startl, endl As Integer
        Dim selcode, selcodein, selcodeout As String

        On Error GoTo ErrHandler
        g_message = "コードの削除に問題があります。"

        rtbCode.WordWrap = False
        selline = rtbCode.SelectionStart   'This is selline 選択されたコードが含まれる行
        i = rtbCode.GetLineFromCharIndex(selline)      '選択されたコードが含まれる行
        selcode = rtbCode.Lines(i)                      '選択されたコード名
        rtbCode.WordWrap = True

        i = MsgBox("コード " & selcode & " についてのコメントを削除してもいいですか？", MsgBoxStyle.YesNo)
        If i <> vbYes Then
            Exit Sub
        End If
        set_prevdata()

        selcodein = "<#" & selcode & ">"
        selcodeout = "<" & selcode & "#>"
        startl = rtbData.Find(selcodein, 0, RichTextBoxFinds.None)
        endl = rtbData.Find(selcodeout, 0, RichTextBoxFinds.None)
        Do While startl >= 0 And endl >= 0
            ' The same extent as in M_C_DelCode_Click: the opening marker through the closing
            ' marker plus one trailing character.
            rtbData.Select(startl, endl + Len(selcodeout) - startl + 1)
            rtbData.SelectedRtf = ""
            If startl < Len(rtbData.Text) - 1 Then
                startl = rtbData.Find(selcodein, startl, RichTextBoxFinds.None)
                endl = rtbData.Find(selcodeout, Math.Max(startl, 0), RichTextBoxFinds.None)
            Else
                Exit Do
            End If
        Loop

        set_prevdata()
        If g_crtfno >= 0 Then g_rtfdata(g_crtfno).data.Rtf = rtbData.Rtf

        Exit Sub

ErrHandler:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows a copy of the document with every listed code's markers and comment blocks removed, in
    ''' a result window titled "元文書"; rtbData itself is left unchanged.
    ''' </summary>
    Private Sub M_C_View_Click(sender As Object, e As EventArgs) Handles M_C_View.Click
        Dim count() As String
        Dim code(3) As String
        Dim i, j, st, sp, q, mess, no As Integer
        Dim rtbtemp As New System.Windows.Forms.RichTextBox

        On Error GoTo ErrHandler
        g_message = "コード検索に問題があります。"

        j = 0
        ReDim count(0)
        ' The list ends at the first empty line, which is the "" element after the final vbLf that
        ' set_codedata writes. An empty list has no Lines(0), so the error handler's message is
        ' shown instead.
        Do While rtbCode.Lines(j) <> ""
            count(j) = rtbCode.Lines(j)
            j = j + 1
            ReDim Preserve count(j)
        Loop

        ' Work is done on a disposable copy, so removing markers does not disturb rtbData or its
        ' undo history.
        rtbtemp.Rtf = rtbData.Rtf

        For i = 0 To j - 1
            code(0) = "<@" & count(i) & ">"
            code(1) = "<" & count(i) & "@>"
            For q = 0 To 1
                st = 0
                Do While (1)
                    ' Find selects each marker, and SelectedRtf = "" deletes it; searching again
                    ' from the same st catches the text that has moved up into that place.
                    st = rtbtemp.Find(code(q), st, RichTextBoxFinds.None)
                    If st >= 0 Then
                        rtbtemp.SelectedRtf = ""
                    Else
                        Exit Do
                    End If
                Loop
            Next q
            code(2) = "<#" & count(i) & ">"
            code(3) = "<" & count(i) & "#>"
            st = 0
            Do While True
                no = st
                st = rtbtemp.Find(code(2), no, RichTextBoxFinds.None)
                sp = rtbtemp.Find(code(3), no, RichTextBoxFinds.None)
                ' A block is removed from its opening marker through its closing marker only when
                ' the closing marker comes after the opening one; otherwise this code's pass ends.
                If st >= 0 And sp > st Then
                    rtbtemp.Select(st, sp - st + Len(code(3)))
                    rtbtemp.SelectedRtf = ""
                Else
                    Exit Do
                End If
            Loop

        Next i


        If Not IsNothing(g_frmQDAResult) Then
            g_frmQDAResult.Dispose()
        End If
        g_frmQDAResult = New frmQDAResult
        g_frmQDAResult.rtbData.Rtf = rtbtemp.Rtf
        g_frmQDAResult.Text = "元文書"
        rtbtemp.Dispose()

        Exit Sub

ErrHandler:
        rtbtemp.Dispose()
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub M_Search_Click(sender As Object, e As EventArgs) Handles M_Search.Click
        If Not IsNothing(g_frmQDASearch) Then
            g_frmQDASearch.Dispose()
        End If
        g_frmQDASearch = New frmQDASearch
    End Sub

    ''' <summary>
    ''' Pushes the current text as a new snapshot when it has changed since the last one. Any redo
    ''' snapshots above the new position are disposed and cut off, so a new edit ends the redo
    ''' chain.
    ''' </summary>
    Private Sub set_prevdata()
        'A new routine by vb6V2.

        On Error GoTo ErrHandler
        Dim i As Integer
        ' Calls before and after an edit both go through here; the first records pending typing,
        ' and the second records the edit's result, since that edit raised TextChanged.
        If Not datachanged Then
            Exit Sub
        End If
        currentdata = currentdata + 1

        ' After the increment, indices from currentdata to lastdata are the redo entries, which
        ' the new snapshot replaces.
        For i = currentdata To lastdata
            prevdata(i).Dispose()
        Next


        'モジュール外で利用されていないがビルドしたらエラーとなった。2019/02/04
        ReDim Preserve prevdata(currentdata)

        prevdata(currentdata) = New System.Windows.Forms.RichTextBox
        prevdata(currentdata).Rtf = rtbData.Rtf
        lastdata = currentdata
        datachanged = False
        Exit Sub

ErrHandler:

    End Sub
    ''' <summary>
    ''' Disposes all snapshots and starts a new history whose only entry, at index 0, is the current
    ''' text; it is used after a load or a new document.
    ''' </summary>
    Public Sub set_newprev()
        'このサブルーチンは、エラー処理が正しいか不明
        'A new routine by vb6V2.

        Dim i As Integer
        ' prevdata is Nothing before the first reset, so the dispose loop is skipped then.
        If Not IsNothing(prevdata) Then
            For i = startdata To lastdata
                prevdata(i).Dispose()
            Next i
        End If
        startdata = 0
        lastdata = 0
        currentdata = 0
        ReDim prevdata(0)
        prevdata(0) = New System.Windows.Forms.RichTextBox
        prevdata(0).Rtf = rtbData.Rtf
        datachanged = False
    End Sub
    ''' <summary>
    ''' Undo: steps back one snapshot and reloads rtbData from it. Unsaved typing is pushed first so
    ''' Forward can return to it. With snapshots 0–2, currentdata 2 and new typing, the typing
    ''' becomes 3 and snapshot 2 is shown.
    ''' </summary>
    Private Sub M_E_Backward_Click(sender As Object, e As EventArgs) Handles M_E_Backward.Click
        'A new routine by vb6V2.

        If currentdata <= startdata And Not datachanged Then
            Exit Sub
        End If

        If datachanged Then
            currentdata = currentdata + 1
            ReDim Preserve prevdata(currentdata)
            prevdata(currentdata) = New System.Windows.Forms.RichTextBox
            prevdata(currentdata).Rtf = rtbData.Rtf
            lastdata = currentdata


        End If
        ' Assigning Rtf raises TextChanged, so datachanged is cleared afterwards; otherwise the
        ' reloaded snapshot would be pushed again as a new edit.
        currentdata = currentdata - 1
        rtbData.Rtf = prevdata(currentdata).Rtf
        datachanged = False
        Call set_codedata()
    End Sub

    ''' <summary>
    ''' Redo: moves to the next snapshot and reloads it. Any typing since the last step is recorded
    ''' first, and that also cuts off the redo entries, so Forward then stops.
    ''' </summary>
    Private Sub M_E_Forward_Click(sender As Object, e As EventArgs) Handles M_E_Forward.Click
        'A new routine by vb6V2.

        set_prevdata()
        If currentdata >= lastdata Then
            Exit Sub
        End If
        currentdata = currentdata + 1
        rtbData.Rtf = prevdata(currentdata).Rtf
        datachanged = False
        set_codedata()
    End Sub

End Class
