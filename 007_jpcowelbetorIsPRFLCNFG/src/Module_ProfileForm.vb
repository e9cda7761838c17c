Friend Module Module_ProfileForm

#Region "Public Constant"

    ''' <summary>
    ''' Bits per word. IsWordGroup requires a word's bit rows to number at least this many before
    ''' the word counts as fully selected.
    ''' </summary>
    Public Const BitNumFromWord As Integer = 16

#End Region

#Region "Public Class Member"

    ''' <summary>
    ''' DragItemInformation
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure DragItemInfo
        ''' <summary>Area</summary>
        Public dgvCmdArea As DataGridView
        ''' <summary>Row Index</summary>
        Public rowIndex As Integer
        ''' <summary>ColumnIndex</summary>
        Public colIndex As Integer
        ''' <summary>DRegBase Info</summary>
        Public dregInfo As RegisterManager.DRegisterInfo
        ''' <summary>address</summary>
        Public address As Byte
    End Structure

    ''' <summary>Undo Redo Show State</summary>
    Public Enum UndoRedoShowState

        ''' <summary>Sort Data</summary>
        sortData = 0

        ''' <summary>Change Page</summary>
        changePage = 1

        ''' <summary>Show Item</summary>
        showItem = 2

        ''' <summary>No Show Item</summary>
        noShowItem = 3

    End Enum

    ''' <summary>Grid State Information</summary>
    Public Structure GridStateInfo

        ''' <summary>Current Row Index</summary>
        Public currentRowIndex As Integer

        ''' <summary>Current Column Index</summary>
        Public currentColIndex As Integer

        ''' <summary>command Data.</summary>
        Public cmdData As CommandDefinitionTable

        ''' <summary>First Row Index Displayed Scrolling</summary>
        Public firstRowIndex As Integer

        ''' <summary>Selected Row Index List</summary>
        Public selectedRowIndexList As List(Of Integer)

    End Structure

    ''' <summary>ModelDRegInfo</summary>
    Public Structure ModelDRegInfo

        ''' <summary>Connection Model</summary>
        Public model As Connection.Models
        ''' <summary>Model Regist Nodie</summary>
        Public tNode As TreeNode
        ''' <summary>Displayed D-register List</summary>
        Public dRegShowList As List(Of RegisterManager.DRegisterInfo)
        ''' <summary>All D-register List</summary>
        Public dRegAllList As List(Of RegisterManager.DRegisterInfo)
        ''' <summary>auto complate string for read</summary>
        Public readAutoCompList As AutoCompleteStringCollection
        ''' <summary>auto complate string for write</summary>
        Public writeAutoCompList As AutoCompleteStringCollection

        ''' <summary>Find predicate: the entry of the same model as this one.</summary>
        Public Function IsSameModel(ByVal target As ModelDRegInfo) As Boolean
            Return target.model = Me.model
        End Function
    End Structure

#End Region

#Region "Private Constant Member"
    ''' <summary>Connection node text format</summary>
    Private Const CONNECTNODE_FORMAT As String = "#{0:00} : {1}"
    ''' <summary>No Data Show String</summary>
    Public Const NO_DATA As String = "-"

#End Region

#Region "Create Command DataTable For AdrList"
    ''' <summary>
    ''' Create Command DataTable For AdrList
    ''' </summary>
    ''' <param name="adrList">Adr List</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function CreateAdrDataTable(ByVal adrList As List(Of Byte)) As DataTable

        Dim adrTbl As New DataTable
        adrTbl.Columns.Add("Display", GetType(String))
        adrTbl.Columns.Add("Value", GetType(Byte))

        '* Set No Data
        Dim dRow As DataRow = adrTbl.NewRow
        dRow(0) = NO_DATA
        ' The "-" row is always the first row, even when adrList is Nothing or empty. Any code
        ' that maps a selected value back to "no address" must use this same 64.
        dRow(1) = CByte(64)
        adrTbl.Rows.Add(dRow)

        '* Set Adr List
        If False = IsNothing(adrList) Then
            For Each adr As Byte In adrList
                dRow = adrTbl.NewRow()
                ' Two-digit display: address 5 shows as "05", and an address of 100 or more shows
                ' all its digits.
                dRow(0) = adr.ToString("00")
                dRow(1) = adr
                adrTbl.Rows.Add(dRow)
            Next
        End If

        Return adrTbl

    End Function

#End Region

