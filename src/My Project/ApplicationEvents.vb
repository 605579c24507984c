Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Startup is raised before the startup form is made, so every form sees the values read
        ''' from Setting.xml beside the executable.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ReadSetting(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Setting.xml"))
        End Sub
    End Class
End Namespace
