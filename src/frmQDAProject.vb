' Manages a qualitative-analysis project as two tree views, one of document files and one of
' codes, and moves their contents between the screen, a comma-separated project file and
' per-document RichTextBox buffers kept in g_rtfdata. For saving, each tree is flattened by a
' preorder walk into a name list plus a parent matrix, and that same shape is rebuilt into nodes
' after loading; undo and redo instead rebuild from treedata snapshots taken by set_prevdata. The
' structural edits end in set_prevdata, so each tree keeps its own history. Before searches, saves
' or file switches, the document open in frmQDAText is copied back into its buffer. Option Compare
' Text makes string equality here, such as the duplicate-name checks, ignore case.
Option Compare Text
Imports System.Math

Public Class frmQDAProject
    'QDAプロジェクト
    Dim prevdata() As treedata
    Dim prevcode() As treedata
    ''' <summary>
    ''' startdata and startcode are only ever set to 0 and serve as the floor that Backward will not
    ''' step below.
    ''' </summary>
    Dim startdata, lastdata As Integer
    ''' <summary>
    ''' One past the index of the snapshot that matches what is on screen; lastdata is the index of
    ''' the newest snapshot that Forward may still reach.
    ''' </summary>
    Dim currentdata As Integer
    Dim startcode, lastcode As Integer
    Dim currentcode As Integer
    Dim datachanged, codechanged As Integer
    ''' <summary>
    ''' Preorder flattening of the file tree: rtfname holds each node's text with "#" in front of
    ''' folders, rtftv holds the node Names, and rtftree(i, j) = 1 marks entry i as the parent of
    ''' entry j. Index 0 is always the node the walk started from.
    ''' </summary>
    Dim rtfno As Integer
    Dim rtfname() As String
    Dim rtftv() As String
    Dim rtftree(,) As Integer
    ''' <summary>
    ''' Same flattening as the rtf fields above, but for the code tree; filled by get_codeinfo and
    ''' written out by both save handlers.
    ''' </summary>
    Dim codeno As Integer
    Dim codename() As String
    Dim codetv() As String
    Dim codetree(,) As Integer
    ''' <summary>
    ''' Set to 0 when the file tree gets focus, 1 for the code tree and 2 when the form loses focus.
    ''' cmdUp and cmdDown pick their tree from it, and its 0 and 1 also serve as set_prevdata modes.
    ''' </summary>
    Dim focusmode As Integer
    ''' <summary>
    ''' pselnode follows the node under the pointer via NodeMouseHover, and selnode copies it on
    ''' mouse down. pastefnode and pastecnode are the cut or copied nodes for each tree, and
    ''' pastenode is the node placed by the last mup.
    ''' </summary>
    Dim selnode, pselnode, pastenode, pastefnode, pastecnode, dragnode As TreeNode
    ''' <summary>
    ''' One entry per code gathered by code_comment, each entry the code name followed by its
    ''' comment texts separated by "&amp;"; set_graphic reads both fields.
    ''' </summary>
    Dim codecomno As Integer
    Dim codecomdata() As String
    ''' <summary>
    ''' Only its Height is used, as the per-line height when set_graphic sizes the graph boxes.
    ''' </summary>
    Dim myfont As Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular)

    ''' <summary>
    ''' The form makes itself an MDI child and shows itself on construction, so creating it is
    ''' enough to display it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = g_frmMDIAnalysis
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Every loaded document buffer is a RichTextBox owned by this form's project, so all are
    ''' disposed here; the global reference is cleared so other code can test it with IsNothing.
    ''' </summary>
    Private Sub frmQDAProject_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Dim i As Integer
        If g_rtfdno > 0 Then
            For i = 0 To g_rtfdno - 1
                g_rtfdata(i).data.Dispose()
            Next i
        End If
        g_frmQDAProject = Nothing
        g_frmMDIAnalysis.M_O_QDAProject.Checked = False
    End Sub
    Private Sub frmQDAProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MenuStrip1.Visible = False
        g_frmMDIAnalysis.M_O_QDAProject.Checked = True
        ' The form is pinned to the parent's top-left corner; Resize repeats this, so the window
        ' cannot be moved away from there.
        Me.Left = 0 : Me.Top = 0
        Me.Width = 250 : Me.Height = 500
        ' The file tree starts 20 pixels down so the strip at the top of Panel1 stays free for
        ' cmdUp and cmdDown, which are right-aligned there.
        trvData.Top = 20 : trvData.Left = 0 : trvData.Width = SplitContainer1.Panel1.Width : trvData.Height = SplitContainer1.Panel1.Height - 20
        trvCode.Top = 0 : trvCode.Left = 0 : trvCode.Width = SplitContainer1.Panel2.Width : trvCode.Height = SplitContainer1.Panel2.Height

        cmdDown.Top = 1 : cmdDown.Left = SplitContainer1.Panel1.Width - cmdDown.Width - 5
        cmdUp.Top = 1 : cmdUp.Left = SplitContainer1.Panel1.Width - cmdDown.Width - cmdUp.Width - 10

        g_dragstring = ""

        ' Each history starts with one empty slot, which the first set_prevdata call fills and
        ' then grows by one.
        ReDim prevdata(0) : ReDim prevcode(0)
        startdata = 0 : lastdata = 0 : currentdata = 0
        startcode = 0 : lastcode = 0 : currentcode = 0

    End Sub
    ''' <summary>
    ''' Value 2 makes cmdUp and cmdDown refuse to move anything until one of the trees gets focus
    ''' again.
    ''' </summary>
    Private Sub frmQDAProject_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        focusmode = 2
    End Sub
    ''' <summary>
    ''' Layout is recomputed from the split panels, because the panels resize with the form but the
    ''' tree views and buttons are placed by hand.
    ''' </summary>
    Private Sub frmQDAProject_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Left = 0 : Me.Top = 0
        trvData.Width = SplitContainer1.Panel1.Width : trvData.Height = SplitContainer1.Panel1.Height - 20
        trvCode.Width = SplitContainer1.Panel2.Width : trvCode.Height = SplitContainer1.Panel2.Height

        cmdDown.Top = 1 : cmdDown.Left = SplitContainer1.Panel1.Width - cmdDown.Width - 5
        cmdUp.Top = 1 : cmdUp.Left = SplitContainer1.Panel1.Width - cmdDown.Width - cmdUp.Width - 10

    End Sub

    ''' <summary>
    ''' Same layout as Resize, so the tree views follow the splitter.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        trvData.Width = SplitContainer1.Panel1.Width : trvData.Height = SplitContainer1.Panel1.Height - 20
        trvCode.Width = SplitContainer1.Panel2.Width : trvCode.Height = SplitContainer1.Panel2.Height

        cmdDown.Top = 1 : cmdDown.Left = SplitContainer1.Panel1.Width - cmdDown.Width - 5
        cmdUp.Top = 1 : cmdUp.Left = SplitContainer1.Panel1.Width - cmdDown.Width - cmdUp.Width - 10

    End Sub
    ''' <summary>
    ''' Recursive preorder walk that appends one entry per node at index rtfno. A child is always
    ''' visited after its parent, so the parent is found by searching the earlier entries. The
    ''' caller must size rtfname, rtftv and rtftree beforehand and reset rtfno to 0.
    ''' </summary>
    Private Sub get_rtfinfo(ByVal tree As TreeNode)
        Dim cnode, i, j, k As Integer
        Dim preparent As String
        On Error GoTo L0

        ' The "#" prefix is what set_prjtree and the project file use to tell folders from files,
        ' since only text is stored.
        If isfolder(tree.Name) = True Then
            rtfname(rtfno) = "#" & tree.Text
            rtftv(rtfno) = tree.Name
        Else
            rtfname(rtfno) = tree.Text
            rtftv(rtfno) = tree.Name
        End If
        ' The search runs backwards and matches on Name, which is unique because every node Name
        ' carries a fresh g_tvnode number. Example: a root folder with children x and y gives
        ' entries 0, 1 and 2, with rtftree(0, 1) = 1 and rtftree(0, 2) = 1.
        If rtfno > 0 Then
            preparent = tree.Parent.Name
            For j = rtfno - 1 To 0 Step -1
                If preparent = rtftv(j) Then
                    rtftree(j, rtfno) = 1
                    Exit For
                End If
            Next j
        End If
        ' The index is advanced before recursing so that the children's parent search can see this
        ' node's entry.
        rtfno = rtfno + 1
        k = tree.GetNodeCount(False)
        If k = 0 Then
            Exit Sub
        End If
        For j = 0 To k - 1
            get_rtfinfo(tree.Nodes(j))
        Next j
        Exit Sub
' Any error ends this level of the walk silently; the caller then works with whatever entries were
' filled so far.
L0:
    End Sub
    ''' <summary>
    ''' Flattens the file tree from the given node, then builds g_rtfsname as the list of distinct
    ''' entry names. A file placed in several folders appears only once. Mode 0 keeps folder
    ''' entries, and any other mode drops names that ispfolder accepts.
    ''' </summary>
    Public Sub get_rtfdata(ByVal tree As TreeNode, ByVal mode As Integer)
        Dim i, j, k, l As Integer
        ' The arrays are sized from the whole file tree even when the walk starts lower down, so
        ' they always have enough room.
        Dim count As Integer = trvData.GetNodeCount(True)

        ReDim rtfname(count - 1)
        ReDim rtftv(count - 1)
        ReDim rtftree(count - 1, count - 1)
        rtfno = 0
        get_rtfinfo(tree)
        ' Sized for the worst case where every entry is distinct; g_rtfsno tells how many of the
        ' slots are used.
        ReDim g_rtfsname(rtfno - 1)
        g_rtfsno = 0
        For i = 0 To rtfno - 1
            l = 0
            For j = 0 To g_rtfsno - 1
                If rtfname(i) = g_rtfsname(j) Then
                    l = 1
                    Exit For
                End If
            Next j
            If l = 0 Then
                If mode = 0 Then
                    g_rtfsname(g_rtfsno) = rtfname(i)
                    g_rtfsno = g_rtfsno + 1
                Else
                    If ispfolder(rtfname(i)) = False Then
                        g_rtfsname(g_rtfsno) = rtfname(i)
                        g_rtfsno = g_rtfsno + 1
                    End If
                End If
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Same walk as get_rtfinfo, but over the code tree, filling codename, codetv and codetree at
    ''' index codeno.
    ''' </summary>
    Private Sub get_codeinfo(ByVal tree As TreeNode)
        Dim cnode, i, j, k As Integer
        Dim preparent As String
        On Error GoTo L0

        If isfolder(tree.Name) = True Then
            codename(codeno) = "#" & tree.Text
            codetv(codeno) = tree.Name
        Else
            codename(codeno) = tree.Text
            codetv(codeno) = tree.Name
        End If
        If codeno > 0 Then
            preparent = tree.Parent.Name
            For j = codeno - 1 To 0 Step -1
                If preparent = codetv(j) Then
                    codetree(j, codeno) = 1
                    Exit For
                End If
            Next j
        End If
        codeno = codeno + 1
        k = tree.GetNodeCount(False)
        If k = 0 Then
            Exit Sub
        End If
        For j = 0 To k - 1
            get_codeinfo(tree.Nodes(j))
        Next j
        Exit Sub
