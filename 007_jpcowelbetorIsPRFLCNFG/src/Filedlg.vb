' Wraps the Win32 open and save file dialogs with a hook so that, for PROFIBUS_DP, the user picks
' a folder that contains ProfileFileName instead of a file. Other protocols, or a missing Comdlg32
' library, fall back to the WinForms OpenFileDialog or SaveFileDialog. ShowDialog calls
' SetOpenFilename to fill ofn, then the native call drives MyHookProc. On WM_INITDIALOG it
' subclasses the dialog window and, for save, the OK button; CDN notifications route to
' OnSelChanged, OnFolderChanged and OnFilterChanged. FindGsdFile is the shared check and rewrites
' FileName with the candidate path, while _protcol, ButtonText, IconIndex and isFirstFolderChange
' carry state between callbacks.
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports jp.co.welbetor.[is].PRFLCNFG.ModbusMaster


Public Class Filedlg
    Implements IDisposable
    ''' <summary>
    ''' The PROFIBUS_DP default decides the native or WinForms path in ShowDialog; OnFilterChanged
    ''' can change it while the dialog is open.
    ''' </summary>
    Dim _protcol As OpennetworkProtcols = OpennetworkProtcols.PROFIBUS_DP
    Public Property Protcol As OpennetworkProtcols
        Get
            Return _protcol
        End Get
        Set(ByVal value As OpennetworkProtcols)
            _protcol = value
        End Set
    End Property

    Dim _defaultExt As String
    ''' <summary>
    ''' Used as lpstrDefExt only for protocols other than PROFIBUS_DP, and as DefaultExt in the
    ''' WinForms fallback dialogs.
    ''' </summary>
    Public Property DefaultExtention As String
        Get
            Return _defaultExt
        End Get
        Set(ByVal value As String)
            _defaultExt = value
        End Set
    End Property

#Region "定数宣言"
    Private Const MAX_PATH = 260
    Private Const MAX_TEXT = 30

    'ファイルダイアログにてOFN_フラグで指定する値の定数が定義されている
    '現在係わるOFN_勘定のが下記のものです。
    '他は必要がなかったのと値を全てコピペしたのと大変だったので、省略してあります。
    Private Const OFN_READONLY As UInteger = &H1 '       /* 読み取り専用チェックボックス設定 */
    Private Const OFN_OVERWRITEPROMPT As UInteger = &H2 ' /* 既存のファイルへの確認メッセージ */
    Private Const OFN_HIDEREADONLY As UInteger = &H4     ' /* 読み取り専用チェックボックス非表示 */
    Private Const OFN_NOCHANGEDIR As UInteger = &H8     '  /* カレントディレクトリ変更時エラー */
    Private Const OFN_SHOWHELP As UInteger = &H10        '/* ヘルプボタン表示*/
    Private Const OFN_ENABLEHOOK As UInteger = &H20   '    /* フックプロシージャ有効化フラグ */
    Private Const OFN_ENABLETEMPLATE As UInteger = &H40  ' /* テンプレート有効化フラグ*/
    Private Const OFN_ENABLETEMPLATEHANDLE As UInteger = &H80 ' /*　テンプレートハンドル有効化フラグ */
    Private Const OFN_NOVALIDATE As UInteger = &H100     ' /* 無効な文字列を許容*/
    Private Const OFN_ALLOWMULTISELECT As UInteger = &H200    '/* 複数選択可能 */
    Private Const OFN_EXTENSIONDIFFERENT As UInteger = &H400  '/* 返されたファイル名の拡張子とdefext拡張子の比較 */
    Private Const OFN_PATHMUSTEXIST As UInteger = &H800   '     /* 存在しないパスはエラー */
    Private Const OFN_FILEMUSTEXIST As UInteger = &H1000      '/* 存在しないファイル名はエラー */
    Private Const OFN_CREATEPROMPT As UInteger = &H2000       '/* ファイル生成確認 */
    Private Const OFN_SHAREAWARE As UInteger = &H4000         '/* ファイルのロード可否情報が得られるネットワークの規制下であることを指定するフラグ */
    Private Const OFN_NOREADONLYRETURN As UInteger = &H8000 '   /* 読み込み専用ファイルにはエラー */
    Private Const OFN_NOTESTFILECREATE As UInteger = &H10000 '/* ファイル生成後にディレクトリの書き込み許可をテストしない */
    Private Const OFN_NONETWORKBUTTON As UInteger = &H20000 '/* ネットワークボタンの無効化 */
    Private Const OFN_NOLONGNAMES As UInteger = &H40000      '/* 長い名前を非表示 */
    Private Const OFN_EXPLORER As UInteger = &H80000         '/* たぶんこれを含んでいないと古いスティルのダイアログになる */
    Private Const OFN_NODEREFERENCELINKS As UInteger = &H100000 'ショートカットファイルをそのままとする */
    Private Const OFN_LONGNAMES As UInteger = &H200000        '/* 長い名前に対応 */
    Private Const OFN_ENABLESIZING As UInteger = &H800000     '/* ファイルダイアログのサイズを変更 */

    Private Const GWL_WNDPROC = -4 'サブクラス化で使用する定数
    Private Const WM_INITDIALOG As UInt16 = &H110 '//ファイルダイアログ初期化時のメッセージ
    Private Const WM_SETTEXT As UInt16 = &HC  '//文字列入力を行った際に送られて来るメッセージ
    Private Const WM_COMMAND As UInt16 = &H111  '//クリック（タップ）した際に送られるメッセージ
    Private Const WM_SYSCOMMAND As UInt16 = &H112  '//SYSCOMMANDが送られて来る（Xボタンを押した際などに送られる）メッセージ
    Private Const WM_NOTIFY As UInt16 = &H4E

    Private Const BN_CLICKED As UInt16 = 0 ''//ボタンクリック時に送られて来るコード
    Private Const CBN_EDITCHANGE As UInt16 = 5    ''//コンボボックス, エディットコントロールが変更された際に送られて来る
    Private Const CBN_SELENDCANCEL As UInt16 = 10 ''//コンボボックスが選択された際にエスケープキーが押された際にも送られるコード
    Private Const SC_CLOSE As UInt16 = &HF060   ''//SYSCOMMAND時にシステムメニュウのクローズボタンが押された際に送られてくる

    ''' <summary>
    ''' Native CDN codes are negative 32-bit values; these hold their low 16 bits to match the
    ''' UInt16 code read from NMHDR, e.g. CDN_SELCHANGE = 65536 - 601 - 1 = 64934.
    ''' </summary>
    Private Const CDN_FIRST As UInt16 = &H10000 - 601
    Private Const CDN_INITDONE As UInt16 = CDN_FIRST - &H0     ''/* ダイアログ初期化完了メッセージ */

    Private Const CDN_SELCHANGE As UInt16 = CDN_FIRST - &H1      '/* 選択項目が変更された */
    Private Const CDN_FOLDERCHANGE As UInt16 = CDN_FIRST - &H2 '/* ファイルリスト内にあるフォルダが開かれた */
    Private Const CDN_SHAREVIOLATION As UInt16 = CDN_FIRST - &H3 '/* 他に開かれてるファイルが指定されている */
    Private Const CDN_HELP As UInt16 = CDN_FIRST - &H4       '/* ヘルプボタンが押された */
    Private Const CDN_FILEOK As UInt16 = CDN_FIRST - &H5           '/* ダイアログの[OK]ボタンが押されたときに送られるコード */
    Private Const CDN_TYPECHANGE As UInt16 = CDN_FIRST - &H6      '/* ファイル種類が変更された */


