''' <summary>
''' ロケール情報を返す.
''' </summary>
''' <remarks></remarks>
Friend Class LocaleCheck

    ''' <summary>
    ''' ロケールID 日本語
    ''' </summary>
    ''' <remarks></remarks>
    Public Const LCID_jaJP As Integer = 1041
    ''' <summary>
    ''' ロケールID 中国語
    ''' </summary>
    ''' <remarks></remarks>
    Public Const LCID_zhCHS As Integer = 4
    ''' <summary>
    ''' ロケールID 米国英語
    ''' </summary>
    ''' <remarks></remarks>
    Public Const LCID_enUS As Integer = 1033

    Public Enum sysLCID
        Chinese = LCID_zhCHS
        English = LCID_enUS
        Japanese = LCID_jaJP
    End Enum

    ''' <summary>
    ''' ロケールIDの言語部分を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLCIDToLanguage() As Integer
        ' Keeps only the low byte, the primary language part. For example, 1041 (&H411) gives &H11
        ' = 17, 1033 (&H409) gives 9, and 4 stays 4.
        Return GetLCID() And &HFF
    End Function

    ''' <summary>
    ''' 言語/サイトコードを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetLCID() As Integer
        Get
            ' This is the UI culture, not the formatting culture, so it follows
            ' My.Application.UICulture.
            Return My.Application.UICulture.LCID
        End Get
    End Property

    ''' <summary>
    ''' ロケール名を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetLCName() As String
        Get
            Return My.Application.UICulture.Name
        End Get
    End Property

    ''' <summary>
    ''' DbcsEnabled値を返す
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DbcsEnabled() As Boolean
        Get
            Return SystemInformation.DbcsEnabled
        End Get
    End Property

End Class

Public Module md5
    ''' <summary>
    ''' The text is turned into bytes with Encoding.Default, the system ANSI code page, so the hash
    ''' of non-ASCII text depends on the machine's code page. The result is always 32 lowercase hex
    ''' characters.
    ''' </summary>
    Public Function getMd5Hash(ByVal input As String) As String
        'https://msdn.microsoft.com/ja-jp/library/system.security.cryptography.md5cryptoserviceprovider.fromxmlstring(v=vs.110).aspx#Examples
        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim md5Hasher As New System.Security.Cryptography.MD5CryptoServiceProvider()

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = _
             md5Hasher.ComputeHash(System.Text.Encoding.Default.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New System.Text.StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            ' The "x2" format pads each byte to two digits, which keeps the 16-byte digest at
            ' exactly 32 characters.
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return sBuilder.ToString()
    End Function

    ' Verify a hash against a string.
    Public Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
        ' Hash the input.
        Dim hashOfInput As String = md5.getMd5Hash(input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        ' The comparison ignores case, so a stored hash written in uppercase hex still matches.
        Return comparer.Compare(hashOfInput, hash) = 0
    End Function
End Module
