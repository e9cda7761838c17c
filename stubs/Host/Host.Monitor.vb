' Stand-in plug-in host, not part of the product: the IL5A_Host members the monitor (part 006)
' calls, answered from the parameter tables (part 005).
Partial Public Class Host

    Private _registerMenuChecked As Boolean

    ''' <summary>The monitors take registers dragged from the host's register list (the bit 006's grid accepts, RegisterTuning.ConstructorAndEvents.vb DragOver).</summary>
    Private Sub Host_LoadMonitorRegisterTree(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If _target = "TUNING" OrElse _target = "REGISTER" Then ShowRegisterTree(IL5A_Host.RegisterEnabledBit.Monitor Or IL5A_Host.RegisterEnabledBit.LadderLD)
    End Sub

#Region "Monitor settings (sampling interval, registers, trend colours), kept in MonitorSetting.xml"
    Private ReadOnly Property MonitorSettingFile As String
        Get
            Return IO.Path.Combine(_folderInfo.CommonAppDataFolder, "MonitorSetting.xml")
        End Get
    End Property

    ''' <summary>Writes &lt;MNT&gt; holding the plug-in's MonitorSetting (IXmlSerializable.WriteXml); SaveProperty calls it.</summary>
    Private Sub SaveMonitorSettings()
        Using writer As Xml.XmlWriter = Xml.XmlWriter.Create(MonitorSettingFile, New Xml.XmlWriterSettings With {.Indent = True})
            writer.WriteStartElement("MNT")
            _mnt.WriteXml(writer)
            writer.WriteEndElement()
        End Using
    End Sub

    ''' <summary>
    ''' The monitors and the ladder editor refuse a close by their MDI parent (CloseReason.MdiFormClosing):
    ''' they are closed on their own first (the monitor saving its settings, the editor checking its
    ''' data), and the host stays open while the user keeps one open.
    ''' </summary>
    Private Sub Host_CloseChildrenFirst(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If (_mnt Is Nothing OrElse Not _mnt.IsExecute) AndAlso _lad Is Nothing Then Return
        For Each child As Form In MdiChildren
            child.Close()
        Next
        e.Cancel = (_mnt IsNot Nothing AndAlso _mnt.IsExecute) OrElse MdiChildren.Any(Function(c) Not c.IsDisposed)
    End Sub

    ''' <summary>Reads the settings SaveMonitorSettings wrote into the plug-in (IXmlSerializable.ReadXml) before the monitor opens.</summary>
    Private Sub ReadMonitorSettings()
        If Not IO.File.Exists(MonitorSettingFile) Then Return
        Using reader As Xml.XmlReader = Xml.XmlReader.Create(MonitorSettingFile)
            reader.MoveToContent()
            _mnt.ReadXml(reader)
        End Using
    End Sub