#Region "Judge Drop Point"
    ''' <summary>
    ''' Judge Drop Point
    ''' </summary>
    ''' <param name="sender">Sender Object</param>
    ''' <param name="e">Drag Event Information</param>
    ''' <param name="areaType">vent from Write area?</param>
    ''' <param name="dragItem">Drag Item Information</param>
    ''' <returns>True:Drop OK,False:Drop NG</returns>
    ''' <remarks></remarks>
    Public Function CanDropItem(ByVal sender As Object, _
                                ByVal e As DragEventArgs, _
                                ByVal areaType As CommandDefinitionTable.AreaTypes, _
                                ByRef dragItem As DragItemInfo) As Boolean

        '* Get Drop Data
        If False = e.Data.GetDataPresent(GetType(DragItemInfo)) Then
            ' dragItem is left untouched when the data is not a DragItemInfo.
            Return False
        End If
        ' Unboxing a structure gives a copy. The fields set below change only the caller's ByRef
        ' copy, not the data being dragged.
        dragItem = DirectCast(e.Data.GetData(GetType(DragItemInfo)), DragItemInfo)

        '* Get Drop Point
        dragItem.dgvCmdArea = DirectCast(sender, DataGridView)
        ' e.X and e.Y are screen coordinates. HitTest needs grid client coordinates.
        Dim clientPoint As Point = dragItem.dgvCmdArea.PointToClient(New Point(e.X, e.Y))
        ' HitTest gives -1 for row and column when the point misses every cell, including header
        ' and empty space.
        dragItem.rowIndex = dragItem.dgvCmdArea.HitTest(clientPoint.X, clientPoint.Y).RowIndex
        dragItem.colIndex = dragItem.dgvCmdArea.HitTest(clientPoint.X, clientPoint.Y).ColumnIndex

        '* Check Row Range
        If dragItem.rowIndex < 0 Then
            Return False
        ElseIf (dragItem.dgvCmdArea.RowCount - 1) < dragItem.rowIndex Then
            Return False
        End If

        '* Check Column
        If dragItem.colIndex <> ProfileForm.DgvColSetting.paraSign Then
            ' Only the parameter column accepts a drop. A column of -1 fails here too.
            Return False
        End If

        '* Check ReadOnly
        If dragItem.dgvCmdArea(dragItem.colIndex, dragItem.rowIndex).ReadOnly Then
            Return False
        End If

        '* Check Drop Target
        If dragItem.dregInfo.IsShowFlg Then

            '*check Write Area/ Read Area
            If areaType = CommandDefinitionTable.AreaTypes.WriteArea Then
                ' The write area only takes writable registers. The read area takes any shown
                ' register.
                Return dragItem.dregInfo.IsWrite
            Else
                Return True
            End If

        End If

        Return False

    End Function

#End Region

#Region "Get Selected Data"
    ''' <summary>Get Selected Data</summary>
    ''' <param name="cmdAreaTblPg">Command Area TablePage</param>
    ''' <param name="selectedRows">DataGridView Selected Rows Collection</param>
    ''' <param name="CCLinkBitRowCount">DataGridView Row Count</param>
    ''' <returns> Get Command Data List by Selected Row( ASC )</returns>
    ''' <remarks>Sort Asc</remarks>
    Public Function GetSelectedData(ByVal cmdAreaTblPg As CommandTablePage, _
                                    ByVal selectedRows As DataGridViewSelectedRowCollection, _
                                    ByVal CCLinkBitRowCount As Integer) As List(Of CommandDefinitionTable)

        '* Get Selected Index
        Dim ActiveList As New List(Of CommandDefinitionTable)
        Dim sortedRowsArray() As DataGridViewRow
        ' With no selected rows this gives an empty array, so the result is an empty list.
        ReDim sortedRowsArray(selectedRows.Count - 1)
        selectedRows.CopyTo(sortedRowsArray, 0)
        '* Asc Sort of SelectedRow
        sortedRowsArray = sortedRowsArray.OrderBy(Function(rowData As DataGridViewRow) rowData.Index + CCLinkBitRowCount).ToArray

        '* Get Command Data
        For Each selectedRow As DataGridViewRow In sortedRowsArray
            ' Grid row n maps to CommandTable(n + CCLinkBitRowCount). For example, with a count of
            ' 16, grid row 0 reads CommandTable(16).
            ActiveList.Add(DirectCast(cmdAreaTblPg.CommandTable(selectedRow.Index + CCLinkBitRowCount).Clone, CommandDefinitionTable))
        Next

        Return ActiveList

    End Function
#End Region

#Region "Get Index By Selected Row(List Item Asc)"
    ''' <summary>
    ''' Get Row Index List by Selected Row( ASC )
    ''' </summary>
    ''' <param name="selectedRows">DataGridView Selected Rows Collection</param>
    ''' <returns> Get Row Index List by Selected Row( ASC )</returns>
    ''' <remarks>Sort Asc</remarks>
    Public Function GetIndexListBySelectedRow(ByVal selectedRows As DataGridViewSelectedRowCollection) As List(Of Integer)

        '* Get Selected Index
        Dim IndexList As New List(Of Integer)
        Dim sortedRowsArray() As DataGridViewRow
        ReDim sortedRowsArray(selectedRows.Count - 1)
        selectedRows.CopyTo(sortedRowsArray, 0)
        '* Asc Sort of SelectedRow
        sortedRowsArray = sortedRowsArray.OrderBy(Function(rowData As DataGridViewRow) rowData.Index).ToArray

        '* Get Command Data
        For Each selectedRow As DataGridViewRow In sortedRowsArray
            IndexList.Add(selectedRow.Index)
        Next

        Return IndexList

    End Function
#End Region

#Region "Get GridStateInfo"
    ''' <summary>
    ''' Get Grid State Info
    ''' </summary>
    ''' <param name="targetGrid">targetGrid Control</param>
    ''' <param name="cmdPage">Command TablePage</param>
    ''' <param name="selectedCmdData">Selected Command Data</param>
    ''' <returns>Grid State Info</returns>
    ''' <remarks></remarks>
    Public Function GetGridState(ByVal targetGrid As DataGridView, _
                                 ByVal cmdPage As CommandTablePage, _
                                 ByVal selectedCmdData As CommandDefinitionTable) As GridStateInfo

        '* Init
        Dim gridState As New GridStateInfo

        '* Set Current Cell Info
        If True = IsNothing(targetGrid.CurrentCell) Then
            ' With no current cell the state records row 0, column 0.
            gridState.currentRowIndex = 0
            gridState.currentColIndex = 0
        Else
            gridState.currentRowIndex = targetGrid.CurrentCell.RowIndex
            gridState.currentColIndex = targetGrid.CurrentCell.ColumnIndex
        End If

        '* Set Selected Command Data 
        gridState.cmdData = selectedCmdData

        '* Set First Displayed RowIndex
        gridState.firstRowIndex = targetGrid.FirstDisplayedScrollingRowIndex

        '* Set SelectedRowIndex
        gridState.selectedRowIndexList = GetIndexListBySelectedRow(targetGrid.SelectedRows)

        Return gridState

    End Function
#End Region

#Region "GetGridLastVisiblRowIndex"
    ''' <summary>
    ''' Get Grid Last Visibl RowIndex
    ''' </summary>
    ''' <param name="targetGrid">targetGrid Control</param>
    ''' <returns>Last Visibl RowIndex</returns>
    ''' <remarks></remarks>
    Public Function GetGridVisiblLastRowIndex(ByVal targetGrid As DataGridView) As Integer

        ' Returns 0 both when the grid is empty or has no visible row and when only row 0 is
        ' visible.
        Dim lastVisiblRowIndex As Integer = 0
        For rowIdx As Integer = 0 To targetGrid.RowCount - 1
            If targetGrid.Rows(rowIdx).Visible Then
                lastVisiblRowIndex = rowIdx
            End If
        Next

        Return lastVisiblRowIndex

    End Function
#End Region

#Region "Sort Select transform"
    ''' <summary>
    ''' Header Sort Select Transform
    ''' </summary>
    ''' <param name="nowSort">Now Sort Type</param>
    ''' <param name="colIndex">Sort Column Index</param>
    ''' <param name="sorder">Sort Order</param>
    ''' <returns>Sort Type( transform )</returns>
    ''' <remarks></remarks>
    Public Function GetSortValue(ByVal nowSort As CommandTablePage.SortColumn, _
                                 ByVal colIndex As ProfileForm.DgvColSetting, _
                                 ByVal sorder As SortOrder) As CommandTablePage.SortColumn
        Select Case colIndex
            Case ProfileForm.DgvColSetting.posWord
                ' Word position has a single sort value, so the sort order is ignored for it.
                Return CommandTablePage.SortColumn.wordPos
            Case ProfileForm.DgvColSetting.address
                If sorder = SortOrder.Ascending Then
                    Return CommandTablePage.SortColumn.address_Asc
                Else
                    Return CommandTablePage.SortColumn.address_Desc
                End If
            Case ProfileForm.DgvColSetting.paraSign
                If sorder = SortOrder.Ascending Then
                    Return CommandTablePage.SortColumn.parameter_Asc
                Else
                    Return CommandTablePage.SortColumn.parameter_Desc
                End If
            Case Else
                ' Clicking any other column keeps the current sort.
                Return nowSort
        End Select

    End Function
#End Region

#Region "afetr sort action curosr index move value"
    ''' <summary>
    ''' Return New SortList Index
    ''' </summary>
    ''' <param name="sortType">Sort Type</param>
    ''' <returns>Move ColumnIndex</returns>
    ''' <remarks></remarks>
    Public Function GetColIndexBySortValue(ByVal sortType As Integer) As Integer

        ' Sort values not listed below move the cursor to column 1.
        Dim retIndex As Integer = 1
        Select Case sortType
            Case CommandTablePage.SortColumn.wordPos
                retIndex = ProfileForm.DgvColSetting.posWord
            Case CommandTablePage.SortColumn.address_Asc, CommandTablePage.SortColumn.address_Desc
                retIndex = ProfileForm.DgvColSetting.address
            Case CommandTablePage.SortColumn.parameter_Asc, CommandTablePage.SortColumn.parameter_Desc
                retIndex = ProfileForm.DgvColSetting.paraSign
        End Select

        Return retIndex
    End Function

#End Region

#Region "Check Menu Enable Disable"
    ''' <summary>
    ''' Check Copy Menu Enable
    ''' </summary>
    ''' <param name="selectCmdDataList">Selected Command Data List</param>
    ''' <param name="currentColIndex">Current Column Index</param>
    ''' <returns>true:Enable,false:Disable</returns>
    ''' <remarks></remarks>
    Public Function IsEnableCopyMenu(ByVal selectCmdDataList As List(Of CommandDefinitionTable), _
                                     ByVal currentColIndex As Integer) As Boolean

        '* check exist selected CommandData
        If True = IsNothing(selectCmdDataList) Then
            Return False
        ElseIf selectCmdDataList.Count = 0 Then
            Return False
        End If

        '* check fixed CommandData
        If selectCmdDataList.Exists(Function(cmdData) cmdData.IsFixed) Then
            Return False
        End If

        '* check selected mix different type command
        Dim searchType As Byte = selectCmdDataList(0).Type
        If selectCmdDataList.Exists(Function(cmdData) _
                                    cmdData.Type <> searchType) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Check Paste Menu Enable
    ''' </summary>
    ''' <param name="cmdDataList">CommandData List</param>
    ''' <param name="currentRowIndex">Current ColumnIndex</param>
    ''' <param name="currentColIndex">Current RowIndex</param>
    ''' <returns>true:Enable,false:Disable</returns>
    ''' <remarks></remarks>
    Public Function IsEnablePasteMenu(ByVal cmdDataList As List(Of CommandDefinitionTable), _
                                      ByVal currentRowIndex As Integer, _
                                      ByVal currentColIndex As Integer) As Boolean

        Select Case currentColIndex

            ' These cells paste clipboard text into the current row only. currentRowIndex must be
            ' a valid index into cmdDataList.
            Case ProfileForm.DgvColSetting.paraSign, ProfileForm.DgvColSetting.shiftBitNo, ProfileForm.DgvColSetting.isReverse
                '* When ParaSign/ShiftBit/ReverseBit Column
                '* check can use Clipboard
                If False = Clipboard.ContainsText() Then
                    Return False
                End If
                '* check processing data is Fixed
                If cmdDataList(currentRowIndex).IsFixed Then
                    Return False
                End If

            Case Else
                Dim cliboardCmdDataList As List(Of CommandDefinitionTable)
                Dim clipboardObj As IDataObject = Clipboard.GetDataObject()
                ' Other columns paste whole rows copied as a command list.
                ' Mono returns no data object for an empty clipboard.
                If IsNothing(clipboardObj) OrElse False = clipboardObj.GetDataPresent(GetType(List(Of CommandDefinitionTable))) Then
                    '* check exist CommandData in Clipboard
                    Return False
                Else
                    '* get CommandData in Clipboard
                    cliboardCmdDataList = DirectCast(clipboardObj.GetData(GetType(List(Of CommandDefinitionTable))), List(Of CommandDefinitionTable))
                End If
                'check can use Clipboard Data
                If True = IsNothing(cliboardCmdDataList) Then
                    Return False
                ElseIf cliboardCmdDataList.Count = 0 Then
                    Return False
                End If

                '* check paste range
                If cmdDataList.Count < currentRowIndex + cliboardCmdDataList.Count Then
                    Return False
                End If

                '* check mix CommandType
                For rowIndex As Integer = 0 To cliboardCmdDataList.Count - 1
                    '*check Fixed
                    If cmdDataList(currentRowIndex + rowIndex).IsFixed Then
                        Return False
                    End If
                    '*chekc Type equals
                    If cmdDataList(currentRowIndex + rowIndex).Type <> cliboardCmdDataList(rowIndex).Type Then
                        Return False
                    End If
                Next

        End Select

        '* When CmdData is Copy Menu Enable
        Return True

    End Function


    ''' <summary>
    ''' Check Delete Menu Enable
    ''' </summary>
    ''' <param name="selectCmdDataList">Selected Command Data List</param>
    ''' <param name="currentColIndex">Current Column Index</param>
    ''' <returns>true:Enable,false:Disable</returns>
    ''' <remarks></remarks>
    Public Function IsEnableDeleteMenu(ByVal selectCmdDataList As List(Of CommandDefinitionTable), _
                                       ByVal currentColIndex As Integer) As Boolean

        '* check ColumnIndex and fixed CommandData and selected CommandCount
        If ((currentColIndex = ProfileForm.DgvColSetting.address) Or _
            (currentColIndex = ProfileForm.DgvColSetting.paraSign) Or _
            (currentColIndex = ProfileForm.DgvColSetting.shiftBitNo) Or _
            (currentColIndex = ProfileForm.DgvColSetting.isReverse)) AndAlso _
            (Not selectCmdDataList.Exists(Function(cmdData) cmdData.IsFixed) And _
            selectCmdDataList.Count = 1) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Check Row Edit Menu Enable
    ''' </summary>
    ''' <param name="selectCmdDataList">Selected Command Data List</param>
    ''' <param name="currentColIndex">Current Column Index</param>
    ''' <returns>true:Enable,false:Disable</returns>
    ''' <remarks></remarks>
    Public Function IsEnableRowEditMenu(ByVal selectCmdDataList As List(Of CommandDefinitionTable), _
                                        ByVal currentColIndex As Integer) As Boolean

        If True = IsNothing(selectCmdDataList) Then
            '* check exist selected CommandData
            Return False
        ElseIf selectCmdDataList.Count = 0 Then
            Return False
        End If

        If selectCmdDataList.Exists(Function(cmdData) cmdData.IsFixed) Then
            Return False
        End If

        ' Unlike Delete, the address column allows row editing. These per-cell columns do not.
        If (currentColIndex = ProfileForm.DgvColSetting.paraSign) Or _
            (currentColIndex = ProfileForm.DgvColSetting.shiftBitNo) Or _
            (currentColIndex = ProfileForm.DgvColSetting.isReverse) Then
            '* current ColumnIndex ParaSign/ShiftBitNo/ReverseBit Column
            Return False
        End If

        '*check exist same wordGroup
        If Not IsWordGroup(selectCmdDataList) Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Check IsWordGroup
    ''' </summary>
    ''' <param name="targetCmdList"></param>
    ''' <returns>true:OK,false:NG</returns>
    ''' <remarks></remarks>
    Private Function IsWordGroup(ByVal targetCmdList As List(Of CommandDefinitionTable)) As Boolean

        '*check exist Target Data
        If IsNothing(targetCmdList) Then
            ' A Nothing list fails. An empty list, or one with no Type 2 rows, passes.
            Return False
        End If

        '* get Word Data and check exist Same WordPos
        Dim cmdList As List(Of CommandDefinitionTable) = targetCmdList.Where(Function(cmdData) cmdData.Type = 2).ToList
        Dim ListByWordPos As List(Of IGrouping(Of Byte, CommandDefinitionTable)) = cmdList.GroupBy(Function(cmdData) cmdData.WordPos).ToList
        ' Each word position needs at least 16 selected rows. For example, selecting 15 bits of
        ' one word fails.
        If True = ListByWordPos.Exists(Function(wordGroup) wordGroup.Count() < BitNumFromWord) Then
            Return False
        End If

        Return True

    End Function
