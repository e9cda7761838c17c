' Compresses one file to GZip format and restores a GZip file to its raw bytes, streaming through
' a small buffer so file size does not govern memory use. Both methods report success as a Boolean
' and catch every exception, returning False instead of throwing. Compress decides the output name
' itself and passes it back through its ByRef argument. Decompress writes to exactly the path it
' is given.
Imports System.IO
Imports System.IO.Compression


Public Class GZipUtil

    ''' <summary>
    ''' Output goes to CompressFilePath with its extension replaced by gz: C:\work\data.bin becomes
    ''' C:\work\data.gz, and a name without an extension simply gains .gz. An existing file there is
    ''' overwritten. CompressFilePath is updated only after all data is written, so on an exception
    ''' the caller keeps its original value.
    ''' </summary>
    Public Function Compress(Path As String, ByRef CompressFilePath As String) As Boolean
        Compress = False
        Try
            Dim CompBuf As String = Nothing
            CompBuf = System.IO.Path.ChangeExtension(CompressFilePath, "gz")

            Const BUF_SIZE As Integer = 1024
            ' The number in the declaration is the highest index, so the buffer holds 1025 bytes,
            ' and each Read asks for that full length.
            Dim byteBuffer(BUF_SIZE) As Byte

            '圧縮前ファイルを開き、FileStream オブジェクトを取得する
            Using readFileStream As New System.IO.FileStream(
                Path,
                System.IO.FileMode.Open,
                System.IO.FileAccess.Read)

            '圧縮後出力ファイルを開き、FileStream オブジェクトを取得する
            Dim writefileStream As New System.IO.FileStream(
                CompBuf,
                System.IO.FileMode.Create)

            '出力ストリームを圧縮用のストリームに変換
            Dim compStream As New System.IO.Compression.GZipStream(
                writefileStream,
                System.IO.Compression.CompressionMode.Compress)

                ' compStream is disposed before writefileStream. Disposing the GZipStream flushes
                ' the last compressed block and the GZip trailer, without which the output could
                ' not be decompressed.
                Using writefileStream
                    Using compStream
                        Do
                            '圧縮前ファイルから一定量読み込む
                            Dim readSize As Integer =
                                readFileStream.Read(byteBuffer, 0, byteBuffer.Length)
                            ' Read returns 0 only at end of file; a shorter positive count is
                            ' still written, which is why Write uses readSize rather than the
                            ' buffer length.
                            If readSize <= 0 Then
                                '読み込めなくなったら終了
                                Exit Do
                            End If

                            '読み込んだデータを圧縮し、書き込む
                            compStream.Write(byteBuffer, 0, readSize)
                        Loop
                    End Using
                End Using
            End Using

            CompressFilePath = CompBuf
            Compress = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads the GZip data at Path and writes the restored bytes to DecompressFilePath, replacing
    ''' any existing file. A source that is not valid GZip data raises an exception while reading,
    ''' which makes the result False.
    ''' </summary>
    Public Function Decompress(Path As String, DecompressFilePath As String) As Boolean
        Decompress = False

        Try
            '解凍ファイル名の作成
            Dim writefilePath As String =
                DecompressFilePath

            Const BUF_SIZE As Integer = 1024
            Dim byteBuffer(BUF_SIZE) As Byte

            '圧縮前ファイルを開き、FileStream オブジェクトを取得する
            Using readFileStream As New System.IO.FileStream(
                Path,
                System.IO.FileMode.Open,
                System.IO.FileAccess.Read)

            ' 圧縮されたファイル ストリームを GZipStream に変換
            Using compStream As New System.IO.Compression.GZipStream(
                  readFileStream,
                  System.IO.Compression.CompressionMode.Decompress)

            '書き込み読み込み用の FileStream オブジェクトを追加
            Dim writefileStream As New System.IO.FileStream(
                 writefilePath,
                 System.IO.FileMode.Create)

                ' Bytes are pulled through the decompressing stream until it reports 0, so the
                ' output length is that of the original data, not of the compressed file.
                Using writefileStream
                        Do
                            '解凍ファイルから一定量読み込む
                            Dim readSize As Integer =
                                compStream.Read(byteBuffer, 0, byteBuffer.Length)
                            If readSize <= 0 Then
                                '読み込めなくなったら終了
                                Exit Do
                            End If
                            '書き込み
                            writefileStream.Write(byteBuffer, 0, readSize)
                        Loop
                    End Using
                End Using
            End Using

            Decompress = True
        Catch ex As Exception
        End Try
        Return Decompress
    End Function

End Class
