' Shows a communication state and a polling interval in two status-strip labels. Assigning Status
' reloads the status label's text and image from this class's resources for one of four states.
' Assigning CommunicationInterval within 1 to 3600 rewrites the interval label by putting the
' number into a template string. ShowSamplingDialog opens the nested SMPDialog preset to the
' current interval. Only on OK does it store the new value and raise CommunicationIntervalChanged,
' and the dialog checks its text before it allows OK.
Imports System.ComponentModel
''' <summary>
''' 通信ステータス表示コントロールクラス
''' </summary>
''' <remarks></remarks>
Public Class StatusStripMonitor

    Public Enum CommunicationStatus
        OFF = 0
        Wait = 1
        Send = 2
        Delay = 3
    End Enum

    ''' <summary>
    ''' The label is not refreshed until Status is assigned, so this starting value does not by
    ''' itself change what is shown.
    ''' </summary>
    Private _status As CommunicationStatus = CommunicationStatus.Delay
    ''' <summary>
    ''' Interval in seconds; the setter keeps it from 1 to 3600.
    ''' </summary>
    Private _interval As Integer = 1

    Private _resource_interval As String
    Private _visiblecommunicationinterval As Boolean
    ''' <summary>
    ''' 通信ステータス
    ''' </summary>
    ''' <value>通信ステータスを設定してください</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Status() As CommunicationStatus
        Get
            Return _status
        End Get

        Set(ByVal value As CommunicationStatus)
            _status = value
            UpdateStatus()
        End Set
    End Property

    ''' <summary>
    ''' 通信インターバル
    ''' </summary>
    ''' <value>通信インターバルを秒にて設定してください設定数字の範囲（１－３６００）</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property CommunicationInterval() As Integer
        Get
            Return _interval
        End Get

        Set(ByVal value As Integer)
            ' Out-of-range values are ignored without an error. For example, 0 or 3601 leaves both
            ' the field and the label as they were.
            If (value < 1) Or (value > 3600) Then
                Exit Property
            End If
            _interval = value
            UpdateCommInterval()
        End Set
    End Property
    ''' <summary>
    ''' 通信インターバル表示状態のプロパティ化
    ''' </summary>
    Property VisibleCommunicationInterval() As Boolean
        Get
            Return _visiblecommunicationinterval
        End Get
        Set(ByVal value As Boolean)
            _visiblecommunicationinterval = value
            ' The label's visibility follows the field at once, so the getter always matches the
            ' last value set here.
            Me.ToolStripStatusLabelCommInterval.Visible = _visiblecommunicationinterval
        End Set
    End Property

    ''' <summary>
    ''' 通信インターバル変更イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event CommunicationIntervalChanged()

    Private Function IntervalSecondToTimerMilliSecond() As Integer
        ' Scales by 100, so an interval of 5 gives 500.
        Return _interval * 100
    End Function

    Private Sub UpdateStatus()
        ' Resources are looked up under the StatusStripMonitor type. A value outside the four enum
        ' members matches no Case and leaves the label unchanged.
        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(StatusStripMonitor))
        Select Case _status
            Case CommunicationStatus.OFF
                Me.ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_OFF")
                Me.ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_OFF"), System.Drawing.Image)
            Case CommunicationStatus.Wait
                Me.ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_WAIT")
                Me.ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_Wait"), System.Drawing.Image)
            Case CommunicationStatus.Send
                Me.ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_SEND")
                Me.ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_Send"), System.Drawing.Image)
            Case CommunicationStatus.Delay
                Me.ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_DELAY")
                Me.ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_Delay"), System.Drawing.Image)
        End Select
    End Sub

    Private Sub UpdateCommInterval()
        ' For example, with _interval at 30, every @INTERVAL@ in the template becomes "30".
        Me.ToolStripStatusLabelCommInterval.Text = _resource_interval.Replace("@INTERVAL@", _interval.ToString)
    End Sub

    Public Function ShowSamplingDialog() As System.Windows.Forms.DialogResult
        Dim dialog As SMPDialog = New SMPDialog
        Dim ret As System.Windows.Forms.DialogResult

        ' Preloads the text box so the dialog opens showing the current interval.
        dialog.Second = _interval
        ret = dialog.ShowDialog()
        If ret = Windows.Forms.DialogResult.OK Then
            ' OK is only returned after SecondRangeCheck passes, so Second parses to 1 to 3600
            ' here. The event is raised even when the number is unchanged.
            CommunicationInterval = dialog.Second
            RaiseEvent CommunicationIntervalChanged()
        End If
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' here once its value has been read.
        dialog.Dispose()
        Return ret
    End Function
    Private Sub ToolStripStatusLabelCommInterval_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The result is ignored; callers learn of a change through CommunicationIntervalChanged.
        Call ShowSamplingDialog()
    End Sub

    Private Sub ToolStripStatusLabelCommInterval_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub ToolStripStatusLabelCommInterval_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Default
    End Sub

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Public Class SMPDialog
        Inherits System.Windows.Forms.Form

        Public Property Second() As Integer
            Get
                ' Integer.Parse throws on empty or non-numeric text, so read this only after the
                ' dialog has returned OK.
                Return Integer.Parse(Me.TextBoxSecond.Text)
            End Get
            Set(ByVal value As Integer)
                Me.TextBoxSecond.Text = value.ToString
            End Set
        End Property

        'レンジチェック処理（保険的な意味で追加）
        Private Function SecondRangeCheck() As Boolean

            Dim ret As Integer = 0
            ' A failed parse leaves ret at 0, so text such as "abc" or an empty box is reported as
            ' out of range, the same as "0" or "4000".
            Integer.TryParse(Me.TextBoxSecond.Text, ret)
            If (ret < 1) Or (ret > 3600) Then
                Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(StatusStripMonitor))
                MsgBox(resources.GetString("ERR_OVER"), MsgBoxStyle.Exclamation, resources.GetString("MSGBOX_TITLE_E"))
                Return False
            End If

            Return True
        End Function
