' Holds the application settings (folders, communication log switch, communication conditions,
' language ID and profile settings) and writes them to or reads them from an XML file through
' XmlSerializer. The constructor sets every part to its default and fixes the file path under
' FolderInfo.SettingsFolder. Load writes a default file first when none exists, then deserializes
' into a temporary instance and copies its properties onto this one. Save and Load both swallow
' exceptions.
Imports System.Xml.Serialization

Public Class PRFProperty
    Private _folderInfo As New FolderInfo
    Private _useCommunicationLog As Boolean
    Private _commCondition As New CommCondition
    Private _language As Integer '2013.09.18 Add Language
    Private _profilesetting As New ProfileSettings
    Private Const FILENAME As String = "PRFLCNFGSettings.xml"
    Private _xmlFilePath As String

    ''' <summary>
    ''' Order fixes each element's position in the written XML; _xmlFilePath is private, so
    ''' XmlSerializer does not write it.
    ''' </summary>
    <XmlElement(Order:=1)> _
    Public Property FolderInfo() As FolderInfo
        Get
            Return _folderInfo
        End Get
        Set(ByVal Value As FolderInfo)
            _folderInfo = Value
        End Set
    End Property

    <XmlElement(Order:=2)> _
    Public Property UseCommunicationLog() As Boolean
        Get
            Return _useCommunicationLog
        End Get
        Set(ByVal Value As Boolean)
            _useCommunicationLog = Value
        End Set
    End Property

    <XmlElement(Order:=3)> _
    Public Property CommunicationCondition() As CommCondition
        Get
            Return _commCondition
        End Get
        Set(ByVal Value As CommCondition)
            _commCondition = Value
        End Set
    End Property

    '2013.09.18 Add Language
    ''' <summary>
    ''' 言語ID
    ''' </summary>
    <XmlElement(Order:=4)> _
    Public Property Language() As Integer
        Get
            Return _language
        End Get
        Set(ByVal Value As Integer)
            _language = Value
        End Set
    End Property

    <XmlElement(Order:=5)> _
    Public Property [ProfileSettings]() As ProfileSettings
        Get
            Return _profilesetting
        End Get
        Set(ByVal Value As ProfileSettings)
            _profilesetting = Value
        End Set
    End Property

    Public Sub New()
        Initialize()
        ' The path is set after Initialize so that SettingsFolder already holds its default. Load
        ' never recomputes it, even when the loaded FolderInfo differs.
        _xmlFilePath = IO.Path.Combine(_folderInfo.SettingsFolder, FILENAME)
    End Sub

    Public Sub Initialize()
        _folderInfo.Initialize()
        _useCommunicationLog = False
        _commCondition.Initialize()
        '2013.09.18 Add 言語IDの初期化 Edit 2013/09/20
        _language = My.Application.UICulture.LCID
        _profilesetting.Initialize()
    End Sub

    ''' <summary>
    ''' Overwrites _xmlFilePath with this instance. The Catch discards any error, so callers get no
    ''' sign that the file was not written, and Finally closes the writer only if it was opened.
    ''' </summary>
    Public Sub Save()
        Dim sw As IO.StreamWriter = Nothing
        Try
            'XmlSerializerオブジェクトを作成
            Dim xs As New XmlSerializer(GetType(PRFProperty))
            'ファイルを開く
            sw = New IO.StreamWriter(_xmlFilePath)
            'シリアル化し、XMLファイルに保存する
            xs.Serialize(sw, Me)
            Exit Sub
        Catch ex As Exception
            '書き込み失敗時に呼ばれます
            Exit Sub
        Finally
            If IsNothing(sw) = False Then
                sw.Close()
            End If
        End Try
    End Sub

    Public Sub Load()
        ' With no file present, defaults are written first so there is something to deserialize.
        ' If that Save fails, the open below throws and Load exits silently.
        If IO.File.Exists(_xmlFilePath) = False Then
            Initialize()
            Save()
        End If

        Dim sr As IO.StreamReader = Nothing
        Dim loadvalue As New PRFProperty
        Dim xs As XmlSerializer
        Try
            'XmlSerializerオブジェクトを作成
            xs = New XmlSerializer(GetType(PRFProperty))
            'ファイルを開く
            sr = New IO.StreamReader(_xmlFilePath)
            'XMLファイルから読み込み、逆シリアル化する
            loadvalue = CType(xs.Deserialize(sr), PRFProperty)

            '読み込んだ値の設定
            Me.FolderInfo = loadvalue.FolderInfo
            UseCommunicationLog = loadvalue.UseCommunicationLog
            CommunicationCondition = loadvalue.CommunicationCondition
            '2013.09.18 Add Language 2013/09/20
            Language = loadvalue.Language
            Me.ProfileSettings = loadvalue.ProfileSettings
            Dim s As Specialized.StringCollection
            ' MasterModels always comes from My.Settings and overwrites the deserialized value.
            ' For example, three stored models give Dim str(2), a three-element array, and zero
            ' models give an empty array.
            s = My.Settings.MasterModels
            Dim str(s.Count - 1) As String
            CommunicationCondition.MasterModels = str
            For i As Integer = 0 To s.Count - 1
                CommunicationCondition.MasterModels(i) = s(i)
            Next
            Exit Sub
        Catch ex As Exception
            ' A failure partway through keeps the properties assigned so far and returns without
            ' any signal.
            Exit Sub
        Finally
            'ファイルを閉じる
            If IsNothing(sr) = False Then
                sr.Close()
                sr.Dispose()
            End If
            xs = Nothing
            loadvalue = Nothing
        End Try
    End Sub

End Class
