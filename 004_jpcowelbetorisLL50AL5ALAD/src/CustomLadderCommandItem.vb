''' <summary>
''' Draws a command tile as a white, 55 by 20 pixel label with centred green text and a 2-pixel
''' green frame. The frame is painted on the parent form's surface, not on the label. Once attached,
''' the label hooks the form's Paint event so the frame repaints with the form. A visibility change
''' redraws the frame immediately, in the form's back colour when hidden to erase it.
''' </summary>
<System.ComponentModel.Designer(GetType(CustomLadderCommandItem.TextBoxDesigner))> Public Class CustomLadderCommandItem
    Inherits Label
    ''********************************************************************************
    '' @class	    CustomLadderCommandItem.vb
    '' @brief	    Commandを作成するためのLabel
    ''********************************************************************************

    Friend WithEvents ParentEvent As Form

    Public Sub New()
        MyBase.New()
        Me.TextAlign = ContentAlignment.MiddleCenter
        Me.BackColor = Color.White
        Me.ForeColor = Color.Green
        Dim CommandSize As Size = New System.Drawing.Size(55, 20)
        Me.Size = CommandSize
    End Sub


    Private Sub CommandItem_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        ' The parent must be a Form or Nothing; CType throws for any other container. Assigning
        ' the WithEvents field moves the Paint handler to the new form.
        ParentEvent = CType(Me.Parent, Form)
    End Sub

    Private Sub ParentEvent_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ParentEvent.Paint
        RectangleDraw(e.Graphics)
    End Sub

    Private Sub CommandItem_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Draws at once instead of waiting for the form to repaint; without a parent there is nothing to draw on.
        If Me.Parent Is Nothing Then Return
        Using g As Graphics = Me.Parent.CreateGraphics()
            RectangleDraw(g)
        End Using
    End Sub

    Private Sub RectangleDraw(ByVal Graphic As Graphics)

        ' Location is relative to the parent, so this rectangle traces the label's edge in form
        ' coordinates.
        Dim Rect As Rectangle = New Rectangle(Me.Location, Me.Size)
        Dim Huch As Pen
        If Me.Visible Then
            Huch = New Pen(Color.Green, 2)
        Else
            Huch = New Pen(Me.Parent.BackColor, 2)

        End If
        Graphic.DrawRectangle(Huch, Rect)
        Huch.Dispose()


    End Sub

    ''********************************
    ''                              ***
    '' @breif	  ラベルのデザイナー ***
    ''                              ***
    ''********************************
    Friend Class TextBoxDesigner
        Inherits System.Windows.Forms.Design.ControlDesigner

        Protected Overrides Sub PostFilterProperties(ByVal Properties As System.Collections.IDictionary)
            'アウトライン部の表示をなくす.
            Properties.Remove("Multiline")
            Properties.Remove("BorderStyle")
            Properties.Remove("ImeMode")
            Properties.Remove("Size")
        End Sub
    End Class

End Class
