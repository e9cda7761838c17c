Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  強く型指定されたリソース クラスです。 ローカライズされた文字列を検索する等のために使用します。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.LL50A.L5A_PAR.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  このリソース クラスを使用して、すべての検索リソースに対し、
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property DREGI_MARK() As String
            Get
                Return ResourceManager.GetString("DREGI_MARK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FORM_TITLE() As String
            Get
                Return ResourceManager.GetString("FORM_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_E_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_LOCKMENUCLICK() As String
            Get
                Return ResourceManager.GetString("MSG_N_LOCKMENUCLICK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_MENU_CHANGE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_MENU_CHANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_SEGT_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SEGT_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_WIZARD_SAVE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_WIZARD_SAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NAME() As String
            Get
                Return ResourceManager.GetString("NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SETTING_RANGE() As String
            Get
                Return ResourceManager.GetString("SETTING_RANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SHEET_OPERATING_PARAMETER() As String
            Get
                Return ResourceManager.GetString("SHEET_OPERATING_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SHEET_SETTING_PARAMETER() As String
            Get
                Return ResourceManager.GetString("SHEET_SETTING_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOOLTIP_TEXT() As String
            Get
                Return ResourceManager.GetString("TOOLTIP_TEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNIT() As String
            Get
                Return ResourceManager.GetString("UNIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VALUE() As String
            Get
                Return ResourceManager.GetString("VALUE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
