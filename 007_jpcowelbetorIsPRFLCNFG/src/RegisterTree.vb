''' -----------------------------------------------------------------------------
''' Project	 : ProfileConf
''' Class	 : RegisterTree
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' コントロールCD定義ツリー
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class RegisterTree
   ''' <summary>
   ''' Any mouse button first moves the selection to the node under the pointer, so the context menu
   ''' and ItemDrag act on that node; empty space gives Nothing and clears the selection.
   ''' </summary>
   Private Sub TreeViewRegister_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewRegister.MouseDown
      Dim treeView As TreeView = DirectCast(sender, TreeView)
      treeView.SelectedNode = treeView.GetNodeAt(e.X, e.Y)
   End Sub

   ''' <summary>
   ''' Only leaf nodes whose Tag is a String key can be dragged; the key is found in _dRegList and
   ''' sent with the current Address as a DragItemInfo.
   ''' </summary>
   Private Sub TreeViewRegister_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeViewRegister.ItemDrag
      If IsNothing(Me._dRegList) Then
         Exit Sub
      End If
      Dim treeView As TreeView = DirectCast(sender, TreeView)
      ' GetNodeCount(True) counts all descendants, so zero means a leaf.
      If treeView.SelectedNode.GetNodeCount(True) = 0 Then
         ' 末端ノードの場合
         If treeView.SelectedNode.Tag Is Nothing Then
            Exit Sub
         End If

         If TypeOf treeView.SelectedNode.Tag Is String Then
            Dim index As Integer = FindRegIndexByKeyName(Me._dRegList, treeView.SelectedNode.Tag.ToString)
            ' Guards both the -1 not-found result and any index past the list end.
            If index >= 0 And index < Me._dRegList.Count Then
               Dim itemInfo As New DragItemInfo
               itemInfo.address = Me.Address
               itemInfo.dregInfo = Me._dRegList(index)
               ' DragDropEffects.All leaves the choice of effect to the drop target.
               treeView.DoDragDrop(itemInfo, DragDropEffects.All)
            End If
         End If
      End If

   End Sub

   ''' <summary>
   ''' プロパティ:　モデル
   ''' </summary>
   ''' <remarks></remarks>
   Private _model As String
   Public Property Model As String
      Get
         Return _model
      End Get
      Set(value As String)
         ' Each setter refreshes the header at once, so changing Model or Address updates the
         ' label without further calls.
         _model = value
         DispHeader()
      End Set
   End Property
   ''' <summary>
   ''' プロパティ：アドレス
   ''' </summary>
   ''' <remarks></remarks>
   Private _address As Byte
   Public Property Address As Byte
      Get
         Return _address
      End Get
      Set(value As Byte)
         _address = value
         DispHeader()
      End Set
   End Property
   ''' <summary>
   ''' ツリーで使用するレジスタ定義情報リスト
   ''' </summary>
   ''' <list type="DRegisterInfo"></list>
   ''' <remarks></remarks>
   Private _dRegList As List(Of DRegisterInfo)
   ''' <summary>
   ''' Only stored; the drag handler looks keys up in this list, and while it is Nothing dragging
   ''' does nothing.
   ''' </summary>
   Public Property DRegList As List(Of DRegisterInfo)
      Get
         Return _dRegList
      End Get
      Set(ByVal value As List(Of DRegisterInfo))
         _dRegList = value
      End Set
   End Property

   ''' -----------------------------------------------------------------------------
   ''' <summary>
   ''' コンストラクタ
   ''' </summary>
   ''' <remarks>
   ''' </remarks>
   ''' -----------------------------------------------------------------------------
   Public Sub New()
      InitializeComponent()
      ' Initialize writes the backing fields directly, so the header label keeps its designer text
      ' until Model or Address is set.
      Initialize()
   End Sub

   Private Sub ExpandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandToolStripMenuItem.Click
      Dim parentNode As TreeNode = Me.TreeViewRegister.SelectedNode
      If parentNode Is Nothing Then
         Exit Sub
      End If
      ' ExpandAll opens the whole subtree, and making the node TopNode scrolls it to the top of
      ' the view.
      parentNode.ExpandAll()
      Me.TreeViewRegister.SelectedNode = parentNode

      Me.TreeViewRegister.TopNode = parentNode
   End Sub

   Private Sub CollapseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseToolStripMenuItem.Click
      Dim parentNode As TreeNode = Me.TreeViewRegister.SelectedNode
      ' CollapseAll closes every node in the tree, not only the selected one.
      Me.TreeViewRegister.CollapseAll()
   End Sub

   Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
      Dim SelectedNode As TreeNode = Me.TreeViewRegister.SelectedNode
      If IsNothing(SelectedNode) Then
         e.Cancel = True
      Else
         ' The menu opens only for a selected node that has children, since expand and collapse
         ' mean nothing on a leaf.
         If SelectedNode.Nodes.Count = 0 Then
            e.Cancel = True
         End If
      End If
   End Sub


   ''' -----------------------------------------------------------------------------
   ''' <summary>
   ''' 初期設定
   ''' </summary>
   ''' <remarks>
   ''' </remarks>
   ''' -----------------------------------------------------------------------------
   Private Sub Initialize()
      _model = String.Empty
      _address = 0
   End Sub


   ''' -----------------------------------------------------------------------------
   ''' <summary>
   ''' モデル名をヘッダーに表示
   ''' </summary>
   ''' <remarks>
   ''' </remarks>
   ''' -----------------------------------------------------------------------------
   Private Sub DispHeader()
      ' "00" pads the address to two digits: address 5 and model "X" give "#05:X", while 123 gives
      ' "#123:X".
      Me.ToolStripLabelModel.Text = "#" + _address.ToString("00") + ":" + _model
   End Sub

End Class
