' Stand-in host, not part of the product: the IL5A_Host members the step editor (part 002) uses
' (001 IL5A_Host.StepEditor.vb). Pattern and segment values live in the parameter table (PTN_* via part 005).
Partial Public Class Host

    Private Const SEG_TIME_UNUSED As String = "65535"

#Region "File menu for the step editor (save/open step data, pattern CSV, pattern print, print preview)"
    Private Sub Host_LoadStepMenus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If _target <> "STP" Then Return
        Dim items As ToolStripItem() = {
            New ToolStripMenuItem("&Save step data...", Nothing, AddressOf SaveStepData_Click) With {.Name = "SaveStepDataMenuItem"},
            New ToolStripMenuItem("&Open step data...", Nothing, AddressOf OpenStepData_Click) With {.Name = "OpenStepDataMenuItem"},
            New ToolStripMenuItem("Pattern &CSV...", Nothing, AddressOf PatternCsv_Click) With {.Name = "PatternCsvMenuItem"},
            New ToolStripMenuItem("&Print pattern...", Nothing, Sub() PrintPattern(False)) With {.Name = "PrintPatternMenuItem"},
            New ToolStripMenuItem("Print pre&view...", Nothing, Sub() PrintPattern(True)) With {.Name = "PrintPreviewPatternMenuItem"},
            New ToolStripSeparator()}
        For i As Integer = 0 To items.Length - 1
            FileMenu.DropDownItems.Insert(i, items(i))
        Next
        ' The editor's "All segments" item merges only onto a host item of the same text (MatchOnly).
        ViewMenu.DropDownItems.Insert(0, New ToolStripMenuItem("&All segments", Nothing, AddressOf ForwardToEditor_Click) With {.Name = "AllSegmentToolStripMenuItem"})
    End Sub

    ''' <summary>Clicks the active editor's menu item of the same name (its Click handler does the work).</summary>
    Private Sub ForwardToEditor_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim mine As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        If ActiveMdiChild Is Nothing Then Return
        ' the form's designer field (the merge has taken the item off the form's own menu strip)
        Dim field As Reflection.PropertyInfo = ActiveMdiChild.GetType().GetProperty(mine.Name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim found As ToolStripMenuItem = If(field Is Nothing, Nothing, TryCast(field.GetValue(ActiveMdiChild, Nothing), ToolStripMenuItem))
        If found Is Nothing Then Return
        found.PerformClick()
        mine.Checked = found.Checked
    End Sub

    ''' <summary>Writes &lt;STP&gt; holding the plug-in's step data (IXmlSerializable.WriteXml).</summary>
    Private Sub SaveStepData_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _stp Is Nothing Then Return
        SaveOrOpenData(New SaveFileDialog With {.FileName = New IL5A_STP.L5A_DataStep().GetFileName()}, "Step data",
                       Function(file)
                           Using writer As Xml.XmlWriter = Xml.XmlWriter.Create(file, New Xml.XmlWriterSettings With {.Indent = True})
                               writer.WriteStartElement("STP")
                               _stp.WriteXml(writer)
                               writer.WriteEndElement()
                           End Using
                           Return True
                       End Function)
    End Sub

    ''' <summary>Reads a file written by SaveStepData into the plug-in (IXmlSerializable.ReadXml).</summary>
    Private Sub OpenStepData_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _stp Is Nothing Then Return
        SaveOrOpenData(New OpenFileDialog, "Step data", Function(file)
                                                            Using reader As Xml.XmlReader = Xml.XmlReader.Create(file)
                                                                reader.MoveToContent()
                                                                _stp.ReadXml(reader)
                                                            End Using
                                                            Return True
                                                        End Function)
    End Sub

    ''' <summary>The patterns ticked in the plug-in's pattern select dialog, read from the table.</summary>
    Private Function SelectPatterns(ByVal type As IL5A_STP.L5A_DataStep.PatternSelectType) As IL5A_STP.L5A_DataStep
        Dim ticks As New List(Of Boolean)
        If _stp.ShowPatternSelectDialog(_stp.GetPTNBaseParameter(PARA_VER), Nothing, _stp.GetSegmentData(PARA_VER), Nothing, type, ticks, New Hashtable, Me) <> DialogResult.OK Then Return Nothing
        Dim menus As IL5A_PAR.MenuParameter() = GetAllMenuInfoByPTN(1, PARA_VER)
        Dim datas As New List(Of IL5A_STP.PatternData)
        For i As Integer = 0 To ticks.Count - 1
            If ticks(i) Then datas.Add(GetParaDataDLLBySteoOne(i + 1, menus, PARA_VER, True))
        Next
        If datas.Count = 0 Then Return Nothing
        Dim data As New IL5A_STP.L5A_DataStep
        data.PatternDatas = datas.ToArray()
        Return data
    End Function

    Private Sub PatternCsv_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _stp Is Nothing Then Return
        Dim data As IL5A_STP.L5A_DataStep = SelectPatterns(IL5A_STP.L5A_DataStep.PatternSelectType.CSVPatternFileSave)
        If data Is Nothing Then Return
        Dim ptn As Integer = data.PatternDatas(0).PTN_No
        Using dialog As New SaveFileDialog With {.Filter = "CSV (*.csv)|*.csv", .InitialDirectory = _folderInfo.CommonAppDataFolder, .FileName = "PTN" & ptn.ToString() & ".csv"}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            IO.File.WriteAllText(dialog.FileName, _stp.GetPatternCSVData(ptn, data, PARA_VER).ToString())
            ShowStatus("pattern CSV saved: " & dialog.FileName)
        End Using
    End Sub

    ''' <summary>Prints (printer chosen in the print dialog) or previews the ticked patterns (the plug-in draws each page below the host's title).</summary>
    Private Sub PrintPattern(ByVal preview As Boolean)
        If _stp Is Nothing Then Return
        Dim data As IL5A_STP.L5A_DataStep = SelectPatterns(IL5A_STP.L5A_DataStep.PatternSelectType.PrintPattern)
        If data Is Nothing Then Return
        PrintPages("Program pattern", AddressOf _stp.Print_Init, Sub(page) _stp.GetPrintPage(data, page, PrintTitle(page, "Program pattern"), page.MarginBounds.Bottom), preview)
    End Sub
#End Region

    ''' <summary>Segments in use: 1, 2, ... up to the first whose PNO_SEG_TIME is 65535.</summary>
    Public Function GetPTN_USE_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer) As Integer Implements IL5A_Host.GetPTN_USE_SEG
        Dim pno As Integer
        If Not PAR_GetParameterNoByName("PNO_SEG_TIME", pno, DLLVersion) Then Return 0
        Dim maxSeg As Integer = GetPTN_MAX_SEG(DLLVersion, PatternNo)
        For seg As Integer = 1 To maxSeg
            Dim time As String = String.Empty
            If Not PTN_GetParameter(pno, time, DLLVersion, IL5A_Host.DLLType.None, PatternNo, seg) OrElse time.Trim() = SEG_TIME_UNUSED Then Return seg - 1
        Next
        Return maxSeg
    End Function

    ''' <summary>Segments one pattern can hold: PNO_PRG_SEG_MAX, at most 99 (the table's segment numbers).</summary>
    Public Function GetPTN_MAX_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Integer Implements IL5A_Host.GetPTN_MAX_SEG
        Dim pno As Integer
        Dim data As String = String.Empty
        Dim value As Integer = 0
        If PAR_GetParameterNoByName("PNO_PRG_SEG_MAX", pno, DLLVersion, dllType) AndAlso PAR_GetParameter(pno, data, DLLVersion, dllType) Then
            Integer.TryParse(data.Trim(), value)
        End If
        Return Math.Min(Math.Max(value, 0), 99)
    End Function

    ''' <summary>
    ''' The table's pattern menus in order (sheets 1.., menus 1..): each with the keys of its
    ''' parameters (group by group, at the advanced display level).
    ''' </summary>
    Public Function GetAllMenuInfoByPTN(ByVal PatternNo As Integer, ByVal DLLVersion As String) As IL5A_PAR.MenuParameter() Implements IL5A_Host.GetAllMenuInfoByPTN
        Dim menus As New List(Of IL5A_PAR.MenuParameter)
        If _llp Is Nothing Then Return menus.ToArray()
        For sheet As Integer = 1 To 4
            For index As Integer = 1 To 16
                Dim menu As New IL5A_PAR.MenuParameter
                Dim paramNum, groupNum, firstNo, attr As Integer
                If Not _llp.PTN_GetMenuInfoByIndex(sheet, index, menu.MenuName, paramNum, groupNum, firstNo, attr, DLLVersion) Then Continue For
                menu.paramNo = firstNo
                menu.GroupNum = groupNum
                menu.MenuAttrib = attr
                Dim keys As New List(Of IL5A_PAR.ParameterInfomation)
                For group As Integer = 1 To groupNum
                    Dim screenIndex As Integer = 1
                    Dim paramIndex As Integer
                    Dim keyName As String = String.Empty
                    Dim keyAttr As Integer
                    While _llp.PTN_GetParaInfoByScreen(sheet, index, group, IL5A_Host.LEVL_PARAMETER.CONF_LEVL_ADVANCE, screenIndex, paramIndex, keyName, keyAttr, DLLVersion)
                        Dim key As New IL5A_PAR.ParameterInfomation
                        key.paraKeyName = keyName
                        key.paramNo = paramIndex
                        key.ParaAttr = keyAttr
                        keys.Add(key)
                        screenIndex += 1
                    End While
                Next
                menu.paraInfo = keys.ToArray()
                menus.Add(menu)
            Next
        Next
        Return menus.ToArray()
    End Function

    ''' <summary>
    ''' One pattern from the table: name, pattern parameters (menu 0, segment 1) and the segment
    ''' parameters (menu 1) of each segment in use (at least one), or of every segment.
    ''' </summary>
    Public Function GetParaDataDLLBySteoOne(ByVal PatternNo As Integer, ByVal menuPtn() As IL5A_PAR.MenuParameter, ByVal DLLVersion As String, ByVal UsedSegmentOnly As Boolean) As IL5A_STP.PatternData Implements IL5A_Host.GetParaDataDLLBySteoOne
        Dim data As New IL5A_STP.PatternData
        data.PTN_No = PatternNo
        Dim pno As Integer
        Dim name As String = String.Empty
        If PAR_GetParameterNoByName("PNO_PTN_PNAME", pno, DLLVersion) AndAlso PTN_GetParameter(pno, name, DLLVersion, IL5A_Host.DLLType.None, PatternNo, 1) Then
            data.PTN_PNAME = name.Trim()
        End If
        If menuPtn Is Nothing OrElse menuPtn.Length < 2 Then Return data

        data.PROG_STAT.paramInfo = ReadPatternParameters(menuPtn(0).paraInfo, PatternNo, 1, DLLVersion)
        Dim count As Integer = If(UsedSegmentOnly, Math.Max(GetPTN_USE_SEG(DLLVersion, PatternNo), 1), GetPTN_MAX_SEG(DLLVersion, PatternNo))
        ReDim data.PROG_SEG(count - 1)
        For seg As Integer = 1 To count
            data.PROG_SEG(seg - 1) = New IL5A_STP.DataSEG
            data.PROG_SEG(seg - 1).paramInfo = ReadPatternParameters(menuPtn(1).paraInfo, PatternNo, seg, DLLVersion)
        Next
        If _stp IsNot Nothing Then data.BaseParameter = _stp.GetPTNBaseParameter(DLLVersion)
        Return data
    End Function

    Private Function ReadPatternParameters(ByVal keys() As IL5A_PAR.ParameterInfomation, ByVal PatternNo As Integer, ByVal SegmentNo As Integer, ByVal DLLVersion As String) As IL5A_PAR.ParameterInfomation()
        Dim result As New List(Of IL5A_PAR.ParameterInfomation)
        For Each key As IL5A_PAR.ParameterInfomation In If(keys, New IL5A_PAR.ParameterInfomation() {})
            Dim para As IL5A_PAR.ParameterInfomation = DirectCast(key.Clone(), IL5A_PAR.ParameterInfomation)
            Dim upper, lower As Double
            PAR_GetParameterNoByName(para.paraKeyName, para.paramNo, DLLVersion)
            PAR_GetType(para.paramNo, para.ParaType, DLLVersion)
            PTN_GetParameterDetails(para.paramNo, para.ParaMark, para.ParaDispName, para.ParaData, para.ParaUnit, para.paraKeyName, para.ParaDCUName, upper, lower,
                                    0, 0, 0, 0, 0, 0, 0, 0, para.ParaAttr, DLLVersion, IL5A_Host.DLLType.None, PatternNo, SegmentNo)
            para.ParaData = If(para.ParaData, String.Empty).Trim()
            para.ParaUpper = upper.ToString(Globalization.CultureInfo.InvariantCulture)
            para.ParaLower = lower.ToString(Globalization.CultureInfo.InvariantCulture)
            PTN_GetDPReal(para.paramNo, para.ParaDecimalPoint, DLLVersion, IL5A_Host.DLLType.None, PatternNo, SegmentNo)
            result.Add(para)
        Next
        Return result.ToArray()
    End Function

    ''' <summary>Display styles 4 (seconds) and 20 (minutes.seconds) are times.</summary>
    Public Function IsTimeFormat(ByVal DispStyle As Integer) As Boolean Implements IL5A_Host.IsTimeFormat
        Return DispStyle = 4 OrElse DispStyle = 20
    End Function

    ''' <summary>
    ''' Times are shown as minutes.seconds ("2.05" is 2 min 5 s). Normalizes a value whose
    ''' seconds part reached 60 ("2.75" -> "3.15"); Value and Result both get the text.
    ''' </summary>
    Public Sub TimeFormatChange(ByVal DispStyle As Integer, ByRef Value As String, ByRef Result As String, ByVal IsInput As Boolean) Implements IL5A_Host.TimeFormatChange
        Dim number As Double
        If Not Double.TryParse(If(Value, String.Empty).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, number) Then
            Result = Value
            Return
        End If
        Dim sign As Integer = If(number < 0, -1, 1)
        number = Math.Abs(number)
        Dim minutes As Long = CLng(Math.Floor(number))
        Dim seconds As Long = CLng(Math.Round((number - minutes) * 100))
        minutes += seconds \ 60
        seconds = seconds Mod 60
        Value = (sign * (minutes + seconds / 100.0)).ToString(If(seconds = 0 AndAlso number = Math.Floor(number), "0", "0.00"), Globalization.CultureInfo.InvariantCulture)
        Result = Value
    End Sub

    ''' <summary>Time input may use ':' ("1:30" -> "1.30"); other values pass unchanged.</summary>
    Public Function FormatTE_PARA_ATB_STYLE_TimeFormat(ByVal Value As String, ByVal ParaAttr As Integer) As String Implements IL5A_Host.FormatTE_PARA_ATB_STYLE_TimeFormat
        If Value Is Nothing OrElse Not IsTimeFormat((ParaAttr And &HF8) >> 3) Then Return Value
        Return Value.Replace(":", ".")
    End Function

    ''' <summary>True when the key must be refused: numeric input takes digits, '-', '.' (with decimals) and control keys.</summary>
    Public Function NumKeyPressCheck(ByVal KeyAscii As Integer, ByVal nInputType As IL5A_Host.InputType, ByVal sControlText As String, ByVal lControlSelStart As Long, ByVal lControlSelLength As Long, ByVal nIntegerLength As Integer, ByVal nDecimalLength As Integer, Optional ByVal specialValue As Integer = 0) As Boolean Implements IL5A_Host.NumKeyPressCheck
        If KeyAscii < 32 Then Return False
        Dim c As Char = ChrW(KeyAscii)
        If Char.IsDigit(c) Then Return False
        If c = "-"c AndAlso lControlSelStart = 0 Then Return False
        If c = "."c AndAlso nDecimalLength > 0 AndAlso Not If(sControlText, String.Empty).Contains(".") Then Return False
        Return True
    End Function

    ''' <summary>The display text of selection value sno (from the table's list 'A'@'B'...).</summary>
    Public Function PAR_GetDispSelection(ByVal pno As Integer, ByVal sno As Integer, ByVal dllType As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDispSelection
        Dim item As String = String.Empty
        Dim list As String = String.Empty
        If Not PAR_GetSelectionName(pno, sno, item, list, DLLVersion) Then Return False
        Dim texts As String() = If(list, String.Empty).Split("@"c)
        Dim first As Integer = 0
        For Each s As IL5A_Host.SelectionItem In CollectSelections(Function(n As Integer, ByRef i As String, ByRef d As String) PAR_GetSelectionName(pno, n, i, d, DLLVersion))
            first = s.Value
            Exit For
        Next
        Dim index As Integer = sno - first
        dispselection = If(index >= 0 AndAlso index < texts.Length, texts(index).Trim("'"c), item)
        Return True
    End Function

    Public Function GetSelectionNameByKeyName(ByVal KeyName As String, ByVal sno As Integer) As String Implements IL5A_Host.GetSelectionNameByKeyName
        Dim pno As Integer
        Dim item As String = String.Empty
        Dim disp As String = String.Empty
        If PAR_GetParameterNoByName(KeyName, pno, PARA_VER) AndAlso PAR_GetSelectionName(pno, sno, item, disp, PARA_VER) Then Return item
        Return sno.ToString()
    End Function

    ''' <summary>The stand-in has no pattern file or controller pattern loaded: the table's own base data.</summary>
    Public Function GetTempBaseData(ByVal PatternNo As Integer) As IL5A_STP.BaseParameter Implements IL5A_Host.GetTempBaseData
        If _stp Is Nothing Then Return New IL5A_STP.BaseParameter
        Return _stp.GetPTNBaseParameter(PARA_VER)
    End Function

    ''' <summary>Same series, and the same version ("R1.04.01"), or the same major revision ("R1.04").</summary>
    Public Function CheckParameterVersion(ByVal ToolVersion As String, ByVal TempVersion As String, ByVal DLLVersion As String, ByVal CheckType As IL5A_Host.PARA_VER_CheckType, ByVal IsShowMessageOnly As Boolean, ByVal ToolSeries As Integer, ByVal TempSeries As Integer) As Boolean Implements IL5A_Host.CheckParameterVersion
        Dim a As String = If(ToolVersion, String.Empty).Trim()
        Dim b As String = If(TempVersion, String.Empty).Trim()
        If CheckType = IL5A_Host.PARA_VER_CheckType.MAJOR_REVISION Then
            a = a.Substring(0, Math.Min(5, a.Length))
            b = b.Substring(0, Math.Min(5, b.Length))
        End If
        If ToolSeries = TempSeries AndAlso a = b Then Return True
        NeptuneMsgBox("Parameter table versions differ: " & ToolVersion & " / " & TempVersion, MsgBoxStyle.Exclamation)
        Return IsShowMessageOnly
    End Function

    Public Function CheckExistencePattern(ByVal PatternNo As Integer) As Boolean Implements IL5A_Host.CheckExistencePattern
        If GetPTN_USE_SEG(PARA_VER, PatternNo) = 0 Then Return True
        Return NeptuneMsgBox("Pattern " & PatternNo.ToString() & " holds segments. Overwrite it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
    End Function

    ''' <summary>Adds a row for each segment in use whose PNO_SEG_JC is not a number.</summary>
    Public Sub CheckJCParameterError(ByRef ErrList As IL5A_Host.ErrorList, ByVal PatternIndex As Integer) Implements IL5A_Host.CheckJCParameterError
        Dim pno As Integer
        If Not PAR_GetParameterNoByName("PNO_SEG_JC", pno, PARA_VER) Then Return
        For seg As Integer = 1 To GetPTN_USE_SEG(PARA_VER, PatternIndex + 1)
            Dim data As String = String.Empty
            Dim number As Integer
            If PTN_GetParameter(pno, data, PARA_VER, IL5A_Host.DLLType.None, PatternIndex + 1, seg) AndAlso Integer.TryParse(data.Trim(), number) Then Continue For
            ErrList.Add(New String() {(ErrList.Count + 1).ToString(), (PatternIndex + 1).ToString(), seg.ToString(), "PNO_SEG_JC", data})
        Next
    End Sub

    Public Sub ShowErrorListDialog(ByVal DataType As IL5A_Host.ErrListDataType, ByVal ErrList As IL5A_Host.ErrorList) Implements IL5A_Host.ShowErrorListDialog
        Dim rows As New List(Of String)
        For Each row As String() In If(ErrList.Items, New String()() {})
            rows.Add(String.Join("  ", row))
        Next
        NeptuneMsgBox(DataType.ToString() & vbCrLf & String.Join(vbCrLf, rows), MsgBoxStyle.Exclamation)
    End Sub

End Class
