''' <summary>
''' Wraps controls as tool strip items: one hosts a new Button, the other a caller-supplied Label.
''' </summary>
Public Class ToolStripBaseBotton
    Inherits ToolStripControlHost
    Public Sub New()
        MyBase.New(New Button())
    End Sub
End Class


Public Class ToolStripBaseLabel
    Inherits ToolStripControlHost
    Public Sub New(ByVal targetLabel As Label)
        MyBase.New(targetLabel)
    End Sub
End Class
