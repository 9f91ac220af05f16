Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports S = System.Runtime.InteropServices

Module EncDecFiles

    'Declaration for ZeroMemory, ClearMemory Routine
#Region "Clear memory section"
    <S.DllImport("kernel32.dll", EntryPoint:="ZeroMemory")> _
    Public Sub ZeroMemory(ByVal addr As IntPtr, ByVal size As Integer)
    End Sub
#End Region

    'This routine returns a NewKey for the DES encryption process.
#Region "GenerateKey from DES"

    Public Function GenerateKey() As String
        Dim objDESprovider As DESCryptoServiceProvider = CType(DES.Create(), DESCryptoServiceProvider)
        ' Use the Automatically generated key for Encryption. Latin-1 keeps every byte of it.
        Return Encoding.GetEncoding(28591).GetString(objDESprovider.Key)
    End Function

#End Region

    'This Routine encrypts a File and create a new File. The Key for encryption must be provided.
#Region "Encrypt file"

    Public Sub EncryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Dim fsInput As New System.IO.FileStream(sInputFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim fsEncrypted As New System.IO.FileStream(sOutputFilename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        'A 64 bit key and IV is required for this provider.
        'Set secret key For DES algorithm.
        DES.Key = Encoding.GetEncoding(28591).GetBytes(sKey)
        'Set initialization vector.
        DES.IV = Encoding.GetEncoding(28591).GetBytes(sKey)

        'Create a DES encryptor from this instance
        Dim desencrypt As ICryptoTransform = DES.CreateEncryptor()
        'Create Crypto Stream that transforms a data stream using the encryption
        Dim cryptostream As New CryptoStream(fsEncrypted, desencrypt, CryptoStreamMode.Write)

        'Read plain file the from File System into a byte array.
        Dim bytearrayinput(fsInput.Length - 1) As Byte
        fsInput.Read(bytearrayinput, 0, bytearrayinput.Length)
        fsInput.Close()
        'Write Encrypted Data to File
        cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length)
        'Close Crypto Stream and Automatically apply the FinalBlock.
        cryptostream.Close()
    End Sub

#End Region

    'Encrypt a string.
#Region "Encrypt a string"
    Public Sub Encrypt(ByVal sOutputFilename As String, ByVal str As String, ByVal sKey As String)
        Dim fsEncrypted As New System.IO.FileStream(sOutputFilename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        'A 64 bit key and IV is required for this provider.
        'Set secret key for DES algorithm.
        DES.Key = Encoding.GetEncoding(28591).GetBytes(sKey)
        'Set initialization vector.
        DES.IV = Encoding.GetEncoding(28591).GetBytes(sKey)

        'Create a DES encryptor from this instance
        Dim desencrypt As ICryptoTransform = DES.CreateEncryptor()
        'Create Crypto Stream that transforms a data stream using the encryption
        Dim cryptostream As New CryptoStream(fsEncrypted, desencrypt, CryptoStreamMode.Write)

        Dim bytes() As Byte = New System.Text.UTF8Encoding().GetBytes(str)

        'Write Encrypted Data to File
        cryptostream.Write(bytes, 0, bytes.Length)
        'Close Crypto Stream and Automatically apply the FinalBlock.
        cryptostream.Close()
    End Sub
#End Region
    'This function Decrypts a file and returns the unencrypted string variable. The Key for decryption must be provided.

#Region "Decrypt file."

    Public Function Decrypt(ByVal sInputFilename As String, ByVal sKey As String) As String
        'Buffer declaration.
        Dim strSource As String = ""
        Try
            Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
            'A 64 bit key and IV is required for this provider.
            'Set secret key For DES algorithm.                                  
            DES.Key = Encoding.GetEncoding(28591).GetBytes(sKey)
            'Set initialization vector.
            DES.IV = Encoding.GetEncoding(28591).GetBytes(sKey)

            ''Create a file stream to read the encrypted file back.
            Using fsRead As New System.IO.FileStream(sInputFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            'Create a DES decryptor from this instance
            Dim desdencrypt As ICryptoTransform = DES.CreateDecryptor()
            'Create crypto stream set to read and do a 
            Dim cryptostream As New CryptoStream(fsRead, desdencrypt, CryptoStreamMode.Read)

            'Read the contents of the decrypted file.
            Dim fsDecrypted As New System.IO.StreamReader(cryptostream)
            strSource = fsDecrypted.ReadToEnd
            fsDecrypted.Close()
            End Using
        Catch
        End Try
        Return strSource
    End Function

#End Region
    'The Main Entry point

    Sub Main()
        Dim strTest As String = "abhjgldf"
        Dim handle As System.Runtime.InteropServices.GCHandle
        handle = S.GCHandle.Alloc(strTest, S.GCHandleType.Pinned)
        ZeroMemory(handle.AddrOfPinnedObject(), strTest.Length * 2)
        handle.Free()
    End Sub


End Module
