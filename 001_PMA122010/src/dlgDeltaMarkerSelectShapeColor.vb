''' <summary>
''' The marker dialog with the delta marker shapes; the list index is the DELTA_MARKER_STYLE value.
''' </summary>
Public Class dlgDeltaMarkerSelectShapeColor

    Public Shadows Property MarkerStyle() As XYGraphLib.DELTA_MARKER_STYLE
        Get
            Return CType(lstShapes.SelectedIndex, XYGraphLib.DELTA_MARKER_STYLE)
        End Get
        Set(ByVal Value As XYGraphLib.DELTA_MARKER_STYLE)
            lstShapes.SelectedIndex = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' In DELTA_MARKER_STYLE order, as DrawDeltaMarkerListBoxItem expects.
    ''' </summary>
    Protected Overrides Function ShapeImages() As Image()
        Return {Image_DELTA(Color), Image_DIAMOND(Color)}
    End Function

    Protected Overrides Sub DrawShapeItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        DrawDeltaMarkerListBoxItem(e, imgShapes)
    End Sub

End Class