#End Region
#Region "カスタムダイアログで使用する定数"
    Private Const WM_USER As UInt16 = &H400
    '//ファイルダイアログのメッセージ定型
    Private Const CDM_FIRST As UInt16 = (WM_USER + 100)
    Private Const CDM_GETSPEC As UInt16 = (CDM_FIRST + 0)
    Private Const CDM_GETFILEPATH As UInt16 = (CDM_FIRST + 1)
    Private Const CDM_GETFOLDERPATH As UInt16 = (CDM_FIRST + 2)
    Private Const CDM_GETFOLDERIDLIST As UInt16 = (CDM_FIRST + 3)
    Private Const CDM_SETCONTROLTEXT As UInt16 = (CDM_FIRST + 4)
    Private Const CDM_HIDECONTROL As UInt16 = (CDM_FIRST + 5)
    Private Const CDM_SETDEFEXT As UInt16 = (CDM_FIRST + 6)

    '//文字列表示用のコントロールのＩＤ定数
    Private Const IDC_OFN_FILTERNAME_STATIC As UInt16 = &H470
    Private Const IDC_OFN_FOLDERNAME_EDIT As UInt16 = &H471
    Private Const IDC_OFN_FILENAME_STATIC As UInt16 = &H442
    Private Const IDC_OFN_FILENAME_EDIT As UInt16 = &H47C


    '//ファイルリストビューコントロールのＩＤ定数
    Private Const IDC_OFN_FILELIST_VIEW As UInt16 = &H461
    Private Const IDC_OFN_FILELIST_CTRL As UInt16 = 1

    '//OKボタン、キャンセルボタンのＩＤ定数
    Private Const IDC_OFN_OK_BUTTON As UInt16 = 1
    Private Const IDC_OFN_CANCEL_BUTTON As UInt16 = 0

    'ダイアログプロシージャの結果を取得する値
    Private Const DWL_MSGRESULT As Integer = 0
    Private Const DWL_DLGPROC As Integer = 4
    Private Const DWL_USER As Integer = 8
    ''' <summary>
    ''' Filled by SetOpenFilename before every native call and passed ByRef to GetOpenFileName or
    ''' GetSaveFileName.
    ''' </summary>
    Private ofn As OpenFileName
