<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The window, the hidden DNS-name controls and the Base64 helpers (jobs 1, 7 and 8).</summary>
Public Class ProgramTests

    <Fact>
    Public Sub WindowOpensWithItsPictureIconAndControls()
        Using run As New Driver
            Assert.Equal("Windows 2000 Domain Controller Certificate Request Helper", run.Form.Text)
            Assert.Equal(New Drawing.Size(182, 66), run.Form.PictureBox1.Image.Size)
            Assert.NotNull(run.Form.Icon)
            Assert.True(run.Form.Visible)
            Dim buttons = Driver.All(run.Form).OfType(Of Button).Where(Function(b) b.Visible).Select(Function(b) b.Text)
            ' The texts are sorted first because Assert.Equal compares sequences in order;
            ' debugButton1 is hidden and so not in the list.
            Assert.Equal({"Borrar un certificado...", "Generar petición...", "Instalar certificado...", "Ver certificados..."}, buttons.OrderBy(Function(t) t))
        End Using
    End Sub

    <Fact>
    Public Sub HiddenControlsChangeTheDNSName()
        Using run As New Driver
            run.Form.debugTextBox1.Text = "otro.example.test"
            ' PerformClick raises Click only on a button that can be selected, so the hidden
            ' button is made visible first.
            run.Form.debugButton1.Visible = True
            ' No answers are queued, so the confirmation box is closed with Cancel once its text
            ' is in Said.
            run.Click(run.Form.debugButton1)
            Assert.Equal({"DNSNAME es ahora otro.example.test. Puedes generar una nueva petición con el nuevo valor."}, run.Said)
            Assert.Equal("otro.example.test", run.Form.DNSName.Text)
            Assert.Equal("CN=otro.example.test", run.Form.subjectTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Base64HelpersPadOneAndTwoByteGroups()
        Assert.Equal("TWFu", Base64Encoding.base64_enc_buffer("Man"))
        ' "Ma" is 2 bytes, 16 bits, filled out to 18 bits: three characters, TWE, and one "=" for
        ' the missing byte.
        Assert.Equal("TWE=", Base64Encoding.base64_enc_buffer("Ma"))
        Assert.Equal("TQ==", Base64Encoding.base64_enc_buffer("M"))
        Assert.Equal("Man", Base64Encoding.base64_dec_buffer("TWFu"))
        Assert.Equal("Ma", Base64Encoding.base64_dec_buffer("TWE="))
        Assert.Equal("M", Base64Encoding.base64_dec_buffer("TQ=="))
        ' The line break between the two groups is skipped when decoding.
        Assert.Equal("ManMa", Base64Encoding.base64_dec_buffer("TWFu" & vbCrLf & "TWE="))
        ' Hex digits are read in either case; "FF" is a single byte and gives "/w==".
        Assert.Equal("TWFu", Base64Encoding.HexToBase64("4d616e"))
        Assert.Equal("TWE=", Base64Encoding.HexToBase64("4D61"))
        Assert.Equal("/w==", Base64Encoding.HexToBase64("FF"))
    End Sub

End Class
