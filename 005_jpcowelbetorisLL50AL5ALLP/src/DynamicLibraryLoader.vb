Imports System.Runtime.InteropServices

''' <summary>
''' ネイティブライブラリ(パラメータ表DLL、インポートしたDLL)を動的に読み込み、
''' エクスポート関数をデリゲートとして取り出す。
''' </summary>
''' <remarks>
''' Windows では LoadLibrary/GetProcAddress/FreeLibrary、それ以外(Linux の Mono)では
''' dlopen/dlsym/dlclose を使う。
''' </remarks>
Public Class DynamicLibraryLoader

    ''' <summary>
    ''' Native module handle owned by this instance. IntPtr.Zero means nothing is loaded, and Load,
    ''' GetDelegate and Free all check it against zero.
    ''' </summary>
    Private _handle As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Evaluated once per process. PlatformID.Win32NT selects the kernel32 calls, and every other
    ''' platform uses the dl* calls.
    ''' </summary>
    Private Shared ReadOnly IsWindows As Boolean = (Environment.OSVersion.Platform = PlatformID.Win32NT)

    ''' <summary>
    ''' dlopen flag that resolves all undefined symbols at load time, so a library with unresolved
    ''' symbols fails in Load rather than at a later call.
    ''' </summary>
    Private Const RTLD_NOW As Integer = 2

    <DllImport("kernel32", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function LoadLibrary(ByVal fileName As String) As IntPtr
    End Function

    ''' <summary>
    ''' ExactSpelling stops the runtime from trying a suffixed entry name, and Ansi marshals the
    ''' export name as 8-bit text, which is the form GetProcAddress takes.
    ''' </summary>
    <DllImport("kernel32", CharSet:=CharSet.Ansi, ExactSpelling:=True)>
    Private Shared Function GetProcAddress(ByVal hModule As IntPtr, ByVal procName As String) As IntPtr
    End Function

    <DllImport("kernel32")>
    Private Shared Function FreeLibrary(ByVal hModule As IntPtr) As Boolean
    End Function

    ''' <summary>glibc 2.34 より前は dl* が libdl.so.2 にあり、以降は libc にもある。</summary>
    Private Class LibDl
        <DllImport("libdl.so.2")>
        Public Shared Function dlopen(ByVal fileName As String, ByVal flags As Integer) As IntPtr
        End Function
        <DllImport("libdl.so.2")>
        Public Shared Function dlsym(ByVal handle As IntPtr, ByVal symbol As String) As IntPtr
        End Function
        <DllImport("libdl.so.2")>
        Public Shared Function dlclose(ByVal handle As IntPtr) As Integer
        End Function
    End Class

    ''' <summary>
    ''' Used only when loading libdl.so.2 throws DllNotFoundException; it declares the same three
    ''' signatures, resolved from libc.
    ''' </summary>
    Private Class LibC
        <DllImport("libc")>
        Public Shared Function dlopen(ByVal fileName As String, ByVal flags As Integer) As IntPtr
        End Function
        <DllImport("libc")>
        Public Shared Function dlsym(ByVal handle As IntPtr, ByVal symbol As String) As IntPtr
        End Function
        <DllImport("libc")>
        Public Shared Function dlclose(ByVal handle As IntPtr) As Integer
        End Function
    End Class

    ''' <summary>読み込んだライブラリのハンドル(未読込みは IntPtr.Zero)</summary>
    Public ReadOnly Property Handle As IntPtr
        Get
            Return _handle
        End Get
    End Property

    ''' <summary>
    ''' ライブラリを読み込む。既に読み込んでいれば先に解放する。
    ''' </summary>
    ''' <param name="path">ライブラリのパス</param>
    ''' <returns>読み込めたら True</returns>
    Public Function Load(ByVal path As String) As Boolean
        ' Releasing first means a failed Load leaves the instance empty rather than still holding
        ' the previous library.
        Free()
        ' A null, empty or nonexistent path returns False without calling the native loader.
        If String.IsNullOrEmpty(path) OrElse Not IO.File.Exists(path) Then Return False
        Try
            If IsWindows Then
                _handle = LoadLibrary(path)
            Else
                ' An absolute path makes dlopen open this exact file; a bare file name with no
                ' slash would be looked up on the library search path instead.
                Dim fullPath As String = IO.Path.GetFullPath(path)
                Try
                    _handle = LibDl.dlopen(fullPath, RTLD_NOW)
                Catch ex As DllNotFoundException
                    _handle = LibC.dlopen(fullPath, RTLD_NOW)
                End Try
            End If
        Catch ex As Exception
            _handle = IntPtr.Zero
        End Try
        Return _handle <> IntPtr.Zero
    End Function

    ''' <summary>
    ''' エクスポート関数を指定のデリゲート型で返す(見つからなければ Nothing)。
    ''' </summary>
    ''' <remarks>
    ''' stdcall の装飾名("_Name@N")で見つからないときは装飾を除いた名前で探す。
    ''' 64ビットや Windows 以外のライブラリは装飾なしで公開するため。
    ''' </remarks>
    Public Function GetDelegate(ByVal functionName As String, ByVal delegateType As Type) As [Delegate]
        If _handle = IntPtr.Zero OrElse String.IsNullOrEmpty(functionName) OrElse delegateType Is Nothing Then Return Nothing
        ' First tries the name as given. If the DLL exports "_PAR_GetArea@8" undecorated, that
        ' lookup fails, the pattern strips the name to "PAR_GetArea" and a second lookup runs. A
        ' name without the leading underscore and the @digits suffix gets only one lookup.
        Dim proc As IntPtr = FindSymbol(functionName)
        If proc = IntPtr.Zero Then
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(functionName, "^_(\w+)@\d+$")
            If m.Success Then proc = FindSymbol(m.Groups(1).Value)
        End If
        If proc = IntPtr.Zero Then Return Nothing
        ' delegateType must be a delegate whose signature matches the export, and the delegate
        ' points into the library, so it is only usable while this loader keeps the library
        ' loaded.
        Return Marshal.GetDelegateForFunctionPointer(proc, delegateType)
    End Function

    Private Function FindSymbol(ByVal name As String) As IntPtr
        If IsWindows Then Return GetProcAddress(_handle, name)
        ' On non-Windows platforms the libdl or libc choice is made again on every lookup, in the
        ' same order as in Load.
        Try
            Return LibDl.dlsym(_handle, name)
        Catch ex As DllNotFoundException
            Return LibC.dlsym(_handle, name)
        End Try
    End Function

    ''' <summary>ライブラリを解放する。読み込んでいなければ何もしない。</summary>
    Public Sub Free()
        ' Calling Free before any load, or a second time, does nothing.
        If _handle = IntPtr.Zero Then Return
        If IsWindows Then
            FreeLibrary(_handle)
        Else
            Try
                LibDl.dlclose(_handle)
            Catch ex As DllNotFoundException
                LibC.dlclose(_handle)
            End Try
        End If
        ' The handle is cleared whatever the native release returned, so Handle and GetDelegate
        ' treat the instance as unloaded.
        _handle = IntPtr.Zero
    End Sub

End Class

''' <summary>
''' インポートしたDLLのエクスポート名(エイリアス)とそれを呼ぶデリゲート型の組
''' </summary>
Public Class DelegateInfo
    ''' <summary>
    ''' Both fields are set only in the constructor and exposed read-only, so a DelegateInfo does
    ''' not change after it is created.
    ''' </summary>
    Private ReadOnly _aliasName As String
    Private ReadOnly _delegateType As Type

    Public Sub New(ByVal aliasName As String, ByVal delegateType As Type)
        _aliasName = aliasName
        _delegateType = delegateType
    End Sub

    Public ReadOnly Property AliasName As String
        Get
            Return _aliasName
        End Get
    End Property

    Public ReadOnly Property DelegateType As Type
        Get
            Return _delegateType
        End Get
    End Property
End Class
