' Pairs a socket with an integer mode that starts at zero.
Imports System.Net.Sockets

Public Class ConnectMode

    Public mode As Integer
    Public sock As Socket

    Public Sub New()
        mode = 0
    End Sub
End Class
