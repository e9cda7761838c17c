' Gives a custom icon to each entry in a Win32 file dialog's list view whose folder holds the
' profile file YEC45F2.gsd, and reports whether any entry is selected. OnFolderChanged finds the
' list view as child 1 of the container control &H461. It adds FileIcon to the list's image lists
' once, then reads each item's label with GetItemText and sets the icon with SetIcon. Every
' message passes the one shared LviItem structure by reference, so each method sets the mask and
' fields it needs before sending.
Imports System.Runtime.InteropServices
Imports jp.co.welbetor.[is].PRFLCNFG.ModbusMaster
Public Class FileList
    Private Const IDC_OFN_FILELIST_VIEW As UInt16 = &H461
    Private Const IDC_OFN_FILELIST_CTRL As UInt16 = 1
    Private Const LVM_FIRST As UInt16 = &H1000
    Private Const LVM_GETIMAGELIST As UInt16 = (LVM_FIRST + 2)
    Private Const LVM_SETIMAGELIST As UInt16 = (LVM_FIRST + 3)
    Private Const LVM_GETITEMCOUNT As UInt16 = (LVM_FIRST + 4)
    Private Const LVM_GETITEM As UInt16 = (LVM_FIRST + 75)
    Private Const LVM_SETITEM As UInt16 = (LVM_FIRST + 76)

    Private Const LVSIL_NORMAL As UInt16 = (0)
    Private Const LVSIL_SMALL As UInt16 = (1)
    Private Const LVSIL_STATE As UInt16 = (2)
    Private Const LVSIL_GROUPHEADER As UInt16 = (3)

    Private Const LVIF_TEXT As UInt16 = &H1
    Private Const LVIF_IMAGE As UInt16 = &H2
    Private Const LVIF_PARAM As UInt16 = &H4
    Private Const LVIF_STATE As UInt16 = &H8

    Private Const LVIS_FOCUSED As UInt16 = &H1
    Private Const LVIS_SELECTED As UInt16 = &H2
    Private Const LVIS_CUT As UInt16 = &H4
    Private Const LVIS_DROPHILITED As UInt16 = &H8

    Public FileIcon As Bitmap

    ''' <summary>
    ''' One structure is reused for every SendMessage call, including messages that ignore it,
    ''' because the only SendMessage declaration here takes a ByRef LVITEM.
    ''' </summary>
    Public LviItem As LVITEM = New LVITEM
    Private Declare Auto Function GetDlgItem Lib "User32.dll" (ByVal hWndDlg As System.IntPtr, ByVal Id As Int16) As System.IntPtr
    Private Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As System.IntPtr, ByVal msg As UInteger, ByVal wParam As UInteger, ByRef buffer As LVITEM) As UInteger
    Private Declare Auto Function ImageList_Add Lib "COMCTL32.dll" (ByVal himl As IntPtr, ByVal bit1 As IntPtr, ByVal bit2 As IntPtr) As Integer
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' IconIndex is ByRef: a negative value means the bitmap is not yet in the image lists, and the
    ''' index returned by ImageList_Add is written back so the caller reuses it on later folder
    ''' changes.
    ''' </summary>
    Public Sub OnFolderChanged(ByVal hWnd As System.IntPtr, ByRef IconIndex As Integer, ByVal Path As String)
        Dim Count As Integer
        Dim gsd As String
        Dim FileName As String
        Dim hWndList As System.IntPtr
        Dim hImage As System.IntPtr
        hWndList = GetDlgItem(hWnd, IDC_OFN_FILELIST_VIEW)
        hWndList = GetDlgItem(hWndList, IDC_OFN_FILELIST_CTRL)

        If (IconIndex < 0) Then
            Dim hBitmap As System.IntPtr = FileIcon.GetHbitmap()
            ' Only the index from the small image list is kept; the normal and state lists get the
            ' same bitmap, but their returned indexes are discarded.
            hImage = New System.IntPtr(SendMessage(hWndList, LVM_GETIMAGELIST, LVSIL_SMALL, LviItem))
            IconIndex = ImageList_Add(hImage, hBitmap, IntPtr.Zero)
            hImage = New System.IntPtr(SendMessage(hWndList, LVM_GETIMAGELIST, LVSIL_NORMAL, LviItem))
            ImageList_Add(hImage, hBitmap, IntPtr.Zero)
            hImage = New System.IntPtr(SendMessage(hWndList, LVM_GETIMAGELIST, LVSIL_STATE, LviItem))
            ImageList_Add(hImage, hBitmap, IntPtr.Zero)
            ' The GDI bitmap from GetHbitmap is released once it has been added to all three
            ' lists.
            DeleteObject(hBitmap)
        End If
        ' With zero items the loop below does not run and no icons change.
        Count = SendMessage(hWndList, LVM_GETITEMCOUNT, 0, LviItem)

        For i = 0 To Count - 1
            gsd = GetItemText(hWndList, i)
            ' For example, Path "C:\P" and item text "Dev1" give "C:\P\Dev1\YEC45F2.gsd"; only
            ' items where that file exists get the icon.
            FileName = System.IO.Path.Combine(Path, gsd)
            FileName = System.IO.Path.Combine(FileName, "YEC45F2.gsd")
            If (System.IO.File.Exists(FileName)) Then

                SetIcon(hWndList, i, IconIndex)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Reads item ItemNunber's main label (subitem 0) into a 257-char buffer limited to 256 chars,
    ''' and returns pszTex as it stands in the structure after the call.
    ''' </summary>
    Private Function GetItemText(ByVal hWnd As System.IntPtr, ByVal ItemNunber As Integer) As String

        'WindowsAPIのLV_ITEM構造体を与える変数準備
        Dim buffer As String = New String(New Char(256) {})
        LviItem.mask = LVIF_TEXT
        LviItem.iItem = ItemNunber
        LviItem.iSubItem = 0
        LviItem.pszTex = buffer
        LviItem.cchTextMax = 256

        'リストビューコントロールからアイテムの文字列を取得
        SendMessage(hWnd, LVM_GETITEM, 0, LviItem)
        Return LviItem.pszTex
    End Function

    ''' <summary>
    ''' The mask is only LVIF_IMAGE, so the item's text and state are left unchanged; the message
    ''' result is returned as is.
    ''' </summary>
    Private Function SetIcon(ByVal hWnd As System.IntPtr, ByVal ItemNunber As Integer, ByVal IconIndex As Integer) As UInteger

        'WindowsAPIのLV_ITEM構造体を与える変数準備
        LviItem.mask = LVIF_IMAGE
        LviItem.iItem = ItemNunber
        LviItem.iSubItem = 0
        LviItem.iImage = IconIndex

        Return SendMessage(hWnd, LVM_SETITEM, 0, LviItem)

    End Function

    ''' <summary>
    ''' Asks each item in turn for its selected state and returns True at the first selected one; an
    ''' empty list or no selection gives False.
    ''' </summary>
    Public Function IsExistSelectedItem(ByVal hWnd As System.IntPtr) As Boolean
        Dim hWndList As System.IntPtr
        Dim Count As Integer
        hWndList = GetDlgItem(hWnd, IDC_OFN_FILELIST_VIEW)
        hWndList = GetDlgItem(hWndList, IDC_OFN_FILELIST_CTRL)
        Count = SendMessage(hWndList, LVM_GETITEMCOUNT, 0, LviItem)
        For i = 0 To Count - 1

            'WindowsAPIのLV_ITEM構造体を与える変数準備
            LviItem.mask = LVIF_STATE
            LviItem.iItem = i
            LviItem.iSubItem = 0
            LviItem.stateMask = LVIS_SELECTED
            'リストビューコントロールからアイテムの状態を取得
            If SendMessage(hWndList, LVM_GETITEM, 0, LviItem) > 0 Then
                'AND演算する必要あり
                If (LviItem.state And LVIS_SELECTED) = LVIS_SELECTED Then
                    Return True
                End If
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Sequential layout with CharSet Auto, so field order must follow the native LVITEM and pszTex
    ''' marshals as a native text pointer; the fields from iGroupId onward are never set here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Charset:=CharSet.Auto)> _
    Structure LVITEM
        Public mask As UInteger
        Public iItem As Integer
        Public iSubItem As Integer
        Public state As UInteger
        Public stateMask As UInteger
        Public pszTex As String
        Public cchTextMax As Integer
        Public iImage As Integer
        Public lParam As Integer
        Public iIndent As Integer
        Public iGroupId As Integer
        Public cColumns As UInteger     ' tile view columns
        Public puColumn As Integer      ' SDK5.1以下の構造体との互換性を維持するための設定．
    End Structure

End Class