#End Region

    ''' <summary>Fills each entry (by its KeyName) with the table's number, mark, names, type, decimal point and selections.</summary>
    Public Sub Set_TS_PARAMETER_TABLEs(ByRef _Parameter() As IL5A_Host.TS_PARAMETER_TABLE, ByVal DLLVersion As String, ByVal IsNoLimit As Boolean) Implements IL5A_Host.Set_TS_PARAMETER_TABLEs
        If _Parameter Is Nothing Then Return
        If String.IsNullOrEmpty(DLLVersion) Then DLLVersion = PARA_VER
        For i As Integer = 0 To _Parameter.Length - 1
            Dim p As IL5A_Host.TS_PARAMETER_TABLE = _Parameter(i)
            Dim pno As Integer
            If String.IsNullOrEmpty(p.KeyName) OrElse Not PAR_GetParameterNoByName(p.KeyName, pno, DLLVersion) Then Continue For
            p.pNo = pno
            Dim data As String = String.Empty, key As String = String.Empty
            Dim upper, lower As Double
            Dim f1, f2, f3, f4, f5, f6, f7, f8, attr As Integer
            PAR_GetParameterDetails(pno, p.Mark, p.Name, data, p.Unit, key, p.DCUName, upper, lower, f1, f2, f3, f4, f5, f6, f7, f8, attr, DLLVersion)
            p.upper = upper
            p.lower = lower
            Dim type As Integer
            If PAR_GetType(pno, type, DLLVersion) Then p.DataType = CType(type, IL5A_Host.TE_PARA_TYPE)
            Dim dpType As IL5A_Host.TE_PARA_DP
            If _llp IsNot Nothing AndAlso _llp.PAR_GetDp(pno, dpType, DLLVersion) Then p.dpType = dpType
            PAR_GetDPReal(pno, p.DP, DLLVersion)
            Dim regEnd As Integer
            If Not PAR_DRegNo(pno, p.DRegNo, regEnd, DLLVersion) Then p.DRegNo = -1
            Dim items As IL5A_Host.SelectionItem() = Nothing
            If type = 0 AndAlso PAR_GetALLSelectionNamesByName(p.KeyName, items, DLLVersion, IsNoLimit) Then
                p.SelectionItems = items
                p.SelectionItemCount = items.Length
            Else
                p.SelectionItems = New IL5A_Host.SelectionItem() {}
                p.SelectionItemCount = 0
            End If
            _Parameter(i) = p
        Next
    End Sub

    ''' <summary>
    ''' The decimal-point sources of the table (DPParam: type and the numbers of the parameters it
    ''' follows, DPNum not known yet) and those parameter numbers as keys of the returned table.
    ''' </summary>
    Public Function GetDPList_HashTable(ByRef DPParam() As IL5A_Host.DPList, ByVal DLLVersion As String) As Hashtable Implements IL5A_Host.GetDPList_HashTable
        If String.IsNullOrEmpty(DLLVersion) Then DLLVersion = PARA_VER
        Dim list As New List(Of IL5A_Host.DPList)
        Dim sources As New Hashtable
        If _llp IsNot Nothing Then
            Dim index As Integer = 0
            Dim pno, dreg As Integer
            Dim dpType As IL5A_Host.TE_PARA_DP
            Dim src As Integer() = Nothing
            While _llp.PAR_GetDpSourceInfo(index, pno, dreg, dpType, src, DLLVersion)
                Dim entry As New IL5A_Host.DPList
                entry.DPType = dpType
                entry.DPNum = -1
                entry.src = CType(src.Clone(), Integer())
                For j As Integer = 0 To entry.src.Length - 1
                    If entry.src(j) <= 0 Then
                        entry.src(j) = &HFFFF
                    ElseIf Not sources.ContainsKey(entry.src(j)) Then
                        sources.Add(entry.src(j), 0)
                    End If
                Next
                list.Add(entry)
                index += 1
            End While
        End If
        DPParam = list.ToArray()
        Return sources
    End Function

    ''' <summary>Register information of a parameter number (mark, name, attribute, D register)</summary>
    Public Function DRegInfo(ByVal pNo As Integer) As IL5A_Host.DRegisterInfo Implements IL5A_Host.DRegInfo
        Dim info As New IL5A_Host.DRegisterInfo
        info.pNo = pNo
        Dim data As String = String.Empty, unit As String = String.Empty, dcu As String = String.Empty
        Dim upper, lower As Double
        Dim f1, f2, f3, f4, f5, f6, f7, f8 As Integer
        PAR_GetParameterDetails(pNo, info.sDRegMark, info.sDRegName, data, unit, info.KeyName, dcu, upper, lower, f1, f2, f3, f4, f5, f6, f7, f8, info.Attr, PARA_VER)
        Dim regEnd As Integer
        If Not PAR_DRegNo(pNo, info.DRegNo, regEnd, PARA_VER) Then info.DRegNo = -1
        Return info
    End Function

    Public Function GetRegisterMenuChecked() As Boolean Implements IL5A_Host.GetRegisterMenuChecked
        Return _registerMenuChecked
    End Function

    Public Sub SetRegisterMenuChecked(ByVal value As Boolean) Implements IL5A_Host.SetRegisterMenuChecked
        _registerMenuChecked = value
    End Sub

End Class
