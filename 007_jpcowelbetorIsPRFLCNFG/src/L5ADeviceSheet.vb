' Builds, saves, reloads and checks a device profile sheet made of a connection configuration and
' four read and four write command-table pages. On export, CreatePrflCmpstnData turns the
' connection words (as hex) and the profile strings into lines that each start with a comment
' character. getGSDFile or getEDSFile then fills a resource template with that block, a timestamp
' and an MD5 hash, and SaveFile writes the result. On import, ReadFile picks the protocol from the
' file extension, and ImportFromFileData finds the block between the begin and end markers, parses
' it back into both objects and returns the stored hash text. GetBytes lays the same state out as
' a 512 KB binary image with per-page sums, and it embeds a gzip of the text block.
' OsusumeInitialize rebuilds the pages from fixed and recommended lists through the shared
' Wordpos/Bitpos cursors, which must be reset by InitializeWordBitPos before any SetPageData call.
Imports System.Text

Public Class L5ADeviceSheet
    Implements System.ICloneable

#Region "定数"
    ''' <summary>
    ''' Prefix placed before every byte value that createAreaInfoData emits, giving items such as
    ''' "0x40".
    ''' </summary>
    Private Const HEX_HEDDER As String = "0x"
    Private Const FORMAT_DATETIME As String = "yyyy/MM/dd HH:mm:ss"
    ''' <summary>
    ''' CR LF line separator used when the text block is built; ExportZipData turns it into a bare
    ''' LF before compressing.
    ''' </summary>
    Private Const FILE_CHANGE_LINE_CHAR As String = vbNewLine
    ''' <summary>
    ''' Comment prefix for PROFIBUS DP and CC-Link files. ExportZipData strips every occurrence of
    ''' this character from the whole text, not only the leading ones.
    ''' </summary>
    Private Const FILE_COMMENT_CHAR As String = ";"
    ''' <summary>
    ''' Marks the line just before the embedded block. getProfilePosFromGSD matches it with
    ''' StartsWith, so any line that begins with this text counts as the start.
    ''' </summary>
    Private Const FILE_PRFLCNFG_DAT_BEGIN As String = ";Created by PRFLCNFG:"
    ''' <summary>
    ''' End marker. Because the hash line below also begins with this text, the first line that
    ''' starts with it (the hash line included) ends the block.
    ''' </summary>
    Private Const FILE_PRFLCNFG_DAT_END As String = ";PRFLCNFG_IDT"
    ''' <summary>
    ''' Prefix of the line that carries the MD5 hash. getHashValueFromGSD removes it and trims the
    ''' rest.
    ''' </summary>
    Private Const FILE_PRFLCNFG_IDT_POS As String = ";PRFLCNFG_IDT       = "
    ''' <summary>
    ''' Placeholder in the GSD-style template that is replaced with the current time in
    ''' FORMAT_DATETIME.
    ''' </summary>
    Private Const FILE_RPL_DATETIME As String = "@DATETIME@"
    ''' <summary>
    ''' Placeholder that is replaced with the whole text block from CreatePrflCmpstnData.
    ''' </summary>
    Private Const FILE_RPL_PRFLCNFG_DAT As String = "@PRFLCNFG_DAT@"
    ''' <summary>
    ''' Placeholder that is replaced with the MD5 of exactly the text inserted for
    ''' FILE_RPL_PRFLCNFG_DAT.
    ''' </summary>
    Private Const FILE_RPL_PRFLCNFG_IDT As String = "@PRFLCNFG_IDT@"
    ''' <summary>
    ''' Placeholder that is replaced with the area-length list from createAreaInfoData.
    ''' </summary>
    Private Const FILE_RPL_PROFILE_NO0 As String = "@PROFILE_NO0@"
    ''' <summary>
    ''' Flag byte written before each read-area length in createAreaInfoData.
    ''' </summary>
    Private Const FILE_NO0_HIGHER_READ As Integer = &H40
    ''' <summary>
    ''' Flag byte written before each write-area length in createAreaInfoData.
    ''' </summary>
    Private Const FILE_NO0_HIGHER_WRITE As Integer = &H80
    ''' <summary>
    ''' Base value added to a segment's last word offset, so a full 64-word segment gives 0xC0 +
    ''' 0x3F = 0xFF and a 6-word tail gives 0xC5.
    ''' </summary>
    Private Const FILE_NO0_LOWER_DEFAULT As Integer = &HC0
    ''' <summary>
    ''' Equals the 64-word segment size that splitAreaWordNum uses as its literal &amp;H40.
    ''' </summary>
    Private Const FILE_NO0_LOWER_MAXCOUNT As Integer = &H40
    ''' <summary>
    ''' Separator placed between every value in the Profile No.0 list, including between a flag and
    ''' its length.
    ''' </summary>
    Private Const FILE_NO0_SPLIT_CHAR As String = ", "
    ''' <summary>
    ''' importProfileData treats the first MAX_MACHINE_COUNT + 1 = 33 lines of the embedded block as
    ''' connection words and everything after them as profile lines.
    ''' </summary>
    Private Const MAX_MACHINE_COUNT As Integer = 32
    '
    ''' <summary>
    ''' PRFLCNFG_IDTに連なる文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_COMMENT_CHAR As String = "$"
    ''' <summary>
    ''' プロファイルシート内日付時刻置き換えタグ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_DATE As String = "@DATE@"
    ''' <summary>
    ''' Replaced in getEDSFile with the time in HH:mm:ss, taken from the same instant as the date.
    ''' </summary>
    Private Const EDSFILE_TIME As String = "@TIME@"
    ''' <summary>
    ''' IO SIZE
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_INSIZE As String = "@IN_SIZE@"
    ''' <summary>
    ''' Replaced with WrAreaSize * 2, which turns words into bytes (a 10-word area gives "20").
    ''' </summary>
    Private Const EDSFILE_OUTSIZE As String = "@OUT_SIZE@"
    ''' <summary>
    ''' プロファイルシート内日付時刻置き換えタグ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_DATETIME As String = "@DATETIME@"
    ''' <summary>
    ''' プロファイルシート内接続情報＋CSV置き換えタグ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_PRFLCNFG_DAT As String = "@PRFLCNFG_DAT@"
    ''' <summary>
    ''' プロファイルシート内接続情報ハッシュ値置き換えタグ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_PRFLCNFG_IDT As String = "@PRFLCNFG_IDT@"
    ''' <summary>
    ''' EDS,GSDのPRFLCNFG用セクション名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDS_SEC_PRFLCNFG As String = "[250_NetworkProfileTool]"
    ''' <summary>
    ''' プロファイルファイルコメント文字列(プロファイルコンフィグデータの開始)
    ''' </summary>
    Private Const EDSFILE_PRFLCNFG_DAT_BEGIN As String = EDSFILE_COMMENT_CHAR & "Created by PRFLCNFG:"
    ''' <summary>
    ''' プロファイルファイルコメント文字列(プロファイルコンフィグデータの終了)
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_PRFLCNFG_DAT_END As String = EDSFILE_COMMENT_CHAR & "PRFLCNFG_IDT"
    ''' <summary>
    ''' プロファイルファイルコメント文字列(ハッシュ値)
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EDSFILE_PRFLCNFG_IDT_POS As String = EDSFILE_COMMENT_CHAR & "PRFLCNFG_IDT       = "
#End Region
#Region "変数宣言"
    ''' <summary>
    ''' Connection configuration. Initialize replaces it, importProfileData overwrites it, and Clone
    ''' copies it through ConnectionInfo.Clone.
    ''' </summary>
    Private _connectioninfo As ConnectionInfo
    ''' <summary>
    ''' Profile pages and settings. Initialize and OsusumeInitialize replace this object, so outside
    ''' references to the old instance no longer reflect this sheet.
    ''' </summary>
    Private _profileinfo As ProfileInfo
    ''' <summary>
    ''' Word cursors for SetPageData_Loop. Indexes 0-3 are read pages 0-3 and indexes 4-7 are write
    ''' pages 0-3. Each holds the last word position handed out, and -1 after InitializeWordBitPos
    ''' means the next word item gets position 0.
    ''' </summary>
    Private Wordpos(7) As Integer
    ''' <summary>
    ''' Bit cursor per page, with the same indexing as Wordpos. It holds the last bit used inside
    ''' the current word, and -1 means no word is open for bits.
    ''' </summary>
    Private Bitpos(7) As Integer
    Private _maxWordPos As Integer
    Private _maxBitpos As Integer
#End Region

    ''' <summary>
    ''' Filling both info objects here means the properties are never Nothing right after
    ''' construction. The cursor arrays stay at their default of 0 until InitializeWordBitPos runs.
    ''' </summary>
    Public Sub New()
        Initialize()
    End Sub

#Region "プロパティ"

#Region "ProfileInfo property"
    ''' <summary>
    ''' プロファイル情報
    ''' </summary>
    Public Property ProfileInfo() As ProfileInfo
        Get
            Return Me._profileinfo
        End Get
        Set(ByVal value As ProfileInfo)
            Me._profileinfo = value
        End Set
    End Property
#End Region

#Region "ConnectionInfo property"
    ''' <summary>
    ''' 接続情報構成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConnectionInfo() As ConnectionInfo
        Get
            Return Me._connectioninfo
        End Get
        Set(ByVal value As ConnectionInfo)
            Me._connectioninfo = value
        End Set
    End Property
#End Region

