Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
''' <summary>
''' XML-serializable holder for one version's ladder command table.
''' </summary>
Public Class LadderCommands
    Private CommandTable As IL5A_LAD.TS_LADDER_COMMAND()

    ''' <summary>
    ''' XmlElement on an array writes each entry as a repeated CommandTables element directly under
    ''' the root, with no wrapper element.
    ''' </summary>
    <XmlElement()> _
    Public Property CommandTables() As IL5A_LAD.TS_LADDER_COMMAND()
        Get
            Return CommandTable
        End Get
        Set(ByVal value As IL5A_LAD.TS_LADDER_COMMAND())
            CommandTable = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the file name from the version with its dots removed, so "R0.00.13" reads
    ''' Ladder\LadderCommand_R00013.xml under the common application data folder. Entries that allow
    ''' float conversion get the Float data type. IO errors and deserialization errors, which
    ''' XmlSerializer raises as InvalidOperationException, make it return False. The version
    ''' argument is not modified.
    ''' </summary>
    Public Function Load(ByRef COMP_VER As String) As Boolean

        Dim DataLoad As Boolean = False
        Dim di As New IL5A_Host.FolderInfo

        Dim filePath As String

        filePath = Path.Combine(Path.Combine(di.CommonAppDataFolder, "Ladder"), "LadderCommand_@COMPVER@.xml".Replace("@COMPVER@", COMP_VER.Replace(".", "")))

        Dim fs As FileStream = Nothing
        Dim ldr_cmd As New LadderCommands
        ' Cleared before reading so that a failed load leaves Nothing rather than an earlier
        ' table.
        CommandTable = Nothing
        Try
            Dim serializer As New XmlSerializer(GetType(LadderCommands))
            fs = New FileStream(filePath, FileMode.Open, FileAccess.Read)
            Dim settings As New XmlReaderSettings()
            ' DTD processing is prohibited and no resolver is set, so the reader does not fetch
            ' external entities or documents.
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            ldr_cmd = CType(serializer.Deserialize(XmlReader.Create(fs, settings)), LadderCommands)
            For i As Integer = 0 To ldr_cmd.CommandTable.Length - 1
                If ldr_cmd.CommandTable(i).CanFloatChangeCmd Then
                    ldr_cmd.CommandTable(i).CmdDataType = IL5A_LAD.LADDERCMD_DATATYPE.Float
                End If
            Next
            CommandTable = ldr_cmd.CommandTable
            fs.Close()
            DataLoad = True
        Catch e As IO.IOException
        Catch e As InvalidOperationException
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try

        Return DataLoad
    End Function

    Public Sub New()
    End Sub
End Class

''' <summary>
''' Command numbers for empty cells, connect lines and comments, plus a shared command table for
''' each supported firmware version.
''' </summary>
Module LadderCommand
    ''' <summary>Command numbers of the empty cell, the connect lines and the comment</summary>
    Public Const NONE As Integer = 0
    Public Const CONNECT As Integer = 1
    Public Const CONNECT_UP As Integer = 2
    Public Const CONNECT_DOWN As Integer = 3
    Public Const CONNECT_UP_DOWN As Integer = 4
    Public Const COMMENT As Integer = 8

    Public R0_00_12_LadderCommand As IL5A_LAD.TS_LADDER_COMMAND()

    Public R0_00_13_LadderCommand As IL5A_LAD.TS_LADDER_COMMAND()

    ''' <summary>
    ''' Stores the table only for an exact version string match; any other version is ignored and
    ''' leaves both tables unchanged.
    ''' </summary>
    Public Sub Initialize(ByVal COMPVER As String, ByVal CommandTable As IL5A_LAD.TS_LADDER_COMMAND())
        Select Case COMPVER
            Case "R0.00.12"
                R0_00_12_LadderCommand = CommandTable
            Case "R0.00.13"
                R0_00_13_LadderCommand = CommandTable
        End Select
    End Sub

    Public Sub Clear()
        R0_00_12_LadderCommand = Nothing
        R0_00_13_LadderCommand = Nothing
    End Sub
End Module

''' <summary>
''' Maps a command sign to its help page numbers. The Page list is indexed by the Languages values,
''' so English is entry 0 and Japanese is entry 1.
''' </summary>
Public Class LadderCommandHelp

    Public Enum Languages
        English = 0
        Japanese
    End Enum

    Private _cmdSign As String
    Private _page As List(Of Integer)
    ''' <summary>
    ''' The Order values fix the XML element order: CmdSign first, then Page.
    ''' </summary>
    <XmlElement(Order:=1)> _
    Property CmdSign() As String
        Get
            Return _cmdSign
        End Get
        Set(ByVal value As String)
            _cmdSign = value
        End Set
    End Property

    <XmlElement(Order:=2)> _
    Public Property Page() As List(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As List(Of Integer))
            _page = value
        End Set
    End Property

    Public Sub New()
        CmdSign = String.Empty
        _page = New List(Of Integer)
    End Sub

    Public Sub New(ByVal cmdSign As String, ByVal page As List(Of Integer))
        Me.CmdSign = cmdSign
        _page = page
    End Sub
End Class

Public Class LadderCommandHelps

    Private _commandHelps As List(Of LadderCommandHelp)
    <XmlElement()> _
    Public Property CommandHelps() As List(Of LadderCommandHelp)
        Get
            Return _commandHelps
        End Get
        Set(ByVal value As List(Of LadderCommandHelp))
            _commandHelps = value
        End Set
    End Property

    Public Sub New()
        _commandHelps = New List(Of LadderCommandHelp)
    End Sub

    ''' <summary>
    ''' Reads LadderCommandHelp.xml the same way as the command table. On failure it returns False,
    ''' and unlike LadderCommands.Load, it leaves the existing help list in place.
    ''' </summary>
    Public Function Load() As Boolean

        Dim DataLoad As Boolean = False
        Dim di As New IL5A_Host.FolderInfo

        Dim filePath As String

        filePath = Path.Combine(Path.Combine(di.CommonAppDataFolder, "Ladder"), "LadderCommandHelp.xml")

        Dim fs As FileStream = Nothing
        Dim LadderCmdHelp As New LadderCommandHelps
        Try
            Dim serializer As New XmlSerializer(GetType(LadderCommandHelps))
            fs = New FileStream(filePath, FileMode.Open, FileAccess.Read)
            Dim settings As New XmlReaderSettings()
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            LadderCmdHelp = CType(serializer.Deserialize(XmlReader.Create(fs, settings)), LadderCommandHelps)
            CommandHelps = LadderCmdHelp.CommandHelps
            fs.Close()
            DataLoad = True
        Catch e As IO.IOException
        Catch e As InvalidOperationException
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try

        Return DataLoad
    End Function

    ''' <summary>
    ''' Returns the Japanese page of the first entry whose sign matches exactly and
    ''' case-sensitively, or -1 when no entry matches. For example, Page {12, 34} gives 34. A
    ''' matching entry needs at least two pages, or indexing it throws.
    ''' </summary>
    Public Function GetPage(ByVal laddercommand As String) As Integer
        Dim ret As Integer = -1
        For Each helpData As LadderCommandHelp In _commandHelps
            If helpData.CmdSign = laddercommand Then
                ret = helpData.Page(LadderCommandHelp.Languages.Japanese)
                Exit For
            End If
        Next
        Return ret
    End Function
End Class