#End Region

#Region "check CanPasteCmdData"

    ''' <summary>
    ''' Check Can Paste CmdData
    ''' </summary>
    ''' <param name="pasteCmdList">PasteData List</param>
    ''' <param name="pasteArea">targetArea</param>
    ''' <param name="hashAdrDreg">key=adr,item=modelRegInfo</param>
    ''' <returns>true:paste OK,Flase:paste NG</returns>
    ''' <remarks></remarks>
    Public Function CanPasteCmdData(ByVal pasteCmdList As List(Of CommandDefinitionTable), _
                                    ByVal pasteArea As CommandDefinitionTable.AreaTypes, _
                                    ByVal hashAdrDreg As Hashtable) As Boolean

        ' An empty paste list always passes.
        For rowIndex As Integer = 0 To pasteCmdList.Count - 1

            '* check exist add cmd key
            If True = IsNothing(hashAdrDreg.Item(pasteCmdList(rowIndex).Address)) Then
                Return False
            End If

            '* get Paste AddressCommand 
            Dim eqDRegInfo As ModelDRegInfo = DirectCast(hashAdrDreg.Item(pasteCmdList(rowIndex).Address), ModelDRegInfo)

            '* check Shift Delete Check
            If False = String.IsNullOrEmpty(pasteCmdList(rowIndex).KeyName) Then
                ' The key name must be among the model's shown registers. A hidden register fails.
                Dim pasteIdx As Integer = RegisterManager.FindRegIndexByKeyName(eqDRegInfo.dRegShowList, pasteCmdList(rowIndex).KeyName)
                If pasteIdx = -1 Then
                    Return False
                End If
                '*check Write Area/ Read Area
                Dim searchStrColl As AutoCompleteStringCollection
                ' The write list holds only writable registers' pMarks. A read-only register
                ' therefore fails when pasted into the write area.
                searchStrColl = DirectCast(IIf(pasteArea = CommandDefinitionTable.AreaTypes.ReadArea, _
                                               eqDRegInfo.readAutoCompList, _
                                               eqDRegInfo.writeAutoCompList), AutoCompleteStringCollection)

                '*check contains AddCommand P-Mark
                If Not searchStrColl.Contains(eqDRegInfo.dRegShowList(pasteIdx).pMark) Then
                    Return False
                End If
            End If
        Next

        Return True

    End Function

