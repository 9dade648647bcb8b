Public Class ORDecisionTests
    Shared Function Item(n As String) As ToolStripItem
        Return g_frmMDIAnalysis.GetType().GetProperty(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(g_frmMDIAnalysis)
    End Function
    <Fact>
    Public Sub Explore()
        Dim names = Environment.GetEnvironmentVariable("ORX").Split(" "c)
        Dim skip = " cmdLoad cmdInput cmdInput2 cmdPicture cmdTEdit cmdTextOut cmdAnim cmdStop cmdGEdit cmdExplain cmdExp cmdHelp cmdRep BtnMDep "
        Dim sb As New System.Text.StringBuilder
        For Each n In names
            Dim fm As Form = Nothing
            Dim btns As New List(Of Button)
            Try
                App.Run(Sub()
                            App.TypeSheet(New String(,) {{"", "a", "b", "c", "d"}, {"1", "1", "2", "3", "1"}, {"2", "2", "1", "5", "0"}, {"3", "4", "3", "2", "1"}, {"4", "3", "5", "4", "0"}, {"5", "5", "4", "6", "1"}, {"6", "2", "2", "1", "0"}})
                            Dim before = Application.OpenForms.Cast(Of Form)().ToList()
                            Item(n).PerformClick()
                            Application.DoEvents()
                            For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                If before.Contains(f) Then Continue For
                                If f.GetType().Name.StartsWith("frmResult") Then Continue For
                                fm = f
                                Dim stack As New Stack(Of Control)
                                stack.Push(fm)
                                Do While stack.Count > 0
                                    Dim c = stack.Pop()
                                    For Each cc As Control In c.Controls : stack.Push(cc) : Next
                                    If TypeOf c Is Button AndAlso Not skip.Contains(" " & c.Name & " ") Then btns.Add(c)
                                Loop
                                Exit For
                            Next
                        End Sub)
                sb.AppendLine(n & " -> " & If(fm Is Nothing, "nothing", fm.GetType().Name) & " msgs: " & String.Join(" | ", App.Messages))
            Catch ex As Exception
                sb.AppendLine(n & " OPEN THREW " & ex.Message.Split(ChrW(10)).Take(4).Aggregate(Function(a, b) a & " / " & b))
            End Try
            btns = btns.OrderBy(Function(b) If(b.Name = "cmdSet" OrElse b.Name = "cmdVar", 0, 1)).ThenBy(Function(b) b.TabIndex).ToList()
            For Each b In btns
                Try
                    If b.Name = "cmdSet" OrElse b.Name = "cmdVar" Then App.ChooseVariables(1, 2, 3, 4)
                    App.Run(Sub()
                                If b.IsDisposed Then Return
                                b.PerformClick()
                            End Sub, 20)
                    sb.AppendLine("   " & b.Name & " '" & b.Text & "' ok " & String.Join(" | ", App.Messages))
                Catch ex As Exception
                    sb.AppendLine("   " & b.Name & " '" & b.Text & "' THREW " & ex.Message.Split(ChrW(10)).Take(4).Aggregate(Function(a, bb) a & " / " & bb))
                End Try
                App.Dialogs.Clear()
                IO.File.WriteAllText("/tmp/orx/explore.txt", sb.ToString())
            Next
            IO.File.WriteAllText("/tmp/orx/explore.txt", sb.ToString())
        Next
    End Sub
End Class