#Region "CommentChar property"
    ''' <summary>
    ''' コメント文字列
    ''' </summary>
    ''' <value></value>
    ''' <returns>コメント文字列</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CommentChar() As String
        Get
            ' Protocols outside the four cases (for example NONE) fall through and yield an empty
            ' string.
            Dim strComment As String = String.Empty
            Select Case Me._connectioninfo.ModbusMaster.Protcols
                Case ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
                    strComment = FILE_COMMENT_CHAR
                Case ModbusMaster.OpennetworkProtcols.DeviceNet
                    strComment = EDSFILE_COMMENT_CHAR
                Case ModbusMaster.OpennetworkProtcols.CCLinkV1
                    strComment = FILE_COMMENT_CHAR
                Case ModbusMaster.OpennetworkProtcols.CCLinkV2
                    strComment = FILE_COMMENT_CHAR
            End Select

            Return strComment

        End Get
    End Property
#End Region

#End Region
#Region "Initialize"


    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()

        '接続情報構成
        Me._connectioninfo = New ConnectionInfo
        ' Initialize discards the previous connection and profile objects rather than clearing
        ' them in place.
        Me._connectioninfo.Initialize()

        'プロファイル情報
        Me._profileinfo = New ProfileInfo
        Me._profileinfo.Initialize()

    End Sub
    ''' <summary>
    ''' 推奨
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>ツールへ追加</remarks>
    Public Function OsusumeInitialize(ByVal ModbusMaster As ModbusMaster, ByVal PatternExist As Boolean) As Boolean

        ' Ends up as the result of ConvertCommandTableForCCLink, which is True for any protocol
        ' other than the two CC-Link ones.
        Dim result As Boolean = False
        '存在する場合はコピー
        Dim OccupationMem As Byte = Me._profileinfo.CCLinkOccupation
        Dim BairituMem As Byte = Me._profileinfo.CCLinkBairitu

        'プロファイル初期化
        Me._profileinfo = New ProfileInfo
        Me._profileinfo.Initialize()

        ' The cursors must start at -1, or the new entries would continue from positions left by
        ' an earlier build.
        Me.InitializeWordBitPos()

        ' Fixed entries are added first, so the recommended entries added next take the word and
        ' bit positions after them on each page.
        Me.SetKoteiList(ModbusMaster, PatternExist)
        Me.SetOsusumeList(PatternExist)

        ' For CC-Link this trims the pages to the limits from the saved occupation and multiplier
        ' and sets both area sizes. For other protocols it changes nothing.
        result = ConvertCommandTableForCCLink(OccupationMem, BairituMem)


        Return result

    End Function

#End Region
#Region "Clone"
    ''' <summary>
    ''' クローン作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements System.ICloneable.Clone

        ' The constructor's Initialize objects are replaced straight away with clones. The
        ' Wordpos/Bitpos cursors are not carried over and stay at 0.
        Dim l5aDevice As New L5ADeviceSheet

        ' 接続モデル
        l5aDevice._connectioninfo = CType(Me._connectioninfo.Clone(), ConnectionInfo)

        ' プロファイル情報
        l5aDevice._profileinfo = CType(Me._profileinfo.Clone(), ProfileInfo)

        Return l5aDevice

    End Function
#End Region
#Region "SaveFile"

    ''' <summary>
    ''' プロファイルファイル書込み処理
    ''' </summary>
    Public Function SaveFile(ByRef filePath As String) As Boolean

        ' For PROFIBUS DP, filePath comes in as a directory and, because it is ByRef, goes back to
        ' the caller as the full path of the written file. For the other protocols it is the file
        ' path itself. Any exception yields False.
        Dim result As Boolean
        Dim dataString As String
        Dim fileName As String
        Dim imageDirectoryPath As String

        Try
            ' A missing target directory ends the save with False before anything is written.
            If Me.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
                If Not (System.IO.Directory.Exists(filePath)) Then
                    result = False
                    Exit Try
                End If
            End If

            fileName = filePath
            If Me.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
                ' The file name comes from the protocol, not from the caller. An empty name stops
                ' the save at the next check.
                fileName = ModbusMaster.GetFileNameByProtcol(_connectioninfo.ModbusMaster.Protcols)
            End If

            If String.IsNullOrEmpty(fileName) Then
                result = False
                Exit Try
            End If
            'ファイル出力データ作成
            dataString = exportToFileData(_connectioninfo.ModbusMaster.Protcols)

            If Me.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP = True Then
                filePath = System.IO.Path.Combine(filePath, fileName)
            End If
            'ファイル書込み
            System.IO.File.WriteAllText(filePath, dataString)

            ' Only PROFIBUS DP also writes the master model's bitmaps. If the model has no image
            ' names or data the result is False, even though the text file has already been
            ' written.
            If _connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
                Dim modInfo As ModelReference.ModelInfomation =
                    ModelReference.GetModelInfo(_connectioninfo.ModbusMaster.MasterInfo.Model)

                If IsNothing(modInfo.imgFileName) Or IsNothing(modInfo.imgFileData) Then
                    result = False
                    Exit Try
                End If

                ' Images go into the same directory as the written file.
                imageDirectoryPath = System.IO.Path.GetDirectoryName(filePath)
                Dim bitmapFile As System.Drawing.Bitmap

                ' imgFileName and imgFileData are used as parallel arrays: name i is saved with
                ' bitmap i.
                For i As Integer = 0 To UBound(modInfo.imgFileName)
                    bitmapFile = CType(modInfo.imgFileData(i), System.Drawing.Bitmap)
                    bitmapFile.Save(System.IO.Path.Combine(imageDirectoryPath, modInfo.imgFileName(i)))
                Next
            End If
            result = True

        Catch ex As Exception
            '書込み失敗の場合
            result = False
        End Try

        Return result
    End Function
#End Region
#Region "ReadFile"
    ''' <summary>
    ''' プロファイルファイル読込み処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ReadFile(ByVal filePath As String) As String

        '拡張子を判定してプロトコルを設定する。
        Dim fileType As ModbusMaster.OpennetworkProtcols = GetFileTypeByExtension(filePath)

        ' An unrecognised extension returns an empty string without reading the file. Exceptions
        ' from ReadAllLines are not caught here.
        If fileType = ModbusMaster.OpennetworkProtcols.NONE Then
            Return String.Empty
        End If

        Dim fileData() As String = System.IO.File.ReadAllLines(filePath)

        ' Returns the stored hash text, or an empty string when the block cannot be found or
        ' parsed. On success, both info objects have been replaced from the file.
        Return ImportFromFileData(fileData, fileType)

    End Function
#End Region
#Region "ExportZipData"
    ''' <summary>
    ''' プロファイル圧縮データ作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExportZipData() As Byte()

        ' Always uses ";" as the prefix, whatever the protocol, and then removes every ";" from
        ' the text. The compressed payload is therefore plain LF-separated lines.
        Dim zipData() As Byte = Nothing

        '圧縮データ生成処理
        Dim dataString As String = CreatePrflCmpstnData(FILE_COMMENT_CHAR)
        Dim folderInfo As New FolderInfo

        ' Line breaks become bare LF so the temp file holds Unix-style lines. ImportZipData splits
        ' them with ReadAllLines and adds its own prefix back.
        dataString = dataString.Replace(FILE_CHANGE_LINE_CHAR, vbLf)
        dataString = dataString.Replace(FILE_COMMENT_CHAR, String.Empty)

        ' Both temp paths get random names in the tool's temp folder, and the Finally block
        ' deletes them on success and on failure.
        Dim profilePath As String = System.IO.Path.Combine(folderInfo.TempFolder, _
                                                          System.IO.Path.GetRandomFileName())
        Dim zipPath As String = System.IO.Path.Combine(folderInfo.TempFolder, _
                                                         System.IO.Path.GetRandomFileName())
        Try
            System.IO.File.WriteAllText(profilePath, dataString)
            Dim compress As New GZipUtil
            compress.Compress(profilePath, zipPath)
            zipData = System.IO.File.ReadAllBytes(zipPath)
            Return zipData
        Catch ex As Exception
            ' Any I/O or compression failure returns Nothing instead of throwing.
            Return Nothing
        Finally
            If System.IO.File.Exists(zipPath) Then System.IO.File.Delete(zipPath)
            If System.IO.File.Exists(profilePath) Then System.IO.File.Delete(profilePath)
        End Try

    End Function
#End Region
#Region "ImportZipData"
    ''' <summary>
    ''' プロファイル圧縮データ読込み
    ''' </summary>
    ''' <param name="zipData">圧縮データ</param>
    ''' <returns>可否</returns>
    ''' <remarks></remarks>
    Public Function ImportZipData(ByVal zipData As Byte()) As Boolean

        ' Reverses ExportZipData: bytes go to a temp file, are decompressed into a second temp
        ' file, and both files are deleted in Finally.
        Dim folderInfo As New FolderInfo
        Dim zipPath As String = System.IO.Path.Combine(folderInfo.TempFolder, System.IO.Path.GetRandomFileName())
        Dim profilePath As String = System.IO.Path.Combine(folderInfo.TempFolder, System.IO.Path.GetRandomFileName())
        Try
            System.IO.File.WriteAllBytes(zipPath, zipData)
            Dim decompress As New GZipUtil
            decompress.Decompress(zipPath, profilePath)
            Dim allLineData() As String = System.IO.File.ReadAllLines(profilePath)
            Dim kaigyou As String = FILE_COMMENT_CHAR
            ' The first line is the first connection word as exported in hex. "1" selects ";", "2"
            ' selects "$", and "4", "8" and anything else keep the ";" default.
            Select Case allLineData(0)
                Case "1" ' Profibus
                    kaigyou = ";"
                Case "2" ' DeviceNet
                    kaigyou = "$"
                Case "4" ' CCLink
                Case "8" ' CCLink 既存互換用（プロファイルデザイナー 5.0で公開されていないため不要と思われるが、念のため残す）
            End Select

            ' Each line gets the prefix put back, because deleteFileComment only keeps lines that
            ' start with the comment character.
            For i As Integer = 0 To allLineData.Length - 1
                allLineData(i) = kaigyou + allLineData(i).Replace(vbLf, FILE_CHANGE_LINE_CHAR)
            Next

            If Not Me.importProfileData(allLineData, New Integer() {0, UBound(allLineData)}, kaigyou) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        Finally
            If System.IO.File.Exists(zipPath) Then System.IO.File.Delete(zipPath)
            If System.IO.File.Exists(profilePath) Then System.IO.File.Delete(profilePath)
        End Try

    End Function
#End Region
#Region "getPRFLCNFG_IDT"


    ''' <summary>
    ''' プロファイル取得したEDS，GSDファイル内の規定文字列に連なるハッシュ値を取得する。
    ''' </summary>
    ''' <param name="fileData">EDS，GSD行データ配列</param>
    ''' <returns>ハッシュ値</returns>
    ''' <remarks></remarks>
    Public Function getPRFLCNFG_IDT(ByVal fileData() As String, ByVal IDTHedder As String) As String

        ' Returns the trimmed text after the header on the first matching line, or Nothing when no
        ' line matches. getHashValueFromGSD returns an empty string in that case instead.
        For i As Integer = 0 To UBound(fileData)
            '指定キーワードを検索する。
            If fileData(i).StartsWith(IDTHedder) Then
                'フォーマットの一致したキーワードの場合は後ろの文字列を返却する。
                Return fileData(i).Substring(IDTHedder.Length).Trim()
            End If
        Next

        '該当するキーワードがない場合はNothingを返却する。
        Return Nothing

    End Function
#End Region
#Region "AreaCheck"
    ''' <summary>
    ''' エリアチェック処理
    ''' </summary>
    ''' <param name="Checkflg">空きエリアエラーチェック判定チェックフラグ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AreaCheck(ByVal Checkflg As Boolean, ByVal errList As ErrorList) As Boolean

        ' Checkflg = True skips every check and returns True. Otherwise AreaCheck3 runs only when
        ' AreaCheck1and2 found no address/key mismatch, so the two groups of errors never come
        ' from the same call.
        Dim result As Boolean = True

        '空きエリアエラーをチェックする場合
        If Checkflg = False Then

            '固定、入力チェック
            If Me.AreaCheck1and2(errList) = False Then
                result = False
            Else
                If Me.AreaCheck3(errList) = False Then
                    result = False
                End If
            End If

        End If

        Return result
    End Function