#End Region

#Region "Get Connection Info Tree Node"
    ''' <summary>
    ''' Get Connection Info Tree Node
    ''' </summary>
    ''' <param name="conInfo">ConnectionInformation</param>
    ''' <returns>Connection Info Node</returns>
    ''' <remarks></remarks>
    Public Function CreateConnectTreeNode(ByVal conInfo As ConnectionInfo) As TreeNode

        Dim ConnectNode As New TreeNode
        Dim SlaveNode As TreeNode
        Dim ModelImgList As ImageList = ModelReference.GetImageList()
        Dim ConnectModelInfo As ModelReference.ModelInfomation
        Dim ImgIdx As Integer = -1

        '* Get Master Connect Data
        ConnectModelInfo = ModelReference.GetModelInfo(conInfo.ModbusMaster.MasterInfo.Model)
        ' With no model info for the master, no tree is built at all.
        If IsNothing(ConnectModelInfo) Then
            Return Nothing
        End If
        ImgIdx = ModelImgList.Images.IndexOfKey(ConnectModelInfo.ModelName)
        ' A model without an image in the list gets a node with no image.
        If ImgIdx = -1 Then
            ' For example, address 3 with model name "M" gives "#03 : M".
            ConnectNode = New TreeNode(String.Format(CONNECTNODE_FORMAT, conInfo.ModbusMaster.MasterInfo.Address, ConnectModelInfo.ModelName))
        Else
            ConnectNode = New TreeNode(String.Format(CONNECTNODE_FORMAT, conInfo.ModbusMaster.MasterInfo.Address, ConnectModelInfo.ModelName), ImgIdx, ImgIdx)
        End If
        ' Tags hold the address as a Byte, for both master and slaves.
        ConnectNode.Tag = CByte(conInfo.ModbusMaster.MasterInfo.Address)

        '* Get Slave Connect Data
        For Each connectData As Connection In conInfo.ModbusSlave.SlaveInfo

            ' Slots whose model is None get no node.
            If connectData.Model <> Connection.Models.None Then
                '* Get NodeInfo
                ConnectModelInfo = ModelReference.GetModelInfo(connectData.Model)
                If IsNothing(ConnectModelInfo) Then
                    ' A slave with no model info ends the loop. The master node is returned with
                    ' only the slaves added before it.
                    Return ConnectNode
                End If
                Dim nodeString As String = String.Format(CONNECTNODE_FORMAT, connectData.Address, ConnectModelInfo.ModelName)
                ImgIdx = ModelImgList.Images.IndexOfKey(ConnectModelInfo.ModelName)
                If ImgIdx = -1 Then
                    SlaveNode = New TreeNode(nodeString)
                Else
                    SlaveNode = New TreeNode(nodeString, ImgIdx, ImgIdx)
                End If
                '* Set Tag
                SlaveNode.Tag = CByte(connectData.Address)

                '* Add Treenode
                ConnectNode.Nodes.Add(SlaveNode)

            End If
        Next

        Return ConnectNode

    End Function
