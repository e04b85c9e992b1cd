''' <summary>
''' Help > About: the application's title, version, copyright, company and description from the
''' assembly information.
''' </summary>
Public Class AboutBox1
    Inherits Form

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim title As String = My.Application.Info.Title
        ' An assembly without a title attribute falls back to its file name.
        If title = "" Then title = My.Application.Info.AssemblyName
        Me.Text = "About " & title
        titlelabel.Text = title
        versionlabel.Text = "Version " & My.Application.Info.Version.ToString
        copyrightlabel.Text = My.Application.Info.Copyright
        companylabel.Text = My.Application.Info.CompanyName
        descriptiontext.Text = My.Application.Info.Description
    End Sub

    Private Sub okbtn_Click(sender As Object, e As EventArgs) Handles okbtn.Click
        Me.Close()
    End Sub
End Class
