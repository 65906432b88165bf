' Shows a measurement source's readings as an analog needle gauge in an MDI child window that acts
' as an IMeasurementSink. AddSource registers a source in MS under its SN and subscribes to its
' NewData and NewOffset events. NewData stores a clamped target reading; the first value also sets
' the needle and starts Timer1, whose ticks then move the needle toward the target in the linear
' power domain at the chosen smoothing rate. NewOffset shifts the gauge's scale range, and
' RemoveSource unsubscribes and closes the window, while the layout and resize handlers keep the
' semicircular gauge fitted to the client area below the tool strip.
#Region "Imports"

Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.Editors
Imports XyGraphLib

#End Region ' Imports

#Region "Namespace"
#End Region ' Namespace
Public Class frmMeter
    Implements IMeasurementSink

    ''' <summary>
    ''' Members run from 0 to 3; the menu click handler converts each smoothing item's Tag back into
    ''' one of these values.
    ''' </summary>
    Public Enum SMOOTHING_RATE
        OFF = 0
        LOW
        NORMAL
        HIGH
    End Enum

    ''' <summary>
    ''' Scale bounds in dB before any offset; NewOffset shifts both by the same amount.
    ''' </summary>
    Private Const DEFAULT_MIN_VALUE As Double = -80
    Private Const DEFAULT_MAX_VALUE As Double = 30
    Private blnInitialValueSet As Boolean = False
    ''' <summary>
    ''' Sources keyed by SN, holding one entry per subscribed source; it stays Nothing until the
    ''' first AddSource.
    ''' </summary>
    Friend MS As Collection
    Private targetValue As Double
    ''' <summary>
    ''' Counts Timer1 ticks since the last NewData; mostRecentUpdateCounter keeps that count from
    ''' the last reading, never below 1 once data has arrived.
    ''' </summary>
    Private updateCounter As Integer = 0
    Private mostRecentUpdateCounter As Integer = -1
    Public mtrConrol As CMeterControl = New CMeterControl(Me)
    Private _smoothingRate As SMOOTHING_RATE = SMOOTHING_RATE.NORMAL

    Friend Sub OptimizeSize()
        ToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' The setter clicks the matching menu item so check marks and the menu caption follow, and the
    ''' click handler then writes the field again from the item's Tag.
    ''' </summary>
    Friend Property SmoothingRate() As SMOOTHING_RATE
        Get
            Return _smoothingRate
        End Get
        Set(ByVal value As SMOOTHING_RATE)
            _smoothingRate = value
            Select Case _smoothingRate
                Case SMOOTHING_RATE.OFF
                    OffToolStripMenuItem.PerformClick()
                Case SMOOTHING_RATE.LOW
                    LowToolStripMenuItem.PerformClick()
                Case SMOOTHING_RATE.NORMAL
                    NormalToolStripMenuItem.PerformClick()
                Case SMOOTHING_RATE.HIGH
                    HighToolStripMenuItem.PerformClick()
            End Select
            ' Assumes the form is an MDI child of frmMain.
            DirectCast(Me.MdiParent, frmMain).pg.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Each source found in MS goes through RemoveSource, which unsubscribes its events.
    ''' </summary>
    Private Sub frmMeter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim o As Object
        For Each o In Me.MS
            If TypeOf o Is IMeasurementSource Then
                RemoveSource(DirectCast(o, IMeasurementSource))
            End If
        Next o
    End Sub

    Private Sub frmMeter_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Dim maxRadius As Integer
        Dim bottomBuffer As Integer = 25
        Dim sideBuffer As Integer = 40
        Dim tickLabelBuffer As Integer = 30
        Dim centerX As Integer

        ' maxRadius is the smaller of half the width and the full height, so the half circle fits;
        ' a 400x250 gauge gives 200.
        maxRadius = CInt(IIf((Me.Gauge1.Width / 2 > Me.Gauge1.Height), Me.Gauge1.Height, Me.Gauge1.Width / 2))
        centerX = maxRadius - sideBuffer - bottomBuffer - tickLabelBuffer

        With Me.Gauge1
            ' The pivot sits at the bottom middle, raised 25 px. With maxRadius 200 the arc is at
            ' 160, major ticks span 150 to 160, numbers sit at 170 and the needle reaches 170.
            .Center = New System.Drawing.Point(CInt(.Width / 2), .Height - bottomBuffer)
            .BaseArcRadius = maxRadius - sideBuffer
            .ScaleLinesMajorOuterRadius = maxRadius - sideBuffer
            .ScaleLinesMajorInnerRadius = maxRadius - sideBuffer - 10
            .ScaleLinesMinorOuterRadius = maxRadius - sideBuffer
            .ScaleLinesMinorInnerRadius = maxRadius - sideBuffer - 5
            .ScaleNumbersRadius = maxRadius - 30
            .ScaleLinesInterOuterRadius = maxRadius - sideBuffer
            .ScaleLinesInterInnerRadius = maxRadius - sideBuffer - 8
            .NeedleRadius = maxRadius - sideBuffer + 10
        End With
        Me.lblUnits.BringToFront()
    End Sub

    Friend WriteOnly Property InitialLocation()
        Set(ByVal value)
            Me._initLocation = value
        End Set
    End Property

    Friend Sub NewData(ByVal source As PMA_12_2010.IMeasurementSource, ByVal value As Double)
        ' Events from sources not in MS are ignored.
        If Me.MS.Contains(source.SN) Then
            ' Both infinities become -120, and the clamp below then raises that to -85, so any
            ' reading under -85 shows as -85.
            If Double.IsInfinity(value) Then
                Me.targetValue = -120 'not infinity, it was crashing the gauge
            Else
                Me.targetValue = value
            End If
            If Me.targetValue < -85 Then Me.targetValue = -85

            ' The divisor for Timer1's smoothing: 4 ticks since the previous reading gives 4,
            ' while 0 or 1 tick gives 1.
            Me.mostRecentUpdateCounter = CInt(IIf((Me.updateCounter > 1), Me.updateCounter, 1))
            Me.updateCounter = 0
            ' The first reading moves the needle directly, and only then is Timer1 started, so a
            ' tick never divides by the initial -1.
            If Not Me.blnInitialValueSet Then
                Me.Gauge1.Value = CSng(Me.targetValue)
                Me.blnInitialValueSet = True
                Me.Timer1.Enabled = True
            End If
        End If
    End Sub

    Private _initLocation As Point
    Private _offset As Double = 0
    Friend Sub NewOffset(ByVal source As PMA_12_2010.IMeasurementSource, ByVal value As Double)
        If Me.MS.Contains(source.SN) Then
            Me._offset = value
            Me.Gauge1.SuspendLayout()
            ' The offset is rounded up before shifting. For example, 2.3 gives a range of -77 to
            ' 33, and -2.7 gives -82 to 28.
            Me.Gauge1.MinValue = CInt(DEFAULT_MIN_VALUE + Math.Ceiling(Me._offset))
            Me.Gauge1.MaxValue = CInt(DEFAULT_MAX_VALUE + Math.Ceiling(Me._offset))

            Me.Gauge1.ResumeLayout()
            Me.Gauge1.Invalidate()
        End If
    End Sub

    Public Sub RemoveSource(ByVal source As PMA_12_2010.IMeasurementSource) Implements IMeasurementSink.RemoveSource
        ' The SN must be in MS before anything is unsubscribed.
        If Me.MS.Count > 0 AndAlso Me.MS.Contains(source.SN) Then
            If Not IsNothing(source) Then
                RemoveHandler source.NewData, AddressOf NewData
                RemoveHandler source.NewOffset, AddressOf NewOffset
                Me.MS.Remove(source.SN)
                ' One meter serves one source, so removing it ends the window.
                Me.Close()
            End If
        End If

    End Sub

    Public Sub AddSource(ByVal source As PMA_12_2010.IMeasurementSource) Implements IMeasurementSink.AddSource
        If IsNothing(Me.MS) Then
            Me.MS = New Collection
        End If
        ' A duplicate SN is rejected with a message and gets no second subscription.
        If Not Me.MS.Contains(source.SN) Then
            Me.MS.Add(source, source.SN)
            ' The title uses the default frmMain instance, not MdiParent.
            Me.Text = "Analog Meter [" & My.Forms.frmMain.NextDummyId() & "]: " & source.SN
            AddHandler source.NewData, AddressOf NewData
            AddHandler source.NewOffset, AddressOf NewOffset
        Else
            MessageBox.Show("Unable to add two meters for the same sensor", "Meter", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Returns the live collection, which is Nothing before any AddSource.
    ''' </summary>
    Public Function Sources() As Microsoft.VisualBasic.Collection Implements IMeasurementSink.Sources

        Return Me.MS

    End Function

    Private Sub frmMeter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Globals.PopulateIcon(Me)


        ' Seeds the state that OnClientSizeChanged compares against.
        Me.lastWindowState = Me.WindowState

    End Sub

    Private Sub frmMeter_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MdiChildActivate
        'required entry point to make forms shown w/o mdi parent selected
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' This event is raised only by OnClientSizeChanged when the window state changes. Returning to
    ''' Normal refits the window to the gauge.
    ''' </summary>
    Private Sub frmMeter_OnWindowStateChanged(ByVal e As System.EventArgs) Handles Me.OnWindowStateChanged

        Me.lastWindowState = Me.WindowState

        If Me.WindowState = FormWindowState.Normal Then
            Me.ToolStripButton1.PerformClick()
        End If

    End Sub

    Private Sub frmMeter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The gauge fills the client area below the tool strip, and the Layout handler then
        ' recomputes its radii.
        Me.Gauge1.Location = New Point(Me.ClientRectangle.Left, Me.ClientRectangle.Top + Me.ToolStrip1.Height)
        Me.Gauge1.Size = New Size(Me.ClientRectangle.Width, Me.ClientRectangle.Height - Me.ToolStrip1.Height)
    End Sub

    Private Sub frmMeter_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown


    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The dB values are turned into linear power so the interpolation happens in power; each
        ' result goes back to dB via 10*log10.
        Dim currentPower As Double = 10 ^ (Me.targetValue / 10)
        Dim newPower As Double = 10 ^ (Me.Gauge1.Value / 10)
        Dim deltaPower As Double = newPower - currentPower

        ' Each tick removes a fraction k/N of the power gap, where N is mostRecentUpdateCounter
        ' and k is 1 for LOW, 0.5 for NORMAL and 0.25 for HIGH. For example, NORMAL with a needle
        ' at -20 dB (0.01), a target of -10 dB (0.1) and N=2 gives 0.01+0.09*0.25=0.0325, about
        ' -14.9 dB. LOW with N=1 lands exactly on the target.
        Select Case Me.SmoothingRate
            Case SMOOTHING_RATE.OFF
                Me.Gauge1.Value = CSng(Me.targetValue)
            Case SMOOTHING_RATE.LOW
                'slow down to equalize with speed of value updates since some meters may update faster than others
                Me.Gauge1.Value = CSng(10 * Math.Log10(newPower - deltaPower * (1 / Me.mostRecentUpdateCounter)))
            Case SMOOTHING_RATE.NORMAL
                Me.Gauge1.Value = CSng(10 * Math.Log10(newPower - deltaPower * 0.5 * (1 / Me.mostRecentUpdateCounter)))
            Case SMOOTHING_RATE.HIGH
                Me.Gauge1.Value = CSng(10 * Math.Log10(newPower - deltaPower * 0.25 * (1 / Me.mostRecentUpdateCounter)))
        End Select

        ' Lets the next NewData know how many ticks passed between readings.
        Me.updateCounter += 1

    End Sub

    Private Sub OffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffToolStripMenuItem.Click, HighToolStripMenuItem.Click, NormalToolStripMenuItem.Click, LowToolStripMenuItem.Click
        Dim mi As ToolStripMenuItem
        ' Every drop-down item must be a ToolStripMenuItem. Each item's Tag holds an enum value,
        ' and the menu's own Tag holds the caption prefix.
        For Each mi In Me.mnuSmoothing.DropDownItems
            mi.Checked = False
        Next
        DirectCast(sender, ToolStripMenuItem).Checked = True
        Me._smoothingRate = CInt(DirectCast(sender, ToolStripMenuItem).Tag)
        Me.mnuSmoothing.Text = Me.mnuSmoothing.Tag.ToString & DirectCast(sender, ToolStripMenuItem).Text
        DirectCast(Me.MdiParent, frmMain).pg.Refresh()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Resizes the window so the gauge is twice as wide as it is tall; a 600x200 gauge narrows
        ' the client width to 400.
        If (Me.Gauge1.Width > Me.Gauge1.Height * 2.0) Then
            'adjust width so that the height determines the size
            Me.Width = CInt(Me.Width - Me.ClientRectangle.Width + Me.Gauge1.Height * 2.0)
        Else
            'adjust height so  that the width determines the size
            Me.Height = CInt(Me.Height - Me.ClientRectangle.Height + Me.Gauge1.Width / 2 + Me.ToolStrip1.Height)
        End If
        ' The temporary size makes the final assignment a real size change, even when the end size
        ' matches the old one.
        Me.Gauge1.Size = New Size(50, 50)
        Me.Gauge1.Location = New Point(Me.ClientRectangle.Left, Me.ClientRectangle.Top + Me.ToolStrip1.Height)
        Me.Gauge1.Size = New Size(Me.ClientRectangle.Width, Me.ClientRectangle.Height - Me.ToolStrip1.Height)

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Shows at least one decimal, so 2.25 appears as "2.25" and 3 as "3.0".
        MessageBox.Show("Current offset = " & Me._offset.ToString("#####0.0####") & " dB", "Meter Offset", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Event OnWindowStateChanged(ByVal e As EventArgs)
    Dim lastWindowState As FormWindowState = FormWindowState.Normal
    Protected Overrides Sub OnClientSizeChanged(ByVal e As EventArgs)

        ' The base handler and the event run only when WindowState differs from the last recorded
        ' state; plain resizes within the same state skip the base OnClientSizeChanged.
        If Not Me.WindowState = lastWindowState Then
            MyBase.OnClientSizeChanged(e) ' surface this event
            RaiseEvent OnWindowStateChanged(e)
        End If

    End Sub

End Class
