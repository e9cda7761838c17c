Partial Public Class MDIParent

    ''' <summary>
    ''' Items of the active child's menu moved into the main menu: the item, the collection and
    ''' index it came from, and the main menu's item it replaces (Nothing for MatchOnly).
    ''' </summary>
    Private ReadOnly _mergedMenuItems As New List(Of Tuple(Of ToolStripItem, ToolStripItemCollection, Integer, ToolStripItem))

    ''' <summary>
    ''' Merges the child's menu (its MergeAction Replace / MatchOnly, matched by text) into the
    ''' main menu by moving its items. Mono's ToolStripManager.Merge drops replaced items, so the
    ''' child's menu strip does not allow the framework's merge (AllowMerge False) and comes here.
    ''' </summary>
    Private Sub MergeChildMenu(ByVal source As ToolStripItemCollection, ByVal target As ToolStripItemCollection)
        For Each item As ToolStripItem In source.Cast(Of ToolStripItem)().ToList()
            Dim match As ToolStripItem = target.Cast(Of ToolStripItem)().FirstOrDefault(Function(t) t.Text = item.Text)
            If match Is Nothing Then Continue For
            If item.MergeAction = MergeAction.Replace Then
                Dim index As Integer = target.IndexOf(match)
                _mergedMenuItems.Add(Tuple.Create(item, source, source.IndexOf(item), match))
                target.Remove(match)
                target.Insert(index, item)
            ElseIf item.MergeAction = MergeAction.MatchOnly AndAlso TypeOf item Is ToolStripMenuItem AndAlso TypeOf match Is ToolStripMenuItem Then
                MergeChildMenu(DirectCast(item, ToolStripMenuItem).DropDownItems, DirectCast(match, ToolStripMenuItem).DropDownItems)
            End If
        Next
    End Sub

    ''' <summary>Puts the merged items back into the child's menu and the replaced ones into the main menu.</summary>
    Private Sub RevertChildMenu()
        For i As Integer = _mergedMenuItems.Count - 1 To 0 Step -1
            Dim merged = _mergedMenuItems(i)
            Dim target As ToolStripItemCollection = merged.Item1.Owner.Items
            Dim index As Integer = target.IndexOf(merged.Item1)
            merged.Item2.Insert(Math.Min(merged.Item3, merged.Item2.Count), merged.Item1)
            target.Insert(index, merged.Item4)
        Next
        _mergedMenuItems.Clear()
    End Sub

End Class
