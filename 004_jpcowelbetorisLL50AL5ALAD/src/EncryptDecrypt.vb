Imports System.IO
Imports System.Security.Cryptography

Module EncryptDecrypt

    Public Const DefaultKey As String = "CHANGEME"

    Public Sub EncryptFile(ByVal sInputFilename As String, _
        ByVal sOutputFilename As String, _
        ByVal sKey As String)
        Using fsInput As FileStream = New FileStream(sInputFilename, _
            FileMode.Open, FileAccess.Read)
        Using fsEncrypted As FileStream = New FileStream(sOutputFilename, _
            FileMode.Create, FileAccess.Write)
        Dim DES As DESCryptoServiceProvider = New DESCryptoServiceProvider()
        
        DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
        DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
        Dim desencrypt As ICryptoTransform = DES.CreateEncryptor()
        Dim cryptostream As CryptoStream = New CryptoStream(fsEncrypted, _
            desencrypt, CryptoStreamMode.Write)
        Dim bytearrayinput(fsInput.Length - 1) As Byte
        fsInput.Read(bytearrayinput, 0, bytearrayinput.Length)
        cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length)
        cryptostream.Close()
        fsEncrypted.Close()
        fsInput.Close()
        End Using
        End Using
    End Sub


    Public Sub DecryptFile(ByVal sInputFilename As String, _
        ByVal sOutputFilename As String, _
        ByVal sKey As String)

        Dim DES As DESCryptoServiceProvider = New DESCryptoServiceProvider()

        'A 64 bit key and IV are required for this provider.
        'Set secret key For DES algorithm.
        DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
        'Set initialization vector.
        DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)

        'Create a file stream to read the encrypted file back.
        Using fsread As FileStream = New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
        'Create a DES decryptor from the DES instance.
        Dim desdencrypt As ICryptoTransform = DES.CreateDecryptor()
        'Create crypto stream set to read and do a DES decryption transform On incoming bytes.
        Using cryptostreamDecr As CryptoStream = New CryptoStream(fsread, desdencrypt, CryptoStreamMode.Read)
        'Write the decrypted contents to the output file.
        Using fsDecrypted As FileStream = New FileStream(sOutputFilename, FileMode.Create, FileAccess.Write)
        cryptostreamDecr.CopyTo(fsDecrypted)
        fsDecrypted.Flush()
        fsDecrypted.Close()
        End Using
        End Using
        fsread.Close()
        End Using
    End Sub
End Module
