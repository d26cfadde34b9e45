''' <summary>
''' Shows the form Main as the start does, and answers the modal windows that it opens, in turn: a
''' DialogResult closes the window with it, a String is typed into a file dialog and accepted, an
''' Action(Of Form) is done to the window, which stays open for the next answer. A window with no
''' answer left is cancelled. Said holds what each window said: a message box its text (Mono's message
''' box form keeps it in msgbox_text), any other window its title.
''' </summary>
Friend Class Driver
    Implements IDisposable

    Public ReadOnly Form As Main
    Public ReadOnly Said As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Object)
    Private WithEvents Ticker As New Timer With {.Interval = 50}
    Private Busy As Boolean

    Public Sub New()
        Ticker.Start()
        Form = New Main
        Form.Show()
    End Sub

    Public Sub Click(ByVal button As Button, ParamArray answers() As Object)
        Array.ForEach(answers, AddressOf Me.Answers.Enqueue)
        button.PerformClick()
    End Sub

    Private Sub Answer() Handles Ticker.Tick
        Dim window As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot Form AndAlso f.Visible)
        If Busy OrElse window Is Nothing OrElse window.DialogResult <> DialogResult.None Then Return
        Dim text = window.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Said.Add(If(text Is Nothing, window.Text, CStr(text.GetValue(window))))
        Dim reply As Object = If(Answers.Count > 0, Answers.Dequeue, DialogResult.Cancel)
        Busy = True
        window.BeginInvoke(Sub()
                               Busy = False
                               If TypeOf reply Is String Then
                                   All(window).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = reply
                                   CType(window.AcceptButton, Button).PerformClick()
                               ElseIf TypeOf reply Is Action(Of Form) Then
                                   CType(reply, Action(Of Form))(window)
                               Else
                                   window.DialogResult = reply
                               End If
                           End Sub)
    End Sub

    ''' <summary>The control and all those inside it.</summary>
    Public Shared Function All(ByVal control As Control) As IEnumerable(Of Control)
        Return control.Controls.Cast(Of Control).SelectMany(Function(c) All(c)).Prepend(control)
    End Function

    ''' <summary>Runs a script of stubs/ (the stand-ins' start and data), and waits for it.</summary>
    Public Shared Sub Stub(ByVal script As String, Optional ByVal argument As String = "", <Runtime.CompilerServices.CallerFilePath> Optional ByVal here As String = "")
        Dim run = Process.Start(New ProcessStartInfo("sh", Path.Combine(Path.GetDirectoryName(here), "..", "stubs", script) & " " & argument) With {.UseShellExecute = False})
        run.WaitForExit()
        Assert.Equal(0, run.ExitCode)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Stop()
        Form.Dispose()
    End Sub

End Class
