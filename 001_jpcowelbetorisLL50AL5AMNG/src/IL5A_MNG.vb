''' <summary>
''' プラグイン情報クラスのインターフェース
''' </summary>
Public Interface IL5A_MNG
  ''' <summary>プラグイン情報</summary>
  ReadOnly Property PluginInfo As PluginInformation

  ''' <summary>プラグイン情報</summary>
  Structure PluginInformation
    ''' <summary>プラグイン名</summary>
    Dim Name As String
    ''' <summary>プラグインバージョン</summary>
    Dim Version As Version
    ''' <summary>説明</summary>
    Dim Description As String
  End Structure
End Interface

''' <summary>
''' Has the same shape as IL5A_MNG but declares its own nested PluginInformation, so the two
''' structures are separate types and cannot be assigned to each other without copying fields.
''' </summary>
Public Interface IL5A_PRO
  ''' <summary>
  ''' An implementing class supplies the name, version and description here; callers can only read
  ''' it.
  ''' </summary>
  ReadOnly Property PluginInfo As PluginInformation

  ''' <summary>プラグイン情報</summary>
  Structure PluginInformation
    ''' <summary>プラグイン名</summary>
    Dim Name As String
    ''' <summary>プラグインバージョン</summary>
    Dim Version As Version
    ''' <summary>説明</summary>
    Dim Description As String
  End Structure
End Interface