L0:
    End Sub
    ''' <summary>
    ''' Flattens the code tree for saving; unlike get_rtfdata it builds no distinct-name list.
    ''' </summary>
    Public Sub get_codedata(ByVal tree As TreeNode)
        Dim count As Integer = trvCode.GetNodeCount(True)

        ReDim codename(count - 1)
        ReDim codetv(count - 1)
        ReDim codetree(count - 1, count - 1)
        codeno = 0
        get_codeinfo(tree)
    End Sub
    ''' <summary>
    ''' Rebuilds the file tree from rtfname and rtftree after loading. Every node gets a fresh Name
    ''' from g_tvnode, so rtftv is rebuilt to match the new nodes. Entry 0 becomes the single root.
    ''' </summary>
    Public Sub set_prjtree()
        Dim i, j As Integer
        On Error GoTo L0

        g_message = "ツリービューの設定に問題があります。"
        Dim tnode(rtfno - 1) As TreeNode
        ReDim rtftv(rtfno - 1)
        For i = 0 To rtfno - 1
            tnode(i) = New TreeNode
            ' Folder entries lose their leading "#" and are shown in red, with an "f" Name; the
            ' rest keep their text and get an "a" Name.
            If ispfolder(rtfname(i)) = True Then
                tnode(i).Text = SRight(rtfname(i), Len(rtfname(i)) - 1)
                tnode(i).Name = "f" & Format(g_tvnode, "")
                tnode(i).ForeColor = Color.Red
                rtftv(i) = tnode(i).Name
            Else
                tnode(i).Text = rtfname(i)
                tnode(i).Name = "a" & Format(g_tvnode, "")
                rtftv(i) = tnode(i).Name
            End If
            g_tvnode = g_tvnode + 1
        Next i

        trvData.BeginUpdate()

        ' For each child j, its parent i is found by scanning column j of the matrix, and the
        ' parent is expanded. Example: rtftree(0, 2) = 1 puts tnode(2) under tnode(0).
        For j = 0 To rtfno - 1
            For i = 0 To rtfno - 1
                If rtftree(i, j) = 1 Then
                    tnode(i).Nodes.Add(tnode(j))
                    If tnode(i).IsExpanded = False Then
                        tnode(i).Toggle()
                    End If
                End If
            Next i
        Next j
        ' Only entry 0 is added to the view; entries with no parent in the matrix other than 0
        ' never appear.
        trvData.Nodes.Add(tnode(0))

        trvData.EndUpdate()
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Code-tree version of set_prjtree, rebuilding trvCode from codename and codetree with fresh
    ''' Names and rebuilding codetv to match.
    ''' </summary>
    Public Sub set_codetree()
        Dim i, j As Integer
        On Error GoTo L0

        g_message = "ツリービューの設定に問題があります。"
        Dim tnode(codeno - 1) As TreeNode
        ReDim codetv(codeno - 1)
        For i = 0 To codeno - 1
            tnode(i) = New TreeNode
            If ispfolder(codename(i)) = True Then
                tnode(i).Text = SRight(codename(i), Len(codename(i)) - 1)
                tnode(i).Name = "f" & Format(g_tvnode, "")
                tnode(i).ForeColor = Color.Red
                codetv(i) = tnode(i).Name
            Else
                tnode(i).Text = codename(i)
                tnode(i).Name = "a" & Format(g_tvnode, "")
                codetv(i) = tnode(i).Name
            End If
            g_tvnode = g_tvnode + 1
        Next i

        trvCode.BeginUpdate()

        For j = 0 To codeno - 1
            For i = 0 To codeno - 1
                If codetree(i, j) = 1 Then
                    tnode(i).Nodes.Add(tnode(j))
                    If tnode(i).IsExpanded = False Then
                        tnode(i).Toggle()
                    End If
                End If
            Next i
        Next j
        trvCode.Nodes.Add(tnode(0))

        trvCode.EndUpdate()
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Starts an empty project: releases every loaded document and resets both trees, both
    ''' histories, the project paths and the text window.
    ''' </summary>
    Private Sub M_P_New_Click(sender As Object, e As EventArgs) Handles M_P_New.Click
        Dim i As Integer

        On Error GoTo L0
        g_message = "プロジェクトの新規作成に問題があります。"

        ' The Name counter restarts, so the two new roots get "f0" and "f1".
        g_tvnode = 0
        If g_rtfdno > 0 Then
            For i = 0 To g_rtfdno - 1
                g_rtfdata(i).data.Dispose()
            Next i
        End If
        g_rtfdno = 0

        trvData.Nodes.Clear()
        trvData.Nodes.Add("ファイルツリー")
        trvData.Nodes(0).Name = "f" & Format(g_tvnode, "")
        g_tvnode = g_tvnode + 1
        trvCode.Nodes.Clear()
        trvCode.Nodes.Add("コードツリー")
        trvCode.Nodes(0).Name = "f" & Format(g_tvnode, "")
        g_tvnode = g_tvnode + 1

        ' Both tree histories are seeded here.
        currentdata = 0 : lastdata = 0 : set_prevdata(0)
        currentcode = 0 : lastcode = 0 : set_prevdata(1)

        ' Empty paths make Save (M_P_ASave) refuse to write until Save As has chosen a file.
        g_prjfolder = "" : g_prjfile = "" : g_prjpath = ""
        Me.Text = "NewProject.prj"
        ' g_crtfno = -1 means no document is open; the save and search code checks g_crtfno >= 0
        ' before copying the editor back.
        g_crtfno = -1 : g_crtfname = ""
        If IsNothing(g_frmQDAText) = True Then
            g_frmQDAText = New frmQDAText
        End If
        g_frmQDAText.tchanged = False
        g_frmQDAText.rtbData.Text = ""
        g_frmQDAText.rtbCode.Text = ""
        g_frmQDAText.lblFile.Text = "NewFile.rtf"

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Loads a project file. The file holds, in order: the file-tree entry count, its names, its
    ''' parent matrix row by row, then the same three parts for the code tree. Each distinct
    ''' document named in the file tree is loaded from the project folder into its own RichTextBox.
    ''' The trees, histories and text window are then reset.
    ''' </summary>
    Private Sub M_P_Open_Click(sender As Object, e As EventArgs) Handles M_P_Open.Click
        Dim i, j As Integer
        On Error GoTo L0

        g_message = "プロジェクトの読み込みに問題があります。"

        OpenFileDialog1.Filter =
            "プロジェクトファイル(*.prj)|*.prj|すべてのファイル(*.*)|*.*"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            'ファイル名が取得できたとき
            g_prjpath = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        Dim k As Integer
        ' The path is split at the last backslash, and the folder keeps that backslash so document
        ' names can simply be appended. Example: "C:\p\a.prj" gives k = 5, folder "C:\p\" and file
        ' "a.prj".
        k = InStrRev(g_prjpath, "\")
        g_prjfolder = SLeft(g_prjpath, k)
        g_prjfile = SRight(g_prjpath, Len(g_prjpath) - k)
        Dim emsgflag As Integer = 0
        ' The previous project's buffers are released before g_rtfdata is reallocated for the new
        ' one.
        If g_rtfdno > 0 Then
            For i = 0 To g_rtfdno - 1
                g_rtfdata(i).data.Dispose()
            Next i
        End If
        ' File number 1 is fixed; the error handler closes it so a failed read does not leave it
        ' open.
        FileOpen(1, g_prjpath, OpenMode.Input)
        g_rtfdno = 0
        Input(1, rtfno)
        ReDim rtfname(rtfno - 1)
        ReDim rtftree(rtfno - 1, rtfno - 1)
        ' Sized by the entry count, which includes folders, so it has room even when every entry
        ' is a distinct file.
        ReDim g_rtfdata(rtfno - 1)
        For i = 0 To rtfno - 1
            Input(1, rtfname(i))
            Dim kflag2 As Integer
            If ispfolder(rtfname(i)) = False Then
                kflag2 = 0
                ' Only the first entry with a given file name is loaded, so a document filed in
                ' several folders shares one buffer.
                For j = 0 To g_rtfdno - 1
                    If g_rtfdata(j).fname = rtfname(i) Then
                        kflag2 = 1
                        Exit For
                    End If
                Next j
                If kflag2 = 0 Then

                    g_rtfdata(g_rtfdno).fname = rtfname(i)
                    g_rtfdata(g_rtfdno).changed = False
                    g_rtfdata(g_rtfdno).data = New RichTextBox()
                    g_rtfdata(g_rtfdno).data.LoadFile(g_prjfolder & rtfname(i))
                    ' The form-feed warning is shown at most once per open, via emsgflag, however
                    ' many documents contain form feeds.
                    k = InStr(1, g_rtfdata(g_rtfdno).data.Text, ControlChars.FormFeed)
                    If k > 0 And emsgflag = 0 Then
                        emsgflag = 1
                        MsgBox("改ページ部分はすべて<\p>で置き換えます。", MsgBoxStyle.Exclamation)
                    End If
                    ' A return of 1 from change_rtf marks the buffer as changed, so the next save
                    ' writes the converted document back to disk.
                    Dim kflag As Integer = change_rtf(g_rtfdata(g_rtfdno).data,
                                    ControlChars.FormFeed, "<\p>")
                    If kflag = 1 Then
                        g_rtfdata(g_rtfdno).changed = True
                    End If
                    g_rtfdno = g_rtfdno + 1
                End If
            End If
        Next i
        ' Trims g_rtfdata to the documents actually loaded; after this, g_rtfdno equals its
        ' length.
        ReDim Preserve g_rtfdata(g_rtfdno - 1)

        ' The matrix is read row by row, matching the way the save handlers write one row per
        ' line.
        For i = 0 To rtfno - 1
            For j = 0 To rtfno - 1
                Input(1, rtftree(i, j))
            Next j
        Next i

        Input(1, codeno)
        ReDim codename(codeno - 1)
        ReDim codetree(codeno - 1, codeno - 1)
        For i = 0 To codeno - 1
            Input(1, codename(i))
        Next i
        For i = 0 To codeno - 1
            For j = 0 To codeno - 1
                Input(1, codetree(i, j))
            Next j
        Next i
        FileClose(1)

        ' The views are rebuilt from the arrays just read, and each root is selected so later
        ' handlers that use SelectedNode have a node to work with.
        trvData.Nodes.Clear()
        set_prjtree()
        trvData.SelectedNode = trvData.Nodes(0)
        trvCode.Nodes.Clear()
        set_codetree()
        trvCode.SelectedNode = trvCode.Nodes(0)
        ' The loaded trees become snapshot 0 of each history, so undo cannot go back past the
        ' opened state.
        currentdata = 0 : lastdata = 0
        currentcode = 0 : lastcode = 0
        set_prevdata(0) : set_prevdata(1)
        ' Sorting with mode 1 keeps the saved order but groups leaves before folders at every
        ' level.
        node_allsort(trvData.Nodes(0))
        node_allsort(trvCode.Nodes(0))
        lblProject.Text = g_prjfile
        g_crtfno = -1 : g_crtfname = ""
        If IsNothing(g_frmQDAText) = True Then
            g_frmQDAText = New frmQDAText
        End If
        g_frmQDAText.tchanged = False
        g_frmQDAText.rtbData.Text = ""
        g_frmQDAText.rtbCode.Text = ""
        g_frmQDAText.lblFile.Text = "NewFile.rtf"
        ' The code tree's root becomes the pointer node, so a mouse action before any hover still
        ' has a node in selnode.
        pselnode = trvCode.SelectedNode

        Exit Sub
L0:
        FileClose(1)

        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Overwrites the current project file. It flattens both trees, writes them in the format
    ''' M_P_Open reads, copies unsaved editor text into its buffer, then writes out changed
    ''' documents.
    ''' </summary>
    Private Sub M_P_ASave_Click(sender As Object, e As EventArgs) Handles M_P_ASave.Click
        Dim i, j, k As Integer
        On Error GoTo L0
        g_message = "ファイルの書き込みに問題があります。"
        ' With no file name yet, the handler jumps to the error box, asking the user to use Save
        ' As first.
        If g_prjfile = "" Then
            g_message = "名前を付けて保存して下さい"
            GoTo L0
        End If

        get_rtfdata(trvData.Nodes(0), 0)
        get_codedata(trvCode.Nodes(0))

        FileOpen(1, (g_prjpath), OpenMode.Output)

        ' Counts and matrix cells go through Format, names through Print with a trailing comma;
        ' each section's last field uses PrintLine. Example: a root folder with one file child
        ' gives the lines "2", "#ファイルツリー,a.rtf", "0,1", "0,0".
        PrintLine(1, Format(rtfno, ""))
        For i = 0 To rtfno - 1
            If i = rtfno - 1 Then
                PrintLine(1, rtfname(i))
            Else
                Print(1, rtfname(i) & ",")
            End If
        Next i

        For i = 0 To rtfno - 1
            For j = 0 To rtfno - 1
                If j = rtfno - 1 Then
                    PrintLine(1, Format(rtftree(i, j), ""))
                Else
                    Print(1, rtftree(i, j) & ",")
                End If
            Next j
        Next i
        PrintLine(1, Format(codeno, ""))
        For i = 0 To codeno - 1
            If i = codeno - 1 Then
                PrintLine(1, codename(i))
            Else
                Print(1, codename(i) & ",")
            End If
        Next i
        For i = 0 To codeno - 1
            For j = 0 To codeno - 1
                If j = codeno - 1 Then
                    PrintLine(1, Format(codetree(i, j), ""))
                Else
                    Print(1, codetree(i, j) & ",")
                End If
            Next j
        Next i
        FileClose(1)
        ' The open document's edits live only in the text window until they are copied into its
        ' buffer, so this copy must run before the loop that writes buffers.
        If IsNothing(g_frmQDAText) = False Then
            If g_frmQDAText.tchanged = True And g_crtfno >= 0 Then
                g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf
                g_rtfdata(g_crtfno).changed = True
            End If
        End If
        ' A buffer is written only if it is changed and its file name still occurs in the file
        ' tree; documents removed from the tree keep their buffer but are not written.
        For i = 0 To g_rtfdno - 1
            k = 0
            For j = 0 To rtfno - 1
                If g_rtfdata(i).fname = rtfname(j) Then
                    k = 1
                    Exit For
                End If
            Next j
            If k = 1 Then
                If g_rtfdata(i).changed = True Then
                    g_rtfdata(i).data.SaveFile(g_prjfolder & g_rtfdata(i).fname)
                End If
            End If
        Next i

        Exit Sub
