''' <summary>
''' Dialog naming a preset: a name and a Livewire source number. When a multicast address is
''' given it is shown under the number and follows it.
''' </summary>
Public Class rename
    Inherits Form

    Private _multicast As String

    Public Property PresetName As String
    Public Property PresetSource As String

    Sub New(ByVal name As String, ByVal sourceNumber As String, ByVal multicastAddress As String)
        InitializeComponent()
        _multicast = multicastAddress
        nametext.Text = name
        Dim number As Integer
        ' An empty or unset preset starts at the lowest source number.
        If Integer.TryParse(sourceNumber, number) Then
            sourcebox.Value = Math.Min(Math.Max(number, CInt(sourcebox.Minimum)), CInt(sourcebox.Maximum))
        End If
        multicastlabel.Visible = Not String.IsNullOrEmpty(multicastAddress)
        multicastlabel.Text = multicastAddress
    End Sub

    Private Sub sourcebox_ValueChanged(sender As Object, e As EventArgs) Handles sourcebox.ValueChanged
        If Not String.IsNullOrEmpty(_multicast) Then
            ' A second octet of 193 marks an address to the source, 192 one from it.
            multicastlabel.Text = Common.ToLivewireAddress(CInt(sourcebox.Value), Utils.get_backfeed(_multicast) <> "").ToString
        End If
    End Sub

    Private Sub okbtn_Click(sender As Object, e As EventArgs) Handles okbtn.Click
        PresetName = nametext.Text
        PresetSource = CInt(sourcebox.Value).ToString
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cancelbtn_Click(sender As Object, e As EventArgs) Handles cancelbtn.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
