' Moves connection settings between the ConnectionForm grids and ConnectionInfo, builds the grid
' columns and combo-box choices, reorders slaves by address, and validates model, address and
' control-mode combinations. Cells are addressed by ConnectType column index: the master grid has
' one row and the slave grid 31. Address 64 stands for the bar entry, meaning no address, when the
' grid is read, when slaves are sorted and when addresses are checked. DefaultDataGridViewSetting
' builds the cells that ModbusData_Set later reads at fixed positions. Each validation that fails
' shows a message box and returns False.
#Region "Namespaces"
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO

#End Region

Module Module_ConnectionForm

#Region "DataGridView関連"
    ''' <summary>
    ''' DataGridViewの列
    ''' </summary>
    Enum ConnectType
        ''' <summary>
        ''' Member values are used directly as column indexes (Model=0 to Wordorder=3), so their
        ''' order must match the header order that DefaultDataGridViewSetting adds.
        ''' </summary>
        Model
        Address
        Ctlmd
        Wordorder
    End Enum

    ''' <summary>
    ''' 通信DataがUIに通っていなかったときに適正な裏データをセットする
    ''' </summary>
    ''' <param name="DataGrid">UI</param>
    ''' <param name="CInfo">通信情報一覧</param>
    Public Sub ModbusData_Set(ByVal DataGrid As DataGridView, ByVal CInfo As ConnectionInfo)
        ' The grid's Name decides the path: the master grid supplies row 0 only, and any other
        ' grid is read as the 31 slave rows.
        If DataGrid.Name.Equals(ConnectionForm.DataGridViewMaster.Name) Then
            With CInfo.ModbusMaster.MasterInfo
                .Model = ModelDataConvert(DataGrid(ConnectType.Model, 0).Value.ToString)
                .Address = AddresDataConvert(DataGrid(ConnectType.Address, 0).Value.ToString)
                .CTLMD = CTLMDDataConvert(DataGrid(ConnectType.Ctlmd, 0).Value.ToString)
                .WordOrder = WordOrderDataConvert(DataGrid(ConnectType.Wordorder, 0).Value.ToString)
            End With
        Else
            ' Row i fills SlaveInfo(i) for rows 0 through 30, so the grid needs 31 rows and every
            ' cell read must hold a value for ToString.
            For i As Integer = 0 To 30
                With CInfo.ModbusSlave
                    .SlaveInfo(i).Model = ModelDataConvert(DataGrid(ConnectType.Model, i).Value.ToString)
                    .SlaveInfo(i).Address = AddresDataConvert(DataGrid(ConnectType.Address, i).Value.ToString)
                    .SlaveInfo(i).CTLMD = CTLMDDataConvert(DataGrid(ConnectType.Ctlmd, i).Value.ToString)
                    .SlaveInfo(i).WordOrder = WordOrderDataConvert(DataGrid(ConnectType.Wordorder, i).Value.ToString)
                End With
            Next
        End If
    End Sub
#End Region