#End Region

    ''' <summary>
    ''' Both delegates share the window procedure signature, so the marshaller can hand them to
    ''' native code as function pointers.
    ''' </summary>
    Private Delegate Function SubWndProc(ByVal hWnd As System.IntPtr, ByVal msg As UInt16, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    Private Delegate Function HookProc(ByVal hWnd As System.IntPtr, ByVal msg As UInt16, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr

    ''' <summary>
    ''' The previous window procedures let the subclass procedures forward messages through
    ''' CallWindowProc, and the delegate fields keep the managed callbacks referenced while native
    ''' windows still call them.
    ''' </summary>
    Private OldDlgWndProc As IntPtr
    Private OldButtonWndProc As IntPtr
    Private DlgWndProc As SubWndProc
    Private ButtonWndProc As SubWndProc
    ''' <summary>
    ''' The OK button caption read at init for save dialogs; ButtonClassWndProc rejects other
    ''' captions while the file name edit has text, and OnEditChange writes it back.
    ''' </summary>
    Private ButtonText As String
    ''' <summary>
    ''' -1 means the folder icon has not been added yet; FileList.OnFolderChanged stores the real
    ''' index here.
    ''' </summary>
    Private IconIndex As Integer = -1
    Private disposedValue As Boolean = False        ' 開放されたリソースを検出するには

    ''' <summary>
    ''' Starts as 257 null chars and is passed as lpstrFile, padded with null chars to MAX_PATH.
    ''' While the hook runs, FindGsdFile overwrites it with the path the dialog holds.
    ''' </summary>
    Public FileName As String = New String(New Char(256) {})
    Public Title As String = ""
    Public FileTitle As String = ""
    Public InitialDirectory As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
    Public ProfileFileName As String = "YEC45F2.gsd"
    ''' <summary>
    ''' Filter pairs are separated by null chars; the fallback dialogs trim trailing nulls and
    ''' replace the rest with "|", so "ProFile Name\0*.\0" becomes "ProFile Name|*.".
    ''' </summary>
    Public Filter As String = "ProFile Name" + ControlChars.NullChar + "*." + ControlChars.NullChar
    Public DialogStyle As DialogStyleTypes = DialogStyleTypes.OpenDialog
    Public FileIcon As Bitmap
    Public hwndOwner As System.IntPtr

#Region "外部定義の関数"
    <DllImport("Comdlg32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetOpenFileName(ByRef ofn As OpenFileName) As Boolean
    End Function

    <DllImport("Comdlg32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetSaveFileName(ByRef ofn As OpenFileName) As Boolean
    End Function

    Private Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal wParam As UInteger, ByVal buffer As StringBuilder) As UInteger
    Private Declare Auto Function GetParent Lib "User32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Auto Function GetDlgItem Lib "User32.dll" (ByVal hWndDlg As IntPtr, ByVal Id As Int16) As IntPtr

    Private Declare Auto Function SetWindowText Lib "User32.dll" (ByVal hWndDlg As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef buffer As [String]) As Boolean
    Private Declare Auto Function GetWindowText Lib "User32.dll" (ByVal hWndDlg As IntPtr, ByVal buffer As StringBuilder, ByVal Size As UInteger) As Boolean
    Private Declare Auto Function EnableWindow Lib "User32.dll" (ByVal hWndDlg As IntPtr, ByVal flag As Boolean) As Boolean

    Private Declare Auto Function GetWindowLong Lib "User32.dll" Alias "GetWindowLong" (ByVal hWndDlg As IntPtr, ByVal nInde As Integer) As IntPtr
    ''' <summary>
    ''' This overload installs a subclass procedure from a delegate; the Long overload below takes a
    ''' raw value instead.
    ''' </summary>
    Private Declare Auto Function SetWindowLong Lib "User32.dll" Alias "SetWindowLong" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As SubWndProc) As IntPtr

    Private Declare Auto Function GetWindowTextLength Lib "User32.dll" (ByVal hWnd As IntPtr) As Integer
    Private Declare Auto Function CallWindowProc Lib "User32.dll" (ByVal lpPrevWndFunc As IntPtr, ByVal hWnd As IntPtr, ByVal Msg As UInt16, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    Private Declare Auto Function EndDialog Lib "User32.dll" (ByVal hWndDlg As IntPtr, ByVal nResul As Boolean) As Boolean
    Private Declare Auto Function SetWindowLong Lib "User32.dll" Alias "SetWindowLong" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Long) As IntPtr
#End Region


    'OPEFILENAME構造体
    <StructLayout(LayoutKind.Sequential, Charset:=CharSet.Auto)> _
    Private Structure OpenFileName
        Public lStructSize As Int32
        Public hwndOwner As IntPtr
        Public hInstance As IntPtr
        Public lpstrFilter As String
        Public lpstrCustomFilter As String
        Public nMaxCustFilter As Int32
        Public nFilterIndex As Int32
        Public lpstrFile As String
        Public nMaxFile As Int32
        Public lpstrFileTitle As String
        Public nMaxFileTitle As Int32
        Public lpstrInitialDir As String
        Public lpstrTitle As String
        Public Flags As Int32
        Public nFileOffset As Int16
        Public nFileExtension As Int16
        Public lpstrDefExt As String
        Public lCustData As IntPtr
        Public hook As HookProc
        Public templateName As String
        Public reservedPtr As IntPtr
        Public reservedInt As Int32
        Public flagsEx As Int32
    End Structure

    '//nmhdr構造体(wm_notify関連で使われる）
    <StructLayout(LayoutKind.Explicit)> _
       Public Structure NMHDR
        <System.Runtime.InteropServices.FieldOffset(0)> Public hWndFrom As IntPtr
        <System.Runtime.InteropServices.FieldOffset(4)> Public idFrom As UInt16
        <System.Runtime.InteropServices.FieldOffset(8)> Public code As UInt16
    End Structure

    <StructLayout(LayoutKind.Explicit)> _
    Public Structure OfNotify
        <System.Runtime.InteropServices.FieldOffset(0)> Public hdr As NMHDR
        <System.Runtime.InteropServices.FieldOffset(12)> Public ipOfn As IntPtr
        <System.Runtime.InteropServices.FieldOffset(16)> Public ipFile As IntPtr
    End Structure

    ''' <summary>
    ''' The first PROFIBUS_DP folder change only paints icons; later ones may end the dialog in
    ''' OnFolderChanged.
    ''' </summary>
    Private Shadows isFirstFolderChange As Boolean = True
    Public Sub New()

        ofn = New OpenFileName
    End Sub
    ''' <summary>
    ''' Path is changed only when the user confirms; FileTitle, not Title, becomes the window title.
    ''' </summary>
    Private Function ShowStandardOpenFileDialog(ByRef Path As String) As DialogResult
        Dim oFileDialog As New OpenFileDialog()
        oFileDialog.InitialDirectory = InitialDirectory
        oFileDialog.Title = FileTitle
        oFileDialog.Filter = Filter.TrimEnd(ControlChars.NullChar).Replace(ControlChars.NullChar, "|"c)
        oFileDialog.DefaultExt = DefaultExtention
        Dim d As DialogResult = oFileDialog.ShowDialog()
        If d = DialogResult.OK Then
            Path = oFileDialog.FileName
        End If
        Return d
    End Function
    ''' <summary>
    ''' The overwrite prompt is off and the current Path is preset as the file name; Path changes
    ''' only on OK.
    ''' </summary>
    Private Function ShowStandardSaveFileDialog(ByRef Path As String) As DialogResult
        Dim oFileDialog As SaveFileDialog = New SaveFileDialog()
        oFileDialog.InitialDirectory = Me.InitialDirectory
        oFileDialog.Title = Me.FileTitle
        oFileDialog.Filter = Me.Filter.TrimEnd(ControlChars.NullChar).Replace(ControlChars.NullChar, "|"c)
        oFileDialog.DefaultExt = Me.DefaultExtention
        oFileDialog.OverwritePrompt = False
        oFileDialog.FileName = Path

        Dim d As DialogResult = oFileDialog.ShowDialog()
        If d = DialogResult.OK Then
            Path = oFileDialog.FileName
        End If
        Return d
    End Function
    '//ダイアログを表示する
    Public Function ShowDialog() As System.Windows.Forms.DialogResult

        Dim d As System.Windows.Forms.DialogResult = DialogResult.OK
        SetOpenFilename()
        If DialogStyle = DialogStyleTypes.OpenDialog Then

            If _protcol = OpennetworkProtcols.PROFIBUS_DP Then
                Try
                    If GetOpenFileName(ofn) Then
                        d = DialogResult.OK
                    Else
                        d = DialogResult.Cancel
                    End If
                Catch ex As DllNotFoundException
                    ' No Windows file dialog library (Mono): the standard dialog chooses the file.
                    d = ShowStandardOpenFileDialog(FileName)
                End Try
            Else
                d = ShowStandardOpenFileDialog(FileName)
            End If
        Else
            If _protcol = OpennetworkProtcols.PROFIBUS_DP Then
                Try
                    If GetSaveFileName(ofn) Then
                        d = DialogResult.OK
                    Else
                        d = DialogResult.Cancel
                    End If
                Catch ex As DllNotFoundException
                    ' No Windows file dialog library (Mono): the standard dialog chooses the file in
                    ' the folder to save to.
                    FileName = IO.Path.Combine(If(FileName, String.Empty).TrimEnd(ControlChars.NullChar), ProfileFileName)
                    ' For example, a folder FileName "C:\P\Dev1" opens preset as
                    ' "C:\P\Dev1\YEC45F2.gsd".
                    d = ShowStandardSaveFileDialog(FileName)
                End Try
            Else
                d = ShowStandardSaveFileDialog(FileName)
            End If
        End If

        Return d
    End Function
    '//OpenFileName構造体を各所定数を元に設定する
    Private Sub SetOpenFilename()

        ' A PROFIBUS_DP save starts from the folder, e.g. "C:\P\Dev1\YEC45F2.gsd" becomes
        ' "C:\P\Dev1". An empty FileName (or one of null chars only) is left as it is.
        If DialogStyle = DialogStyleTypes.SaveDialog Then
            If String.IsNullOrEmpty(FileName) OrElse FileName.TrimEnd(ControlChars.NullChar) = String.Empty Then
            Else
                If Protcol = OpennetworkProtcols.PROFIBUS_DP Then
                    'GSD,eds不要だが、このコードによりファイル名が自動的に入らなくなる
                    FileName = System.IO.Path.GetDirectoryName(FileName)
                End If

            End If

        End If

        '//定数類を設定
        ofn.lStructSize = Marshal.SizeOf(ofn)
        ofn.hwndOwner = Me.hwndOwner
        ofn.hInstance = IntPtr.Zero
        ofn.lpstrFilter = Me.Filter
        ofn.lpstrCustomFilter = Nothing
        ofn.nMaxCustFilter = 0
        ofn.nFilterIndex = 1

        ' lpstrFile is padded with null chars to MAX_PATH to match nMaxFile, and a Nothing
        ' FileName is treated as empty.
        ofn.lpstrFile = If(Me.FileName, String.Empty).PadRight(MAX_PATH, ControlChars.NullChar)
        ofn.nMaxFile = 260
        ofn.lpstrTitle = Nothing
        ofn.nMaxFileTitle = 0
        ofn.lpstrInitialDir = Me.InitialDirectory
        ofn.lpstrTitle = Me.Title

        'OpenFileDialog
        ofn.Flags = OFN_HIDEREADONLY Or OFN_ENABLEHOOK Or OFN_FILEMUSTEXIST Or _
            OFN_EXPLORER Or OFN_ENABLESIZING
        ' The flags above are shared by open and save; OFN_ENABLEHOOK with OFN_EXPLORER is what
        ' routes CDN notifications to MyHookProc.
        ofn.nFileOffset = 0
        ofn.nFileExtension = 0

        '//defextは拡張子情報を設定すると拡張子付きでセーブを行ってもその拡張子が設定されないため
        '//デフォルトの拡張子情報を削除しています。
        '//保存する場合は拡張情報を自動補完しません。
        If _protcol = OpennetworkProtcols.PROFIBUS_DP Then
            ofn.lpstrDefExt = ""
        Else
            ofn.lpstrDefExt = Me.DefaultExtention
        End If

        ' ofn.hook takes MyHookProc next; ofn is a field, so the delegate stays referenced for the
        ' whole native call.
        ofn.lCustData = System.IntPtr.Zero
        '//フックプロシージャ定数
        ofn.hook = AddressOf MyHookProc
        ofn.templateName = Nothing
        ofn.reservedInt = 0
        ofn.flagsEx = 0
    End Sub

    '//フックプロシージャ：ファイルダイアログから送れれる様々なメッセージを処理するための関数
    '//返し値０が以降、返し値Trueの場合は標準ファイルダイアログプロシージャが処理した事になります。
    Private Function MyHookProc(ByVal hWnd As System.IntPtr, ByVal msg As UInt16, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
        Dim notif As OfNotify
        Dim ipNotify As IntPtr
        ' A null window gets zero without any processing.
        If hWnd = Nothing Then

            Return IntPtr.Zero
        End If
        ' The hook receives a child of the dialog, so CDM messages and control IDs go to its
        ' parent.
        Dim hOpenDialog As System.IntPtr = GetParent(hWnd)

        Select Case msg

            '//ダイアログ初期化時の処理
            Case WM_INITDIALOG '0x110
                OnInitDialog(hOpenDialog)
            Case WM_NOTIFY
                ' lParam points to an OFNOTIFY block, which is copied into a managed structure to
                ' read the notification code.
                ipNotify = New IntPtr(lParam)
                notif = CType(Marshal.PtrToStructure(ipNotify, GetType(OfNotify)), OfNotify)
                Select Case notif.hdr.code

                    '//選択項目が変更された
                    Case CDN_SELCHANGE
                        OnSelChanged(hOpenDialog)

                        '//カレントフォルダが開かれた
                    Case CDN_FOLDERCHANGE
                        ' Folder changes are handled only for PROFIBUS_DP; OnSelChanged checks the
                        ' protocol itself.
                        If _protcol = OpennetworkProtcols.PROFIBUS_DP Then
                            OnFolderChanged(hOpenDialog)
                        End If
                        '//ヘルプボタンが押された
                    Case CDN_HELP
                        '//ファイルが選択され「開く」ボタンがおされた
                    Case CDN_FILEOK
                    Case CDN_TYPECHANGE
                        OnFilterChanged(hOpenDialog)
                    Case Else

                End Select

        End Select

        ' Every message returns zero, so the dialog's default processing always continues.
        Return IntPtr.Zero
    End Function
    '↑ここまでがファイルダイアログ指定
    Private Function SubClassWndProc(ByVal hWnd As System.IntPtr, ByVal msg As UInt16, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
        ' The low word is the control ID and the high word the notification code, e.g. wParam
        ' &H0005047C gives wp &H47C (file name edit) and hp 5 (CBN_EDITCHANGE).
        Dim wp As Integer = wParam And &HFFFF
        Dim hp As Integer = wParam >> 16
        If msg = WM_COMMAND Then
            Select Case wp
                Case IDC_OFN_OK_BUTTON
                    ' When OnOK accepts, the dialog is ended here and the message is not
                    ' forwarded, so the dialog's own OK handling does not run; otherwise it falls
                    ' through to the old procedure.
                    If OnOK(hWnd, hp) Then
                        EndDialog(hWnd, True)
                        Return System.IntPtr.Zero
                    End If
                Case IDC_OFN_FILENAME_EDIT
                    If hp = CBN_EDITCHANGE Then
                        OnEditChange(hWnd)
                    End If
                Case Else
                    'do nothing
            End Select
        End If

        Return CallWindowProc(OldDlgWndProc, hWnd, msg, wParam, lParam)
    End Function

    Private Function ButtonClassWndProc(ByVal hWnd As System.IntPtr, ByVal msg As UInt16, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr

        Dim hParent As IntPtr = GetParent(hWnd)
        Dim hEditWnd As IntPtr = GetDlgItem(hParent, IDC_OFN_FILENAME_EDIT)
        Dim ipLetter As IntPtr = New IntPtr(lParam)
        ' While the file name edit has text, a WM_SETTEXT that would change the OK caption to
        ' anything but ButtonText is swallowed by returning zero without calling the original
        ' procedure.
        If msg = WM_SETTEXT AndAlso GetWindowTextLength(hEditWnd) > 0 Then
            Dim s As String = System.Runtime.InteropServices.Marshal.PtrToStringAuto(ipLetter)
            If (s <> Me.ButtonText) Then
                Return System.IntPtr.Zero
            End If
        End If
        Return CallWindowProc(OldButtonWndProc, hWnd, msg, wParam, lParam)
    End Function

    Private Function FindGsdFile(ByVal hWnd As System.IntPtr) As Boolean


        Dim buff As New StringBuilder(MAX_PATH)

        ' FileName is overwritten with the dialog's current path on every call, even when a later
        ' check fails.
        FileName = Me.GetFilePath(hWnd)

        ' ファイル名の有効性チェック

        If String.IsNullOrEmpty(FileName) Then Return False

        ' .NET標準関数を使ってファイル基本名やディレクトリ名をチェック
        If FileName.IndexOfAny(Path.GetInvalidPathChars()) > -1 Then
            Return False
        End If
        Dim filebase As String = Path.GetFileName(FileName)
        If filebase.IndexOfAny(Path.GetInvalidFileNameChars()) > -1 Then
            Return False
        End If
        ' For PROFIBUS_DP "C:\P\Dev1" becomes "C:\P\Dev1\YEC45F2.gsd"; for other protocols a name
        ' with no extension gets the protocol's extension, and the result is True only if that
        ' file exists.
        If _protcol = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
            FileName = Path.Combine(FileName, ProfileFileName)
        Else
            Dim ext As String = FileOperation.GetExtension_FromProtcol(_protcol)
            If String.IsNullOrEmpty(Path.GetExtension(FileName)) Then
                FileName = Path.ChangeExtension(FileName, ext)
            End If


        End If


        Return System.IO.File.Exists(FileName)

    End Function


    Private Sub OnInitDialog(ByVal hWnd As System.IntPtr)

        Dim buff As New StringBuilder(MAX_PATH)
        ' The old procedure is saved before the new one is installed, so SubClassWndProc can
        ' forward from its first message.
        OldDlgWndProc = GetWindowLong(hWnd, GWL_WNDPROC)
        DlgWndProc = New SubWndProc(AddressOf SubClassWndProc)
        SetWindowLong(hWnd, GWL_WNDPROC, DlgWndProc)
        If Me.FileTitle <> String.Empty Then
            ' &H442 equals IDC_OFN_FILENAME_STATIC, so FileTitle replaces the file name label
            ' text.
            Dim w As IntPtr = GetDlgItem(hWnd, &H442)
            SetWindowText(w, Me.FileTitle)
        End If
        Dim button As IntPtr = GetDlgItem(hWnd, 1)
        If DialogStyle = DialogStyleTypes.OpenDialog Then
            ' An open dialog starts with OK disabled until OnSelChanged or OnEditChange enables
            ' it.
            EnableWindow(button, False)
        Else

            ' For save, up to 30 chars of the OK caption are kept before the button is subclassed.
            GetWindowText(button, buff, 30)
            ButtonText = buff.ToString()

            OldButtonWndProc = GetWindowLong(button, GWL_WNDPROC)
            ButtonWndProc = New SubWndProc(AddressOf ButtonClassWndProc)

            SetWindowLong(button, GWL_WNDPROC, ButtonWndProc)
        End If
    End Sub

    ''' <summary>
    ''' For PROFIBUS_DP, the edit shows the selected folder's name only when it holds the profile
    ''' file and is cleared otherwise; OK is then enabled by a list selection or else follows the
    ''' edit text.
    ''' </summary>
    Private Function OnSelChanged(ByVal hWnd As System.IntPtr) As Boolean
        If _protcol = OpennetworkProtcols.PROFIBUS_DP Then

            If FindGsdFile(hWnd) Then

                Dim hEdit As IntPtr = GetDlgItem(hWnd, IDC_OFN_FILENAME_EDIT)
                SetWindowText(hEdit, GetFileName(hWnd))

            Else

                Dim hEdit As IntPtr = GetDlgItem(hWnd, IDC_OFN_FILENAME_EDIT)
                SetWindowText(hEdit, "")
            End If

            Dim flist As New FileList
            Dim buff As New StringBuilder(MAX_PATH)
            SendMessage(hWnd, CDM_GETFOLDERPATH, MAX_PATH, buff)


            ' Control ID 1 is the OK button, the same as IDC_OFN_OK_BUTTON.
            Dim button As IntPtr = GetDlgItem(hWnd, 1)
            If flist.IsExistSelectedItem(hWnd) Then
                EnableWindow(button, True)
            Else
                OnEditChange(hWnd)
            End If

        End If

    End Function

    ''' <summary>
    ''' An empty file name edit disables OK; any text enables it, and in a save dialog it also
    ''' restores the captured caption.
    ''' </summary>
    Private Sub OnEditChange(ByVal hWnd As System.IntPtr)

        Dim hEdit As IntPtr = GetDlgItem(hWnd, IDC_OFN_FILENAME_EDIT)

        If GetWindowTextLength(hEdit) = 0 Then
            hEdit = GetDlgItem(hWnd, IDC_OFN_OK_BUTTON)
            EnableWindow(hEdit, False)
        Else
            hEdit = GetDlgItem(hWnd, IDC_OFN_OK_BUTTON)
            If DialogStyle = DialogStyleTypes.SaveDialog Then
                SetWindowText(hEdit, ButtonText)
            End If

            EnableWindow(hEdit, True)
        End If


    End Sub

    ''' <summary>
    ''' msg is the high word of wParam, so only a click notification runs the save check.
    ''' </summary>
    Private Function OnOK(ByVal hWnd As System.IntPtr, ByVal msg As UInteger) As Boolean

        If msg = BN_CLICKED Then
            Return canSaveDirectory(hWnd)
        End If
        Return False
    End Function

    ''' <summary>
    ''' The edit is cleared first; for PROFIBUS_DP, entering a folder that holds the profile file
    ''' ends the dialog as OK, except on the first change, and otherwise the current folder's
    ''' entries get icons.
    ''' </summary>
    Private Sub OnFolderChanged(ByVal hWnd As System.IntPtr)

        Dim buff As New StringBuilder(MAX_PATH)
        Dim flist As New FileList()


        Dim hEdit As IntPtr = GetDlgItem(hWnd, IDC_OFN_FILENAME_EDIT)
        GetWindowText(hEdit, buff, 30)
        SetWindowText(hEdit, "")

        Select Case _protcol
            Case OpennetworkProtcols.PROFIBUS_DP
                ' And, not AndAlso, so FindGsdFile always runs and updates FileName even on the
                ' first folder change.
                If FindGsdFile(hWnd) And isFirstFolderChange = False Then

                    '//OKボタンを有効にした状態で閉じる
                    EndDialog(hWnd, True)

                Else
                    SendMessage(hWnd, CDM_GETFOLDERPATH, MAX_PATH, buff)
                    flist.FileIcon = FileIcon
                    flist.OnFolderChanged(hWnd, IconIndex, buff.ToString())
                End If
                isFirstFolderChange = False
            ' DeviceNet and the CC-Link protocols do nothing on folder change.
            Case OpennetworkProtcols.DeviceNet

            Case OpennetworkProtcols.CCLinkV1

            Case OpennetworkProtcols.CCLinkV2
        End Select


    End Sub

    ''' <summary>
    ''' True when FindGsdFile finds the file. For a save dialog, True also when the parent of
    ''' FileName does not exist and is created, e.g. "C:\P\New\YEC45F2.gsd" creates "C:\P\New". An
    ''' existing folder, a path that is a file, invalid chars or an open dialog give False.
    ''' </summary>
    Private Shadows Function canSaveDirectory(ByVal hWnd As System.IntPtr) As Boolean
        ' ユーザーが選択したディレクトリが適切にシステムに登録できるかチェック

        If Me.FindGsdFile(hWnd) Then
            Return True
        End If

        If Me.DialogStyle = DialogStyleTypes.SaveDialog Then
            If String.IsNullOrEmpty(FileName) Then
                Return False
            End If

            ' .NET標準関数を使ってファイル基本名やディレクトリ名をチェック
            If FileName.IndexOfAny(Path.GetInvalidPathChars()) > -1 Then
                Return False
            End If

            Dim v As String = System.IO.Path.GetDirectoryName(FileName)
            If String.IsNullOrEmpty(v) Then
                Return False
            End If

            Dim name As String = Path.GetFileName(v)
            If name.IndexOfAny(Path.GetInvalidFileNameChars()) > -1 Then
                Return False
            End If

            If System.IO.File.Exists(v) Then
                Return False
            End If

            If System.IO.Directory.Exists(v) = False Then
                Try
                    IO.Directory.CreateDirectory(v)
                    Return True
                Catch ex As Exception
                    Return False

                End Try
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns the dialog's current full path, read into a MAX_PATH buffer.
    ''' </summary>
    Private Function GetFilePath(ByVal hWnd As System.IntPtr) As String

        Dim buff As New StringBuilder(MAX_PATH)
        SendMessage(hWnd, CDM_GETFILEPATH, MAX_PATH, buff)
        Return buff.ToString()
    End Function

    ''' <summary>
    ''' Takes the file path, removes the folder path prefix, then drops separators, e.g. file
    ''' "C:\P\Dev1" and folder "C:\P" give "\Dev1" and then "Dev1"; a path no longer than the folder
    ''' gives an empty string.
    ''' </summary>
    Private Function GetFileName(ByVal hWnd As System.IntPtr) As String
        Dim Name As String = String.Empty
        Dim buff As String = String.Empty
        Dim fileBuff As New StringBuilder(MAX_PATH)

        SendMessage(hWnd, CDM_GETFILEPATH, MAX_PATH, fileBuff)
        buff = fileBuff.ToString()
        SendMessage(hWnd, CDM_GETFOLDERPATH, MAX_PATH, fileBuff)

        If buff.Length > fileBuff.ToString().Length Then
            Name = buff.Remove(0, fileBuff.ToString.Length)
            Name = Replace(Name, System.IO.Path.DirectorySeparatorChar, String.Empty)
        Else
            Name = String.Empty
        End If

        Return Name

    End Function
    ' 重複する呼び出しを検出するには

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Runs once; it clears the dialog structure, the saved procedures and the delegates, then
        ' forces a collection.
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ofn.hInstance = Nothing
            ofn.hook = Nothing
            ofn.hwndOwner = Nothing
            ofn = Nothing
            Me.OldDlgWndProc = Nothing
            Me.OldButtonWndProc = Nothing
            Me.DlgWndProc = Nothing
            Me.ButtonWndProc = Nothing
            Me.ButtonText = Nothing
            System.GC.Collect()


        End If
        Me.disposedValue = True
    End Sub

    Private Sub OnFilterChanged(ByVal hWnd As System.IntPtr)
        Dim buff As New StringBuilder(MAX_PATH)
        Dim Filter As New StringBuilder(MAX_TEXT)

        ' The filter label's text picks the first resource filter that contains it, PROFIBUS_DP
        ' first, so an empty label matches PROFIBUS_DP.
        Dim hFilter As IntPtr = GetDlgItem(hWnd, IDC_OFN_FILTERNAME_STATIC)
        GetWindowText(hFilter, buff, 260)
        Dim str As String = buff.ToString()
        If (My.Resources.FILEDIALOG_FILTER_PROFIBUS_DP.IndexOf(str) >= 0) Then

            _protcol = OpennetworkProtcols.PROFIBUS_DP
            ofn.lpstrDefExt = ""

        ElseIf (My.Resources.FILEDIALOG_FILTER_DEVICENET.IndexOf(str) >= 0) Then

            _protcol = OpennetworkProtcols.DeviceNet
            ' Only DeviceNet gets a default extension; the Filter builder, "eds" or empty, is sent
            ' with CDM_SETDEFEXT below.
            ofn.lpstrDefExt = "eds"
            Filter.Append("eds")
        ElseIf (My.Resources.FILEDIALOG_FILTER_CCLINK.IndexOf(str) >= 0) Then

            _protcol = OpennetworkProtcols.CCLinkV1
        Else
            _protcol = OpennetworkProtcols.NONE
        End If

        buff = New StringBuilder(MAX_PATH)
        Dim hEdit As IntPtr = GetDlgItem(hWnd, IDC_OFN_FILENAME_EDIT)
        ' The file name is cleared whenever the filter changes.
        SetWindowText(hEdit, "")
        SendMessage(hWnd, CDM_SETDEFEXT, 0, Filter)
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Finalization is suppressed because Dispose(True) has already run the cleanup.
        GC.SuppressFinalize(Me)
    End Sub
End Class
