''' <summary>
''' ホストの機能のうちモニタ(006 L5A_MNT)が使う部分
''' </summary>
Partial Public Interface IL5A_Host

    ''' <summary>キー名(KeyName)を入れたパラメータ表を埋める(名称・記号・小数点の種類・選択肢)</summary>
    Sub Set_TS_PARAMETER_TABLEs(ByRef _Parameter() As IL5A_Host.TS_PARAMETER_TABLE, ByVal DLLVersion As String, ByVal IsNoLimit As Boolean)
    ''' <summary>小数点位置の一覧(DPParam)を作り、その元になるパラメータ番号の表(キー:パラメータ番号)を返す</summary>
    Function GetDPList_HashTable(ByRef DPParam() As IL5A_Host.DPList, ByVal DLLVersion As String) As Hashtable
    ''' <summary>パラメータ番号のレジスタ情報</summary>
    Function DRegInfo(ByVal pNo As Integer) As IL5A_Host.DRegisterInfo
    ''' <summary>レジスタメニュー(レジスタ一覧)のチェック状態</summary>
    Function GetRegisterMenuChecked() As Boolean
    ''' <summary>
    ''' Setter partner of GetRegisterMenuChecked; the two together carry the check state of the
    ''' register menu between the host and the plug-in.
    ''' </summary>
    Sub SetRegisterMenuChecked(ByVal value As Boolean)
    ''' <summary>サブウィンドウの表示</summary>
    Property VisibleWindow(ByVal type As IL5A_Host.TypeSubWindow) As Boolean
    ''' <summary>設定(プラグインの設定を含む)を保存する</summary>
    Sub SaveProperty()

    Partial Structure TS_PARAMETER_TABLE
        ''' <summary>機器での表示名</summary>
        Public DCUName As String
        ''' <summary>小数点位置の種類</summary>
        Public dpType As TE_PARA_DP

        ''' <summary>選択肢の名称(Item)から値を返す(無ければ-1)</summary>
        Public Function GetSelectionValue(ByVal item As String) As Integer
            ' The loop is bounded by SelectionItemCount, not by the array length. SelectionItems
            ' must hold at least that many entries or indexing throws. A count of 0 skips the
            ' loop.
            For i As Integer = 0 To SelectionItemCount - 1
                ' The first item whose Item string equals the argument wins. This overload takes a
                ' name and sits beside the Integer overload that takes an index.
                If SelectionItems(i).Item = item Then Return SelectionItems(i).Value
            Next
            ' -1 is returned for an unknown name, which is the same as an option whose Value is
            ' itself -1.
            Return -1
        End Function
    End Structure

End Interface