#Region "通信Connection"

    ''' <summary>
    ''' Rebuilds the array so that slot i holds the slave whose address is i+2, or a new Connection
    ''' when no slave has it. Slot 0 is address 2 and slot 30 is address 32. Entries with address 64
    ''' or outside 2 to 32 are dropped. For example, addresses {5, 64, 3, ...} give slot 1 the
    ''' address-3 slave and slot 3 the address-5 slave.
    ''' </summary>
    Public Sub ModbusSlaveSort(ByRef Slave() As Connection)
        Dim Slavelist As New List(Of Connection)

        ' Adress Sort Setting
        For Each item As Connection In Slave
            Slavelist.Add(item)
        Next

        Dim updata As Boolean = False
        ' When every address is 64 the list is left unsorted. The lookup below places entries by
        ' address anyway, so sorting only changes which of two equal addresses is found first.
        For i As Integer = 0 To Slave.Count - 1
            If Slave(i).Address <> 64 Then
                updata = True
                Exit For
            End If
        Next
        If updata = True Then
            Slavelist.Sort()
        End If

        Dim slavelistTemp As New List(Of Connection)
        Dim index As Integer
        For i As Integer = 0 To 30
            index = -1
            ' Indexes 0 through 30 are scanned, so the array must hold at least 31 entries. The
            ' first match wins, and a second slave with the same address is lost.
            For c As Integer = 0 To 30
                If Slavelist(c).Address = (i + 2) Then
                    index = c
                    Exit For
                End If
            Next
            If index = -1 Then
                'リストに存在しない
                slavelistTemp.Add(New Connection)
            Else
                'リストも存在
                slavelistTemp.Add(Slavelist(index))
            End If
        Next
        ' CopyTo overwrites the caller's array in place from index 0, so it must have room for all
        ' 31 entries.
        slavelistTemp.CopyTo(Slave)
    End Sub

    Private Function WordOrderDataConvert(ByVal SelectItem As String) As Connection.WordOrders
        ' Any text other than the LH resource, HL included, maps to HL.
        If SelectItem.Equals(My.Resources.WORDORDER_LH) Then
            Return Connection.WordOrders.LH
        Else
            Return Connection.WordOrders.HL
        End If
    End Function

    ''' <summary>
    ''' Display texts collapse onto three modes: the PTN and UT7 PID variants map to WithoutCAS or
    ''' CAS, the 2LP variants map to LP2, and anything else becomes None. That includes the bar and
    ''' CONTROLMODE_BAR_PTN. The comparison is exact and case-sensitive.
    ''' </summary>
    Private Function CTLMDDataConvert(ByVal SelectItem As String) As Connection.CTLMDs
        If SelectItem.Equals(My.Resources.CONTROLMODE_CAS) Then
            Return Connection.CTLMDs.CAS
        ElseIf SelectItem.Equals(My.Resources.CONTROLMODE_EXCEPT) Then
            Return Connection.CTLMDs.WithoutCAS
        ElseIf SelectItem.Equals(My.Resources.CONTROLMODE_EXCEPT_PTN) Then
            Return Connection.CTLMDs.WithoutCAS
        ElseIf SelectItem.Equals(My.Resources.CONTROLMODE_CAS_PTN) Then
            Return Connection.CTLMDs.CAS
        ElseIf SelectItem.Equals(My.Resources.CONTROLMODE_UT7_PID) Or _
               SelectItem.Equals(My.Resources.CONTROLMODE_UT7_PID_PRG) Then
            Return Connection.CTLMDs.WithoutCAS
        ElseIf SelectItem.Equals(My.Resources.CONTROLMODE_UT7_CAS) Or _
               SelectItem.Equals(My.Resources.CONTROLMODE_UT7_CAS_PRG) Then
            Return Connection.CTLMDs.CAS
        ElseIf SelectItem.Equals(My.Resources.CONTROLMODE_UT7_2LP) Or _
               SelectItem.Equals(My.Resources.CONTROLMODE_UT7_2LP_PRG) Then
            Return Connection.CTLMDs.LP2
        Else
            Return Connection.CTLMDs.None
        End If
    End Function

    Private Function AddresDataConvert(ByVal SelectItem As String) As Byte
        ' The bar choice becomes the 64 marker. Other text such as "05" converts to 5, and text
        ' that is not a number from 0 to 255 makes CType throw.
        If SelectItem.Equals(My.Resources.Bar) Then
            Return 64
        Else
            Return CType(SelectItem, Byte)
        End If
    End Function

    Public Function ModelDataConvert(ByVal SelectItem As String) As Connection.Models
        ' Exact matches against the model resources. Any other text, MODEL_NONE included, gives
        ' None.
        If SelectItem.Equals(My.Resources.MODEL_UT55A) Then
            Return Connection.Models.UT55A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UT52A) Then
            Return Connection.Models.UT52A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UT35A) Then
            Return Connection.Models.UT35A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UT32A) Then
            Return Connection.Models.UT32A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UP55A) Then
            Return Connection.Models.UP55A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UP35A) Then
            Return Connection.Models.UP35A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UM33A) Then
            Return Connection.Models.UM33A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UT75A) Then
            Return Connection.Models.UT75A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UP32A) Then
            Return Connection.Models.UP32A
        ElseIf SelectItem.Equals(My.Resources.MODEL_UT32D) Then
            Return Connection.Models.UT32D
        Else
            Return Connection.Models.None
        End If
    End Function

#End Region

#Region "Format"

    ''' <summary>
    ''' パターン使用時のCC-Link設定を確認する
    ''' </summary>
    Public Function CheckPTN(ByVal ModbusMaster As ModbusMaster, ByVal PatternExist As Boolean, ByVal ccOccupation As Byte, ByVal ccBairitu As Byte) As Boolean
        ' Applies only when a pattern exists and the protocol is CC-Link V1 or V2. It then
        ' requires V2 with ccOccupation exactly 3 and ccBairitu exactly 4. For example, V1 with 3
        ' and 4 gives False, and any non-CC-Link protocol gives True.
        Dim ReturnBool = True

        If PatternExist = True And (ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2) Then
            '20131004追加コード
            If ModbusMaster.Protcols <> ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                ReturnBool = False
            End If
            If ccOccupation <> 3 Then
                ReturnBool = False
            End If
            If ccBairitu <> 4 Then
                ReturnBool = False
            End If
        End If

        Return ReturnBool
    End Function

    Public Function CheckModbusAddress(ByVal Connect As Connection) As Boolean
        With Connect
            ' A chosen model needs a real address rather than 64, and model None must keep 64, so
            ' a row is either fully empty or fully addressed. Only the first failure's message is
            ' shown.
            If .Model <> Connection.Models.None Then
                If .Address = 64 Then
                    Common.NeptuneMsgBox(My.Resources.MSG_E_ERR_CHECK_ADDRESS_NON, MsgBoxStyle.Exclamation)
                    Return False
                End If
            Else
                If .Address <> 64 Then
                    Common.NeptuneMsgBox(My.Resources.MSG_E_ERR_CHECK_ADDRESS_NG, MsgBoxStyle.Exclamation)
                    Return False
                End If
            End If
        End With

        Return True
    End Function

    Public Function CheckControlMode(ByVal Connect As Connection) As Boolean
        With Connect
            ' The models listed here, together with None, must have no control mode, while any
            ' other model (UT55A, UT52A, UP55A or UT75A) must have one. For example, a UP35A row
            ' showing the bar or its PTN bar text converts to None and passes.
            If .Model <> Connection.Models.None And _
                .Model <> Connection.Models.UT35A And _
                .Model <> Connection.Models.UT32A And _
                .Model <> Connection.Models.UP35A And _
                .Model <> Connection.Models.UM33A And _
                .Model <> Connection.Models.UP32A And _
                .Model <> Connection.Models.UT32D Then
                If .CTLMD = Connection.CTLMDs.None Then
                    Common.NeptuneMsgBox(My.Resources.MSG_E_ERR_CHECK_CONTROLMODE_NON, MsgBoxStyle.Exclamation)
                    Return False
                End If
            Else
                If Not .CTLMD = Connection.CTLMDs.None Then
                    Common.NeptuneMsgBox(My.Resources.MSG_E_ERR_CHECK_CONTROLMODE_NG, MsgBoxStyle.Exclamation)
                    Return False
                End If
            End If
        End With

        Return True
    End Function