#Region " Windows フォーム デザイナで生成されたコード "

        Public Sub New()
            MyBase.New()

            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

        End Sub

        'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Windows フォーム デザイナで必要です。
        Private components As System.ComponentModel.IContainer

        'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
        'Windows フォーム デザイナを使用して変更できます。  
        'コード エディタを使って変更しないでください。
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.Size = New System.Drawing.Size(313, 131)
            Dim componentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))
            Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
            Me.OK_Button = New System.Windows.Forms.Button()
            Me.Cancel_Button = New System.Windows.Forms.Button()
            Me.LabelDesctiption = New System.Windows.Forms.Label()
            Me.TextBoxSecond = New System.Windows.Forms.TextBox()
            Me.TableLayoutPanel1.SuspendLayout()
            Me.SuspendLayout()
            '
            'TableLayoutPanel1
            '
            Me.TableLayoutPanel1.AccessibleDescription = Nothing
            Me.TableLayoutPanel1.AccessibleName = Nothing
            Me.TableLayoutPanel1.Location = New System.Drawing.Point(149, 61)
            Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
            Me.TableLayoutPanel1.BackgroundImage = Nothing
            Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
            Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
            Me.TableLayoutPanel1.Font = Nothing
            Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
            '
            'OK_Button
            '
            Me.OK_Button.AccessibleDescription = Nothing
            Me.OK_Button.AccessibleName = Nothing
            Me.OK_Button.Location = New System.Drawing.Point(3, 3)
            Me.OK_Button.Size = New System.Drawing.Size(67, 24)
            Me.OK_Button.Text = componentResourceManager.GetString("OK_Button.Text")
            Me.OK_Button.BackgroundImage = Nothing
            Me.OK_Button.Font = Nothing
            Me.OK_Button.Name = "OK_Button"
            '
            'Cancel_Button
            '
            Me.Cancel_Button.AccessibleDescription = Nothing
            Me.Cancel_Button.AccessibleName = Nothing
            Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
            Me.Cancel_Button.Size = New System.Drawing.Size(67, 24)
            Me.Cancel_Button.Text = componentResourceManager.GetString("Cancel_Button.Text")
            Me.Cancel_Button.BackgroundImage = Nothing
            Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Cancel_Button.Font = Nothing
            Me.Cancel_Button.Name = "Cancel_Button"
            '
            'LabelDesctiption
            '
            Me.LabelDesctiption.AccessibleDescription = Nothing
            Me.LabelDesctiption.AccessibleName = Nothing
            Me.LabelDesctiption.Location = New System.Drawing.Point(13, 13)
            Me.LabelDesctiption.AutoSize = True
            Me.LabelDesctiption.Text = componentResourceManager.GetString("LabelDesctiption.Text")
            Me.LabelDesctiption.Font = Nothing
            Me.LabelDesctiption.Name = "LabelDesctiption"
            '
            'TextBoxSecond
            '
            Me.TextBoxSecond.AccessibleDescription = Nothing
            Me.TextBoxSecond.AccessibleName = Nothing
            Me.TextBoxSecond.Location = New System.Drawing.Point(15, 29)
            Me.TextBoxSecond.Size = New System.Drawing.Size(277, 19)
            Me.TextBoxSecond.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            Me.TextBoxSecond.ImeMode = System.Windows.Forms.ImeMode.Off
            Me.TextBoxSecond.BackgroundImage = Nothing
            Me.TextBoxSecond.Font = Nothing
            Me.TextBoxSecond.Name = "TextBoxSecond"
            '
            'SMPDialog
            '
            Me.AcceptButton = Me.OK_Button
            Me.AccessibleDescription = Nothing
            Me.AccessibleName = Nothing
            Me.Text = componentResourceManager.GetString("$SMPDialog.Text")
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackgroundImage = Nothing
            Me.CancelButton = Me.Cancel_Button
            Me.Controls.Add(Me.TextBoxSecond)
            Me.Controls.Add(Me.LabelDesctiption)
            Me.Controls.Add(Me.TableLayoutPanel1)
            Me.Font = Nothing
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.Icon = Nothing
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "SMPDialog"
            Me.ShowInTaskbar = False
            Me.TableLayoutPanel1.ResumeLayout(False)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents OK_Button As System.Windows.Forms.Button
        Friend WithEvents Cancel_Button As System.Windows.Forms.Button
        Friend WithEvents LabelDesctiption As System.Windows.Forms.Label
        Friend WithEvents TextBoxSecond As System.Windows.Forms.TextBox

#End Region

        Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
            ' On a failed check the dialog stays open and DialogResult is left unset, so the user
            ' can correct the number.
            If Not SecondRangeCheck() Then
                Exit Sub
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

        Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
            ' Setting DialogResult and closing makes ShowDialog return Cancel, so
            ' ShowSamplingDialog keeps the old interval and raises no event.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Sub
    End Class
End Class
