''' <summary>
''' Objects shared by the whole program, reached through g_gobj. gRes reads the message strings
''' that the forms look up by key (Messages.resx).
''' </summary>
Friend Class GlobalObjects
    Public gRes As New Resources.ResourceManager("CAnalysis.Messages", GetType(GlobalObjects).Assembly)
End Class