#End Region

#Region "DataGridView"
    ''' <summary>
    ''' DataGridViewのデフォルト設定
    ''' </summary>
    Public Sub DefaultDataGridViewSetting(ByVal dgv As System.Windows.Forms.DataGridView, _
                                          ByVal ProfileStatus As PRFStatus, _
                                          ByVal Protcol As ModbusMaster.OpennetworkProtcols)
        ' Rebuilds the whole grid on every call. All four columns start as combo-box columns named
        ' "0" to "3", and cells are reached by ConnectType index rather than by name.
        Dim ColumnHeaderNames() As String = _
        {My.Resources.COLHEADER_MODEL, _
         My.Resources.COLHEADER_ADDRESS, _
         My.Resources.COLHEADER_CTLMD, _
         My.Resources.COLHEADER_WORDORDER}

        ' Rows first: Mono's DataGridView fails clearing the columns of a grid that still has rows.
        dgv.Rows.Clear()
        dgv.Columns.Clear()

        For index As Integer = 0 To ColumnHeaderNames.Length - 1
            Dim dgvc As New DataGridViewColumn
            dgvc.CellTemplate = New DataGridViewComboBoxCell
            dgvc.Name = index.ToString
            dgvc.HeaderText = ColumnHeaderNames(index)

            dgv.Columns.Add(dgvc)
        Next

        If dgv.Name.Equals(ConnectionForm.DataGridViewMaster.Name) Then
            ' The template is changed before Rows.Add, so the master row's Address cell is a grey
            ' read-only text box instead of a combo box.
            dgv.Columns(ConnectType.Address).CellTemplate = New DataGridViewTextBoxCell
            dgv.Columns(ConnectType.Address).ReadOnly = True
            dgv.Columns(ConnectType.Address).CellTemplate.Style.ForeColor = System.Drawing.Color.Gray
            dgv.Columns(ConnectType.Ctlmd).Width = 270

            ' The master grid gets exactly one row, and each of its cells is replaced with its own
            ' combo cell. The model list depends on the protocol through GetMasterModels.
            dgv.Rows.Add(1)
            Dim Item() As String = GetMasterModels(Protcol)
            dgv(ConnectType.Model, 0) = DataGridComboBox_ItemSet(Item)
            Item = {My.Resources.CONTROLMODE_EXCEPT, _
                    My.Resources.CONTROLMODE_CAS}
            dgv(ConnectType.Ctlmd, 0) = DataGridComboBox_ItemSet(Item)
            Item = {My.Resources.WORDORDER_HL, _
                    My.Resources.WORDORDER_LH}
            dgv(ConnectType.Wordorder, 0) = DataGridComboBox_ItemSet(Item)

            ' With profile data present, the master's model and address cells are locked.
            If ProfileStatus.HasProfiledata Then
                dgv.Item(ConnectType.Model, 0).ReadOnly = True
                dgv.Item(ConnectType.Address, 0).ReadOnly = True
            End If
        Else
            dgv.Columns(ConnectType.Ctlmd).Width = 270
            ' There are 31 slave rows, matching the 31 slots that ModbusSlaveSort and
            ' ModbusData_Set use. Each row gets fresh cell instances made inside the loop.
            dgv.Rows.Add(31)
            For index As Integer = 0 To 30
                Dim Item() As String = _
                {My.Resources.MODEL_NONE, _
                 My.Resources.MODEL_UT55A, _
                 My.Resources.MODEL_UT52A, _
                 My.Resources.MODEL_UT35A, _
                 My.Resources.MODEL_UT32A, _
                 My.Resources.MODEL_UP55A, _
                 My.Resources.MODEL_UP35A, _
                 My.Resources.MODEL_UP32A, _
                 My.Resources.MODEL_UM33A, _
                 My.Resources.MODEL_UT75A, _
                 My.Resources.MODEL_UT32D}
                dgv(ConnectType.Model, index) = DataGridComboBox_ItemSet(Item)

                ' ReDim Item(31) gives 32 entries: index 0 is the bar, and indexes 1 to 31 hold
                ' "02" to "32". For example, Set_i=2 goes to Item(1) as "02". AddresDataConvert
                ' turns these back into 2 to 32.
                ReDim Item(31)
                Item(0) = My.Resources.Bar
                For Set_i As Integer = 2 To 32
                    Item(Set_i - 1) = Format(Set_i, "00")
                Next
                dgv(ConnectType.Address, index) = DataGridComboBox_ItemSet(Item)

                ' Slave rows start with model None, so the control-mode list offered is just the
                ' bar.
                dgv(ConnectType.Ctlmd, index) = DataGridComboBox_ItemSet(getCTLMDItem(Connection.Models.None))

                Item = {My.Resources.WORDORDER_HL, _
                        My.Resources.WORDORDER_LH}
                dgv(ConnectType.Wordorder, index) = DataGridComboBox_ItemSet(Item)
            Next
        End If
        ' The word-order column is hidden in both grids, but ModbusData_Set still reads it.
        dgv.Columns(ConnectType.Wordorder).Visible = False
    End Sub

    ''' <summary>
    ''' Each call makes a new cell, so no two grid cells share an item list. Items keep their array
    ''' order and no value is selected.
    ''' </summary>
    Public Function DataGridComboBox_ItemSet(ByVal Items() As String) As DataGridViewComboBoxCell
        Dim cb As New DataGridViewComboBoxCell
        For i As Integer = 0 To Items.Count - 1
            cb.Items.Add(Items(i))
        Next

        Return cb
    End Function

    ''' <summary>
    ''' Returns the control-mode choices for a model. For UP55A, UP35A, UP32A and UT75A, the pattern
    ''' or program variants are added only when IsMaster is True and the protocol is not CCLinkV1,
    ''' so the default arguments never include them. For example, UT75A as master on CCLinkV2 gives
    ''' 6 entries and as a slave gives 3. A model matching no Case returns Nothing.
    ''' </summary>
    Public Function getCTLMDItem(ByVal Model As Connection.Models, Optional ByVal IsMaster As Boolean = False, Optional ByVal Protcol As ModbusMaster.OpennetworkProtcols = ModbusMaster.OpennetworkProtcols.NONE) As String()
        Dim darr As String() = Nothing

        Select Case Model
            Case Connection.Models.None, _
                Connection.Models.UT35A, _
                Connection.Models.UT32A, _
                Connection.Models.UM33A, _
                Connection.Models.UT32D
                ReDim darr(0)
                darr(0) = My.Resources.Bar
            Case Connection.Models.UT55A, _
                Connection.Models.UT52A
                ReDim darr(1)
                darr(0) = My.Resources.CONTROLMODE_EXCEPT
                darr(1) = My.Resources.CONTROLMODE_CAS
            Case Connection.Models.UP55A
                'PTN登録 2013/10/02
                If IsMaster = True And Protcol <> ModbusMaster.OpennetworkProtcols.CCLinkV1 Then
                    ReDim darr(3)
                    darr(0) = My.Resources.CONTROLMODE_EXCEPT
                    darr(1) = My.Resources.CONTROLMODE_CAS
                    darr(2) = My.Resources.CONTROLMODE_EXCEPT_PTN
                    darr(3) = My.Resources.CONTROLMODE_CAS_PTN
                Else
                    ReDim darr(1)
                    darr(0) = My.Resources.CONTROLMODE_EXCEPT
                    darr(1) = My.Resources.CONTROLMODE_CAS
                End If
            Case Connection.Models.UP35A, _
                Connection.Models.UP32A
                ReDim darr(0)
                darr(0) = My.Resources.Bar
                'PTN登録 2013/10/02
                If IsMaster = True And Protcol <> ModbusMaster.OpennetworkProtcols.CCLinkV1 Then
                    ' ReDim Preserve keeps the bar at index 0 and appends the PTN bar entry at
                    ' index 1.
                    ReDim Preserve darr(1)
                    darr(1) = My.Resources.CONTROLMODE_BAR_PTN
                End If
            Case Connection.Models.UT75A
                If IsMaster = True And Protcol <> ModbusMaster.OpennetworkProtcols.CCLinkV1 Then
                    ReDim darr(5)
                    darr(0) = My.Resources.CONTROLMODE_UT7_PID
                    darr(1) = My.Resources.CONTROLMODE_UT7_CAS
                    darr(2) = My.Resources.CONTROLMODE_UT7_2LP
                    darr(3) = My.Resources.CONTROLMODE_UT7_PID_PRG
                    darr(4) = My.Resources.CONTROLMODE_UT7_CAS_PRG
                    darr(5) = My.Resources.CONTROLMODE_UT7_2LP_PRG
                Else
                    ReDim darr(2)
                    darr(0) = My.Resources.CONTROLMODE_UT7_PID
                    darr(1) = My.Resources.CONTROLMODE_UT7_CAS
                    darr(2) = My.Resources.CONTROLMODE_UT7_2LP
                End If
        End Select

        Return darr
    End Function

    ''' <summary>
    ''' Returns data unchanged when an item equals it exactly. Otherwise, or when Items is Nothing,
    ''' it returns an empty string, so a value absent from the list does not survive.
    ''' </summary>
    Public Function GetComboBoxItem(ByVal Items() As String, ByVal data As String) As String
        Dim Getdata As String = String.Empty

        If IsNothing(Items) Then
            Return Getdata
        End If

        For index As Integer = 0 To Items.Count - 1
            If Items(index).Equals(data) Then
                Getdata = Items(index)
                Exit For
            End If
        Next

        Return Getdata
    End Function

    Public Function GetMasterModels(ByVal protocol As ModbusMaster.OpennetworkProtcols) As String()
        Dim Models() As String
        ' CC-Link V1 and V2 offer 9 master models. Every other protocol offers 5, and UT52A,
        ' UT32A, UP32A and UM33A appear only for CC-Link. UT32D is never a master choice.
        Select Case protocol
            Case ModbusMaster.OpennetworkProtcols.CCLinkV1, _
                 ModbusMaster.OpennetworkProtcols.CCLinkV2
                ReDim Models(8)
                Models(0) = My.Resources.MODEL_UT55A
                Models(1) = My.Resources.MODEL_UT52A
                Models(2) = My.Resources.MODEL_UT35A
                Models(3) = My.Resources.MODEL_UT32A
                Models(4) = My.Resources.MODEL_UP55A
                Models(5) = My.Resources.MODEL_UP35A
                Models(6) = My.Resources.MODEL_UP32A
                Models(7) = My.Resources.MODEL_UT75A
                Models(8) = My.Resources.MODEL_UM33A
            Case Else
                ReDim Models(4)
                Models(0) = My.Resources.MODEL_UT55A
                Models(1) = My.Resources.MODEL_UT35A
                Models(2) = My.Resources.MODEL_UP55A
                Models(3) = My.Resources.MODEL_UP35A
                Models(4) = My.Resources.MODEL_UT75A
        End Select

        Return Models
    End Function

#End Region

End Module
