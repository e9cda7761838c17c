' Holds one profile's command tables (four read pages and four write pages of CommandTablePage
' rows) together with the area sizes and CC-Link settings. The settings pack into a single
' eight-digit hex word through ExportBySettingData and ImportBySettingData. ImportFromString
' expects that word as its first string and one command row per later string, and routes each row
' to a read or write page by its Area and Page. Resizing, address deletion and CmdTblPage edits
' change the page lists in place. ChangeFixedDetail and GetKoteiData rebuild a page's fixed rows
' at its front.
Option Explicit On

Public Class ProfileInfo : Implements ICloneable
    Public Property RdPage As CommandTablePage()
        Get
            Return _rdpage
        End Get
        Set(value As CommandTablePage())
            _rdpage = value
        End Set
    End Property
    ''' <summary>
    ''' Indexes one read page; PageNo must be 0 to COMMANDTABLE_PAGE - 1, or the array access
    ''' throws.
    ''' </summary>
    Public Property RdPage(PageNo As Integer) As CommandTablePage
        Get
            Return _rdpage(PageNo)
        End Get
        Set(value As CommandTablePage)
            _rdpage(PageNo) = value
        End Set
    End Property
    Public Property WrPage As CommandTablePage()
        Get
            Return _wrpage
        End Get
        Set(value As CommandTablePage())
            _wrpage = value
        End Set
    End Property
    Public Property WrPage(PageNo As Integer) As CommandTablePage
        Get
            Return _wrpage(PageNo)
        End Get
        Set(value As CommandTablePage)
            _wrpage(PageNo) = value
        End Set
    End Property
    Public Property RdAreaSize As Integer
        Get
            Return _rdAreaSize
        End Get
        Set(value As Integer)
            _rdAreaSize = value
        End Set
    End Property
    Public Property WrAreaSize As Integer
        Get
            Return _wrAreaSize
        End Get
        Set(value As Integer)
            _wrAreaSize = value
        End Set
    End Property
    Public Property CCLinkOccupation As Byte
        Get
            Return _ccOccupation
        End Get
        Set(value As Byte)
            _ccOccupation = value
        End Set
    End Property
    Public Property CCLinkBairitu As Byte
        Get
            Return _ccBairitu
        End Get
        Set(value As Byte)
            _ccBairitu = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns a two-element array of page clones, read page first, so edits to it do
    ''' not reach this profile. The setter expects the same shape and keeps only the non-fixed rows
    ''' from value. It puts back the fixed rows already stored for that page, and with protocol NONE
    ''' no sort is done.
    ''' </summary>
    Public Property CmdTblPage(pageNo As Integer) As CommandTablePage()
        Get
            Dim rdwrPage(1) As CommandTablePage
            rdwrPage(0) = CType(_rdpage(pageNo).Clone, CommandTablePage)
            rdwrPage(1) = CType(_wrpage(pageNo).Clone, CommandTablePage)
            Return rdwrPage
        End Get
        Set(value As CommandTablePage())
            Dim rdwrPage(1) As CommandTablePage
            rdwrPage(0) = CType(value(0), CommandTablePage)
            rdwrPage(1) = CType(value(1), CommandTablePage)

            _rdpage(pageNo) = ChangeFixedDetail(rdwrPage(0), _rdpage(pageNo), True, ModbusMaster.OpennetworkProtcols.NONE)
            _wrpage(pageNo) = ChangeFixedDetail(rdwrPage(1), _wrpage(pageNo), True, ModbusMaster.OpennetworkProtcols.NONE)
        End Set
    End Property
    Public Property PatternExist As Boolean
        Get
            Return _patternExist
        End Get
        Set(value As Boolean)
            _patternExist = value
        End Set
    End Property
    Public Enum WordCountType As Integer
        sumCount = 0
        maxCount = 1
        maxCount_Fixed = 2
    End Enum
    ''' <summary>
    ''' Values 1 to 4 become the multipliers 1, 2, 4 and 8 in ConverCCLinkBairituToString.
    ''' </summary>
    Public Enum CCBairituType As Byte
        NoneOrV1 = 0
        V2_1 = 1
        V2_2 = 2
        V2_4 = 3
        V2_8 = 4
    End Enum
    ''' <summary>
    ''' Start bit of each field in the packed setting word, with widths in UseSettingInfoBit; so
    ''' CcBairitu occupies bits 18 to 20 and PatternExist bit 24.
    ''' </summary>
    Private Enum PosSettingInfoBit As Integer
        ReadSize = 0
        WriteSize = 8
        CcOccupation = 16
        CcBairitu = 18
        PatternExist = 24
    End Enum
    Private Enum UseSettingInfoBit As Integer
        ReadSize = 8
        WriteSize = 8
        CcOccupation = 2
        CcBairitu = 3
        PatternExist = 1
    End Enum

    Private Const MAX_SLAVE_CONNECTION As Integer = 32
    Private Const COMMANDTABLEHEADERSIZE = 80
    Public Const COMMAND_SIZE_OF_PAGE As Integer = 4086
    Private Const PAGE_SIZE As Integer = 32768
    Private Const PROFILE_SIZE As Integer = 524288
    ''' <summary>
    ''' Each area has this many pages, so page indexes run from 0 to 3.
    ''' </summary>
    Public Const COMMANDTABLE_PAGE As Integer = 4
    Private _rdpage(COMMANDTABLE_PAGE - 1) As CommandTablePage
    Private _wrpage(COMMANDTABLE_PAGE - 1) As CommandTablePage
    Private _rdAreaSize As Integer
    Private _wrAreaSize As Integer
    Private _ccOccupation As Byte
    Private _ccBairitu As Byte
    Private _patternExist As Boolean

    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' Replaces every page with a freshly initialized page and zeroes all settings;
    ''' ImportFromString relies on this to start from an empty profile.
    ''' </summary>
    Public Sub Initialize()
        _rdAreaSize = 0
        _wrAreaSize = 0

        For i As Integer = 0 To _rdpage.Length - 1
            _rdpage(i) = New CommandTablePage
            _rdpage(i).Initialize()
        Next

        For i As Integer = 0 To _wrpage.Length - 1
            _wrpage(i) = New CommandTablePage
            _wrpage(i).Initialize()
        Next
        _ccOccupation = 0
        _ccBairitu = 0
        _patternExist = False
    End Sub

    ''' <summary>
    ''' Copies the settings and replaces each page of the new instance with the Clone result of the
    ''' matching page here; the pages created by New are discarded by the ReDim.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim profileData = New ProfileInfo
        profileData._rdAreaSize = _rdAreaSize
        profileData._wrAreaSize = _wrAreaSize

        ReDim profileData._rdpage(UBound(_rdpage))
        For i As Integer = 0 To UBound(_rdpage)
            profileData._rdpage(i) = CType(_rdpage(i).Clone(), CommandTablePage)
        Next

        ReDim profileData._wrpage(UBound(_wrpage))
        For i As Integer = 0 To UBound(_wrpage)
            profileData._wrpage(i) = CType(_wrpage(i).Clone(), CommandTablePage)
        Next
        profileData._ccOccupation = _ccOccupation
        profileData._ccBairitu = _ccBairitu
        profileData.PatternExist = _patternExist

        Return profileData
    End Function
    ''' <summary>
    ''' Packs the settings by multiplying each one by 2 to the power of its start bit and adding the
    ''' results. Example: read size 16, write size 8, occupation 1, bairitu 2 and a pattern give
    ''' 0x10 + 0x800 + 0x10000 + 0x80000 + 0x1000000, which is exported as "01090810".
    ''' </summary>
    Public Function ExportBySettingData() As String
        Dim tempData As UInteger = 0
        tempData += CUInt(_rdAreaSize * (2 ^ PosSettingInfoBit.ReadSize))
        tempData += CUInt(_wrAreaSize * (2 ^ PosSettingInfoBit.WriteSize))
        tempData += CUInt(_ccOccupation * (2 ^ PosSettingInfoBit.CcOccupation))
        tempData += CUInt(_ccBairitu * (2 ^ PosSettingInfoBit.CcBairitu))
        If _patternExist Then
            tempData += CUInt(2 ^ PosSettingInfoBit.PatternExist)
        End If

        Return tempData.ToString("X8")
    End Function
    Public Function ImportBySettingData(cmdData As String) As Boolean
        If String.IsNullOrEmpty(cmdData) Then Return False

        ' Only the exact eight-digit form written by ExportBySettingData is accepted; any other
        ' length fails before parsing.
        If Not cmdData.Length = 8 Then Return False

        Try
            ' A non-hex string throws here and is reported as False; each field is then read from
            ' its start bit with its width from UseSettingInfoBit.
            Dim tempData As UInt32 = Convert.ToUInt32(cmdData, 16)
            _rdAreaSize = Common.getTargetDataByUInt32(tempData, PosSettingInfoBit.ReadSize, UseSettingInfoBit.ReadSize)
            _wrAreaSize = Common.getTargetDataByUInt32(tempData, PosSettingInfoBit.WriteSize, UseSettingInfoBit.WriteSize)
            _ccOccupation = CByte(Common.getTargetDataByUInt32(tempData, PosSettingInfoBit.CcOccupation, UseSettingInfoBit.CcOccupation))
            _ccBairitu = CByte(Common.getTargetDataByUInt32(tempData, PosSettingInfoBit.CcBairitu, UseSettingInfoBit.CcBairitu))
            _patternExist = Common.getTargetDataByUInt32(tempData, PosSettingInfoBit.PatternExist, UseSettingInfoBit.PatternExist) = 1
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Concatenates the exported rows of all four pages of one area, page 0 first. If the area has
    ''' no rows at all, the result is Nothing rather than an empty array.
    ''' </summary>
    Public Function ExportToString(IsReadArea As Boolean) As String()
        Dim cmdData As String() = Nothing
        Dim cmdPage As CommandTablePage()
        Dim iCount = 0

        If IsReadArea Then
            cmdPage = _rdpage
        Else
            cmdPage = _wrpage
        End If

        For i As Integer = 0 To UBound(cmdPage)
            For j As Integer = 0 To cmdPage(i).CommandTable.Count - 1
                ReDim Preserve cmdData(iCount)
                cmdData(iCount) = cmdPage(i).CommandTable.Item(j).ExportToString
                iCount += 1
            Next
        Next

        Return cmdData
    End Function
    ''' <summary>
    ''' The first string must be the setting word and each later string one command row.
    ''' </summary>
    Public Function ImportFromString(allCmdData As String()) As Boolean
        ' The reset comes first, so any failure leaves the profile empty or partly filled rather
        ' than unchanged.
        Initialize()

        If IsNothing(allCmdData) OrElse allCmdData.Length = 0 Then Return False

        Try
            If Not ImportBySettingData(allCmdData(0)) Then Return False

            Dim prevCmdData As CommandDefinitionTable = Nothing
            Dim commandData As CommandDefinitionTable
            For i As Integer = 1 To UBound(allCmdData)
                commandData = New CommandDefinitionTable
                commandData.Initialize()
                ' Each row is parsed with a clone of the previous row, or with Nothing for the
                ' first row.
                If Not commandData.ImportFromString(allCmdData(i), prevCmdData) Then Return False

                ' Area 0 sends the row to a read page and any other value to a write page; a Page
                ' outside 0 to 3 throws, and the import then returns False.
                If commandData.Area = 0 Then
                    _rdpage(CType(commandData.Page, Integer)).CommandTable.Add(commandData)
                Else
                    _wrpage(CType(commandData.Page, Integer)).CommandTable.Add(commandData)
                End If
                prevCmdData = CType(commandData.Clone, CommandDefinitionTable)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Depending on countType, returns the sum of every page's word count, the largest single page
    ''' count, or the largest fixed-row count. Example: pages counting 10, 12, 0 and 0 give 22 for
    ''' sumCount and 12 for maxCount. Any other countType value returns 0.
    ''' </summary>
    Public Function GetAreaWordCount(areaType As CommandDefinitionTable.AreaTypes, countType As WordCountType) As Integer
        Dim areaWordCount As Integer = 0
        Dim cmdPage As CommandTablePage()

        If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            cmdPage = _rdpage
        Else
            cmdPage = _wrpage
        End If

        If IsNothing(cmdPage) Then Return 0

        For i As Integer = 0 To UBound(cmdPage)
            If countType = WordCountType.sumCount Then
                areaWordCount += cmdPage(i).GetPageWordCount(CommandTablePage.GetFixedType.All)
            ElseIf countType = WordCountType.maxCount Then
                Dim sum = cmdPage(i).GetPageWordCount(CommandTablePage.GetFixedType.All)
                If (areaWordCount < sum) Then
                    areaWordCount = sum
                End If
            ElseIf countType = WordCountType.maxCount_Fixed Then
                Dim sum = cmdPage(i).GetPageWordCount(CommandTablePage.GetFixedType.Fixed)
                If (areaWordCount < sum) Then
                    areaWordCount = sum
                End If
            End If
        Next

        Return areaWordCount
    End Function
    ''' <summary>
    ''' Clears parameters that use address delAdr on every page of both areas through
    ''' deletePageAddress.
    ''' </summary>
    Public Sub DeleteAddressData(delAdr As Byte, Protocol As ModbusMaster.OpennetworkProtcols)
        For i As Integer = 0 To UBound(_rdpage)
            deletePageAddress(_rdpage(i), delAdr, Protocol)
        Next

        For i As Integer = 0 To UBound(_wrpage)
            deletePageAddress(_wrpage(i), delAdr, Protocol)
        Next
    End Sub
    ''' <summary>
    ''' Builds a new page from a clone of cmdPage, drops that clone's own fixed rows and inserts the
    ''' fixed rows from GetKoteiData at the front. Fixed rows therefore come first unless the
    ''' CC-Link sort reorders them.
    ''' </summary>
    Public Shared Function ChangeFixedDetail(cmdPage As CommandTablePage, baseCmdPage As CommandTablePage, _
                                             isFixedDetail As Boolean, _
                                             Protcol As ModbusMaster.OpennetworkProtcols) As CommandTablePage
        Dim revPage As CommandTablePage
        revPage = CType(cmdPage.Clone, CommandTablePage)

        revPage.CommandTable.RemoveAll(Function(cmdData) cmdData.IsFixed)
        revPage.CommandTable.InsertRange(0, GetKoteiData(baseCmdPage, isFixedDetail, Protcol))

        'CCLinkﾌﾟロトコルの場合、アドレスでソートする。
        If Protcol = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _
               Protcol = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then

            revPage.SortOfData(CommandTablePage.SortColumn.CCLink)
        End If

        Return revPage
    End Function
    ''' <summary>
    ''' With isFixedDetail, the base page's fixed rows are returned as the same objects, not copies;
    ''' otherwise new fixed rows are generated for the protocol.
    ''' </summary>
    Private Shared Function GetKoteiData(cmdPage As CommandTablePage, _
                                 isFixedDetail As Boolean, _
                                 Protcol As ModbusMaster.OpennetworkProtcols) As CommandDefinitionTable()
        Dim fixData As CommandDefinitionTable()

        If isFixedDetail Then
            fixData = cmdPage.CommandTable.Where(Function(cmdData) cmdData.IsFixed).ToArray()

        ElseIf Protcol = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _
            Protcol = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
            ' CC-Link gets three fixed rows. The middle row's WordPos is the type-2 row count /
            ' 16, rounded up: 24 rows give 2, and 40 rows give 3.
            ReDim fixData(2)
            fixData(0) = New CommandDefinitionTable
            fixData(0).IsFixed = True
            fixData(0).Type = 2
            fixData(0).WordPos = 0
            fixData(1) = New CommandDefinitionTable
            fixData(1).IsFixed = True
            fixData(1).Type = 1
            fixData(1).WordPos = CByte((cmdPage.CommandTable.Where(Function(cmdData) cmdData.Type = 2).Count + 15) \ 16)
            fixData(2) = New CommandDefinitionTable
            fixData(2).IsFixed = True
            fixData(2).Type = 2

            Dim fixedBitData As List(Of CommandDefinitionTable) = cmdPage.CommandTable.Where(Function(bitMax) bitMax.IsFixed And bitMax.Type = 2).ToList
            ' Requires at least one fixed type-2 row in cmdPage, since Max over an empty list
            ' throws InvalidOperationException.
            fixData(2).WordPos = fixedBitData.Max(Function(bit) bit.WordPos)
        Else
            ' Other protocols get one fixed row per fixed word, starting at WordPos 0. Three fixed
            ' words give WordPos 0, 1 and 2, and zero fixed words give an empty array.
            ReDim fixData(cmdPage.GetPageWordCount(CommandTablePage.GetFixedType.Fixed) - 1)
            For i As Integer = 0 To fixData.Length - 1
                fixData(i) = New CommandDefinitionTable
                fixData(i).IsFixed = True
                fixData(i).WordPos = CByte(i)
            Next
        End If

        Return fixData
    End Function
    ''' <summary>
    ''' Appends type-1 rows to each page from one past its highest WordPos up to newAreaSize - 1,
    ''' stamping the area and the page index. Example: a highest WordPos of 4 with newAreaSize 8
    ''' adds WordPos 5, 6 and 7, and an empty page starts at 0. No rows are removed here.
    ''' </summary>
    Private Sub addDataBySize(ByRef areaData As CommandTablePage(), areaType As CommandDefinitionTable.AreaTypes, newAreaSize As Integer)
        If IsNothing(areaData) Then Return
        For i As Integer = 0 To UBound(areaData)
            Dim wordMax As Integer
            If IsNothing(areaData(i).CommandTable) Then
                areaData(i).CommandTable = New List(Of CommandDefinitionTable)
            End If
            wordMax = -1
            If areaData(i).CommandTable.Count > 0 Then
                wordMax = areaData(i).CommandTable.Max(Function(cmdData) cmdData.WordPos)
            End If

            For j As Integer = wordMax + 1 To newAreaSize - 1
                Dim commandData As New CommandDefinitionTable
                commandData.Area = CByte(areaType)
                commandData.Page = CByte(i)
                commandData.Type = 1
                commandData.WordPos = CByte(j)
                areaData(i).CommandTable.Add(commandData)
            Next
        Next
    End Sub
    ''' <summary>
    ''' For protocols other than CC-Link, each type-2 row at delAdr first has the row at the same
    ''' WordPos with BitPos 0 passed to ChangeParaType. Then every row at delAdr, of any type, has
    ''' DeleteParameter called.
    ''' </summary>
    Private Sub deletePageAddress(ByRef targetCmdpage As CommandTablePage, delAdr As Byte, Protocol As ModbusMaster.OpennetworkProtcols)
        Dim cmds As List(Of CommandDefinitionTable) = targetCmdpage.CommandTable.FindAll(Function(cmdData) cmdData.Address = delAdr And cmdData.Type = 2)
        If Protocol = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or _
            Protocol = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
        Else
            For i As Integer = 0 To cmds.Count - 1
                Dim cmdData = cmds(i)
                Dim idx = targetCmdpage.CommandTable.FindIndex( _
                    Function(cmdData_Bit) cmdData_Bit.WordPos = cmdData.WordPos And cmdData_Bit.BitPos = 0)
                If idx >= 0 Then
                    targetCmdpage.ChangeParaType(CByte(idx), False, 0)
                End If
            Next
        End If

        Dim cmdH As List(Of CommandDefinitionTable) = targetCmdpage.CommandTable.FindAll(Function(cmdData) cmdData.Address = delAdr)
        For Each cmdData As CommandDefinitionTable In cmdH
            cmdData.DeleteParameter()
        Next
    End Sub
    ''' <summary>
    ''' Sorts every page of both areas by the given column.
    ''' </summary>
    Public Sub SetDafaultSortData(SortColumn As CommandTablePage.SortColumn)

        For i As Integer = 0 To UBound(_rdpage)
            _rdpage(i).SortOfData(SortColumn)
        Next

        For i As Integer = 0 To UBound(_wrpage)
            _wrpage(i).SortOfData(SortColumn)
        Next
    End Sub
    ''' <summary>
    ''' Gathers parameter addresses from all pages of both areas, drops duplicates and sorts them
    ''' ascending.
    ''' </summary>
    Public Function GetAdrList() As List(Of Byte)
        Dim adrList As New List(Of Byte)
        If (IsNothing(_rdpage) OrElse IsNothing(_wrpage)) Then Return adrList

        For Each p As CommandTablePage In _rdpage
            adrList.AddRange(p.GetParAdrList)
        Next

        For Each p As CommandTablePage In _wrpage
            adrList.AddRange(p.GetParAdrList)
        Next

        adrList = adrList.Distinct.OrderBy(Function(profileAdr) profileAdr).ToList

        Return adrList
    End Function
    ''' <summary>
    ''' Maps a CCBairituType value to its multiplier text: 1, 2, 3 and 4 give "1", "2", "4" and "8",
    ''' and 0 or any other value gives "1".
    ''' </summary>
    Public Function ConverCCLinkBairituToString(Bairitu As Byte) As String
        Dim convertString As String = "1"
        Select Case Bairitu
            Case 1 : convertString = "1"
            Case 2 : convertString = "2"
            Case 3 : convertString = "4"
            Case 4 : convertString = "8"
        End Select
        Return convertString
    End Function
    ''' <summary>
    ''' Grows or shrinks one area to newAreaSize words on every page and then stores the new size;
    ''' it always returns True.
    ''' </summary>
    Public Function UpdateAreaSize(areaType As CommandDefinitionTable.AreaTypes, newAreaSize As Integer) As Boolean
        Dim areaData As CommandTablePage()
        Dim oldAreaSize As Integer

        If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            oldAreaSize = _rdAreaSize
            areaData = _rdpage
        Else
            oldAreaSize = _wrAreaSize
            areaData = _wrpage
        End If

        ' Growth, or an equal size, fills missing WordPos values through addDataBySize. Shrinking
        ' removes every row whose WordPos is newAreaSize or more, fixed rows included.
        If (oldAreaSize <= newAreaSize) Then
            addDataBySize(areaData, areaType, newAreaSize)
        Else
            For i As Integer = 0 To UBound(areaData)
                areaData(i).CommandTable.RemoveAll( _
                    Function(cmdData) cmdData.WordPos >= newAreaSize)
            Next
        End If

        If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            _rdAreaSize = newAreaSize
        Else
            _wrAreaSize = newAreaSize
        End If

        Return True
    End Function
    ''' <summary>
    ''' Trims each page separately by comparing its counts of type-1 and type-2 rows with
    ''' newWordSize and newBitSize. Only non-fixed rows are removed, nothing is added, and the
    ''' stored area sizes are left unchanged.
    ''' </summary>
    Public Function UpdateAreaSize(areaType As CommandDefinitionTable.AreaTypes, newWordSize As Integer, newBitSize As Integer) As Boolean
        Dim areaData As CommandTablePage()
        Dim oldAreaSize As Integer

        If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            areaData = _rdpage
        Else
            areaData = _wrpage
        End If

        For i As Integer = 0 To areaData.Length - 1
            Dim oldWordSize = areaData(i).CommandTable.Where(Function(wordData) wordData.Type = 1).Count
            oldAreaSize = areaData(i).CommandTable.Where(Function(wordData) wordData.Type = 2).Count
            If (oldWordSize > newWordSize) Then
                Dim removeCmd = areaData(i).CommandTable.Where(Function(delW) delW.Type = 1 And Not delW.IsFixed And delW.WordPos >= newWordSize).ToList
                For j As Integer = 0 To removeCmd.Count - 1
                    areaData(i).CommandTable.Remove(removeCmd(j))
                Next
            End If

            If (oldAreaSize > newBitSize) Then
                Dim fixedBitData = areaData(i).CommandTable.Where(Function(fixBit) fixBit.Type = 2 And fixBit.IsFixed And fixBit.WordPos > 3).ToList
                ' The cut point is newBitSize in 16-bit words minus, in words, the number of fixed
                ' bit rows past WordPos 3. Example: newBitSize 32 with 16 such fixed rows gives 2
                ' - 1 = 1, so non-fixed type-2 rows at WordPos 1 and above are removed.
                Dim removeWordPos As Integer = newBitSize \ 16 - fixedBitData.Count \ 16
                Dim removeCmd = areaData(i).CommandTable.Where(Function(delW) delW.Type = 2 And Not delW.IsFixed And delW.WordPos >= removeWordPos).ToList
                For j As Integer = 0 To removeCmd.Count - 1
                    areaData(i).CommandTable.Remove(removeCmd(j))
                Next
            End If

        Next

        Return True
    End Function
End Class
