''' <summary>
''' Represents one trend channel's display data as a designer-built control with a group box,
''' labels, a color button and a visibility check box. Each property keeps its value in one private
''' structure and copies it to the matching control. Only TrendCheck and TrendColor raise
''' TrendDegitalDataChanged, so listeners are not notified of changes to the name, value or loop
''' text. On load, the check box state is pushed through TrendCheck so that listeners get an initial
''' notification.
''' </summary>
Public Class TrendData

#Region "Tren表示データの構造"
    Public Structure DegitalData
        Public _TrendValue As String
        Public _TrendColor As System.Drawing.Color
        Public _TrendName As String
        Public _TrendCheck As Boolean
        Public _Loop As String
    End Structure 'TrenDegital
#End Region

    ''' <summary>
    ''' This is the backing store for every property. Until set, the strings are Nothing, the check
    ''' is False and the color is Color.Empty.
    ''' </summary>
    Private TrendDegitalData As DegitalData
    Private _trendno As Integer

    Public Event TrendDegitalDataChanged()

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Public Property TrendNo() As Integer
        Get
            Return _trendno
        End Get
        Set(ByVal value As Integer)
            _trendno = value
            ' The caption is the resource text followed by the number, so TrendNo=3 shows that
            ' text with "3" appended.
            GroupBox.Text = My.Resources.TrendNo & _trendno.ToString()
        End Set
    End Property

    Public Property TrendCheck() As Boolean
        Get
            Return TrendDegitalData._TrendCheck
        End Get
        Set(ByVal value As Boolean)
            TrendDegitalData._TrendCheck = value
            ' The event fires on every assignment, even when the value is unchanged.
            RaiseEvent TrendDegitalDataChanged()
        End Set
    End Property

    Public Property TrendName() As String
        Get
            Return TrendDegitalData._TrendName
        End Get
        Set(ByVal value As String)
            TrendDegitalData._TrendName = value
            LabelData.Text = TrendDegitalData._TrendName
        End Set
    End Property

    Public Property TrendColor() As System.Drawing.Color
        Get
            Return TrendDegitalData._TrendColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            TrendDegitalData._TrendColor = value
            btnColor.BackColor = value
            RaiseEvent TrendDegitalDataChanged()
        End Set
    End Property

    Public Property TrendValue() As String
        Get
            Return TrendDegitalData._TrendValue
        End Get
        Set(ByVal value As String)
            TrendDegitalData._TrendValue = value
            LabelValue.Text = value
        End Set
    End Property

    Public Property LoopString() As String
        Get
            Return TrendDegitalData._Loop
        End Get
        Set(ByVal value As String)
            ' The loop text is only stored; no control shows it and no event fires.
            TrendDegitalData._Loop = value
        End Set
    End Property

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColor.Click
        ColorDialog1.Color = btnColor.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' The TrendColor setter assigns BackColor again and raises the change event.
            ' Cancelling the dialog changes nothing.
            btnColor.BackColor = ColorDialog1.Color
            TrendColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub CheckBoxVisible_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxVisible.Click
        TrendCheck = CheckBoxVisible.Checked
    End Sub

    Private Sub TrendData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This syncs the stored flag with the designer's initial check state and notifies
        ' listeners once at startup.
        TrendCheck = CheckBoxVisible.Checked
    End Sub

End Class 'TrendData
