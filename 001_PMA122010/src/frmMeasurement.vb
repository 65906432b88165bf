''' <summary>
''' frmMeasurement: this class holds information pertaining to calculated measurements.
''' </summary>
''' <remarks></remarks>
Public Class frmMeasurement
    Implements IMeasurementSink, IMeasurementWindow


    ''' <summary>
    ''' The order must match the menu Tag values 0 to 5 and UnitStrings, because _measurementType
    ''' indexes both arrays.
    ''' </summary>
    Friend measurementDescriptions() As String = {"Ref Coeff", "VSWR", "Return Loss", "Mismatch Loss", "Gain", "Loss"}

    'index shown in the window title
    Friend windowIndex As Integer = -1

    '//STD FONT used on display
    Private stdFont As Font = New Font("Lucida Console", 10)


    Dim val As Double = Rnd() * 100

    'used in the optimization of form size
    ' The amount of space taken up by docked tool windows
    ' and menus at the top or bottom of the screen, used
    ' to resize the drawing rectangle

    Private t_DockingOffset As Double = 0
    Private b_DockingOffset As Double = 0


    ' This flag indicates that we are currently trying to calculate the
    ' correct optimum form size
    Dim OptimizeSize As Boolean = False

    ' The measurement window's drawing rectangle
    Dim drawingRect As RectangleF

    'UNIT STRING FOR MEASURMENTS WINDOW
    Dim UnitStrings() As String = {"", "", " dB", " dB", " dB", " dB"}

    'CONSTANTS FOR DRAWING FONT ROUTINES
    Const MAX_FONT_SIZE As Long = 50          ' Maximum font size
    Const MIN_FONT_SIZE As Long = 15          ' Minimum font size
    Const FONT_INCR As Long = 5             ' Size change per resize event
    Dim currFontSize As Long = 26

    Const POINTS_PER_INCH As Double = 72
    Const INCHES_PER_POINT As Double = 1 / POINTS_PER_INCH

    'MEASUREMENT TYPES = 1 - vswr, 2 - refl loss, ...
    Private _measurementType As TypesOfMeasurements = TypesOfMeasurements.VSWR

    '***********************
    ' These variables are used to hold updates until both readings are available.
    ' CHANGEJ:5/28/09 :  Expand this section to include gain/loss measurement

    'linear value in calculating gain loss or mismatch, reflected loss, vswr, reflected coeffs
    Private _mvalue As Double

    'sensor holding incident power - SET NULL WHEN A PAIR OF VALUES ARE MATCHED AND CALCULATED
    Private _incidentSensor As IMeasurementSource = Nothing

    'FLAG INDICATING NEW INCIDENT VALUES- flag set to true when new data, set to false when new incident values
    Private _blnNewIncidentValue As Boolean = False
    Private _incident_dBm As Double

    'sensor holding reflected power - SET NULL WHEN A PAIR OF VALUES ARE MATCHED AND CALCULATED
    Private _reflectedSensor As IMeasurementSource = Nothing

    'FLAG INDICATING NEW POWER LEVEL FOR REFLECTED RECIEVER
    Private _blnNewReflectedValue As Boolean = False
    Private _reflected_dBm As Single


    ''' <summary>
    ''' This records which dimension limited the font size. The size optimization uses it to choose
    ''' which side of the window to change.
    ''' </summary>
    Private Enum LIMITING_DIMENSION
        WIDTH = 0
        HEIGHT = 1
    End Enum

    'CONTAINER TO HOLD MEASUREMENT LOGGER CLASS
    Private _measurementLogger As frmMeasurementLogger

    'LOCK VARIABLE
    Private slObject As New Object

    'VARIABLE INDICATING THAT WINDOW IS SHUTTING DOWN
    Private _shuttingDown As Boolean = False

    'STRING TO BE POSTED IN WINDOW
    Private strToPost As String = ""

    'SIZE OF FONT BEING DRAWN- 
    Private drawFont As Font = Nothing
    Private drawFontSize As Integer

    '*********************
    ';EVENT DEFINITIONS

    'RECEIVE NEW DATA FROM GENERIC MEASURMENT SINK
    Public Event NewData1 As IMeasurementWindow.NewDataEventHandler Implements IMeasurementWindow.NewData

    Friend Sub ShutMeDown()
        Me.Close()
    End Sub

    'INITIAL LOCATION OF THE WINDOW ON THE SCREEN
    Private _initLocation As Point

    'RESETS THE INITIAL LOCATION
    Friend WriteOnly Property InitialLocation()
        Set(ByVal value)
            _initLocation = value
        End Set
    End Property

    ' The CalculateNewDrawingRectangle subroutine resets drawing
    ' rectangle based on the window's client rectangle and the
    ' current docking offsets
    Private Sub CalculateNewDrawingRectangle()
        'comment'5/11/09: vertical offset changed from 10 to 2 for aesthetics
        drawingRect = New RectangleF(Me.ClientRectangle.Left, t_DockingOffset + 2, Me.ClientRectangle.Width, _
        Me.ClientRectangle.Height - (b_DockingOffset + t_DockingOffset))
    End Sub


    '//REVISIONS:
    '7/30/09: added locks variable


    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)
        'Used to keep track of how many
        ' new data messages have been received
        Static ndCount As Long = 0

        'UPDATES THE MEASUREMENTS BASED UPON INCOMING DATA
        'comment:4/13/09, updated with events for applications that need different results

        ' We take care of two possible measurements here. VSWR and gainloss. Because of this, the source needs to be
        ' checked against incident or reflected potentially. 

        ' Sometimes this module is told to display data too soon and throws an exception. We'll prevent that.
        ' Sometimes this software actually unwired the event handler *during* this function call.
        If _shuttingDown Then
            ' _shuttingDown is set in FormClosing. Readings arriving while handlers are being
            ' removed are ignored.
            Return
        End If
        ' Readings are dropped until both sensors are assigned. Clearing either sensor silently
        ' stops all results.
        If Information.IsNothing(_reflectedSensor) Then
            Return
        End If
        If Information.IsNothing(_incidentSensor) Then
            Return
        End If

        ' Sensor events can arrive from several sources. The lock keeps the value/flag pair and
        ' the drawing consistent across them.
        SyncLock slObject

            ' The reflected sensor is tested first. If both sensors report the same SN, every
            ' reading counts as reflected, and no result is ever formed.
            If source.SN = _reflectedSensor.SN Then
                _blnNewReflectedValue = True
                ' The field is a Single, so the Double reading is narrowed to single precision
                ' here.
                _reflected_dBm = value

            ElseIf source.SN = _incidentSensor.SN Then
                _blnNewIncidentValue = True
                _incident_dBm = value
            End If

            ' A result forms only once both sensors have reported since the last calculation.
            ' Repeated readings from one sensor just overwrite its value.
            If _blnNewIncidentValue And _blnNewReflectedValue Then
                Dim result As String = Nothing
                'comment:4/13/09, updated with events for applications that need different results

                Dim error_detected As Boolean = False

                ' adding if to filter improper -infinity tarting condition
                If Not (Double.IsInfinity(_reflected_dBm)) And Not (Double.IsInfinity(_incident_dBm)) Then


                    Select Case _measurementType

                        '*********************************
                        ' measurement type 0 = reflection coefficient
                        '*********************
                        Case TypesOfMeasurements.REFL_COEFF
                            ' Make sure the values can be tested for reflection and absorption
                            ' reflection is r/(i+r)
                            ' absorption is (i-r)/i

                            '*********************
                            ' drawthorugh_garnotix
                            ' REFLECTION COEFFICIENT AND THEN VSWR
                            ' The reflection coefficient is the ratio of reflected to incident voltage... by law these
                            ' have the same ratio to one another as the power... the ratio of power is
                            '
                            ' 20log(reflected magnitude/incident magnitude) =  10log(reflected power/incident power)
                            '
                            ' 20log(E_mag(r)/E_mag(i)) =  10log(P(r)/P(i))
                            '
                            ' E_mag(r)/E_mag(i) = 10^(10log(P(r)/P(i))/20)
                            '
                            ' or...
                            '
                            ' E_mag(r)/E_mag(i) = (10^(log(P(r)/P(i))))^.5 = ( P(r)/P(i))^.5
                            ' Reflection coefficient can then be calculated using this voltage ratio. The reflection coefficient
                            ' is a directional measurement and can be either negative or positive... the negative sign can be 
                            ' used to detect the position of open and shorted... using only the positive value you
                            ' could not discern an open connection from a shorted connection
                            '*****************************************
                            ' If the incident power is not larger than the reflected power then set a flag
                            ' end drawthorgh_garnotix
                            If _incident_dBm > _reflected_dBm Then
                                ' 10^(dBm/10) is milliwatts and the 0.001 scales it to watts. The
                                ' factor cancels in every ratio below, so only the dBm difference
                                ' matters.
                                Dim incident As Double = 0.001 * Math.Pow(10, _incident_dBm / 10)   'convert to linear
                                Dim reflected As Double = 0.001 * Math.Pow(10, _reflected_dBm / 10)  'convert to linear
                                ' Incident and reflected powers become linear before the ratio.
                                ' The result reduces to sqrt(Pr/Pi). Example: incident 10 dBm is
                                ' 0.01 W and reflected 0 dBm is 0.001 W, giving sqrt(0.1) ≈ 0.316.
                                Dim reflcoeff As Double = System.Math.Sqrt(1 - (incident - reflected) / incident)
                                _mvalue = reflcoeff
                            Else
                                ' Reflected at or above incident has no physical reflection
                                ' coefficient. The window shows the placeholder with the unit, and
                                ' _mvalue keeps its previous value.
                                result = "---.---" + UnitStrings(_measurementType)
                                error_detected = True
                            End If
                            '*********************
                            ' drawthorugh_garnotix
                            '*********************************
                            ' Start if for VSWR operation
                            '*********************************
                        Case TypesOfMeasurements.VSWR
                            ' Make sure the values can be tested for reflection and absorption
                            ' reflection is r/(i+r)
                            ' absorption is (i-r)/i
                            ' drawthorgh_garnotix
                            ' REFLECTION COEFFICIENT AND THEN VSWR
                            ' The reflection coefficient is the ratio of reflected to incident voltage... by law these
                            ' have the same ratio to one another as the power... the ratio of power is
                            '
                            ' 20log(reflected magnitude/incident magnitude) =  10log(reflected power/incident power)
                            '
                            ' 20log(E_mag(r)/E_mag(i)) =  10log(P(r)/P(i))
                            '
                            ' E_mag(r)/E_mag(i) = 10^(10log(P(r)/P(i))/20)
                            '
                            ' or...
                            '
                            ' E_mag(r)/E_mag(i) = (10^(log(P(r)/P(i))))^.5 = ( P(r)/P(i))^.5
                            ' Reflection coefficient can then be calculated using this voltage ratio. The reflection coefficient
                            ' is a directional measurement and can be either negative or positive... the negative sign can be 
                            ' used to detect the position of open and shorted... using only the positive value you
                            ' could not discern an open connection from a shorted connection
                            '*****************************************
                            ' If the incident power is not larger than the reflected power then set a flag
                            ' User can not accept below 1 therefore we include this in the calculation, by doing so.. the 
                            ' user will see the +/-- that they had before .. but in a friendly efficient manner
                            ' end drawthorgh_garnotix
                            If _incident_dBm > _reflected_dBm Then
                                Dim incident As Double = 0.001 * Math.Pow(10, _incident_dBm / 10)   'convert to linear
                                Dim reflected As Double = 0.001 * Math.Pow(10, _reflected_dBm / 10)  'convert to linear
                                Dim reflcoeff As Double = System.Math.Sqrt(1 - (incident - reflected) / incident)
                                ' With the same 10 dBm / 0 dBm pair, (1 + 0.316) / (1 - 0.316) ≈
                                ' 1.925. The strict incident > reflected test keeps reflcoeff
                                ' below 1, so the divisor never reaches zero.
                                Dim vswr As Double = (1 + reflcoeff) / (1 - reflcoeff)

                                _mvalue = vswr
                            Else
                                result = "---.---" + UnitStrings(_measurementType)
                                error_detected = True
                            End If
                            '*********************************
                            ' Start if for Return Loss operation
                            '*********************************
                        Case TypesOfMeasurements.RTN_LOSS
                            ' Return loss and loss use the same difference. 10 dBm incident and 0
                            ' dBm reflected give 10.000 dB.
                            _mvalue = _incident_dBm - _reflected_dBm
                            '*********************************
                            ' Start if for MISMATCH_LOSS operation
                            '*********************************
                        Case TypesOfMeasurements.MISMATCH_LOSS
                            If _incident_dBm > _reflected_dBm Then
                                Dim incident As Double = 0.001 * Math.Pow(10, _incident_dBm / 10)   'convert to linear
                                Dim reflected As Double = 0.001 * Math.Pow(10, _reflected_dBm / 10)  'convert to linear
                                ' This equals -10·log10(1 - Γ²). For 10 dBm / 0 dBm it is
                                ' 10·log10(0.01 / 0.009) ≈ 0.458 dB. Equal powers would divide by
                                ' zero, which the guard above prevents.
                                Dim mismatchloss As Double = 10 * Math.Log10(incident / (incident - reflected))
                                _mvalue = mismatchloss
                            Else
                                result = "---.---" + UnitStrings(_measurementType)
                                error_detected = True
                            End If
                            '*********************************
                            ' Start if for GAIN operation
                            '*********************************
                        Case TypesOfMeasurements.GAIN
                            ' Gain is the negative of loss, reflected (thru) minus incident, so an
                            ' attenuating path reads negative here.
                            _mvalue = _reflected_dBm - _incident_dBm
                            '*********************************
                            ' Start if for LOSS operation
                            '*********************************
                        Case TypesOfMeasurements.LOSS
                            _mvalue = _incident_dBm - _reflected_dBm

                    End Select

                    'CLEAR OUT DATA FOR NEW READING
                    _incident_dBm = Double.NaN
                    ' The values are cleared to NaN after use. Both flags are reset together
                    ' below, so a NaN is never fed into a calculation.
                    _reflected_dBm = Single.NaN

                    'FORMAT THE STRING TO BE POSTED UNLESS AN 
                    'ERROR EXISTS IN CALCULATION
                    If error_detected = False Then
                        ' F3 gives three decimals, and {0,8} right-aligns to 8 characters. For
                        ' example, 1.925 becomes "   1.925", which keeps the digits from shifting
                        ' as the value changes.
                        Dim str As String = String.Format("{0,8}", _mvalue.ToString("F3"))
                        result = result + str
                        result = result + UnitStrings(_measurementType)
                    End If
                    Try

                        ' ndCount is Static and counts only raised events, not every incoming
                        ' reading.
                        ndCount += 1

                        ' Listeners get the type, both SNs, the value and a running count.
                        ' Exceptions from their handlers are swallowed so a bad listener cannot
                        ' stop the display update. The infinity branch raises no event.
                        RaiseEvent NewData1(Me, _measurementType, _incidentSensor.SN, _reflectedSensor.SN, _mvalue, ndCount)
                    Catch ex As Exception

                    End Try
                Else
                    'Infinitie cases are conditions that will be forced to print as '---'
                    result = "---.---" + UnitStrings(_measurementType)

                End If

                ' Let's not spend time drawing stuff if the window is just sitting there minimized.
                ' We still need to do all of the above for recalculation in case it gets brought back.
                If Me.WindowState <> FormWindowState.Minimized Then
                    ' While minimized, strToPost is not updated. The Paint after restore shows the
                    ' last string posted before minimizing, until the next pair arrives.
                    strToPost = result
                    DrawMeasurement()
                End If

                ' HAve to reset these flags now.
                _blnNewIncidentValue = False
                _blnNewReflectedValue = False
            End If
        End SyncLock
    End Sub


    'DRAWS THE MEASUREMENT ON THE WINDOW.
    Private Sub DrawMeasurement()


        Dim g As Graphics = Nothing

        'CREATES SUBROUTINE PARAMTERS
        Dim thesize As SizeF
        Dim thenewsize As SizeF
        Dim limitingDimension As LIMITING_DIMENSION
        Dim sb As SolidBrush



        '//CREATES OBJECTS FOR DISPLAY
        g = Me.CreateGraphics()
        ' The brush uses the Control colour, so the fill below erases the previous text in the
        ' form's background colour.
        sb = New SolidBrush(Color.FromKnownColor(KnownColor.Control))


        'VERIFIES STRING IS NOT THE EMPTY SET
        If strToPost.Length > 0 Then


            ' Fill in the drawing rectangle so that the drawing writes the
            ' text in the correct location
            CalculateNewDrawingRectangle()

            'CALCULATES THESIZE OF THE ASSOCIATED STRING USING THE STANDARD FONT
            thesize = g.MeasureString(strToPost, stdFont)

            'DETERMINES THE LIMITING DIMENSION OF THE SCREEN, AND SETS THE VALUE OF THE FONT SIZE BY COMPARING
            'THE HEIGHT AND WIDTH OF DISPLY SCREEN TO THAT OF THE STRING TO BE POSTED.
            If (thesize.Width / drawingRect.Width) > _
                (thesize.Height / drawingRect.Height) Then
                ' stdFont is 10 point, so scaling the measured size by the fit ratio times 10
                ' gives the point size that fills the limiting dimension. A 100 px wide string in
                ' a 400 px rectangle gives 40. The assignment rounds to an Integer.
                drawFontSize = drawingRect.Width / thesize.Width * 10
                limitingDimension = LIMITING_DIMENSION.WIDTH

            Else
                drawFontSize = drawingRect.Height / thesize.Height * 10
                limitingDimension = LIMITING_DIMENSION.HEIGHT
            End If

            'force the size of the font to 8 in the event that the string becomes too large... this is related to 
            '  bug "large string".. jira pma-78 but the root cause may not be the building of a string that is too
            '  large to post
            If drawFontSize < 8 Then
                ' Eight points is the floor whatever the window size, so very long strings may
                ' overflow the rectangle instead of shrinking further.
                drawFontSize = 8
            End If


            '//CREATES A NEW FONT
            If Not Information.IsNothing(drawFont) Then
                drawFont.Dispose()
            End If
            drawFont = New Font("Lucida Console", drawFontSize)


            ' Optimize the size of the window to display all the data
            If OptimizeSize Then

                ' This is a single pass. The resize below triggers a Paint that draws with this
                ' flag already cleared.
                OptimizeSize = False ' We only want to make one optimization pass

                ' Determine the size of the string that we want to fit
                ' There is definitely an easier way to do this, but
                ' this is the best way that I know of to do it with a
                ' string
                thenewsize = g.MeasureString(strToPost, drawFont)

                ' When the width limits the text, fit the height to it; otherwise fit the width
                If limitingDimension = LIMITING_DIMENSION.WIDTH Then
                    ' When width limited the font, the width is kept and the client height is set
                    ' to the text height plus the docked bars.
                    Me.ClientSize = New Size(Me.ClientRectangle.Width, thenewsize.Height + t_DockingOffset + b_DockingOffset)
                Else
                    ' When height limited the font, the height is kept and the width shrinks or
                    ' grows to the text width.
                    Me.ClientSize = New Size(thenewsize.Width, Me.ClientRectangle.Height)
                End If

            Else  ' We are just resizing a regular form

                'DISPLAYS THESTRING USING A FILL, DRAW THE NEW STRING    
                'refreshes the display
                g.FillRectangle(sb, Me.ClientRectangle)

                g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                g.DrawString(strToPost, drawFont, Brushes.Black, drawingRect.Location)
            End If
        End If
        sb.Dispose()
        g.Dispose()
    End Sub
    '*************************************************************************************
    'METHODS FOR CHANGING PARAMETERS
    '*************************************************************************************

    Private Sub frmMeasurement_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Every repaint redraws the last posted string at a size fitted to the current client
        ' area.
        DrawMeasurement()
    End Sub

    'INCIDENT SENSOR
    Friend Property IncidentSensor() As IMeasurementSource
        Get
            Return _incidentSensor
        End Get
        Set(ByVal value As IMeasurementSource)

            'CHECKS TO SEE IF SENSORS HAS BEEN DISCONNECTED THROUGH GUI- 
            If Not Information.IsNothing(_incidentSensor) Then
                ' The old sensor is unhooked before it is replaced, so it stops feeding this
                ' window and the handler is never attached twice.
                RemoveHandler _incidentSensor.NewData, AddressOf NewData

            End If
            _incidentSensor = value

            'UPDATES SN LABEL IF SENSOR HAS BEEN DISCONNECTED USING GUI
            If Information.IsNothing(_incidentSensor) Then
                lblIncidentSensor.Text = "------"
                lblIncidentSensor.Visible = False
            Else
                ' The new sensor feeds NewData directly. Its SN is what NewData compares against.
                AddHandler _incidentSensor.NewData, AddressOf NewData
                lblIncidentSensor.Text = _incidentSensor.SN
                lblIncidentSensor.Visible = True
            End If
            SetText()

        End Set
    End Property

    'REFLECLTED SENSOR
    Friend Property ReflectedSensor() As IMeasurementSource
        Get
            Return _reflectedSensor
        End Get
        Set(ByVal value As IMeasurementSource)

            'CHECKS TO SEE IF SENSORS HAS BEEN DISCONNECTED THOUGH GUI
            If Not Information.IsNothing(_reflectedSensor) Then
                ' This follows the same unhook-then-replace order as the incident sensor.
                RemoveHandler _reflectedSensor.NewData, AddressOf NewData

            End If
            _reflectedSensor = value

            'UPDATE SN LABEL IF SENSOR HAS BEEN DISCONNECTED USING GUI
            If Information.IsNothing(_reflectedSensor) Then
                lblReflectedSensor.Text = "------"
                lblReflectedSensor.Visible = False
            Else
                AddHandler _reflectedSensor.NewData, AddressOf NewData
                lblReflectedSensor.Text = _reflectedSensor.SN
                lblReflectedSensor.Visible = True
            End If
            SetText()

        End Set
    End Property


    Public Sub RemoveSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.RemoveSource
        ' If we get this, it means that a receiver was disconnected from the computer. We need to make sure to remove references 
        ' to it and reset it to nothing in order to facilitate garbage collection.

        If Not Information.IsNothing(_incidentSensor) Then
            If source.SN = _incidentSensor.SN Then
                ' Cleared through the property, which also unhooks the sensor's NewData. Until a new
                ' sensor is set, this window gets no readings.
                IncidentSensor = Nothing
            End If
        End If
        If Not Information.IsNothing(_reflectedSensor) Then
            If source.SN = _reflectedSensor.SN Then
                ReflectedSensor = Nothing
            End If
        End If



        SetText()
    End Sub

    Public Sub AddSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.AddSource

    End Sub


    'SELECTS THE REFLECTED SENSOR
    Private Sub mnuReflectedSensor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReflectedSensor.Click
        Dim frm As frmMain = Me.MdiParent


        ' Reset measurement sensor value that value selected
        ReflectedSensor = Nothing
        frm.SelectMeasurementReflectedSensor(Me)

        SetText()
    End Sub

    'SELECTS THE INCIDENT SENSOR
    Private Sub mnuIncidentSensor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIncidentSensor.Click
        '7/31/09- added to set the initial MDI parent
        Dim frm As frmMain = Me.MdiParent

        'Reset measurement sensor value that value selected
        IncidentSensor = Nothing


        ' The parent form is expected to assign the chosen sensor to this window.
        frm.SelectMeasurementIncidentSensor(Me)


        'updates the display: changed from update text 8-6-09
        SetText()
    End Sub



    Public Function Sources() As Microsoft.VisualBasic.Collection Implements IMeasurementSink.Sources
        'This subroutine returns the sources associated with the derived measurement window
        Dim mySources As New Collection
        ' Both sensors must be assigned and must have different SNs. A missing sensor fails on
        ' .SN, and Collection.Add rejects a duplicate key.
        mySources.Add(_reflectedSensor, _reflectedSensor.SN)
        mySources.Add(_incidentSensor, _incidentSensor.SN)
        Return mySources
    End Function

    ''' <summary>
    ''' When the form is closing tell the update thread to stop running
    '''  otherwise the application closure will be delayed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmMeasurement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' VolatileWrite makes the flag visible to NewData on other threads before the handlers are
        ' removed.
        Threading.Thread.VolatileWrite(_shuttingDown, True)
        If Not Information.IsNothing(_incidentSensor) Then
            RemoveHandler _incidentSensor.NewData, AddressOf NewData
        End If
        If Not Information.IsNothing(_reflectedSensor) Then
            RemoveHandler _reflectedSensor.NewData, AddressOf NewData
        End If
        If Not Information.IsNothing(_measurementLogger) Then
            ' The logger stops taking results from this window before it closes.
            _measurementLogger.RemoveSource(Me)
        End If
        If Not Information.IsNothing(drawFont) Then
            drawFont.Dispose()
        End If

    End Sub
    'Figure out how much space various parts of the form take up
    ' The CalculateOffsets function determines the amount of distance
    ' required for bars docked at the top and the bottom
    ' of the form's work area   

    Private Sub CalculateOffsets()
        ' Find the top offset
        Dim c As Control
        For Each c In Me.Controls
            If TypeOf c Is MenuStrip Or _
            TypeOf c Is ToolStrip Or _
            TypeOf c Is StatusStrip Or _
            TypeOf c Is Panel Then

                If c.Dock = DockStyle.Top Then
                    ' Offsets are added to, not assigned. Calling this more than once doubles
                    ' them, which is why it runs only from Shown.
                    t_DockingOffset += c.Height
                ElseIf c.Dock = DockStyle.Bottom Then
                    b_DockingOffset += c.Height
                End If

            End If
        Next
    End Sub

    Private Sub SetText()
        ' Attach the SN to the window title

        Dim incidentSN As String = "Unassigned"
        Dim reflectedSN As String = "Unassigned"


        If windowIndex < 0 Then
            ' The index is drawn once, on the first title update, and then stays fixed for the
            ' window's life.
            windowIndex = frmMain.NextDummyId()
        End If

        If Not Information.IsNothing(_incidentSensor) Then
            incidentSN = _incidentSensor.SN
        End If

        If Not Information.IsNothing(_reflectedSensor) Then
            reflectedSN = _reflectedSensor.SN
        End If

        ' The title reads, for example, "Derived Measurements [3]: <incident SN>, <reflected SN>".
        ' It shows "Unassigned" for a missing sensor.
        Me.Text = "Derived Measurements [" & windowIndex & "]: " & incidentSN & ", " & reflectedSN

    End Sub

    '******************
    'Display the window all setup according to disply specifications required for the receiver,, 
    'this includes RTE, Reflected Power, or Incident.
    Private Sub frmMeasurement_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The stored location is applied after the form is shown, so it overrides the default
        ' placement.
        Me.Location = _initLocation

        SetText()
        CalculateOffsets()
    End Sub

    ' Disconnect from the current source
    Public Event Disconnect As IMeasurementWindow.DisconnectEventHandler Implements IMeasurementWindow.Disconnect

    Public ReadOnly Property Identity() As frmMeasurement Implements IMeasurementWindow.Identity
        Get
            Return Me
        End Get
    End Property

    'SETS THE TYPE OF MEASUREMENT CALCULATION REQRUED BY OPERATOR.
    Private Sub VSWRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        VSWRToolStripMenuItem.Click, VSWRToolStripMenuItem1.Click, ReturnLossToolStripMenuItem.Click, MismatchLossToolStripMenuItem.Click, GainToolStripMenuItem.Click, LossToolStripMenuItem.Click
        ' This handler serves all six measurement items. Only one is left checked.
        Dim tsi As ToolStripMenuItem = sender

        ' Update the selected format
        For Each mi As ToolStripMenuItem In mnuMeasType.DropDownItems
            mi.Checked = False
        Next
        tsi.Checked = True

        ' The Tag string ("0" to "5") is converted to the measurement type. A new menu item needs
        ' a matching Tag and entries in both arrays.
        _measurementType = tsi.Tag
        ToolStripLabel2.Text = measurementDescriptions(_measurementType) + ": "

        ' Updating the measurement type will always require a setup of sensors - even if it turns out that that setup is just the one measuring MW.
        mnuSetup.Enabled = True
    End Sub

    ' When the optimize toolbar is pressed on the form, perform it's actions
    Private Sub OptWidthToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptWidthToolStripButton.Click
        OptimizeSize = True
        ' Refresh raises Paint, which runs the one-shot optimization in DrawMeasurement.
        Refresh()
    End Sub

    'Set up logging of derived power measurements.
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        ' Any previous logger is detached first, so only the newest logger receives this window's
        ' results.
        If Not Information.IsNothing(_measurementLogger) Then
            ' In our case, Remove just needs to stop the logging function for data coming from this object.
            CType(_measurementLogger, IDerivedMeasurementSink).RemoveSource(Me)
        End If

        _measurementLogger = New frmMeasurementLogger
        ' The logger joins the same MDI parent as the main form.
        _measurementLogger.MdiParent = frmMain
        _measurementLogger.AddSource(Me)
        _measurementLogger.StartPosition = FormStartPosition.WindowsDefaultLocation
        _measurementLogger.Show()

    End Sub

    Private Sub frmMeasurement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ADDS A GARNOTIX ICON FOR THE WINDOW
        PopulateIcon(Me)
    End Sub
End Class
