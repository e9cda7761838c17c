Imports Xunit
Imports jp.co.welbetor.Is.PRFLCNFG

''' <summary>The profile jobs through the program's own classes, as MDIParent joins them.</summary>
Public Class ProfileJobTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance, so every test writes into a fresh, uniquely named temp
    ''' folder, and Dispose deletes that folder with everything saved into it.
    ''' </summary>
    Private ReadOnly _dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "prflcnfg_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Install copies the build's Table files beside the running executable once per process,
        ' before any sheet is built from them.
        TestTables.Install()
        IO.Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(_dir, True)
    End Sub

    ''' <summary>A new profile as File - New builds it: a UT55A master with the recommended entries.</summary>
    Friend Shared Function NewProfile(ByVal protocol As ModbusMaster.OpennetworkProtcols) As L5ADeviceSheet
        Dim sheet As New L5ADeviceSheet()
        sheet.ConnectionInfo.ModbusMaster.Protcols = protocol
        With sheet.ConnectionInfo.ModbusMaster.MasterInfo
            .Model = Connection.Models.UT55A
            .Address = 1
            .CTLMD = Connection.CTLMDs.WithoutCAS
        End With
        ' The master configured above (UT55A at address 1) is passed in to fill the read and write
        ' pages, and rows such as PNO_PV are expected to carry its address.
        sheet.OsusumeInitialize(sheet.ConnectionInfo.ModbusMaster, False)
        With sheet.ProfileInfo
            ' Each area is sized to its maxCount word count, so RdAreaSize starts out equal to
            ' that count.
            .UpdateAreaSize(CommandDefinitionTable.AreaTypes.ReadArea, .GetAreaWordCount(CommandDefinitionTable.AreaTypes.ReadArea, ProfileInfo.WordCountType.maxCount))
            .UpdateAreaSize(CommandDefinitionTable.AreaTypes.WriteArea, .GetAreaWordCount(CommandDefinitionTable.AreaTypes.WriteArea, ProfileInfo.WordCountType.maxCount))
        End With
        Return sheet
    End Function

    Private Shared Function Row(ByVal page As CommandTablePage, ByVal key As String) As CommandDefinitionTable
        ' First throws if no row has the key, so a missing recommended entry fails the test at
        ' lookup rather than at an assertion.
        Return page.CommandTable.First(Function(c) c.KeyName = key)
    End Function

    <Fact>
    Public Sub NewProfile_HasFixedRowsThenRecommendedRegisters()
        Dim sheet As L5ADeviceSheet = NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP)
        Dim read As CommandTablePage = sheet.ProfileInfo.RdPage(0)
        Assert.True(read.CommandTable(0).IsFixed)
        Dim pv As CommandDefinitionTable = Row(read, "PNO_PV")
        Assert.Equal(CByte(1), pv.Address)
        Assert.Equal(CUShort(3), pv.DregNum)
        ' PNO_PV's word must lie past the highest word any fixed row uses, so recommended
        ' registers follow the fixed block.
        Assert.True(pv.WordPos > read.CommandTable.Where(Function(c) c.IsFixed).Max(Function(c) c.WordPos))
        ' A bit register takes the word register it refers to and its bit.
        Dim al2 As CommandDefinitionTable = Row(read, "PNO_AL2_STS")
        Assert.Equal(CUShort(7), al2.DregNum)
        Assert.Equal(CByte(1), al2.DregPos)
        Assert.Equal(CUShort(52), Row(sheet.ProfileInfo.WrPage(0), "PNO_SP").DregNum)
        Assert.Equal(sheet.ProfileInfo.GetAreaWordCount(CommandDefinitionTable.AreaTypes.ReadArea, ProfileInfo.WordCountType.maxCount), sheet.ProfileInfo.RdAreaSize)
    End Sub

    ''' <summary>
    ''' DeviceNet gets a file name in the temp folder, while PROFIBUS_DP gets an empty name, which
    ''' makes Path.Combine return the folder itself.
    ''' </summary>
    <Theory>
    <InlineData(ModbusMaster.OpennetworkProtcols.DeviceNet, "profile.eds")>
    <InlineData(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP, "")>
    Public Sub SavedProfile_ReopensAsTheSameProfile(ByVal protocol As ModbusMaster.OpennetworkProtcols, ByVal name As String)
        Dim sheet As L5ADeviceSheet = NewProfile(protocol)
        ' Deleting PNO_A1 puts a deleted row into the saved data, and the last assertion checks
        ' that it survives the round trip.
        Row(sheet.ProfileInfo.WrPage(0), "PNO_A1").DeleteParameter()
        ' PROFIBUS-DP saves YEC45F2.gsd into the folder it is given.
        Dim path As String = IO.Path.Combine(_dir, name)
        Assert.True(sheet.SaveFile(path))
        Assert.True(IO.File.Exists(path))

        Dim back As New L5ADeviceSheet()
        ' ReadFile returns the hash stored in the file, which must match the MD5 of the reloaded
        ' composition data built with the sheet's CommentChar.
        Dim hash As String = back.ReadFile(path)
        Assert.True(md5.verifyMd5Hash(back.CreatePrflCmpstnData(back.CommentChar), hash))
        ' Without the comment character, both sheets must produce the same composition text, so
        ' saving and reading neither loses nor changes anything.
        Assert.Equal(sheet.CreatePrflCmpstnData(), back.CreatePrflCmpstnData())
        Assert.Equal(protocol, back.ConnectionInfo.ModbusMaster.Protcols)
        ' After reloading, the row one word after PNO_SP's word is expected to hold Address &H40,
        ' which the sort test also expects of a deleted row.
        Assert.Equal(CByte(&H40), back.ProfileInfo.WrPage(0).CommandTable.First(Function(c) c.WordPos = Row(sheet.ProfileInfo.WrPage(0), "PNO_SP").WordPos + 1).Address)
    End Sub

    ''' <summary>As a request to the device is addressed: each key becomes its registers from the
    ''' register list; a key that the list lacks keeps its own number.</summary>
    <Fact>
    Public Sub CommunicationAddress_KeysBecomeRegisters_AnUnknownKeyKeepsItsOwnNumber()
        Dim exec As New IMDIParent.CommExecType
        ReDim exec._CommMode(0)
        exec._CommMode(0).CommFuncCode = IMDIParent.CommFuncCode.SGET_RANDOM
        ' Two address entries are made, and their DRegNum values start at 0, which PNO_B is
        ' expected to keep.
        ReDim exec._CommMode(0).AdrList(1)
        exec._CommMode(0).AdrList(0).KeyName = "PNO_A"
        exec._CommMode(0).AdrList(1).KeyName = "PNO_B"
        Dim registers As New List(Of RegisterManager.DRegisterInfo) From {New RegisterManager.DRegisterInfo With {.DregKeyName = "PNO_A", .DRegStartNo = 101, .DRegNum = 2}}
        ' The window is created only to reach its IMDIParent implementation and is disposed right
        ' after the call.
        Using main As New MDIParent()
            CType(main, IMDIParent).SetCommunicationAddress(exec, False, registers)
        End Using
        ' Worked numbers: PNO_A, listed with start 101 and 2 registers, is expected to become the
        ' two entries 100 and 101, and PNO_B, absent from the list, keeps 0, so two keys yield
        ' three entries.
        Assert.Equal(New Integer() {100, 101, 0}, exec._CommMode(0).AdrList.Select(Function(a) a.DRegNum))
    End Sub

    <Fact>
    Public Sub ChangedFile_FailsTheHashCheck()
        Dim sheet As L5ADeviceSheet = NewProfile(ModbusMaster.OpennetworkProtcols.DeviceNet)
        Dim path As String = IO.Path.Combine(_dir, "p.eds")
        sheet.SaveFile(path)
        Dim lines() As String = IO.File.ReadAllLines(path)
        ' FindIndex returns -1 if no line mentions PNO_PV, and indexing with -1 would throw, so
        ' the saved file must contain that key.
        Dim i As Integer = Array.FindIndex(lines, Function(l) l.Contains("PNO_PV"))
        ' Only the text changes and the stored hash stays as saved, so the recomputed MD5 no
        ' longer matches it.
        lines(i) = lines(i).Replace("PNO_PV", "PNO_SP")
        IO.File.WriteAllLines(path, lines)
        Dim back As New L5ADeviceSheet()
        Dim hash As String = back.ReadFile(path)
        Assert.False(md5.verifyMd5Hash(back.CreatePrflCmpstnData(back.CommentChar), hash))
    End Sub

    <Fact>
    Public Sub AreaCheck_ReportsAParameterWithoutUnit()
        Dim sheet As L5ADeviceSheet = NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP)
        Dim errs As New ErrorList()
        Assert.True(sheet.AreaCheck(False, errs))
        Assert.Empty(errs.Items)

        ' Giving PNO_OUT Address &H40 is expected to fail the check with the non-profile address
        ' message, naming that key in the first error.
        Row(sheet.ProfileInfo.RdPage(0), "PNO_OUT").Address = &H40
        errs = New ErrorList()
        Assert.False(sheet.AreaCheck(False, errs))
        Assert.Equal(Global.jp.co.welbetor.Is.PRFLCNFG.My.Resources.Resources.MSG_E_ERR_CHECK_ADDRESS_NON_PROFILE, errs.Items(0).ErrMsg)
        Assert.Equal("PNO_OUT", errs.Items(0).KeyName)
        ' The debug menu's "no area check" lets it pass.
        Assert.True(sheet.AreaCheck(True, New ErrorList()))
    End Sub

    <Fact>
    Public Sub CompareFiles_SameProfilesMatch_AChangedOneDiffers()
        Dim a As L5ADeviceSheet = NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP)
        ' Clone must give an independent copy: deleting a row in b changes b's sum but not a's,
        ' and Compare then reports that one difference.
        Dim b As L5ADeviceSheet = CType(a.Clone(), L5ADeviceSheet)
        Assert.Equal(a.GetSum("x"), b.GetSum("x"))
        Row(b.ProfileInfo.WrPage(0), "PNO_A1").DeleteParameter()
        Assert.NotEqual(a.GetSum("x"), b.GetSum("x"))

        Dim errs As New CompareErrorList()
        Assert.False(a.Compare(b, errs))
        Assert.Single(errs.ErrList)
    End Sub

    <Fact>
    Public Sub Sort_ByAddressDescending_KeepsFixedRowsFirst()
        Dim page As CommandTablePage = NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP).ProfileInfo.RdPage(0)
        ' The fixed count is taken before the deletion, so the sorted page can be checked to start
        ' with exactly that many fixed rows.
        Dim fixedCount As Integer = page.CommandTable.Where(Function(c) c.IsFixed).Count()
        Row(page, "PNO_CSP").DeleteParameter()
        page.SortOfData(CommandTablePage.SortColumn.address_Desc)
        Assert.True(page.CommandTable.Take(fixedCount).All(Function(c) c.IsFixed))
        Dim rest As List(Of CommandDefinitionTable) = page.CommandTable.Skip(fixedCount).ToList()
        ' Comparing the addresses with their own descending ordering checks that they never rise
        ' from one row to the next.
        Assert.Equal(rest.OrderByDescending(Function(c) c.Address).Select(Function(c) c.Address), rest.Select(Function(c) c.Address))
        ' The row expected to lead has Address &H40 and an empty KeyName, as the deletion of
        ' PNO_CSP leaves it.
        Assert.Equal(CByte(&H40), rest(0).Address)
        Assert.Equal(String.Empty, rest(0).KeyName)
    End Sub

    <Fact>
    Public Sub WordSize_ShrinkDropsWordsBeyondTheNewSize()
        Dim info As ProfileInfo = NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP).ProfileInfo
        ' Shrinking by two words must drop every row whose WordPos is at or beyond the new size.
        Dim newSize As Integer = info.RdAreaSize - 2
        info.UpdateAreaSize(CommandDefinitionTable.AreaTypes.ReadArea, newSize)
        Assert.Equal(newSize, info.RdAreaSize)
        Assert.True(info.RdPage(0).CommandTable.All(Function(c) c.WordPos < newSize))
        ' Growing to three words past the shrunk size, one more than the original, is expected to
        ' end with WordPos newSize + 2 on RdPage(1).
        info.UpdateAreaSize(CommandDefinitionTable.AreaTypes.ReadArea, newSize + 3)
        Assert.Equal(newSize + 2, info.RdPage(1).CommandTable.Max(Function(c) c.WordPos))
    End Sub

    <Fact>
    Public Sub Settings_AreSavedAndLoadedAgain()
        Dim p As New PRFProperty()
        p.Load()
        ' The value is kept and restored in Finally because Save persists it beyond the test, and
        ' a second instance loading it proves that; disabled parallelization keeps other tests
        ' from seeing the flipped value.
        Dim keep As Boolean = p.UseCommunicationLog
        Try
            p.UseCommunicationLog = Not keep
            p.Save()
            Dim back As New PRFProperty()
            back.Load()
            Assert.Equal(Not keep, back.UseCommunicationLog)
        Finally
            p.UseCommunicationLog = keep
            p.Save()
        End Try
    End Sub
End Class
