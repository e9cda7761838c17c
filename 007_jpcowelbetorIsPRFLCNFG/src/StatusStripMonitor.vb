' Extends StatusStrip with two labels: one shows the communication status as text and an image,
' and one shows the sampling interval. Setting Status or CommunicationInterval updates the
' matching label at once. ShowSamplingDialog opens SMPDialog with the current interval, applies
' the value the user confirms, and raises CommunicationIntervalChanged only on that path.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class StatusStripMonitor
    Inherits StatusStrip

    Public Enum CommunicationStatus
        OFF
        Wait
        Send
        Delay
    End Enum

#Region " Member Variable "
    ''' <summary>
    ''' The constructor replaces this Delay default with OFF but never calls UpdateStatus, so the
    ''' status label keeps its designer text and image until Status is first assigned.
    ''' </summary>
    Private _status As CommunicationStatus = CommunicationStatus.Delay
    Private _interval As Integer = 1
    Private _resource_interval As String
    Private _visiblecommunicationinterval As Boolean
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        _status = CommunicationStatus.OFF
        _interval = 1
        Me._visiblecommunicationinterval = True

        UpdateCommInterval()
    End Sub

#Region "Property"
    Public Property Status() As CommunicationStatus
        Get
            Return _status
        End Get
        Set(ByVal value As CommunicationStatus)
            _status = value
            UpdateStatus()
        End Set
    End Property
    Public Property CommunicationInterval() As Integer
        Get
            Return _interval
        End Get
        Set(ByVal value As Integer)
            ' Values outside 1 to 3600, such as 0 or 3601, are dropped without notice: the old
            ' interval and the label stay as they were. These are the same bounds SMPDialog
            ' enforces.
            If value < 1 Or value > 3600 Then
                Exit Property
            End If
            _interval = value
            UpdateCommInterval()
        End Set
    End Property
    Public Property VisibleCommunicationInterval() As Boolean
        Get
            Return Me._visiblecommunicationinterval
        End Get
        Set(ByVal value As Boolean)
            Me._visiblecommunicationinterval = value
            Me.ToolStripStatusLabelCommInterval.Visible = Me._visiblecommunicationinterval
        End Set
    End Property
#End Region

#Region "Event"
    ''' <summary>
    ''' Raised only by ShowSamplingDialog after the user confirms with OK; assigning
    ''' CommunicationInterval directly does not raise it.
    ''' </summary>
    Public Event CommunicationIntervalChanged()
#End Region

    Private Function IntervalSecondToTimerMilliSecond() As Integer
        ' Scales the interval by 100; for example, 5 gives 500.
        Return _interval * 100
    End Function

    Private Sub UpdateStatus()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))
        ' Each status loads a text and an image from resource keys named after it; the Case Else
        ' branch leaves the label unchanged.
        Select Case _status
            Case CommunicationStatus.OFF
                ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_OFF")
                ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_OFF"), System.Drawing.Image)
            Case CommunicationStatus.Wait
                ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_WAIT")
                ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_Wait"), System.Drawing.Image)
            Case CommunicationStatus.Send
                ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_SEND")
                ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_Send"), System.Drawing.Image)
            Case CommunicationStatus.Delay
                ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_DELAY")
                ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_Delay"), System.Drawing.Image)
            Case Else
        End Select
    End Sub
    Private Sub UpdateCommInterval()
        ' For example, with an interval of 30, each "@INTERVAL@" in the template becomes "30".
        ToolStripStatusLabelCommInterval.Text = _resource_interval.Replace("@INTERVAL@", _interval.ToString())
    End Sub

    Public Function ShowSamplingDialog() As DialogResult
        Using frmsample As New SMPDialog
        frmsample.Second = _interval

        Dim result As Windows.Forms.DialogResult = frmsample.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
            ' Goes through the property setter, so the range check and the label refresh both
            ' apply before subscribers are notified.
            CommunicationInterval = frmsample.Second
            RaiseEvent CommunicationIntervalChanged()
        End If

        ' The result is returned whether it is OK or not, and Using disposes the dialog when the
        ' function exits.
        Return result
        End Using
    End Function
    Private Sub ToolStripStatusLabelCommInterval_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The dialog result is discarded here; any change has already been applied inside
        ' ShowSamplingDialog.
        ShowSamplingDialog()
    End Sub

    Private Sub ToolStripStatusLabelCommInterval_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Changes the cursor for the whole strip, not just this label; MouseLeave restores the
        ' default.
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub ToolStripStatusLabelCommInterval_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Default
    End Sub

End Class
