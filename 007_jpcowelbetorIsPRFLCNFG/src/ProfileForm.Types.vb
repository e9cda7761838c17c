' Resolves a command definition to its register entry and declares the nested enums, delegates and
' undo/redo snapshot used by ProfileForm. getModelInfoByCommandDifinitionTable first finds the
' per-address node in hashAdrDreg by cmd.Address, then picks either the shown or the full register
' list, then searches that list by cmd.KeyName. It reports success through its Boolean result and
' fills DReg only when every step succeeds.
Imports System.Math

#Region "通信プロファイル設定画面クラス定義"


Partial Public Class ProfileForm
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' キー値でレジスタ情報を検索
   ''' </summary>
   ''' <param name="cmd"></param>
   ''' <param name="UseShowListOnly"></param>
   ''' <param name="DReg"></param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Private Function getModelInfoByCommandDifinitionTable(ByVal cmd As CommandDefinitionTable, _
                                                         ByVal UseShowListOnly As Boolean, _
                                                         ByRef DReg As DRegisterInfo) As Boolean
      ' Both lookups must pass before the indexer below is reached; a missing address returns
      ' False and leaves DReg as the caller passed it.
      If hashAdrDreg.ContainsKey(cmd.Address) = False Then
         Return False
      End If

      If hashAdrDreg.Contains(cmd.Address) = False Then
         Return False
      End If

      Dim regNode As ModelDRegInfo = hashAdrDreg(cmd.Address)
      Dim index As Integer = -1

      Dim ls As List(Of DRegisterInfo) = regNode.dRegShowList
      ' UseShowListOnly True searches dRegShowList; False widens the search to dRegAllList.
      If UseShowListOnly = False Then
         ls = regNode.dRegAllList
      End If

      index = FindRegIndexByKeyName(ls, cmd.KeyName)

      ' FindRegIndexByKeyName gives -1 for an unknown key, so callers must test the result before
      ' trusting DReg.
      If index = -1 Then
         Return False
      End If
      DReg = ls(index)
      Return True

   End Function


    ''' <summary>
    ''' Members take default values in declaration order, so isBit is 0 and isReverse is 10.
    ''' </summary>
    Public Enum DgvColSetting
        isBit
        posWord
        posBit
        address
        paraSign
        paraName
        dRegSign
        dRegNo
        bitNo
        ' Shift-bit and reverse-bit columns: the grids have none, so no cell matches them.
        shiftBitNo
        isReverse
    End Enum

    ''' <summary>
    ''' Stored in UndoRedoInfomation.editControl to record which control the snapshot belongs to.
    ''' </summary>
    Public Enum EditControlType
        ReadGrid
        WriteGrid
        AreaSize
    End Enum

    Private Enum GridType
        None
        ReadGrid
        WriteGrid
    End Enum

    Public Enum GridUpdateType
        Init
        PageChange
        FixedParaChange
        ParaTypeChange
        AreaSizeChange
        AddressUpdate
        SortData
        Paste
        InsertRow
        DeleteRow
        UndoRedo
    End Enum

    Private Enum MenuItemType
        CopyCut
        Paste
        Delete
        RowEdit
    End Enum

    ''' <summary>
    ''' Passing the FormClosingEventArgs lets a handler read or set e.Cancel for the close in
    ''' progress.
    ''' </summary>
    Public Delegate Sub ProfileFormResultEventHandler(ByVal Result As ProfileForm.ProfileFormResults, ByVal e As System.Windows.Forms.FormClosingEventArgs)

    ''' <summary>
    ''' The values start at 1, so a default-initialized value of 0 matches neither result.
    ''' </summary>
    Public Enum ProfileFormResults
        OK = 1
        Cancel = 2
    End Enum

    Public Delegate Sub ProfileForm_InitializeToolBarEventHandler()

    Public Delegate Sub ProfileForm_ToolBarSettingEventHandler()

    ''' <summary>
    ''' A Structure is copied by value, but its ProfileInfo, CommandDefinitionTable and List fields
    ''' are reference copies shared with the source unless replaced.
    ''' </summary>
    Private Structure UndoRedoInfomation
        Public prflData As ProfileInfo
        Public pageNo As Integer
        Public readItem As CommandDefinitionTable
        Public readColIndex As Integer
        Public readSelRowIndexList As List(Of Integer)
        Public readFirstRowIndex As Integer
        Public writeItem As CommandDefinitionTable
        Public writeColIndex As Integer
        Public writeSelRowIndexList As List(Of Integer)
        Public writeFirstRowIndex As Integer
        Public editControl As ProfileForm.EditControlType
        Public isChgReadSort As Boolean
        Public isChgWriteSort As Boolean
    End Structure


End Class
#End Region