#End Region
#Region "GetBytes"
    ''' <summary>
    ''' バイナリデータも取得
    ''' </summary>
    ''' <param name="FileName">Profile sheet のファイル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBytes(ByVal FileName As String) As Byte()

        ' Start offsets of the four read-page slots and the four write-page slots, 0x8000 bytes
        ' apart. The sheet-name and profile area starts at 0x40000.
        Dim base() As Integer = {0, &H8000, &H10000, &H18000}
        Dim write() As Integer = {&H20000, &H28000, &H30000, &H38000}

        ' An upper bound of &H7FFFF gives 0x80000 bytes (512 KB). GetSum later reads it as eight
        ' 64 KB blocks.
        Dim Buff(&H7FFFF) As Byte

        Try

            ' Bytes that no page or the profile area writes stay 0xFF, and they are still included
            ' in GetSum's block sums.
            For i As Integer = 0 To Buff.Length - 1
                Buff(i) = &HFF
            Next

            For i As Integer = 0 To 3
                ' Each page image must fit in its 0x8000-byte slot. Otherwise CopyTo throws and
                ' the catch below ends the build.
                Dim ConvertData() As Byte = Me._profileinfo.RdPage(i).GetBytes()
                ConvertData.CopyTo(Buff, base(i))

                Dim ConvertData2() As Byte = Me._profileinfo.WrPage(i).GetBytes()
                ConvertData2.CopyTo(Buff, write(i))

                ' The same area sizes, occupation and multiplier go to offsets 8-11 of all eight
                ' page images. This happens before the sums, so the sums cover them.
                Dim RdAreaSize As Byte = Me._profileinfo.RdAreaSize
                Buff(base(i) + 8) = RdAreaSize
                Buff(write(i) + 8) = RdAreaSize
                Dim WrAreaSize As Byte = Me._profileinfo.WrAreaSize
                Buff(base(i) + 9) = WrAreaSize
                Buff(write(i) + 9) = WrAreaSize

                '************************************
                Dim CCLinkOccupation As Byte = Me._profileinfo.CCLinkOccupation
                ' CC-Link stores the occupation plus one. For example, a stored setting of 0 is
                ' written as 1, while other protocols write the value unchanged.
                If Me._connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                    CCLinkOccupation = CCLinkOccupation + 1
                End If

                Buff(base(i) + 10) = CCLinkOccupation
                Buff(write(i) + 10) = CCLinkOccupation

                Dim CCLinkBairitu As Byte = convertCCLinkBairitu(Me._profileinfo.CCLinkBairitu)
                Buff(base(i) + 11) = CCLinkBairitu
                Buff(write(i) + 11) = CCLinkBairitu
                '************************************
                Dim Length As Integer = BitConverter.ToUInt32(Buff, base(i) + 4)
                Dim Sum As UInt32 = Common.CalcSum4(Buff, base(i) + 4, base(i) + Length - 1) + 1
                Dim SumData() As Byte = System.BitConverter.GetBytes(Sum)
                SumData.CopyTo(Buff, base(i))

                Dim Length2 As Integer = BitConverter.ToUInt32(Buff, write(i) + 4)
                Dim Sum2 As UInt32 = Common.CalcSum4(Buff, write(i) + 4, write(i) + Length2 - 1) + 1
                Dim SumData2() As Byte = System.BitConverter.GetBytes(Sum2)
                SumData2.CopyTo(Buff, write(i))
            Next

            '*********************************************
            'プロファイルシート書き込み部

            '   ファイル名（string）のバイナリ化（byte()）
            Dim DeviceNameByte As Byte()
            ' The sheet name is stored as UTF-16 bytes after a 4-byte Int32 byte count. "AB" gives
            ' a count of 4 followed by 4 bytes.
            DeviceNameByte = System.Text.Encoding.Unicode.GetBytes(FileName)
            '   サイズ取得
            Dim DeviceNameLength As Byte()
            DeviceNameLength = System.BitConverter.GetBytes(DeviceNameByte.Length)


            Dim Pos As Integer
            ' Offsets 0x40000 and 0x40004 are kept for the sum and the total length, so the name
            ' record starts at 0x40008.
            Pos = &H40008

            '   ファイル名エリアの先頭にサイズ書き込み
            DeviceNameLength.CopyTo(Buff, Pos)
            Pos = Pos + DeviceNameLength.Length
            '   ファイル名エリアにファイル名書き込み
            DeviceNameByte.CopyTo(Buff, Pos)
            Pos = Pos + DeviceNameByte.Length

            '   プロファイル書き込み
            Dim ProfileBuff() As Byte = ExportZipData()

            ProfileBuff.CopyTo(Buff, Pos)

            '   サイズ取得、書込み
            Dim TotalSizeLength As Byte()
            Dim TotalLength As UInt32
            ' The total covers the 8 header bytes too. For example, a 2-byte name (4-byte count)
            ' and a 100-byte zip give 4 + 2 + 100 + 8 = 114.
            TotalLength = DeviceNameLength.Length + DeviceNameByte.Length + ProfileBuff.Length + 8
            TotalSizeLength = System.BitConverter.GetBytes(TotalLength)
            TotalSizeLength.CopyTo(Buff, &H40004)

            Dim EndPos As Integer
            ' The sum runs from the length field at 0x40004 to 0x40000 + TotalLength, plus 1, and
            ' goes into 0x40000, like the page sums.
            EndPos = &H40000 + TotalLength
            '   チェック用サム書き込み
            Dim SumTotal As UInt32
            SumTotal = Common.CalcSum4(Buff, &H40004, EndPos) + 1

            Dim SumTotalData() As Byte
            SumTotalData = System.BitConverter.GetBytes(SumTotal)
            SumTotalData.CopyTo(Buff, &H40000)

        Catch ex As Exception
            ' Any failure while building is only signalled by a beep. The buffer built so far is
            ' still returned.
            Beep()
        End Try

        Return Buff

    End Function
#End Region
#Region "GetSum"
    ''' <summary>
    ''' チェック用サムを返す。（手抜き）							①同じ処理が５回			②GetBytesを５回呼んでいる。
    ''' </summary>
    ''' <param name="FileName">Profile sheet のファイル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSum(ByVal FileName As String) As UInt32()

        ' Builds the full image once and sums it in eight 64 KB blocks. Block 0 covers read slots
        ' 0 and 1, and block 4 starts at the profile area.
        Dim All() As Byte = GetBytes(FileName)
        Dim Sum(7) As UInt32
        Sum(0) = 0
        Sum(1) = 0
        Sum(2) = 0
        Sum(3) = 0
        Sum(4) = 0
        Sum(5) = 0
        Sum(6) = 0
        Sum(7) = 0
        Dim Start(7) As Integer
        Start(0) = 0
        Start(1) = &H10000
        Start(2) = &H20000
        Start(3) = &H30000
        Start(4) = &H40000
        Start(5) = &H50000
        Start(6) = &H60000
        Start(7) = &H70000

        For i As Integer = 0 To Sum.Length - 1
            Dim Temp(&HFFFF) As Byte
            System.Array.Copy(All, Start(i), Temp, 0, Temp.Length)
            ' Each block's sum gets 1 added, matching the page and profile sums in GetBytes.
            Sum(i) = Common.CalcSum4(Temp, 0, Temp.Length - 1) + 1
        Next


        Return Sum

    End Function
#End Region
#Region "WordSizeメッセージ"

    ''' <summary>
    ''' Profibusワード数警告
    ''' </summary>
    ''' <param name="inAreaSize">入力エリアサイズ</param>
    ''' <param name="outAreaSize">出力エリアサイズ</param>
    ''' <remarks></remarks>
    Public Sub WordSizeCheck(Optional ByVal inAreaSize As Integer = -1, _
                             Optional ByVal outAreaSize As Integer = -1)

        ' If either argument is left at -1, both sizes come from the profile, even if the other
        ' argument was given.
        Dim _inAreaSize As Integer = inAreaSize
        Dim _outAreaSize As Integer = outAreaSize

        If inAreaSize = -1 Or outAreaSize = -1 Then
            _inAreaSize = Me.ProfileInfo.RdAreaSize
            _outAreaSize = Me.ProfileInfo.WrAreaSize
        End If

        ' Only PROFIBUS DP is checked. The message appears when either area reaches 50 words or
        ' more.
        If Me.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
            If 50 <= _inAreaSize Or 50 <= _outAreaSize Then
                Common.NeptuneMsgBox(My.Resources.MSG_I_PROFIBUS_OVER_50, MsgBoxStyle.Information)
            End If
        End If
    End Sub
#End Region
#Region "Compare"
    ''' <summary>
    ''' l5a入出力機器情報比較
    ''' </summary>
    ''' <param name="CompareData"></param>
    ''' <param name="CompareErr"></param>
    ''' <returns></returns>
    ''' <remarks>Profile_No.0個別比較は行っていません。個別比較が必要な場合はメソッドを作成してください。無ければ更新してください。</remarks>
    Public Function Compare(ByVal CompareData As L5ADeviceSheet, ByRef CompareErr As CompareErrorList) As Boolean
        ' CC-Link V1 and V2 count as compatible with each other, and any other protocol must match
        ' exactly. On a mismatch it returns False without replacing CompareErr.
        Dim result As Boolean = True

        Select Case Me.ConnectionInfo.ModbusMaster.Protcols
            Case ModbusMaster.OpennetworkProtcols.CCLinkV1, ModbusMaster.OpennetworkProtcols.CCLinkV2
                If (CompareData.ConnectionInfo.ModbusMaster.Protcols <> ModbusMaster.OpennetworkProtcols.CCLinkV1) _
                   And (CompareData.ConnectionInfo.ModbusMaster.Protcols <> ModbusMaster.OpennetworkProtcols.CCLinkV2) Then
                    Return False
                End If
            Case Else
                If Me.ConnectionInfo.ModbusMaster.Protcols <> CompareData.ConnectionInfo.ModbusMaster.Protcols Then
                    Return False
                End If
        End Select

        ' A fresh list is created, so errors from earlier comparisons never carry over.
        CompareErr = New CompareErrorList

        'DREG情報取得
        Dim Hash1 As Hashtable = CreateHashAdrDreg(Me.ConnectionInfo, Nothing)
        Dim Hash2 As Hashtable = CreateHashAdrDreg(CompareData.ConnectionInfo, Nothing)

        ' Pages are compared in index order using this sheet's page count, with bit entries
        ' compared separately from word entries. CompareData must have at least as many pages.
        For iRdPage As Integer = 0 To Me.ProfileInfo.RdPage.Length - 1

            'READ AREA
            Dim ToolRe1 As List(Of CommandDefinitionTable) = Me.ProfileInfo.RdPage(iRdPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Bit).ToList
            Dim CompRe1 As List(Of CommandDefinitionTable) = CompareData.ProfileInfo.RdPage(iRdPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Bit).ToList
            Me.compare_commandtable(ToolRe1, Hash1, CompRe1, Hash2, CompareErr)

            ToolRe1 = Me.ProfileInfo.RdPage(iRdPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Word).ToList
            CompRe1 = CompareData.ProfileInfo.RdPage(iRdPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Word).ToList
            Me.compare_commandtable(ToolRe1, Hash1, CompRe1, Hash2, CompareErr)

        Next

        'WRITE AREA
        For iWrPage As Integer = 0 To Me.ProfileInfo.WrPage.Length - 1

            Dim ToolW1 As List(Of CommandDefinitionTable) = Me.ProfileInfo.WrPage(iWrPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Bit).ToList
            Dim CompW1 As List(Of CommandDefinitionTable) = CompareData.ProfileInfo.WrPage(iWrPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Bit).ToList
            Me.compare_commandtable(ToolW1, Hash1, CompW1, Hash2, CompareErr)

            ToolW1 = Me.ProfileInfo.WrPage(iWrPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Word).ToList
            CompW1 = CompareData.ProfileInfo.WrPage(iWrPage).CommandTable.Where(Function(bitR) bitR.Type = CommandDefinitionTable.CommandDefineTypes.Word).ToList
            Me.compare_commandtable(ToolW1, Hash1, CompW1, Hash2, CompareErr)

        Next

        ' True only when no page produced a difference.
        result = (CompareErr.ErrList.Count = 0)

        Return result
    End Function
#End Region
#Region "compare_commandtable"
    ''' <summary>
    ''' プロファイル比較
    ''' </summary>
    ''' <param name="toolCommandTable"></param>
    ''' <param name="toolHash"></param>
    ''' <param name="compCommandTable"></param>
    ''' <param name="compHash"></param>
    ''' <param name="CompareErr"></param>
    ''' <remarks></remarks>
    Private Sub compare_commandtable(ByVal toolCommandTable As List(Of CommandDefinitionTable), _
                                     ByVal toolHash As Hashtable, _
                                     ByVal compCommandTable As List(Of CommandDefinitionTable), _
                                     ByVal compHash As Hashtable, _
                                     ByRef CompareErr As CompareErrorList)
        ' Walks both lists side by side by index. A list that has run out supplies an empty entry,
        ' and its position is set to Integer.MaxValue as an "exhausted" marker.
        Dim ToolPos As Integer = 0
        Dim CompPos As Integer = 0
        Dim Area As Byte = 0

        Do While True
            Dim Tool As New CommandDefinitionTable
            Dim Comp As New CommandDefinitionTable
            Dim Pos As Integer = 0
            Dim Page As Byte = 0
            Dim Type As Byte = 0
            If toolCommandTable.Count > ToolPos Then
                Tool = toolCommandTable(ToolPos)
                ' Area, page, type and index are taken from the tool entry but overwritten by the
                ' compare entry when there is one, so the error item uses the compare side's
                ' values.
                Area = Tool.Area
                Page = Tool.Page
                Type = Tool.Type
                Pos = ToolPos
                ToolPos = ToolPos + 1
            Else
                ' Example: with 3 tool items and 2 compare items, the third pass pairs tool item 3
                ' with an empty entry, and CompItem becomes "NULL".
                ToolPos = Integer.MaxValue
            End If
            If compCommandTable.Count > CompPos Then
                Comp = compCommandTable(CompPos)
                Area = Comp.Area
                Page = Comp.Page
                Type = Comp.Type
                Pos = CompPos
                CompPos = CompPos + 1
            Else
                CompPos = Integer.MaxValue
            End If

            ' Only differing pairs are recorded. Equal pairs, including two empty entries when
            ' both lists are empty, add nothing.
            If Tool.CompareEquals(Comp) = False Then

                '結果に差異がありました。

                Dim ToolItem As String = String.Empty
                ' Below MaxValue means a tool entry was taken this pass. Its label comes from the
                ' device's register mark for "PNO_" keys and from the resource string otherwise,
                ' and it is "-" when the entry has no address.
                If ToolPos < Integer.MaxValue Then
                    If Tool.Address <> CommandDefinitionTable.ADDRESS_NONE Then
                        If Tool.KeyName.StartsWith("PNO_") Then
                            'ToolDREG取得。
                            Dim modelInfo As Module_ProfileForm.ModelDRegInfo = CType(toolHash(Tool.Address), Module_ProfileForm.ModelDRegInfo)
                            Dim DregPosTool As Integer = RegisterManager.FindRegIndexByKeyName(modelInfo.dRegAllList, Tool.KeyName)
                            If DregPosTool <> -1 Then
                                ToolItem = modelInfo.dRegAllList(DregPosTool).pMark
                            End If
                        Else
                            '項目文字列
                            ToolItem = My.Resources.ResourceManager.GetString(Tool.KeyName)
                        End If
                    Else
                        ToolItem = "-"
                    End If
                Else
                    ToolItem = "NULL"
                    ' 255 in the error item stands for the side that had no entry at this index.
                    Tool.Address = 255
                End If

                Dim CompItem As String = String.Empty
                If CompPos < Integer.MaxValue Then
                    If Comp.Address <> CommandDefinitionTable.ADDRESS_NONE Then
                        If Comp.KeyName.StartsWith("PNO_") Then
                            'CompDREG取得。
                            Dim modelInfo As Module_ProfileForm.ModelDRegInfo = CType(compHash(Comp.Address), Module_ProfileForm.ModelDRegInfo)
                            Dim DregPosTool As Integer = RegisterManager.FindRegIndexByKeyName(modelInfo.dRegAllList, Comp.KeyName)
                            If DregPosTool <> -1 Then
                                CompItem = modelInfo.dRegAllList(DregPosTool).pMark
                            End If
                        Else
                            CompItem = My.Resources.ResourceManager.GetString(Comp.KeyName)
                        End If
                    Else
                        CompItem = "-"
                    End If
                Else
                    CompItem = "NULL"
                    Comp.Address = 255
                End If

                CompareErr.ErrList.Add(New CompareErrItem(Area, Page, Type, _
                                                          Pos, Tool.Address, Comp.Address, _
                                                          ToolItem, CompItem, _
                                                          Tool.WordPos, Comp.WordPos, Tool.BitPos, Comp.BitPos))
            End If
            ' The loop ends once both positions have reached or passed their list counts, so the
            ' longer list sets how many passes run.
            If toolCommandTable.Count <= ToolPos And compCommandTable.Count <= CompPos Then
                Exit Do
            End If
        Loop
    End Sub
