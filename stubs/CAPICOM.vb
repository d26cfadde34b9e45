' Stand-in for CAPICOM, a Windows COM library: the members Main.vb uses, over .NET's X509Store on
' Mono's machine stores. The selection dialog is a plain Windows Forms dialog.
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices

Namespace CAPICOM

    Public Enum CAPICOM_STORE_LOCATION
        CAPICOM_LOCAL_MACHINE_STORE = 1
    End Enum

    Public Enum CAPICOM_STORE_OPEN_MODE
        CAPICOM_STORE_OPEN_READ_ONLY = 0
        CAPICOM_STORE_OPEN_READ_WRITE = 1
    End Enum

    Public Enum CAPICOM_CERTIFICATE_FIND_TYPE
        CAPICOM_CERTIFICATE_FIND_TEMPLATE_NAME = 4
    End Enum

    Public Class Store

        Private X509Store As X509Store

        ''' <summary>Opens the named store; the one location there is, the machine's.</summary>
        Public Sub Open(ByVal location As CAPICOM_STORE_LOCATION, ByVal name As String, ByVal mode As CAPICOM_STORE_OPEN_MODE)
            X509Store = New X509Store(name, StoreLocation.LocalMachine)
            If mode = CAPICOM_STORE_OPEN_MODE.CAPICOM_STORE_OPEN_READ_WRITE Then
                X509Store.Open(OpenFlags.ReadWrite)
            Else
                X509Store.Open(OpenFlags.ReadOnly)
            End If
        End Sub

        Public ReadOnly Property Certificates As Certificates
            Get
                Return New Certificates(X509Store.Certificates)
            End Get
        End Property

        Public Sub Remove(ByVal certificate As Certificate)
            X509Store.Remove(certificate.X509)
        End Sub

        Public Sub Close()
            X509Store.Close()
        End Sub

    End Class

    Public Class Certificate

        Friend ReadOnly X509 As X509Certificate2

        Friend Sub New(ByVal x509 As X509Certificate2)
            Me.X509 = x509
        End Sub

        Public ReadOnly Property SubjectName As String
            Get
                Return X509.Subject
            End Get
        End Property

        Public ReadOnly Property IssuerName As String
            Get
                Return X509.Issuer
            End Get
        End Property

        Public ReadOnly Property ValidFromDate As Date
            Get
                Return X509.NotBefore
            End Get
        End Property

        Public ReadOnly Property ValidToDate As Date
            Get
                Return X509.NotAfter
            End Get
        End Property

    End Class

    Public Class Certificates

        Private ReadOnly List As X509Certificate2Collection

        Friend Sub New(ByVal list As X509Certificate2Collection)
            Me.List = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>1-based, as in CAPICOM.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Certificate
            Get
                Return New Certificate(List(index - 1))
            End Get
        End Property

        ''' <summary>
        ''' The certificates whose template-name extension (1.3.6.1.4.1.311.20.2, a BMPString) is
        ''' criteria; with findValidOnly, only those within their dates that chain to a machine root.
        ''' </summary>
        Public Function Find(ByVal findType As CAPICOM_CERTIFICATE_FIND_TYPE, ByVal criteria As Object, ByVal findValidOnly As Boolean) As Certificates
            ' findType is not read here, so every search matches on the template-name extension,
            ' whereas CAPICOM's Find also searches by hash, subject, issuer and its other find
            ' types.
            Dim found As New X509Certificate2Collection
            For Each cert As X509Certificate2 In List
                Dim template As X509Extension = cert.Extensions("1.3.6.1.4.1.311.20.2")
                If template Is Nothing OrElse template.RawData(0) <> &H1E Then Continue For
                If Text.Encoding.BigEndianUnicode.GetString(template.RawData, 2, template.RawData(1)) <> CStr(criteria) Then Continue For
                If findValidOnly Then
                    Dim chain As New X509Chain(True)
                    chain.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck
                    If Not chain.Build(cert) Then Continue For
                End If
                found.Add(cert)
            Next
            Return New Certificates(found)
        End Function

        ''' <summary>
        ''' The certificate selection dialog: the list, "Ver certificado" for the chosen one's details,
        ''' Aceptar and Cancelar. Cancelling raises CAPICOM's "cancelled" error.
        ''' </summary>
        Public Function [Select](ByVal title As String, ByVal displayString As String, ByVal multiSelect As Boolean) As Certificates
            Dim dialog As New Form With {.Text = title, .Size = New Size(600, 320), .StartPosition = FormStartPosition.CenterScreen,
                                         .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False}
            Dim prompt As New Label With {.Text = displayString, .Dock = DockStyle.Top, .Height = 40}
            Dim view As New ListView With {.View = System.Windows.Forms.View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = multiSelect, .Dock = DockStyle.Fill}
            view.Columns.Add("Emitido para", 220)
            view.Columns.Add("Emitido por", 220)
            view.Columns.Add("Válido hasta", 120)
            For Each cert As X509Certificate2 In List
                view.Items.Add(New ListViewItem({cert.GetNameInfo(X509NameType.SimpleName, False), cert.GetNameInfo(X509NameType.SimpleName, True), cert.NotAfter.ToShortDateString}))
            Next
            If view.Items.Count > 0 Then view.Items(0).Selected = True

            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
            Dim accept As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK}
            Dim details As New Button With {.Text = "Ver certificado", .Width = 110}
            AddHandler details.Click, Sub()
                                          ' Here the details are the certificate's ToString text
                                          ' in a plain message box titled "Certificado", where
                                          ' CAPICOM opens the Windows certificate details dialog.
                                          If view.SelectedIndices.Count > 0 Then MessageBox.Show(List(view.SelectedIndices(0)).ToString, "Certificado")
                                      End Sub
            buttons.Controls.AddRange({cancel, accept, details})
            dialog.Controls.AddRange({view, prompt, buttons})
            dialog.AcceptButton = accept
            dialog.CancelButton = cancel

            If dialog.ShowDialog() <> DialogResult.OK OrElse view.SelectedIndices.Count = 0 Then
                Throw New COMException("The operation was canceled by the user.", &H80880064)
            End If
            Dim chosen As New X509Certificate2Collection
            For Each index As Integer In view.SelectedIndices
                chosen.Add(List(index))
            Next
            Return New Certificates(chosen)
        End Function

    End Class

End Namespace
