''' <summary>What Main_Load reads from the directory stand-in (job 2).</summary>
Public Class DirectoryTests

    Private ReadOnly Host As String = Net.Dns.GetHostName

    <Fact>
    Public Sub LoadShowsTheNamesAndGUIDOfThisDC()
        Using run As New Driver
            ' A load with the directory up shows no message box.
            Assert.Empty(run.Said)
            Assert.Equal(Host, run.Form.MachineName.Text)
            Assert.Equal(Host & ".example.test", run.Form.DNSName.Text)
            Assert.Equal("DC=example,DC=test", run.Form.DomainNamingContext.Text)
            ' The objectGUID that stubs/directory.sh stores, its bytes in order.
            Assert.Equal("3F2504E04F8941D39A0C0305E82C3301", run.Form.DCGUID.Text)
            Assert.Equal("CN=" & Host & ".example.test", run.Form.subjectTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LoadWithoutTheDirectorySaysSoAndShowsNothing()
        ' With the directory stopped, Load's reads fail; Finally starts it again so that the tests
        ' after this one find it running.
        Driver.Stub("directory.sh", "stop")
        Try
            Using run As New Driver
                Assert.Equal({"Error obteniendo datos del servidor. Asegúrese de que ejecuta este programa en un controlador de dominio de Windows 2008"}, run.Said)
                ' The three texts are joined so that one check shows all of them are empty.
                Assert.Equal("", run.Form.DNSName.Text & run.Form.DCGUID.Text & run.Form.subjectTextBox.Text)
            End Using
        Finally
            Driver.Stub("directory.sh", "start")
        End Try
    End Sub

End Class
