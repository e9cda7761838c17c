''' <summary>
''' ホストのメンバーのうち、パラメータ画面(003 L5A_PAR)が使うもの
''' </summary>
Partial Public Interface IL5A_Host

    ''' <summary>パラメータ表の全レジスタ(Dレジスタ/Iリレー)。レジスタツリーと入力候補に使う</summary>
    Function GetALLRegister(ByVal DLLVersion As String) As IL5A_Host.NeptuneResource
    ''' <summary>シート(sheetNo)の全メニュー(メニューの添字は0から)。パラメータ情報は空</summary>
    Function GetAllMenuInfo(ByVal sheetNo As Integer, ByVal DLLVersion As String) As IL5A_PAR.MenuParameter()
    ''' <summary>メニューの全パラメータ(表示レベル以下、画面の並び)。キー名、番号、種類、選択項目を設定する</summary>
    Function GetAllParaInfoByScreen(ByVal menuName As String, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, ByVal DLLVersion As String) As IL5A_PAR.ParameterInfomation()
    ''' <summary>デバッグモード(デバッグ用レジスタのドラッグを許す)</summary>
    ReadOnly Property DebugMode As Boolean

End Interface
