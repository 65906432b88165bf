''' <summary>
''' Dialog for a marker's shape, size, colour and fill. The shapes are listed as pictures drawn in
''' the current colour; the list index is the MARKER_STYLE value.
''' </summary>
Public Class dlgMarkerSelectShapeColor

    Public Property MarkerStyle() As XYGraphLib.MARKER_STYLE
        Get
            Return CType(lstShapes.SelectedIndex, XYGraphLib.MARKER_STYLE)
        End Get
        Set(ByVal Value As XYGraphLib.MARKER_STYLE)
            lstShapes.SelectedIndex = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' The list index is the MARKER_SIZE value.
    ''' </summary>
    Public Property MarkerSize() As XYGraphLib.MARKER_SIZE
        Get
            Return CType(cboSize.SelectedIndex, XYGraphLib.MARKER_SIZE)
        End Get
        Set(ByVal Value As XYGraphLib.MARKER_SIZE)
            cboSize.SelectedIndex = CInt(Value)
        End Set
    End Property

    Protected Overrides Sub ShowColor()
        MyBase.ShowColor()
        imgShapes.Images.Clear()
        imgShapes.Images.AddRange(ShapeImages())
        lstShapes.Invalidate()
    End Sub

    ''' <summary>
    ''' The shapes in the colour chosen, in MARKER_STYLE order as DrawMarkerListBoxItem expects.
    ''' </summary>
    Protected Overridable Function ShapeImages() As Image()
        Return {Image_X(Color), Image_PLUS(Color), Image_BOX(Color), Image_CIRCLE(Color),
                Image_DOWN_ARROW(Color), Image_UP_ARROW(Color), Image_VERTICAL_LINE(Color)}
    End Function

    Protected Overridable Sub DrawShapeItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        DrawMarkerListBoxItem(e, imgShapes)
    End Sub

    Private Sub lstShapes_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstShapes.DrawItem
        DrawShapeItem(e)
    End Sub

End Class