#End Region
#Region "プロファイルファイル出力、読込み処理"

#Region "exportToFileData"
    ''' <summary>
    ''' ファイル出力用文字列を生成する。
    ''' </summary>
    ''' <returns>ファイル出力データ</returns>
    ''' <remarks></remarks>
    Private Function exportToFileData(ByVal fileType As ModbusMaster.OpennetworkProtcols) As String
        ' PROFIBUS DP and both CC-Link variants share the GSD-style template, and DeviceNet uses
        ' the EDS template. Any other protocol returns Nothing.
        Dim dataString As String = Nothing

        Select Case fileType
            Case ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
                dataString = getGSDFile()
            Case ModbusMaster.OpennetworkProtcols.DeviceNet
                dataString = getEDSFile()
            Case ModbusMaster.OpennetworkProtcols.CCLinkV1
                dataString = getGSDFile()
            Case ModbusMaster.OpennetworkProtcols.CCLinkV2
                dataString = getGSDFile()
        End Select

        Return dataString

    End Function
#End Region

#Region "ImportFromFileData"

    ''' <summary>
    ''' ファイル読込みの後、比較結果を返却する。
    ''' </summary>
    ''' <param name="fileData">比較対象のファイルデータ</param>
    ''' <returns>出力ファイルと比較対象ファイルのハッシュ値の比較結果</returns>
    ''' <remarks></remarks>
    Public Function ImportFromFileData(ByVal fileData() As String, ByVal fileType As ModbusMaster.OpennetworkProtcols) As String

        ' The three branches differ only in their markers and comment character: DeviceNet uses
        ' the "$" forms, the others use ";".
        Dim result As String = String.Empty

        Dim profilePos() As Integer '「Profile_No.0」、「Profile_No.1」 ～ のデータ位置

        Select Case fileType

            Case ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
                profilePos = getProfilePosFromGSD(fileData, FILE_PRFLCNFG_DAT_BEGIN, FILE_PRFLCNFG_DAT_END)
                ' A failed import returns an empty string at once, even if a hash line exists.
                If importProfileData(fileData, profilePos, FILE_COMMENT_CHAR) = False Then
                    Return String.Empty
                End If
                ' Returns an empty string when the file has no hash line, even though the profile
                ' was imported.
                result = getHashValueFromGSD(fileData, FILE_PRFLCNFG_IDT_POS)

            Case ModbusMaster.OpennetworkProtcols.DeviceNet

                profilePos = getProfilePosFromGSD(fileData, EDSFILE_PRFLCNFG_DAT_BEGIN, EDSFILE_PRFLCNFG_DAT_END)

                If importProfileData(fileData, profilePos, EDSFILE_COMMENT_CHAR) = False Then
                    Return String.Empty
                End If
                result = getHashValueFromGSD(fileData, EDSFILE_PRFLCNFG_IDT_POS)

            Case ModbusMaster.OpennetworkProtcols.CCLinkV1, ModbusMaster.OpennetworkProtcols.CCLinkV2

                profilePos = getProfilePosFromGSD(fileData, FILE_PRFLCNFG_DAT_BEGIN, FILE_PRFLCNFG_DAT_END)
                If importProfileData(fileData, profilePos, FILE_COMMENT_CHAR) = False Then
                    Return String.Empty
                End If
                result = getHashValueFromGSD(fileData, FILE_PRFLCNFG_IDT_POS)

        End Select

        Return result

    End Function
#End Region
#End Region
#Region "getHashValueFromGSD"
    ''' <summary>
    ''' ハッシュ値取得処理
    ''' </summary>
    ''' <param name="fileData">読込みファイル</param>
    ''' <returns>ハッシュ値</returns>
    ''' <remarks></remarks>
    Private Function getHashValueFromGSD(ByVal fileData() As String, _
                                         Optional ByVal PRFLCNFG_IDT_POS As String = FILE_PRFLCNFG_IDT_POS) As String

        ' Uses the first line that starts with the prefix and ignores any later ones.
        Dim result As String = String.Empty
        Dim position As Integer = -1

        'ハッシュ値の文字列を検索する。
        For i As Integer = 0 To UBound(fileData)
            If (fileData(i).StartsWith(PRFLCNFG_IDT_POS)) Then
                position = i
                Exit For
            End If
        Next

        If (position = -1) Then
            Return String.Empty
        End If

        ' VB Replace removes every occurrence of the prefix in that line, and the remaining text
        ' is trimmed.
        result = Replace(fileData(position), PRFLCNFG_IDT_POS, String.Empty)

        'ハッシュ値のみ返却
        Return result.Trim

    End Function
#End Region
#Region "importProfileData"
    ''' <summary>
    ''' プロファイルデータをインポートする。
    ''' </summary>
    ''' <param name="fileData">インポートするファイルデータ</param>
    ''' <param name="profilePos">プロファイルデータの位置</param>
    ''' <returns>可否</returns>
    ''' <remarks></remarks>
    Private Function importProfileData(ByVal fileData() As String, _
                                                       ByVal profilePos() As Integer, _
                                                       ByVal comment_char As String) As Boolean

        ' Nothing means getProfilePosFromGSD found no usable marker pair.
        If IsNothing(profilePos) Then
            Return False
        End If

        Try
            '接続情報構成を格納する。
            Dim connectionString(MAX_MACHINE_COUNT) As String
            Array.ConstrainedCopy(fileData, profilePos(0), connectionString, 0, MAX_MACHINE_COUNT + 1)

            Dim connectionUintData() As UInteger = getConnectionDataFromGSD(connectionString, comment_char)
            If IsNothing(connectionUintData) Then
                Return False
            End If
            ' The connection info is overwritten here, before the profile lines are checked. A
            ' later failure leaves the new connection data next to the old profile.
            If Not Me._connectioninfo.ImportFromUInt32(connectionUintData) Then
                Return False
            End If

            'プロファイル情報を格納する。
            Dim profileLength As Integer = profilePos(1) - (profilePos(0) + MAX_MACHINE_COUNT)
            Dim profileData(profileLength - 1) As String
            Array.ConstrainedCopy(fileData, profilePos(0) + MAX_MACHINE_COUNT + 1, profileData, 0, profileLength)

            ' Lines that do not start with the comment character become Nothing here before they
            ' reach ImportFromString.
            profileData = Me.deleteFileComment(profileData, comment_char)

            If Not Me._profileinfo.ImportFromString(profileData) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
#End Region
#Region "getProfilePosFromGSD"
    ''' <summary>
    ''' プロファイル位置を取得する。
    ''' </summary>
    ''' <param name="fileData">解析するファイルデータ</param>
    ''' <returns>PRFLCNFG部位置</returns>
    ''' <remarks></remarks>
    Private Function getProfilePosFromGSD(ByVal fileData() As String, _
                                          Optional ByVal PRFLCNFG_DAT_BEGIN As String = FILE_PRFLCNFG_DAT_BEGIN, _
                                          Optional ByVal PRFLCNFG_DAT_END As String = FILE_PRFLCNFG_DAT_END) As Integer()

        Dim result() As Integer = New Integer() {-1, -1}

        For i As Integer = 0 To UBound(fileData)
            '指定キーワードを検索する。
            If fileData(i).StartsWith(PRFLCNFG_DAT_BEGIN) Then

                'PRFLCNFG_DAT_BEGINの次の行から書かれているため、＋１する
                result(0) = i + 1

                'PRFLCNFG_DAT_BEGINのみ検索すると下記↓のコメントも含むので避ける
                ';PRFLCNFG_DAT_BEGIN = ";Created by PRFLCNFG:"
                ';PRFLCNFG_IDT_BEGIN = ";PRFLCNFG_IDT       = "

            End If

            ' The search stops at the first end marker. If that comes before any begin marker,
            ' result(0) stays -1 and Nothing is returned.
            If fileData(i).StartsWith(PRFLCNFG_DAT_END) Then

                ';PRFLCNFG_DAT_ENDの前の行から書いているため、－１する
                result(1) = i - 1
                Exit For
            End If

        Next

        If (result(0) = -1 Or result(1) = -1) Then
            Return Nothing
        End If

        ' A begin marker directly before the end marker gives an empty range (end < start) and is
        ' rejected.
        If (result(1) < result(0)) Then
            Return Nothing
        End If

        Return result

    End Function
#End Region
#Region "getConnectionDataFromGSD"
    ''' <summary>
    ''' GSDファイル内、接続情報のデータを取得する。
    ''' </summary>
    ''' <param name="fileData">解析するファイルデータ</param>
    ''' <returns>接続情報構成</returns>
    ''' <remarks></remarks>
    Private Function getConnectionDataFromGSD(ByVal fileData() As String, ByVal comment_char As String _
                                              ) As UInteger()

        ' The output has one slot per input line. Each line loses its comment prefix and is parsed
        ' as hex, so "FF" becomes 255.
        Dim uintArray(UBound(fileData)) As UInteger
        Dim fileline() As String = Me.deleteFileComment(fileData, comment_char)


        Try
            '行数分、下記処理を行う。
            For i As Integer = 0 To UBound(fileline)
                ' A line without the prefix is Nothing after deleteFileComment, and
                ' Convert.ToUInt32 turns Nothing into 0. Text that is not hex throws, and Nothing
                ' is returned.
                uintArray(i) = Convert.ToUInt32(fileline(i), 16)
            Next
            Return uintArray

        Catch ex As Exception
            Return Nothing
        End Try

    End Function
