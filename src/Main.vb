Imports System.IO
Imports System.DirectoryServices
Imports CERTENROLLLib
Imports CAPICOM

''' <summary>
''' Form that reads this DC's names and GUID once at load. All later request, install and
''' certificate-list actions use those cached values.
''' </summary>
Public Class Main

#Region " Form Cariables "

    Private LocalDNSHostName As String
    Private LocalHostName As String
    Private DomainDefaultNamingContext As String
    ''' <summary>
    ''' Uppercase hex digits in ToByteArray order, with no braces or dashes.
    ''' </summary>
    Private DomainControllerGUID As String
    ''' <summary>
    ''' Nothing until CheckOwnDCCertificates first succeeds. Holds only valid
    ''' DomainController-template certificates from the machine "My" store.
    ''' </summary>
    Private CurrentDCCertificates As Certificates

#End Region

#Region " Global constants definition "

    Const defaultPKCS10FileExtension As String = "p10"
    Const defaultCertFileExtension As String = "crt"
    Const defaultProviderName As String = "Microsoft RSA SChannel Cryptographic Provider"
    Const defaultProviderType As Integer = 12
    Const defaultKeyLength As Integer = 1024
    ''' <summary>
    ''' Must stay in sync with the OID bytes hard-coded in MakeUnellegantWorkaround.
    ''' </summary>
    Const otherNameOID As String = "1.3.6.1.4.1.311.25.1"
    Const cspOID As String = "1.3.6.1.4.1.311.13.2.2"
    Const subjectAltNameOID As String = "2.5.29.17"
    Const providerSignature As String = "9ff84613934ca479bb1082537012b98f48058b7607c88cd1db7871e344c3a32bc543016d151bc2d3aa293ff53c438afae12d6a71da26ff97a7585973d8db8d53e7253abf2116d51b1cbcf71e83de3e920af070d0b59a1179447fd6aa4d704dcd25839f3a3c593003d005241b19745e24767e768fcb39144866198445d808b00d0000000000000000"

    Const CERT_SYSTEM_STORE_LOCAL_MACHINE As Long = &H20000
    Const CRYPT_MACHINE_KEYSET As Integer = &H20
    Const AT_KEYEXCHANGE As Integer = 1
    Const AT_SIGNATURE As Integer = 2

    Const CERT_ALT_NAME_OTHER_NAME As Long = 1
    Const CERT_ALT_NAME_DNS_NAME As Long = 3

    Const EAN_NAMEOBJECTID As Long = &H80000000

    Const XECR_PKCS10_V2_0 As Long = 1 ' Formato v2 de peticiones PKCS10
    Const XEPR_HASH As Long = 8

#End Region

