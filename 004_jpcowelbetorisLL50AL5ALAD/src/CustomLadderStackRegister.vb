''' <summary>
''' Fixed-capacity object stack backed by an array sized in the constructor, where PopIndex marks
''' the top slot and -1 means empty. Push advances the index and stores the data, returning False
''' once the array is full, so with Size 2 a third push fails. Pop returns and clears the top slot,
''' or Nothing when empty, while Value reads the top without removing it. Clear empties every slot,
''' resets the index and stores the optional table.
''' </summary>
Public Class CustomLadderStackRegister
    

    Private Register As Object()
    Private PopIndex As Integer
    ''メモリのようなスタックです
    ''同じレベルをpush、popする時に使います
    ''同じレベルの行数を探る時にも使用します
    Private Table As CustomLadderCommandTable
    Public Sub New(ByVal Size As Integer)
        ReDim Register(Size - 1)
        Table = Nothing
        Clear()
    End Sub


    Public Function Push(ByVal Data As Object) As Boolean
        Dim ret As Boolean = True
        PopIndex = PopIndex + 1
        If PopIndex < Register.Length Then
            Register(PopIndex) = Data
        Else
            ret = False
        End If

        Return ret
    End Function


    Public Function Pop() As Object
        Dim ret As Object = Nothing
        If PopIndex > -1 Then
            ret = Register(PopIndex)
            Register(PopIndex) = Nothing
            PopIndex = PopIndex - 1
        End If
        Return ret
    End Function

    Public Sub Clear(Optional ByVal Table As CustomLadderCommandTable = Nothing)
        For i As Integer = 0 To Register.Length - 1
            Register(i) = Nothing
        Next
        Me.Table = Table
        PopIndex = -1
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return PopIndex
        End Get
    End Property

    Public ReadOnly Property Value() As Object
        Get
            Dim ret As Object = Nothing
            If PopIndex > -1 Then
                ret = Register(PopIndex)
            End If
            Return ret
        End Get
    End Property

End Class
