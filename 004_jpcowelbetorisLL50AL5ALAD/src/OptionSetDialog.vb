' Lets the user edit four duplicate-check settings of a ladder option through radio-button groups.
' The caller assigns LadderOption and MyOwner before showing the dialog. Load copies the option
' into the radios. OK writes the checked radios back into the stored option, asks the owner to
' save, and closes with DialogResult OK. Each setting is coded 0, 1 or 2, matching the error,
' warning and no-check buttons of its group.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class OptionSetDialog

    Public Property LadderOption() As IL5A_LAD.LadderOptionType
        Get
            Return _ladderoption
        End Get
        Set(value As IL5A_LAD.LadderOptionType)
            _ladderoption = value
        End Set
    End Property

    Public Property MyOwner() As Base
        Get
            Return _myowner
        End Get
        Set(value As Base)
            _myowner = value
        End Set
    End Property

    Private _ladderoption As IL5A_LAD.LadderOptionType
    Private _myowner As Base

    Private Sub OptionSetDialog_Load(ByVal sender As System.Object, 
                                     ByVal e As System.EventArgs) Handles MyBase.Load
        ' LadderOption must be assigned before the form loads, because these values decide which
        ' radio button in each group starts checked.
        DisplayOption(_ladderoption)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SetOptionData()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing here leaves the stored option and DialogResult untouched.
        Me.Close()
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, 
                                 ByVal e As System.EventArgs) Handles btnDefault.Click
        Dim defaultOption As IL5A_LAD.LadderOptionType = New IL5A_LAD.LadderOptionType
        ' Initialize supplies the defaults, and only the radios are refilled, so the stored option
        ' changes only if OK is clicked afterwards.
        defaultOption.Initialize()
        DisplayOption(defaultOption)
    End Sub

    Private Sub SetOptionData()
        ' Each group writes 0 for error, 1 for warning and 2 for no check. If no button in a group
        ' is checked, that field keeps its earlier value.
        If RadioCoilErr.Checked Then _ladderoption.DoubleCoil = 0
        If RadioCoilWorning.Checked Then _ladderoption.DoubleCoil = 1
        If RadioCoilNo.Checked Then _ladderoption.DoubleCoil = 2
        If RadioSetErr.Checked Then _ladderoption.DoubleSET_RST = 0
        If RadioSetWorning.Checked Then _ladderoption.DoubleSET_RST = 1
        If RadioSetNo.Checked Then _ladderoption.DoubleSET_RST = 2
        If RadioTimeErr.Checked Then _ladderoption.DoubleTIM_CNT = 0
        If RadioTimeWorning.Checked Then _ladderoption.DoubleTIM_CNT = 1
        If RadioTimeNo.Checked Then _ladderoption.DoubleTIM_CNT = 2
        If RadioDblUseErr.Checked Then _ladderoption.DoubleUT75A = 0
        If RadioDblUseWarning.Checked Then _ladderoption.DoubleUT75A = 1
        If RadioDblUseNocheck.Checked Then _ladderoption.DoubleUT75A = 2

        ' Saving happens after all four fields are written, so MyOwner must be set before OK is
        ' clicked.
        _myowner.SaveProperty()
    End Sub

    Private Sub DisplayOption(
        ByVal LadderOption As IL5A_LAD.LadderOptionType)
        ' This is the inverse of SetOptionData. A value outside 0 to 2 checks no button, so the
        ' group keeps its current selection.
        Select Case LadderOption.DoubleCoil
            Case 0
                RadioCoilErr.Checked = True
            Case 1
                RadioCoilWorning.Checked = True
            Case 2
                RadioCoilNo.Checked = True
        End Select

        Select Case LadderOption.DoubleSET_RST
            Case 0
                RadioSetErr.Checked = True
            Case 1
                RadioSetWorning.Checked = True
            Case 2
                RadioSetNo.Checked = True
        End Select

        Select Case LadderOption.DoubleTIM_CNT
            Case 0
                RadioTimeErr.Checked = True
            Case 1
                RadioTimeWorning.Checked = True
            Case 2
                RadioTimeNo.Checked = True
        End Select

        Select Case LadderOption.DoubleUT75A
            Case 0
                RadioDblUseErr.Checked = True
            Case 1
                RadioDblUseWarning.Checked = True
            Case 2
                RadioDblUseNocheck.Checked = True
        End Select

    End Sub

End Class