#End Region
#Region "deleteFileComment"
    ''' <summary>
    ''' コメント行を削除する。
    ''' </summary>
    ''' <param name="fileData">処理対象のファイルデータ</param>
    ''' <returns>処理後のファイルデータ</returns>
    ''' <remarks></remarks>
    Private Function deleteFileComment(ByVal fileData() As String, ByVal comment_char As String) As String()

        ' Keeps the array length. Matching lines lose the prefix and surrounding spaces, and lines
        ' without the prefix are left Nothing.
        Dim fileline(UBound(fileData)) As String

        For i As Integer = 0 To UBound(fileData)
            If (fileData(i).StartsWith(comment_char)) Then
                'コメント文字列の長さ分だけ取り除く。
                fileline(i) = fileData(i).Substring(comment_char.Length).Trim
            End If
        Next

        Return fileline

    End Function
#End Region
#Region "getGSDFile"
    ''' <summary>
    ''' GSDファイル作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getGSDFile() As String

        ' The template comes from resources. The block is built once so that the embedded text and
        ' the hashed text are the same string.
        Dim fileFormat As String = My.Resources.GALROTRO45F2
        Dim fileData As String = CreatePrflCmpstnData(FILE_COMMENT_CHAR)

        ''置き換え文字にフォーマットあわせを行う。
        fileFormat = Replace(fileFormat, FILE_CHANGE_LINE_CHAR, FILE_CHANGE_LINE_CHAR)

        ''日付置き換え
        fileFormat = Replace(fileFormat, FILE_RPL_DATETIME, Format(Now, FORMAT_DATETIME))

        ''プロファイルデータを付与する。
        fileFormat = Replace(fileFormat, FILE_RPL_PRFLCNFG_DAT, fileData)

        ''ハッシュ値を付与する。
        fileFormat = Replace(fileFormat, FILE_RPL_PRFLCNFG_IDT, md5.getMd5Hash(fileData))

        ''プロファイルデータ以外を付与する。
        fileFormat = Replace(fileFormat, FILE_RPL_PROFILE_NO0, createAreaInfoData())

        Return fileFormat

    End Function
#End Region
#Region "createPromulgateData"
    ''' <summary>
    ''' 発行する接続情報構成、プロファイル情報のデータを作成する。
    ''' </summary>
    ''' <param name="CommentChar">コメント文字</param>
    ''' <returns>発行するデータ</returns>
    ''' <remarks></remarks>
    Public Function CreatePrflCmpstnData(Optional ByVal CommentChar As String = FILE_COMMENT_CHAR) As String

        '改行とコメント文字置換による不正データ変換を避けるため、StringBuilderを使用
        Dim data As New StringBuilder

        '接続情報構成（数値データ）
        Dim connectionInfoConverted() As UInteger = Me.ConnectionInfo.ExportToUInt32()
        ' Each connection word becomes one line of upper-case hex with at least one digit, so 0
        ' gives "0" and 255 gives "FF". importProfileData reads exactly 33 of these lines back.
        For i As Integer = 0 To UBound(connectionInfoConverted)
            '16進数、コメントを付与して追加する。
            data.Append(CommentChar & connectionInfoConverted(i).ToString("X1") & FILE_CHANGE_LINE_CHAR)
        Next


        'Profile Info ～Profile_No.3のIndex1まで
        data.Append(CommentChar & Me._profileinfo.ExportBySettingData() & FILE_CHANGE_LINE_CHAR)

        ' Read-page strings come before write-page strings, and the importer gets them in that
        ' order.
        Dim dataRd() As String = Me._profileinfo.ExportToString(True)
        For i As Integer = 0 To UBound(dataRd)
            data.Append(CommentChar & dataRd(i) & FILE_CHANGE_LINE_CHAR)
        Next


        'Profile Info ～Profile_No.3のIndex2まで
        Dim dataWr() As String = Me._profileinfo.ExportToString(False)
        For i As Integer = 0 To UBound(dataWr)
            data.Append(CommentChar & dataWr(i) & FILE_CHANGE_LINE_CHAR)
        Next

        ' TrimEnd removes the CR LF after the last line (and any trailing spaces) so the template
        ' placeholder is not followed by an empty line.
        Return data.ToString.TrimEnd() 'おまけでstring化するついでに末行の改行削除

    End Function
