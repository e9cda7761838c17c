' Holds a list of mismatch records between an LL50A side (the Tool fields) and a comparison side,
' and writes them as a CSV report. Callers fill ErrList with CompareErrItem objects and then call
' SaveCSV, which writes a header row and one numbered row per item in list order. While saving,
' area and type codes become text labels, page numbers become one-based, and the address values
' 255 and &H40 become "NULL" and "-". CompareErrItem is a plain holder, and its word and bit
' positions are not written to the file.
Imports System.IO

''' <summary>
''' 比較エラー一覧クラス
''' </summary>
''' <remarks>エラー情報をリストで保持する</remarks>
Public Class CompareErrorList
    Private _ErrList As List(Of CompareErrItem)
    ''' <summary>
    ''' The setter accepts Nothing. SaveCSV reads Count before its Try block, so a Nothing list
    ''' makes it throw instead of returning False.
    ''' </summary>
    Public Property ErrList As List(Of CompareErrItem)
        Get
            Return _ErrList
        End Get
        Set(ByVal value As List(Of CompareErrItem))
            _ErrList = value
        End Set
    End Property

    Public Sub New()
        Me.ErrList = New List(Of CompareErrItem)
    End Sub

    ''' <summary>
    ''' CSVでファイルを保存
    ''' </summary>
    ''' <param name="path">保存先のフルパス</param>
    ''' <returns>成否を返す</returns>
    ''' <remarks></remarks>
    Public Function SaveCSV(ByVal path As String) As Boolean
        Dim rslt As Boolean = True

        ' An empty list counts as success and writes nothing, so a file already at path is left as
        ' it was.
        If Me.ErrList.Count <= 0 Then
            Return True
        End If

        Try
            ' These three values are not reset for each item. When an item's Area and Type pair
            ' matches no case, AN keeps the previous row's label, or stays empty on the first row.
            Dim AN As String = String.Empty
            Dim LL50AAddress As String = "-"
            Dim CompAddress As String = "-"

            Dim csvtext As New System.Text.StringBuilder
            csvtext.AppendLine("No." & _
                  "," & "Page No." & _
                  "," & "Area" & _
                  "," & "Line No." & _
                  "," & "LL50A Address" & _
                  "," & "Comparison Address" & _
                  "," & "LL50A Register Symbol" & _
                  "," & "Comparison Register Symbol" _
                  )

            ' One-based running row number for the No. column.
            Dim i As Integer = 1
            For Each item As CompareErrItem In Me.ErrList
                Select Case item.Area
                    Case 0
                        Select Case item.Type
                            Case 1
                                AN = "IN Area(Word)"
                            Case 2
                                AN = "IN Area(Bit)"
                            Case 3
                                AN = "IN Area(Double Word)"
                        End Select

                    Case 1
                        Select Case item.Type
                            Case 1
                                AN = "OUT Area(Word)"
                            Case 2
                                AN = "OUT Area(Bit)"
                            Case 3
                                AN = "OUT Area(Double Word)"
                        End Select

                End Select

                ' 255 is written as NULL, and &H40 (64, the value Connection uses for an unset
                ' address) is written as "-". Other values are zero-padded to two digits, so 5
                ' becomes "05" and 123 stays "123".
                If item.ToolAddress = 255 Then
                    LL50AAddress = "NULL"
                ElseIf item.ToolAddress = &H40 Then
                    LL50AAddress = "-"
                Else
                    LL50AAddress = item.ToolAddress.ToString("D2")
                End If
                If item.CompAddress = 255 Then
                    CompAddress = "NULL"
                ElseIf item.CompAddress = &H40 Then
                    CompAddress = "-"
                Else
                    CompAddress = item.CompAddress.ToString("D2")
                End If

                ' Page is stored zero-based and shown one-based, so Page 0 prints as 1. Byte plus
                ' Integer yields an Integer, so Page 255 prints as 256 without overflow. Fields
                ' are joined without quoting.
                Dim csvValue As String = i.ToString() & _
                                    "," & (item.Page + 1).ToString() & _
                                    "," & AN & _
                                    "," & item.Line.ToString() & _
                                    "," & LL50AAddress & _
                                    "," & CompAddress & _
                                    "," & item.ToolKeyName & _
                                    "," & item.CompKeyName
                csvtext.AppendLine(csvValue)
                i += 1
            Next

            ' The False argument means overwrite: an existing file is replaced, not appended to.
            My.Computer.FileSystem.WriteAllText(path, csvtext.ToString(), False)

        Catch ex As Exception
            ' Any failure while building or writing, such as an invalid path or denied access, is
            ' swallowed and reported only through the False result.
            rslt = False
        End Try

        Return rslt
    End Function

