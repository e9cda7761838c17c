''' <summary>
''' Holds one compile table per supported version. Initialize stores the caller's array reference in
''' the slot whose version string matches exactly; any other string leaves both slots unchanged.
''' </summary>
Module CompileTable
    '長手コンパイルテーブル( R0.00.12 基本コマンドセット )
    Public R0_00_12_CompileTable() As Base.TBL_COMPILE
    '長手コンパイルテーブル( R0.00.13 基本コマンドセット )
    Public R0_00_13_CompileTable() As Base.TBL_COMPILE
    '長手コンパイルテーブルをコンパイルバージョンに応じて設定
    Public Sub Initialize(ByVal COMPVER As String, ByVal CompileTable() As Base.TBL_COMPILE)

        Select Case COMPVER
            Case "R0.00.12"
                R0_00_12_CompileTable = CompileTable
            Case "R0.00.13"
                R0_00_13_CompileTable = CompileTable
        End Select

    End Sub
End Module