#End Region
#Region "createAreaInfoData"
    ''' <summary>
    ''' エリア情報量(Profile_No.0の情報量)を生成する。
    ''' </summary>
    ''' <returns>エリア長データ</returns>
    ''' <remarks></remarks>
    Private Function createAreaInfoData() As String
        ' Example: read 70 words and write 10 give read segments {63, 5} and write {9}, output as
        ' "0x40, 0xFF, 0x40, 0xC5, 0x80, 0xC9".
        Dim retStr As String = String.Empty
        Dim first As Boolean
        Dim rdAreaSize() As Integer = Me.splitAreaWordNum(Me._profileinfo.RdAreaSize)
        Dim wrAreaSize() As Integer = Me.splitAreaWordNum(Me._profileinfo.WrAreaSize)

        ' A zero area size yields Nothing from splitAreaWordNum, which empties the whole list, not
        ' just one side.
        If IsNothing(rdAreaSize) Or IsNothing(wrAreaSize) Then
            Return String.Empty
        End If

        '読み込みエリアを設定する。
        first = True
        For i As Integer = 0 To UBound(rdAreaSize)

            If first Then
                first = False
            Else
                ' Only the read list needs a first-item check. The write loop always adds a
                ' separator first, because the check above guarantees read items come before it.
                retStr = retStr & FILE_NO0_SPLIT_CHAR
            End If

            '読み込みエリアフラグ
            retStr = retStr & HEX_HEDDER & FILE_NO0_HIGHER_READ.ToString("X2")

            '読み込みエリアレングスワード数
            retStr = retStr & FILE_NO0_SPLIT_CHAR & HEX_HEDDER & (FILE_NO0_LOWER_DEFAULT + rdAreaSize(i)).ToString("X2")

        Next

        '書き込みエリアを設定する。
        For i As Integer = 0 To UBound(wrAreaSize)

            '書き込みエリアフラグ
            retStr = retStr & FILE_NO0_SPLIT_CHAR & HEX_HEDDER & FILE_NO0_HIGHER_WRITE.ToString("X2")

            '書き込みエリアレングスワード数
            retStr = retStr & FILE_NO0_SPLIT_CHAR & HEX_HEDDER & (FILE_NO0_LOWER_DEFAULT + wrAreaSize(i)).ToString("X2")

        Next

        Return retStr

    End Function
#End Region
#Region "splitAreaWordNum"
    ''' <summary>
    ''' エリアのワード数からページ数を割り出す。
    ''' </summary>
    ''' <param name="wordNum">エリアサイズ数</param>
    ''' <returns>エリアアドレス数</returns>
    ''' <remarks></remarks>
    Private Function splitAreaWordNum(ByVal wordNum As Integer) As Integer()

        ' Splits a word count into 64-word segments and returns each segment's last offset. For
        ' example, 130 gives {63, 63, 1}, 128 gives {63, 63}, and 0 gives Nothing.
        Dim retValue() As Integer = Nothing
        Dim addressLength As Integer
        Dim pageLength As Integer

        Try
            'アドレス数を割り出す。
            addressLength = wordNum Mod &H40
            pageLength = (wordNum - addressLength) \ &H40

        Catch ex As Exception
            Return Nothing
        End Try

        '最後のアドレスの配列を作成する。
        If pageLength > 0 Then
            ReDim retValue(pageLength - 1)
            For i As Integer = 0 To UBound(retValue)
                retValue(i) = &H3F
            Next
        End If

        '最後のアドレスを設定する。
        If addressLength > 0 Then
            ' When there are no full segments, the array is created here. Otherwise it grows by
            ' one, and index pageLength is always the new last slot.
            If IsNothing(retValue) Then
                ReDim retValue(0)
            Else
                ReDim Preserve retValue(UBound(retValue) + 1)
            End If
            retValue(pageLength) = addressLength - 1
        End If

        'データを返却する。
        Return retValue

    End Function
#End Region
#Region "setKoteiList"
    ''' <summary>
    ''' 固定データの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetKoteiList(ByVal ModbusMaster As ModbusMaster, ByVal PatternExist As Boolean)

        ' Fixed entries depend on the master's model, the protocol and PatternExist. They all get
        ' the master address, and the master's register list (hashtable key Byte 1) fills their
        ' register numbers.
        Dim ListKotei As List(Of CommandDefinitionTable) = KoteiList.GetKotei(ModbusMaster.MasterInfo.Model, ModbusMaster.Protcols, PatternExist)
        Dim Hash As Hashtable = CreateHashAdrDreg(Me.ConnectionInfo, Nothing)
        ' Keys in this table are looked up as Byte values. A boxed Integer 1 would not match a
        ' Byte key.
        Dim Record As Module_ProfileForm.ModelDRegInfo = CType(Hash.Item(CByte(1)), Module_ProfileForm.ModelDRegInfo)
        Dim dRegAll As List(Of RegisterManager.DRegisterInfo) = Record.dRegAllList

        ' Fixed entries are spread over pages 0-3, area 0 (read) and area 1 (write).
        For i As Integer = 0 To 3

            Dim data As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(ListKotei, i, 0)
            SetPageData(data, True, ModbusMaster.MasterInfo.Address, i, 0, dRegAll)

            data = Me.GetSelectData(ListKotei, i, 1)
            SetPageData(data, True, ModbusMaster.MasterInfo.Address, i, 1, dRegAll)

        Next
    End Sub
#End Region
#Region "setKoteiList2_CCLink"
    ''' <summary>
    ''' 固定データの設定 for CCLink
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SetKoteiList2_CCLink(ByVal Protocol As ModbusMaster.OpennetworkProtcols, ByVal CCLinkOccupation As Byte, ByVal CCLinkBairitu As Byte) As Boolean

        ' Non-CC-Link protocols return True at once and change nothing.
        If (Protocol <> ModbusMaster.OpennetworkProtcols.CCLinkV1) And (Protocol <> ModbusMaster.OpennetworkProtcols.CCLinkV2) Then
            Return True
        End If

        Dim maxBitNum As Integer = Me.ConnectionInfo.ModbusMaster.GetMaxBitNum(CCLinkOccupation, CCLinkBairitu)
        Dim maxWordNum As Integer = Me.ConnectionInfo.ModbusMaster.GetMaxWordNum(CCLinkOccupation, CCLinkBairitu)
        Dim ListKotei As List(Of CommandDefinitionTable) = KoteiList.GetCCLinkLotei(Protocol)

        For i As Integer = 0 To 3

            'Read
            Dim ListBitR As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(ListKotei, i, 0)
            '
            Wordpos(i) = (maxBitNum \ 16) - (ListBitR.Count \ 16)
            Dim startPosR As Integer = (maxBitNum \ 16) - (ListBitR.Count \ 16)

            'B列以降設定は省く
            Dim removeListR As List(Of CommandDefinitionTable) = Me._profileinfo.RdPage(i).CommandTable.Where(Function(delB) delB.Type = CommandDefinitionTable.CommandDefineTypes.Bit And delB.WordPos >= startPosR).ToList
            For rmv As Integer = 0 To removeListR.Count - 1
                Me._profileinfo.RdPage(i).CommandTable.Remove(removeListR(rmv))
            Next

            'Write
            Dim ListBitW As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(ListKotei, i, 1)
            Wordpos(i + 4) = (maxBitNum \ 16) - (ListBitW.Count \ 16)
            Dim startPosW As Integer = (maxBitNum \ 16) - (ListBitW.Count \ 16)

            Dim removeListW As List(Of CommandDefinitionTable) = Me._profileinfo.WrPage(i).CommandTable.Where(Function(delBW) delBW.Type = CommandDefinitionTable.CommandDefineTypes.Bit And delBW.WordPos >= startPosW).ToList
            For rmv As Integer = 0 To removeListW.Count - 1
                Me._profileinfo.WrPage(i).CommandTable.Remove(removeListW(rmv))
            Next

            ' Fixed CC-Link bits are added with address 64 and no register list, so no register
            ' numbers are filled in.
            SetPageData(ListBitR, True, 64, i, 0, Nothing)
            SetPageData(ListBitW, True, 64, i, 1, Nothing)

        Next

        ' After placing the entries this path returns False, while the non-CC-Link path returns
        ' True.
        Return False
    End Function
#End Region
#Region "setOsusumeList"

    ''' <summary>
    ''' 推奨データの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetOsusumeList(ByVal PatternExist As Boolean)

        'DREG情報取得
        Dim ListDREG As Hashtable = CreateHashAdrDreg(Me.ConnectionInfo, Nothing)

        'DREG情報取得
        SetOsusumeList_Loop(CType(ListDREG.Item(CByte(1)), Module_ProfileForm.ModelDRegInfo).dRegAllList, Me.ConnectionInfo.ModbusMaster.MasterInfo, 1, PatternExist)

        Dim ms As ModbusSlave = Me.ConnectionInfo.ModbusSlave
        For i As Integer = 0 To Me.ConnectionInfo.ModbusSlave.SlaveInfo.Length - 1
            '未接続は推奨しない
            If ms.SlaveInfo(i).Model = Connection.Models.None Then
                ' An unconnected slave gets no register list, so its entries get no register
                ' numbers. Whether any entries are added still depends on its CTLMD in
                ' SetOsusumeList_Loop.
                Me.SetOsusumeList_Loop(Nothing, ms.SlaveInfo(i), CByte(i + 2), False)
            Else
                ' The slave's register info is looked up by the Byte key i + 2, matching the
                ' address it is given.
                Me.SetOsusumeList_Loop(CType(ListDREG.Item(CByte(i + 2)), Module_ProfileForm.ModelDRegInfo).dRegAllList, ms.SlaveInfo(i), CByte(i + 2), False)
            End If
        Next
    End Sub
#End Region
#Region "SetOsusumeList_Loop"
    ''' <summary>
    ''' 推奨データの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetOsusumeList_Loop(ByVal All As List(Of RegisterManager.DRegisterInfo), ByVal Info As Connection, ByVal Address As Byte, ByVal ExistPattern As Boolean)

        ' 上側
        For i As Integer = 0 To 3

            ' The first matching branch chooses the recommended list, so the model test here comes
            ' before any CTLMD test. A device that matches no branch gets no entries.
            If Info.Model = Connection.Models.UT75A Then
                'UT75xMは以下
                Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetUT7X(Info.CTLMD, ExistPattern), i, 0)
                SetPageData(Data1, False, Address, i, 0, All)

                Data1 = Me.GetSelectData(OsusumeList.GetUT7X(Info.CTLMD, ExistPattern), i, 1)
                SetPageData(Data1, False, Address, i, 1, All)

            ElseIf Info.CTLMD = Connection.CTLMDs.CAS And Info.Model <> Connection.Models.UP55A Then

                Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetCAS, i, 0)
                SetPageData(Data1, False, Address, i, 0, All)

                Data1 = Me.GetSelectData(OsusumeList.GetCAS, i, 1)
                SetPageData(Data1, False, Address, i, 1, All)

            ElseIf Info.CTLMD = Connection.CTLMDs.WithoutCAS And Info.Model <> Connection.Models.UP55A Then

                Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetWithOUT_CAS, i, 0)
                SetPageData(Data1, False, Address, i, 0, All)

                Data1 = Me.GetSelectData(OsusumeList.GetWithOUT_CAS, i, 1)
                SetPageData(Data1, False, Address, i, 1, All)

            ElseIf Info.CTLMD = Connection.CTLMDs.CAS And Info.Model = Connection.Models.UP55A Then

                Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetUP_CAS(ExistPattern), i, 0)
                SetPageData(Data1, False, Address, i, 0, All)

                Data1 = Me.GetSelectData(OsusumeList.GetUP_CAS(ExistPattern), i, 1)
                SetPageData(Data1, False, Address, i, 1, All)

            ElseIf Info.CTLMD = Connection.CTLMDs.WithoutCAS And Info.Model = Connection.Models.UP55A Then

                Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetUP_WithOUT_CAS(ExistPattern), i, 0)
                SetPageData(Data1, False, Address, i, 0, All)

                Data1 = Me.GetSelectData(OsusumeList.GetUP_WithOUT_CAS(ExistPattern), i, 1)
                SetPageData(Data1, False, Address, i, 1, All)

            ElseIf Info.CTLMD = Connection.CTLMDs.None Then
                If Info.Model = Connection.Models.UT35A Or Info.Model = Connection.Models.UT32A Then
                    Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetUT3X, i, 0)
                    SetPageData(Data1, False, Address, i, 0, All)

                    Data1 = Me.GetSelectData(OsusumeList.GetUT3X, i, 1)
                    SetPageData(Data1, False, Address, i, 1, All)
                ElseIf Info.Model = Connection.Models.UP35A Or Info.Model = Connection.Models.UP32A Then
                    Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetUP3X(ExistPattern), i, 0)
                    SetPageData(Data1, False, Address, i, 0, All)

                    Data1 = Me.GetSelectData(OsusumeList.GetUP3X(ExistPattern), i, 1)
                    SetPageData(Data1, False, Address, i, 1, All)
                ElseIf Info.Model = Connection.Models.UM33A Then
                    Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetUM3X, i, 0)
                    SetPageData(Data1, False, Address, i, 0, All)

                    Data1 = Me.GetSelectData(OsusumeList.GetUM3X, i, 1)
                    SetPageData(Data1, False, Address, i, 1, All)
                ElseIf Info.Model = Connection.Models.UT32D Then
                    Dim Data1 As IEnumerable(Of CommandDefinitionTable) = Me.GetSelectData(OsusumeList.GetUT3D, i, 0)
                    SetPageData(Data1, False, Address, i, 0, All)

                    Data1 = Me.GetSelectData(OsusumeList.GetUT3D, i, 1)
                    SetPageData(Data1, False, Address, i, 1, All)
                End If
            End If

        Next

    End Sub
#End Region
#Region "GetSelectData"
    ''' <summary>
    ''' ルーチン内で行っていたものを、別ルーチンへ移行
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetSelectData(ByVal Data As List(Of CommandDefinitionTable), ByVal page As Integer, ByVal area As Integer) As IEnumerable(Of CommandDefinitionTable)
        ' Returns a deferred query, re-run on every enumeration. Area 0 selects read entries and
        ' area 1 selects write entries.
        Return Data.Where(Function(GetList) GetList.Page = page And GetList.Area = area)
    End Function
#End Region
#Region "SetPageData"
    ''' <summary>
    ''' プロファイル書き込み
    ''' </summary>
    ''' <param name="DataList">書き込みデータ</param>
    ''' <param name="Fixed">Fixフラグ</param>
    ''' <param name="Address">アドレス</param>
    ''' <param name="Page">ページ</param>
    ''' <remarks></remarks>
    Private Sub SetPageData(ByVal DataList As IEnumerable(Of CommandDefinitionTable), _
                            ByVal Fixed As Boolean, _
                            ByVal Address As Byte, _
                            ByVal Page As Integer, _
                            ByVal READWRITE As Integer, ByVal All As List(Of RegisterManager.DRegisterInfo))

        ' 0 selects the read page table. Any other value selects the write page table.
        If READWRITE = 0 Then
            SetPageData_Loop(DataList, Fixed, Address, Page, READWRITE, All, _
                             Me._profileinfo.RdPage(Page).CommandTable)
        Else
            SetPageData_Loop(DataList, Fixed, Address, Page, READWRITE, All, _
                             Me._profileinfo.WrPage(Page).CommandTable)
        End If

    End Sub
#End Region
#Region "SetPageData_Loop"
    ''' <summary>
    ''' プロファイル書き込み
    ''' </summary>
    ''' <param name="DataList">書き込みデータ</param>
    ''' <param name="Fixed">Fixフラグ</param>
    ''' <param name="Address">アドレス</param>
    ''' <param name="Page">ページ</param>
    ''' <remarks></remarks>
    Private Sub SetPageData_Loop(ByVal DataList As IEnumerable(Of CommandDefinitionTable), _
                                 ByVal Fixed As Boolean, _
                                 ByVal Address As Byte, _
                                 ByVal Page As Integer, _
                                 ByVal READWRITE As Integer, _
                                 ByVal All As List(Of RegisterManager.DRegisterInfo), _
                                 ByVal CommandTable As List(Of CommandDefinitionTable))

        ' Write pages use cursor slots 4-7, so read and write positions on the same page never
        ' share a counter.
        Dim PageAdd As Integer = 0
        If READWRITE = 1 Then
            PageAdd = 4
        End If

        If IsNothing(DataList) = False Then
            For Each R1 As CommandDefinitionTable In DataList
                Dim Keyname As String = R1.KeyName
                ' For fixed entries only "PNO_" keys count as keyed. Other fixed keys are treated
                ' as empty and get ADDRESS_NONE, while non-fixed keyed entries always get the
                ' given address.
                If Fixed = True Then
                    If String.IsNullOrEmpty(R1.KeyName) = False Then
                        If Keyname.StartsWith("PNO_") = False Then
                            Keyname = String.Empty
                        End If
                    End If
                End If
                If String.IsNullOrEmpty(Keyname) = True Then
                    R1.Address = CommandDefinitionTable.ADDRESS_NONE
                Else
                    R1.Address = Address
                End If
                R1.IsFixed = Fixed
                If IsNothing(All) = False Then
                    ' The lookup uses the entry's original key name, even when the fixed rule
                    ' above blanked it for addressing. DregNum and DregPos are filled through
                    ' ByRef.
                    Dim DRegPos As Integer = RegisterManager.FindRegIndexByKeyName(All, R1.KeyName)
                    If DRegPos <> -1 Then
                        RegisterManager.GetShowDRegNo(All, DRegPos, READWRITE, R1.DregNum, R1.DregPos)
                    End If
                End If
                ' The first item that gets past word 255 stops the loop, so the rest of that list
                ' is not added to this page.
                If Me.GetWordPos(R1, Page + PageAdd) = True Then
                    R1.WordPos = CByte(Wordpos(Page + PageAdd))
                    If R1.Type = CommandDefinitionTable.CommandDefineTypes.Bit Then
                        R1.BitPos = CByte(Bitpos(Page + PageAdd))
                    End If
                    CommandTable.Add(R1)
                Else
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region
#Region "GetWordPos"
    ''' <summary>
    ''' プロファイルシートに書き込まれるバイトポジション、ビットポジションを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWordPos(ByVal data As CommandDefinitionTable, ByVal Page As Integer) As Boolean
        ' Each word item opens a new word and closes bits. Bits fill a word 16 at a time. From
        ' reset, bit, bit, word, bit gives (0,0), (0,1), 1, (2,0).
        Dim result As Boolean = False

        If data.Type = CommandDefinitionTable.CommandDefineTypes.Word Then
            Wordpos(Page) = Wordpos(Page) + 1
            Bitpos(Page) = -1
        ElseIf data.Type = CommandDefinitionTable.CommandDefineTypes.Bit Then
            ' A new word is opened when no word is open (-1) or the open one already holds bit 15,
            ' so the 17th bit in a row goes to the next word.
            If Bitpos(Page) >= 15 Or Bitpos(Page) < 0 Then
                Wordpos(Page) = Wordpos(Page) + 1
                Bitpos(Page) = 0
            Else
                Bitpos(Page) = Bitpos(Page) + 1
            End If
        End If

        ' Positions 0-255 are accepted. On CC-Link an overflow resets the word cursor to 0 instead
        ' of failing, and the bit cursor is left as it was.
        result = (Wordpos(Page) <= 255)
        If result = False And (_connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2) Then
            result = True
            Wordpos(Page) = 0
        End If

        Return result
    End Function
#End Region
#Region "InitializeWordBitPos"
    ''' <summary>
    ''' WORD、BIT操作初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeWordBitPos()
        ' All eight cursors go to -1, so the first word or bit item on each page lands in word 0.
        For i As Integer = 0 To Wordpos.Length - 1
            Wordpos(i) = -1
        Next
        For i As Integer = 0 To Bitpos.Length - 1
            Bitpos(i) = -1
        Next
    End Sub
#End Region
#Region "areaCheck1and2"
    ''' <summary>
    ''' エリアチェック（固定、入力）
    ''' </summary>
    ''' <param name="errList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AreaCheck1and2(ByVal errList As ErrorList) As Boolean

        ' Checks every entry on all eight pages. Result only moves from True to False, so a single
        ' bad entry fails the whole check.
        Dim result As Boolean = True

        For i As Integer = 0 To 3
            'Read全走査
            For Each cmdTbl As CommandDefinitionTable In Me.ProfileInfo.RdPage(i).CommandTable
                Me.AreaCheck1and2_Loop(errList, cmdTbl, result)
            Next
        Next

        'Write全走査
        For i As Integer = 0 To 3
            For Each cmdTbl As CommandDefinitionTable In Me.ProfileInfo.WrPage(i).CommandTable
                Me.AreaCheck1and2_Loop(errList, cmdTbl, result)
            Next
        Next

        Return result
    End Function
#End Region
#Region "AreaCheck1and2_Loop"
    ''' <summary>
    ''' エリアチェック（固定、入力）チェック処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AreaCheck1and2_Loop(ByVal errList As ErrorList, ByVal CheckData As CommandDefinitionTable, ByRef Result As Boolean)
        ' Fixed entries are never reported.
        If CheckData.IsFixed = True Then
            Return
        End If

        ' A key with no address is an address error. An address with no key is a parameter error.
        ' Entries with both, or with neither, pass.
        If CheckData.Address = CommandDefinitionTable.ADDRESS_NONE And Not CheckData.KeyName = String.Empty Then
            Dim bitPosIn As Integer = CheckData.BitPos
            Dim wordPosIn As Integer = CheckData.WordPos
            ' CC-Link positions are changed to the offsets shown to the user. Other protocols
            ' report BITPOS_NONE as Integer.MaxValue, so word entries carry no usable bit
            ' position.
            If Me._connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                calc_CClinkPos(CheckData, wordPosIn, bitPosIn)
            Else
                If CheckData.BitPos = CommandDefinitionTable.BITPOS_NONE Then
                    bitPosIn = Integer.MaxValue
                End If
            End If
            errList.Add(New ErrListSubItems(CheckData.Area, CheckData.Page, wordPosIn, bitPosIn, My.Resources.MSG_E_ERR_CHECK_ADDRESS_NON_PROFILE, CheckData.KeyName))

            Result = False

        ElseIf Not CheckData.Address = CommandDefinitionTable.ADDRESS_NONE And CheckData.KeyName = String.Empty Then
            Dim bitPosIn As Integer = CheckData.BitPos
            Dim wordPosIn As Integer = CheckData.WordPos
            If Me._connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                calc_CClinkPos(CheckData, wordPosIn, bitPosIn)
            Else
                If CheckData.BitPos = CommandDefinitionTable.BITPOS_NONE Then
                    bitPosIn = Integer.MaxValue
                End If
            End If
            errList.Add(New ErrListSubItems(CheckData.Area, CheckData.Page, wordPosIn, bitPosIn, My.Resources.MSG_E_ERR_CHECK_PARAMETER_NON_PROFILE, CheckData.KeyName))
            Result = False

        End If

    End Sub
#End Region
#Region "areaCheck3"
    ''' <summary>
    ''' エリアチェック（パラメータ存在チェック）
    ''' </summary>
    ''' <param name="errList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AreaCheck3(ByVal errList As ErrorList) As Boolean

        ' Entries whose address has no register info in the table are skipped here, so only
        ' addressed devices are checked.
        Dim DReg As Hashtable = CreateHashAdrDreg(Me.ConnectionInfo, Nothing)

        Dim result As Boolean = True

        '取得したDREGリストと書き込まれたコマンドのキー名を比較する
        Dim dataDREGPrm As New Module_ProfileForm.ModelDRegInfo

        For i As Integer = 0 To 3
            For Each cmdData As CommandDefinitionTable In Me.ProfileInfo.RdPage(i).CommandTable
                If IsNothing(DReg.Item(cmdData.Address)) = False Then
                    dataDREGPrm = CType(DReg.Item(cmdData.Address), Module_ProfileForm.ModelDRegInfo)
                    Me.AreaCheck3_Loop(errList, cmdData, dataDREGPrm.dRegAllList, result)
                End If
            Next
        Next

        For i As Integer = 0 To 3
            For Each cmdData As CommandDefinitionTable In Me.ProfileInfo.WrPage(i).CommandTable
                If IsNothing(DReg.Item(cmdData.Address)) = False Then
                    dataDREGPrm = CType(DReg.Item(cmdData.Address), Module_ProfileForm.ModelDRegInfo)
                    Me.AreaCheck3_Loop(errList, cmdData, dataDREGPrm.dRegAllList, result)
                End If
            Next
        Next

        Return result
    End Function
#End Region
#Region "AreaCheck3_Loop"
    ''' <summary>
    ''' エリアチェック（パラメータ存在）チェック処理
    ''' </summary>
    ''' <param name="CheckData">チェックを行うコマンドテーブル</param>
    ''' <param name="AllDregList">現在選択されているモデルのDRegisterInfo</param>
    ''' <remarks></remarks>
    Private Sub AreaCheck3_Loop(ByVal errList As ErrorList, ByVal CheckData As CommandDefinitionTable, ByVal AllDregList As List(Of RegisterManager.DRegisterInfo), ByRef Result As Boolean)

        If CheckData.IsFixed = True Then
            Return
        End If

        ' A non-fixed entry whose register number is not in the device's register list is reported
        ' as a missing parameter.
        Dim DRegPos As Integer = RegisterManager.FindRegIndexByDRegNo(AllDregList, CheckData.DregNum)
        If DRegPos = -1 Then
            Dim bitPosIn As Integer = CheckData.BitPos
            Dim wordPosIn As Integer = CheckData.WordPos
            If Me._connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _connectioninfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                calc_CClinkPos(CheckData, wordPosIn, bitPosIn)
            Else
                If CheckData.BitPos = CommandDefinitionTable.BITPOS_NONE Then
                    bitPosIn = Integer.MaxValue
                End If
            End If
            errList.Add(New ErrListSubItems(CheckData.Area, CheckData.Page, wordPosIn, bitPosIn, My.Resources.MSG_E_ERR_CHECK_PARAMETER_NG_PROFILE, CheckData.KeyName))
            Result = False
        End If

    End Sub
#End Region
#Region "GetFileTypeByExtension"
    ''' <summary>
    ''' プロファイルファイル置き場所のフルパス名を元に、プロトコルタイプを返す。
    ''' </summary>
    ''' <param name="Path">ファイルパス</param>
    ''' <returns>プロトコル</returns>
    ''' <remarks></remarks>
    Private Function GetFileTypeByExtension(ByVal Path As String) As ModbusMaster.OpennetworkProtcols
        '拡張子を判定してプロトコルを設定する。
        If System.IO.Path.GetExtension(Path).Equals(My.Resources.EXTENTION_PROFIBUS, StringComparison.OrdinalIgnoreCase) Then
            ' The match ignores case. The CC-Link extension always gives CCLinkV1, and
            ' ImportFromFileData treats V1 and V2 the same.
            Return ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
        ElseIf System.IO.Path.GetExtension(Path).Equals(My.Resources.EXTENTION_DEVICENET, StringComparison.OrdinalIgnoreCase) Then
            Return ModbusMaster.OpennetworkProtcols.DeviceNet
        ElseIf System.IO.Path.GetExtension(Path).Equals(My.Resources.EXTENTION_CCLINK, StringComparison.OrdinalIgnoreCase) Then
            Return ModbusMaster.OpennetworkProtcols.CCLinkV1
        Else
            Return ModbusMaster.OpennetworkProtcols.NONE
        End If
    End Function
#End Region
#Region "getEDSFile"
    ''' <summary>
    ''' EDSファイル作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getEDSFile() As String

        ' The EDS template gets a "$"-prefixed block, and no Profile No.0 list is added.
        Dim fileFormat As String = My.Resources.EDS250
        Dim fileData As String = Me.CreatePrflCmpstnData(EDSFILE_COMMENT_CHAR)

        ''置き換え文字にフォーマットあわせを行う。
        fileFormat = Replace(fileFormat, FILE_CHANGE_LINE_CHAR, FILE_CHANGE_LINE_CHAR)

        '作成日置き換え（ローカルタイムを取得）
        Dim currentTime As DateTime = Now

        ''日付置き換え(MM-dd-yyyy):@DATE@
        fileFormat = Replace(fileFormat, EDSFILE_DATE, Format(currentTime, "MM-dd-yyyy"))

        ''時間置き換え(HH:mm:ss):@TIME@
        fileFormat = Replace(fileFormat, EDSFILE_TIME, Format(currentTime, "HH:mm:ss"))

        ''日付置き換え(yyyy/MM/dd HH:mm:ss)
        fileFormat = Replace(fileFormat, EDSFILE_DATETIME, Format(currentTime, FORMAT_DATETIME))

        'IO-SIZE(byte)置き換え
        fileFormat = Replace(fileFormat, EDSFILE_INSIZE, (Me._profileinfo.RdAreaSize * 2).ToString)
        fileFormat = Replace(fileFormat, EDSFILE_OUTSIZE, (Me._profileinfo.WrAreaSize * 2).ToString)


        ''プロファイルデータを付与する。
        fileFormat = Replace(fileFormat, EDSFILE_PRFLCNFG_DAT, fileData)

        ''ハッシュ値を付与する。
        fileFormat = Replace(fileFormat, EDSFILE_PRFLCNFG_IDT, md5.getMd5Hash(fileData))

        Return fileFormat

    End Function
#End Region
#Region "SetMaxL5AData"
    ''' <summary>
    ''' 入力サイズ見積もり用データをL5AdDeviceSheetにセット
    ''' </summary>
    ''' <param name="isBit">For BIT</param>
    ''' <remarks></remarks>
    Public Sub SetMaxL5AData(ByVal isBit As Boolean)
        '初期化
        Me.Initialize()
        '接続情報構成を設定する。
        Me.setMaxConnectionData(Me.ConnectionInfo, True)
        'Profileの情報はマスターのモデルによって異なるため、事
        '前にOsusumeInitializeで内容をセットしておく必要がある
        OsusumeInitialize(Me.ConnectionInfo.ModbusMaster, False)
        ' OsusumeInitialize ran with only the master set up. This second call also sets every
        ' slave to address i + 2 with the same fixed model and mode.
        Me.setMaxConnectionData(Me.ConnectionInfo)
        ' Both areas are sized to the PROFIBUS DP word maximum, because setMaxConnectionData
        ' forces that protocol.
        Me.ProfileInfo.UpdateAreaSize(CommandDefinitionTable.AreaTypes.ReadArea, ModbusMaster.GetMaxWordNum(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP))
        Me.ProfileInfo.UpdateAreaSize(CommandDefinitionTable.AreaTypes.WriteArea, ModbusMaster.GetMaxWordNum(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP))
        ' Converts the non-fixed entries and gives them the longest register key.
        Me.setMaxProfileData(Me.ProfileInfo, isBit)
    End Sub
