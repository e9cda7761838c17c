Imports System.IO
Imports jp.co.welbetor.[is].LL50A.L5A_LLP
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports Xunit

''' <summary>
''' Part 005 (Base, IL5A_LLP) against the stand-in parameter table (stubs/ParameterTable),
''' installed as UT5xPAR10401.dll in the Table folder of a temporary LL50A_DATA.
''' </summary>
Public Class BaseTests
    Implements IDisposable

    ''' <summary>
    ''' A new folder name for each test instance, since xUnit builds the class anew for each test,
    ''' and Dispose removes it.
    ''' </summary>
    Private ReadOnly _data As String = Path.Combine(Path.GetTempPath(), "llp_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _table As String
    Private ReadOnly _llp As IL5A_LLP

    Public Sub New()
        Environment.SetEnvironmentVariable("LL50A_DATA", _data)
        ' TableFolder is read after LL50A_DATA is set, so it lies under this test's folder. The
        ' table library is then copied in as the single installed table.
        _table = New IL5A_Host.FolderInfo().TableFolder
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UT5xPAR10401.dll"), Path.Combine(_table, "UT5xPAR10401.dll"))
        ' as the host joins it: default series and the series-to-file-name list
        _llp = New Base()
        _llp.DefaultDLLType = IL5A_Host.DLLType.UT5x
        _llp.DLLNameSeriesList = New IL5A_Host.ModelDLLReference()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The variable is cleared first, so no later test sees this test's folder.
        Environment.SetEnvironmentVariable("LL50A_DATA", Nothing)
        Try
            ' IOException is swallowed so a file still held open cannot fail the test at cleanup.
            Directory.Delete(_data, True)
        Catch ex As IOException
        End Try
    End Sub

    <Fact>
    Public Sub VersionCatalogue_FindsTheInstalledTableOnly()
        Assert.Equal("R1.04.01", _llp.GetLatestPARA_VER(IL5A_Host.DLLType.UT5x))
        Assert.True(_llp.ExistPARA_VER("R1.04.01"))
        ' Existence needs both a listing and a table file in the folder.
        Assert.False(_llp.ExistPARA_VER("R1.03.01"))     ' listed, but no table file
        Assert.False(_llp.ExistPARA_VER("R1.05.01"))     ' not listed
        Assert.Equal({Path.Combine(_table, "UT5xPAR10401.dll")}, _llp.GetDLLFileBySeries())
        ' TmpDLLType overrides the series for calls that do not name one. A series passed as an
        ' argument wins over it.
        _llp.TmpDLLType = IL5A_Host.DLLType.UT3x
        Assert.Equal(IL5A_Host.DLLType.UT3x, _llp.GetDLLType())
        Assert.Equal(IL5A_Host.DLLType.UM3x, _llp.GetDLLType(IL5A_Host.DLLType.UM3x))
        ' With the override set to UT3x, the parameterless call reports R1.06.03, though no table
        ' for it is installed. The "latest" answer is therefore not limited to installed files,
        ' unlike ExistPARA_VER.
        Assert.Equal("R1.06.03", _llp.GetLatestPARA_VER())
    End Sub

    <Fact>
    Public Sub Parameters_ReadSetLimitSelectionAndPattern()
        Dim pno As Integer, data As String = Nothing, upper As Double, lower As Double
        Assert.True(_llp.PAR_GetParameterNoByName("PNO_CSP_L1", pno, "R1.04.01"))
        Assert.True(_llp.PAR_GetParameter(pno, data, "R1.04.01"))
        Assert.Equal("0", data)
        Assert.True(_llp.PAR_GetLimitValue(pno, upper, lower))
        ' Limits come back as 10000 and 0, so 5000 is accepted and 10001 is refused by
        ' PAR_IsNotLimitPara.
        Assert.Equal({10000.0, 0.0}, {upper, lower})
        Assert.True(_llp.PAR_IsNotLimitPara(pno, "5000"))
        Assert.False(_llp.PAR_IsNotLimitPara(pno, "10001"))
        Assert.True(_llp.PAR_SetParameter(pno, "5000"))
        ' Read without a version after the set, showing the set value is kept for later reads.
        Assert.True(_llp.PAR_GetParameter(pno, data))
        Assert.Equal("5000", data)

        Dim sign As String = Nothing, name As String = Nothing, unit As String = Nothing, key As String = Nothing, dcu As String = Nothing
        Dim f As Integer, attr As Integer
        ' The unused integer outputs all share f. Only sign, name, data and key are checked.
        Assert.True(_llp.PAR_GetParameterDetails(pno, sign, name, data, unit, key, dcu, upper, lower, f, f, f, f, f, f, f, f, attr))
        Assert.Equal({"SP", "Target setpoint (loop 1)", "5000", "PNO_CSP_L1"}, {sign, name, data, key})

        Dim item As String = Nothing, disp As String = Nothing, type As Integer
        Assert.True(_llp.PAR_GetParameterNoByName("PNO_CTLMD", pno))
        Assert.True(_llp.PAR_GetType(pno, type))
        Assert.Equal(0, type)
        ' Selection index 2 yields item "CAS". The display text lists all choices joined by "@".
        ' Index 6 is refused.
        Assert.True(_llp.PAR_GetSelectionName(pno, 2, item, disp))
        Assert.Equal("CAS", item)
        Assert.Equal("'Single-loop control'@'Cascade control'@'Cascade control 2'@'Dual-loop control'@'Cascade control, PV feed-forward'", disp)
        Assert.False(_llp.PAR_GetSelectionName(pno, 6, item, disp))
        Assert.False(_llp.PAR_GetParameterNoByName("PNO_NO_SUCH_KEY", pno))

        Assert.True(_llp.PAR_GetParameterNoByName("PNO_SEG_TSP", pno))
        ' Pattern values are addressed by pattern 2 and step 3. The neighbouring step 4 still
        ' reads "0", so only one value is written.
        Assert.True(_llp.PTN_SetParameter(pno, "1234", "", 0, 2, 3))
        Assert.True(_llp.PTN_GetParameter(pno, data, "", , 2, 3))
        Assert.Equal("1234", data)
        Assert.True(_llp.PTN_GetParameter(pno, data, "", , 2, 4))
        Assert.Equal("0", data)
        Assert.False(_llp.PTN_GetParameter(pno, data, "", , 100, 1))  ' pattern 1..99 only
        Assert.False(_llp.PTN_IsNotLimitPara(pno, "10001", "", , 2, 3))

        ' The same parameter read with an unknown version string fails instead of falling back to
        ' another table.
        Assert.False(_llp.PAR_GetParameter(pno, data, "R9.99.99"))   ' unknown version refused
    End Sub

    <Fact>
    Public Sub ImportCustomParameterDLL_RefusesWithoutValidHash()
        Dim noHash As String = Path.Combine(_data, "UT5xPAR19901.dll")     ' a library whose hash is not the right one
        Dim notLib As String = Path.Combine(_data, "UT5xPAR19902.dll")     ' not a library at all
        File.Copy(Path.Combine(_table, "UT5xPAR10401.dll"), noHash)
        File.WriteAllText(notLib, "not a library")
        Dim errors As List(Of IL5A_LLP.ErrorImportDLL) = Nothing, skips As List(Of IL5A_LLP.ErrorImportDLL) = Nothing
        ' Errors come back in input order: a bad hash for the copied library, a load failure for
        ' the text file. The installed table is neither an error nor a skip.
        _llp.ImportCustomParameterDLL(New List(Of String) From {noHash, notLib, Path.Combine(_table, "UT5xPAR10401.dll")}, errors, skips)
        Assert.Equal({noHash, notLib}, errors.Select(Function(e) e.Path))
        Assert.Equal({CInt(IL5A_LLP.DLLImportErrType.BAD_HASH_VALUE), CInt(IL5A_LLP.DLLImportErrType.LOAD_DLL_FAILED)}, errors.Select(Function(e) CInt(e.ErrorType)))
        Assert.Empty(skips)
        ' The UT5x list stays equal to the declared one, so neither refused file changed it.
        Assert.Equal(ParameterTableDeclarations.NPTPAR_LIST_UT5x, _llp.NPTPAR_LIST(IL5A_Host.DLLType.UT5x, True))
    End Sub

    <Fact>
    Public Sub FunctionCall_NamesTheMethodBySeriesAndVersion()
        Dim t As Integer
        ' empty version = the newest of the series; the series prefix chooses the method
        Assert.True(_llp.PAR_GetType(1, t, ""))
        ' With the series UT3x and version R1.04.01 the call fails, as only the UT5x table is
        ' installed.
        Assert.False(_llp.PAR_GetType(1, t, "R1.04.01", IL5A_Host.DLLType.UT3x))   ' UT3_R10401_... absent
        _llp.TmpDLLType = IL5A_Host.DLLType.UT3x
        Assert.False(_llp.PAR_GetType(1, t, "R1.04.01"))
        ' With the override cleared to None, the default series UT5x is used again and the call
        ' succeeds.
        _llp.TmpDLLType = IL5A_Host.DLLType.None
        Assert.True(_llp.PAR_GetType(1, t, "R1.04.01"))
        ' a listed version that the table folder lacks, with or without the import fallback
        Assert.False(_llp.PAR_GetType(1, t, "R1.03.01"))
        ' Enabling the import fallback still does not make R1.03.01 answer, since no table for it
        ' exists anywhere.
        _llp.EnabledImportParameter = True
        Assert.False(_llp.PAR_GetType(1, t, "R1.03.01"))
    End Sub

    <Fact>
    Public Sub FunctionCall_FailsWhenTheTableFileIsAbsent()
        Dim t As Integer
        ' LL50A_DATA now points to a folder that holds no table, so both the call and the
        ' existence check fail. Dispose restores the variable and deletes the tree.
        Environment.SetEnvironmentVariable("LL50A_DATA", Path.Combine(_data, "empty"))
        Assert.False(_llp.PAR_GetType(1, t, "R1.04.01"))
        Assert.False(_llp.ExistPARA_VER("R1.04.01"))
    End Sub

End Class
