' Command palette from which the user drags ladder commands onto another surface. The caller sets
' myOwner and CommandNode; MouseDown then selects whatever node lies under the pointer, so
' ItemDrag and the context menu act on the clicked node. ItemDrag drags only leaf nodes whose tag
' is numeric and that the owner recognises, and it passes a TS_LADDER_COMMAND value as the drag
' data. The context menu expands or collapses the selected node and opens only for nodes that have
' children.
Option Strict On
Option Explicit On

Imports System.ComponentModel


Partial Public Class CommandWindowForm


    ''' <summary>
    ''' CommandNode
    ''' </summary>
    Public Property CommandNode() As TreeNode
        Get
            Return Me.TreeCommand.Nodes(0)
        End Get
        Set(ByVal value As TreeNode)
            Me.TreeCommand.Nodes.Clear()
            Me.TreeCommand.Nodes.Add(value)
        End Set
    End Property

    ''' <summary>
    ''' クラス変数
    ''' </summary>
    Private _myOwner As Base

    ''' <summary>
    ''' クラス参照
    ''' </summary>
    Public WriteOnly Property myOwner() As Base
        Set(ByVal value As Base)
            _myOwner = value
        End Set
    End Property

    ''' <summary>
    ''' ツリービューのドラッグ
    ''' </summary>
    Private Sub TreeCommand_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeCommand.ItemDrag

        Dim treeview1 As TreeView = CType(sender, TreeView)

        ' GetNodeCount(True) counts descendants at every depth, so only leaf commands start a
        ' drag; category nodes are ignored.
        If treeview1.SelectedNode.GetNodeCount(True) = 0 Then
            Dim cmdno As Object = treeview1.SelectedNode.Tag
            ' A Nothing or non-numeric tag skips the drag, so the CInt calls below never see text
            ' that cannot be converted.
            If IsNumeric(cmdno) Then
                Dim cmdinfo As TS_LADDER_COMMAND? = _
                    _myOwner.GetCommandInfo( _
                        CInt(treeview1.SelectedNode.Tag) _
                        , treeview1.SelectedNode.Text _
                        , "", DLLType.ldr)
                If cmdinfo.HasValue Then
                    ' TS_LADDER_COMMAND is a structure because it is used as a Nullable, so this
                    ' local is a copy and the edits below never change the owner's data.
                    Dim _cmdinfo As TS_LADDER_COMMAND = cmdinfo.Value

                    Dim _CmdNo As Integer = CInt(treeview1.SelectedNode.Tag)

                    ' For custom ladder commands, the node text replaces both the display sign and
                    ' the command sign in the dragged copy, so the drop target receives the name
                    ' the user clicked.
                    If Base.IsCustomLadderCommand(_CmdNo) Then
                        _cmdinfo.CmdDisplaySign = treeview1.SelectedNode.Text
                        _cmdinfo.CmdSign = treeview1.SelectedNode.Text
                    End If

                    _myOwner.SelectCmdPaletteNo(0)
                    ' DoDragDrop blocks until the drop finishes or is cancelled; the structure is
                    ' boxed as the drag data.
                    treeview1.DoDragDrop( _
                        _cmdinfo, _
                        System.Windows.Forms.DragDropEffects.All)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' マウス左クリック選択
    ''' </summary>
    Private Sub TreeCommand_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeCommand.MouseDown
        Dim treeview1 As TreeView = CType(sender, TreeView)
        ' Runs for any mouse button, so a right-click also selects before the context menu opens.
        ' Clicking empty space makes GetNodeAt return Nothing, which clears the selection.
        treeview1.SelectedNode = treeview1.GetNodeAt(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' ツリービューのすべてのノードを展開
    ''' </summary>
    Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExpandAllToolStripMenuItem.Click
        Dim n As TreeNode = Me.TreeCommand.SelectedNode

        If n IsNot Nothing Then
            n.ExpandAll()

            ' scroll back to the selected node that is expanded
            Me.TreeCommand.SelectedNode = n
            Me.TreeCommand.TopNode = n
        End If
    End Sub

    ''' <summary>
    ''' ツリービューのすべてのノードを折りたたみ
    ''' </summary>
    Private Sub CollapseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CollapseAllToolStripMenuItem.Click
        Dim n As TreeNode = Me.TreeCommand.SelectedNode

        If n IsNot Nothing Then
            ' Passing True collapses only this node and leaves its children in their current
            ' state, so expanding it again restores the earlier inner layout.
            n.Collapse(True)
        End If
    End Sub

    ''' <summary>
    ''' コンテキストメニューのオープニング
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim n As TreeNode = Me.TreeCommand.SelectedNode

        ' With no selection the menu opens unchanged; its handlers check for Nothing themselves.
        If IsNothing(n) Then
            Exit Sub
        End If

        ' A leaf node has nothing to expand or collapse, so the menu is suppressed for it.
        If n.Nodes.Count = 0 Then
            e.Cancel = True
        End If
    End Sub

End Class
