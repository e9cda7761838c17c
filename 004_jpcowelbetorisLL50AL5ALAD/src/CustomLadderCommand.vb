' Holds one user-defined ladder command (name, argument count, expression, mnemonic text, password
' and comment) and stores it as encrypted XML. Save serializes the object to a plain XML file in
' the temp folder given by FolderInfo, then has EncryptDecrypt write the encrypted result to the
' target path. Load reverses this: it decrypts into the same temp name and copies the deserialized
' values into the current instance. Both directions use EncryptDecrypt.DefaultKey and need the
' temp folder to be writable.
Imports System.IO
Imports System.Xml.Serialization
Public Class CustomLadderCommand

    Private _name As String
    Private _argumentCount As Integer
    Private _expression As String
    Private _nimonicc As String
    Private _psw As String
    Private _comment As String

    <XmlElement> _
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    <XmlElement> _
    Public Property ArgumentCount() As Integer
        Get
            Return _argumentCount
        End Get
        Set(ByVal value As Integer)
            _argumentCount = value
        End Set
    End Property

    <XmlElement> _
    Public Property Expression() As String
        Get
            Return _expression
        End Get
        Set(ByVal value As String)
            _expression = value
        End Set
    End Property

    <XmlElement> _
    Public Property Nimonicc() As String
        Get
            Return _nimonicc
        End Get
        Set(ByVal value As String)
            _nimonicc = value
        End Set
    End Property

    <XmlElement> _
    Public Property Password() As String
        Get
            Return _psw
        End Get
        Set(ByVal value As String)
            _psw = value
            ' Caps the stored password at 8 characters, e.g. "abcdefghij" becomes "abcdefgh";
            ' XmlSerializer assigns through this setter, so a longer value in a loaded file is cut
            ' the same way.
            If (_psw.Length) > 8 Then
                _psw = value.Substring(0, 8)
            End If
        End Set
    End Property

    <XmlElement> _
    Public Property Comment() As String
        Get
            Return _comment
        End Get
        Set(ByVal value As String)
            _comment = value
        End Set
    End Property

    Private Sub initialize()
        ' Runs from New, so a fresh instance, and any element missing from a loaded file, starts
        ' as empty strings and zero rather than Nothing.
        Name = String.Empty
        ArgumentCount = 0
        Expression = String.Empty
        Nimonicc = String.Empty
        Password = String.Empty
        Comment = String.Empty
    End Sub

    Public Function Load(ByVal Path As String) As Boolean
        If Not File.Exists(Path) Then
            Return False
        End If

        Dim reader As StreamReader = Nothing
        Dim deserailizer As XmlSerializer
        Dim expand As CustomLadderCommand
        Dim result As Boolean
        expand = New CustomLadderCommand

        Dim infoFolder As FolderInfo = New FolderInfo
        ' The temp name keeps the source file name with an .xml extension, e.g. "cmd.dat" becomes
        ' "cmd.xml" in TempFolder; Save builds the same name.
        Dim destPath As String = System.IO.Path.Combine(infoFolder.TempFolder, System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(Path), "xml"))

        result = False
        ' XMLデータの復号.
        Try
            EncryptDecrypt.DecryptFile(Path, destPath, EncryptDecrypt.DefaultKey)
            ' データのデシリアライズ.
            deserailizer = New XmlSerializer(GetType(CustomLadderCommand))
            reader = New StreamReader(destPath)
            ' Deserializes into a separate instance and copies from it, so this object changes
            ' only after decryption and parsing have both succeeded.
            expand = CType(deserailizer.Deserialize(reader), CustomLadderCommand)
            Name = expand.Name
            ArgumentCount = expand.ArgumentCount
            Expression = expand.Expression
            Nimonicc = expand.Nimonicc
            Password = expand.Password
            ' Line breaks read back from XML arrive as LF, so each is widened to CRLF.
            Comment = Replace(expand.Comment, vbLf, vbCrLf)
            result = True
        Catch ex As Exception
            result = False
        Finally
            If Not IsNothing(reader) Then
                reader.Close()
                reader.Dispose()
            End If
            deserailizer = Nothing
            expand = Nothing
            ' The decrypted copy is removed only after a successful load.
            If result AndAlso My.Computer.FileSystem.FileExists(destPath) Then
                My.Computer.FileSystem.DeleteFile(destPath)
            End If
        End Try
        Return result
    End Function

    '''********************************
    ''' @breif  Save 
    ''' @brief  カスタムコマンド情報を暗号化してファイルに保存します.
    ''' @return 成功すればTrue、失敗すればFalse
    '''********************************
    Public Function Save(ByVal Path As String) As Boolean
        ' The existing target is deleted permanently, bypassing the recycle bin, before anything
        ' is written; if a later step fails, no file is left at Path.
        If File.Exists(Path) Then
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(Path, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        End If

        Dim infoFolder As FolderInfo = New FolderInfo
        Dim fname As String = System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(Path), "xml")
        Dim result As Boolean
        Dim sw As StreamWriter
        Dim destPath As String = System.IO.Path.Combine(infoFolder.TempFolder, fname)
        sw = Nothing
        Try
            Dim xs As XmlSerializer = New XmlSerializer(GetType(CustomLadderCommand))
            sw = New StreamWriter(destPath)
            xs.Serialize(sw, Me)
            ' The writer must be closed here so the XML is flushed and the file released before
            ' EncryptFile reads it.
            sw.Close()
            EncryptDecrypt.EncryptFile(destPath, Path, EncryptDecrypt.DefaultKey)
            My.Computer.FileSystem.DeleteFile(destPath)
            result = True
        Catch ex As Exception
            result = False
        Finally
            If Not IsNothing(sw) Then
                sw.Close()
            End If
        End Try
        Return result
    End Function


    ''' *****************************************************************************
    ''' <summary>
    ''' サブルーチンのニモニックを作成する.
    ''' </summary>
    ''' <param name="CustomName">Custom Commandの名前.</param>
    ''' <param name="Nimonicc">保持しているニモニック.</param>
    ''' *****************************************************************************
    Public Function CreateSubFuncNimonicc(ByVal CustomName As String, ByVal Nimonicc As String) As String
        Dim ret As String
        ' Builds a subroutine block from a "SUB@" header line and the stored mnemonics, then
        ' appends RTN only if "RTN" appears nowhere in them. E.g. ("ABC", "LD X0") gives
        ' "SUB@ABC", CRLF, "LD X0RTN"; no line break is added before RTN.
        ret = "SUB@" + CustomName + vbCrLf
        ret = ret + Nimonicc
        If (Nimonicc.IndexOf("RTN") < 0) Then
            ret = ret + "RTN"
        End If
        Return ret
    End Function

    Public Sub New()
        initialize()
    End Sub

End Class
