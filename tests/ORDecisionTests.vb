Public Class ORDecisionTests
    <Fact>
    Public Sub Explore()
        Dim names = "M_A_O_DEA M_A_O_Schedule M_A_O_SDynamics MAO_Nash MAOC_QC MAOC_QCOnLine MAOC_PDesign MAOC_Mahara MAOC_ADetection M_A_O_Inventory M_A_O_MLP M_A_O_Queue M_A_O_LP MAO_NonLinear MAD_Logistic MAD_KMeansColor MAD_KMeans MAD_KNN MAD_Basket MAD_Perceptron MAD_Reg MAB_Est2 MAB_Est1 M_A_E_AHP M_A_E_Dematel M_A_E_ISM M_A_E_KJ M_A_E_KSIM M_A_E_DTree MAE_Finance M_A_E_Rough M_A_E_Risk M_A_E_SocDM".Split(" "c)
        Dim sb As New System.Text.StringBuilder
        For Each n In names
            Try
                App.Run(Sub()
                            App.TypeSheet(New String(,) {{"", "a", "b", "c"}, {"1", "1", "2", "3"}, {"2", "2", "1", "5"}, {"3", "4", "3", "2"}, {"4", "3", "5", "4"}})
                            Dim before = Application.OpenForms.Cast(Of Form)().ToList()
                            Dim f = g_frmMDIAnalysis.GetType().GetField("_" & n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                            Dim item As ToolStripItem = Nothing
                            If f IsNot Nothing Then item = f.GetValue(g_frmMDIAnalysis) Else item = CallByName(g_frmMDIAnalysis, n, CallType.Get)
                            item.PerformClick()
                            Application.DoEvents()
                            For Each fm In Application.OpenForms.Cast(Of Form)().ToList()
                                If before.Contains(fm) Then Continue For
                                sb.AppendLine(n & " -> " & fm.GetType().Name & " '" & fm.Text & "'")
                                Dim stack As New Stack(Of Control)
                                stack.Push(fm)
                                Do While stack.Count > 0
                                    Dim c = stack.Pop()
                                    For Each cc As Control In c.Controls : stack.Push(cc) : Next
                                    If TypeOf c Is Button Then sb.AppendLine("    btn " & c.Name & " '" & c.Text & "'")
                                Loop
                            Next
                        End Sub)
                sb.AppendLine(n & " msgs: " & String.Join(" | ", App.Messages))
            Catch ex As Exception
                sb.AppendLine(n & " THREW " & ex.Message.Split(ChrW(10)).Take(6).Aggregate(Function(a, b) a & " / " & b))
            End Try
            IO.File.WriteAllText("/tmp/orx/explore.txt", sb.ToString())
        Next
    End Sub
End Class
