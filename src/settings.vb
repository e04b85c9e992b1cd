''' <summary>
''' Audio receive settings: UDP receive port, server control port, output device and the minimum
''' buffer that playback waits for.
''' </summary>
Public Class settings
    Inherits Form

    Private Sub settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If My.Settings.udpportrx >= udpport.Minimum AndAlso My.Settings.udpportrx <= udpport.Maximum Then
            udpport.Value = My.Settings.udpportrx
        End If
        If My.Settings.controlserverport >= controlport.Minimum AndAlso My.Settings.controlserverport <= controlport.Maximum Then
            controlport.Value = My.Settings.controlserverport
        End If
        ' The combo starts empty, so each item's index is its device number.
        waveoutcombo.Items.Clear()
        Utils.populate_wave_out(waveoutcombo)
        If My.Settings.waveoutdevice < waveoutcombo.Items.Count Then
            waveoutcombo.SelectedIndex = My.Settings.waveoutdevice
        End If
        minbuffer.Value = Math.Min(Math.Max(My.Settings.minbuffer, CInt(minbuffer.Minimum)), CInt(minbuffer.Maximum))
        requireminbuffer.Checked = My.Settings.requireminbuffer
    End Sub

    Private Sub savebtn_Click(sender As Object, e As EventArgs) Handles savebtn.Click
        My.Settings.udpportrx = CInt(udpport.Value)
        My.Settings.controlserverport = CInt(controlport.Value)
        If waveoutcombo.SelectedIndex >= 0 Then
            My.Settings.waveoutdevice = waveoutcombo.SelectedIndex
        End If
        My.Settings.minbuffer = CInt(minbuffer.Value)
        My.Settings.requireminbuffer = requireminbuffer.Checked
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub cancelbtn_Click(sender As Object, e As EventArgs) Handles cancelbtn.Click
        Me.Close()
    End Sub
End Class
