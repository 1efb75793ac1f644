' Fills the splash screen's labels from the assembly info: the title falls back to the assembly
' name without extension when empty, and the Version label's own text is used as a format string
' for the major and minor numbers.
Imports System.IO
Public NotInheritable Class EngSplashScreen

    Private Sub EngSplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        
        ' ApplicationTitle
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        
        ' Version
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        
        ' Copyright
        Copyright.Text = My.Application.Info.Copyright
        
    End Sub

End Class
