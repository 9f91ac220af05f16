'Encrypt/decrypt strings
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.InteropServices
''' <summary>
''' Protects strings for the current Windows user with DPAPI, adding a fixed entropy, and stores the
''' result as Base64 text. EncryptString turns a SecureString into plain text, then protects and
''' encodes its UTF-16 bytes. DecryptString reverses those steps and wraps the text in a read-only
''' SecureString. Only data protected under the same user account and the same entropy can be
''' unprotected.
''' </summary>
Public Class EncP
    Private Shared entropy() As Byte = Encoding.Unicode.GetBytes("Salt Is Not A Password")
    Public Shared Function EncryptString(input As SecureString) As String
        Dim encryptedData As Byte() = ProtectedData.Protect(Encoding.Unicode.GetBytes(ToInsecureString(input)), entropy, DataProtectionScope.CurrentUser)
        Return Convert.ToBase64String(encryptedData)
    End Function

    Public Shared Function DecryptString(encryptedData As String) As SecureString
        Try
            Dim decryptedData As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(encryptedData), entropy, DataProtectionScope.CurrentUser)
            Return ToSecureString(Encoding.Unicode.GetString(decryptedData))
        Catch
            ' Any failure, such as bad Base64, another user's data or different entropy, returns
            ' an empty SecureString instead of throwing.
            Return New SecureString()
        End Try
    End Function

    Public Shared Function ToSecureString(input As String) As SecureString
        Dim secure As New SecureString()
        For Each c As Char In input
            secure.AppendChar(c)
        Next
        ' Later AppendChar calls on the result throw.
        secure.MakeReadOnly()
        Return secure
    End Function

    Public Shared Function ToInsecureString(input As SecureString) As String
        Dim returnValue As String = String.Empty
        Dim ptr As IntPtr = Marshal.SecureStringToBSTR(input)
        Try
            returnValue = Marshal.PtrToStringBSTR(ptr)
        Finally
            ' Clears and frees the unmanaged BSTR copy even if the conversion throws; the returned
            ' managed string is not cleared.
            Marshal.ZeroFreeBSTR(ptr)
        End Try
        Return returnValue
    End Function
End Class
