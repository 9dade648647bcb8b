Namespace My
    ' The application part of My: MyType WindowsForms supplies Main, which starts the main form named here.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CAnalysis.frmMDIAnalysis
        End Sub
    End Class
End Namespace