L0:
        FileClose(1)
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Save As: asks for a path, makes its folder the project folder, writes the project file in
    ''' the same format as M_P_ASave and writes document buffers into that folder.
    ''' </summary>
    Private Sub M_P_Save_Click(sender As Object, e As EventArgs) Handles M_P_Save.Click
        Dim i, j As Integer
        On Error GoTo L0

        g_message = "ファイルの書き込みに問題があります。"

        SaveFileDialog1.Filter =
            "プロジェクトファイル(*.prj)|*.prj|すべてのファイル(*.*)|*.*"

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            'ファイル名が取得できたとき
            g_prjpath = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' The old folder is kept so that, if the folder changes, every document can be written to
        ' the new location and the project stays complete there.
        Dim oldfolder As String = g_prjfolder
        Dim k As Integer : k = InStrRev(g_prjpath, "\") : g_prjfolder = SLeft(g_prjpath, k)
        g_prjfile = SRight(g_prjpath, Len(g_prjpath) - k)
        get_rtfdata(trvData.Nodes(0), 0)
        get_codedata(trvCode.Nodes(0))

        FileOpen(1, (g_prjpath), OpenMode.Output)

        PrintLine(1, Format(rtfno, ""))
        For i = 0 To rtfno - 1
            If i = rtfno - 1 Then
                PrintLine(1, rtfname(i))
            Else
                Print(1, rtfname(i) & ",")
            End If
        Next i

        For i = 0 To rtfno - 1
            For j = 0 To rtfno - 1
                If j = rtfno - 1 Then
                    PrintLine(1, Format(rtftree(i, j), ""))
                Else
                    Print(1, rtftree(i, j) & ",")
                End If
            Next j
        Next i
        PrintLine(1, Format(codeno, ""))
        For i = 0 To codeno - 1
            If i = codeno - 1 Then
                PrintLine(1, codename(i))
            Else
                Print(1, codename(i) & ",")
            End If
        Next i
        For i = 0 To codeno - 1
            For j = 0 To codeno - 1
                If j = codeno - 1 Then
                    PrintLine(1, Format(codetree(i, j), ""))
                Else
                    Print(1, codetree(i, j) & ",")
                End If
            Next j
        Next i
        FileClose(1)
        Me.Text = g_prjfile
        ' Changed documents are written into the chosen folder, and every document is written
        ' there when the folder differs from the previous one.
        If IsNothing(g_frmQDAText) = False AndAlso g_frmQDAText.tchanged = True AndAlso g_crtfno >= 0 Then
            g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf
            g_rtfdata(g_crtfno).changed = True
        End If
        For i = 0 To g_rtfdno - 1
            If g_rtfdata(i).changed = True Or g_prjfolder <> oldfolder Then
                g_rtfdata(i).data.SaveFile(g_prjfolder & g_rtfdata(i).fname)
            End If
        Next i
        lblProject.Text = g_prjfile
        Exit Sub
L0:
        FileClose(1)

        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Opens a loaded document in the text window. Mode 0 takes the name from the selected
    ''' file-tree node, and any other mode takes it from g_dragstring, which is then cleared.
    ''' Unsaved edits of the document being left are stored in its buffer before the switch.
    ''' </summary>
    Public Sub file_search(ByVal mode As Integer)
        Dim findex, i As Integer
        Dim sdata As String
        On Error GoTo L0

        g_message = "ファイルの表示に問題があります。"
        If mode = 0 Then
            ' Selecting a folder does nothing, since only leaves name documents.
            If isfolder(trvData.SelectedNode.Name) = True Then
                Exit Sub
            End If
            sdata = trvData.SelectedNode.Text
        Else
            sdata = g_dragstring
            g_dragstring = ""
        End If
        ' Matching is by file name against the loaded buffers; a name with no buffer shows an
        ' error and changes nothing.
        findex = -1
        For i = 0 To g_rtfdno - 1
            If sdata = g_rtfdata(i).fname Then
                findex = i
                Exit For
            End If
        Next i
        If findex = -1 Then
            g_message = "読み込まれているファイルではありません。"
            GoTo L0
        Else
            ' A new text window has nothing to save back, so the document is loaded straight into
            ' it.
            If IsNothing(g_frmQDAText) = True Then
                g_frmQDAText = New frmQDAText
                g_crtfno = findex : g_crtfname = g_rtfdata(findex).fname
                g_frmQDAText.rtbData.Rtf = g_rtfdata(findex).data.Rtf
                g_frmQDAText.set_codedata()
                g_frmQDAText.tchanged = False
                g_frmQDAText.lblFile.Text = g_crtfname
            Else
                ' Choosing the document that is already open neither reloads it nor drops its
                ' unsaved edits.
                If g_crtfname <> g_rtfdata(findex).fname Then
                    If g_crtfno >= 0 And g_frmQDAText.tchanged = True Then
                        g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf
                        g_rtfdata(g_crtfno).changed = True
                    End If
                    g_crtfno = findex : g_crtfname = g_rtfdata(findex).fname
                    g_frmQDAText.rtbData.Rtf = g_rtfdata(findex).data.Rtf
                    g_frmQDAText.set_codedata()
                    g_frmQDAText.tchanged = False
                    g_frmQDAText.lblFile.Text = g_crtfname
                    g_frmQDAText.set_newprev()
                End If
            End If
            g_frmQDAText.set_newprev()
        End If

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub M_F_Search_Click(sender As Object, e As EventArgs) Handles M_F_Search.Click
        file_search(0)
    End Sub

    ''' <summary>
    ''' Files the open document under the selected file-tree folder as a new leaf, using the
    ''' document's name as the node text. The name must be set (the document saved) first, and the
    ''' same name may not appear twice in one folder.
    ''' </summary>
    Private Sub M_F_DAdd_Click(sender As Object, e As EventArgs) Handles M_F_DAdd.Click
        Dim i, j As Integer
        Dim ntv As String
        On Error GoTo L1

        If trvData.Focused = False Then
            Exit Sub
        End If

        If g_crtfname = "" Then
            g_message = "ファイル名が決まっていません。最初に名前を付けてファイルを保存して下さい。"
            GoTo L1
        End If
        ntv = trvData.SelectedNode.Name
        If isfolder(ntv) = True Then
            Dim fnode As TreeNode
            Dim ncount As Integer = trvData.SelectedNode.GetNodeCount(False)
            j = 0
            For i = 0 To ncount - 1
                If g_crtfname = trvData.SelectedNode.Nodes(i).Text Then
                    j = 1
                    Exit For
                End If
            Next i
            ' Even when the add is refused as a duplicate, unsaved edits are first stored in the
            ' document's buffer.
            If j = 1 And g_crtfno < g_rtfdno Then
                If g_frmQDAText.tchanged = True Then
                    g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf
                    g_rtfdata(g_crtfno).changed = True
                End If
                g_message = "フォルダ内に同じ名前のファイルがあります。"
                GoTo L1
            End If
            ' The leaf gets a fresh "a" Name, so the same document can appear in several folders
            ' and each node stays unique.
            fnode = New TreeNode(g_crtfname)
            fnode.Name = "a" & Format(g_tvnode, "")
            g_tvnode = g_tvnode + 1
            trvData.SelectedNode.Nodes.Add(fnode)
            set_prevdata(0)

        Else
            g_message = "フォルダ以外には追加できません。"
            GoTo L1
        End If

        Exit Sub
L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Removes the selected node and its subtree from the given tree, refusing the root. The tree
    ''' is identified by comparing its root text with the file tree's root text, and that decides
    ''' which history receives the snapshot.
    ''' </summary>
    Private Sub del_node(ByVal trv As TreeView)
        On Error GoTo L0
        g_message = "ノードの消去に問題があります。"

        If trv.Focused = False Then
            Exit Sub
        End If
        If trv.SelectedNode.Name = trv.Nodes(0).Name Then
            g_message = "ルートフォルダは消せません。"
            GoTo L0
        End If

        Dim snode As String = trv.SelectedNode.Name
        trv.Nodes.Remove(trv.SelectedNode)
        If trv.Nodes(0).Text = trvData.Nodes(0).Text Then
            set_prevdata(0)
        Else
            set_prevdata(1)
        End If
        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Adds a red folder named "新規フォルダ" under the selected node, expands that node and records a
    ''' snapshot for the tree the node belongs to.
    ''' </summary>
    Private Sub add_node(ByVal trv As TreeView)
        On Error GoTo L0

        g_message = "ノードの追加に問題があります。(add_node)"

        Dim snode As String = trv.SelectedNode.Name
        Dim fnode As TreeNode = New TreeNode("新規フォルダ")
        fnode.Name = "f" & Format(g_tvnode, "")
        fnode.ForeColor = Color.Red
        g_tvnode = g_tvnode + 1
        trv.SelectedNode.Nodes.Add(fnode)
        If trv.SelectedNode.IsExpanded = False Then
            trv.SelectedNode.Toggle()
        End If
        If trv.Nodes(0).Text = trvData.Nodes(0).Text Then
            set_prevdata(0)
        Else
            set_prevdata(1)
        End If
        Exit Sub

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub M_F_FAdd_Click(sender As Object, e As EventArgs) Handles M_F_FAdd.Click
        If trvData.Focused = False Then
            Exit Sub
        End If
        add_node(trvData)

    End Sub
    ''' <summary>
    ''' Builds a new subtree from a treedata snapshot, giving every node a fresh Name from g_tvnode.
    ''' Paste and Ctrl-drag use this, so copies never share Names with the original nodes. Entry 0
    ''' is the returned root; on error it returns Nothing and only sets g_message.
    ''' </summary>
    Private Function make_newnode(ByVal tdata As treedata) As TreeNode
        Dim i, j As Integer
        On Error GoTo L0

        Dim wnodeno As Integer = tdata.no
        Dim wnode(wnodeno - 1) As TreeNode
        For i = 0 To wnodeno - 1
            wnode(i) = New TreeNode
            ' Snapshot texts follow the same "#" folder convention as the project file, and the
            ' marker is stripped here.
            If ispfolder(tdata.text(i)) = True Then
                wnode(i).Text = SRight(tdata.text(i), Len(tdata.text(i)) - 1)
                wnode(i).Name = "f" & Format(g_tvnode, "")
                If wnode(i).IsExpanded = False Then
                    wnode(i).Toggle()
                End If
            Else
                wnode(i).Text = tdata.text(i)
                wnode(i).Name = "a" & Format(g_tvnode, "")
            End If
            g_tvnode = g_tvnode + 1
        Next i

        ' Parent links are applied the same way as in set_prjtree: for child j, each i with
        ' tree(i, j) = 1 takes it.
        For j = 0 To wnodeno - 1
            For i = 0 To wnodeno - 1
                If tdata.tree(i, j) = 1 Then
                    wnode(i).Nodes.Add(wnode(j))
                End If
            Next i
        Next j
        node_allsort(wnode(0))
        Return wnode(0)

L0:

        g_message = "つりーの作成に問題があります。(make_newnode)"
        Return (Nothing)

    End Function

    ''' <summary>
    ''' Replaces a whole tree from a snapshot. When sel is 0, nodes get fresh Names; otherwise they
    ''' keep the Names stored in the snapshot, which the undo and redo handlers use so restored
    ''' nodes match their earlier snapshots. Mode 0 targets the file tree and any other mode the
    ''' code tree. Errors only set g_message.
    ''' </summary>
    Private Sub make_tree(ByVal tdata As treedata, ByVal sel As Integer, ByVal mode As Integer)

        Dim i, j As Integer
        On Error GoTo L0

        Dim wnodeno As Integer = tdata.no
        Dim wnode(wnodeno - 1) As TreeNode
        ReDim rtftv(wnodeno - 1)
        For i = 0 To wnodeno - 1
            wnode(i) = New TreeNode
            If sel = 0 Then
                If ispfolder(tdata.text(i)) = True Then
                    wnode(i).Text = SRight(tdata.text(i), Len(tdata.text(i)) - 1)
                    wnode(i).Name = "f" & Format(g_tvnode, "")
                    If wnode(i).IsExpanded = False Then
                        wnode(i).Toggle()
                    End If
                Else
                    wnode(i).Text = tdata.text(i)
                    wnode(i).Name = "a" & Format(g_tvnode, "")
                End If
                g_tvnode = g_tvnode + 1
            Else
                If ispfolder(tdata.text(i)) = True Then
                    wnode(i).Text = SRight(tdata.text(i), Len(tdata.text(i)) - 1)
                    wnode(i).Name = tdata.name(i)
                    If wnode(i).IsExpanded = False Then
                        wnode(i).Toggle()
                    End If
                Else
                    wnode(i).Text = tdata.text(i)
                    wnode(i).Name = tdata.name(i)
                End If
            End If
        Next i

        ' The views are cleared before the rebuild and the root is selected, so handlers that read
        ' SelectedNode afterwards have a node to work with.
        If mode = 0 Then
            trvData.Nodes.Clear()
            trvData.BeginUpdate()
            For j = 0 To wnodeno - 1
                For i = 0 To wnodeno - 1
                    If tdata.tree(i, j) = 1 Then
                        wnode(i).Nodes.Add(wnode(j))
                    End If
                Next i
            Next j
            trvData.Nodes.Add(wnode(0))
            trvData.SelectedNode = wnode(0)
            trvData.EndUpdate()
        Else
            trvCode.Nodes.Clear()
            trvCode.BeginUpdate()
            For j = 0 To wnodeno - 1
                For i = 0 To wnodeno - 1
                    If tdata.tree(i, j) = 1 Then
                        wnode(i).Nodes.Add(wnode(j))
                    End If
                Next i
            Next j
            ' Only the code tree is regrouped (leaves before folders) after a restore; the file
            ' tree keeps the snapshot's order.
            node_allsort(wnode(0))
            trvCode.Nodes.Add(wnode(0))
            trvCode.SelectedNode = wnode(0)
            trvCode.EndUpdate()
        End If
        Exit Sub

L0:

        g_message = "ツリーの作成に問題があります。(make_tree)"

    End Sub

    ''' <summary>
    ''' Records the current state of one tree (mode 0 file tree, otherwise code tree) at the current
    ''' history index and makes it the newest. Setting last to the written index and resizing the
    ''' array to current + 1 drops any redo steps beyond it. Example: three snapshots, one undo
    ''' (current 2), then an edit overwrites slot 2 and shrinks the array to three slots.
    ''' </summary>
    Private Sub set_prevdata(ByVal mode As Integer)

        If mode = 0 Then
            get_treedata(trvData.Nodes(0), prevdata(currentdata))
            lastdata = currentdata
            currentdata = currentdata + 1
            ReDim Preserve prevdata(currentdata)
        Else
            get_treedata(trvCode.Nodes(0), prevcode(currentcode))
            lastcode = currentcode
            currentcode = currentcode + 1
            ReDim Preserve prevcode(currentcode)
        End If

    End Sub
    ''' <summary>
    ''' Cut removes the node from the view at once and keeps the removed node as the paste source;
    ''' the root is refused by its fixed text.
    ''' </summary>
    Private Sub M_F_Cut_Click(sender As Object, e As EventArgs) Handles M_F_Cut.Click

        On Error GoTo L0

        If trvData.Focused = False Then
            Exit Sub
        End If

        If trvData.SelectedNode.Text = "ファイルツリー" Then
            g_message = "ルートフォルダは移動できません。"
            GoTo L0
        End If

        pastefnode = trvData.SelectedNode
        trvData.Nodes.Remove(trvData.SelectedNode)
        set_prevdata(0)
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Pastes a fresh copy of the last cut or copied file-tree node. Because a new copy is built
    ''' each time, the same clipboard node can be pasted repeatedly.
    ''' </summary>
    Private Sub M_F_Paste_Click(sender As Object, e As EventArgs) Handles M_F_Paste.Click
        If trvData.Focused = False Then
            Exit Sub
        End If
        If IsNothing(pastefnode) = True Then
            Exit Sub
        End If
        Dim appnode As TreeNode
        Dim paste_tdata As treedata
        ReDim paste_tdata.text(0)
        ReDim paste_tdata.name(0)
        ReDim paste_tdata.tree(0, 0)
        get_treedata(pastefnode, paste_tdata) 'ノードにテキストデータ、コードを取り込む
        ' The copy is rebuilt from the snapshot with new Names rather than adding pastefnode
        ' itself, which may still sit in the tree after Copy.
        Dim newnode As TreeNode = make_newnode(paste_tdata)
        ' A folder receives the copy as a child; for a leaf, the copy goes into the leaf's parent.
        If isfolder(trvData.SelectedNode.Name) = True Then
            trvData.SelectedNode.Nodes.Add(newnode)
        Else
            appnode = trvData.SelectedNode.Parent
            appnode.Nodes.Add(newnode)
        End If
        ' When the selected node is a leaf with no children, node_sort works on its parent, which
        ' is the folder that received the copy.
        node_sort(trvData.SelectedNode, 1)
        set_prevdata(0)

    End Sub
    Private Sub M_F_Delete_Click(sender As Object, e As EventArgs) Handles M_F_Delete.Click
        If trvData.Focused = False Then
            Exit Sub
        End If
        del_node(trvData)

    End Sub
    Private Sub code_search()
        Dim i, j, k, l, n, x4, x5, y4, y5, m, t, c As Integer
        Dim x As String
        Dim y4s, y5s, x4s, x5s, y4e, y5e, x4e, x5e As String
        Dim cnolist() As String
        Dim nolist As Integer
        Dim nlist() As String

        On Error GoTo L0

        g_message = "コード検索に問題があります。"

        If isfolder(trvCode.SelectedNode.Name) = True Then
            Call get_nodename(trvCode.SelectedNode)
            nolist = g_nodeno
            ReDim nlist(nolist - 1)
            For i = 0 To nolist - 1
                nlist(i) = g_nodename(i)
            Next i
        Else
            nolist = 1
            ReDim nlist(nolist - 1)
            nlist(0) = trvCode.SelectedNode.Text
        End If

        ' The open document's edits are copied into its buffer first, so the search sees text that
        ' is not yet saved.
        If IsNothing(g_frmQDAText) = False Then
            If g_crtfno < g_rtfdno And g_crtfno >= 0 Then
                g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf
                g_rtfdata(g_crtfno).changed = True
            End If
        End If
        j = 0
        ' The inner loops stop adding once j reaches 1000; the 5001 slots leave room for the
        ' headings and blank lines added outside those loops.
        ReDim cnolist(5000)
        For k = 0 To nolist - 1
            x = nlist(k)
            ' The file list is recomputed for each code from the current file-tree selection; it
            ' depends only on that selection, not on the code.
            Call get_nodename(trvData.SelectedNode)
            y4s = "<@" & x & ">" : y5s = "<" & x & "@>" : y4e = "<#" & x & ">" : y5e = "<" & x & "#>"
            cnolist(j) = "コード <" & x & "> 検索結果" : j = j + 1
            For i = 0 To g_nodeno - 1
                m = -1
                For l = 0 To g_rtfdno - 1
                    m = -1
                    If g_nodename(i) = g_rtfdata(l).fname Then
                        m = l
                        Exit For
                    End If
                Next l
                ' Names from the file tree with no loaded buffer (m stays -1), such as folder
                ' names, are skipped.
                If m >= 0 Then

                    ' Word wrap is switched off during the scan so GetLineFromCharIndex counts
                    ' lines by line breaks rather than by wrapped display lines; it is switched
                    ' back on afterwards.
                    y4 = Len(y4s) : g_rtfdata(m).data.WordWrap = False
                    x4 = g_rtfdata(m).data.Find(y4s, 0, RichTextBoxFinds.None)
                    x5 = g_rtfdata(m).data.Find(y5s, 0, RichTextBoxFinds.None)
                    ' A pair counts only when the start tag comes before the end tag; an end tag
                    ' first, or a missing tag (-1), ends the scan for this file.
                    If x4 >= 0 And x4 < x5 Then
                        c = 1 : cnolist(j) = ControlChars.Lf & "【" & g_rtfdata(m).fname & "】" : j = j + 1
                        Do While x4 >= 0 And x4 < x5 And j < 1000
                            t = g_rtfdata(m).data.GetLineFromCharIndex(x4) + 1
                            cnolist(j) = Format(t, "") & "行目から" : c = c + 1 : j = j + 1
                            ' The selection spans the text between the tags. Example: in
                            ' "ab<@x>hello<x@>", x4 = 2, y4 = 4 and x5 = 11, so the selection
                            ' starts at 6 with length 5 and gives "hello".
                            g_rtfdata(m).data.Select(x4 + y4, x5 - x4 - y4)
                            cnolist(j) = g_rtfdata(m).data.SelectedText : j = j + 1
                            ' Both searches resume just after the end tag found, so each pair is
                            ' read once and the next pair is found in order.
                            x4 = g_rtfdata(m).data.Find(y4s, x5 + 1, RichTextBoxFinds.None)
                            x5 = g_rtfdata(m).data.Find(y5s, x5 + 1, RichTextBoxFinds.None)
                        Loop
                    End If

                    y4 = Len(y4e)
                    x4 = g_rtfdata(m).data.Find(y4e, 0, RichTextBoxFinds.None)
                    x5 = g_rtfdata(m).data.Find(y5e, 0, RichTextBoxFinds.None)
                    If x4 >= 0 And x4 < x5 Then
                        cnolist(j) = "コメント" : j = j + 1
                        Do While x4 >= 0 And x4 < x5 And j < 1000
                            g_rtfdata(m).data.Select(x4 + y4, x5 - x4 - y4)
                            cnolist(j) = g_rtfdata(m).data.SelectedText
                            j = j + 1
                            x4 = g_rtfdata(m).data.Find(y4e, x5 + 1, RichTextBoxFinds.None)
                            x5 = g_rtfdata(m).data.Find(y5e, x5 + 1, RichTextBoxFinds.None)
                        Loop
                    End If
                    g_rtfdata(m).data.WordWrap = True
                End If
            Next i
            ' A blank entry separates the results of one code from the next.
            cnolist(j) = "" : j = j + 1
        Next k
        ReDim Preserve cnolist(j - 1)
        ' Any previous result window is disposed and a new one is made, so results are never
        ' appended to an old list.
        If IsNothing(g_frmQDAResult) = False Then
            g_frmQDAResult.Dispose()
        End If
        g_frmQDAResult = New frmQDAResult

        For i = 0 To j - 1
            ' Each entry is added by replacing the empty selection, which appends it with a line
            ' feed after it.
            g_frmQDAResult.rtbData.SelectedText = cnolist(i) & ControlChars.Lf
        Next i

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Collects, for each code get_nodename returns under the selected code-tree node, all comment
    ''' texts (between "&lt;#x&gt;" and "&lt;x#&gt;") found in the documents under the selected
    ''' file-tree node. Each codecomdata entry becomes the code name followed by "&amp;" and each
    ''' comment. Errors only set g_message, so the caller carries on with whatever was gathered.
    ''' </summary>
    Private Sub code_comment()
        Dim fname, sdata As String
        Dim i, j, k, m, x4, x5, y4, y5, t As Integer
        Dim y4s, y5s As String
        On Error GoTo L0


        Call get_nodename(trvCode.SelectedNode)
        codecomno = g_nodeno
        Dim clist(codecomno - 1) As String
        For j = 0 To codecomno - 1
            clist(j) = g_nodename(j)
        Next j
        ReDim codecomdata(codecomno - 1)
        For i = 0 To codecomno - 1
            codecomdata(i) = clist(i)
        Next i
        ' Unsaved editor text is copied into its buffer first, so comments added since the last
        ' save are included.
        If IsNothing(g_frmQDAText) = False Then
            If g_crtfno < g_rtfdno And g_crtfno >= 0 Then
                g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf
                g_rtfdata(g_crtfno).changed = True
            End If
        End If

        For k = 0 To codecomno - 1

            fname = clist(k)
            Call get_nodename(trvData.SelectedNode)

            y4s = "<#" & fname & ">" : y5s = "<" & fname & "#>"
            For j = 0 To g_nodeno - 1

                m = -1
                For i = 0 To g_rtfdno - 1
                    m = -1
                    If g_nodename(j) = g_rtfdata(i).fname Then
                        m = i
                        Exit For
                    End If
                Next i
                If m >= 0 Then
                    y4 = Len(y4s) : g_rtfdata(m).data.WordWrap = False
                    x4 = g_rtfdata(m).data.Find(y4s, 0, RichTextBoxFinds.None)
                    x5 = g_rtfdata(m).data.Find(y5s, 0, RichTextBoxFinds.None)
                    If x4 >= 0 And x4 < x5 Then
                        Do While x4 >= 0 And x4 < x5 And t < 1000
                            g_rtfdata(m).data.Select(x4 + y4, x5 - x4 - y4)
                            ' Comments are joined with "&", and set_graphic later splits each
                            ' entry on that character to get its text lines.
                            codecomdata(k) = codecomdata(k) & "&" & g_rtfdata(m).data.SelectedText
                            x4 = g_rtfdata(m).data.Find(y4s, x5 + 1, RichTextBoxFinds.None)
                            x5 = g_rtfdata(m).data.Find(y5s, x5 + 1, RichTextBoxFinds.None)
                        Loop
                    End If
                    g_rtfdata(m).data.WordWrap = True
                End If
            Next j
            ' change_string is given Lf and "&" after all files have been scanned, so the line
            ' breaks inside the gathered comments are handled by the same "&" splitting.
            codecomdata(k) = change_string(codecomdata(k), ControlChars.Lf, "&")
        Next k

        Exit Sub
L0:
        g_message = "コード検索に問題があります。(code_comment)"
    End Sub
    Private Sub M_C_Search_Click(sender As Object, e As EventArgs) Handles M_C_Search.Click
        code_search()
    End Sub
    ''' <summary>
    ''' Adds a code leaf under the selected code-tree node, with a name entered in a fresh
    ''' frmQDACode. It refuses an empty name or one already used by a sibling, then records a
    ''' code-tree snapshot.
    ''' </summary>
    Private Sub M_C_CAdd_Click(sender As Object, e As EventArgs) Handles M_C_CAdd.Click
        Dim x, y As String
        Dim fnode As TreeNode
        Dim ncount, i, j As Integer
        On Error GoTo L0

        g_message = "コードの登録に問題があります。"

        If trvCode.Focused = False Then
            Exit Sub
        End If

        Dim pnode As TreeNode = trvCode.SelectedNode
        y = pnode.Name

        If IsNothing(g_frmQDACode) = False Then
            g_frmQDACode.Dispose()
        End If
        g_frmQDACode = New frmQDACode

        ' After frmQDACode is constructed, the handler goes on only if g_answer is 1; it resets
        ' g_answer and takes the name from g_editcode.
        If g_answer <> 1 Then
            Exit Sub
        End If
        g_answer = 0
        x = g_editcode
        If Len(x) = 0 Then
            GoTo L0
        End If
        ncount = pnode.GetNodeCount(False)
        j = 0
        For i = 0 To ncount - 1
            If pnode.Nodes(i).Text = x Then
                j = 1
                Exit For
            End If
        Next i
        If j = 1 Then
            g_message = "同じ名前のコードが同じフォルダにあります。"
            GoTo L0
        End If
        fnode = New TreeNode(x)
        fnode.Name = "a" & Format(g_tvnode, "")
        g_tvnode = g_tvnode + 1
        trvCode.SelectedNode.Nodes.Add(fnode)
        ' The open document's text is stored in its buffer and marked changed, so the next save
        ' writes it.
        If IsNothing(g_frmQDAText) = False Then
            If g_crtfno >= 0 Then
                g_rtfdata(g_crtfno).data.Rtf = g_frmQDAText.rtbData.Rtf
                g_rtfdata(g_crtfno).changed = True
            End If
        End If
        set_prevdata(1)
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)
    End Sub
    Private Sub M_C_FAdd_Click(sender As Object, e As EventArgs) Handles M_C_FAdd.Click
        If trvCode.Focused = False Then
            Exit Sub
        End If
        add_node(trvCode)

    End Sub
    ''' <summary>
    ''' Code-tree version of M_F_Cut: the root is refused by its fixed text, the node is removed and
    ''' kept in pastecnode, and a snapshot is recorded.
    ''' </summary>
    Private Sub M_C_Cut_Click(sender As Object, e As EventArgs) Handles M_C_Cut.Click

        On Error GoTo L0

        If trvCode.Focused = False Then
            Exit Sub
        End If
        If trvCode.SelectedNode.Text = "コードツリー" Then
            g_message = "ルートフォルダは移動できません。"
            GoTo L0
        End If
        pastecnode = trvCode.SelectedNode
        trvCode.Nodes.Remove(trvCode.SelectedNode)
        set_prevdata(1)
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Code-tree version of M_F_Paste: a fresh-named copy of pastecnode goes into the selected
    ''' folder, or into the parent of a selected leaf.
    ''' </summary>
    Private Sub M_C_Paste_Click(sender As Object, e As EventArgs) Handles M_C_Paste.Click
        If trvCode.Focused = False Then
            Exit Sub
        End If
        If IsNothing(pastecnode) = True Then
            Exit Sub
        End If
        Dim appnode As TreeNode
        Dim paste_tdata As treedata
        ReDim paste_tdata.text(0)
        ReDim paste_tdata.name(0)
        ReDim paste_tdata.tree(0, 0)
        get_treedata(pastecnode, paste_tdata) 'ノードにテキストデータ、コードを取り込む
        Dim newnode As TreeNode = make_newnode(paste_tdata)
        If isfolder(trvCode.SelectedNode.Name) = True Then
            trvCode.SelectedNode.Nodes.Add(newnode)
        Else
            appnode = trvCode.SelectedNode.Parent
            appnode.Nodes.Add(newnode)
        End If
        node_sort(trvCode.SelectedNode, 1)
        set_prevdata(1)

    End Sub
    Private Sub M_C_Delete_Click(sender As Object, e As EventArgs) Handles M_C_Delete.Click
        If trvCode.Focused = False Then
            Exit Sub
        End If
        del_node(trvCode)
    End Sub
    ''' <summary>
    ''' Handles a drop from another window: adds g_dragstring as a new leaf under the tree's
    ''' selected node, not the node under the pointer. The drag state is cleared whether the drop
    ''' succeeds or fails.
    ''' </summary>
    Private Sub mdragdrop(ByVal trv As TreeView)
        Dim i, j As Integer
        Dim ntv As String
        On Error GoTo L0

        g_message = "ファイルの登録に問題があります。"
        ' "NewFile.rtf" is the label the text window shows for an unsaved document, so such a
        ' document has no file name to file yet.
        If g_dragstring = "NewFile.rtf" Then
            g_message = "文書にファイル名を付けて保存したのち、実行して下さい。"
            GoTo L0
        End If

        Dim pnode As TreeNode = trv.SelectedNode
        ntv = pnode.Name
        Dim ncount As Integer = pnode.GetNodeCount(False)
        j = 0
        ' Only the direct children are checked, so the same name may still appear in other
        ' folders.
        For i = 0 To ncount - 1
            If pnode.Nodes(i).Text = g_dragstring Then
                j = 1
                Exit For
            End If
        Next i
        If j = 1 Then
            g_message = "フォルダ内に同じ名前のノードがあります。"
            GoTo L0
        End If

        Dim fnode As TreeNode = New TreeNode(g_dragstring)
        fnode.Name = "a" & Format(g_tvnode, "")
        g_tvnode = g_tvnode + 1
        pnode.Nodes.Add(fnode)
        If pnode.IsExpanded = False Then
            pnode.Toggle()
        End If
        g_qdadragmode = 0
        g_dragstring = ""
        node_sort(pnode, 1)
        ' The tree is identified by its root text, which decides which history receives the
        ' snapshot.
        If trv.Nodes(0).Text = trvData.Nodes(0).Text Then
            set_prevdata(0)
        Else
            set_prevdata(1)
        End If
        Exit Sub

L0:
        g_qdadragmode = 0
        g_dragstring = ""
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    Private Sub trvData_DragDrop(sender As Object, e As DragEventArgs) Handles trvData.DragDrop
        mdragdrop(trvData)
    End Sub
    Private Sub trvData_KeyDown(sender As Object, e As KeyEventArgs) Handles trvData.KeyDown
        If e.KeyCode = Keys.Delete Then
            del_node(trvData)
        End If
    End Sub
    Private Sub trvData_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trvData.NodeMouseDoubleClick
        file_search(0)
    End Sub
    Private Sub trvCode_DragDrop(sender As Object, e As DragEventArgs) Handles trvCode.DragDrop
        mdragdrop(trvCode)

    End Sub
    Private Sub trvCode_KeyDown(sender As Object, e As KeyEventArgs) Handles trvCode.KeyDown
        If e.KeyCode = Keys.Delete Then
            del_node(trvCode)
        End If
    End Sub
    Private Sub trvCode_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trvCode.NodeMouseDoubleClick
        If trvCode.SelectedNode.IsExpanded = False Then
            trvCode.SelectedNode.Toggle()
        End If
        code_search()

    End Sub
    Private Sub M_F_New_Click(sender As Object, e As EventArgs) Handles M_F_New.Click
        g_crtfno = -1 : g_crtfname = ""
        If IsNothing(g_frmQDAText) = True Then
            g_frmQDAText = New frmQDAText
        End If
        g_frmQDAText.tchanged = False
        g_frmQDAText.rtbData.Text = ""
        g_frmQDAText.rtbCode.Text = ""
        g_frmQDAText.lblFile.Text = "NewFile.rtf"

    End Sub
    Private Sub M_Search_Click(sender As Object, e As EventArgs) Handles M_Search.Click

        If IsNothing(g_frmQDASearch) = False Then
            g_frmQDASearch.Dispose()
        End If
        g_frmQDASearch = New frmQDASearch

    End Sub
    Private Sub trvCode_NodeMouseHover(sender As Object, e As TreeNodeMouseHoverEventArgs) Handles trvCode.NodeMouseHover
        pselnode = e.Node
    End Sub
    ''' <summary>
    ''' Drops are accepted on the code tree only while g_qdadragmode is 2, and on the file tree only
    ''' while it is 1, and only as copies.
    ''' </summary>
    Private Sub trvCode_DragOver(sender As Object, e As DragEventArgs) Handles trvCode.DragOver
        If g_qdadragmode = 2 Then
            If e.AllowedEffect = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            End If
        End If

    End Sub

    Private Sub trvData_DragOver(sender As Object, e As DragEventArgs) Handles trvData.DragOver
        If g_qdadragmode = 1 Then
            If e.AllowedEffect = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hover tracking supplies both the node picked at mouse down and the drop target at mouse up,
    ''' since the mouse handlers never hit-test themselves.
    ''' </summary>
    Private Sub trvData_NodeMouseHover(sender As Object, e As TreeNodeMouseHoverEventArgs) Handles trvData.NodeMouseHover
        pselnode = e.Node
    End Sub

    ''' <summary>
    ''' Mode 3 (file tree) or 4 (code tree) marks an in-tree drag that MouseUp or MouseLeave in the
    ''' same tree completes.
    ''' </summary>
    Private Sub trvData_MouseDown(sender As Object, e As MouseEventArgs) Handles trvData.MouseDown
        g_qdadragmode = 3 : selnode = pselnode
    End Sub
    Private Sub trvCode_MouseDown(sender As Object, e As MouseEventArgs) Handles trvCode.MouseDown
        g_qdadragmode = 4
        selnode = pselnode
    End Sub
    ''' <summary>
    ''' Finishes an in-tree drag from selnode onto the last hovered node. With Ctrl exactly as the
    ''' modifier, a fresh-named copy is added; otherwise the node itself is moved. The target's
    ''' children are regrouped, the placed node is selected and a snapshot is taken. Errors only
    ''' reset the drag mode and set g_message.
    ''' </summary>
    Private Sub mup(ByVal trv As TreeView, ByVal modkey As Keys)
        Dim pnode As TreeNode, wtdata As treedata

        On Error GoTo L0

        pnode = pselnode
        ' Releasing over the node that was pressed (same Name) moves nothing; only the drag mode
        ' is reset.
        If pnode.Name <> selnode.Name Then
            If modkey <> Keys.Control Then
                ' A TreeNode can sit in only one collection, so a moved node is taken out before
                ' it is added under the target. A copy leaves the original in place.
                ' A node is not moved under one of its own descendants.
                Dim anode As TreeNode = pnode
                Do While IsNothing(anode) = False
                    If anode Is selnode Then
                        g_qdadragmode = 0
                        Exit Sub
                    End If
                    anode = anode.Parent
                Loop
                trv.Nodes.Remove(selnode)
            End If
            ' ModifierKeys must equal Keys.Control exactly, so Ctrl together with Shift counts as
            ' a move.
            If modkey = Keys.Control Then

                ReDim wtdata.text(0)
                ReDim wtdata.name(0)
                ReDim wtdata.tree(0, 0)
                get_treedata(selnode, wtdata) 'ノードにテキストデータ、コードを取り込む
                pastenode = make_newnode(wtdata)
                pnode.Nodes.Add(pastenode)
            Else
                pastenode = selnode
                pnode.Nodes.Add(selnode)
            End If
            ' The target's children are regrouped with leaves first while keeping their order; if
            ' the target has no children, node_sort works on its parent instead.
            node_sort(pnode, 1)
            trv.SelectedNode = pastenode
            If trv.Nodes(0).Text = trvData.Nodes(0).Text Then
                set_prevdata(0)
            Else
                set_prevdata(1)
            End If
        End If
        g_qdadragmode = 0
        Exit Sub

' Resetting the mode on error keeps a failed drag from being completed by a later MouseUp or
' MouseLeave.
L0:
        g_qdadragmode = 0
        g_message = "ノードの移動またはコピーに問題があります。(mup)"

    End Sub
    ''' <summary>
    ''' The mode check keeps a press in one tree from completing a drag in the other.
    ''' </summary>
    Private Sub trvData_MouseUp(sender As Object, e As MouseEventArgs) Handles trvData.MouseUp
        If g_qdadragmode = 3 Then
            mup(trvData, ModifierKeys)
        End If

    End Sub
    Private Sub trvCode_MouseUp(sender As Object, e As MouseEventArgs) Handles trvCode.MouseUp
        If g_qdadragmode = 4 Then
            mup(trvCode, ModifierKeys)
        End If
    End Sub
    ''' <summary>
    ''' Leaving the tree while a drag is active offers to delete the dragged node, after
    ''' confirmation; the root is never offered. The drag mode is reset either way.
    ''' </summary>
    Private Sub mleave(ByVal trv As TreeView)
        On Error GoTo L0
        If selnode.Text <> trv.Nodes(0).Text Then
            If MsgBox(selnode.Text & " を削除してもいいですか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                selnode.Remove()
                If trv.Nodes(0).Text = trvData.Nodes(0).Text Then
                    set_prevdata(0)
                Else
                    set_prevdata(1)
                End If
            End If
        End If
        g_qdadragmode = 0
        Exit Sub
L0:
        g_qdadragmode = 0

    End Sub
    Private Sub trvData_MouseLeave(sender As Object, e As EventArgs) Handles trvData.MouseLeave
        If g_qdadragmode = 3 Then
            mleave(trvData)
        End If
    End Sub
    Private Sub trvCode_MouseLeave(sender As Object, e As EventArgs) Handles trvCode.MouseLeave
        If g_qdadragmode = 4 Then
            mleave(trvCode)
        End If

    End Sub
    ''' <summary>
    ''' Undo steps back one snapshot and rebuilds the tree from the one before it, keeping stored
    ''' Names. Example: with snapshots 0 to 2 and currentdata 3, undo sets currentdata to 2 and
    ''' shows snapshot 1. When currentdata is 1, snapshot 0 is on screen and undo stops.
    ''' </summary>
    Private Sub M_F_Backward_Click(sender As Object, e As EventArgs) Handles M_F_Backward.Click
        If currentdata <= startdata + 1 Then
            Exit Sub
        End If
        currentdata = currentdata - 1
        make_tree(prevdata(currentdata - 1), 1, 0)

    End Sub
    ''' <summary>
    ''' Redo shows the snapshot at currentdata and advances. Example: after one undo (currentdata 2,
    ''' lastdata 2), redo shows snapshot 2 and sets currentdata to 3, which is then beyond lastdata
    ''' and blocks a further redo.
    ''' </summary>
    Private Sub M_F_Forward_Click(sender As Object, e As EventArgs) Handles M_F_Forward.Click
        If currentdata > lastdata Then
            Exit Sub
        End If
        make_tree(prevdata(currentdata), 1, 0)
        currentdata = currentdata + 1
        ' Once back at the newest snapshot, the array gets the free slot that set_prevdata expects
        ' at index currentdata.
        If currentdata > lastdata Then
            ReDim Preserve prevdata(currentdata)
        End If

    End Sub
    ''' <summary>
    ''' Code-tree undo, with the same index rules as M_F_Backward.
    ''' </summary>
    Private Sub M_C_Backward_Click(sender As Object, e As EventArgs) Handles M_C_Backward.Click
        If currentcode <= startcode + 1 Then
            Exit Sub
        End If
        currentcode = currentcode - 1
        make_tree(prevcode(currentcode - 1), 1, 1)

    End Sub
    ''' <summary>
    ''' Code-tree redo, with the same index rules as M_F_Forward.
    ''' </summary>
    Private Sub M_C_Forward_Click(sender As Object, e As EventArgs) Handles M_C_Forward.Click
        If currentcode > lastcode Then
            Exit Sub
        End If
        make_tree(prevcode(currentcode), 1, 1)
        currentcode = currentcode + 1
        If currentcode > lastcode Then
            ReDim Preserve prevcode(currentcode)
        End If

    End Sub
    ''' <summary>
    ''' Applies the leaves-before-folders grouping of node_sort (mode 1) to every level below the
    ''' given node, depth first. Childless nodes return at once, so node_sort's fall-back to the
    ''' parent is never used here.
    ''' </summary>
    Private Sub node_allsort(ByVal pnode As TreeNode)
        Dim ncount, i As Integer
        On Error GoTo L0

        ncount = pnode.GetNodeCount(False)
        If ncount <= 0 Then
            Exit Sub
        End If

        node_sort(pnode, 1)

        ' Regrouping keeps the number of children, so indexing by position still visits each child
        ' once.
        For i = 0 To ncount - 1
            Call node_allsort(pnode.Nodes(i))
        Next i
        Exit Sub

L0:
        g_message = "ノードの並べ替えに問題があります。"

    End Sub
    ''' <summary>
    ''' Reorders a folder's children so leaves come first and folders after. Mode 0 also sorts each
    ''' group by text with str_bubble_sort; any other mode keeps each group's current order. A node
    ''' with no children is replaced by its parent. Errors return silently.
    ''' </summary>
    Private Sub node_sort(ByVal pnode As TreeNode, ByVal mode As Integer)
        Dim cnode(), pnode2 As TreeNode
        Dim i, count As Integer
        Dim snodef(), snodea() As TreeNode
        Dim j, f, a, d(), anodeno As Integer
        Dim snamef(), snamea() As String

        On Error GoTo L0
        g_message = "ソートに問題があります。"
        ' Example: sorting after adding to an empty folder, or with a leaf selected, sorts the
        ' parent's children instead.
        If pnode.GetNodeCount(False) = 0 Then
            pnode = pnode.Parent
        End If

        count = pnode.GetNodeCount(False)
        ReDim cnode(count - 1) : ReDim snodef(count - 1) : ReDim snodea(count - 1) : ReDim d(count - 1)
        ReDim snamef(count - 1) : ReDim snamea(count - 1)
        f = 0 : a = 0

        For i = 0 To count - 1
            cnode(i) = pnode.Nodes(i)
            If isfolder(cnode(i).Name) = True Then
                snodef(f) = cnode(i) : snamef(f) = cnode(i).Text : f = f + 1
            Else
                snodea(a) = cnode(i) : snamea(a) = cnode(i).Text : a = a + 1
            End If
        Next i
        ' All children are detached, last index first so each removal leaves the lower indexes
        ' unchanged, and then re-added from the saved arrays.
        For i = count - 1 To 0 Step -1
            pnode.Nodes(i).Remove()
        Next i
        If a >= 1 Then
            For i = 0 To a - 1
                d(i) = i
            Next i
            ' d holds positions into snamea or snamef; str_bubble_sort reorders d by name in mode
            ' 0, and in mode 1 d stays 0, 1, 2 and the group keeps its order.
            If mode = 0 Then
                str_bubble_sort(a, snamea, d, 0)
            End If
            For i = 0 To a - 1
                pnode.Nodes.Add(snodea(d(i)))
            Next i
        End If
        If f >= 1 Then
            For i = 0 To f - 1
                d(i) = i
            Next i
            If mode = 0 Then
                str_bubble_sort(f, snamef, d, 0)
            End If
            For i = 0 To f - 1
                pnode.Nodes.Add(snodef(d(i)))
            Next i
        End If
        If pnode.IsExpanded = False Then
            pnode.Toggle()
        End If
        Exit Sub

L0:

        Exit Sub
    End Sub

    ''' <summary>
    ''' Sorts by name the children of the selected file-tree node, or its parent's children for a
    ''' leaf, and records a snapshot.
    ''' </summary>
    Private Sub M_F_Sort_Click(sender As Object, e As EventArgs) Handles M_F_Sort.Click
        On Error GoTo L0

        g_message = "ファイルツリーのソートに問題があります。"

        If trvData.Focused = False Then
            Exit Sub
        End If

        node_sort(trvData.SelectedNode, 0)
        set_prevdata(0)

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Code-tree version of M_F_Sort.
    ''' </summary>
    Private Sub M_C_Sort_Click(sender As Object, e As EventArgs) Handles M_C_Sort.Click
        On Error GoTo L0

        g_message = "コードツリーのソートに問題があります。"

        If trvCode.Focused = False Then
            Exit Sub
        End If

        node_sort(trvCode.SelectedNode, 0)
        set_prevdata(1)

        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Moves the selected node one place up among its siblings in the tree chosen by focusmode.
    ''' After the swap the children are regrouped leaves-first, so a node cannot cross from the leaf
    ''' group into the folder group. A snapshot is taken only when something moved, and the node is
    ''' reselected and its tree refocused.
    ''' </summary>
    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click
        Dim i, ncount, pno As Integer
        Dim pnode, onode As TreeNode, cnode() As TreeNode
        Dim trv As TreeView

        On Error GoTo L1
        g_message = "ノードの移動に問題があります。"

        If focusmode = 0 Then
            trv = trvData
        ElseIf focusmode = 1 Then
            trv = trvCode
        Else
            g_message = "どちらかのツリービューを選択して下さい。"
            GoTo L1
        End If
        onode = trv.SelectedNode
        If onode.Name = trv.Nodes(0).Name Then
            g_message = "ルートフォルダは移動できません。"
            GoTo L1
        End If

        pnode = onode.Parent
        ncount = pnode.GetNodeCount(False)
        ' The position is found by Name, which is unique, rather than by object identity.
        For i = 0 To ncount - 1
            If pnode.Nodes(i).Name = onode.Name Then
                pno = i
                Exit For
            End If
        Next i
        If pno > 0 Then
            ReDim cnode(ncount - 1)
            For i = 0 To ncount - 1
                cnode(i) = pnode.Nodes(i)
            Next i
            For i = ncount - 1 To 0 Step -1
                pnode.Nodes(i).Remove()
            Next i
            ' The children are re-added with pno and pno - 1 exchanged. Example: children A, B, C
            ' with C selected (pno 2) become A, C, B. With leaf L then folder F, moving F up gives
            ' F, L, which node_sort turns back into L, F.
            For i = 0 To pno - 2
                pnode.Nodes.Add(cnode(i))
            Next i
            pnode.Nodes.Add(cnode(pno))
            pnode.Nodes.Add(cnode(pno - 1))
            For i = pno + 1 To ncount - 1
                pnode.Nodes.Add(cnode(i))
            Next i
            Call node_sort(pnode, 1)
            If pnode.IsExpanded = False Then
                pnode.Toggle()
            End If
            ' focusmode is 0 or 1 here, which matches set_prevdata's tree selection.
            Call set_prevdata(focusmode)
        End If
        If focusmode = 0 Then
            trvData.SelectedNode = onode
            trvData.Focus()
        Else
            trvCode.SelectedNode = onode
            trvCode.Focus()
        End If
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Moves the selected node one place down; it mirrors cmdUp, swapping pno with pno + 1 when the
    ''' node is not already last.
    ''' </summary>
    Private Sub cmdDown_Click(sender As Object, e As EventArgs) Handles cmdDown.Click
        Dim i, ncount, pno As Integer
        Dim pnode, onode As TreeNode, cnode() As TreeNode
        Dim trv As TreeView

        On Error GoTo L1
        g_message = "ノードの移動に問題があります。"

        If focusmode = 0 Then
            trv = trvData
        ElseIf focusmode = 1 Then
            trv = trvCode
        Else
            g_message = "どちらかのツリービューを選択して下さい。"
            GoTo L1
        End If

        onode = trv.SelectedNode
        If onode.Name = trv.Nodes(0).Name Then
            g_message = "ルートフォルダは移動できません。"
            GoTo L1
        End If

        pnode = onode.Parent
        ncount = pnode.GetNodeCount(False)
        For i = 0 To ncount - 1
            If pnode.Nodes(i).Name = onode.Name Then
                pno = i
                Exit For
            End If
        Next i
        If pno < ncount - 1 Then
            ReDim cnode(ncount - 1)
            For i = 0 To ncount - 1
                cnode(i) = pnode.Nodes(i)
            Next i
            For i = ncount - 1 To 0 Step -1
                pnode.Nodes(i).Remove()
            Next i
            For i = 0 To pno - 1
                pnode.Nodes.Add(cnode(i))
            Next i
            ' Example: children A, B, C with A selected (pno 0) become B, A, C before regrouping.
            pnode.Nodes.Add(cnode(pno + 1))
            pnode.Nodes.Add(cnode(pno))
            For i = pno + 2 To ncount - 1
                pnode.Nodes.Add(cnode(i))
            Next i
            Call node_sort(pnode, 1)
            If pnode.IsExpanded = False Then
                pnode.Toggle()
            End If
            Call set_prevdata(focusmode)
        End If
        If focusmode = 0 Then
            trvData.SelectedNode = onode
            trvData.Focus()
        Else
            trvCode.SelectedNode = onode
            trvCode.Focus()

        End If
        Exit Sub

L1:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' These focus handlers are what let cmdUp and cmdDown know which tree the user last worked in.
    ''' </summary>
    Private Sub trvData_GotFocus(sender As Object, e As EventArgs) Handles trvData.GotFocus
        focusmode = 0
    End Sub

    Private Sub trvCode_GotFocus(sender As Object, e As EventArgs) Handles trvCode.GotFocus
        focusmode = 1

    End Sub

    ''' <summary>
    ''' Copy only remembers the node; the copy itself is built at paste time, so it reflects the
    ''' node as it stands then, or as it stood when removed.
    ''' </summary>
    Private Sub M_C_Copy_Click(sender As Object, e As EventArgs) Handles M_C_Copy.Click

        On Error GoTo L0

        If trvCode.Focused = False Then
            Exit Sub
        End If
        If trvCode.SelectedNode.Text = "コードツリー" Then
            g_message = "ルートフォルダはコピーできません。"
            GoTo L0
        End If
        pastecnode = trvCode.SelectedNode
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    Private Sub M_F_Copy_Click(sender As Object, e As EventArgs) Handles M_F_Copy.Click

        On Error GoTo L0

        If trvData.Focused = False Then
            Exit Sub
        End If

        If trvData.SelectedNode.Text = "ファイルツリー" Then
            g_message = "ルートフォルダはコピーできません。"
            GoTo L0
        End If

        pastefnode = trvData.SelectedNode
        Exit Sub
L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Builds a diagram of the codes under the selected code-tree node: code_comment gathers their
    ''' comments, set_graphic fills the shared grid, and a new frmGraphEdit reads it through
    ''' set_pgdata. Each step that reports 1 stops the chain and shows g_message.
    ''' </summary>
    Private Sub M_C_Expand_Click(sender As Object, e As EventArgs) Handles M_C_Expand.Click
        Dim k As Integer

        On Error GoTo L1

        g_message = "処理できません。"

        Call code_comment()
        k = set_graphic()
        If k = 1 Then
            GoTo L0
        End If
        gr_buttonmode = 7
        ' Any earlier graph window is disposed so the new one starts from the grid just built.
        If IsNothing(g_frmGraphEdit) = False Then
            g_frmGraphEdit.Dispose()
        End If
        g_frmGraphEdit = New frmGraphEdit()
        k = g_frmGraphEdit.set_pgdata()
        If k = 1 Then
            GoTo L0
        End If

        Exit Sub

L1:

L0:
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Fills gr_data as a square table with one row and one column per codecomdata entry, headed by
    ''' the entries themselves. It then adds seven property columns per row: a fixed 3, the order,
    ''' the left position, top 0, width, height and value 0. It returns 0 on success and 1 on error.
    ''' </summary>
    Private Function set_graphic() As Integer
        Dim i, j, k, kk, maxno As Integer
        Dim maxchar As Single
        Dim x As Single
        Dim lc() As String
        Dim count As Integer
        Dim maxwidth As Single

        On Error GoTo L0

        ' ReDim takes upper bounds, so row 0 and column 0 hold headers. Example: three codes give
        ' rows 0 to 3 and columns 0 to 10, with the property headers in columns 4 to 10.
        gr_rownumber = codecomno : gr_colnumber = codecomno + 7
        ReDim gr_data(gr_rownumber, gr_colnumber)
        For i = 0 To gr_rownumber - 1
            gr_data(i + 1, 0) = codecomdata(i)
            gr_data(0, i + 1) = codecomdata(i)
        Next i
        gr_data(0, gr_rownumber + 1) = "種類"
        gr_data(0, gr_rownumber + 2) = "順番"
        gr_data(0, gr_rownumber + 3) = "Left"
        gr_data(0, gr_rownumber + 4) = "Top"
        gr_data(0, gr_rownumber + 5) = "Width"
        gr_data(0, gr_rownumber + 6) = "Height"
        gr_data(0, gr_rownumber + 7) = "Value"
        For i = 0 To gr_rownumber - 1
            gr_data(i + 1, gr_rownumber + 1) = 3
            gr_data(i + 1, gr_rownumber + 2) = i
            ' Boxes start 10 units apart horizontally, all on the top row.
            gr_data(i + 1, gr_rownumber + 3) = i * 10
            gr_data(i + 1, gr_rownumber + 4) = 0
            maxwidth = 0
            ReDim lc(100)
            ' Each entry is split on "&" into its text lines, the first being the code name; the
            ' widest line at size 9 sets the box width.
            Call get_line(codecomdata(i), "&", count, lc)
            For kk = 0 To count - 1
                If kk = 0 Then
                    maxwidth = gtextwidth(lc(kk), 9)
                Else
                    x = gtextwidth(lc(kk), 9)
                    If maxwidth < x Then
                        maxwidth = x
                    End If
                End If
            Next kk
            ' Example: if myfont.Height is 12, two lines give 12 * 2 + 6 = 30 and three lines give
            ' 42.
            Dim nheight As Single = myfont.Height * count + 6
            ' Width is at least 60 and height at least 30, so a short code still gets a usable
            ' box.
            If maxwidth > 60 Then
                gr_data(i + 1, gr_rownumber + 5) = maxwidth
            Else
                gr_data(i + 1, gr_rownumber + 5) = 60
            End If

            If nheight > 30 Then
                gr_data(i + 1, gr_rownumber + 6) = nheight
            Else
                gr_data(i + 1, gr_rownumber + 6) = 30
            End If
            gr_data(i + 1, gr_rownumber + 7) = 0

        Next i

        ' Every code becomes a box and no arrows exist yet, so the counts handed to the graph
        ' editor are the row count and 0.
        gr_maxvar = gr_rownumber
        gr_maxarrow = 0
        Return 0

L0:
        k = 1 : g_message = "グラフィックの設定に問題があります。(set_graphic)"
        Return k

    End Function
End Class
