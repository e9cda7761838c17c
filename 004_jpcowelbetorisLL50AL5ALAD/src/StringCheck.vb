''' <summary>
''' Classifies strings by their Shift_JIS byte count: two bytes per character means fully
''' full-width, and one byte per character means fully half-width.
''' </summary>
Public Module StringCheck
    Public Function IsZenkaku(CheckString As String) As Boolean
        ' Nothing or empty returns False before any encoding work.
        If String.IsNullOrEmpty(CheckString) Then
            Return False
        End If

        Dim byteCount As Int32
        Dim myEncoding As System.Text.Encoding
        myEncoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        byteCount = myEncoding.GetByteCount(CheckString)

        ' "ＡＢ" has length 2 and 4 bytes, so it returns True; "Aあ" has 3 bytes against 4, so it
        ' returns False.
        Return (byteCount = CheckString.Length * 2)
    End Function

    Public Function IsHankaku(CheckString As String) As Boolean
        Dim byteCount As Int32
        Dim myEncoding As System.Text.Encoding
        myEncoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        byteCount = myEncoding.GetByteCount(CheckString)
        ' An empty string gives 0 = 0 and returns True, unlike IsZenkaku.
        Return (byteCount = CheckString.Length)
    End Function

    Public Function GetByteCount(CheckString As String) As Integer
        Dim byteCount As Int32
        Dim myEncoding As System.Text.Encoding
        myEncoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        byteCount = myEncoding.GetByteCount(CheckString)
        Return byteCount
    End Function
End Module
