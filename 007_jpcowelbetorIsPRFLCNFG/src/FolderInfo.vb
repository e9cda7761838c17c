' Works out the fixed set of folders the program uses and makes sure each one exists on disk.
' Construction runs Initialize to fill every path field, then calls CreateFolder on each path in
' turn, so the folders exist once New returns. The paths come from three places: the executable's
' location, the local application data folder and the Documents folder. The properties only hand
' back those stored paths, and UserFileFolder is the one path that can be reassigned afterwards.
Imports System.IO
Imports System.Environment

Public Class FolderInfo
    'Folder
    Private Const PRFLFolder As String = "PROFILE"
    Private Const PRFLTableFolder As String = "Table"
    Private Const PRFLTempFolder As String = "Temp"
    Private Const PRFLLogFolder As String = "LOG"
    Private Const PRFLCOMPLOGFolder As String = "COMP_LOG"

    'Folder Path
    Private _programFolderPath As String

    Private _tableFolderPath As String
    Private _settingsFolderPath As String
    Private _tempFolderPath As String
    Private _userFileFolderPath As String
    Private _logFolderPath As String
    Private _bmpFolderPath As String
    Private _comp_logFolderPath As String   'ダウンロード時の比較結果LOG

    Public ReadOnly Property ProgramFolder As String
        Get
            Return _programFolderPath
        End Get
    End Property

    Public ReadOnly Property TableFolder As String
        Get
            Return _tableFolderPath
        End Get
    End Property

    Public ReadOnly Property TempFolder As String
        Get
            Return _tempFolderPath
        End Get
    End Property

    Public ReadOnly Property SettingsFolder As String
        Get
            Return _settingsFolderPath
        End Get
    End Property

    Public Property UserFileFolder As String
        Get
            Return _userFileFolderPath
        End Get
        Set(value As String)
            _userFileFolderPath = value
        End Set
    End Property

    Public ReadOnly Property LOGFolder As String
        Get
            Return _logFolderPath
        End Get
    End Property

    Public ReadOnly Property COMPLOGFolder As String
        Get
            Return _comp_logFolderPath
        End Get
    End Property


    ''' <summary>
    ''' Builds all paths without touching the disk. For a Documents folder D, the user file folder
    ''' becomes D\PROFILE and the log folders become D\PROFILE\LOG and D\PROFILE\COMP_LOG. Settings
    ''' go to the local application data folder plus PROFILE, and Temp sits inside settings.
    ''' </summary>
    Public Sub Initialize()
        Dim DocumentFolderPath As String = GetDefaultUserFileFolder()
        _programFolderPath = Path.GetDirectoryName(Application.ExecutablePath)
        _tableFolderPath = Path.Combine(_programFolderPath, PRFLTableFolder)
        _settingsFolderPath = GetPRFLCNFGSettingsFileFolder()
        _tempFolderPath = Path.Combine(_settingsFolderPath, PRFLTempFolder)

        ' Puts UserFileFolder back to its default, so calling Initialize again discards any value
        ' assigned earlier through the property.
        _userFileFolderPath = GetDefaultUserFileFolder()

        _logFolderPath = Path.Combine(DocumentFolderPath, PRFLLogFolder)
        _comp_logFolderPath = Path.Combine(DocumentFolderPath, PRFLCOMPLOGFolder)

    End Sub

    Private Function GetPRFLCNFGSettingsFileFolder() As String
        Dim appDataLocalFolder As String = Environment.GetFolderPath(SpecialFolder.LocalApplicationData)
        Return Path.Combine(appDataLocalFolder, PRFLFolder)
    End Function

    Private Function GetDefaultUserFileFolder() As String
        Dim userFileFolder As String = Environment.GetFolderPath(SpecialFolder.MyDocuments)
        Return Path.Combine(userFileFolder, PRFLFolder)
    End Function

    ''' <summary>
    ''' Creates the directory only when it is missing; My.Computer.FileSystem.CreateDirectory also
    ''' builds missing parent folders, such as PROFILE above LOG.
    ''' </summary>
    Private Function CreateFolder(FolderPath As String) As Boolean
        If My.Computer.FileSystem.DirectoryExists(FolderPath) = False Then
            My.Computer.FileSystem.CreateDirectory(FolderPath)
        End If
    End Function

    ''' <summary>
    ''' Initialize must run before the CreateFolder calls, because until then every path field is
    ''' Nothing. A UserFileFolder assigned later through the property is not created by this class.
    ''' </summary>
    Public Sub New()
        Initialize()
        CreateFolder(_tableFolderPath)
        CreateFolder(_settingsFolderPath)
        CreateFolder(_tempFolderPath)
        CreateFolder(_userFileFolderPath)
        CreateFolder(_logFolderPath)
        CreateFolder(_comp_logFolderPath)


    End Sub

End Class
