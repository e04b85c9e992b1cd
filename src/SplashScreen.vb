''' <summary>
''' Shown by My.Application while the main form loads: the application's title, version,
''' copyright and description from the assembly information.
''' </summary>
Public NotInheritable Class SplashScreen
    Inherits Form

    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim title As String = My.Application.Info.Title
        If title = "" Then title = My.Application.Info.AssemblyName
        titlelabel.Text = title
        versionlabel.Text = "Version " & My.Application.Info.Version.ToString
        copyrightlabel.Text = My.Application.Info.Copyright
        descriptionlabel.Text = My.Application.Info.Description
    End Sub
End Class