#End Region
#Region "対象MODBUS機器に存在するすべてのレジスタをEDSとして出力する。"
    ''' <summary>
    ''' Forces PROFIBUS DP, master address 1, mode WithoutCAS and one fixed model. With
    ''' isMasterOnly, slaves keep their current settings.
    ''' </summary>
    Private Sub setMaxConnectionData(ByRef conInfo As ConnectionInfo, Optional ByVal isMasterOnly As Boolean = False)

        conInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
        conInfo.ModbusMaster.MasterInfo.Address = 1
        conInfo.ModbusMaster.MasterInfo.CTLMD = Connection.CTLMDs.WithoutCAS
        conInfo.ModbusMaster.MasterInfo.Model = Connection.Models.UT55A
        If Not isMasterOnly Then
            For i As Integer = 0 To UBound(conInfo.ModbusSlave.SlaveInfo)
                conInfo.ModbusSlave.SlaveInfo(i).Address = CByte(i + 2)
                conInfo.ModbusSlave.SlaveInfo(i).CTLMD = Connection.CTLMDs.WithoutCAS
                conInfo.ModbusSlave.SlaveInfo(i).Model = Connection.Models.UT55A
            Next
        End If
    End Sub
    ''' <summary>
    ''' プロファイルシートに対象デバイスの全てのレジスタの格納場所（アドレス）と大きさ（開始〜終了ページ）をコントロールByteに書き込む
    ''' </summary>
    ''' <param name="prflInfo"></param>
    ''' <param name="isBit"></param>
    ''' <remarks></remarks>
    Private Sub setMaxProfileData(ByVal prflInfo As ProfileInfo, ByVal isBit As Boolean)
        '現在のプロファイルにあるデータのParaBit、ParaTypeをBitもしくはByteに統一
        Dim pages As CommandTablePage()
        ' Pass 0 handles read pages and pass 1 handles write pages, with the same conversion for
        ' both.
        For j As Integer = 0 To 1
            If j = 0 Then
                pages = prflInfo.RdPage
            Else
                pages = prflInfo.WrPage
            End If
            Dim itype As CommandDefinitionTable.CommandDefineTypes
            ' isBit = True looks for word entries to convert, and False looks for bit entries.
            ' Fixed entries are left alone.
            If isBit Then
                itype = CommandDefinitionTable.CommandDefineTypes.Word
            Else
                itype = CommandDefinitionTable.CommandDefineTypes.Bit
            End If

            For i As Integer = 0 To UBound(pages)
                Dim j1 As Integer = 0
                ' Repeats until FindIndex finds no match. ChangeParaType must change the found
                ' entry's type, or the loop would find the same index forever.
                While j1 > -1
                    j1 = pages(i).CommandTable.FindIndex(Function(cmdData) cmdData.Type = itype And cmdData.IsFixed = False)
                    If j1 > -1 Then
                        pages(i).ChangeParaType(j1, isBit, 0)
                    End If
                End While
            Next
        Next
        '対象DeviceのDreg一覧を取得
        Dim DregList As List(Of RegisterManager.DRegisterInfo) = RegisterManager.GetDRegisterList(Connection.Models.UT55A)

        Dim len As UInt16
        Dim pos As Byte
        Dim maxDrInfo As RegisterManager.DRegisterInfo
        Dim drInd As Integer
        ' For each area, the register with the longest key name is chosen, and its register number
        ' and position come back through GetShowDRegNo's ByRef arguments.
        For r As Integer = 0 To 1
            If r = 0 Then
                pages = prflInfo.RdPage
                maxDrInfo = getDRegInfo_MaxKeyName(DregList, CommandDefinitionTable.AreaTypes.ReadArea)
                drInd = RegisterManager.FindRegIndexByKeyName(DregList, maxDrInfo.DregKeyName)
                RegisterManager.GetShowDRegNo(DregList, drInd, 0, len, pos)
            Else
                pages = prflInfo.WrPage
                maxDrInfo = getDRegInfo_MaxKeyName(DregList, CommandDefinitionTable.AreaTypes.WriteArea)
                drInd = RegisterManager.FindRegIndexByKeyName(DregList, maxDrInfo.DregKeyName)
                RegisterManager.GetShowDRegNo(DregList, drInd, 1, len, pos)
            End If
            '出力するDREG以外はすべてmaxDrInfoと置き換え
            For i As Integer = 0 To UBound(pages)
                For j As Integer = 0 To pages(i).CommandTable.Count - 1
                    ' Every non-fixed entry then carries address 2 and that same register, so all
                    ' non-fixed slots hold identical content.
                    If Not pages(i).CommandTable(j).IsFixed Then
                        pages(i).CommandTable(j).Address = &H2
                        pages(i).CommandTable(j).KeyName = maxDrInfo.DregKeyName
                        pages(i).CommandTable(j).DregNum = len
                        pages(i).CommandTable(j).DregPos = pos
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' 対象機種に存在する最も文字数の多いdreg情報を返す
    ''' </summary>
    ''' <param name="DregList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getDRegInfo_MaxKeyName(ByVal DregList As List(Of RegisterManager.DRegisterInfo), ByVal areaType As CommandDefinitionTable.AreaTypes) As RegisterManager.DRegisterInfo
        ' Only registers with IsShowFlg are considered. The read area accepts any of them, while
        ' the write area needs BitRefParaKeyName "0" and IsWrite.
        Dim maxInfo As New RegisterManager.DRegisterInfo
        maxInfo.DregKeyName = String.Empty
        For Each dRegInfo As RegisterManager.DRegisterInfo In DregList
            If Not dRegInfo.IsShowFlg Then
                Continue For
            End If
            ' Only a strictly longer name replaces the current one, so among equal lengths the
            ' first in list order wins. An empty list returns an empty key name.
            If (areaType = CommandDefinitionTable.AreaTypes.ReadArea Or _
                (areaType = CommandDefinitionTable.AreaTypes.WriteArea And dRegInfo.BitRefParaKeyName.Equals("0") And dRegInfo.IsWrite)) AndAlso _
               maxInfo.DregKeyName.Length < dRegInfo.DregKeyName.Length Then
                maxInfo = dRegInfo
            End If
        Next
        Return maxInfo
    End Function
