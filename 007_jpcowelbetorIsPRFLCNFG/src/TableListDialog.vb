' Fills a details ListView, when the dialog loads, with the files found directly in the "Table"
' folder beside the executable. Each row shows the file name, its size in KB and its creation
' time. The row's icon comes from the shell through SHGetFileInfo and is copied into an ImageList
' as a bitmap. The native icon handle and the managed copies are then released.
Imports System.Runtime.InteropServices

Public Class TableListDialog

    Private Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_LARGEICON As Integer = &H0
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' The sequential layout and the fixed string lengths of 260 and 80 characters have to match
    ''' the native structure, or SHGetFileInfo writes past the fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SHFILEINFO

        Public hIcon As IntPtr  ' : HICON  アイコンのハンドル
        Public iIcon As IntPtr  ' : int    アイコンインデックス
        Public dwAttributes As Integer ' : DWORD  ファイルの属性
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Public szDisplayName As String ' : TCHAR ファイル名
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String  ' : TCHAR ファイルの種類
    End Structure

    '並び順指定用バージョン
    Private Sub TableListDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'ＤＢテーブルフォルダ(アプリケーション下の"table")内に存在するファイル名一覧を取得します
        '
        Dim directoryName As String = IO.Path.GetDirectoryName(Application.ExecutablePath) + "\Table\"

        Dim dbDir As String = directoryName
        ' Directory.GetFiles throws if the Table folder does not exist, and the load handler does
        ' not catch that.
        Dim dbFiles() As String = System.IO.Directory.GetFiles(dbDir, "*.*", System.IO.SearchOption.TopDirectoryOnly)
        '新しく配列oFilesを作る
        Dim files(dbFiles.Length) As String
        Dim index As Integer = 0
        Dim Img As New ImageList
        System.Array.Copy(dbFiles, files, dbFiles.Length)
        Dim lvi As New ListViewItem
        Dim y As Integer
        'ListViewのリセット
        ListViewTableInfo.Items.Clear()
        'ListViewの表示形式
        ListViewTableInfo.View = View.Details
        ListViewTableInfo.SmallImageList = Img
        ' With its handle made, the list copies each image when it is added (Mono otherwise keeps
        ' the image, which is disposed below, until the list is drawn).
        Dim imgHandle As IntPtr = Img.Handle

        For y = 0 To dbFiles.Length - 1
            Dim df As New SHFILEINFO
            Dim big As IntPtr
            ' Passing Nothing as the attributes means 0; since SHGFI_LARGEICON is 0, the flags ask
            ' for the large icon, and the result is zero on failure.
            big = SHGetFileInfo(files(y), Nothing, df, Marshal.SizeOf(df), SHGFI_ICON)
            Dim filesize As String = " KB"
            ' Files whose icon lookup fails are left out of the list entirely.
            If big.Equals(IntPtr.Zero) = False Then
                Dim fi As New System.IO.FileInfo(dbFiles(y))
                ' CLng rounds half to even; for example, 2500 bytes gives 2.5, which rounds to 2.
                ' Files up to 500 bytes round to 0 and are shown as 1 KB.
                Dim mSize As Long = CLng(fi.Length / 1000)
                If mSize = 0 Then
                    mSize = 1
                End If
                Dim bitmapIcon As Icon = Icon.FromHandle(df.hIcon)
                Dim bmp As Bitmap = bitmapIcon.ToBitmap()
                Img.Images.Add(bmp)
                'テーブル名、サイズ、時刻
                Dim lvm() = {System.IO.Path.GetFileName(dbFiles(y)), mSize.ToString + filesize, fi.CreationTime.ToString()}
                ListViewTableInfo.Items.Add(New ListViewItem(lvm))
                ' index counts only the rows actually added, so each row's ImageIndex matches its
                ' image's position even when files are skipped.
                ListViewTableInfo.Items(index).ImageIndex = index
                index += 1
                ' An Icon made with FromHandle does not own the handle, so DestroyIcon must still
                ' free it after the Icon is disposed.
                bitmapIcon.Dispose()
                Try
                    DestroyIcon(df.hIcon)
                Catch ex As TypeLoadException
                    ' Mono offers no DestroyIcon (nor Windows icon handles to destroy).
                End Try
                bmp.Dispose()
            End If
        Next

    End Sub

End Class