#End Region

#Region "Check DRegNo"
    ''' <summary>
    ''' Check D-register No Value
    ''' </summary>
    ''' <param name="DRegNo">result value</param>
    ''' <param name="inputValue">input value</param>
    ''' <param name="isSetAdr">true:call from adressSet,false:call from other</param>
    ''' <returns>true:OK,flase:NG</returns>
    ''' <remarks></remarks>
    Public Function CheckDRegNo(ByRef DRegNo As UInt16, _
                                ByVal inputValue As String, _
                                ByVal isSetAdr As Boolean) As Boolean

        Dim tmpDRegNo As UInt16 = 0

        '* call from adressSet
        If True = isSetAdr Then
            ' An address entry must not be empty.
            If True = String.IsNullOrEmpty(inputValue) Then
                Return False
            End If
        Else
            ' For other callers, empty input means "no register" and stores 65535. Any non-empty
            ' input is refused.
            If True = String.IsNullOrEmpty(inputValue) Then
                DRegNo = 65535
                Return True
            End If
            Return False
        End If

        ' TryParse refuses non-digits, negatives and values above 65535.
        If False = UInt16.TryParse(inputValue, tmpDRegNo) Then
            Return False
        ElseIf tmpDRegNo = 65535 Then
            '* setADR move to setPara
            Return False
        ElseIf tmpDRegNo <= 0 Then
            Return False
        End If

        DRegNo = tmpDRegNo
        Return True

    End Function
