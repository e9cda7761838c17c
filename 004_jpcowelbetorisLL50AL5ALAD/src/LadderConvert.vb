' Converts ladder programs between three forms: ladder canvas data, mnemonic text lines, and
' compiled bytes. ConvNimonicc turns canvas data into mnemonic lines, ConvCompile turns mnemonics
' into compiled bytes, and ConvRvsCompile turns bytes back into mnemonic lines. Each entry point
' builds a fresh converter and stores it in a module field. The two mnemonic-producing paths write
' their lines to the temp-folder mnemonic file, and outside debug mode ConvCompile hands that same
' temp path to the compiler. After a successful compile, a readable listing of the compiled steps
' is written beside it.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.IO

Public Module LadderConvert
    Dim _ConvertCompile As ConvertCompile
    Dim _ConvertNimonicc As ConvertNimonicc
    Dim _ConvertRvsCompile As ConvertRvsCompile
    Private _FolderInfo As IL5A_Host.FolderInfo
    Public Structure COMPILE_DATA
        Dim OpeCode As Integer
        Dim Operand As Integer
        Dim Command As String
    End Structure

    Public Const CompFileName As String = "CompileData.txt"
    Private CompFilePath As String = String.Empty
    Public Const NimoniccFileName As String = "Nimonicc.txt"
    Private NimoniccFilePath As String = String.Empty

    Public Function ConvCompile(ByRef compileData() As Byte, ByRef ErrList() As Base.COMP_ERROR_DATA, ByVal convFilePath As String, ByVal ResultFilePath As String, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal isDebug As Boolean, ByVal Host As IL5A_Host, ByVal CompileMaxStep As Integer) As Boolean
        _ConvertCompile = New ConvertCompile(dllType, paraVer)
        Dim compData() As COMPILE_DATA = Nothing   '// Compile Data
        ' Cleared first so that every early False return leaves the caller holding Nothing rather
        ' than stale bytes.
        compileData = Nothing
        _FolderInfo = New IL5A_Host.FolderInfo
        ' In debug mode the caller chooses both the input mnemonic path and the listing path.
        ' Otherwise both files live in the host temp folder under the fixed names.
        If isDebug Then
            NimoniccFilePath = convFilePath
            CompFilePath = ResultFilePath
        Else
            NimoniccFilePath = Path.Combine(_FolderInfo.TempFolder, NimoniccFileName)
            CompFilePath = Path.Combine(_FolderInfo.TempFolder, CompFileName)
        End If

        If Not _ConvertCompile.ConvCompileClass(compData, ErrList, NimoniccFilePath, Host, CompileMaxStep) Then
            Return False
        End If
        compileData = _ConvertCompile.GetCompDataByClass(compData)
        ' The byte conversion can fail after a successful compile. The listing is then not
        ' written.
        If IsNothing(compileData) Then Return False

        WriteCompileFile(CompFilePath, compData)
        Return True
    End Function

    Public Function ConvRvsCompile(ByRef NimoniccData() As String, ByVal CompileData() As Byte, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal Host As IL5A_Host, ByVal searchDLLType As IL5A_Host.DLLType, ByVal searchParaVer As String, ByVal RvsCompType As IL5A_LAD.RvsCompileType, ByRef CustomHash As Hashtable, ByRef CustomQueueByCanvasData As Queue(Of CustomLadderCommand), ByVal HasSystemData As Boolean) As Boolean
        _ConvertRvsCompile = New ConvertRvsCompile
        _ConvertRvsCompile.Host = Host
        Dim ret As ConvertRvsCompile.ConvRvsCompileResult = _ConvertRvsCompile.ConvRvsCompile(NimoniccData, CompileData, dllType, paraVer, Host, searchDLLType, searchParaVer, RvsCompType, CustomHash, CustomQueueByCanvasData, HasSystemData)
        ' Failed shows a critical message before returning False. Abort returns False without any
        ' message.
        If ret = ConvertRvsCompile.ConvRvsCompileResult.Failed Then
            Host.NeptuneMsgBox(My.Resources.MSG_E_BREAKCOMPILEDATA, MsgBoxStyle.Critical)
            Return False
        ElseIf ret = ConvertRvsCompile.ConvRvsCompileResult.Abort Then
            Return False
        End If

        _FolderInfo = New IL5A_Host.FolderInfo
        NimoniccFilePath = Path.Combine(_FolderInfo.TempFolder, NimoniccFileName)
        WriteNimoniccFile(NimoniccFilePath, NimoniccData)
        Return True
    End Function

    Public Function ConvNimonicc(ByRef NimoniccData() As String, ByRef errNimnicc() As Base.Nimonicc_ERROR_DATA, ByVal LadderCampasData() As IL5A_LAD.LadderClass, ByVal dllType As IL5A_Host.DLLType, ByVal ParaVer As String, ByVal subOwner As Base) As Boolean
        _ConvertNimonicc = New ConvertNimonicc(dllType)
        _ConvertNimonicc.SubOwner = subOwner
        ' Assigning to the function name sets the return value. The mnemonic file is written only
        ' when conversion succeeds.
        ConvNimonicc = _ConvertNimonicc.ConvNimoniccData(NimoniccData, errNimnicc, LadderCampasData, ParaVer)
        If ConvNimonicc Then
            _FolderInfo = New IL5A_Host.FolderInfo
            NimoniccFilePath = Path.Combine(_FolderInfo.TempFolder, NimoniccFileName)
            WriteNimoniccFile(NimoniccFilePath, NimoniccData)
        End If
    End Function

    Public Function fncRvsNimonicc() As Boolean

    End Function

    Private Function WriteCompileFile(ByVal FilePath As String, ByVal compData() As COMPILE_DATA) As Boolean
        Dim writer As StreamWriter = Nothing

        Try
            ' File.Create overwrites any existing listing. With no encoding given, StreamWriter
            ' writes UTF-8 without a byte order mark.
            writer = New StreamWriter(File.Create(FilePath))
            writer.WriteLine("No," & Space(1) & "OpeCode," & Space(1) & "Operand," & Space(1) & "Command")
            Dim idx As Integer
            For idx = 0 To compData.Length - 1
                writer.WriteLine((idx + 1).ToString() & "," & Space(3) & """" & Right("0000" & Convert.ToString(compData(idx).OpeCode, 16), 4) & """," & compData(idx).Operand & "," & Space(8) & "/*" & compData(idx).Command & "*/")
            Next
        Catch ex As Exception
            ' The exception is rethrown unchanged. The Finally block still closes the writer.
            Throw
        Finally
            If Not IsNothing(writer) Then writer.Close()
            writer = Nothing
        End Try
    End Function

    Private Sub WriteNimoniccFile(ByVal FilePath As String, ByVal NimoniccData() As String)
        Dim writer As StreamWriter = Nothing

        Try
            ' Encoding.UTF8 writes a byte order mark, unlike the compile listing. Each mnemonic
            ' line becomes one text line.
            writer = New StreamWriter(File.Create(FilePath), System.Text.Encoding.UTF8)
            Dim idx As Integer
            For idx = 0 To NimoniccData.Length - 1
                writer.WriteLine(NimoniccData(idx))
            Next
        Catch ex As Exception
            Throw
        Finally
            If Not IsNothing(writer) Then writer.Close()
            writer = Nothing
        End Try
    End Sub

End Module
