''' <summary>
''' A menu form that turns each link click into an event for its host to handle: save, show the
''' profile form, print, or download a profile. Closing raises DataClose with a ByRef result, and
''' the close is cancelled unless a handler sets it True. The IsClose flag lets the check-data link
''' close the form without that request, then raise the show event. Each close that goes ahead
''' raises InitializeToolBar, and on load an MDI child raises ToolBarSetting.
''' </summary>
Public Class DataMenuForm


    ''' <summary>
    ''' True means the next close must first be approved through DataClose; it is False while the
    ''' form closes itself or while that request is running.
    ''' </summary>
    Private IsClose As Boolean = True

    Public Delegate Sub FileSaveEventHandler(ByVal IsSaveAs As Boolean)
    Public Event FileSave As FileSaveEventHandler
    Private Sub LinkLabelSaveFile_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelSaveFile.LinkClicked
        ' False is passed as IsSaveAs, so handlers do a plain save rather than save-as.
        RaiseEvent FileSave(False)
    End Sub

    Public Delegate Sub DataMenuForm_ShowProFileFormEventHandler()
    Public Event DataMenuForm_ShowProFileForm As DataMenuForm_ShowProFileFormEventHandler
    Private Sub LinkLabelCheckData_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelCheckData.LinkClicked

        '表示
        IsClose = False
        ' With IsClose False, FormClosing skips the DataClose request; the flag is set back to
        ' True once the show event has been raised.
        Me.Close()

        RaiseEvent DataMenuForm_ShowProFileForm()
        IsClose = True

    End Sub

    Public Delegate Sub DataMenuForm_PrintEventHandler()
    Public Event DataMenuForm_Print As DataMenuForm_PrintEventHandler
    Private Sub LinkLabelPrint_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelPrint.LinkClicked
        RaiseEvent DataMenuForm_Print()
    End Sub

    Public Delegate Sub DataMenuForm_DownloadEventHandler(ByVal Type As CommunicationDialog.CommunicationDialogType)
    Public Event DataMenuForm_Download As DataMenuForm_DownloadEventHandler
    Private Sub LinkLabelDownload_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelDownload.LinkClicked
        RaiseEvent DataMenuForm_Download(CommunicationDialog.CommunicationDialogType.Download_Profile)
    End Sub


    ''' <summary>
    ''' Result starts False in FormClosing, so if no handler sets it True the close is cancelled.
    ''' </summary>
    Public Delegate Sub DataMenuForm_DataCloseEventHandler(ByRef Result As Boolean)
    Public Event DataMenuForm_DataClose As DataMenuForm_DataCloseEventHandler
    Public Delegate Sub DataMenuForm_InitializeToolBarEventHandler()
    Public Event DataMenuForm_InitializeToolBar As DataMenuForm_InitializeToolBarEventHandler
    Private Sub DataMenuForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '終了処理
        Dim ResultProc As Boolean
        If IsClose Then
            ' Cleared before raising and set back only if the close is cancelled, so the next
            ' close attempt asks again.
            IsClose = False
            RaiseEvent DataMenuForm_DataClose(ResultProc)
            If Not ResultProc Then
                e.Cancel = True
                IsClose = True
                Return
            End If
        End If
        ' Reached by every close that is not cancelled, including the one started by the
        ' check-data link.
        RaiseEvent DataMenuForm_InitializeToolBar()
    End Sub

    Public Delegate Sub DataMenuForm_ToolBarSettingEventHandler()
    Public Event DataMenuForm_ToolBarSetting As DataMenuForm_ToolBarSettingEventHandler
    Private Sub DataMenuForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Toolbar setup is requested only when the form is hosted as an MDI child.
        If Me.IsMdiChild Then
            RaiseEvent DataMenuForm_ToolBarSetting()
        End If

    End Sub
End Class
