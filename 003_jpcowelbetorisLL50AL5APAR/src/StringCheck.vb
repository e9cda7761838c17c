' Classifies strings by comparing their Shift_JIS byte count with their character count: equal
' counts mean one byte per character, and double means two bytes per character. The functions
' share no state and each gets the encoding itself.
Imports System.Text

Public Module StringCheck

    ''' <summary>
    ''' 文字列が全て2バイト文字で構成されているか調べます。
    ''' </summary>
    ''' <param name="CheckString">調べる文字列。</param>
    ''' <returns>すべてが2バイト文字の時はTrue。それ以外はFalseを返します。</returns>
    Public Function IsZenkaku(ByVal CheckString As String) As Boolean
        ' Null or empty input gives False here; for "あい" (length 2), Shift_JIS needs 4 bytes, so
        ' the result is True.
        If String.IsNullOrEmpty(CheckString) Then Return False

        Dim bytecount As Integer

        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        bytecount = sjisEnc.GetByteCount(CheckString)

        '文字数は文字列のバイト数の半分
        Return bytecount = CheckString.Length * 2
    End Function

    ''' <summary>
    ''' 文字列が全て1バイト文字で構成されているか調べます。
    ''' </summary>
    ''' <param name="CheckString">調べる文字列。</param>
    ''' <returns>すべてが1バイト文字の時はTrue。それ以外はFalseを返します。</returns>
    Public Function IsHankaku(ByVal CheckString As String) As Boolean
        Dim bytecount As Integer

        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' With no empty check here, an empty string gives 0 = 0 and returns True, while mixed "aあ"
        ' (3 bytes, length 2) fails both tests.
        bytecount = sjisEnc.GetByteCount(CheckString)

        'バイト数は文字数と等しい
        Return bytecount = CheckString.Length
    End Function

    ''' <summary>
    ''' 文字列に含まれるバイト数を返します。
    ''' </summary>
    ''' <param name="CheckString">調べる文字列。</param>
    ''' <returns>文字列に含まれるバイト数。</returns>
    Public Function GetByteCount(ByVal CheckString As String) As Integer
        Dim bytecount As Integer

        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' This counts Shift_JIS bytes, not .NET's UTF-16 storage, so "aあ" returns 3.
        bytecount = sjisEnc.GetByteCount(CheckString)
        Return bytecount
    End Function

End Module
