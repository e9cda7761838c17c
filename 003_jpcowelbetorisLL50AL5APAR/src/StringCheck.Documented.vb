Imports System.Text

''' <summary>
'''   文字列の判定を行うモジュールです。
''' </summary>
Public Module StringCheck

    ''' <summary>
    '''   全角文字の判定を行います。
    ''' </summary>
    ''' <param name="CheckString">
    ''' <para>
    ''' 判定する文字列を指定します。
    ''' </para>
    ''' </param>
    ''' <returns>
    ''' <para>
    ''' 判定の結果を返します。
    ''' </para>
    ''' <para>
    ''' CheckStringがSJISコードの2バイト文字の場合に、Trueを返します。
    ''' </para>
    ''' <para>
    ''' CheckStringがSJISコードの1バイト文字の場合に、Falseを返します。
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' 全てSJISコードの2バイト文字にて構成されている文字列のみ、Trueと判定します。
    ''' </remarks>
    Public Function IsZenkaku(ByVal CheckString As String) As Boolean
        Dim length As Integer
        Dim sjisEnc As Encoding
        ' Without this check an empty string would give 0 = 0 and return True.
        If String.IsNullOrEmpty(CheckString) Then
            Return False
        End If
        sjisEnc = Encoding.GetEncoding("Shift_JIS")
        length = sjisEnc.GetByteCount(CheckString)

        ' Every character takes two bytes only when the byte count is twice the character count.
        ' For example, "あい" gives 4 = 2 × 2, but "aあ" gives 3 and returns False.
        Return length = (CheckString.Length * 2)
    End Function

    ''' <summary>
    '''   半角文字の判定を行います。
    ''' </summary>
    ''' <param name="CheckString">
    ''' <para>
    ''' 判定する文字列を指定します。
    ''' </para>
    ''' </param>
    ''' <returns>
    ''' <para>
    ''' 判定の結果を返します。
    ''' </para>
    ''' <para>
    ''' CheckStringがSJISコードの2バイト文字の場合に、Falseを返します。
    ''' </para>
    ''' <para>
    ''' CheckStringがSJISコードの1バイト文字の場合に、Trueを返します。
    ''' </para>
    ''' </returns>
    ''' <remarks>
    ''' 全てSJISコードの1バイト文字のみをTrueと判定します。
    ''' </remarks>
    Public Function IsHankaku(ByVal CheckString As String) As Boolean
        Dim length As Integer
        Dim sjisEnc As Encoding

        sjisEnc = Encoding.GetEncoding("Shift_JIS")
        length = sjisEnc.GetByteCount(CheckString)

        ' Half-width katakana take one byte in Shift_JIS, so they count as half-width here. An
        ' empty string returns True, and Nothing throws from GetByteCount.
        Return length = CheckString.Length
    End Function

    ''' <summary>
    '''   SJISコードのバイト数を返します。
    ''' </summary>
    ''' <param name="CheckString">
    ''' <para>
    ''' 文字列を指定します。
    ''' </para>
    ''' </param>
    ''' <returns>
    ''' <para>
    ''' 戻り値は、CheckStringがSJISコードに変換された場合にかかるサイズ(単位byte)を返します。
    ''' </para>
    ''' </returns>
    Public Function GetByteCount(ByVal CheckString As String) As Integer
        Dim length As Integer
        Dim sjisEnc As Encoding

        sjisEnc = Encoding.GetEncoding("Shift_JIS")
        ' For example, "aあ" returns 3.
        length = sjisEnc.GetByteCount(CheckString)

        Return length
    End Function

End Module