#Region "Utilities"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Updates the form's text boxes with the latest server and network state values
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub UpdateFormValues()

        ' Machine data
        Me.MachineName.Text = LocalHostName
        Me.DNSName.Text = LocalDNSHostName
        Me.DomainNamingContext.Text = DomainDefaultNamingContext
        Me.DCGUID.Text = DomainControllerGUID

        ' If de Subject edit box is empty add default subject before letting user do any changes to it
        If Me.subjectTextBox.Text = "" Then Me.subjectTextBox.Text = "CN=" & LocalDNSHostName

        UpdateDCCertificatesFormValues()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Checks if this DC already has one or more certificates installed
    ''' <para>
    ''' One DC shall have only one certificate, but the presence of several certs may have serious consequences.
    ''' Anyway we shall consider that possibility and inform the user
    ''' </para>
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub CheckOwnDCCertificates()
        Try
            Dim DCCertCollection As Certificates
            Dim DCStore As New Store

            DCStore.Open(CAPICOM_STORE_LOCATION.CAPICOM_LOCAL_MACHINE_STORE, "My", CAPICOM_STORE_OPEN_MODE.CAPICOM_STORE_OPEN_READ_ONLY)
            DCCertCollection = DCStore.Certificates

            ' The third argument keeps only valid certificates. Expired or otherwise invalid
            ' DomainController-template certificates are not counted, shown or offered for
            ' removal.
            Me.CurrentDCCertificates = DCCertCollection.Find(CAPICOM_CERTIFICATE_FIND_TYPE.CAPICOM_CERTIFICATE_FIND_TEMPLATE_NAME, "DomainController", True)
            DCStore.Close()
        Catch ex As Exception
            ' On failure CurrentDCCertificates keeps its previous value, which may still be
            ' Nothing.
            MsgBox("Error verificando certificados instalados actualmente: " & ex.ToString)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Updates the dynamic controls in the Server Data section related to DC Certificates
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub UpdateDCCertificatesFormValues()

        ' Needs CurrentDCCertificates set by CheckOwnDCCertificates. If the first store read
        ' failed, the field is Nothing and this throws.
        Dim dccertificatescount As Integer

        ' Updates certificate count and enables certificate viewing and deletion button if needed
        dccertificatescount = Me.CurrentDCCertificates.Count
        Me.CurrentDCCertificatesCount.Text = dccertificatescount
        If dccertificatescount = 0 Then
            Me.ViewCurrentDCCerts.Enabled = False
            Me.RemoveACurrentDCCert.Enabled = False
        Else
            Me.ViewCurrentDCCerts.Enabled = True
            Me.RemoveACurrentDCCert.Enabled = True
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a string in hexadecimal notation corresponding to the decimal 8 bits
    ''' values in the byteArray parameter
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function ByteArray2String(ByVal ByteArray() As Byte) As String

        Dim ByteIndex As Integer
        Dim ByteArrayString As String

        ' An empty array makes UBound -1, so the loop never runs and the function returns Nothing.
        For ByteIndex = 0 To UBound(ByteArray)

            ' Hex drops leading zeros: 10 gives "A", padded to "0A". This keeps two digits per
            ' byte so GUID byte positions stay fixed.
            If ByteArray(ByteIndex) < 16 Then ByteArrayString = ByteArrayString & "0"
            ByteArrayString = ByteArrayString & Hex(ByteArray(ByteIndex))

        Next

        ByteArray2String = ByteArrayString

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts a string tpo hexadecimal notation
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function String2Hex(ByVal str As String) As String

        Dim resultado As String
        resultado = ""
        For i As Integer = 1 To str.Length
            ' No zero padding here, unlike ByteArray2String. Characters below code 16 would give a
            ' single digit and break the lengths computed from this string. For example, "-" gives
            ' "2D".
            resultado &= Hex(Asc(Mid(str, i, 1)))
        Next

        String2Hex = resultado

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Verifies if the CN=<DNS NAME> attribute is present in the DN provided by the user
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function CheckSubject() As Boolean

        Dim mustContain As String = "CN=" & LocalDNSHostName

        ' Case-insensitive substring test. Extra RDNs around the CN are accepted, and so is any
        ' text that merely contains "CN=<DNS name>".
        If Me.subjectTextBox.Text.ToLower.IndexOf(mustContain.ToLower) = -1 Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds the SAN value by hand. dcGUID must be exactly 32 hex digits to fill the 16-octet
    ''' field after A0 12 04 10. Each character of dnsName must give exactly two hex digits.
    ''' Example: dnsName "dc1" gives "82 03 646331". The content is then 17 header bytes + 16 GUID
    ''' bytes + 5 = 38 = 0x26, so the result starts "3026".
    ''' </summary>
    Private Function MakeUnellegantWorkaround(ByVal dnsName As String, ByVal dcGUID As String) As String

        Dim unellegantWorkAround As String, lengthString As String
        Dim actualName As String
        Dim actualNameLength As Byte

        ' Workaround for the "otherName" attribute issue in Windows 2000 DC certificate requests.
        ' The Subject Alternative Name value is built by hand as DER encoded hex and returned in base64:
        '   SEQUENCE {                                          30 LL
        '     [0] otherName {                                   A0 1F
        '       OBJECT IDENTIFIER 1.3.6.1.4.1.311.25.1          06 09 2B 06 01 04 01 82 37 19 01
        '       [0] { OCTET STRING (16 octets DC GUID) }        A0 12 04 10 <GUID>
        '     }
        '     [2] dNSName                                       82 LL <DNS name>
        '   }

        ' Build the dnsName portion of the general string to add
        actualName = String2Hex(dnsName)
        ' Hex length is always even, so the division is exact. A Byte above 255 throws
        ' OverflowException. Only a single length byte is written, which is the DER short form for
        ' lengths up to 127. That limits dnsName here to 92 characters, because the outer content
        ' is 35 + its length.
        actualNameLength = actualName.Length / 2
        If actualNameLength < 16 Then
            lengthString = "0" & Hex(actualNameLength)
        Else
            lengthString = Hex(actualNameLength)
        End If
        actualName = "82" & lengthString & actualName 'Add length to the name
        unellegantWorkAround = actualName

        ' Add DC guid hex string and ASN.1 objectid and sequence  hdrs to build the rest of the unellegant workaround string
        actualName = "A01F06092B0601040182371901A0120410" & dcGUID & unellegantWorkAround
        ' Fixed prefix is 17 bytes and GUID is 16, so this length is 33 + 2 + length of the DNS
        ' name.
        actualNameLength = actualName.Length / 2
        If actualNameLength < 16 Then
            lengthString = "0" & Hex(actualNameLength)
        Else
            lengthString = Hex(actualNameLength)
        End If
        unellegantWorkAround = "30" & lengthString & actualName

        ' Return the base64 encoded string corresponding to the workaround
        MakeUnellegantWorkaround = Base64Encoding.HexToBase64(unellegantWorkAround)

    End Function

#End Region

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

#Region " Form Handling "

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Form load and update initial values

        Dim Path As String
        Dim DomainStateDirectory As DirectoryEntry
        Dim DCDirectory As DirectoryEntry
        Dim DcGUIDBytes(16) As Byte
        Dim Ex As Exception

        ' Machine data
        Path = "LDAP://localhost/RootDSE"
        DomainStateDirectory = New DirectoryEntry(Path)
        Try
            ' Item(0) throws if RootDSE lacks the attribute, so this only works against a
            ' directory service on this host.
            Me.LocalDNSHostName = CStr(DomainStateDirectory.Properties("dnsHostName").Item(0))
            Me.DomainDefaultNamingContext = CStr(DomainStateDirectory.Properties("defaultNamingContext").Item(0))

            Me.LocalHostName = Net.Dns.GetHostName

            ' Domain controller GUID
            Path = "LDAP://localhost/CN=" & Me.LocalHostName & ",OU=Domain Controllers," & Me.DomainDefaultNamingContext
            DCDirectory = New DirectoryEntry(Path)

            ' DirectoryEntry binds here on first use. A DC object that is not under OU=Domain
            ' Controllers, or not named by the host name, fails at this point and falls to the
            ' Catch.
            DcGUIDBytes = DCDirectory.Guid.ToByteArray
            ' Hex digits only, not the standard {GUID} format
            Me.DomainControllerGUID = Me.ByteArray2String(DcGUIDBytes).ToUpper

            CheckOwnDCCertificates()

            UpdateFormValues()

        Catch ex
            ' Any failure above, including the certificate refresh, ends here. Fields not yet read
            ' stay Nothing for later buttons.
            MsgBox("Error obteniendo datos del servidor. Asegúrese de que ejecuta este programa en un controlador de dominio de Windows 2008")
        End Try

    End Sub

    Private Sub ViewCurrentDCCerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewCurrentDCCerts.Click

        ' Show the current DC certificate(s) using the appropriate CryptoAPI function
        Try
            CurrentDCCertificates.Select("Certificados de Controlador de Dominio", "La siguiente lista muestra los certificados de Controlador de Dominio instalados. Para ver los detalles de un certificado, selecciónelo y pulse Ver Certificado.", False)
        Catch
            ' silently return
        End Try

    End Sub

    Private Sub RemoveACurrentDCCert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveACurrentDCCert.Click
        ' Remove a DC certificate (choosen among the ones currently in place)
        Dim Response As MsgBoxResult
        Try
            Dim selectedCert As Certificates
            Dim CertToRemove As Certificate
            selectedCert = CurrentDCCertificates.Select("Borrar certificados de Controlador de Dominio", "La siguiente lista muestra los certificados de Controlador de Dominio instalados. Seleccione uno y pulse Aceptar para eliminarlo del sistema.", False)
            ' CAPICOM collections are 1-based. Cancelling the selection dialog raises an error,
            ' which the outer Catch swallows.
            CertToRemove = selectedCert(1) ' (Only one can be selected in this case).

            ' Confirm certificate deletion
            Response = MsgBox("Datos del certificado: " & vbCr & "Titular:     " & vbTab & CertToRemove.SubjectName & vbCr & "Emisor:      " & vbTab & CertToRemove.IssuerName & vbCr & "Válido desde: " & vbTab & CertToRemove.ValidFromDate & vbCr & "Válido hasta: " & vbTab & CertToRemove.ValidToDate & vbCr & vbCr & "¿Está seguro que desea eliminar este certificado del sistema?", MsgBoxStyle.YesNo, "Confirmación de borrado de certificado")

            If Response = MsgBoxResult.Yes Then
                Try
                    Dim readWriteStore As Store
                    readWriteStore = New Store
                    ' A separate read-write store is opened here; the count is read through a
                    ' read-only one.
                    readWriteStore.Open(CAPICOM_STORE_LOCATION.CAPICOM_LOCAL_MACHINE_STORE, "My", CAPICOM_STORE_OPEN_MODE.CAPICOM_STORE_OPEN_READ_WRITE)
                    readWriteStore.Remove(CertToRemove)
                    readWriteStore.Close()
                    MsgBox("El certificado fue eliminado con éxito")
                Catch ex As Exception
                    MsgBox("Se produjo el siguiente error intentando borrar el certificado: " & vbCr & ex.Message)
                End Try
            End If
        Catch
            'silently return    
        End Try

        'update cert info
        CheckOwnDCCertificates()
        ' Runs after every outcome, including cancel and a failed delete, so the count and buttons
        ' match the store.
        UpdateDCCertificatesFormValues()

    End Sub

    Private Sub RequestCertificateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RequestCertificateButton.Click

        Dim SaveDialog As New SaveFileDialog

        Dim p10Request As New CX509CertificateRequestPkcs10
        Dim dcGuidAltName As New CAlternativeName
        Dim requestExtensions As New CX509Extensions
        Dim requestNames As New CX500DistinguishedName
        Dim KeyLength As Integer
        Dim unellegantWorkAround As String, certEnrollment As New CX509Enrollment, savePath As String

        ' Check if a key length has been selected in the keylength combo box
        If Len(KeyLengthComboBox.SelectedItem) = 0 Then
            MsgBox("Seleccione una longitud de clave", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Check if subject has the CN attribute with the DNS name
        If Not CheckSubject() Then
            MsgBox("No es posible generar la petición. El titular debe contener el atributo CN=" & LocalDNSHostName, MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Show the dialog responsible for choosing the path where to save the PKCS10 request file
        SaveDialog.AddExtension = True
        SaveDialog.DefaultExt = defaultPKCS10FileExtension
        SaveDialog.FileName = "DCRequest"
        SaveDialog.Filter = "Petición PKCS10 (*.p10)|*.p10"
        SaveDialog.OverwritePrompt = True
        SaveDialog.Title = "Elija el archivo donde se guardará la petición..."

        If SaveDialog.ShowDialog() = DialogResult.OK Then

            savePath = SaveDialog.FileName

            ' First: create the workaround for the "otherName" attribute issue in Windows 2000 DC certificate requests
            unellegantWorkAround = MakeUnellegantWorkaround(LocalDNSHostName, DomainControllerGUID)

            ' Only a version string containing "NT 6.0" takes the request path. Version 6.1 and
            ' later get the message, and no file is written.
            Try

                ' Windows Server 2008 (NT 6.0)
                If Environment.OSVersion.VersionString.Contains("NT 6.0") Then

                    ' Create a PKCS10 request v2.0 for this DC, with the checked subject and the selected key length

                    Dim Win2kCSPAttribute As New CX509AttributeCspProvider
                    Dim DCCertEnrollmentPrivateKey As New CX509PrivateKey
                    Dim CSPPolicyAttribute As New CObjectId
                    Dim subjectName As String
                    Dim p10v2request As String

                    ' Create DC Enrollment private key
                    KeyLength = Me.KeyLengthComboBox.SelectedItem
                    ' Length, KeySpec, ProviderType and MachineContext must all be set before
                    ' Create. MachineContext must match the ContextMachine used to bind the
                    ' request.
                    DCCertEnrollmentPrivateKey.Length = KeyLength
                    ' Note that the Win2000 compatible version uses AT_KEYEXCHANGE for private key spec.
                    DCCertEnrollmentPrivateKey.KeySpec = X509KeySpec.XCN_AT_KEYEXCHANGE

                    ' Create and initialize Win2000 provider attribute and OID objects.   
                    CSPPolicyAttribute.InitializeFromValue(cspOID)
                    Win2kCSPAttribute.InitializeEncode(X509KeySpec.XCN_AT_KEYEXCHANGE, defaultProviderName, EncodingType.XCN_CRYPT_STRING_BASE64, providerSignature)

                    ' Use the default Microsoft RSA SChannel CSP in the machine context
                    DCCertEnrollmentPrivateKey.ProviderType = defaultProviderType
                    DCCertEnrollmentPrivateKey.MachineContext = True
                    DCCertEnrollmentPrivateKey.Create()

                    ' Initialize and encode PKCS10 request v2, binding the private key generated before
                    p10Request.InitializeFromPrivateKey(X509CertificateEnrollmentContext.ContextMachine, DCCertEnrollmentPrivateKey, "")

                    subjectName = Me.subjectTextBox.Text
                    requestNames.Encode(subjectName, X500NameFlags.XCN_CERT_NAME_STR_SEMICOLON_FLAG)
                    p10Request.Subject = requestNames

                    ' *** Create Subject Alternative Name attribute ***

                    ' Create the DC GUID and DNS alternative names. Initialize and add them:
                    Dim altNames As New CAlternativeNames
                    Dim saltNameExtension As New CX509ExtensionAlternativeNames
                    Dim objectIdentifier As New CObjectId
                    objectIdentifier.InitializeFromValue(otherNameOID)
                    dcGuidAltName.InitializeFromOtherName(objectIdentifier, EncodingType.XCN_CRYPT_STRING_HEX, DomainControllerGUID, True)
                    altNames.Add(dcGuidAltName)

                    Dim oDNSAltName As New CAlternativeName
                    ' Same DNS name as the subject CN, so the subject and the SAN always agree.
                    oDNSAltName.InitializeFromString(AlternativeNameType.XCN_CERT_ALT_NAME_DNS_NAME, LocalDNSHostName)
                    altNames.Add(oDNSAltName)
                    saltNameExtension.InitializeEncode(altNames)

                    ' Add Subject Alternative name to PKCS10 request.
                    p10Request.X509Extensions.Add(saltNameExtension)
                    ' Encode must come after the last extension is added. Reads of the encoded
                    ' request see only what was encoded.
                    p10Request.Encode()

                    ' Get the base64 encoded PKCS10v2.0 request for windows 2000 DC certificate
                    p10v2request = p10Request.RawData(EncodingType.XCN_CRYPT_STRING_BASE64)

                    ' Finally: initialize the enrollment object from the request, and store the request
                    certEnrollment.InitializeFromRequest(p10Request)
                    ' CreateRequest also leaves the pending request in the machine request store.
                    ' InstallResponse later pairs the issued certificate with it, so installing
                    ' only works on this same DC.
                    p10v2request = certEnrollment.CreateRequest(EncodingType.XCN_CRYPT_STRING_BASE64)

                    ' Store the pkcs10v2 request to the file name provided by the user
                    File.WriteAllText(savePath, p10v2request)

                Else
                    MsgBox("Asegúrese de que ejecuta este programa en un controlador de dominio de Windows 2008")
                    Exit Sub
                End If
            Catch e2 As Exception
                MsgBox("Se ha producido un error generando la petición. Detalles del error: " & vbCr & vbCr & e2.ToString)
                Exit Sub
            End Try

            MsgBox("Petición generada correctamente")

        End If

    End Sub

    Private Sub InstallCertificateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstallCertificateButton.Click

        Dim certFileName As String
        Dim openFileDialog As New OpenFileDialog
        Dim personalEnrollment As New CX509Enrollment

        openFileDialog.DefaultExt = defaultCertFileExtension
        openFileDialog.Title = "Elija el archivo del certificado a instalar..."

        ' Show dialog to get certificate to be installed in the computer through this tool
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            certFileName = openFileDialog.FileName

            ' Same version gate as the request path. Other versions install nothing.
            Try

                ' Windows Server 2008 (NT 6.0)
                If Environment.OSVersion.VersionString.Contains("NT 6.0") Then

                    Dim CertString As String
                    Dim enrollCsp As New CCspInformation
                    enrollCsp.InitializeFromName("Microsoft Enhanced RSA and AES Cryptographic Provider")

                    ' Initialize enrollment object to machine context
                    ' Install the response on the machine context
                    personalEnrollment.Initialize(X509CertificateEnrollmentContext.ContextMachine)

                    ' Load signed certificate from file
                    Dim CertReader As TextReader = New StreamReader(certFileName)
                    CertString = CertReader.ReadToEnd()
                    CertReader.Close()

                    ' Set CSP--has to be done after the call to Initialize
                    personalEnrollment.Request.CspInformations.Add(enrollCsp)

                    ' Set encoding
                    personalEnrollment.Request.Encode()

                    ' Install the certificate response
                    personalEnrollment.InstallResponse(InstallResponseRestrictionFlags.AllowUntrustedRoot, CertString, EncodingType.XCN_CRYPT_STRING_ANY, "")

                Else
                    MsgBox("Asegúrese de que ejecuta este programa en un controlador de dominio de Windows 2008")
                    Exit Sub
                End If
            Catch catchedException As Exception
                MsgBox("Se ha producido un error al intentar instalar el certificado." & vbCr & vbCr & "Asegúrese de que el certificado que intenta instalar corresponde a una petición realizada con este mismo controlador de dominio" & vbCr & "Detalles del error: " & catchedException.ToString)
                Exit Sub
            End Try

            MsgBox("Certificado instalado correctamente")

            ' Update certificate info
            CheckOwnDCCertificates()
            ' Refresh only happens on the success path; error paths leave through Exit Sub first.
            UpdateDCCertificatesFormValues()

        End If

    End Sub

    ''' <summary>
    ''' The designer keeps this button hidden. The new name feeds the subject check, the subject and
    ''' the DNS SAN of the next request. The GUID does not change.
    ''' </summary>
    Private Sub debugButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles debugButton1.Click

        ' Change Local DNS Hostname and update form controls
        Me.LocalDNSHostName = Me.debugTextBox1.Text
        ' Overwrites the subject unconditionally, whereas UpdateFormValues only fills it when
        ' empty.
        Me.subjectTextBox.Text = "CN=" & Me.LocalDNSHostName
        Me.UpdateFormValues()
        MsgBox("DNSNAME es ahora " & LocalDNSHostName & ". Puedes generar una nueva petición con el nuevo valor.")

    End Sub

#End Region

End Class
