' Stand-in for CertEnroll (CERTENROLLLib), a Windows COM library: the classes, members and enums that
' Main.vb uses. Keys, DER and signing come from BouncyCastle. A key lives in a key container named after
' its public key (the machine's when MachineContext is set); a pending request is kept, as on Windows, as
' a self-signed certificate of its key in the "REQUEST" store; installing adds the issued certificate to
' the "My" store. All stores are Mono's machine stores.
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography.X509Certificates
Imports Org.BouncyCastle.Asn1
Imports Org.BouncyCastle.Asn1.Pkcs
Imports Org.BouncyCastle.Asn1.X509
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.Crypto.Operators
Imports Org.BouncyCastle.Pkcs
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.X509

Namespace CERTENROLLLib

    Public Enum X509KeySpec
        XCN_AT_KEYEXCHANGE = 1
    End Enum

    Public Enum EncodingType
        XCN_CRYPT_STRING_BASE64 = 1
        XCN_CRYPT_STRING_HEX = 4
        XCN_CRYPT_STRING_ANY = 7
    End Enum

    Public Enum X509CertificateEnrollmentContext
        ContextMachine = 2
    End Enum

    Public Enum X500NameFlags
        XCN_CERT_NAME_STR_SEMICOLON_FLAG = &H40000000
    End Enum

    Public Enum AlternativeNameType
        XCN_CERT_ALT_NAME_DNS_NAME = 3
    End Enum

    Public Enum InstallResponseRestrictionFlags
        AllowUntrustedRoot = 4
    End Enum

    Friend Module Encoding

        ''' <summary>
        ''' BASE64 is base64, HEX hex digits; ANY takes a PEM block or bare base64.
        ''' </summary>
        Function Decode(ByVal data As String, ByVal encoding As EncodingType) As Byte()
            data = Regex.Replace(data, "-----[^-]+-----|\s", "")
            If encoding = EncodingType.XCN_CRYPT_STRING_HEX Then
                Return Org.BouncyCastle.Utilities.Encoders.Hex.Decode(data)
            End If
            Return Convert.FromBase64String(data)
        End Function

        ''' <summary>The key container of the key whose public part is rsaPublicKey (DER).</summary>
        Function KeyContainer(ByVal rsaPublicKey As Byte(), ByVal machineContext As Boolean) As CspParameters
            Dim name As String = BitConverter.ToString(New SHA1Managed().ComputeHash(rsaPublicKey)).Replace("-", "")
            Return New CspParameters With {.KeyContainerName = name, .Flags = If(machineContext, CspProviderFlags.UseMachineKeyStore, CspProviderFlags.NoFlags)}
        End Function

    End Module

    Public Class CObjectId
        Friend Oid As DerObjectIdentifier

        Public Sub InitializeFromValue(ByVal strValue As String)
            Oid = New DerObjectIdentifier(strValue)
        End Sub
    End Class

    Public Class CX500DistinguishedName
        Friend Name As X509Name

        Public Sub Encode(ByVal strName As String, ByVal nameFlags As X500NameFlags)
            Name = New X509Name(strName.Replace(";"c, ","c))
        End Sub
    End Class

    Public Class CAlternativeName
        Friend Name As GeneralName

        ''' <summary>With toBeWrapped the value is an OCTET STRING of the decoded bytes, else their DER.</summary>
        Public Sub InitializeFromOtherName(ByVal objectId As CObjectId, ByVal encoding As EncodingType, ByVal strRawData As String, ByVal toBeWrapped As Boolean)
            Dim value As Byte() = Decode(strRawData, encoding)
            Dim inner As Asn1Encodable = If(toBeWrapped, New DerOctetString(value), Asn1Object.FromByteArray(value))
            Name = New GeneralName(GeneralName.OtherName, New OtherName(objectId.Oid, inner))
        End Sub

        Public Sub InitializeFromString(ByVal type As AlternativeNameType, ByVal strValue As String)
            Name = New GeneralName(GeneralName.DnsName, strValue)
        End Sub
    End Class

    Public Class CAlternativeNames
        Inherits List(Of CAlternativeName)
    End Class

    Public Class CX509ExtensionAlternativeNames
        Friend Value As GeneralNames

        Public Sub InitializeEncode(ByVal names As CAlternativeNames)
            Value = New GeneralNames(names.ConvertAll(Function(n) n.Name).ToArray)
        End Sub
    End Class

    Public Class CX509Extensions
        Inherits List(Of CX509ExtensionAlternativeNames)
    End Class

    Public Class CX509AttributeCspProvider
        ''' <summary>Takes its values: nothing reads this attribute.</summary>
        Public Sub InitializeEncode(ByVal keySpec As X509KeySpec, ByVal strProviderName As String, ByVal encoding As EncodingType, ByVal strSignature As String)
        End Sub
    End Class

    Public Class CCspInformation
        ''' <summary>Takes its value: the stand-in has one provider.</summary>
        Public Sub InitializeFromName(ByVal strName As String)
        End Sub
    End Class

    Public Class CCspInformations
        Inherits List(Of CCspInformation)
    End Class

    Public Class CX509PrivateKey
        Public Length As Integer
        Public KeySpec As X509KeySpec
        Public ProviderType As Integer
        Public MachineContext As Boolean
        Friend KeyPair As AsymmetricCipherKeyPair

        ''' <summary>A new RSA key of Length bits, kept in its key container.</summary>
        Public Sub Create()
            Dim generator As New RsaKeyPairGenerator
            generator.Init(New KeyGenerationParameters(New SecureRandom, Length))
            KeyPair = generator.GenerateKeyPair()
            Dim rsaPublicKey As Byte() = SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(KeyPair.Public).PublicKey.GetBytes
            Dim container As New RSACryptoServiceProvider(KeyContainer(rsaPublicKey, MachineContext))
            container.ImportParameters(DotNetUtilities.ToRSAParameters(CType(KeyPair.Private, Parameters.RsaPrivateCrtKeyParameters)))
            ' Mono writes an imported key to its container only when told again.
            container.PersistKeyInCsp = True
        End Sub
    End Class

    Public Class CX509CertificateRequestPkcs10
        Public Subject As CX500DistinguishedName
        Public ReadOnly X509Extensions As New CX509Extensions
        Public ReadOnly CspInformations As New CCspInformations
        Friend PrivateKey As CX509PrivateKey
        Friend Encoded As Pkcs10CertificationRequest

        Public Sub InitializeFromPrivateKey(ByVal context As X509CertificateEnrollmentContext, ByVal privateKey As CX509PrivateKey, ByVal strTemplateName As String)
            Me.PrivateKey = privateKey
        End Sub

        ''' <summary>Signs the request: its subject, key and extensions. A request with no key has nothing to sign.</summary>
        Public Sub Encode()
            If PrivateKey Is Nothing Then Return
            Dim extensions As New X509ExtensionsGenerator
            For Each extension As CX509ExtensionAlternativeNames In X509Extensions
                extensions.AddExtension(Org.BouncyCastle.Asn1.X509.X509Extensions.SubjectAlternativeName, False, extension.Value)
            Next
            Dim attributes As New DerSet(New AttributePkcs(PkcsObjectIdentifiers.Pkcs9AtExtensionRequest, New DerSet(extensions.Generate())))
            Encoded = New Pkcs10CertificationRequest(New Asn1SignatureFactory("SHA256WITHRSA", PrivateKey.KeyPair.Private), Subject.Name, PrivateKey.KeyPair.Public, attributes)
        End Sub

        Public Function RawData(ByVal encoding As EncodingType) As String
            Return Convert.ToBase64String(Encoded.GetEncoded, Base64FormattingOptions.InsertLineBreaks)
        End Function
    End Class

    Public Class CX509Enrollment
        Public Request As CX509CertificateRequestPkcs10

        Public Sub Initialize(ByVal context As X509CertificateEnrollmentContext)
            Request = New CX509CertificateRequestPkcs10
        End Sub

        Public Sub InitializeFromRequest(ByVal request As CX509CertificateRequestPkcs10)
            Me.Request = request
        End Sub

        ''' <summary>The encoded request, left pending in the machine "REQUEST" store.</summary>
        Public Function CreateRequest(ByVal encoding As EncodingType) As String
            Dim pending As New X509V3CertificateGenerator
            pending.SetSerialNumber(New Org.BouncyCastle.Math.BigInteger(1, Guid.NewGuid.ToByteArray))
            pending.SetSubjectDN(Request.Subject.Name)
            pending.SetIssuerDN(Request.Subject.Name)
            pending.SetNotBefore(Date.UtcNow)
            pending.SetNotAfter(Date.UtcNow.AddYears(1))
            pending.SetPublicKey(Request.PrivateKey.KeyPair.Public)
            Dim store As New X509Store("REQUEST", StoreLocation.LocalMachine)
            store.Open(OpenFlags.ReadWrite)
            store.Add(New X509Certificate2(pending.Generate(New Asn1SignatureFactory("SHA256WITHRSA", Request.PrivateKey.KeyPair.Private)).GetEncoded))
            store.Close()
            Return Request.RawData(encoding)
        End Function

        ''' <summary>
        ''' Installs the issued certificate in the machine "My" store, once its pending request and the
        ''' key it holds are found by its public key; the pending request is then done.
        ''' </summary>
        Public Sub InstallResponse(ByVal restrictions As InstallResponseRestrictionFlags, ByVal strResponse As String, ByVal encoding As EncodingType, ByVal strPassword As String)
            Dim issued As New X509Certificate2(Decode(strResponse, encoding))
            Dim requests As New X509Store("REQUEST", StoreLocation.LocalMachine)
            requests.Open(OpenFlags.ReadWrite)
            Dim pending As X509Certificate2 = requests.Certificates.Cast(Of X509Certificate2).FirstOrDefault(Function(c) c.GetPublicKeyString = issued.GetPublicKeyString)
            If pending Is Nothing Then Throw New CryptographicException("No pending request answers this certificate.")
            Dim existingKey As CspParameters = KeyContainer(issued.GetPublicKey, True)
            existingKey.Flags = existingKey.Flags Or CspProviderFlags.UseExistingKey
            Call New RSACryptoServiceProvider(existingKey).Clear()

            Dim personal As New X509Store("My", StoreLocation.LocalMachine)
            personal.Open(OpenFlags.ReadWrite)
            personal.Add(issued)
            personal.Close()
            requests.Remove(pending)
            requests.Close()
        End Sub
    End Class

End Namespace
