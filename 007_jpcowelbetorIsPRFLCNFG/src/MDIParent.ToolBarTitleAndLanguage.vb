' Supports the main MDI window: toolbar button states for each screen, a hidden right-click route
' into a debug menu, language switching with restart, the title bar text, and per-protocol file
' dialog filters and extension checks. The toolbar routines for each screen only enable buttons,
' so InitializeToolBar has to run first to clear the rest. Title and filter text come from
' resources, with placeholder tokens replaced at call time. Language change and the title bar read
' shared form state such as _property, _prfstatus and _l5adevicesheet.
Option Strict On

Imports System.IO.Ports
Imports jp.co.welbetor.[is].PRFLCNFG.RegisterManager
Imports System.IO


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IMDIParent

#Region "Enum"
    ''' <summary>
    ''' アクティブ画面
    ''' </summary>
    Public Enum ActiveWindow
        A_StartMenu = 0
        B_ProfileMenu = 1
        C_ProfileSetting = 2
        D_KobetuSetting = 3
    End Enum
    ''' <summary>
    ''' X座標位置指定
    ''' </summary>
    Public Enum x_point_cal
        left = 0
        center = 1
        right = 2
    End Enum
    ''' <summary>
    ''' 伝送方向
    ''' </summary>
    Public Enum direction
        read = 0
        write = 1
        connect = 2
    End Enum
    ''' <summary>
    ''' 印刷終了種類
    ''' </summary>
    Public Enum printend_num
        read = 0
        write = 1
        connect = 2
        printend = 3
    End Enum

#End Region


#Region "Member Field"
#End Region


#Region "Controls"

#End Region


#Region "ToolBarUtility"
    ''' <summary>
    ''' Disables all eleven toolbar buttons; the two screen routines below only set buttons to True,
    ''' so this reset must come before them or buttons left on by a previous screen stay enabled.
    ''' </summary>
    Private Sub InitializeToolBar()
        Me.NewToolStripButton.Enabled = False
        Me.OpenToolStripButton.Enabled = False
        Me.SaveToolStripButton.Enabled = False
        Me.PrintToolStripButton.Enabled = False
        Me.UndoToolStripButton.Enabled = False
        Me.RedoToolStripButton.Enabled = False
        Me.CutToolStripButton.Enabled = False
        Me.CopyToolStripButton.Enabled = False
        Me.PasteToolStripButton.Enabled = False
        Me.DeleteToolStripButton.Enabled = False
        Me.HelpToolStripButton.Enabled = False

    End Sub

    Private Sub StartForm_ToolBarSetting()

        Me.NewToolStripButton.Enabled = True
        Me.OpenToolStripButton.Enabled = True

        Me.HelpToolStripButton.Enabled = True

    End Sub

    ''' <summary>
    ''' Enables the start-screen set of buttons plus Save and Print.
    ''' </summary>
    Private Sub ProfileForm_ToolBarSetting()
        Me.NewToolStripButton.Enabled = True
        Me.OpenToolStripButton.Enabled = True
        Me.SaveToolStripButton.Enabled = True
        Me.PrintToolStripButton.Enabled = True
        Me.HelpToolStripButton.Enabled = True
    End Sub
#End Region


#Region "TestMode"

    Private Sub MenuStrip_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip.MouseDown
        ' Acts only on a right-click while the stored time still lies in the future; setting it to
        ' Now at once closes that window, so a second right-click cannot reopen the prompt.
        If e.Button = Windows.Forms.MouseButtons.Right _
            And Me._debugKeyPressAltCtrlShiftEnabledTime > Now Then
            Me._debugKeyPressAltCtrlShiftEnabledTime = Now

            ' The dialog checks the typed text against the hash placed in Password, and only an OK
            ' result, which needs a match, reveals the debug menu.
            Dim dialog As New PasswordDialog
            dialog.Password = md5.getMd5Hash("Y")
            If dialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmDebugMode) = Windows.Forms.DialogResult.OK Then
                Me.DebugMenu.Visible = True
            End If
        End If

    End Sub
#End Region


#Region "Change_Language"

    Private Sub Application_ChangeLanguage(ByVal LCID As Integer)
        ' If Dataclose returns False nothing is changed; otherwise the language is saved before
        ' Restart, because the running process ends there.
        If Dataclose() = True Then
            Me._property.Language = LCID
            Me._property.Save()
            Application.Restart()
        End If
    End Sub

#End Region

#Region "MainFormTitleBar Contol"
    Private Sub RefleshTitleBar()
        Dim filedialog As String = String.Empty
        If Not IsNothing(Me._l5adevicesheet) Then

            ' Worked case: FileName "a.prf" with an empty FilePath gives " - [ a.prf ]". A set
            ' FilePath wins over FileName, and without a loaded sheet only the bare title shows.
            filedialog = " - [ @FILENAME@ ]"

            If String.IsNullOrEmpty(Me._prfstatus.FileName) Then
                filedialog = filedialog.Replace("@FILENAME@", My.Resources.FILENAME_DEFAULT)
            ElseIf String.IsNullOrEmpty(Me._prfstatus.FilePath) Then
                filedialog = filedialog.Replace("@FILENAME@", Me._prfstatus.FileName)
            Else
                filedialog = filedialog.Replace("@FILENAME@", Me._prfstatus.FilePath)
            End If
        End If
        Me.Text = My.Resources.PROFILE_TITLE + filedialog

    End Sub

#End Region


#Region "saveloadFilter"
    Private Function getProtcolFilter(ByVal Protcol As ModbusMaster.OpennetworkProtcols) As String

        Dim ret As String = String.Empty

        Select Case Protcol
            Case ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
                ' PROFIBUS_DP turns the token into a null character and keeps the full string,
                ' unlike the two cases below.
                ret = Replace(My.Resources.FILEDIALOG_FILTER_PROFIBUS_DP, "@NULL@", Chr(0))
            Case ModbusMaster.OpennetworkProtcols.DeviceNet
                ' For example, "X|*.x@NULL@" becomes "X|*.x|", and the trimmed result is "X|*.x".
                ret = Replace(My.Resources.FILEDIALOG_FILTER_DEVICENET, "@NULL@", "|")
                '文字列の最後に"|"が記入されたため削除
                ret = ret.Substring(0, ret.Length - 1)
            Case ModbusMaster.OpennetworkProtcols.CCLinkV1, ModbusMaster.OpennetworkProtcols.CCLinkV2
                ret = Replace(My.Resources.FILEDIALOG_FILTER_CCLINK, "@NULL@", "|")
                ' 文字列の最後に"|"が記入されたため削除
                ret = ret.Substring(0, ret.Length - 1)
            Case Else
                ret = String.Empty
        End Select

        Return ret

    End Function

    ''' <summary>
    ''' ファイル保存時に拡張子が間違っていないかを確認する
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <param name="Protcol"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkSaveExtention(ByVal Path As String, ByVal Protcol As ModbusMaster.OpennetworkProtcols) As Boolean
        Dim filetype As String = FileOperation.GetExtension_FromProtcol(Protcol)
        ' GetExtension keeps the leading dot, and String.Equals compares ordinally and
        ' case-sensitively, so ".PRF" does not match ".prf".
        Dim folder As String = IO.Path.GetExtension(Path)

        Return folder.Equals(filetype)
    End Function
#End Region

End Class
