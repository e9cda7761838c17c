''' <summary>
''' A combo box fixed to drop-down-list style that passes SelectionChangeCommitted on only when the
''' committed index differs from ComboBoxSelection, which is reset on Enter and by
''' NepTuneComboBox_SelectUndo. beforeChangeSelectedIndex holds the index from before a change, set
''' on Enter and on each key that is not suppressed, so CancelSelectionChangeCommitted can restore
''' it when it lies from 0 to Items.Count - 1. Down or Right opens a closed list instead of
''' stepping, and Up or Left is suppressed while the list is closed. Closing the list snaps the
''' selection back to ComboBoxSelection unless the new index was committed. Opening widens
''' DropDownWidth to the widest item text plus 15 pixels.
''' </summary>
Public Class NeptuneComboBox
    Inherits System.Windows.Forms.ComboBox
    'コンストラクタ
    Public Sub New()
        'スタイルを変更
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub
    'OnSelectionChangeCommitted()のコール時の値照合用
    Dim ComboBoxSelection As Integer
    'Down/Upキー後のSelectedIndex保存用
    'Down/Upキー後スクロールボタンクリックを行うと、UP/DOWNキーを押下する前の値に戻ってしまう（起動直後のSelectedIndex値を取得するため）
    'UnDo操作時もこの変数を使用する
    Dim beforeChangeSelectedIndex As Integer

    'UnDo操作用
    Public Sub NepTuneComboBox_SelectUndo()
        ComboBoxSelection = Me.SelectedIndex
    End Sub
    '　Using SelectedIndexChanged event.
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)

        Call MyBase.OnSelectedIndexChanged(e)
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As System.EventArgs)
        If Me.ComboBoxSelection <> Me.SelectedIndex Then
            'oldValueの更新
            Me.ComboBoxSelection = Me.SelectedIndex
            Call MyBase.OnSelectionChangeCommitted(e)
        End If
    End Sub

    'Gotfocus時のComboBox値の保存
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        Me.ComboBoxSelection = Me.SelectedIndex
        beforeChangeSelectedIndex = Me.SelectedIndex        'ComboBoxOnChange用
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyData.Equals(Keys.Down) Or e.KeyData.Equals(Keys.Right) Then
            If Me.DroppedDown = False Then
                Me.DroppedDown = True
                e.SuppressKeyPress = True
            End If
        ElseIf e.KeyData.Equals(Keys.Up) Or e.KeyData.Equals(Keys.Left) Then
            If Me.DroppedDown = False Then
                e.SuppressKeyPress = True
            End If
        End If
        'Dropdown状態でのみSelectedIndexを調整したとき、Keydownイベント内で行う
        If e.SuppressKeyPress = False Then
            beforeChangeSelectedIndex = Me.ComboBoxSelection     'ComboBoxOnChange用
            Call MyBase.OnKeyDown(e)
        End If
    End Sub

    Protected Overrides Sub OnDropDownClosed(ByVal e As System.EventArgs)
        If Me.ComboBoxSelection <> Me.SelectedIndex Then
            Me.SelectedIndex = Me.ComboBoxSelection
        End If

        Call MyBase.OnDropDownClosed(e)
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)

        'コンボボックス上で文字が重ならないように、幅を自動調節
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(Me.Handle)
        Dim w As Single
        Dim widthOfDropDown As Integer = Me.Width
        For i As Integer = 0 To Me.Items.Count - 1
            w = g.MeasureString(Me.Items.Item(i).ToString, Me.Font).Width + 15
            If widthOfDropDown < w Then
                DropDownWidth = CInt(w)
                widthOfDropDown = CInt(w)
            End If
        Next
        g.Dispose()
        Call MyBase.OnDropDown(e)
    End Sub

    'コマンド処理途中キャンセルによる戻し処理
    Public Sub CancelSelectionChangeCommitted()
        If Me.beforeChangeSelectedIndex < 0 Then
            Exit Sub
        End If
        If IsNothing(Me.Items) = True Then
            Exit Sub
        End If
        If Me.Items.Count <= Me.beforeChangeSelectedIndex Then
            Exit Sub
        End If
        Me.SelectedIndex = Me.beforeChangeSelectedIndex
        Me.ComboBoxSelection = Me.beforeChangeSelectedIndex
    End Sub

    Public ReadOnly Property CancelSelectedIndex() As Integer
        Get
            Return Me.beforeChangeSelectedIndex
        End Get
    End Property
End Class
