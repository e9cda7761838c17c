''' <summary>
''' Modal dialog that edits the read and write area word sizes of a device sheet. Setting AreaData
''' fills both text boxes from the profile's stored sizes, so it must be assigned before OK is
''' pressed. A keypress filter keeps typed input to digits. On OK, checkWordSize checks each size
''' against the profile's fixed maximum. Where a size shrinks, it then asks the user whether data
''' beyond the new end may be dropped, and only then hands both sizes to the sheet's WordSizeCheck.
''' A failure restores the failing box and keeps the dialog open; callers read the accepted sizes
''' through the default WordSize property.
''' </summary>
Public Class WordSizeDialog

#Region "Enum"

    Private Enum CheckResult
        OK
        FailRdSize
        FailWrSize
    End Enum

    Private Enum DeleteResult
        NoDeleteData
        Delete_OK
        Delete_NG
    End Enum

#End Region

#Region "PrivateMember"

    Dim _areaData As L5ADeviceSheet

#End Region

#Region "Property"

    Public WriteOnly Property AreaData() As L5ADeviceSheet
        Set(ByVal value As L5ADeviceSheet)
            _areaData = value
            txtRdWordSize.Text = _areaData.ProfileInfo.RdAreaSize.ToString
            txtWrWordSize.Text = _areaData.ProfileInfo.WrAreaSize.ToString
        End Set
    End Property

    ''' <summary>
    ''' Default property indexed by area type: ReadArea reads the read box and any other value reads
    ''' the write box. Empty or unparsable text yields 0 rather than an error.
    ''' </summary>
    Default Public ReadOnly Property WordSize(ByVal areaType As CommandDefinitionTable.AreaTypes) As Integer
        Get
            Dim result As Integer = 0
            Dim targetText As TextBox
            If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
                targetText = Me.txtRdWordSize
            Else
                targetText = Me.txtWrWordSize
            End If

            If Integer.TryParse(targetText.Text, result) Then
                Return result
            Else
                Return 0
            End If
        End Get
    End Property

#End Region

#Region "Event"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim checkRslt As CheckResult = Me.checkWordSize
        ' On failure the dialog stays open and the box gets back its stored size. The whole text
        ' is selected so the user can type over it at once.
        If checkRslt = CheckResult.FailRdSize Then
            Me.txtRdWordSize.Text = Me._areaData.ProfileInfo.RdAreaSize.ToString
            Me.txtRdWordSize.Focus()
            Me.txtRdWordSize.Select(0, Me.txtRdWordSize.Text.Length)
        ElseIf checkRslt = CheckResult.FailWrSize Then
            Me.txtWrWordSize.Text = Me._areaData.ProfileInfo.WrAreaSize.ToString
            Me.txtWrWordSize.Focus()
            Me.txtWrWordSize.Select(0, Me.txtWrWordSize.Text.Length)
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TxtWordSize_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRdWordSize.KeyPress, txtWrWordSize.KeyPress
        ' Digits 0 to 9 and control keys such as Backspace pass; any other character is dropped by
        ' marking the event handled. Pasted text does not go through KeyPress, so later steps
        ' still parse with TryParse.
        If Not (e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = vbBack Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Private"

    Private Function checkWordSize() As CheckResult
        ' 入力範囲チェック
        If Not Me.checkLimitWordSize(CommandDefinitionTable.AreaTypes.ReadArea) Then
            Return CheckResult.FailRdSize
        ElseIf Not Me.checkLimitWordSize(CommandDefinitionTable.AreaTypes.WriteArea) Then
            Return CheckResult.FailWrSize
        End If

        ' データ削除（必要な場合）
        Select Case Me.checkUpdateWordSize(CommandDefinitionTable.AreaTypes.ReadArea)
            Case DeleteResult.NoDeleteData, DeleteResult.Delete_OK
                If Me.checkUpdateWordSize(CommandDefinitionTable.AreaTypes.WriteArea) = DeleteResult.Delete_NG Then
                    Return CheckResult.FailWrSize
                End If
            Case DeleteResult.Delete_NG
                Return CheckResult.FailRdSize
        End Select

        ' Reaching here means checkUpdateWordSize parsed both texts with TryParse, so these CType
        ' conversions cannot meet non-numeric text.
        Me._areaData.WordSizeCheck(CType(Me.txtRdWordSize.Text, Integer), CType(Me.txtWrWordSize.Text, Integer))
        Return CheckResult.OK

    End Function

    Private Function checkUpdateWordSize(ByVal areaType As CommandDefinitionTable.AreaTypes) As DeleteResult
        Dim nowSize As Integer
        Dim nowArea As CommandTablePage()
        Dim newSize As Integer
        Dim newSizeText As String

        If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            nowSize = Me._areaData.ProfileInfo.RdAreaSize
            nowArea = Me._areaData.ProfileInfo.RdPage
            newSizeText = Me.txtRdWordSize.Text
        Else
            nowSize = Me._areaData.ProfileInfo.WrAreaSize
            nowArea = Me._areaData.ProfileInfo.WrPage
            newSizeText = Me.txtWrWordSize.Text
        End If

        If Not Integer.TryParse(newSizeText, newSize) Then
            Return DeleteResult.Delete_NG
        End If

        ' Only shrinking can lose data. For example, with a stored size of 100, a new size of 120
        ' returns here, while 80 goes on to check the 20 words being cut.
        If nowSize <= newSize Then
            ' 変更後のサイズが変更前以上（変更前からデータを削除する必要なし）
            Return DeleteResult.NoDeleteData
        End If

        Return checkExistDeleteData(nowArea, nowSize, newSize)

    End Function

    Private Function checkLimitWordSize(ByVal areaType As CommandDefinitionTable.AreaTypes) As Boolean
        Dim maxSize As Integer
        Dim targetSize As String
        Dim errMsg As String

        If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            maxSize = Me._areaData.ProfileInfo.GetAreaWordCount(CommandDefinitionTable.AreaTypes.ReadArea, ProfileInfo.WordCountType.maxCount_Fixed)
            targetSize = Me.txtRdWordSize.Text

        Else
            maxSize = Me._areaData.ProfileInfo.GetAreaWordCount(CommandDefinitionTable.AreaTypes.WriteArea, ProfileInfo.WordCountType.maxCount_Fixed)
            targetSize = Me.txtWrWordSize.Text

        End If

        ' errMsg starts empty and is shown as a warning only when CanSetAreaSize rejects the text.
        errMsg = String.Empty
        If Not CanSetAreaSize(targetSize, maxSize, _areaData.ConnectionInfo.ModbusMaster.Protcols, errMsg) Then
            Common.NeptuneMsgBox(errMsg, MsgBoxStyle.Exclamation)
            Return False
        Else
            Return True
        End If

    End Function

    Private Function checkExistDeleteData(ByRef areaData() As CommandTablePage, ByVal nowAreaSize As Integer, ByVal newAreaSize As Integer) As DeleteResult
        Dim isDel As Boolean = False
        Dim i As Integer

        ' An empty page array gives UBound -1, so the loop is skipped and the result is
        ' NoDeleteData. The scan stops at the first page whose ExistDelData reports data for a
        ' span of nowAreaSize minus newAreaSize.
        For i = 0 To UBound(areaData, 1)
            If areaData(i).ExistDelData(-1, nowAreaSize - newAreaSize, CommandDefinitionTable.CommandDefineTypes.TableEnd) Then
                isDel = True
                Exit For
            End If
        Next i

        ' Nothing is deleted here; the result only records consent. The prompt appears only when
        ' data was found: No gives Delete_NG, Yes falls through to Delete_OK.
        If isDel Then
            If Common.NeptuneMsgBox(My.Resources.MSG_Q_DELETE_AREACHANGE, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return DeleteResult.Delete_NG
            End If
        Else
            Return DeleteResult.NoDeleteData
        End If

        Return DeleteResult.Delete_OK

    End Function

#End Region

End Class
