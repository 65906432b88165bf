Option Explicit On
Imports System.Drawing.Drawing2D
Imports XYGraphLib

''' <summary>
''' Every routine here draws through gr with fixed pixel coordinates laid out for a 48 x 48 bitmap,
''' with most shapes centred near x = 24, y = 24. Changing the bitmap size means changing these
''' coordinates.
''' </summary>
Module modMarkerShapes
    ' The purpose of this module is to draw marker and trigger line shapes for use in both the XYGraphLib property grids 
    ' and the marker and trigger line spread sheets
    ' and the markers list box
    Public Enum DELTA_MARKER_STYLE
        ''' <summary>
        ''' Delta = 0 and Diamond = 1. These values are also the item indices in
        ''' DrawDeltaMarkerListBoxItem and the image order that routine expects, so the order must
        ''' not change.
        ''' </summary>
        Delta
        Diamond
    End Enum

    '###################################################################
    '### Marker and Trigger Line Codes
    '###################################################################
    'Marker style // see enum defined in CMarker class in XYgraphLib
    Public Enum MARKER_STYLE
        ''' <summary>
        ''' The values 0 to 6 are compared directly with CMarker.MarkerStyle and are also the item
        ''' indices in DrawMarkerListBoxItem. Members must stay in this order and match the
        ''' XYGraphLib enum.
        ''' </summary>
        X_Marker        '= 0
        Plus_sign       '= 1
        Box             '= 2
        Circle          '= 3
        Down_arrow      '= 4
        Up_arrow        '= 5
        Vertical_Line   '= 6
    End Enum

    ''' <summary>
    ''' This function draws the shape of the marker into the graphics object provided in the input arguments.
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <param name="bm"></param>
    ''' <param name="mkr"></param>
    ''' <remarks></remarks>
    Public Sub DrawMarkerShape(ByVal gr As Graphics,
                          ByVal bm As Bitmap,
                          ByVal mkr As CMarker)
        'Store the current color in a solid brush. We'll use it to draw a rectangle for the marker's background.
        Dim currColor As Brush
        Dim currPen As Pen

        ' A style outside the listed cases draws nothing and leaves the bitmap as it was.
        Select Case mkr.MarkerStyle
            ' The two 6-pixel lines run from (10,10) to (38,38) and from (10,38) to (38,10),
            ' crossing at (24,24).
            Case MARKER_STYLE.X_Marker
                'Back color is set to transparent. Use a thick pen with the current marker color to draw cross-lines on the marker displaying this 
                'shape. The shape is drawn in a bmp that corresponds to the size of a listview column.
                currPen = New Pen(mkr.MarkerColor, 6)

                'Draw two intersecting lines on the 48 x 48 bmp. 
                gr.DrawLine(currPen,
                            New Point(0 + 10, 0 + 10),
                            New Point(38, 38))
                gr.DrawLine(currPen,
                            New Point(0 + 10, 38),
                            New Point(38, 0 + 10))
                currPen.Dispose()
            'Plus sign
            Case MARKER_STYLE.Plus_sign
                'Back color is set to transparent. Use a thick pen with the current marker color to draw cross-lines on the marker displaying this 
                'shape. The shape is drawn in a bmp that corresponds to the size of a listview column.
                currPen = New Pen(mkr.MarkerColor, 6)

                'Draw two intersecting lines on the 48 x 48 bmp. 
                gr.DrawLine(currPen,
                            New Point(24, (0 + 3)),
                            New Point(24, 44))
                gr.DrawLine(currPen,
                            New Point(0 + 3, 24),
                            New Point(44, 24))
                currPen.Dispose()
            'Box
            Case MARKER_STYLE.Box
                'Store the current color in a solid brush. We'll use it to draw a rectangle for the marker's background.
                currColor = New SolidBrush(mkr.MarkerColor)

                ' The fill is drawn before the outline so the black outline sits on top of the
                ' colour. The rectangle covers 3 to 47 on both axes. An option value other than
                ' these three fails both tests and draws nothing.
                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY Then
                    'Draw the shape with the marker's curre Color Allow a 3 pixel margin


                    'Draw a rectangle in the bmp that fills its corresponding column cell in the list box.
                    'Fill it with the object's SolidBrush.
                    gr.FillRectangle(currColor,
                                     New Rectangle(
                                        New Point(0 + 3, 0 + 3),
                                        New Size(44, 44)))


                End If

                'Draw the shape outline.
                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY Then
                    'Draw the shape with a thick BLACK pen. Allow a 3 pixel margin
                    currPen = New Pen(Brushes.Black, 2)


                    'Draw a rectangle in the bmp that fills its corresponding column cell in the list box.
                    'Outline it with the 2-pixel black pen.

                    gr.DrawRectangle(currPen,
                                     New Rectangle(
                                        New Point(0 + 3, 0 + 3),
                                        New Size(44, 44)))

                    currPen.Dispose()

                End If

                currColor.Dispose()

            'Circle
            Case MARKER_STYLE.Circle
                currColor = New SolidBrush(mkr.MarkerColor)

                ' Same fill-then-outline order as the box. The ellipse is inscribed in the same
                ' 44-pixel square, so the result is a circle 44 pixels across.
                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY Then
                    gr.FillEllipse(currColor,
                                   New Rectangle(
                                        New Point(0 + 3, 0 + 3),
                                        New Size(44, 44)))

                End If

                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY Then
                    currPen = New Pen(Brushes.Black, 2.0F)

                    gr.DrawEllipse(currPen,
                                   New Rectangle(
                                    New Point(0 + 3, 0 + 3),
                                    New Size(44, 44)))
                    currPen.Dispose()

                End If

                currColor.Dispose()


            ''Down arrow (triangle with a point down)
            Case MARKER_STYLE.Down_arrow
                currColor = New SolidBrush(mkr.MarkerColor)

                Dim gPath As GraphicsPath
                gPath = New GraphicsPath()
                ' Pentagon: top edge from (3,3) to (44,3), sides down to y = 24, then in to the
                ' point at (24,44). The last segment returns to (3,3). FillPath closes an open
                ' figure by itself, but DrawPath does not, so this segment draws the closing edge
                ' of the outline.
                gPath.AddLine(0 + 3, 0 + 3, 44, 0 + 3)
                gPath.AddLine(44, 0 + 3, 44, 24)
                gPath.AddLine(44, 24, 24, 44)
                gPath.AddLine(24, 44, 0 + 3, 24)
                gPath.AddLine(0 + 3, 24, 0 + 3, 0 + 3)

                'Fill the shape with the object's SolidBrush.
                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY Then
                    gr.FillPath(currColor, gPath)
                End If

                'Draw the shape outline.
                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY Then
                    'Draw the shape with a thick BLACK pen. Allow a 3 pixel margin
                    currPen = New Pen(Brushes.Black, 2)

                    gr.DrawPath(currPen, gPath)
                    currPen.Dispose()
                End If
                currColor.Dispose()
                gPath.Dispose()

            ''Up arrow (triangle with a point up)
            Case MARKER_STYLE.Up_arrow
                currColor = New SolidBrush(mkr.MarkerColor)
                Dim gPath As GraphicsPath
                gPath = New GraphicsPath()
                ' Mirror of the down arrow: flat base at y = 44, shoulders at y = 24 and the point
                ' at (24,3). The path ends back at (3,44) so the outline is closed.
                gPath.AddLine(0 + 3, 44, 0 + 3, 24)
                gPath.AddLine(0 + 3, 24, 24, 0 + 3)
                gPath.AddLine(24, 0 + 3, 44, 24)
                gPath.AddLine(44, 24, 44, 44)
                gPath.AddLine(44, 44, 0 + 3, 44)


                'Fill the shape with the object's SolidBrush.
                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY Then
                    gr.FillPath(currColor, gPath)
                End If

                'Draw the shape outline.
                If mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY Then
                    'Draw the shape with a thick BLACK pen. Allow a 3 pixel margin
                    currPen = New Pen(Brushes.Black, 2)

                    gr.DrawPath(currPen, gPath)
                    currPen.Dispose()
                End If
                currColor.Dispose()
                gPath.Dispose()

            'Vertical line
            Case MARKER_STYLE.Vertical_Line

                'Back color is set to transparent. Use a thick pen with the current
                'marker color to draw a vertical line.
                currPen = New Pen(mkr.MarkerColor, 6)

                'Draw a line in the middle of its corresponding column cell in the list box.
                'Make the vertical line 6 pixels wide, leaving a 3 pixel margin at the top
                gr.DrawLine(currPen,
                            New Point(24, 0 + 3),
                            New Point(24, 44))
                currPen.Dispose()

        End Select

    End Sub


    ''' <summary>
    ''' This function draws the shape of the marker into the graphics object provided in the input arguments.
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <param name="bm"></param>
    ''' <param name="dMkr"></param>
    ''' <remarks></remarks>
    Public Sub DrawDeltaMarkerShape(ByVal gr As Graphics,
                          ByVal bm As Bitmap,
                          ByVal dMkr As COneHalfDeltaMarker)
        'Store the current color in a solid brush. We'll use it to draw a rectangle for the marker's background.
        Dim currColor As Brush
        Dim currPen As Pen

        Select Case dMkr.MarkerStyle
            Case DELTA_MARKER_STYLE.Delta
                currColor = New SolidBrush(dMkr.MarkerColor)

                Dim gPath As GraphicsPath
                gPath = New GraphicsPath()
                ' Downward triangle with its top edge at y = 8 and its point at (24,44). The third
                ' segment returns to the start so DrawPath outlines all three sides.
                gPath.AddLine(0 + 3, 0 + 8, 44, 0 + 8)
                gPath.AddLine(44, 0 + 8, 24, 44)
                gPath.AddLine(24, 44, 0 + 3, 0 + 8)

                'Fill the shape with the object's SolidBrush.
                If dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY Then
                    gr.FillPath(currColor, gPath)
                End If

                'Draw the shape outline.
                If dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY Then
                    'Draw the shape with a thick BLACK pen. Allow a 3 pixel margin
                    currPen = New Pen(Brushes.Black, 2)

                    gr.DrawPath(currPen, gPath)
                    currPen.Dispose()

                End If
                currColor.Dispose()
                gPath.Dispose()
            ''Diamond
            Case DELTA_MARKER_STYLE.Diamond
                currColor = New SolidBrush(dMkr.MarkerColor)
                Dim gPath As GraphicsPath
                gPath = New GraphicsPath()
                ' Diamond with a corner at the middle of each side of the 3..44 square. It ends at
                ' its starting corner so the outline closes.
                gPath.AddLine(0 + 3, 24, 24, 0 + 3)
                gPath.AddLine(24, 0 + 3, 44, 24)
                gPath.AddLine(44, 24, 24, 44)
                gPath.AddLine(24, 44, 0 + 3, 24)

                'Fill the shape with the object's SolidBrush.
                If dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY Then
                    gr.FillPath(currColor, gPath)
                End If

                'Draw the shape outline.
                If dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE Or
                   dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY Then
                    'Draw the shape with a thick BLACK pen. Allow a 3 pixel margin
                    currPen = New Pen(Brushes.Black, 2)

                    gr.DrawPath(currPen, gPath)
                    currPen.Dispose()
                End If
                currColor.Dispose()
                gPath.Dispose()


        End Select

    End Sub

    Public Sub DrawGateShape(ByVal gr As Graphics, ByVal bm As Bitmap, ByVal gateSide As CGateSide)
        'Current color of the marker shape
        Dim currColor = New SolidBrush(gateSide.SideColor)
        Dim currPen = New Pen(Brushes.Black, 2)

        Dim gPath As New GraphicsPath()
        ' 10 + 5 = 15 and 45 - 15 = 30. This gives an 18-pixel-wide pentagon from x = 15 to 33,
        ' with a square top at y = 0, sides down to y = 30 and a point at (24,39). The final
        ' segment returns to (15,0) to close the outline.
        gPath.AddLine(10 + 5, 0 + 0, 33, 0 + 0)
        gPath.AddLine(33, 0 + 0, 33, 45 - 15)
        gPath.AddLine(33, 45 - 15, 24, 39)
        gPath.AddLine(24, 39, 10 + 5, 45 - 15)
        gPath.AddLine(10 + 5, 45 - 15, 10 + 5, 0)

        ' The brush and pen are created before this test and disposed after it, so every option
        ' value, including one that draws nothing, releases them.
        Select Case gateSide.FillAndOutlineMarker
            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE    'Fill and outline the gate marker
                gr.FillPath(currColor, gPath)
                gr.DrawPath(currPen, gPath)
            Case FILL_OUTLINE_OPTIONS.FILL_ONLY   'Fill, but don't outline
                gr.FillPath(currColor, gPath)
            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY   'Just draw the outline
                gr.DrawPath(currPen, gPath)
        End Select

        currColor.Dispose()
        currPen.Dispose()
        gPath.Dispose()
    End Sub

    Public Sub DrawTriggerShape(ByVal gr As Graphics, ByVal bm As Bitmap, ByVal trg As CTriggerLine)
        'Current color of the marker shape
        Dim currColor = New SolidBrush(trg.LineColor)
        Dim currPen = New Pen(Brushes.Black, 2)

        'Array size accommodates overlap of last point and first point
        Dim gPath As New GraphicsPath()
        ' 45 \ 3 is integer division and gives 15. The result is an arrow pointing right, with its
        ' body from y = 15 to 33 and its tip at (39,24).
        gPath.AddLines({New Point(0 + 0, 45 \ 3), New Point(33, 45 \ 3), New Point(39, 24), New Point(33, 33), New Point(0, 33), New Point(0, 45 \ 3)})

        Select Case trg.FillAndOutlineMarker
            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE    'Fill and outline the trigger marker
                gr.FillPath(currColor, gPath)
                gr.DrawPath(currPen, gPath)
            Case FILL_OUTLINE_OPTIONS.FILL_ONLY   'Fill, but don't outline
                gr.FillPath(currColor, gPath)
            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY   'Just draw the outline
                gr.DrawPath(currPen, gPath)
        End Select

        currPen.Dispose()
        currColor.Dispose()
        gPath.Dispose()
    End Sub


    Public Sub DrawReferenceLineShape(ByVal gr As Graphics, ByVal bm As Bitmap, ByVal rl As CReferenceLine)
        'Current color of the marker shape
        Dim currColor = New SolidBrush(rl.LineColor)
        Dim currPen = New Pen(Brushes.Black, 2)

        Select Case rl.FillAndOutlineMarker
            Case FILL_OUTLINE_OPTIONS.FILL_AND_OUTLINE    'Fill and outline the reference line marker
                ' The rectangle spans x 0 to 20 and y 5 to 43, so this symbol sits at the left of
                ' the cell rather than centred.
                gr.FillRectangle(currColor, New Rectangle(0, 5, 20, 38))
                gr.DrawRectangle(currPen, New Rectangle(0, 5, 20, 38))
            Case FILL_OUTLINE_OPTIONS.FILL_ONLY   'Fill, but don't outline
                gr.FillRectangle(currColor, New Rectangle(0, 5, 20, 38))
            Case FILL_OUTLINE_OPTIONS.OUTLINE_ONLY   'Just draw the outline
                gr.DrawRectangle(currPen, New Rectangle(0, 5, 20, 38))
        End Select

        currPen.Dispose()
        currColor.Dispose()
    End Sub

    ''' <summary>
    ''' This subroutine is called when a Measurement layer has been deactivated and is perhaps made invisible.
    ''' In such cases, a "Do Not Draw" shape must be placed in the listview item.
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <param name="bm"></param>
    ''' <remarks></remarks>
    Public Sub DrawBlankShape(ByVal gr As Graphics, ByVal bm As Bitmap, ByVal currColor As Color)
        'Store the current color in a solid brush. We'll use it to draw a rectangle for the marker's background.
        Dim currSolidBrush = New SolidBrush(currColor)
        Dim gPath = New GraphicsPath()

        'Draw a rectangle in the bmp that fills its corresponding column cell in the list box.
        'Fill it with the object's SolidBrush.
        gr.FillRectangle(currSolidBrush, New Rectangle(0, 0, 48, 48))
        currSolidBrush.Dispose()
        gPath.Dispose()
    End Sub


    ''' <summary>
    ''' This subroutine draws a listbox item for a marker in the captionlist and triggerlinelist listbox controls.
    ''' The list is populated with a 7 items where each item is an image from a supplied image list.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="imgLst"></param>
    ''' <remarks></remarks>
    Public Sub DrawMarkerListBoxItem(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal imgLst As System.Windows.Forms.ImageList)
        ' DrawItem can be raised with Index = -1, for example when the list is empty. In that case
        ' nothing is drawn.
        If e.Index >= 0 Then
            e.DrawBackground()
            'Here the imagelist is loaded with images of a specific color. The specific coolor is the current marker line
            'MARKER_STYLE color. So long as the listitem is selected, no other listitem will be selected and when drawn
            'here with a new color it will be explicitely drawn with the marker line MARKER_STYLE color.
            Select Case e.Index
                Case 0 'X
                    e.Graphics.DrawImage(imgLst.Images(0), e.Bounds.X, e.Bounds.Y, 24, 24)
                Case 1 'PLUS
                    e.Graphics.DrawImage(imgLst.Images(1), e.Bounds.X, e.Bounds.Y, 24, 24)
                Case 2 'BOX
                    e.Graphics.DrawImage(imgLst.Images(2), e.Bounds.X, e.Bounds.Y, 24, 24)
                Case 3 'CIRCLE
                    e.Graphics.DrawImage(imgLst.Images(3), e.Bounds.X, e.Bounds.Y, 24, 24)
                Case 4 'DOWN_ARROW
                    e.Graphics.DrawImage(imgLst.Images(4), e.Bounds.X, e.Bounds.Y, 24, 24)
                Case 5 'UP_ARROW
                    e.Graphics.DrawImage(imgLst.Images(5), e.Bounds.X, e.Bounds.Y, 24, 24)
                Case 6 'VERTICAL_LINE
                    e.Graphics.DrawImage(imgLst.Images(6), e.Bounds.X, e.Bounds.Y, 24, 24)
            End Select
            e.DrawFocusRectangle()
        End If
    End Sub

    ''' <summary>
    ''' This subroutine draws a listbox item for a delta marker in the delta marker listbox controls.
    ''' The list is populated with 2 items where each item is an image from a supplied image list.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="imgLst"></param>
    ''' <remarks></remarks>
    Public Sub DrawDeltaMarkerListBoxItem(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal imgLst As System.Windows.Forms.ImageList)
        If e.Index >= 0 Then
            e.DrawBackground()
            'Here the imagelist is loaded with images of a specific color. The specific coolor is the current marker line
            'MARKER_STYLE color. So long as the listitem is selected, no other listitem will be selected and when drawn
            'here with a new color it will be explicitely drawn with the marker line MARKER_STYLE color.
            Select Case e.Index
                Case 0 'DELTA
                    e.Graphics.DrawImage(imgLst.Images(0), e.Bounds.X, e.Bounds.Y, 24, 24)
                Case 1 'DIAMOND
                    e.Graphics.DrawImage(imgLst.Images(1), e.Bounds.X, e.Bounds.Y, 24, 24)
            End Select
            e.DrawFocusRectangle()
        End If
    End Sub

    Public Const MARKER_STYLE_COLUMN As Integer = 0 'Main Spreadsheet
    Public Const MARKER_STYLE_COLOR_DIVIDER As String = "|"
    Public Const DELTA_MARKER_STYLE_COLUMN As Integer = 0 'Delta Spreadsheet
    Public Const DELTA_MARKER_STYLE_COLOR_DIVIDER As String = "|"

    'The following routines create 48 x 48 images of each marker shape in the given color.
    Public Function Image_X(ByVal clr As Color) As Bitmap
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.CMarker

        'Use the current MarkerColor to define a CMarker.
        mkr = New XYGraphLib.CMarker(0, MARKER_STYLE.X_Marker, clr)

        'Call the DrawMarkerShape routine with the graphics object and CMarker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function

    Public Function Image_PLUS(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.CMarker

        'Use the current MarkerColor to define a CMarker.
        mkr = New XYGraphLib.CMarker(0, MARKER_STYLE.Plus_sign, clr)

        'Call the DrawMarkerShape routine with the graphics object and CMarker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function


    Public Function Image_BOX(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.CMarker

        'Use the current MarkerColor to define a CMarker.
        mkr = New XYGraphLib.CMarker(0, MARKER_STYLE.Box, clr)

        'Call the DrawMarkerShape routine with the graphics object and CMarker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function


    Public Function Image_CIRCLE(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.CMarker

        'Circle
        'Use the current MarkerColor to define a CMarker.
        mkr = New XYGraphLib.CMarker(0, MARKER_STYLE.Circle, clr)

        'Call the DrawMarkerShape routine with the graphics object and CMarker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function


    Public Function Image_DOWN_ARROW(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.CMarker

        'Use the current MarkerColor to define a CMarker.
        mkr = New XYGraphLib.CMarker(0, MARKER_STYLE.Down_arrow, clr)

        'Call the DrawMarkerShape routine with the graphics object and CMarker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function


    Public Function Image_UP_ARROW(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.CMarker

        'Use the current MarkerColor to define a CMarker.
        mkr = New XYGraphLib.CMarker(0, MARKER_STYLE.Up_arrow, clr)

        'Call the DrawMarkerShape routine with the graphics object and CMarker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function

    Public Function Image_DELTA(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.COneHalfDeltaMarker

        'Use the current MarkerColor to define a COneHalfDeltaMarker.
        mkr = New XYGraphLib.COneHalfDeltaMarker(
            0,
            XYGraphLib.DELTA_MARKER_HALF.Marker_A,
            DELTA_MARKER_STYLE.Delta,
            clr)

        'Call the DrawDeltaMarkerShape routine with the graphics object and marker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawDeltaMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function


    Public Function Image_DIAMOND(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.COneHalfDeltaMarker

        'Use the current MarkerColor to define a COneHalfDeltaMarker.
        mkr = New XYGraphLib.COneHalfDeltaMarker(
            0,
            XYGraphLib.DELTA_MARKER_HALF.Marker_A,
            DELTA_MARKER_STYLE.Diamond,
            clr)


        'Call the DrawDeltaMarkerShape routine with the graphics object and marker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawDeltaMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function


    Public Function Image_VERTICAL_LINE(ByVal clr As Color) As Image
        Dim bmp As Bitmap = New Bitmap(48, 48)

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim mkr As XYGraphLib.CMarker

        'Use the current MarkerColor to define a CMarker.
        mkr = New XYGraphLib.CMarker(0, MARKER_STYLE.Vertical_Line, clr)


        'Call the DrawMarkerShape routine with the graphics object and CMarker just created.
        'The graphics object will be saved to the imagelist of images for the listview control
        DrawMarkerShape(g, bmp, mkr)

        g.Dispose()

        Return bmp
    End Function
End Module
