''' <summary>
''' The request and install buttons (jobs 5 and 6). Here, not on Windows NT 6.0, both end at the
''' program's own "Windows 2008" message.
''' </summary>
Public Class RequestTests

    ''' <summary>
    ''' Both tests expect this text as the last thing said.
    ''' </summary>
    Private Const NotWindows2008 As String = "Asegúrese de que ejecuta este programa en un controlador de dominio de Windows 2008"

    <Fact>
    Public Sub RequestNeedsAKeyLengthAndTheCNOfThisDC()
        Using run As New Driver
            ' No key length has been chosen yet, so only that message is shown.
            run.Click(run.Form.RequestCertificateButton)
            Assert.Equal({"Seleccione una longitud de clave"}, run.Said)

            run.Form.KeyLengthComboBox.SelectedItem = "2048"
            run.Form.subjectTextBox.Text = "CN=otro.example.test"
            run.Click(run.Form.RequestCertificateButton)
            ' A subject without this DC's own CN is refused before any file dialog opens, which is
            ' why Said holds only two entries.
            Assert.Equal("No es posible generar la petición. El titular debe contener el atributo CN=" & Net.Dns.GetHostName & ".example.test", run.Said.Last)
            Assert.Equal(2, run.Said.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RequestAsksForTheFileThenStopsOffWindows2008()
        Dim file As String = Path.Combine(Path.GetTempPath, "DCRequest-test.p10")
        IO.File.Delete(file)
        Using run As New Driver
            run.Form.KeyLengthComboBox.SelectedItem = "1024"
            ' The path is typed into the save dialog and accepted.
            run.Click(run.Form.RequestCertificateButton, file)
            Assert.Equal({"Elija el archivo donde se guardará la petición...", NotWindows2008}, run.Said)
        End Using
        ' The program stops before anything is written to the chosen file.
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub InstallAsksForTheCertificateThenStopsOffWindows2008()
        Using run As New Driver
            ' The test assembly stands for any existing file to pick in the open dialog.
            run.Click(run.Form.InstallCertificateButton, GetType(RequestTests).Assembly.Location)
            Assert.Equal({"Elija el archivo del certificado a instalar...", NotWindows2008}, run.Said)
        End Using
    End Sub

End Class
