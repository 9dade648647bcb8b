Imports System.Threading

''' <summary>
''' Starts CAnalysis as My.Application does (the program's own entry point, on a UI thread of its
''' own) and runs each test step on that thread. Message boxes that a step raises are answered and
''' their texts collected, as a user would read and close them.
''' </summary>
Public Module App
    Private ui As Thread
    Private started As New ManualResetEvent(False)
    ''' <summary>The texts of the message boxes that the last step raised.</summary>
    Public Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes (OK when empty).</summary>
    Public Answers As New Queue(Of DialogResult)
    ''' <summary>Whether the title window was open when the main window had opened (it closes itself soon).</summary>
    Public TitleShown As Boolean
    ''' <summary>What to do with the next modal forms, in order (closed with OK when empty).</summary>
    Public Dialogs As New Queue(Of Action(Of Form))

    Public Sub Start()
        If ui IsNot Nothing Then Return
        ui = New Thread(Sub() GetType(frmMDIAnalysis).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Dim limit = DateTime.Now.AddSeconds(90)
        Do Until g_frmMDIAnalysis IsNot Nothing AndAlso g_frmMDIAnalysis.IsHandleCreated AndAlso g_frmGridEdit IsNot Nothing AndAlso g_frmGridEdit.Visible
            If DateTime.Now > limit Then Throw New TimeoutException("the main window did not open")
            Thread.Sleep(100)
        Loop
        Run(Sub() TitleShown = g_frmTitle IsNot Nothing AndAlso g_frmTitle.Visible)
    End Sub

    ''' <summary>Runs a step on the program's UI thread and rethrows what it throws.</summary>
    Public Sub Run(stepToRun As Action, Optional seconds As Integer = 120)
        Start()
        Messages.Clear()
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        g_frmMDIAnalysis.BeginInvoke(New MethodInvoker(Sub()
                                                          Try
                                                              stepToRun()
                                                              Application.DoEvents()
                                                          Catch ex As Exception
                                                              failure = ex
                                                          Finally
                                                              done.Set()
                                                          End Try
                                                      End Sub))
        Dim limit = DateTime.Now.AddSeconds(seconds)
        Do Until done.WaitOne(100)
            If DateTime.Now > limit Then Throw New TimeoutException("the step did not end; messages: " & String.Join(" | ", Messages))
            g_frmMDIAnalysis.BeginInvoke(New MethodInvoker(AddressOf AnswerDialogs))
        Loop
        If failure IsNot Nothing Then Throw New Exception("the step threw: " & failure.ToString(), failure)
    End Sub

    ''' <summary>Closes the open message boxes and modal dialogs, recording message texts.</summary>
    Private Sub AnswerDialogs()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            If f.GetType().Name <> "MessageBoxForm" AndAlso Dialogs.Count > 0 Then
                Dialogs.Dequeue()(f)
                Continue For
            End If
            If f.GetType().Name = "MessageBoxForm" Then
                Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(field Is Nothing, f.Text, CStr(field.GetValue(f))))
            Else
                Messages.Add(f.Text)
            End If
            f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
        Next
    End Sub

    ''' <summary>Clicks a menu item or button as the user would.</summary>
    Public Sub Click(item As Object)
        If TypeOf item Is ToolStripItem Then
            DirectCast(item, ToolStripItem).PerformClick()
        Else
            DirectCast(item, Button).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Makes a new one-sheet grid of the size of cells (ファイル > 新規作成) and types the cells in:
    ''' row 0 holds the column names, column 0 the row names.
    ''' </summary>
    Public Sub TypeSheet(cells As String(,))
        Dialogs.Enqueue(Sub(f)
                            Dim d = DirectCast(f, frmNewData)
                            d.grdData.Item(0, 0).Value = CStr(cells.GetLength(0) - 1)
                            d.grdData.Item(1, 0).Value = CStr(cells.GetLength(1) - 1)
                            d.cmdOK.PerformClick()
                        End Sub)
        g_frmGridEdit.M_F_New.PerformClick()
        TypeCells(cells)
    End Sub

    ''' <summary>Types the cells into the current sheet through the grid's current cell, as TypeSheet lays them out.</summary>
    Public Sub TypeCells(cells As String(,))
        Dim g = g_frmGridEdit.grdData
        For r = 1 To cells.GetLength(0) - 1
            For c = 1 To cells.GetLength(1) - 1
                g.CurrentCell = g.Item(c - 1, r - 1)
                g.CurrentCell.Value = cells(r, c)
            Next
        Next
        For c = 1 To cells.GetLength(1) - 1
            g.Columns(c - 1).HeaderCell.Value = cells(0, c)
        Next
        For r = 1 To cells.GetLength(0) - 1
            g.Rows(r - 1).HeaderCell.Value = cells(r, 0)
        Next
        g_frmGridEdit.from_gridcontrol()
    End Sub

    ''' <summary>A table given as rows of cells split by "," (or by "|" when the row holds one).</summary>
    Public Function Table(ParamArray rows As String()) As String(,)
        Dim cells = rows.Select(Function(r) r.Split(If(r.Contains("|"), "|"c, ","c))).ToArray()
        Dim a(cells.Length - 1, cells(0).Length - 1) As String
        For r = 0 To cells.Length - 1
            For c = 0 To cells(0).Length - 1
                a(r, c) = cells(r)(c)
            Next
        Next
        Return a
    End Function

    ''' <summary>Answers the next variable selection (frmSt_Set): リセット, then these grid columns (from 1), then OK.</summary>
    Public Sub ChooseVariables(ParamArray columns As Integer())
        Dialogs.Enqueue(Sub(f)
                            Dim s = DirectCast(f, frmSt_Set)
                            s.cmdReset.PerformClick()
                            For Each c In columns
                                s.cmbVar.SelectedIndex = c - 1
                            Next
                            s.cmdOK.PerformClick()
                        End Sub)
    End Sub

    ''' <summary>The text that the last analysis wrote to the result text window.</summary>
    Public Function ResultText() As String
        Return g_frmResultText.txtData.Text
    End Function

    ''' <summary>A cell of the result grid window (row and column from 0, headers excluded).</summary>
    Public Function ResultCell(row As Integer, col As Integer) As String
        Return CStr(g_frmResultGrid.grdData.Item(col, row).Value)
    End Function

    ''' <summary>The result grid cell in the row whose header is rowName (headers excluded, column from 0).</summary>
    Public Function ResultCell(rowName As String, col As Integer) As String
        Dim g = g_frmResultGrid.grdData
        For r = 0 To g.RowCount - 1
            If CStr(g.Rows(r).HeaderCell.Value) = rowName Then Return CStr(g.Item(col, r).Value)
        Next
        Throw New Exception("no result row " & rowName)
    End Function

    ''' <summary>A member of a form by its name, a control or menu item whatever its access.</summary>
    Public Function Member(target As Object, name As String) As Object
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim p = target.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(target)
        Return target.GetType().GetField(name, flags).GetValue(target)
    End Function

    ''' <summary>A menu item of the main window by its name.</summary>
    Public Function Menu(name As String) As ToolStripItem
        Return DirectCast(Member(g_frmMDIAnalysis, name), ToolStripItem)
    End Function

    ''' <summary>Clicks the named buttons of a form in turn.</summary>
    Public Sub Press(target As Object, ParamArray buttons As String())
        For Each b In buttons
            DirectCast(Member(target, b), Button).PerformClick()
        Next
    End Sub

    ''' <summary>Answers the next file dialog with this file name, as typed into Mono's dialog.</summary>
    Public Sub PickFile(dialog As FileDialog, fileName As String)
        Dialogs.Enqueue(Sub(f)
                            Dim field = Function(n As String) GetType(FileDialog).GetField(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
                            DirectCast(field("fileNameComboBox"), ComboBox).Text = fileName
                            DirectCast(field("openSaveButton"), Button).PerformClick()
                        End Sub)
    End Sub
End Module
