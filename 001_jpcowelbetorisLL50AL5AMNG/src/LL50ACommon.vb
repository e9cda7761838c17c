''' <summary>
''' プラグイン共通の変換処理
''' </summary>
''' <remarks>
''' このファイルは 001 に置き、002/003/004/006 の各プロジェクトにもリンクしてコンパイルする
''' (各プロジェクトのルート名前空間の LL50ACommon になる)。ここでは 001 のホスト型を使わないこと。
''' </remarks>
Public Class LL50ACommon

    ''' <summary>文字列パラメータの文字コード</summary>
    Private Const STRING_ENCODING As String = "Shift_JIS"

    ''' <summary>
    ''' パラメータの入力種類(ParameterInfomation.ParaType の値)
    ''' </summary>
    Public Enum InputType
        ''' <summary>選択項目</summary>
        BINARY_SELECT = 0
        ''' <summary>小数点位置の変換をしない数値</summary>
        BIN_DECIMAL = 7
        ''' <summary>文字列</summary>
        HE_STRING_ = 8
        ''' <summary>時間単位などの選択項目</summary>
        TIMEBASE_SELECT = 9
        ''' <summary>I リレー番号(Y シーケンス名称で入力)</summary>
        IREL_STR = 11
        ''' <summary>機器へ送らない選択項目</summary>
        SELECT_VIRTUAL_Not_Send = 14
    End Enum

    ''' <summary>
    ''' 文字列パラメータを書込むバイト数にそろえる。
    ''' 終端の1バイトを残した MaxByteLength - 1 バイトまでで切り(2バイト文字は分けない)、
    ''' 足りない分を半角スペースで埋める。
    ''' </summary>
    ''' <param name="Data">設定する文字列</param>
    ''' <param name="MaxByteLength">パラメータのサイズ(終端を含むバイト数)</param>
    Public Shared Function ResizeStringdata(ByVal Data As String, ByVal MaxByteLength As Integer) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(STRING_ENCODING)
        Dim limit As Integer = Math.Max(MaxByteLength - 1, 0)
        Dim result As New System.Text.StringBuilder()
        Dim byteCount As Integer = 0

        If Data IsNot Nothing Then
            For Each c As Char In Data
                Dim charBytes As Integer = enc.GetByteCount(c.ToString())
                If byteCount + charBytes > limit Then Exit For
                result.Append(c)
                byteCount += charBytes
            Next
        End If

        result.Append(" "c, limit - byteCount)
        Return result.ToString()
    End Function

    ''' <summary>
    ''' 選択肢の表示文字列を作る。例: Item "OFF", DispItem "oFF" → "OFF (oFF)"。
    ''' 片方が空ならもう片方、同じならそのまま。
    ''' </summary>
    ''' <param name="Item">選択肢の名称</param>
    ''' <param name="DispItem">機器での表示文字列</param>
    Public Shared Function GetSeletionDispString(ByVal Item As String, ByVal DispItem As String) As String
        If String.IsNullOrEmpty(DispItem) OrElse DispItem.Equals(Item) Then Return If(Item, String.Empty)
        If String.IsNullOrEmpty(Item) Then Return DispItem
        Return Item & " (" & DispItem & ")"
    End Function

    ''' <summary>
    ''' 整数の値を小数点位置(DP)で表示値にする。例: "1234", 2 → "12.34"、"-5", 1 → "-0.5"。
    ''' DP が0以下、または整数/小数でない文字列(指数表記など)はそのまま返す。
    ''' </summary>
    Public Shared Function SetDataFromDP(ByVal Data As String, ByVal DP As Integer) As String
        Dim value As Decimal
        If DP <= 0 OrElse String.IsNullOrEmpty(Data) Then Return Data
        If Not Decimal.TryParse(Data.Trim(), value) Then Return Data

        value = value / CDec(Math.Pow(10, DP))
        Return value.ToString("F" & DP.ToString())
    End Function

    ''' <summary>
    ''' 実数値の文字列を16進数表示(単精度浮動小数点のビット列)にする。例: "1" → "0x3F800000"。
    ''' 数値でなければそのまま返す。
    ''' </summary>
    Public Shared Function DataConvert(ByVal Data As String) As String
        Dim value As Single
        If String.IsNullOrEmpty(Data) OrElse Not Single.TryParse(Data.Trim(), value) Then Return Data

        Dim bits As Integer = BitConverter.ToInt32(BitConverter.GetBytes(value), 0)
        Return "0x" & Hex(bits)
    End Function

    ''' <summary>
    ''' CSV の1項目にする。区切り(,)、引用符、改行を含む時は引用符で囲み、引用符は2つにする。
    ''' </summary>
    Public Shared Function ConvertCSV(ByVal Data As String) As String
        If Data Is Nothing Then Return String.Empty
        If Data.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return Data
        Return """" & Data.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' パラメータ PNO_PRG_PTN_MAX の値を最大パターン数にする。数値でなければ0。
    ''' </summary>
    Public Shared Function ConvertPRG_PTN_MAX(ByVal Data As String) As Integer
        Dim value As Integer
        If String.IsNullOrEmpty(Data) OrElse Not Integer.TryParse(Data.Trim(), value) OrElse value < 0 Then Return 0
        Return value
    End Function

End Class