#End Region

#Region "Check BitNo"
    ''' <summary>
    ''' Check BitNo Value
    ''' </summary>
    ''' <param name="BitNo">result value</param>
    ''' <param name="inputValue">input value</param>
    ''' <param name="isSetAdr">true:call from adressSet,false:call from other</param>
    ''' <param name="isSetPara">true:call from paraSet,false:call other</param>
    ''' <param name="isExistSourcePara">true:call from paraSet,false:call other</param>
    ''' <returns>true:OK,false:NG</returns>
    ''' <remarks></remarks>
    Public Function CheckBitNo(ByRef BitNo As Byte, _
                               ByVal inputValue As String, _
                               ByVal isSetAdr As Boolean, _
                               ByVal isSetPara As Boolean, _
                               ByVal isExistSourcePara As Boolean) As Boolean

        Dim tmpBitNo As Byte = 0

        If True = isSetAdr Then
            '* call from adressSet
            '* Null Check
            If True = String.IsNullOrEmpty(inputValue) Then
                Return False
            End If
            ' "-" means no bit and stores 255. It is refused when setting a parameter that has a
            ' source parameter.
            If True = inputValue.Equals(Module_ProfileForm.NO_DATA) Then
                If isSetPara And isExistSourcePara Then
                    Return False
                End If
                BitNo = 255
                Return True
            End If
        Else
            ' For other callers, empty input stores 255 and any non-empty input is refused.
            If True = String.IsNullOrEmpty(inputValue) Then
                BitNo = 255
                Return True
            End If
            Return False
        End If

        If False = Byte.TryParse(inputValue, tmpBitNo) Then
            Return False
        ElseIf True = isSetPara And False = isExistSourcePara Then
            Return False
        ElseIf tmpBitNo < 0 Or 15 < tmpBitNo Then
            Return False
        End If

        BitNo = tmpBitNo
        Return True

    End Function