#End Region
#Region "ConvertCommandTableForCCLink"
    ''' <summary>
    ''' CCLink用に不要なコマンドテーブルを削除する
    ''' </summary>
    ''' <returns>可否フラグ</returns>
    ''' <remarks></remarks>
    Public Function ConvertCommandTableForCCLink(ByVal CCLinkOccupation As Byte, ByVal CCLinkBairitu As Byte) As Boolean

        ' Non-CC-Link protocols return True and change nothing.
        Dim result As Boolean = True

        If (_connectioninfo.ModbusMaster.Protcols <> ModbusMaster.OpennetworkProtcols.CCLinkV1) And (_connectioninfo.ModbusMaster.Protcols <> ModbusMaster.OpennetworkProtcols.CCLinkV2) Then
            Return result
        End If

        Dim maxBitNum As Integer = _connectioninfo.ModbusMaster.GetMaxBitNum(CCLinkOccupation, CCLinkBairitu)
        Dim maxWordNum As Integer = _connectioninfo.ModbusMaster.GetMaxWordNum(CCLinkOccupation, CCLinkBairitu)

        ' Every page is converted even after one fails. Any failure makes the overall result
        ' False.
        For i As Integer = 0 To 3
            If Not _profileinfo.RdPage(i).ConvertCCLink(maxBitNum, maxWordNum) Then
                result = False
            End If
            If Not _profileinfo.WrPage(i).ConvertCCLink(maxBitNum, maxWordNum) Then
                result = False
            End If
        Next

        ' The area size counts bit words as well. For example, 8 words and 64 bits give 8 + 64\16
        ' = 12, used for both read and write.
        maxWordNum = maxWordNum + maxBitNum \ 16

        _profileinfo.RdAreaSize = maxWordNum
        _profileinfo.WrAreaSize = maxWordNum

        Return result
    End Function
#End Region
#Region "getFixedData"
    ''' <summary>
    ''' 固定データの比較対象データを取得する
    ''' </summary>
    ''' <param name="CheckData">比較対象のデータ</param>
    ''' <returns>固定データ</returns>
    ''' <remarks></remarks>
    Private Function getFixedData(ByVal CheckData As CommandDefinitionTable) As List(Of CommandDefinitionTable)
        ' Collects fixed entries from the same page and area (0 = read, otherwise write). For type
        ' value 2, only fixed entries below word 3 are kept.
        Dim result As List(Of CommandDefinitionTable) = Nothing

        If CheckData.Area = 0 Then
            If CheckData.Type = 2 Then
                result = Me._profileinfo.RdPage(CheckData.Page).CommandTable.Where(Function(fixed) fixed.IsFixed = True And fixed.Page = CheckData.Page _
                                                                     And fixed.Type = CheckData.Type And fixed.WordPos < 3).ToList()
            Else
                result = Me._profileinfo.RdPage(CheckData.Page).CommandTable.Where(Function(fixed) fixed.IsFixed = True And fixed.Page = CheckData.Page _
                                                                    And fixed.Type = CheckData.Type).ToList()
            End If
        Else
            If CheckData.Type = 2 Then
                result = Me._profileinfo.WrPage(CheckData.Page).CommandTable.Where(Function(fixed) fixed.IsFixed = True And fixed.Page = CheckData.Page _
                                                                     And fixed.Type = CheckData.Type And fixed.WordPos < 3).ToList()
            Else
                result = Me._profileinfo.WrPage(CheckData.Page).CommandTable.Where(Function(fixed) fixed.IsFixed = True And fixed.Page = CheckData.Page _
                                                                    And fixed.Type = CheckData.Type).ToList()
            End If
        End If

        Return result
    End Function
#End Region
#Region "calc_CClinkPos"
    ''' <summary>
    ''' エリアエラーチェック内出力位置計算
    ''' </summary>
    ''' <param name="CheckData">エラーデータ</param>
    ''' <param name="wordPos">ワードポジション</param>
    ''' <param name="bitPos">　ビットポジション</param>
    ''' <remarks></remarks>
    Private Sub calc_CClinkPos(ByVal CheckData As CommandDefinitionTable, ByRef wordPos As Integer, ByRef bitPos As Integer)

        'チェック対象となる操作は１Ｆ、２Ｆ
        '比較対象は各々の固定範囲

        Dim fixList As List(Of CommandDefinitionTable) = getFixedData(CheckData)

        ' Type value 2 becomes a flat bit number. With 32 fixed entries, WordPos 3 and BitPos 5
        ' this gives 32 + (3 - 2) * 16 + 5 = 53, and the word is reported as MaxValue.
        If CheckData.Type = 2 Then
            Dim tempBit As Integer = fixList.Count + (CheckData.WordPos - (fixList.Count \ 16)) * 16 + CheckData.BitPos
            wordPos = Integer.MaxValue
            bitPos = tempBit
        Else
            'エラーの場合Word単位でしか表示されない
            Dim startPos As Integer = fixList(0).WordPos
            Dim tempWord As Integer = CheckData.WordPos - startPos
            wordPos = CByte(tempWord)
            bitPos = Integer.MaxValue
        End If

    End Sub
#End Region
#Region "convertCCLinkBairitu"
    ''' <summary>
    ''' CCLink倍率設定値を倍数に変換した値を返す。
    ''' </summary>
    ''' <param name="CCLinkBairitu">変換するデータ</param>
    ''' <returns>変換後のデータ</returns>
    ''' <remarks></remarks>
    Private Function convertCCLinkBairitu(ByVal CCLinkBairitu As Byte) As Byte

        ' Turns the setting index into a multiplier: 0→0, 1→1, 2→2, 3→4, 4→8. Any other value
        ' gives 0.
        Dim result As Byte = 0

        Select Case CCLinkBairitu
            Case 0
                result = 0
            Case 1
                result = 1
            Case 2
                result = 2
            Case 3
                result = 4
            Case 4
                result = 8
        End Select

        Return result

    End Function
#End Region

End Class
