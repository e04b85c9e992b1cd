''' <summary>
''' Decoding settings sent to the server on connect: the Opus bitrate in kbit/s and forward error
''' correction.
''' </summary>
Public Class decodersettings
    Inherits Form

    Private Sub decodersettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bitrate.Value = Math.Min(Math.Max(My.Settings.bitrate, CInt(bitrate.Minimum)), CInt(bitrate.Maximum))
        fec.Checked = My.Settings.fec
    End Sub

    Private Sub savebtn_Click(sender As Object, e As EventArgs) Handles savebtn.Click
        My.Settings.bitrate = CInt(bitrate.Value)
        My.Settings.fec = fec.Checked
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub cancelbtn_Click(sender As Object, e As EventArgs) Handles cancelbtn.Click
        Me.Close()
    End Sub
End Class
