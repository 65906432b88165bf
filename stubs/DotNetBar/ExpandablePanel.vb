' Stand-in for the third-party DevComponents DotNetBar library (not available): a panel with a title
' bar that collapses to that bar and expands again. Only the members the programs use.
Namespace DotNetBar

    Public Class ExpandedChangeEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' A PanelEx under a title bar of TitleHeight. Clicking the title bar (when ExpandButtonVisible)
    ''' or setting Expanded collapses the panel to the bar or gives it back the height of
    ''' ExpandedBounds; either raises ExpandedChanged. Docked children fill the part below the bar.
    ''' </summary>
    Public Class ExpandablePanel
        Inherits PanelEx

        Public Event ExpandedChanged(sender As Object, e As ExpandedChangeEventArgs)

        Private _expanded As Boolean = True
        Private _titleHeight As Integer
        Private _titleText As String = ""
        Private _hideControls As Boolean
        Private ReadOnly _hidden As New List(Of Control)

        Public ReadOnly Property TitleStyle As New PanelStyle
        ''' <summary>Kept only; the panel changes at once.</summary>
        Public Property AnimationTime As Integer
        Public Property ExpandButtonVisible As Boolean = True
        ''' <summary>The bounds the panel had when it was last expanded; its height is given back on expanding.</summary>
        Public Property ExpandedBounds As Rectangle

        Public Sub New()
            TitleHeight = 26
        End Sub

        Public Property TitleHeight As Integer
            Get
                Return _titleHeight
            End Get
            Set(value As Integer)
                _titleHeight = value
                Padding = New Padding(0, value, 0, 0)
                Invalidate()
            End Set
        End Property

        Public Property TitleText As String
            Get
                Return _titleText
            End Get
            Set(value As String)
                _titleText = value
                Invalidate()
            End Set
        End Property

        Public Property HideControlsWhenCollapsed As Boolean
            Get
                Return _hideControls
            End Get
            Set(value As Boolean)
                _hideControls = value
                ShowControls()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                If value = _expanded Then Return
                If Not value Then ExpandedBounds = Bounds
                _expanded = value
                ShowControls()
                If Not value Then
                    Height = TitleHeight
                ElseIf ExpandedBounds.Height > 0 Then
                    Height = ExpandedBounds.Height
                End If
                Invalidate()
                RaiseEvent ExpandedChanged(Me, New ExpandedChangeEventArgs())
            End Set
        End Property

        ''' <summary>While collapsed (and HideControlsWhenCollapsed) hides the visible children; shows again those it hid.</summary>
        Private Sub ShowControls()
            If _expanded OrElse Not _hideControls Then
                For Each c As Control In _hidden
                    c.Visible = True
                Next
                _hidden.Clear()
            Else
                For Each c As Control In Controls
                    If c.Visible Then
                        _hidden.Add(c)
                        c.Visible = False
                    End If
                Next
            End If
        End Sub

        ' Children report Visible only once the form is shown, so a panel collapsed by the designer hides them then.
        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then ShowControls()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim r As New Rectangle(0, 0, Width, TitleHeight)
            TitleStyle.Paint(e.Graphics, r, SystemColors.ActiveCaption, TitleText, Font)
            If ExpandButtonVisible AndAlso r.Height > 0 Then
                Dim c As Color = SchemeColor(TitleStyle.ForeColor.ColorSchemePart, SystemColors.ControlText)
                DrawArrow(e.Graphics, New Point(r.Right - 12, r.Height \ 2), If(_expanded, 270, 90), c, c)
            End If
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If ExpandButtonVisible AndAlso e.Button = MouseButtons.Left AndAlso e.Y < TitleHeight Then Expanded = Not _expanded
        End Sub
    End Class

End Namespace
