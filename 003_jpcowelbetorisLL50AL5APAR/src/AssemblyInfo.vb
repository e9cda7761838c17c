Option Explicit On 
Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices

' アセンブリの一般情報は以下の属性セットを介して制御されます。
' アセンブリに関連付けられている情報を変更するには、
' 属性値を変更してください。

' アセンブリ属性の値を確認します。
<Assembly: AssemblyTitle("L5A_PAR パラメータ画面")>

' ComVisible を false に設定すると、その型はこのアセンブリ内で COM コンポーネントから 
' 参照不可能になります。 COM からこのアセンブリ内の型にアクセスする場合は、
' その型の ComVisible 属性を true に設定してください。
<Assembly: ComVisible(False)> 

' このプロジェクトが COM に公開される場合、次の GUID が typelib の ID になります
<Assembly: Guid("82FA9390-51D5-4ff7-A8ED-AAD2D9F5D70E")> 

' バージョン情報は、以下の 4 つの値で構成されています。
'
'      メジャー バージョン
'      マイナー バージョン
'      ビルド番号
'      Revision
'
<Assembly: AssemblyVersion("6.2.3.0")> 
