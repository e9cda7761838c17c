''' <summary>
''' Lets the user pick a sort order for the IN (read) area and the OUT (write) area independently,
''' each through three radio buttons for word, parameter and address order. SortReadArea and
''' SortWriteArea translate between those buttons and CommandTablePage.SortColumn values, so a
''' caller can preset the buttons before showing the dialog and read the choice back afterwards. OK
''' and Cancel only set DialogResult and close the form, leaving the radio states as the user left
''' them.
''' </summary>
Public Class SortDialog

#Region "INプロパティ"
    ''' <summary>
    ''' The getter tests the buttons in word, parameter, address order and returns the first one
    ''' checked; if none is checked, as after the setter's fallback branch, it still returns
    ''' wordPos.
    ''' </summary>
    Public Property SortReadArea() As CommandTablePage.SortColumn
        Get
            'ワード順
            If RdoINOrderWord.Checked Then
                Return CommandTablePage.SortColumn.wordPos
                'パラメータ順
            ElseIf RdoINOrderPara.Checked Then
                Return CommandTablePage.SortColumn.parameter_Asc
                'アドレス順
            ElseIf RdoINOrderAdr.Checked Then
                Return CommandTablePage.SortColumn.address_Asc
            Else
                Return CommandTablePage.SortColumn.wordPos
            End If
        End Get

        Set(ByVal value As CommandTablePage.SortColumn)
            Select Case value
                Case CommandTablePage.SortColumn.wordPos
                    'ワード順
                    RdoINOrderWord.Checked = True
                Case CommandTablePage.SortColumn.parameter_Asc
                    'パラメータ順
                    RdoINOrderPara.Checked = True
                Case CommandTablePage.SortColumn.address_Asc
                    'アドレス順
                    RdoINOrderAdr.Checked = True
                ' Any other SortColumn value clears all three IN buttons, so the dialog shows no
                ' choice, yet reading SortReadArea back then yields wordPos rather than the value
                ' that was set.
                Case Else
                    RdoINOrderWord.Checked = False
                    RdoINOrderPara.Checked = False
                    RdoINOrderAdr.Checked = False
            End Select
        End Set
    End Property
#End Region

#Region "OUTプロパティ"
    ''' <summary>
    ''' Mirrors SortReadArea for the OUT buttons, with the same wordPos fallback when none is
    ''' checked.
    ''' </summary>
    Public Property SortWriteArea() As CommandTablePage.SortColumn
        Get
            'ワード順
            If RdoOUTOrderWord.Checked Then
                Return CommandTablePage.SortColumn.wordPos
                'パラメータ順
            ElseIf RdoOUTOrderPara.Checked Then
                Return CommandTablePage.SortColumn.parameter_Asc
                'アドレス順
            ElseIf RdoOUTOrderAdr.Checked Then
                Return CommandTablePage.SortColumn.address_Asc
            Else
                Return CommandTablePage.SortColumn.wordPos
            End If
        End Get

        Set(ByVal value As CommandTablePage.SortColumn)
            Select Case value
                Case CommandTablePage.SortColumn.wordPos
                    'ワード順
                    RdoOUTOrderWord.Checked = True
                Case CommandTablePage.SortColumn.parameter_Asc
                    'パラメータ順
                    RdoOUTOrderPara.Checked = True
                Case CommandTablePage.SortColumn.address_Asc
                    'アドレス順
                    RdoOUTOrderAdr.Checked = True
                Case Else
                    RdoOUTOrderWord.Checked = False
                    RdoOUTOrderPara.Checked = False
                    RdoOUTOrderAdr.Checked = False
            End Select
        End Set
    End Property
#End Region

#Region "[OKボタン]クリック時処理"
    ''' <summary>
    ''' 　[OKボタン]クリック時処理
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        'Dialog表示
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' DialogResult is set before Close so that a ShowDialog caller receives OK and can then
        ' read both properties.
        Me.Close()

    End Sub
#End Region
#Region " [Cancel_Button_Click] "
    ''' <summary>
    ''' [キャンセル]クリック時処理
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        'Dialog表示
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
#End Region

End Class
