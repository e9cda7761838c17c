''' <summary>
''' Loads recommended-profile rows from CSV files in the table folder into public module-level lists
''' of CommandDefinitionTable. Each Get property first calls its private reset routine. That routine
''' clears the matching list, reads the file named by one of the Private constants line by line in
''' the encoding named by SHIFT_JIS, and turns each comma-split line into a table through
''' New_CommandDefinitionTable. The property then returns that same list object, so a caller holding
''' it sees the contents replaced by the next Get. GetCAS and GetUP_CAS share the CAS list, and
''' GetWithOUT_CAS and GetUP_WithOUT_CAS share WithOUT_CAS, so the last one read decides their
''' contents.
''' </summary>
Module OsusumeList
    ''' <summary>
    ''' These are bare file names; each reset routine joins one of them with FolderInfo.TableFolder
    ''' of a new PRFProperty to get the full path.
    ''' </summary>
    Private Const WithOUT_CAS_PATH As String = "PROFILE_PID.csv" '推奨PROFILE POD
    Private Const CAS_Path As String = "PROFILE_CASCADE.csv"     '推奨PROFILE  CAS
    Private Const UT3X_PATH As String = "PROFILE_PID_UT3.csv"     '推奨PROFILE
    '20150209 Add
    Private Const UP_WithOUT_CAS_PATH As String = "PROFILE_PID_UP5.csv" '推奨PROFILE POD
    Private Const UP_CAS_Path As String = "PROFILE_CASCADE_UP5.csv"     '推奨PROFILE  CAS
    Private Const UP_WithOUT_CAS_PTN_PATH As String = "PROFILE_PID_UP5_PTN.csv" '推奨PROFILE POD PTNあり
    Private Const UP_CAS_PTN_Path As String = "PROFILE_CASCADE_UP5_PTN.csv"     '推奨PROFILE  CAS PTNあり
    Private Const UP3X_PATH As String = "PROFILE_PID_UP3.csv"     '推奨PROFILE
    Private Const UP3X_PTN_PATH As String = "PROFILE_PID_UP3_PTN.csv"     '推奨PROFILE　PTNありversion
    '20150917 Add & Change Start.
    Private Const UM3X_PATH As String = "PROFILE_PID_UM3.csv"     '推奨PROFILE
    '20150917 Add & Change End.
    '↓↓2013.10.16 Add For UT7X
    Private Const UT7X_PID_PATH As String = "PROFILE_PID_UT7.csv"  '推奨PROFILE
    Private Const UT7X_PID_PRG_PATH As String = "PROFILE_PID_UT7_PRG.csv" '2015.08.21 Add For PRG Workspace.
    Private Const UT7X_CAS_PATH As String = "PROFILE_CAS_UT7.csv"  '推奨PROFILE
    Private Const UT7X_CAS_PRG_PATH As String = "PROFILE_CAS_UT7_PRG.csv"  '2015.08.21 Add For PRG Workspace.
    Private Const UT7X_2LP_PATH As String = "PROFILE_2LP_UT7.csv"  '推奨PROFILE
    Private Const UT7X_2LP_PRG_PATH As String = "PROFILE_2LP_UT7_PRG.csv" '2015.08.21 Add For PRG Workspace.
    '↑↑2013.10.16 Add For UT7X
    '20151203 Add Start
    Private Const UT3D_PATH As String = "PROFILE_2LP_UT3D.csv"
    '20151203 Add End
    Public WithOUT_CAS As New List(Of CommandDefinitionTable)
    ''' <summary>
    ''' This module only clears and refills these lists and never assigns new ones, so a reference
    ''' taken from a Get property stays the same object across later reads.
    ''' </summary>
    Public CAS As New List(Of CommandDefinitionTable)
    Public UT3X As New List(Of CommandDefinitionTable)
    '20150209 Add
    Public UP3X As New List(Of CommandDefinitionTable)
    Public UM3X As New List(Of CommandDefinitionTable)
    '↓↓2013.10.16 Add For UT7X
    Public UT7X As New List(Of CommandDefinitionTable)
    '↑↑2013.10.16 Add For UT7X
    '20151203 Add Start
    Public UT3D As New List(Of CommandDefinitionTable)
    '20151203 Add End
    Private Function New_CommandDefinitionTable(ByVal LineBunkatu() As String) As CommandDefinitionTable

        ' Columns map by position: 0 becomes an Integer, 1, 2 and 4 become trimmed strings, and 3
        ' becomes a Byte. For example, the line "12, A ,B,3,C" gives (12, "A", "B", 3, "C").
        ' Columns past index 4 are ignored. Fewer than five columns throws
        ' IndexOutOfRangeException, non-numeric text in column 0 or 3 throws InvalidCastException,
        ' and a column 3 value outside 0 to 255 throws OverflowException.
        Return New CommandDefinitionTable(CInt(LineBunkatu(0)),
                                          Trim(LineBunkatu(1)),
                                          Trim(LineBunkatu(2)),
                                          CByte(LineBunkatu(3)),
                                          Trim(LineBunkatu(4)))
    End Function

    '推奨カスケードマスタのプロパティ
    Public ReadOnly Property GetCAS() As List(Of CommandDefinitionTable)
        Get
            ' The file is reread on every Get, so each access costs a full file read and discards
            ' any rows a caller added to CAS since the last read.
            Osusume_CAS_Reset() 'ResetProcessを呼ぶと同時にクリアする
            Return CAS
        End Get
    End Property

    '推奨非カスケードマスタのプロパティ
    Public ReadOnly Property GetWithOUT_CAS() As List(Of CommandDefinitionTable)
        Get
            Osusume_WithOUTCAS_Reset() 'ResetProcessを呼ぶと同時にクリアする
            Return WithOUT_CAS
        End Get
    End Property

    '推奨UT3Xマスタのプロパティ
    Public ReadOnly Property GetUT3X() As List(Of CommandDefinitionTable)
        Get
            Osusume_UT3_Reset() 'ResetProcessを呼ぶと同時にクリアする
            Return UT3X
        End Get
    End Property

    '推奨UP3xカスケードマスタのプロパティ PTNの有無
    Public ReadOnly Property GetUP_CAS(ByVal ExistPattern As Boolean) As List(Of CommandDefinitionTable)
        Get
            ' Fills the same CAS list that GetCAS fills, but from PROFILE_CASCADE_UP5.csv or, when
            ' ExistPattern is True, PROFILE_CASCADE_UP5_PTN.csv.
            Osusume_CAS_Reset_UP(ExistPattern) 'ResetProcessを呼ぶと同時にクリアする
            Return CAS
        End Get
    End Property
    '推奨UP3x非カスケードマスタのプロパティ PTNの有無
    Public ReadOnly Property GetUP_WithOUT_CAS(ByVal ExistPattern As Boolean) As List(Of CommandDefinitionTable)
        Get
            ' Fills the same WithOUT_CAS list that GetWithOUT_CAS fills, choosing the _PTN file
            ' when ExistPattern is True.
            Osusume_WithOUTCAS_Reset_UP(ExistPattern) 'ResetProcessを呼ぶと同時にクリアする
            Return WithOUT_CAS
        End Get
    End Property

    '推奨UP3xカスケードマスタのプロパティ PTNの有無
    Public ReadOnly Property GetUP3X(ByVal ExistPattern As Boolean) As List(Of CommandDefinitionTable)
        Get
            ' ExistPattern True reads PROFILE_PID_UP3_PTN.csv and False reads PROFILE_PID_UP3.csv,
            ' both into UP3X.
            Osusume_UP3_Reset(ExistPattern) 'ResetProcessを呼ぶと同時にクリアする
            Return UP3X
        End Get
    End Property

    '20150917 Add & Change Start.
    '推奨UM3マスタのプロパティ
    Public ReadOnly Property GetUM3X() As List(Of CommandDefinitionTable)
        Get
            Osusume_UM3_Reset() 'ResetProcessを呼ぶと同時にクリアする
            Return UM3X
        End Get
    End Property
    '20150917 Add & Change End.

    '↓↓2013.10.16 Add For UT7X
    '推奨マスタのプロパティ
    Public ReadOnly Property GetUT7X(ByVal CTLMD As Connection.CTLMDs, ByVal ExistPRG As Boolean) As List(Of CommandDefinitionTable)
        Get
            ' The control mode and the PRG flag together pick one of six files; the choice is made
            ' in Osusume_UT7_Reset.
            Osusume_UT7_Reset(CTLMD, ExistPRG) 'ResetProcessを呼ぶと同時にクリアする
            Return UT7X
        End Get
    End Property

    '20151203 Add Start
    '推奨UT3Dマスタのプロパティ
    Public ReadOnly Property GetUT3D() As List(Of CommandDefinitionTable)
        Get
            ' Reads PROFILE_2LP_UT3D.csv into UT3D with the same loop as the other lists.
            Osusume_UT3D_Reset() 'ResetProcessを呼ぶと同時にクリアする
            Return UT3D
        End Get
    End Property
    '20151203 Add End

    '↑↑2013.10.16 Add For UT7X
    Private Sub Osusume_WithOUTCAS_Reset()
        ' A new PRFProperty runs only Initialize, not Load, so TableFolder is whatever
        ' FolderInfo.Initialize sets, not a value read from the settings XML.
        Dim FilePath As PRFProperty = New PRFProperty
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, WithOUT_CAS_PATH)
        ' The list is cleared before the reader opens, so a missing file leaves the list empty
        ' while the open exception reaches the caller of the Get property.
        WithOUT_CAS.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        ' Peek returns -1 only at end of stream, so a final line without a newline is still read.
        ' A blank line fails the CInt conversion in New_CommandDefinitionTable. An exception
        ' partway through leaves the rows already added in the list, and Finally still closes the
        ' reader.
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            ' Split ignores quotes, so a comma inside a field shifts every later column by one
            ' position.
            Dim LineBunkatu() As String = line.Split(","c)
            WithOUT_CAS.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same clear, read and parse steps as Osusume_WithOUTCAS_Reset, targeting CAS and
    ''' PROFILE_CASCADE.csv.
    ''' </summary>
    Private Sub Osusume_CAS_Reset()
        Dim FilePath As PRFProperty = New PRFProperty
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, CAS_Path)
        CAS.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            CAS.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same steps again for UT3X from PROFILE_PID_UT3.csv.
    ''' </summary>
    Private Sub Osusume_UT3_Reset()
        Dim FilePath As PRFProperty = New PRFProperty
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, UT3X_PATH)
        UT3X.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            UT3X.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub


    Private Sub Osusume_WithOUTCAS_Reset_UP(ByVal ExistPattern As Boolean)
        '20150209 Add
        Dim FilePath As PRFProperty = New PRFProperty
        'PTNの有無を確認する
        Dim PTN As String = String.Empty
        ' True selects PROFILE_PID_UP5_PTN.csv and False selects PROFILE_PID_UP5.csv. Either way
        ' the rows replace whatever GetWithOUT_CAS last put into WithOUT_CAS.
        If ExistPattern Then
            PTN = UP_WithOUT_CAS_PTN_PATH
        Else
            PTN = UP_WithOUT_CAS_PATH
        End If
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, PTN)
        WithOUT_CAS.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            WithOUT_CAS.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub

    Private Sub Osusume_CAS_Reset_UP(ByVal ExistPattern As Boolean)
        '20150209 Add
        Dim FilePath As PRFProperty = New PRFProperty
        'PTNの有無を確認する
        Dim PTN As String = String.Empty
        ' True selects PROFILE_CASCADE_UP5_PTN.csv and False selects PROFILE_CASCADE_UP5.csv.
        ' These rows replace whatever GetCAS last put into CAS.
        If ExistPattern Then
            PTN = UP_CAS_PTN_Path
        Else
            PTN = UP_CAS_Path
        End If
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, PTN)
        CAS.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            CAS.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub

    Private Sub Osusume_UP3_Reset(ByVal ExistPattern As Boolean)
        '20150209 Add
        Dim FilePath As PRFProperty = New PRFProperty
        'PTNの有無を確認する
        Dim PTN As String = String.Empty
        ' Only the file name depends on ExistPattern; the read loop below is the same as in the
        ' other reset routines.
        If ExistPattern Then
            PTN = UP3X_PTN_PATH
        Else
            PTN = UP3X_PATH
        End If
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, PTN)
        UP3X.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            UP3X.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub
    '20150917 Add & Change Start.
    Private Sub Osusume_UM3_Reset()
        ' Reads PROFILE_PID_UM3.csv into UM3X with no file choice.
        Dim FilePath As PRFProperty = New PRFProperty
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, UM3X_PATH)
        UM3X.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            UM3X.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub
    '20150917 Add & Change End.

    '↓↓2013.10.16 Add For UT7X
    Private Sub Osusume_UT7_Reset(ByVal CTLMD As Connection.CTLMDs, ByVal ExistPRG As Boolean)
        Dim FilePath As PRFProperty = New PRFProperty
        Dim PUTH As String = String.Empty
        ' The six branches cover WithoutCAS, CAS and LP2, each with and without PRG. For example,
        ' CTLMD = CAS with ExistPRG = True picks PROFILE_CAS_UT7_PRG.csv, and LP2 with False picks
        ' PROFILE_2LP_UT7.csv.
        If CTLMD = Connection.CTLMDs.WithoutCAS And ExistPRG = False Then
            PUTH = UT7X_PID_PATH
        ElseIf CTLMD = Connection.CTLMDs.WithoutCAS And ExistPRG = True Then
            PUTH = UT7X_PID_PRG_PATH
        ElseIf CTLMD = Connection.CTLMDs.CAS And ExistPRG = False Then
            PUTH = UT7X_CAS_PATH
        ElseIf CTLMD = Connection.CTLMDs.CAS And ExistPRG = True Then
            PUTH = UT7X_CAS_PRG_PATH
        ElseIf CTLMD = Connection.CTLMDs.LP2 And ExistPRG = False Then
            PUTH = UT7X_2LP_PATH
        ElseIf CTLMD = Connection.CTLMDs.LP2 And ExistPRG = True Then
            PUTH = UT7X_2LP_PRG_PATH
        End If
        ' The chosen name is joined with TableFolder exactly as in the single-file routines.
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, PUTH)
        UT7X.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            UT7X.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub
    '↑↑2013.10.16 Add For UT7X

    '20151203 Add Start
    Private Sub Osusume_UT3D_Reset()
        ' The folder again comes from a freshly initialized PRFProperty, not from loaded settings.
        Dim FilePath As PRFProperty = New PRFProperty
        Dim Exfilepath As String = IO.Path.Combine(FilePath.FolderInfo.TableFolder, UT3D_PATH)
        UT3D.Clear()
        Dim sr As IO.StreamReader '読み込む

        sr = New IO.StreamReader(Exfilepath, System.Text.Encoding.GetEncoding(SHIFT_JIS))
        Try
        Do While sr.Peek() > -1
            'Exの行を読み込む
            Dim line As String = sr.ReadLine()
            Dim LineBunkatu() As String = line.Split(","c)
            UT3D.Add(New_CommandDefinitionTable(LineBunkatu))
        Loop
        Finally
        sr.Close()
        End Try
    End Sub
    '20151203 Add End

End Module
