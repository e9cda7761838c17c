' Shows a communication state label and an interval label on a status strip, both filled from
' component resources. Setting Status picks the state label's text and icon. Setting
' CommunicationInterval keeps only values from 1 to 3600 and writes the number into the interval
' label's text template. Double-clicking the interval label opens the nested SMPDialog with the
' current interval. On OK, the dialog has already range-checked its text, so the new value goes
' through the property and CommunicationIntervalChanged is raised. Subscribers hear only of
' changes made through the dialog, not of direct property assignments.
Imports System.ComponentModel

Partial Public Class StatusStripMonitor
    Inherits StatusStrip

    Public Delegate Sub CommunicationIntervalChangedEventHandler()
    Public Enum CommunicationStatus
        OFF = 0
        Wait = 1
        Send = 2
        Delay = 3
    End Enum

    ''' <summary>
    ''' Both constructors pass through the parameterless one, which sets OFF, so this Delay
    ''' initializer never survives construction.
    ''' </summary>
    Private _status As CommunicationStatus = CommunicationStatus.Delay
    Private _interval As Integer = 1
    Private _resource_interval As String
    Private _visiblecommunicationinterval As Boolean

#Region "Initialize"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so the controls exist and
        ' the defaults are set before the strip joins the container.
        MyClass.New()
        If (Not (container) Is Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        '--
        _status = CommunicationStatus.OFF
        _interval = 1
        _visiblecommunicationinterval = True
        '--
        UpdateCommInterval()
    End Sub
#End Region

#Region "Property"
    Public Property Status As CommunicationStatus
        Get
            Return _status
        End Get
        Set(value As CommunicationStatus)
            _status = value
            UpdateStatus()
        End Set
    End Property
    Public Property CommunicationInterval As Integer
        Get
            Return _interval
        End Get
        Set(value As Integer)
            ' Out-of-range values are dropped silently. Setting 0 or 3601 leaves the old interval
            ' and label unchanged, and this setter never raises CommunicationIntervalChanged.
            If value < 1 Or value > 3600 Then
                Return
            End If

            _interval = value
            UpdateCommInterval()
        End Set
    End Property

    Public Property VisibleCommunicationInterval As Boolean
        Get
            Return _visiblecommunicationinterval
        End Get
        Set(value As Boolean)
            _visiblecommunicationinterval = value
            ToolStripStatusLabelCommInterval.Visible = _visiblecommunicationinterval
        End Set
    End Property

    'Interval of Second to Interval of the process of the User control, There is a difference of 100 times. (Polling timer time)
    '通信間隔と T1000 の処理時間とは、100倍の差がある
    Private Function IntervalSecondToTimerMilliSecond() As Integer
        ' Within the 1 to 3600 range this gives 100 to 360000; for example, 5 gives 500.
        Return _interval * 100
    End Function
#End Region

#Region "Method"
    Private Sub UpdateStatus()
        ' A new resource manager is built on each call, and each case sets the text and the icon
        ' from paired keys so the two always match.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))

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
        ' For example, with an interval of 5, every @INTERVAL@ in the template becomes 5.
        ToolStripStatusLabelCommInterval.Text = _resource_interval.Replace("@INTERVAL@", _interval.ToString())
    End Sub

    Public Function ShowSamplingDialog() As DialogResult
        Dim result As DialogResult
        Dim dialog As SMPDialog
        dialog = New SMPDialog
        dialog.Second = _interval
        ' ShowDialog blocks until the OK or Cancel handler closes the form.
        result = dialog.ShowDialog

        If result = System.Windows.Forms.DialogResult.OK Then
            ' SecondRangeCheck has already confined the text to 1 to 3600, so the parse in Second
            ' succeeds and the setter accepts the value.
            Me.CommunicationInterval = dialog.Second
            ' Raised on every OK, even when the number is unchanged.
            RaiseEvent CommunicationIntervalChanged()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        dialog.Dispose()
        Return result
    End Function
#End Region

#Region "SMPDialog"
    Partial Public Class SMPDialog
        Inherits System.Windows.Forms.Form

        Public Sub New()
            '' The InitializeComponent() call is required for Windows Forms designer support.

            Me.InitializeComponent()
        End Sub

        Public Property Second() As Integer
            Get
                ' Integer.Parse throws on non-numeric text, but the OK path reads this only after
                ' SecondRangeCheck has accepted it.
                Return Integer.Parse(Me.TextBoxSecond.Text)
            End Get
            Set(ByVal value As Integer)
                Me.TextBoxSecond.Text = value.ToString()
            End Set
        End Property

        Private Function SecondRangeCheck() As Boolean
            Dim IntValue As Integer = 0
            ' When parsing fails, IntValue stays 0, so "abc" lands in the error branch just like
            ' "0" or "3601"; "60" passes.
            Integer.TryParse(Me.TextBoxSecond.Text, IntValue)

            If IntValue < 1 Or IntValue > 3600 Then
                Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))
                MsgBox(resources.GetString("ERR_OVER"), MsgBoxStyle.Exclamation, resources.GetString("MSGBOX_TITLE_E"))
                Return False
            End If
            Return True
        End Function

        Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
            If SecondRangeCheck() = False Then
                ' The dialog stays open so the user can correct the entry.
                Return
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

        Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Sub

    End Class
#End Region

#Region " Event "
    Public Event CommunicationIntervalChanged As CommunicationIntervalChangedEventHandler

    Private Sub ToolStripStatusLabelCommInterval_DoubleClick(sender As System.Object, e As System.EventArgs)
        ' The DialogResult is ignored here because ShowSamplingDialog already applies the value
        ' and raises the event.
        Me.ShowSamplingDialog()
    End Sub

    Private Sub ToolStripStatusLabelCommInterval_MouseEnter(sender As Object, e As System.EventArgs)
        ' The hand cursor marks the label as clickable until MouseLeave restores the default.
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ToolStripStatusLabelCommInterval_MouseLeave(sender As Object, e As System.EventArgs)
        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
