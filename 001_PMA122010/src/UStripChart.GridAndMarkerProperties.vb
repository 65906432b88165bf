Imports DevComponents.DotNetBar2

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

#Region "EVENTS"
#End Region

#Region "PROPERTIES"
    Dim WithEvents _tmr As Timer

    '****************************************************************
    '*
    '*
    '*   Public Properties 
    '*
    '*
    '***************************************************************
    Friend Property _gridColor As Color
        Get
            Return __gridColor
        End Get
        Set(ByVal value As Color)
            ' Unlike the marker setters, this setter does not call SaveSettings, so assigning a
            ' grid colour here does not by itself save it.
            __gridColor = value
            ' The swatch is redrawn on every assignment, so the menu always shows the grid colour
            ' currently stored.
            GridColorToolStripMenuItem.Image = ColorSwatchImage(__gridColor)
        End Set
    End Property
#End Region

#Region "TRACE PROPERTIES"
    Friend Property _markerVisible1 As Boolean
        Get
            Return __markerVisible1
        End Get
        Set(ByVal value As Boolean)
            ' The field is written before the check mark changes, so anything that reacts to the
            ' menu change and reads the getter sees the new value.
            __markerVisible1 = value
            mnuShowMarkers1.Checked = value
            ' Every marker setter calls SaveSettings. Setting visibility, colour and style for one
            ' trace in a row therefore saves three times.
            SaveSettings()
        End Set
    End Property

    Friend Property _markerColor1 As Color
        Get
            Return __markerColor1
        End Get
        Set(ByVal value As Color)
            __markerColor1 = value
            ' The colour item carries the trace's marker colour, while the style item below
            ' carries only the shape.
            mnuMarkersColor1.Image = ColorSwatchImage(__markerColor1)
            SaveSettings()
        End Set
    End Property

    Friend Property _markerStyle1 As MARKER_STYLE
        Get
            Return __markerStyle1
        End Get
        Set(ByVal vNewStyle As MARKER_STYLE)
            __markerStyle1 = vNewStyle
            ' Only the three listed styles redraw the menu image. Any other MARKER_STYLE value is
            ' still stored and saved, but the previous image stays in place.
            Select Case __markerStyle1
                Case MARKER_STYLE.X_MKR
                    'has to be different color than marker color because it's just an X (not a solid object),
                    'so it needs to show a combination of the marker color and the background color of the 
                    'window to make it distinguishable
                    mnuMarkersStyle1.Image = XSwatchImage(Color.Black, mnuMarkersStyle1.BackColor)
                Case MARKER_STYLE.OPEN_RECT
                    ' The open and filled swatches are also drawn in black. The style item shows
                    ' shape only, and the trace's colour appears on mnuMarkersColor1.
                    mnuMarkersStyle1.Image = OpenBoxSwatchImage(Color.Black, mnuMarkersStyle1.BackColor)
                Case MARKER_STYLE.FILLED_RECT
                    mnuMarkersStyle1.Image = ClosedBoxSwatchImage(Color.Black, mnuMarkersStyle1.BackColor)
            End Select
            SaveSettings()
        End Set
    End Property

    Friend Property _markerVisible2 As Boolean
        Get
            Return __markerVisible2
        End Get
        Set(ByVal value As Boolean)
            __markerVisible2 = value
            mnuShowMarkers2.Checked = value
            SaveSettings()
        End Set
    End Property

    Friend Property _markerColor2 As Color
        Get
            Return __markerColor2
        End Get
        Set(ByVal value As Color)
            __markerColor2 = value
            mnuMarkersColor2.Image = ColorSwatchImage(__markerColor2)
            SaveSettings()
        End Set
    End Property

    Friend Property _markerStyle2 As MARKER_STYLE
        Get
            Return __markerStyle2
        End Get
        Set(ByVal vNewStyle As MARKER_STYLE)
            __markerStyle2 = vNewStyle
            ' Same style-to-swatch mapping as trace 1. Values outside the three cases leave
            ' mnuMarkersStyle2's image unchanged.
            Select Case __markerStyle2
                Case MARKER_STYLE.X_MKR
                    'has to be different color than marker color because it's just an X (not a solid object),
                    'so it needs to show a combination of the marker color and the background color of the 
                    'window to make it distinguishable
                    mnuMarkersStyle2.Image = XSwatchImage(Color.Black, mnuMarkersStyle2.BackColor)
                Case MARKER_STYLE.OPEN_RECT
                    mnuMarkersStyle2.Image = OpenBoxSwatchImage(Color.Black, mnuMarkersStyle2.BackColor)
                Case MARKER_STYLE.FILLED_RECT
                    mnuMarkersStyle2.Image = ClosedBoxSwatchImage(Color.Black, mnuMarkersStyle2.BackColor)
            End Select
            ' Runs after the image update, so settings are saved even when no case matched.
            SaveSettings()
        End Set
    End Property

    Friend Property _markerVisible3 As Boolean
        Get
            Return __markerVisible3
        End Get
        Set(ByVal value As Boolean)
            __markerVisible3 = value
            mnuShowMarkers3.Checked = value
            SaveSettings()
        End Set
    End Property

    Friend Property _markerColor3 As Color
        Get
            Return __markerColor3
        End Get
        Set(ByVal value As Color)
            __markerColor3 = value
            mnuMarkersColor3.Image = ColorSwatchImage(__markerColor3)
            SaveSettings()
        End Set
    End Property

    Friend Property _markerStyle3 As MARKER_STYLE
        Get
            Return __markerStyle3
        End Get
        Set(ByVal vNewStyle As MARKER_STYLE)
            __markerStyle3 = vNewStyle
            ' Same style-to-swatch mapping as trace 1. Values outside the three cases leave
            ' mnuMarkersStyle3's image unchanged.
            Select Case __markerStyle3
                Case MARKER_STYLE.X_MKR
                    'has to be different color than marker color because it's just an X (not a solid object),
                    'so it needs to show a combination of the marker color and the background color of the 
                    'window to make it distinguishable
                    mnuMarkersStyle3.Image = XSwatchImage(Color.Black, mnuMarkersStyle3.BackColor)
                Case MARKER_STYLE.OPEN_RECT
                    mnuMarkersStyle3.Image = OpenBoxSwatchImage(Color.Black, mnuMarkersStyle3.BackColor)
                Case MARKER_STYLE.FILLED_RECT
                    mnuMarkersStyle3.Image = ClosedBoxSwatchImage(Color.Black, mnuMarkersStyle3.BackColor)
            End Select
            SaveSettings()
        End Set
    End Property

    Friend Property _markerVisible4 As Boolean
        Get
            Return __markerVisible4
        End Get
        Set(ByVal value As Boolean)
            __markerVisible4 = value
            ' Keeps the trace 4 check mark in step with the stored flag, in the same order as
            ' traces 1 to 3.
            mnuShowMarkers4.Checked = value
            SaveSettings()
        End Set
    End Property

    Friend Property _markerColor4 As Color
        Get
            Return __markerColor4
        End Get
        Set(ByVal value As Color)
            __markerColor4 = value
            ' The trace 4 colour swatch follows the same pattern. Every assignment redraws it and
            ' then saves.
            mnuMarkersColor4.Image = ColorSwatchImage(__markerColor4)
            SaveSettings()
        End Set
    End Property
#End Region

End Class