#End Region

#Region "Create ModelRegister List"
    ''' <summary>
    ''' Create ModelRegister List
    ''' </summary>
    ''' <param name="conInfo">Connection Info</param>
    ''' <returns>ModelRegister List</returns>
    ''' <remarks></remarks>
    Public Function CreateModelRegisterList(ByVal conInfo As ConnectionInfo) As List(Of ModelDRegInfo)

        Dim allRegInfo As New List(Of ModelDRegInfo)

        '* Create MasterRegister
        addModelRegInfo(allRegInfo, conInfo.ModbusMaster.MasterInfo)
        '* Create SlaveRegister
        For Each connectData As Connection In conInfo.ModbusSlave.SlaveInfo
            If connectData.Model <> Connection.Models.None Then
                addModelRegInfo(allRegInfo, connectData)
            End If
        Next

        Return allRegInfo

    End Function
#End Region

#Region "Add ModelRegister Add"
    ''' <summary>
    ''' Add ModelRegister Add
    ''' </summary>
    ''' <param name="regInfoList">target regInfoList</param>
    ''' <param name="connectData">Connection</param>
    ''' <remarks></remarks>
    Private Sub addModelRegInfo(ByRef regInfoList As List(Of ModelDRegInfo), _
                                ByVal connectData As Connection)

        Dim resList As List(Of RegisterManager.DRegisterInfo) = Nothing
        ' Find returns an empty structure when nothing matches. Any difference from a new
        ' structure means the model is already listed, which keeps one entry per model.
        Dim findRegInfo As ModelDRegInfo = regInfoList.Find(Function(regNode) regNode.model = connectData.Model)

        '* check exist add model
        If findRegInfo.Equals(New ModelDRegInfo) = False Then
            Return
        End If

        '* Get Register MapInfo
        Dim addWork As New ModelDRegInfo
        addWork.model = connectData.Model

        '* get ModelRegister RegisterWindow Items
        addWork.tNode = RegisterManager.GetRegisterWindowItems(connectData.Model, resList)

        If True = IsNothing(addWork.tNode) Then
            ' Without the register window tree the application cannot go on. Application.Exit
            ' returns to this code, so Return keeps the model out of the list.
            Common.NeptuneMsgBox(My.Resources.MSG_E_FILE_RESOURCEPAR, MsgBoxStyle.Exclamation)
            System.Windows.Forms.Application.Exit()
            Return
        Else
            '* master ok treeview expand all
            addWork.tNode.ExpandAll()
        End If

        '* Get Show DRegInfo
        Dim showList = (From dregInfo In resList Where CBool(dregInfo.IsShowFlg))
        addWork.dRegShowList = showList.ToList()

        '* Get DRegInfo
        addWork.dRegAllList = RegisterManager.GetDRegisterList(connectData.Model)

        '* cereate auto complate CollectionString for read
        addWork.readAutoCompList = createAutoCompList(addWork.dRegShowList, CommandDefinitionTable.AreaTypes.ReadArea)
        '* cereate auto complate CollectionString for write
        addWork.writeAutoCompList = createAutoCompList(addWork.dRegShowList, CommandDefinitionTable.AreaTypes.WriteArea)

        '* add model register
        regInfoList.Add(addWork)

    End Sub
#End Region

