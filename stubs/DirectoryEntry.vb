' Stand-in for System.DirectoryServices.DirectoryEntry, whose Mono build fails on RootDSE and on Guid:
' only the members Main.vb calls. It reads the directory over real LDAP through Novell.Directory.Ldap,
' once for each call, so a missing entry or attribute throws as the real class does.
Imports Novell.Directory.Ldap

Namespace System.DirectoryServices

    Public Class DirectoryEntry

        Private ReadOnly Host As String
        Private ReadOnly DN As String

        ''' <summary>path is LDAP://host/DN; the DN "RootDSE" names the root DSE.</summary>
        Public Sub New(ByVal path As String)
            Dim hostAndDN As String = path.Substring("LDAP://".Length)
            Host = hostAndDN.Substring(0, hostAndDN.IndexOf("/"c))
            DN = hostAndDN.Substring(Host.Length + 1)
            If DN.ToLower = "rootdse" Then DN = ""
        End Sub

        ''' <summary>The attribute's values as text; none when the entry lacks it.</summary>
        Public ReadOnly Property Properties(ByVal name As String) As List(Of String)
            Get
                Dim attribute As LdapAttribute = Read().getAttribute(name)
                If attribute Is Nothing Then Return New List(Of String)
                Return New List(Of String)(attribute.StringValueArray)
            End Get
        End Property

        ''' <summary>The entry's objectGUID, its 16 bytes in stored order.</summary>
        Public ReadOnly Property Guid As Guid
            Get
                Dim value As SByte() = Read().getAttribute("objectGUID").ByteValue
                Dim bytes(value.Length - 1) As Byte
                Buffer.BlockCopy(value, 0, bytes, 0, value.Length)
                Return New Guid(bytes)
            End Get
        End Property

        Private Function Read() As LdapEntry
            Return LdapConnection.Read(New LdapUrl(Host, LdapConnection.DEFAULT_PORT, DN))
        End Function

    End Class

End Namespace