End Class

''' <summary>
''' 比較エラー情報クラス
''' </summary>
''' <remarks></remarks>
Public Class CompareErrItem
    ''' <summary>
    ''' SaveCSV labels Area 0 as IN and 1 as OUT, and labels Type 1, 2 and 3 as Word, Bit and Double
    ''' Word.
    ''' </summary>
    Private _Area As Byte
    Public Property Area As Byte
        Get
            Return _Area
        End Get
        Set(ByVal value As Byte)
            _Area = value
        End Set
    End Property

    Private _Page As Byte
    Public Property Page As Byte
        Get
            Return _Page
        End Get
        Set(ByVal value As Byte)
            _Page = value
        End Set
    End Property

    Private _Type As Byte
    Public Property Type As Byte
        Get
            Return _Type
        End Get
        Set(ByVal value As Byte)
            _Type = value
        End Set
    End Property

    ''' <summary>
    ''' Written unchanged into the Line No. column.
    ''' </summary>
    Private _Line As Integer
    Public Property Line As Integer
        Get
            Return _Line
        End Get
        Set(ByVal value As Integer)
            _Line = value
        End Set
    End Property

    ''' <summary>
    ''' Besides ordinary addresses, SaveCSV treats 255 and &amp;H40 in ToolAddress and CompAddress
    ''' as special markers.
    ''' </summary>
    Private _ToolAddress As Integer
    Public Property ToolAddress As Integer
        Get
            Return _ToolAddress
        End Get
        Set(ByVal value As Integer)
            _ToolAddress = value
        End Set
    End Property

    Private _CompAddress As Integer
    Public Property CompAddress As Integer
        Get
            Return _CompAddress
        End Get
        Set(ByVal value As Integer)
            _CompAddress = value
        End Set
    End Property

    Private _ToolKeyName As String
    Public Property ToolKeyName As String
        Get
            Return _ToolKeyName
        End Get
        Set(ByVal value As String)
            _ToolKeyName = value
        End Set
    End Property

    Private _CompKeyName As String
    Public Property CompKeyName As String
        Get
            Return _CompKeyName
        End Get
        Set(ByVal value As String)
            _CompKeyName = value
        End Set
    End Property

    Private _ToolWordPos As Byte
    Public Property ToolWordPos As Byte
        Get
            Return _ToolWordPos
        End Get
        Set(ByVal value As Byte)
            _ToolWordPos = value
        End Set
    End Property
    Private _CompWordPos As Byte
    Public Property CompWordPos As Byte
        Get
            Return _CompWordPos
        End Get
        Set(ByVal value As Byte)
            _CompWordPos = value
        End Set
    End Property
    Private _ToolBitPos As Byte
    Public Property ToolBitPos As Byte
        Get
            Return _ToolBitPos
        End Get
        Set(ByVal value As Byte)
            _ToolBitPos = value
        End Set
    End Property
    Private _CompBitPos As Byte
    Public Property CompBitPos As Byte
        Get
            Return _CompBitPos
        End Get
        Set(ByVal value As Byte)
            _CompBitPos = value
        End Set
    End Property

    ''' <summary>
    ''' Arguments are positional, and line comes fourth, between type and tooladdress. All values
    ''' are stored without checks, and the order of the assignments has no effect because each
    ''' setter only stores its value.
    ''' </summary>
    Sub New(ByVal area As Byte, _
            ByVal page As Byte, _
            ByVal type As Byte, _
            ByVal line As Integer, _
            ByVal tooladdress As Integer, _
            ByVal compaddress As Integer, _
            ByVal toolkeyname As String, _
            ByVal compkeyname As String, _
            ByVal toolwordpos As Byte, _
            ByVal compwordpos As Byte, _
            ByVal toolbitpos As Byte, _
            ByVal compbitpos As Byte)
        Me.Area = area
        Me.Page = page
        Me.Type = type
        Me.ToolAddress = tooladdress
        Me.CompAddress = compaddress
        Me.ToolKeyName = toolkeyname
        Me.CompKeyName = compkeyname
        Me.ToolWordPos = toolwordpos
        Me.CompWordPos = compwordpos
        Me.ToolBitPos = toolbitpos
        Me.CompBitPos = compbitpos
        Me.Line = line
    End Sub
End Class
