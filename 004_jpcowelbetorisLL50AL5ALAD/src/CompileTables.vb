''' <summary>
''' XML-serializable wrapper around a compile table array. Load builds a version-specific file path,
''' deserializes a fresh CompileTables from that file, and copies its array into this instance. It
''' returns True only on success; I/O and deserialization failures leave the current table untouched
''' and return False.
''' </summary>
Public Class CompileTables

    '''	<summary>
    '''	長手コンパイルテーブル
    '''	</summary>
    ''' <remarks>
    ''' XML変換用フィールドを変数に変換
    ''' </remarks>
    Private _CompileTable() As Base.TBL_COMPILE

    ''' <summary>
    ''' On an array property, XmlElement writes each entry as a repeated CompileTable element with
    ''' no wrapping array element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute()> _
    Public Property CompileTable() As Base.TBL_COMPILE()
        Get
            Return Me._CompileTable
        End Get
        Set(ByVal value As Base.TBL_COMPILE())
            Me._CompileTable = value
        End Set
    End Property

    ''' <summary>
    ''' コンパイルテーブルをファイルから読み込む
    ''' </summary>
    ''' <returns>True:読み込み正常終了  False:読み込み異常終了</returns>
    Public Function Load(ByRef COMP_VER As String) As Boolean

        'コンパイルテーブル読込の成否
        Dim ret As Boolean = False

        Dim folder_info As New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.FolderInfo

        'XML
        Dim fs As IO.FileStream = Nothing
        ' Dots are stripped from the version, so "R0.00.13" resolves to LadderCompile_R00013.xml
        ' in the Ladder folder under the common application data folder. A Nothing version throws
        ' here, outside the Try.
        Dim FilePath = IO.Path.Combine( _
                        IO.Path.Combine(folder_info.CommonAppDataFolder, _
                                        "Ladder"), _
                        "LadderCompile_@COMPVER@.xml".Replace("@COMPVER@", COMP_VER.Replace(".", "")))

        '長手コンパイルテーブルのリードオンリーオブジェクト
        Dim xSetting As New CompileTables

        Try
            'Xmlシリアライザを作成する
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(CompileTables))
            'ファイルを開く
            fs = New IO.FileStream(FilePath, IO.FileMode.Open, IO.FileAccess.Read)
            'XMLファイルから読み込み、逆シリアル化する
            xSetting = CType(serializer.Deserialize(System.Xml.XmlReader.Create(fs, New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Ignore, .XmlResolver = Nothing})), CompileTables)

            'テーブルを作成
            Me._CompileTable = xSetting._CompileTable

            'ファイルを閉じる
            fs.Close()

            ' Only reached after the table is replaced. Exceptions other than IOException and
            ' InvalidOperationException, such as UnauthorizedAccessException, propagate to the
            ' caller after Finally runs.
            ret = True
        Catch ex As IO.IOException
            'ファイルが無いならイニシャライズに任せる
        Catch ex As InvalidOperationException
        Finally
            ' Covers the exception paths; on success the stream is already closed, and closing a
            ' FileStream again has no effect.
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try

        Return ret

    End Function

End Class
