''' <summary>
''' Manages a panel that slides between a narrow closed width and an open width the user can drag at
''' its right edge. Mouse handlers run a resize cycle: MouseMove shows the resize cursor over the
''' grip, MouseDown captures the mouse and records a screen-space reference, MouseMove under capture
''' sets a clamped width, and MouseUp releases capture and stores the result. A click on the slide
''' button animates closing or opening with blocking Sleep loops, hides or shows the other child
''' controls and swaps the button image. _panelResizingRefWidth and _panelSlidingWidth carry the
''' open width between these handlers.
''' </summary>
Public Class SlidingPanelManager
    ''' <summary>
    ''' Replaced in the constructor by the slide button's width plus 2.
    ''' </summary>
    Private CLOSED_WIDTH As Integer = 20
    Private MINIMUM_RESIZE_WIDTH As Integer = 50
    Private MAXIMUM_RESIZE_WIDTH As Integer = 500
    Private _panelResizingRefWidth As Integer
    Private _panelSlidingWidth As Integer
    Private WithEvents _mainForm As Form
    Private WithEvents _slidingPanel As Panel
    Private WithEvents _slideCtl As Button
    Private _imgList As ImageList
    Private _blnOpen As Boolean
    Private _oldSize, _newSize As Integer
    Private mouseRef As Point
    Sub _slidingPanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _slidingPanel.MouseDown
        ' The grip is the rightmost 10 pixels, below twice the button height, and only while open.
        If e.Location.X > _slidingPanel.Width - 10 And e.Location.Y > _slideCtl.Height * 2 And _blnOpen Then
            ' Capture starts only if MouseMove has already set the resize cursor.
            If _slidingPanel.Cursor = Cursors.SizeWE Then
                _oldSize = _slidingPanel.Width
                ' Screen coordinates keep the drag delta stable while the panel's width changes
                ' under the pointer.
                mouseRef = _slidingPanel.PointToScreen(e.Location)
                _panelResizingRefWidth = _slidingPanel.Width
                _slidingPanel.Capture = True
            End If
        End If
    End Sub
    Private Sub _slidingPanel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles _slidingPanel.MouseLeave
        ' The resize cursor is kept while dragging even if the pointer leaves the panel.
        If Not _slidingPanel.Capture Then _slidingPanel.Cursor = Cursors.Default
    End Sub
    Private Sub _slidingPanel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _slidingPanel.MouseMove
        Dim newWidth As Integer
        If Not _slidingPanel.Capture Then

            If e.Location.X > _slidingPanel.Width - 10 And e.Location.Y > _slideCtl.Height * 2 And _blnOpen Then
                ' ClientRectangle.Left is always 0, so the cursor changes only when the panel sits
                ' at its parent's left edge.
                If _slidingPanel.Left = _slidingPanel.ClientRectangle.Left Then
                    _slidingPanel.Cursor = Cursors.SizeWE
                End If
            Else
                _slidingPanel.Cursor = Cursors.Default
            End If
        Else
            If _slidingPanel.Capture And _slidingPanel.Cursor = Cursors.SizeWE Then
                ' Example: reference 200, pointer moved from screen X 400 to 460, giving newWidth
                ' 260.
                newWidth = _panelResizingRefWidth + (_slidingPanel.PointToScreen(e.Location).X - mouseRef.X)
                ' Widths at or below 50 snap to 50 and at or above 500 snap to 500; in-between
                ' widths over 90% of the parent's client width leave the panel unchanged.
                If newWidth <= MINIMUM_RESIZE_WIDTH Then
                    If _slidingPanel.Width > MINIMUM_RESIZE_WIDTH Then
                        _slidingPanel.Width = MINIMUM_RESIZE_WIDTH
                    End If
                ElseIf newWidth >= MAXIMUM_RESIZE_WIDTH Then
                    If _slidingPanel.Width < MAXIMUM_RESIZE_WIDTH Then
                        _slidingPanel.Width = MAXIMUM_RESIZE_WIDTH
                    End If
                ElseIf newWidth > 0.9 * _slidingPanel.Parent.ClientRectangle.Width Then
                Else
                    _slidingPanel.Width = newWidth
                End If
            End If
        End If
    End Sub
    Private Sub _slidingPanel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _slidingPanel.MouseUp
        _newSize = _slidingPanel.Width
        _slidingPanel.Capture = False
        ' Syncing the reference to the final width lets the close test at the click handler
        ' succeed.
        _panelResizingRefWidth = _slidingPanel.Width
    End Sub
    Private Sub slideLeftCtl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _slideCtl.Click
        Dim ctl As Control
        Dim c As Integer
        Dim ramp As Integer
        If _slidingPanel.Capture Then Exit Sub
        If _blnOpen Then
            ' Closing proceeds only when the width matches the reference, so a mismatched width
            ' makes the click do nothing.
            If _slidingPanel.Width = _panelResizingRefWidth Then
                For Each ctl In _slidingPanel.Controls
                    If ctl IsNot _slideCtl Then ctl.Visible = False
                Next

                ' animate shrink
                _blnOpen = False

                ' Remembers the open width for the next reopen.
                _panelSlidingWidth = _panelResizingRefWidth

                ' Example: from 220 to 22, CInt(-9.9) gives -10, stepping 220, 210 … 30.
                ramp = CInt((CLOSED_WIDTH - _panelSlidingWidth) / 20)
                For c = _panelSlidingWidth To CLOSED_WIDTH Step ramp
                    _slidingPanel.Width = c
                    ' Sleep blocks the calling thread, pacing roughly 20 steps at about 10 ms
                    ' each.
                    Threading.Thread.Sleep(10)
                Next
                ' The loop can stop short of the target, so the exact closed width is set
                ' afterwards.
                _slidingPanel.Width = CLOSED_WIDTH
                _slideCtl.Image = _imgList.Images(1)
            End If
        Else
            If _slidingPanel.Width = CLOSED_WIDTH Then
                ' animate extend
                If _panelSlidingWidth <= CLOSED_WIDTH Then
                    _panelSlidingWidth = MINIMUM_RESIZE_WIDTH
                    _panelResizingRefWidth = MINIMUM_RESIZE_WIDTH
                End If
                ' Example: 22 to 50 gives CInt(1.4) = 1; the floor below keeps the loop advancing.
                ramp = CInt((_panelSlidingWidth - CLOSED_WIDTH) / 20)
                If ramp < 1 Then ramp = 1
                For c = CLOSED_WIDTH To _panelSlidingWidth Step ramp
                    _slidingPanel.Width = c
                    Threading.Thread.Sleep(10)
                Next

                For Each ctl In _slidingPanel.Controls
                    If ctl IsNot _slideCtl Then ctl.Visible = True
                Next
                _slidingPanel.Width = _panelSlidingWidth
                _slideCtl.Image = _imgList.Images(0)
                _blnOpen = True
            End If
        End If
    End Sub
    Friend Sub New(ByVal pnl As Panel, ByVal slideCtl As Button, ByVal imgList As ImageList, ByVal isOpen As Boolean)
        ' The panel's parent must be a Form, or Nothing, for this assignment to succeed.
        _mainForm = pnl.Parent
        _slidingPanel = pnl
        _imgList = imgList
        ' Both widths start from the panel's current width, which becomes the width it reopens to.
        _panelResizingRefWidth = _slidingPanel.Width
        _panelSlidingWidth = _slidingPanel.Width
        _slideCtl = slideCtl
        _blnOpen = isOpen
        CLOSED_WIDTH = slideCtl.Width + 2
    End Sub
    Friend Event PanelClosing(ByVal sendor As Object, ByVal e As EventArgs)
    Friend Event PanelOpening(ByVal sendor As Object, ByVal e As EventArgs)
End Class
