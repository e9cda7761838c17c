Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_PAR
Imports Xunit

' The windows of one test run on one thread; the tests do not run side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The input checks the parameter edits rest on (Base.ParaTypeDivision, NumericCheck, LimitCheck),
''' on the parameter window the stand-in host opens.
''' </summary>
Public Class CheckTests
    Implements IDisposable

    Private ReadOnly _job As New JobTests()
    Private ReadOnly _form As ParameterForm
    Private ReadOnly _owner As Base

    Public Sub New()
        _form = _job.Start(Of ParameterForm)("PAR")
        _owner = _form.MyOwner
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _job.Dispose()
    End Sub

    ''' <summary>ParaTypeDivision of a typed text: True when refused; writeData is the value to store.</summary>
    Private Function Divide(ByVal para As IL5A_PAR.ParameterInfomation, ByVal text As String, ByRef writeData As String) As Boolean
        Dim timer As Timer = _job.CloseMessageBoxes()
        Try
            writeData = String.Empty
            Return _owner.ParaTypeDivision(Nothing, para, Nothing, text, writeData)
        Finally
            timer.Stop()
        End Try
    End Function

    <Fact>
    Public Sub ParaTypeDivision_StringRelayAndRegisterInput()
        Dim write As String = Nothing
        ' string: at most size - 1 bytes, padded with spaces to that length
        Dim text As New IL5A_PAR.ParameterInfomation With {.ParaType = IL5A_PAR.ParameterType.EnumType, .ParaMaxByteLength = 5}
        Assert.False(Divide(text, "AB", write))
        Assert.Equal("AB  ", write)
        Assert.True(Divide(text, "ABCDE", write))

        ' I relay: OFF is 0, a sign is its relay number, an unknown sign is refused
        Dim relay As New IL5A_PAR.ParameterInfomation With {.ParaType = IL5A_PAR.ParameterType.IrelayDRegister}
        Assert.False(Divide(relay, "off", write))
        Assert.Equal("0", write)
        Assert.False(Divide(relay, "a1", write))
        Assert.Equal("3", write)
        Assert.True(Divide(relay, "NOSIGN", write))
        Assert.Equal("-1", write)

        ' D register: the number PAR_DRegNo gives for the sign, plus one
        Dim register As New IL5A_PAR.ParameterInfomation With {.ParaType = IL5A_PAR.ParameterType.DRegister}
        Dim pno, regStart, regEnd As Integer
        _job.HostPar("PNO_CSP_L1", pno)
        _owner.Host.PAR_DRegNo(pno, regStart, regEnd, _owner.PARA_VER)
        Assert.False(Divide(register, "SP", write))
        Assert.Equal((regStart + 1).ToString(), write)
        Assert.Equal(2, _job._messages.Count)

        ' hexadecimal display (style 3): a hexadecimal number is stored as its value, a text that is
        ' no hexadecimal number is refused
        Dim hexa As New IL5A_PAR.ParameterInfomation With {.ParaType = IL5A_PAR.ParameterType.RATIO_TYPE, .ParaAttr = 3 << 3, .ParaData = "26"}
        Assert.False(Divide(hexa, "1B", write))
        Assert.Equal("27", write)
        Assert.True(Divide(hexa, "1.5", write))
    End Sub

    <Fact>
    Public Sub NumericAndLimitChecks_ThroughTheGrid()
        JobTests.SelectMenu(_form, "Operation parameters")
        Dim grid As DataGridView = JobTests.Find(Of DataGridView)(_form, "DataGridView1")
        Dim timer As Timer = _job.CloseMessageBoxes()
        ' a number with one decimal place is stored times ten; text that is no number is refused
        JobTests.TypeInto(grid, 0, "12.3")
        Assert.Equal("123", _job.HostValue("PNO_CSP_L1"))
        JobTests.TypeInto(grid, 0, "12x")
        Assert.Equal("123", _job.HostValue("PNO_CSP_L1"))
        ' limits: SPNO 1 to 8
        JobTests.TypeInto(grid, 1, "9")
        Assert.Equal("1", _job.HostValue("PNO_SPNO_L1"))
        JobTests.TypeInto(grid, 1, "8")
        Assert.Equal("8", _job.HostValue("PNO_SPNO_L1"))
        ' a selection is stored as its value
        JobTests.TypeInto(grid, 3, "MAN (Manual)")
        Assert.Equal("1", _job.HostValue("PNO_A_M_L1"))
        timer.Stop()
        Assert.Equal(2, _job._messages.Count)
    End Sub

End Class
