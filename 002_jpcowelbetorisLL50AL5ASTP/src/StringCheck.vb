''' <summary>
''' 文字種判定をするモジュールです
''' </summary>
''' <remarks>日本語と英数字の区分ができる</remarks>
Public Module StringCheck

    ''' <summary>
    ''' 全角かどうか調べる
    ''' </summary>
    ''' <param name="CheckString">チェックする文字列</param>
    ''' <returns>全角ならTrue</returns>
    Public Function IsZenkaku(ByVal CheckString As String) As Boolean
        Dim enc As System.Text.Encoding
        Dim i As Integer
        ' Null or empty input returns False before any encoding, so an empty string is never
        ' treated as full-width.
        If String.IsNullOrEmpty(CheckString) = True Then
            Return False
        End If
        enc = System.Text.Encoding.GetEncoding("Shift_JIS")
        i = enc.GetByteCount(CheckString)
        ' The total Shift_JIS byte count must be exactly two per character, e.g. "あい" gives 4
        ' bytes for 2 characters and returns True, while "あa" gives 3 for 2 and returns False.
        If i = CheckString.Length * 2 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 半角かどうか調べる
    ''' </summary>
    ''' <param name="CheckString">チェックする文字列</param>
    ''' <returns>半角ならTrue</returns>
    ''' <remarks>入力された文字が半角かどうか調べる</remarks>
    Public Function IsHankaku(ByVal CheckString As String) As Boolean
        Dim enc As System.Text.Encoding
        Dim i As Integer
        enc = System.Text.Encoding.GetEncoding("Shift_JIS")
        i = enc.GetByteCount(CheckString)
        ' Half-width when each character costs one byte, e.g. "ab1" gives 3 bytes for 3
        ' characters; an empty string gives 0 = 0 and returns True.
        If i = CheckString.Length Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' BYTE数を取得する
    ''' </summary>
    ''' <param name="CheckString">チェックする文字列</param>
    ''' <returns>文字列を格納するのに必要なBYTE数</returns>
    Public Function GetByteCount(ByVal CheckString As String) As Integer
        Dim enc As System.Text.Encoding
        enc = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' Assigning to the function name sets the returned value, counted in Shift_JIS so
        ' full-width characters add two.
        GetByteCount = enc.GetByteCount(CheckString)
    End Function

End Module
