''' <summary>The DC certificates in the machine "My" store: count, view and remove (jobs 2, 3 and 4).</summary>
Public Class CertificateTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts again from the store that
    ''' certs.sh sets up, and the removals below don't carry over into other tests.
    ''' </summary>
    Public Sub New()
        ' Two valid DomainController certificates, an expired one and one of no template.
        Driver.Stub("certs.sh")
    End Sub

    <Fact>
    Public Sub LoadCountsOnlyValidDomainControllerCertificates()
        Using run As New Driver
            ' Two, not four: the expired certificate and the one with no template are left out of
            ' the count.
            Assert.Equal("2", run.Form.CurrentDCCertificatesCount.Text)
            Assert.True(run.Form.ViewCurrentDCCerts.Enabled And run.Form.RemoveACurrentDCCert.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ViewShowsTheDetailsAndCancelReturnsQuietly()
        Using run As New Driver
            Dim details As Action(Of Form) = Sub(dialog) Driver.All(dialog).OfType(Of Button).Single(Function(b) b.Text = "Ver certificado").PerformClick()
            ' The selection dialog clicks "Ver certificado" and stays open, the details box closes
            ' with OK, and the dialog, seen again, is cancelled; that makes three entries in Said
            ' and no error message.
            run.Click(run.Form.ViewCurrentDCCerts, details, DialogResult.OK, DialogResult.Cancel)
            Assert.Equal(3, run.Said.Count)
            Assert.Equal("Certificados de Controlador de Dominio", run.Said(0))
            Assert.Contains("CN=" & Net.Dns.GetHostName & ".example.test", run.Said(1))
            Assert.Equal("2", run.Form.CurrentDCCertificatesCount.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveTakesTheChosenCertificateOutOnlyOnYes()
        Using run As New Driver
            ' Cancelling the selection removes nothing; on the next click, choosing OK opens the
            ' confirmation, which becomes Said(2), and No keeps the certificate.
            run.Click(run.Form.RemoveACurrentDCCert, DialogResult.Cancel)
            run.Click(run.Form.RemoveACurrentDCCert, DialogResult.OK, DialogResult.No)
            Assert.Equal("2", run.Form.CurrentDCCertificatesCount.Text)
            Assert.Matches("^Datos del certificado: \rTitular: .*CN=.*\rEmisor: .*W2KDCMng Test CA\rVálido desde: .*\rVálido hasta: ", run.Said(2))

            ' Yes removes it, and the last OK closes the success message, so the count drops to 1.
            run.Click(run.Form.RemoveACurrentDCCert, DialogResult.OK, DialogResult.Yes, DialogResult.OK)
            Assert.Equal("El certificado fue eliminado con éxito", run.Said.Last)
            Assert.Equal("1", run.Form.CurrentDCCertificatesCount.Text)
            run.Click(run.Form.RemoveACurrentDCCert, DialogResult.OK, DialogResult.Yes, DialogResult.OK)
            Assert.Equal("0", run.Form.CurrentDCCertificatesCount.Text)
            Assert.False(run.Form.ViewCurrentDCCerts.Enabled Or run.Form.RemoveACurrentDCCert.Enabled)
        End Using
        ' A new form loads its count from the store again, so this shows the removals were really
        ' made.
        Using again As New Driver
            Assert.Equal("0", again.Form.CurrentDCCertificatesCount.Text)
        End Using
    End Sub

End Class
