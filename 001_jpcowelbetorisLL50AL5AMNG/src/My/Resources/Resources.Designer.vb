Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  強く型指定されたリソース クラスです。  ローカライズされた文字列などを検索します。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.LL50A.L5A_MNG.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property ERRLIST_F_COL5() As String
            Get
                Return ResourceManager.GetString("ERRLIST_F_COL5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_F_COL6() As String
            Get
                Return ResourceManager.GetString("ERRLIST_F_COL6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILE_EXTENSION_PTN3() As String
            Get
                Return ResourceManager.GetString("FILE_EXTENSION_PTN3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILE_EXTENSION_PTN5() As String
            Get
                Return ResourceManager.GetString("FILE_EXTENSION_PTN5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_ALL() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_ALL_WITH_UT35J() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_ALL_WITH_UT35J", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PTN3() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PTN3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PTN5() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PTN5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UMB() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UMB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UPA() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UPA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UPB() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UPB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UT3D() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UT3D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UT3E() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UT3E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UT7() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UT7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UTA() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UTA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UTB() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UTB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UTJ() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UTJ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UTL() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UTL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERLOG_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("FOLDERLOG_DESCRIPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_DOData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_DOData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_InputData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_InputData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_OutputData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_OutputData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_UserData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_UserData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_ErrorReadDeffaultLadder() As String
            Get
                Return ResourceManager.GetString("MSG_I_ErrorReadDeffaultLadder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_C() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_E() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_I() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_I", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_Q() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PATTERN_NAME() As String
            Get
                Return ResourceManager.GetString("PATTERN_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USE_SEGMENT_NUM() As String
            Get
                Return ResourceManager.GetString("USE_SEGMENT_NUM", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
