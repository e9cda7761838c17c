' Defines what a step-editing plugin offers its host (IL5A_Host): plugin details, data and status
' properties, printing and display calls, pattern selection and segment-count checks. The nested
' classes hold the edited data. L5A_DataStep owns an array of PatternData, and each PatternData
' holds one DataSTAT of pattern-level parameters, an array of DataSEG with per-segment parameters,
' and a BaseParameter set. Every class copies itself deeply through ICloneable and is written to
' and read from XML with XmlSerializer. L5A_DataStep.Compare walks two data sets, matching
' parameters by key name, and adds one five-column row to an ErrorList for each difference it
' finds. PatternSettings keeps display colours as ARGB integers so they serialize as plain
' numbers.
Imports jp.co.welbetor.[is].LL50A.Para.L5APAR

''' <summary>
''' Because the interface inherits IXmlSerializable, every implementer must also supply its own
''' GetSchema, ReadXml and WriteXml.
''' </summary>
Public Interface IL5A_STP
    Inherits System.Xml.Serialization.IXmlSerializable

    ''' <summary>
    ''' Value returned by PluginInfo; Version is a System.Version, so it holds numeric parts rather
    ''' than free text.
    ''' </summary>
    Structure PluginInformation
        Public Name As String
        Public Version As Version
        Public Description As String
    End Structure
    ''' <summary>
    ''' One entry per pattern slot. makePaternSelectData fills it with the pattern name and used
    ''' segment count, and stores it at index PTN_No - 1.
    ''' </summary>
    Structure PatternSelectData
        Public PatternName As String
        Public SegNum As Integer
    End Structure

    ReadOnly Property PluginInfo() As PluginInformation
    ReadOnly Property IsExecute() As Boolean

    ''' <summary>
    ''' The data set the plugin edits; the host reads it back through the same property.
    ''' </summary>
    Property L5A_StepData() As L5A_DataStep
    ''' <summary>
    ''' The host can only push system data and status into the plugin; the plugin exposes no getter
    ''' for them.
    ''' </summary>
    WriteOnly Property L5A_DataSystem() As IL5A_Host.L5A_DataSystem
    WriteOnly Property L5AStatus() As IL5A_Host.L5AStatus

    ''' <summary>
    ''' ホストへの参照を保持するプロパティ
    ''' </summary>
    Property Host() As IL5A_Host

    ''' <summary>設定ファイル格納用プロパティ</summary>
    Property PatternSetting() As PatternSettings

    Property PARA_VER As String
    Property DLLType As IL5A_Host.DLLType

    Sub GetPrintPage(CloneWorkdata As L5A_DataStep, e As System.Drawing.Printing.PrintPageEventArgs, headerEnd As Integer, footerStart As Integer)
    Sub Print_Init()
    Sub ReloadData()
    Sub Show()
    WriteOnly Property LEVL_PARA As Integer
    WriteOnly Property Compare_LevelPara As Integer

    WriteOnly Property PRINT_LEVL_PARA As Integer


    Sub ChangeImeMode()

    Sub ChangePrivateFunction()

    ''' <summary>
    ''' The INITIALIZE_PROGDATA_TYPE value tells the implementer how to rebuild the grid from the
    ''' step data.
    ''' </summary>
    Sub RefreshDataGridView(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE)

    ''' <summary>
    ''' ToolPtn and TempPtn are ByRef so the dialog can return its selection as one Boolean flag per
    ''' pattern; flag lists of this shape are what GetComparePtnNo turns into pattern numbers.
    ''' NokoriSeg defaults to -1.
    ''' </summary>
    Function ShowPatternSelectDialog(ToolBaseParameter As BaseParameter, tempBaseParameter As BaseParameter, ToolSegData() As PatternSelectData, HXSSegData() As PatternSelectData, PatternSelectOpenType As L5A_DataStep.PatternSelectType, ByRef ToolPtn As System.Collections.Generic.List(Of Boolean), hashTable As Hashtable, DialogOwner As System.Windows.Forms.Form, Optional ByRef TempPtn As System.Collections.Generic.List(Of Boolean) = Nothing, Optional NokoriSeg As Integer = -1) As DialogResult

    Function GetDispMenuPTNParameter(menuName As String, a_ptnno As Integer, a_segno As Integer, DLLVerson As String, skipFlg As Boolean) As IL5A_PAR.ParameterInfomation()

    ''' <summary>
    ''' ParaInfo is passed ByRef, so the implementer may replace the whole array rather than only
    ''' fill its entries.
    ''' </summary>
    Sub SetPtnParamInfoData(ByRef ParaInfo() As IL5A_PAR.ParameterInfomation, a_ptnno As Integer, a_segno As Integer, DLLVersion As String)

    Function DeletePattern(PtnNo As Integer, IsShowMSG As Boolean) As Boolean

    Function GetPTNBaseParameter(DLLVerson As String, Optional dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As BaseParameter

    Function GetSegmentData(DLLVersion As String, Optional dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As PatternSelectData()

    Function GetPatternCSVData(PatternNo As Integer, L5A_DataStep As L5A_DataStep, DLLVersion As String) As System.Text.StringBuilder

    Sub EditMenu_DropDownOpening(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Checks a segment count against a limit for one of the MaxSegCheckType operations; SegNo and
    ''' copySegNo default to 0.
    ''' </summary>
    Function CheckOneSegNum(MaxSegType As MaxSegCheckType, iPtnNo As Integer, setSegNum As Integer, Optional SegNo As Integer = 0, Optional copySegNo As Integer = 0) As Boolean

    ''' <summary>
    ''' Companion check driven by SegCheckType. The pattern number defaults to 1 and the insert
    ''' count and temporary maximum default to 0.
    ''' </summary>
    Function CheckOnePatternSegNum(type As SegCheckType, setSegNum As Integer, Optional iPtnNo As Integer = 1, Optional ByVal iInsertSegNum As Integer = 0, Optional ByVal tempMaxPtn As Integer = 0) As Boolean

    Event Modified()

    ''' <summary>
    ''' Values run from MakePattern = 0 to FullDownload = 9, and ADD_PATTERN takes the next value,
    ''' 10. Every name after it is an alias with the same value as an earlier member, so a switch on
    ''' this enum cannot tell an alias from its original.
    ''' </summary>
    Enum MaxSegCheckType
        MakePattern
        PatternCopy
        InsertSegment
        OnePatternRead
        AllPatternRead
        OnePatternUpload
        AllPatternUpload
        OnePatternDownload
        AllPatternDownload
        FullDownload
        ' Names the step editor (part 002) uses.
        ADD_PATTERN
        ''' <summary>
        ''' Because aliases share values, ToString on such a value may return either name; compare
        ''' values, not names.
        ''' </summary>
        ADD = MakePattern
        SEGTOTAL = PatternCopy
        LOAD_PATTERN_OTHER = OnePatternRead
        EEPROM_LARGE = AllPatternRead
        DOWNLOAD_PATTERN_OTHER = OnePatternUpload
        LOAD_PATTERN_ALL_OTHER = AllPatternUpload
        DOWNLOAD_PATTERN_ALL = OnePatternDownload
        DOWNLOAD_PATTERN_ALL_OTHER = AllPatternDownload
    End Enum

    ''' <summary>
    ''' InsertSegment = 0 through AllDownload = 8. The six names after AllDownload reuse those
    ''' values; for example, LOAD_PATTERN equals OnePatternRead (1).
    ''' </summary>
    Enum SegCheckType
        InsertSegment
        OnePatternRead
        AllPatternRead
        OnePatternUpload
        AllPatternUpload
        AllUpload
        OnePatternDownload
        AllPatternDownload
        AllDownload
        ' Names the step editor (part 002) uses.
        LOAD_PATTERN = OnePatternRead
        LOAD_PATTERN_INCLUDE_SEG0 = AllPatternRead
        UPLOAD_PATTERN = OnePatternUpload
        LOAD_PATTERN_OTHER = AllPatternUpload
        DOWNLOAD_PATTERN_ALL = OnePatternDownload
        DOWNLOAD_PATTERN = AllPatternDownload
    End Enum

    ''' <summary>
    ''' Container for every pattern being edited. PatternDatas holds the patterns and PatternNum a
    ''' list of pattern numbers; both are written out by Save.
    ''' </summary>
    Class L5A_DataStep
        Implements ICloneable
        ''' <summary>
        ''' After Initialize this list holds a single entry, 1.
        ''' </summary>
        Private _patternnum As List(Of Integer)
        Private _modified As Boolean

        ''' <summary>
        ''' XmlIgnore keeps the flag out of Save. Load never assigns it, so loading a file leaves
        ''' the current flag as it was.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()>
        Property Modified As Boolean
            Set(value As Boolean)
                _modified = value
            End Set
            Get
                Return _modified
            End Get
        End Property

        Property PatternNum As List(Of Integer)
            Get
                Return _patternnum
            End Get
            Set(ByVal value As List(Of Integer))
                _patternnum = value
            End Set
        End Property

        ''' <summary>
        ''' Patterns are looked up by their PTN_No, never by array position.
        ''' </summary>
        Private _patterndata As PatternData()
        Property PatternDatas As PatternData()
            Get
                Return _patterndata
            End Get
            Set(ByVal value As PatternData())
                _patterndata = value
            End Set
        End Property


        ''' <summary>
        ''' Starts with one default PatternData and PatternNum = {1}.
        ''' </summary>
        Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Makes a deep copy: each PatternData is cloned, the pattern-number list is rebuilt
        ''' element by element and the Modified flag is carried over. _patterndata must not be
        ''' Nothing here.
        ''' </summary>
        Function Clone() As Object Implements ICloneable.Clone
            Dim copyData As New L5A_DataStep

            ' ReDim replaces the single default pattern that the copy's constructor created.
            ReDim copyData.PatternDatas(_patterndata.Length - 1)
            For i As Integer = 0 To _patterndata.Length - 1
                copyData.PatternDatas(i) = CType(_patterndata(i).Clone, PatternData)
            Next

            ' The copy's constructor has already put 1 in the list. Without Clear the copy would
            ' start with an extra 1, for example {1, 1, 3} instead of {1, 3}.
            copyData.PatternNum.Clear()
            For i As Integer = 0 To PatternNum.Count - 1
                copyData.PatternNum.Add(PatternNum(i))
            Next

            copyData._modified = Me._modified

            Return copyData
        End Function
        ''' <summary>
        ''' Compares one pattern of this data (the tool side) with one pattern of compareData. It
        ''' checks the name first, then pattern-level parameters, the used segment count, and
        ''' finally the parameters of each segment both sides use. Every difference becomes a row in
        ''' errorList, and the result is False if any row was added or the selection dialog was
        ''' cancelled.
        ''' </summary>
        Function Compare(ByVal compareData As L5A_DataStep, ToolBaseParameter As BaseParameter, tempBaseParameter As BaseParameter, ToolSegData As PatternSelectData(), TempSegData As PatternSelectData(), errorList As IL5A_Host.ErrorList, Host As IL5A_Host, WorkParaVer As String, IsFileCompare As Boolean, ToolSelectNo As Integer(), TempSelectNo As Integer(), TempSystemData As IL5A_Host.L5A_DataSystem, PatternSelectOpenType As PatternSelectType) As Boolean
            Dim flgstate As Boolean = True
            Dim NextflgCheck As Boolean = True
            Dim TempParaID As Integer = 0
            Dim ParaCnt As Integer = 1
            ' These two-slot arrays are shared with every AddErrorList call in this comparison.
            ' Slot 0 holds the last PNO_PTN_SSP1 value or a carried-forward PNO_SEG_TSP value, and
            ' slot 1 holds the latest PNO_SEG_TSP value.
            Dim CompareToolTSP() As String = New String(1) {}
            Dim CompareTempTSP() As String = New String(1) {}

            ' Row numbering continues after the rows already in the list; with 3 existing rows the
            ' first new row is numbered 4.
            If Not IsNothing(errorList.Items) Then
                ParaCnt = errorList.Items.Length + 1
            End If

            Dim dialogRet As DialogResult
            Dim ToolSelectedPtnNO() As Integer
            Dim TempSelectedPtnNO() As Integer
            ' A file comparison asks the user to pick the patterns through the host's dialog.
            ' Otherwise the caller's pattern numbers are used and the comparison always proceeds.
            If IsFileCompare Then
                Dim toolPtn As New List(Of Boolean)
                Dim tempPtn As New List(Of Boolean)

                dialogRet = Host.ShowPatternSelectDialog(ToolBaseParameter, tempBaseParameter, ToolSegData, TempSegData, PatternSelectOpenType, toolPtn, tempPtn, -1)
                ' Only element 0 of each selection is used below, so only the first selected
                ' pattern on each side is compared.
                ToolSelectedPtnNO = GetComparePtnNo(toolPtn)
                TempSelectedPtnNO = GetComparePtnNo(tempPtn)
            Else
                dialogRet = DialogResult.OK
                ToolSelectedPtnNO = ToolSelectNo
                TempSelectedPtnNO = TempSelectNo
            End If

            If dialogRet = DialogResult.OK Then


                ' Finds the array position of the chosen pattern number. The code below uses this
                ' index directly, so a matching pattern must exist on both sides.
                Dim WorkPtnIndex As Integer = -1
                For i As Integer = 0 To PatternDatas.Length - 1
                    If PatternDatas(i).PTN_No = ToolSelectedPtnNO(0) Then
                        WorkPtnIndex = i
                        Exit For
                    End If
                Next i

                Dim CompareToolPtnIndex As Integer = -1

                For i As Integer = 0 To compareData.PatternDatas.Length - 1
                    If compareData.PatternDatas(i).PTN_No = TempSelectedPtnNO(0) Then
                        CompareToolPtnIndex = i
                        Exit For
                    End If
                Next i


                ' The pattern name is compared as a string pseudo-parameter with segment -1, which
                ' shows as "-" in the segment column.
                Dim NoParaInfo As New IL5A_PAR.ParameterInfomation
                Dim ParaIndex As Integer

                NoParaInfo.ParaType = L5APARAMETERTYPE.TYPE_STR
                NoParaInfo.ParaMark = My.Resources.Resources.PATTERN_NAME
                If AddErrorList(ParaCnt, NoParaInfo, -1, PatternDatas(WorkPtnIndex).PTN_PNAME, compareData.PatternDatas(CompareToolPtnIndex).PTN_PNAME, errorList, NextflgCheck, Host, WorkParaVer, IsFileCompare, CompareToolTSP, CompareTempTSP, NoParaInfo) = False Then
                    flgstate = False
                End If

                'パターンレベルパラメータ
                For j As Integer = 0 To PatternDatas(WorkPtnIndex).PROG_STAT.paramInfo.Length - 1
                    TempParaID = 0
                    With PatternDatas(WorkPtnIndex).PROG_STAT
                        ' Parameters are paired by key name, not by position, so the two arrays
                        ' may differ in order or length. A key that only the tool side has
                        ' produces no row.
                        ParaIndex = -1
                        For i As Integer = 0 To compareData.PatternDatas(CompareToolPtnIndex).PROG_STAT.paramInfo.Length - 1
                            If .paramInfo(j).paraKeyName.Equals(compareData.PatternDatas(CompareToolPtnIndex).PROG_STAT.paramInfo(i).paraKeyName) Then
                                ParaIndex = i
                                Exit For
                            End If
                        Next i
                        If ParaIndex <> -1 Then
                            If AddErrorList(ParaCnt, .paramInfo(j), TempParaID, .paramInfo(j).ParaData, compareData.PatternDatas(CompareToolPtnIndex).PROG_STAT.paramInfo(ParaIndex).ParaData, errorList, NextflgCheck, Host, WorkParaVer, IsFileCompare, CompareToolTSP, CompareTempTSP, compareData.PatternDatas(CompareToolPtnIndex).PROG_STAT.paramInfo(ParaIndex)) = False Then
                                flgstate = False
                            End If
                        End If
                    End With
                Next j

                ' Picks which segment parameter marks a segment as used. When PNO_PROG_SEGT is
                ' "0", the key is PNO_SEG_TIME and 65535 marks an unused segment. Otherwise the
                ' key is PNO_SEG_TMRT and any value below 0 marks an unused segment.
                Dim pn_Light As String
                Dim BaseValue As Integer
                If ToolBaseParameter.Parameter("PNO_PROG_SEGT").ParaData.Equals(0.ToString) Then
                    pn_Light = "PNO_SEG_TIME"
                    BaseValue = 65535
                Else
                    pn_Light = "PNO_SEG_TMRT"
                    BaseValue = 0
                End If
                Dim SegParaInfo As New IL5A_PAR.ParameterInfomation
                ' Used segment count is the array length, minus one when the last segment is
                ' unused. For example, 5 segments whose last PNO_SEG_TIME is "65535" count as 4.
                ' The compare side is only reduced this way in a file comparison.
                Dim SegNum1 As Integer = compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG.Length
                Dim SegNum2 As Integer = _patterndata(WorkPtnIndex).PROG_SEG.Length

                If IsPatternON(_patterndata(WorkPtnIndex).PROG_SEG(_patterndata(WorkPtnIndex).PROG_SEG.Length - 1).paramInfo, pn_Light, BaseValue) = False Then
                    SegNum2 -= 1
                End If
                If IsFileCompare Then
                    If IsPatternON(compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG(compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG.Length - 1).paramInfo, pn_Light, BaseValue) = False Then
                        SegNum1 -= 1
                    End If
                End If
                SegParaInfo.ParaType = L5APARAMETERTYPE.TYPE_STR
                SegParaInfo.ParaMark = My.Resources.Resources.USE_SEGMENT_NUM

                ' The segment-count row compares the tool count (SegNum2) against the compare
                ' count (SegNum1).
                If AddErrorList(ParaCnt, SegParaInfo, -1, SegNum2.ToString, SegNum1.ToString, errorList, NextflgCheck, Host, WorkParaVer, IsFileCompare, CompareToolTSP, CompareTempTSP, SegParaInfo) = False Then
                    flgstate = False
                End If
                'セグメントデータチェック
                For j As Integer = 0 To _patterndata(WorkPtnIndex).PROG_SEG.Length - 1

                    ' Segment comparison stops at the first segment that either side does not use,
                    ' or when the compare side has no more segments. Only the shared run of used
                    ' segments from the start is compared.
                    If Not (IsPatternON(_patterndata(WorkPtnIndex).PROG_SEG(j).paramInfo, pn_Light, BaseValue)) Then
                        Exit For
                    End If
                    If j > compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG.Length - 1 Then
                        Exit For
                    End If
                    If Not (IsPatternON(compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG(j).paramInfo, pn_Light, BaseValue)) Then

                        Exit For
                    End If

                    With _patterndata(WorkPtnIndex).PROG_SEG(j)
                        For i As Integer = 0 To .paramInfo.Length - 1
                            Dim ParaIndex2 As Integer = -1
                            ' Within a segment, parameters are again paired by key name; a key
                            ' missing on the compare side is skipped.
                            For u As Integer = 0 To compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG(j).paramInfo.Length - 1
                                If .paramInfo(i).paraKeyName.Equals(compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG(j).paramInfo(u).paraKeyName) Then
                                    ParaIndex2 = u
                                    Exit For
                                End If
                            Next u
                            If Not ParaIndex2 = -1 Then
                                ' AddErrorList clears NextflgCheck when a PNO_SEG_PTY1..8 value
                                ' differs. The next paired parameter is then not compared, and the
                                ' flag is set back to True. Example: if PTY1 differs, the
                                ' following paired key is skipped silently and comparison resumes
                                ' after it.
                                If NextflgCheck Then
                                    ' VB evaluates And before Or, so this reads (TMRT mode And key
                                    ' is TIME) Or (TIME mode And key is TMRT). The timing
                                    ' parameter that pn_Light did not select is never compared.
                                    If pn_Light.Equals("PNO_SEG_TMRT") And .paramInfo(i).paraKeyName.Equals("PNO_SEG_TIME") Or pn_Light.Equals("PNO_SEG_TIME") And .paramInfo(i).paraKeyName.Equals("PNO_SEG_TMRT") Then
                                        ' 何もしない 
                                    Else
                                        ' Segment rows are numbered j + 1, so the first segment
                                        ' shows as 1.
                                        If AddErrorList(ParaCnt, .paramInfo(i), j + 1, .paramInfo(i).ParaData, compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG(j).paramInfo(ParaIndex2).ParaData, errorList, NextflgCheck, Host, WorkParaVer, IsFileCompare, CompareToolTSP, CompareTempTSP, compareData.PatternDatas(CompareToolPtnIndex).PROG_SEG(j).paramInfo(ParaIndex2)) = False Then
                                            flgstate = False
                                        End If
                                    End If
                                Else
                                    NextflgCheck = True
                                End If
                            End If
                        Next
                    End With
                Next j
            Else
                ' A cancelled selection dialog adds no rows but still reports a difference.
                flgstate = False
            End If
            Return flgstate
        End Function

        ''' <summary>
        ''' Tells whether a segment is in use. For PNO_SEG_TIME the segment is off when the value
        ''' text equals DefaultData, for example "65535". For any other key it is off when the value
        ''' is numerically below DefaultData; for example, PNO_SEG_TMRT "-1" against 0 gives False.
        ''' A missing key counts as in use, and CSng throws on text that is not a number.
        ''' </summary>
        Public Function IsPatternON(ParamInfo() As IL5A_PAR.ParameterInfomation, CheckParam As String, DefaultData As Integer) As Boolean
            Dim ret As Boolean = True
            For i As Integer = 0 To ParamInfo.Length - 1
                If ParamInfo(i).paraKeyName.Equals(CheckParam) Then
                    If CheckParam.Equals("PNO_SEG_TIME") Then
                        If ParamInfo(i).ParaData.Equals(DefaultData.ToString) Then
                            ret = False
                        End If

                    Else
                        If (CSng(ParamInfo(i).ParaData) < DefaultData) Then
                            ret = False
                        End If
                    End If
                    Exit For
                End If

            Next
            Return ret
        End Function
        ''' <summary>
        ''' Turns per-pattern flags into 1-based pattern numbers. For example, {False, True, True}
        ''' gives {2, 3}. If no flag is set the result is Nothing.
        ''' </summary>
        Private Function GetComparePtnNo(PtnNo As System.Collections.Generic.List(Of Boolean)) As Integer()
            Dim AddNum As Integer = 0
            Dim index As Integer = 1
            Dim SelectedPtn() As Integer = Nothing
            For Each flg As Boolean In PtnNo
                If flg Then
                    ReDim Preserve SelectedPtn(AddNum)
                    SelectedPtn(AddNum) = index
                    AddNum += 1
                End If
                index += 1
            Next
            Return SelectedPtn
        End Function

        ''' <summary>
        ''' Builds comparable display strings for one parameter and records a row when they differ.
        ''' Both raw values pass through the host's number conversion and are trimmed, then scaled
        ''' by decimal places, turned into selection text for combo and IF types, and run through
        ''' ProcessingDivision. HeaderIndex and FlgCheck are ByRef so the caller's row counter and
        ''' skip flag advance here.
        ''' </summary>
        Private Function AddErrorList(ByRef HeaderIndex As Integer, ToolParaInfo As IL5A_PAR.ParameterInfomation, SegNo As Integer, CompareFromData As String, CompareToData As String, errorList As IL5A_Host.ErrorList, ByRef FlgCheck As Boolean, Host As IL5A_Host, WorkParaVer As String, IsFileCompare As Boolean, ByRef CompareToolTSP() As String, ByRef CompareTempTSP() As String, TempParainfo As IL5A_PAR.ParameterInfomation) As Boolean

            ' A difference on any of these eight keys clears FlgCheck, making the caller skip the
            ' next paired parameter.
            Dim tspParam() As String = {"PNO_SEG_PTY1", "PNO_SEG_PTY2", "PNO_SEG_PTY3", "PNO_SEG_PTY4", "PNO_SEG_PTY5", "PNO_SEG_PTY6", "PNO_SEG_PTY7", "PNO_SEG_PTY8"}

            Dim ToolDatastr As String = Trim(Host.ExPeriodNumberToGlobalNumber(CompareFromData))
            Dim TempDatastr As String = Trim(Host.ExPeriodNumberToGlobalNumber(CompareToData))

            If ToolParaInfo.ParaType <> L5APARAMETERTYPE.TYPE_DI Then
                ' Stored integers are scaled by their decimal places. With ParaDecimalPoint = 2,
                ' "1234" becomes 12.34, and the format "0." padded to length 4, "0.00", gives
                ' "12.34". Double.Parse throws if the converted text is not a number.
                If ToolParaInfo.ParaDecimalPoint > 0 Then

                    Dim val As Double = Double.Parse(ToolDatastr)
                    Dim convertstr1 As String = "0.".PadRight(ToolParaInfo.ParaDecimalPoint + 2, "0"c)
                    val = val / (10 ^ ToolParaInfo.ParaDecimalPoint)
                    Dim val2 As Double = Math.Round(val, ToolParaInfo.ParaDecimalPoint)
                    ToolDatastr = val2.ToString(convertstr1)
                End If
            End If

            ' Outside a file comparison, the compare value is scaled with the tool's decimal
            ' places, except for PNO_SEG_TMRT, which uses the compare side's own decimal places.
            ' This branch has no TYPE_DI check, and a parameter with no key name is not scaled
            ' here.
            If Not IsFileCompare Then
                If Not IsNothing(ToolParaInfo.paraKeyName) Then
                    If Not ToolParaInfo.paraKeyName.Equals("PNO_SEG_TMRT") Then
                        If ToolParaInfo.ParaDecimalPoint > 0 Then

                            Dim val As Double = Double.Parse(TempDatastr)
                            Dim convertstr1 As String = "0.".PadRight(ToolParaInfo.ParaDecimalPoint + 2, "0"c)
                            val = val / (10 ^ ToolParaInfo.ParaDecimalPoint)
                            Dim val2 As Double = Math.Round(val, ToolParaInfo.ParaDecimalPoint)
                            TempDatastr = val2.ToString(convertstr1)
                        End If
                    ElseIf TempParainfo.ParaDecimalPoint > 0 Then

                        Dim val As Double = Double.Parse(TempDatastr)
                        Dim convertstr1 As String = "0.".PadRight(TempParainfo.ParaDecimalPoint + 2, "0"c)
                        val = val / (10 ^ TempParainfo.ParaDecimalPoint)
                        Dim val2 As Double = Math.Round(val, TempParainfo.ParaDecimalPoint)
                        TempDatastr = val2.ToString(convertstr1)
                    End If
                End If
            Else

                ' In a file comparison both sides use the tool's decimal places, and TYPE_DI
                ' values are left unscaled, as on the tool side.
                If Not ToolParaInfo.ParaType = L5APARAMETERTYPE.TYPE_DI Then
                    If ToolParaInfo.ParaDecimalPoint > 0 Then

                        Dim val As Double = Double.Parse(TempDatastr)
                        Dim convertstr1 As String = "0.".PadRight(ToolParaInfo.ParaDecimalPoint + 2, "0"c)
                        val = val / (10 ^ ToolParaInfo.ParaDecimalPoint)
                        Dim val2 As Double = Math.Round(val, ToolParaInfo.ParaDecimalPoint)
                        TempDatastr = val2.ToString(convertstr1)
                    End If
                End If
            End If


            'コンボボックス、チェックボックスの場合は取得処理をする
            If ToolParaInfo.ParaType = L5APARAMETERTYPE.TYPE_CMB Or ToolParaInfo.ParaType = L5APARAMETERTYPE.TYPE_IF Then
                ' Loads the selection items for this key into ToolParaInfo. Both values are then
                ' mapped through the same item list to their display text, so a difference shows
                ' as item names rather than numbers.
                Host.PTN_GetALLSelectionNamesByName(ToolParaInfo.paraKeyName, ToolParaInfo.ParaSelectItems, WorkParaVer, True, IL5A_Host.DLLType.None, 1, 1)
                Dim ParaIndex As Integer = ToolParaInfo.GetSelectionIndex(CInt(ToolDatastr))
                ToolDatastr = ToolParaInfo.ParaSelectItems(ParaIndex).DispItem
                ToolDatastr = LL50ACommon.GetSeletionDispString(ToolParaInfo.ParaSelectItems(ParaIndex).Item, ToolDatastr)
                ParaIndex = ToolParaInfo.GetSelectionIndex(CInt(TempDatastr))
                TempDatastr = ToolParaInfo.ParaSelectItems(ParaIndex).DispItem
                TempDatastr = LL50ACommon.GetSeletionDispString(ToolParaInfo.ParaSelectItems(ParaIndex).Item, TempDatastr)
            End If

            ' Parameters built without a key name, such as the name and segment-count rows, skip
            ' all key-based handling. PNO_PTN_SSP1 is compared before any segment, so its raw
            ' value is in slot 0 before the first PNO_SEG_TSP fills slot 1.
            If Not IsNothing(ToolParaInfo.paraKeyName) Then
                If ToolParaInfo.paraKeyName.Equals("PNO_PTN_SSP1") = True Then
                    CompareToolTSP(0) = CompareFromData
                    CompareTempTSP(0) = CompareToData
                End If
                If ToolParaInfo.paraKeyName.Equals("PNO_SEG_TSP") = True Then
                    CompareToolTSP(1) = CompareFromData
                    CompareTempTSP(1) = CompareToData
                End If
            End If
            ' Bits 3 to 7 of ParaAttr give the division code. For example, ParaAttr 44 gives 44
            ' And 248 = 40, then 40 >> 3 = 5.
            Dim decval As Integer = (ToolParaInfo.ParaAttr And 248) >> 3

            ' Both strings go through the same division code so they remain comparable.
            Host.ProcessingDivision(decval, ToolDatastr, "", WorkParaVer, False, False)
            Host.ProcessingDivision(decval, TempDatastr, "", WorkParaVer, False, False)

            If Not IsNothing(ToolParaInfo.paraKeyName) Then
                ' For PNO_SEG_TMRT, division code 20 is also applied on each side whose stored
                ' slot 0 equals slot 1. Slot 0 then takes slot 1's value, so the next segment's
                ' check compares against this segment's TSP.
                If ToolParaInfo.paraKeyName.Equals("PNO_SEG_TMRT") Then
                    If CompareToolTSP(0).Equals(CompareToolTSP(1)) Then
                        Host.ProcessingDivision(20, ToolDatastr, "", WorkParaVer, False, False)

                    End If
                    If CompareTempTSP(0).Equals(CompareTempTSP(1)) Then
                        Host.ProcessingDivision(20, TempDatastr, "", WorkParaVer, False, False)
                    End If
                    CompareToolTSP(0) = CompareToolTSP(1)
                    CompareTempTSP(0) = CompareTempTSP(1)
                End If
            End If
            ' The final display strings are compared as plain, case-sensitive text.
            If Not ToolDatastr.Equals(TempDatastr) Then
                ' Row columns are: running number, parameter mark, segment ("-" for -1), tool
                ' value and compare value.
                Dim ErrorMSG(4) As String
                ' Array.Find returns Nothing when the key is not one of the PTY keys, which leaves
                ' FlgCheck unchanged.
                Dim tspstr As String = Array.Find(tspParam, Function(DATA) DATA.Equals(ToolParaInfo.paraKeyName))
                If Not IsNothing(tspstr) Then
                    FlgCheck = False
                End If
                ErrorMSG(0) = HeaderIndex.ToString
                ErrorMSG(1) = ToolParaInfo.ParaMark
                If SegNo = -1 Then
                    ErrorMSG(2) = "-"
                Else
                    ErrorMSG(2) = SegNo.ToString
                End If
                ErrorMSG(3) = ToolDatastr
                ErrorMSG(4) = TempDatastr

                errorList.Add(ErrorMSG)


                HeaderIndex += 1
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Returns False without touching the data when the file does not exist. Otherwise the file
        ''' is parsed into an XmlDocument, deserialized into a temporary L5A_DataStep, and its
        ''' patterns and pattern numbers are moved into this instance. Any exception gives False.
        ''' </summary>
        Function Load(ByVal Path As String) As Boolean
            If System.IO.File.Exists(Path) = False Then
                Return False
            End If

            ' ファイルが存在する場合の処理
            Dim sr As System.IO.StreamReader = Nothing
            Dim ret As Boolean
            Dim ImageL5AFile As L5A_DataStep = New L5A_DataStep
            Dim xmlSerializaer As Xml.Serialization.XmlSerializer
            Try

                Dim doc As Xml.XmlDocument = New Xml.XmlDocument
                ' With no resolver, external references in the file are not fetched.
                ' PreserveWhitespace keeps spaces inside values such as pattern names.
                doc.XmlResolver = Nothing
                doc.PreserveWhitespace = True
                'load
                doc.Load(Path)

                ' The serializer reads from the document's root element through an XmlNodeReader.
                Dim nread As New Xml.XmlNodeReader(doc.DocumentElement)
                xmlSerializaer = New Xml.Serialization.XmlSerializer(GetType(L5A_DataStep))

                ImageL5AFile = CType(xmlSerializaer.Deserialize(nread), L5A_DataStep)
                _patterndata = ImageL5AFile.PatternDatas

                _patternnum.Clear()
                ' Copying starts at index 1, so the first entry of the deserialized list is not
                ' carried over.
                For i As Integer = 1 To ImageL5AFile.PatternNum.Count - 1
                    _patternnum.Add(ImageL5AFile.PatternNum(i))
                Next

                ret = True
            Catch ex As Exception
                ret = False
            Finally
                If Not IsNothing(sr) Then
                    sr.Close()
                    sr.Dispose()
                End If
                xmlSerializaer = Nothing
                ImageL5AFile = Nothing
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Any existing file is deleted permanently first, then the whole object is written as XML.
        ''' If serialization fails, the result is False and the earlier file has already been
        ''' removed.
        ''' </summary>
        Function Save(ByVal Path As String) As Boolean
            If System.IO.File.Exists(Path) = True Then
                FileIO.FileSystem.DeleteFile(Path, _
                        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                        Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            End If

            ' ファイルが存在する場合の処理
            Dim xmlSerializaer As Xml.Serialization.XmlSerializer
            Dim sw As System.IO.StreamWriter = Nothing
            Dim ret As Boolean
            Try
                xmlSerializaer = New Xml.Serialization.XmlSerializer(GetType(L5A_DataStep))
                ' The writer is closed in Finally whether or not serialization succeeds.
                sw = New System.IO.StreamWriter(Path)
                xmlSerializaer.Serialize(sw, Me)
                ret = True
            Catch ex As Exception
                ret = False
            Finally
                If Not IsNothing(sw) Then
                    sw.Close()
                End If
            End Try
            Return ret
        End Function
        Sub Copy(sourceIndex As Integer, destinationIndex As Integer)
        End Sub
        ''' <summary>
        ''' Resets to one default PatternData, PatternNum = {1} and Modified = False.
        ''' </summary>
        Sub Initialize()
            _modified = False

            ReDim _patterndata(0)
            For i As Integer = 0 To _patterndata.Length - 1
                _patterndata(i) = New PatternData
            Next

            _patternnum = New List(Of Integer)
            _patternnum.Add(1)
        End Sub
        ''' <summary>
        ''' Uses the runtime type name, giving "L5A_DataStep.xml" for this class.
        ''' </summary>
        Function GetFileName() As String
            Return Me.GetType.Name & ".xml"
        End Function

        ''' <summary>
        ''' Saves one pattern chosen through a save dialog. When no pattern has PatternNo, index
        ''' stays 0 and the first pattern is the one saved. Returns False if the pattern has no
        ''' parameters or the dialog is cancelled.
        ''' </summary>
        Function SavePattern_One(PatternNo As Integer, IsUP5 As Boolean, PatternFolder As String) As Boolean
            Dim PtnstrFilter As String

            Dim Ret As Boolean = False
            Dim index As Integer = 0

            For i As Integer = 0 To _patterndata.Count - 1

                If _patterndata(i).PTN_No = PatternNo Then
                    index = i
                    Exit For
                End If
            Next

            If IsNothing(_patterndata(index)) Then
                Return False
            End If
            If IsNothing(_patterndata(index).PROG_STAT.paramInfo) Then
                Return False
            End If


            ' IsUP5 chooses between the two filter strings from resources. FilterIndex is 1-based,
            ' so 2 preselects the second entry of the filter.
            PtnstrFilter = My.Resources.FILEDIALOG_FILTER_PTN5
            If IsUP5 = False Then
                PtnstrFilter = My.Resources.FILEDIALOG_FILTER_PTN3
            End If
            Dim dialog As New Windows.Forms.SaveFileDialog
            dialog.InitialDirectory = PatternFolder
            dialog.Filter = PtnstrFilter
            dialog.FilterIndex = 2
            dialog.RestoreDirectory = True
            If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Ret = _patterndata(index).Save(dialog.FileName)
            End If

            Return Ret
        End Function

        ''' <summary>
        ''' sPath(i) pairs with setPtnNo(i), so setPtnNo needs at least as many entries as sPath. A
        ''' number with no matching pattern is skipped silently, the first failed save returns
        ''' False, and a Nothing path list returns True.
        ''' </summary>
        Function SavePattern(sPath As String(), setPtnNo() As Integer) As Boolean
            If Not IsNothing(sPath) Then
                For i = 0 To sPath.Count - 1
                    For j = 0 To _patterndata.Count - 1
                        If _patterndata(j).PTN_No = setPtnNo(i) Then
                            If _patterndata(j).Save(sPath(i)) = False Then
                                Return False
                            End If
                            Exit For

                        End If
                    Next
                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' Loads one PatternData per file and stores the i-th result at index i, with PTN_No set
        ''' from setPtnNo(i). ReDim Preserve sets the array length to i + 1 each time, so loading 2
        ''' files leaves 2 patterns even if there were 10 before. A failed file adds an error row
        ''' and makes the result False.
        ''' </summary>
        Function LoadPattern(sPath As String(), setPtnNo() As Integer, iHost As IL5A_Host, PARA_VER As String, ByRef ErrorList As IL5A_Host.ErrorList) As Boolean
            Dim ListIndex As Integer

            Dim ReadSuccess As Boolean = True
            ListIndex = 0
            If Not IsNothing(sPath) Then
                For i = 0 To sPath.Count - 1


                    Dim work1 As New PatternData
                    Dim OneFileReadSuccess As Boolean = True
                    If work1.Load(sPath(i)) = False Then
                        Dim ErrListItem(4) As String
                        Dim ListCnt As Integer
                        ' Error rows are numbered after the existing rows, and columns 1 and 2
                        ' carry the pattern number and "-".
                        If IsNothing(ErrorList.Items) Then
                            ListCnt = 1
                        Else
                            ListCnt = ErrorList.Items.Count + 1
                        End If

                        ErrListItem(0) = ListCnt.ToString
                        ErrListItem(1) = setPtnNo(i).ToString
                        ErrListItem(2) = "-"
                        ErrListItem(3) = My.Resources.ERRLIST_F_COL5
                        ErrListItem(4) = My.Resources.ERRLIST_F_COL6.Replace("@FileName@", IO.Path.GetFileName(sPath(i)))
                        ErrorList.Add(ErrListItem)

                        ReadSuccess = False
                        OneFileReadSuccess = False
                    End If

                    If OneFileReadSuccess Then
                        work1.PTN_No = setPtnNo(i)
                        ReDim Preserve _patterndata(i)
                        _patterndata(i) = work1
                    End If
                Next
            End If
            Return ReadSuccess
        End Function
        ''' <summary>
        ''' Builds the pattern list for selection dialogs. The array size is the SegNum value after
        ''' the GetPTN_USE call, and each pattern is stored at PTN_No - 1, so every PTN_No must lie
        ''' between 1 and that size. Nothing entries are skipped.
        ''' </summary>
        Function makePaternSelectData(iHost As IL5A_Host, PARA_VER As String) As PatternSelectData()

            Dim SegNum As Integer = 0
            iHost.GetPTN_USE(PARA_VER, SegNum, 0)
            Dim PtnSelData(SegNum - 1) As PatternSelectData
            Dim SegParaIndex As Integer

            For i = 0 To _patterndata.Count - 1
                Dim PtnInfoData As PatternData
                Dim PtnInfoDataSegIndex As Integer
                PtnInfoData = _patterndata(i)

                If PtnInfoData Is Nothing Then
                    Continue For
                End If
                PtnInfoDataSegIndex = 0

                ' Finds the PNO_SEG_TIME position in the first segment and reuses it for the last
                ' segment. If the key is absent, position 0 is used.
                For Di As Integer = 0 To PtnInfoData.PROG_SEG(0).paramInfo.Count - 1
                    If PtnInfoData.PROG_SEG(0).paramInfo(Di).paraKeyName.Equals("PNO_SEG_TIME") Then
                        PtnInfoDataSegIndex = Di
                        Exit For
                    End If

                Next


                PtnSelData(PtnInfoData.PTN_No - 1).PatternName = PtnInfoData.PTN_PNAME
                SegParaIndex = PtnInfoData.PROG_SEG.Count - 1
                ' "65535" in the last segment means it is unused. With 3 segments that gives 2,
                ' otherwise 3.
                If PtnInfoData.PROG_SEG(SegParaIndex).paramInfo(PtnInfoDataSegIndex).ParaData = "65535" Then
                    PtnSelData(PtnInfoData.PTN_No - 1).SegNum = SegParaIndex
                Else
                    PtnSelData(PtnInfoData.PTN_No - 1).SegNum = SegParaIndex + 1
                End If
            Next


            Return PtnSelData
        End Function

        ''' <summary>
        ''' OnePatternFileSave = 0 through ComparePatternFile_Kobetsu = 18, and TRENDCOMPARE = 19.
        ''' The names after it are aliases; PAINT_PTN and PAINT both equal PrintPattern (7).
        ''' </summary>
        Enum PatternSelectType
            OnePatternFileSave
            OnePatternFileRead
            AllPatternFileSave
            AllPatternFileRead
            ComparePatternFile
            CSVPatternFileSave
            CSVPatternFileSaveALL
            PrintPattern
            PrintPreviewPattern
            AddPattern
            DelPattern
            CopyPattern
            OneUploadPattern
            AllUploadPattern
            OneDownloadPattern
            AllDownloadPattern
            ComparePatternLL50A
            DelPatternLL50A
            ComparePatternFile_Kobetsu
            ' Names the pattern select dialog (part 002) uses.
            TRENDCOMPARE
            FILESAVE = OnePatternFileSave
            FILEREAD = OnePatternFileRead
            ALL_FILESAVE = AllPatternFileSave
            ALL_FILEREAD = AllPatternFileRead
            COMPARE = ComparePatternFile
            CSVFILESAVE = CSVPatternFileSave
            PAINT_PTN = PrintPattern
            PAINT = PrintPattern
            PREVIEW = PrintPreviewPattern
            ADD = AddPattern
            PtnSelCheck = AddPattern
            DEL = DelPattern
            PtnSelDelete = DelPattern
            COPY = CopyPattern
            PtnSelCopy = CopyPattern
            OneUPLOAD = OneUploadPattern
            UPLOAD = AllUploadPattern
            OneDOWNLOAD = OneDownloadPattern
            DOWNLOAD = AllDownloadPattern
            ComPareUploadPattern = ComparePatternLL50A
            DEL_LL50A = DelPatternLL50A

        End Enum

    End Class

    ''' <summary>
    ''' Display settings. The colours are held as Color values but exposed as ARGB integers, which
    ''' XmlSerializer writes as plain numbers.
    ''' </summary>
    Class PatternSettings

        Private _timeColor As Drawing.Color
        Private _line1Color As Drawing.Color
        Private _line2Color As Drawing.Color
        Private _backColor As Drawing.Color

        ''' <summary>
        ''' FromArgb keeps the alpha byte, so a value read back from ToArgb gives the same colour.
        ''' </summary>
        Property TimeEventColor As Integer
            Get
                Return _timeColor.ToArgb
            End Get
            Set(value As Integer)
                _timeColor = System.Drawing.Color.FromArgb(value)
            End Set
        End Property
        Property Line1Color As Integer
            Get
                Return _line1Color.ToArgb
            End Get
            Set(value As Integer)
                _line1Color = System.Drawing.Color.FromArgb(value)
            End Set
        End Property
        Property Line2Color As Integer
            Get
                Return _line2Color.ToArgb
            End Get
            Set(value As Integer)
                _line2Color = System.Drawing.Color.FromArgb(value)
            End Set
        End Property
        Property BackColor As Integer
            Get
                Return _backColor.ToArgb
            End Get
            Set(value As Integer)
                _backColor = System.Drawing.Color.FromArgb(value)
            End Set
        End Property

        Private _pveventVisible As Boolean
        Property PVEventVisible As Boolean
            Get
                Return _pveventVisible
            End Get
            Set(value As Boolean)
                _pveventVisible = value
            End Set
        End Property

        Private _timeeventVisible As Boolean
        Property TimeEventVisible As Boolean
            Get
                Return _timeeventVisible
            End Get
            Set(value As Boolean)
                _timeeventVisible = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults: blue time events, black and green lines, white background, and both event
        ''' kinds visible.
        ''' </summary>
        Sub Initialize()
            TimeEventColor = Drawing.Color.Blue.ToArgb
            Line1Color = Drawing.Color.Black.ToArgb
            Line2Color = Drawing.Color.Green.ToArgb
            BackColor = Drawing.Color.White.ToArgb
            PVEventVisible = True
            TimeEventVisible = True
        End Sub
        Sub New()
            Initialize()
        End Sub

    End Class

    ''' <summary>
    ''' Fixed set of 13 pattern-wide parameters, one per key listed in the constructor. Entries are
    ''' found by key name with a linear search.
    ''' </summary>
    Class BaseParameter
        Implements ICloneable

        Private _paramInfo() As IL5A_PAR.ParameterInfomation
        Private _keynames() As String

        ''' <summary>
        ''' Returns the internal array itself, so a caller that edits it changes this object's key
        ''' list.
        ''' </summary>
        ReadOnly Property KeyNames() As String()
            Get
                Return _keynames
            End Get
        End Property

        ''' <summary>
        ''' When no key matches, the getter returns p still at its Nothing initializer and the
        ''' setter changes nothing.
        ''' </summary>
        Property Parameter(ByVal KeyName As String) As IL5A_PAR.ParameterInfomation
            Get
                Dim p As IL5A_PAR.ParameterInfomation = Nothing
                For i As Integer = 0 To _paramInfo.Count - 1
                    If _paramInfo(i).paraKeyName.Equals(KeyName) Then
                        p = _paramInfo(i)
                        Exit For
                    End If
                Next
                Return p
            End Get
            Set(ByVal value As IL5A_PAR.ParameterInfomation)
                For i As Integer = 0 To _paramInfo.Count - 1
                    If _paramInfo(i).paraKeyName.Equals(KeyName) Then
                        _paramInfo(i) = value
                        Exit For
                    End If
                Next
            End Set
        End Property


        Property Parameter() As IL5A_PAR.ParameterInfomation()
            Get
                Return _paramInfo
            End Get
            Set(ByVal value As IL5A_PAR.ParameterInfomation())
                _paramInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Creates one entry per key with only paraKeyName set. _keynames must already be assigned,
        ''' which the constructor does first.
        ''' </summary>
        Private Sub Initialize()
            ReDim _paramInfo(_keynames.Count - 1)
            For i As Integer = 0 To _paramInfo.Count - 1
                _paramInfo(i) = New IL5A_PAR.ParameterInfomation
                _paramInfo(i).paraKeyName = _keynames(i)
            Next
        End Sub
        ''' <summary>
        ''' The new BaseParameter starts with 13 blank entries, which are then replaced by clones of
        ''' this object's entries. If _paramInfo is Nothing, those blank entries stay.
        ''' </summary>
        Function Clone() As Object Implements ICloneable.Clone
            Dim objCopy As New BaseParameter
            If Not IsNothing(_paramInfo) Then


                ReDim objCopy._paramInfo(UBound(_paramInfo))
                For i As Integer = 0 To UBound(_paramInfo)
                    objCopy._paramInfo(i) = New IL5A_PAR.ParameterInfomation
                    objCopy._paramInfo(i) = CType(_paramInfo(i).Clone(), IL5A_PAR.ParameterInfomation)
                Next
            End If
            Return objCopy
        End Function
        ''' <summary>
        ''' True when both sides hold the same PNO_SYS_PROG text; the comparison is on strings, not
        ''' numbers.
        ''' </summary>
        Public Function checkSYS_PROG(tempBase As BaseParameter) As Boolean
            Return Me.Parameter("PNO_SYS_PROG").ParaData.Equals(tempBase.Parameter("PNO_SYS_PROG").ParaData)
        End Function

        Sub New()
            _keynames = New String() _
                {
                 "PNO_SYS_MODEL",
                 "PNO_SYS_PROG",
                 "PNO_PARA_VER",
                 "PNO_PROG_SEGT",
                 "PNO_PV_DP_L1",
                 "PNO_PV_RH_L1",
                 "PNO_PV_RL_L1",
                 "PNO_PV_DP_L2",
                 "PNO_PV_RH_L2",
                 "PNO_PV_RL_L2",
                 "PNO_PRG_PTN2_TRA",
                 "PNO_ZON_L1",
                 "PNO_PROG_TMU"}
            Initialize()
        End Sub
    End Class

    ''' <summary>
    ''' One segment's parameters. The public array starts as Nothing, and Clone copies each entry or
    ''' leaves Nothing as Nothing.
    ''' </summary>
    Class DataSEG
        Implements ICloneable

        Sub New()
            Initialize()
        End Sub

        Public paramInfo() As IL5A_PAR.ParameterInfomation

        Private Sub Initialize()
            paramInfo = Nothing
        End Sub

        Function Clone() As Object Implements ICloneable.Clone
            Dim objCopy As New DataSEG
            If Not IsNothing(paramInfo) Then
                ReDim objCopy.paramInfo(UBound(paramInfo))

                For i As Integer = 0 To UBound(paramInfo)
                    objCopy.paramInfo(i) = New IL5A_PAR.ParameterInfomation
                    objCopy.paramInfo(i) = CType(paramInfo(i).Clone(), IL5A_PAR.ParameterInfomation)
                Next
            End If
            Return objCopy
        End Function
        Function Compare(compareData As DataSEG, errorList As IL5A_Host.ErrorList) As Boolean

        End Function

    End Class

    ''' <summary>
    ''' Pattern-level parameters, with the same start-as-Nothing and deep-copy rules as DataSEG.
    ''' </summary>
    Class DataSTAT
        Implements ICloneable

        Sub New()
            Initialize()
        End Sub
        Public paramInfo() As IL5A_PAR.ParameterInfomation

        Private Sub Initialize()
            paramInfo = Nothing
        End Sub

        Function Clone() As Object Implements ICloneable.Clone
            Dim objCopy As New DataSTAT
            If Not IsNothing(paramInfo) Then
                ReDim objCopy.paramInfo(UBound(paramInfo))

                For i As Integer = 0 To UBound(paramInfo)
                    objCopy.paramInfo(i) = New IL5A_PAR.ParameterInfomation
                    objCopy.paramInfo(i) = CType(paramInfo(i).Clone(), IL5A_PAR.ParameterInfomation)
                Next
            End If
            Return objCopy
        End Function
        Function Compare(compareData As DataSTAT, errorList As IL5A_Host.ErrorList) As Boolean

        End Function

    End Class

    ''' <summary>
    ''' One pattern: name, number, locale ID, pattern-level parameters, segments and base
    ''' parameters. A new instance is named "NO NAME", is number 1 and has one empty segment.
    ''' </summary>
    Class PatternData
        Implements ICloneable
        Private Const DEFAULT_PROG_PT_NAME As String = "NO NAME"

        Private _PTN_PNAME As String
        Private _PTN_No As Integer
        Private _localeID As Integer
        Private _PROG_SEG() As DataSEG
        Private _PROG_STAT As DataSTAT
        Private _baseParameter As BaseParameter

        Property PTN_PNAME() As String
            Get
                Return _PTN_PNAME
            End Get
            Set(ByVal value As String)
                _PTN_PNAME = value
            End Set
        End Property
        Property PTN_No() As Integer
            Get
                Return _PTN_No
            End Get
            Set(ByVal value As Integer)
                _PTN_No = value
            End Set
        End Property
        Property LocaleID() As Integer
            Get
                Return _localeID
            End Get
            Set(ByVal value As Integer)
                _localeID = value
            End Set
        End Property
        Property BaseParameter() As BaseParameter
            Get
                Return _baseParameter
            End Get
            Set(ByVal value As BaseParameter)
                _baseParameter = value
            End Set
        End Property
        Property PROG_STAT() As DataSTAT
            Get
                Return _PROG_STAT
            End Get
            Set(ByVal value As DataSTAT)
                _PROG_STAT = value
            End Set
        End Property
        Property PROG_SEG() As DataSEG()
            Get
                Return _PROG_SEG
            End Get
            Set(ByVal value As DataSEG())
                _PROG_SEG = value
            End Set
        End Property

        ''' <summary>
        ''' _PROG_STAT and _baseParameter must not be Nothing. If _PROG_SEG is Nothing, the copy
        ''' keeps the one empty segment its constructor made.
        ''' </summary>
        Function Clone() As Object Implements ICloneable.Clone
            Dim objCopy As New PatternData

            objCopy.PTN_PNAME = _PTN_PNAME

            If Not IsNothing(_PROG_SEG) Then
                ReDim objCopy.PROG_SEG(_PROG_SEG.Length - 1)

                For i As Integer = 0 To objCopy.PROG_SEG.Length - 1
                    objCopy.PROG_SEG(i) = CType(_PROG_SEG(i).Clone(), DataSEG)
                Next
            End If

            objCopy.PROG_STAT = CType(_PROG_STAT.Clone, DataSTAT)
            objCopy.BaseParameter = CType(_baseParameter.Clone(), BaseParameter)
            objCopy.LocaleID = _localeID
            objCopy.PTN_No = _PTN_No
            Return objCopy
        End Function
        Public Function Compare(compareData As PatternData, errorList As IL5A_Host.ErrorList) As Boolean

        End Function

        Sub New()
            Initialize()
        End Sub
        Sub Initialize()
            PTN_PNAME = DEFAULT_PROG_PT_NAME
            PTN_No = 1
            ReDim _PROG_SEG(0)
            For i As Integer = 0 To _PROG_SEG.Length - 1
                _PROG_SEG(i) = New DataSEG
            Next
            _PROG_STAT = New DataSTAT
            _baseParameter = New BaseParameter
        End Sub
        ''' <summary>
        ''' Same permanent delete-then-serialize steps as L5A_DataStep.Save, but for a single
        ''' pattern.
        ''' </summary>
        Function Save(ByVal Path As String) As Boolean
            If System.IO.File.Exists(Path) = True Then
                FileIO.FileSystem.DeleteFile(Path, _
                        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                        Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            End If

            ' ファイルが存在する場合の処理
            Dim xmlSerializaer As Xml.Serialization.XmlSerializer
            Dim sw As System.IO.StreamWriter = Nothing
            Dim ret As Boolean
            Try
                xmlSerializaer = New Xml.Serialization.XmlSerializer(GetType(PatternData))

                sw = New System.IO.StreamWriter(Path)

                xmlSerializaer.Serialize(sw, Me)
                ret = True
            Catch ex As Exception
                ret = False
            Finally
                If Not IsNothing(sw) Then
                    sw.Close()
                End If
            End Try
            Return ret

        End Function
        ''' <summary>
        ''' Deserializes into a temporary PatternData and copies its six members onto this instance.
        ''' PTN_No comes from the file, which is why LoadPattern overwrites it afterwards.
        ''' </summary>
        Function Load(ByVal Path As String) As Boolean

            Dim fs As System.IO.FileStream = Nothing
            Dim ret As Boolean
            ret = False
            fs = New System.IO.FileStream(Path, System.IO.FileMode.Open)
            Try

                Dim ImagePatternFile As PatternData
                Dim xmlSerializaer As Xml.Serialization.XmlSerializer
                xmlSerializaer = New Xml.Serialization.XmlSerializer(GetType(PatternData))

                ImagePatternFile = CType(xmlSerializaer.Deserialize(fs), PatternData)

                PTN_PNAME = ImagePatternFile.PTN_PNAME
                PTN_No = ImagePatternFile.PTN_No
                LocaleID = ImagePatternFile.LocaleID
                Me.BaseParameter = ImagePatternFile.BaseParameter
                PROG_STAT = ImagePatternFile.PROG_STAT
                PROG_SEG = ImagePatternFile.PROG_SEG
                fs.Close()

                ret = True
            Catch ex As Exception
            Finally
                If Not IsNothing(fs) Then
                    fs.Close()
                End If
            End Try
            Return ret
        End Function
    End Class

End Interface
