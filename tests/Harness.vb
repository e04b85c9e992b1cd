Imports System.Reflection
Imports System.Threading
Imports RemotePlayClient.RemotePlaySpace

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared helpers: the main form as the program makes it, message pumping, answering modal
''' dialogs, and reaching the form's private members.
''' </summary>
Public Module Harness

    Public ReadOnly ExeFolder As String = My.Application.Info.DirectoryPath

    ''' <summary>Creates and shows the main form, so its Load handler runs as at start.</summary>
    Friend Function OpenMainForm() As RemotePlay
        Dim form As New RemotePlay()
        form.Show()
        Pump(Function() form.Visible, 2000)
        Return form
    End Function

    ''' <summary>
    ''' Closes the form and detaches it from the shared events it subscribed to, so later tests
    ''' don't reach a disposed form.
    ''' </summary>
    Friend Sub CloseMainForm(form As RemotePlay)
        form.Close()
        form.Dispose()
        For Each t In {GetType(TcpAsyncvb), GetType(StreamingPlayBackState)}
            For Each f In t.GetFields(BindingFlags.Static Or BindingFlags.NonPublic)
                If GetType([Delegate]).IsAssignableFrom(f.FieldType) Then f.SetValue(Nothing, Nothing)
            Next
        Next
    End Sub

    Public Function Pump(condition As Func(Of Boolean), Optional timeoutMs As Integer = 5000) As Boolean
        Dim until = DateTime.Now.AddMilliseconds(timeoutMs)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(10)
        Loop While DateTime.Now < until
        Return False
    End Function

    ''' <summary>
    ''' While a modal dialog with the given caption is open, fill it and press the named button;
    ''' as many times as there are dialogs to answer.
    ''' </summary>
    Public Sub AnswerDialog(caption As String, button As String, Optional fill As Action(Of Form) = Nothing, Optional times As Integer = 1)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        Dim answered As New List(Of Form)
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.Text = caption AndAlso Not TypeOf f Is RemotePlay AndAlso Not answered.Contains(f) Then
                        answered.Add(f)
                        If answered.Count = times Then timer.Stop()
                        If fill IsNot Nothing Then fill(f)
                        FindButton(f, button).PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    Private Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return c
            Dim inner = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Function GetField(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Public Sub Raise(control As Control, method As String, args As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {args})
    End Sub

End Module