#Region "Create HashAdrDreg"
    ''' <summary>
    ''' Create Hash Table key=addCommand Address,item=dRegBase
    ''' </summary>
    ''' <param name="conInfo">Connection Info</param>
    ''' <param name="allRegInfo">AllRegisterInfo</param>
    ''' <returns>Hash Table key=addCommand Address,item=dRegBase</returns>
    ''' <remarks></remarks>
    Public Function CreateHashAdrDreg(ByVal conInfo As ConnectionInfo, _
                                      Optional ByVal allRegInfo As List(Of ModelDRegInfo) = Nothing) As Hashtable

        Dim HashAdrDreg As New Hashtable
        Dim addAdrList As List(Of Byte)
        Dim Idx As Integer = -1

        ' A Nothing connection gives an empty table.
        If IsNothing(conInfo) Then
            Return HashAdrDreg
        End If

        '*if allRegInfo value not set, create allRegInfo.
        If True = IsNothing(allRegInfo) Then
            allRegInfo = CreateModelRegisterList(conInfo)
        End If

        '* Get Add NoAddress List
        addAdrList = conInfo.GetAdrList()

        For Idx = 0 To addAdrList.Count - 1

            '* Get NoAddress Equipment Model
            Dim eqModel As Connection.Models
            ' Address 1 is the master. An address n of 2 or more is slave SlaveInfo(n - 2); for
            ' example, address 5 reads SlaveInfo(3).
            If addAdrList(Idx) = 1 Then
                '*Master Equipment
                eqModel = conInfo.ModbusMaster.MasterInfo.Model
            Else
                '* Slave Equipment
                eqModel = conInfo.ModbusSlave.SlaveInfo(addAdrList(Idx) - 2).Model
            End If
            '* Get Equipment RegisterList
            Dim RegIdx As Integer = allRegInfo.FindIndex(Function(regInfo) regInfo.model = eqModel)
            ' An address whose model has no register info gets no key, so pasting to it fails in
            ' CanPasteCmdData.
            If RegIdx = -1 Then
                Continue For
            End If
            '* Hash Add 
            HashAdrDreg.Add(addAdrList(Idx), allRegInfo(RegIdx))
        Next

        Return HashAdrDreg

    End Function
#End Region

#Region "create AutoComplateString"
    ''' <summary>
    ''' create AutoComplateString
    ''' </summary>
    ''' <param name="regInfoList">regInfo list</param>
    ''' <param name="areaType">target Area Type</param>
    ''' <returns>out AutoComplateString</returns>
    ''' <remarks></remarks>
    Private Function createAutoCompList(ByVal regInfoList As List(Of RegisterManager.DRegisterInfo), _
                                   ByVal areaType As CommandDefinitionTable.AreaTypes) As AutoCompleteStringCollection

        '* check regInfoList set
        Dim retAutoCompList As New AutoCompleteStringCollection
        If IsNothing(regInfoList) Then
            Return retAutoCompList
        End If

        '* Create AutoComplete List
        For Each regInfo As RegisterManager.DRegisterInfo In regInfoList
            ' Registers with an empty pMark never appear in either list.
            If Not String.IsNullOrEmpty(regInfo.pMark) Then
                If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
                    '* Read Area Item
                    retAutoCompList.Add(regInfo.pMark)
                Else
                    '* Can Write Data
                    If regInfo.IsWrite Then
                        retAutoCompList.Add(regInfo.pMark)
                    End If
                End If
            End If
        Next

        Return retAutoCompList

    End Function
#End Region

#Region "Check can use change AreaLow Size"
    ''' <summary>
    ''' Check can use change area size
    ''' </summary>
    ''' <param name="AreaSizeData">Front AreaSize</param>
    ''' <param name="lowWordNum">Low Word Num</param>
    ''' <param name="protcolType">protcol Type</param>
    ''' <param name="errMsg">Error messsage</param>
    ''' <returns>true: can use change area size</returns>
    ''' <remarks></remarks>
    Public Function CanSetAreaSize(ByVal AreaSizeData As String, _
                                   ByVal lowWordNum As Integer, _
                                   ByVal protcolType As ModbusMaster.OpennetworkProtcols, _
                                   ByRef errMsg As String) As Boolean

        Dim tmpAreaNum As Integer = 0
        Dim maxWordNum As Integer = ModbusMaster.GetMaxWordNum(protcolType)

        '*check input value is numeric
        If True = isNumericAreaSize(AreaSizeData) Then
            tmpAreaNum = Integer.Parse(AreaSizeData)
        Else
            errMsg = My.Resources.MSG_E_ERR_GRID_INPUTVALUE
            Return False
        End If

        '* range check
        If tmpAreaNum < lowWordNum Or maxWordNum < tmpAreaNum Then
            errMsg = My.Resources.MSG_E_FAIL_AREACHANGE
            ' The message placeholders are filled with the protocol name and both limits.
            errMsg = Replace(errMsg, "@PROTOCOL@", ModbusMaster.GetProtcolName(CInt(protcolType)))
            errMsg = Replace(errMsg, "@LOWSIZE@", lowWordNum.ToString())
            errMsg = Replace(errMsg, "@MAXSIZE@", maxWordNum.ToString())
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' check can use area size value
    ''' </summary>
    ''' <param name="SetAreaSize">insert size string</param>
    ''' <returns>true:set areaSize value</returns>
    ''' <remarks></remarks>
    Private Function isNumericAreaSize(ByVal SetAreaSize As String) As Boolean

        '* is write number string
        If System.Text.RegularExpressions.Regex.IsMatch(SetAreaSize, "^[0-9]{1,3}$") Then
            Return True
        Else
            Return False
        End If

    End Function
#End Region

End Module
