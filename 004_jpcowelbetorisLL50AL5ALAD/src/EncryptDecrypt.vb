Imports System.IO
Imports System.Security.Cryptography

Module EncryptDecrypt

    Public Const DefaultKey As String = "CHANGEME"

    Public Sub EncryptFile(ByVal sInputFilename As String, _
        ByVal sOutputFilename As String, _
        ByVal sKey As String)
        Dim fsInput As FileStream = New FileStream(sInputFilename, _
            FileMode.Open, FileAccess.Read)
        Dim fsEncrypted As FileStream = New FileStream(sOutputFilename, _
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
        Dim fsread As FileStream = New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
        'Create a DES decryptor from the DES instance.
        Dim desdencrypt As ICryptoTransform = DES.CreateDecryptor()
        'Create crypto stream set to read and do a DES decryption transform On incoming bytes.
        Dim cryptostreamDecr As CryptoStream = New CryptoStream(fsread, desdencrypt, CryptoStreamMode.Read)
        'Write the decrypted contents to the output file.
        Dim fsDecrypted As StreamWriter = New StreamWriter(sOutputFilename)
        fsDecrypted.Write(New StreamReader(cryptostreamDecr).ReadToEnd)
        fsDecrypted.Flush()
        fsDecrypted.Close()
        fsread.Close()
    End Sub
End Module
