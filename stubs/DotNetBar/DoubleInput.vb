' Stand-in for the third-party DevComponents DotNetBar library (not available): a numeric editor for
' a Double. Only the members the programs use.
Namespace Editors

    ''' <summary>When typing changes Value; 0, the default, is on Enter or on leaving the box.</summary>
    Public Enum eTriggerType
        Immediate = 1
    End Enum

    ''' <summary>A button of the editor. Only ButtonCustom is ever shown; the others keep their settings.</summary>
    Public Class InputButton
        Friend ReadOnly Btn As New TextButton With {.Visible = False, .Dock = DockStyle.Right}
        Private _tip As ToolTip
        Private _tooltip As String = ""
        Private _visible As Boolean

        Public Property Checked As Boolean
        Public Property DisplayPosition As Integer
        Public Property Shortcut As DotNetBar.eShortcut

        Public Property Text As String
            Get
                Return Btn.Text
            End Get
            Set(value As String)
                Btn.Text = value
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = value
                If _tip Is Nothing Then _tip = New ToolTip()
                _tip.SetToolTip(Btn, value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Btn.Visible = value
            End Set
        End Property
    End Class

    ''' <summary>A button as wide as its text that draws the text at any height.</summary>
    Friend Class TextButton
        Inherits Control

        Private _down As Boolean

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ControlPaint.DrawButton(e.Graphics, ClientRectangle, If(_down, ButtonState.Pushed, ButtonState.Normal))
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Width = TextRenderer.MeasureText(Text, Font).Width + 8
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Width = TextRenderer.MeasureText(Text, Font).Width + 8
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _down = True
            Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _down = False
            Invalidate()
            MyBase.OnMouseUp(e)
        End Sub
    End Class

    ''' <summary>Up and down buttons in one: the upper half steps up, the lower half down.</summary>
    Friend Class SpinButtons
        Inherits Control

        Friend Event Spin(steps As Integer)

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim h As Integer = Height \ 2
            Dim st As ButtonState = If(Enabled, ButtonState.Normal, ButtonState.Inactive)
            ControlPaint.DrawScrollButton(e.Graphics, 0, 0, Width, h, ScrollButton.Up, st)
            ControlPaint.DrawScrollButton(e.Graphics, 0, h, Width, Height - h, ScrollButton.Down, st)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then RaiseEvent Spin(If(e.Y < Height \ 2, 1, -1))
        End Sub
    End Class

    ''' <summary>
    ''' Edits Value within MinValue and MaxValue: typed text (taken on Enter or on leaving the box, or
    ''' as it is typed when ValueChangedTrigger is Immediate), the up/down buttons (ShowUpDown) and the
    ''' Up/Down keys step by Increment. Every Value outside the limits is clamped to them; a change
    ''' raises ValueChanged. ButtonCustom, when Visible, raises ButtonCustomClick.
    ''' </summary>
    Public Class DoubleInput
        Inherits UserControl
        Implements ISupportInitialize

        Public Event ValueChanged(sender As Object, e As EventArgs)
        Public Event ButtonCustomClick(sender As Object, e As EventArgs)

        Private WithEvents _box As New TextBox With {.BorderStyle = BorderStyle.None, .Dock = DockStyle.Fill}
        Private WithEvents _spin As New SpinButtons With {.Dock = DockStyle.Right, .Width = 15, .Visible = False}
        Private _value As Double
        Private _min As Double = Double.MinValue
        Private _max As Double = Double.MaxValue
        Private _displayFormat As String = ""
        Private _showUpDown, _initializing, _showing, _edited As Boolean

        Public ReadOnly Property BackgroundStyle As New DotNetBar.PanelStyle
        Public ReadOnly Property ButtonCalculator As New InputButton
        Public ReadOnly Property ButtonCustom As New InputButton
        Public ReadOnly Property ButtonFreeText As New InputButton
        ''' <summary>Kept only; an emptied box shows Value again.</summary>
        Public Property AllowEmptyState As Boolean = True
        ''' <summary>Kept only; text is always typed freely.</summary>
        Public Property FreeTextEntryMode As Boolean
        Public Property Increment As Double = 1
        Public Property ValueChangedTrigger As eTriggerType

        Public Sub New()
            BorderStyle = BorderStyle.FixedSingle
            BackColor = SystemColors.Window
            Controls.AddRange(New Control() {_box, ButtonCustom.Btn, _spin})
            AddHandler ButtonCustom.Btn.Click, AddressOf CustomButtonClick
            ShowValue()
        End Sub

        Public Property Value As Double
            Get
                Return _value
            End Get
            Set(value As Double)
                If Not _initializing Then value = Math.Min(_max, Math.Max(_min, value))
                Dim changed As Boolean = (value <> _value)
                _value = value
                ShowValue()
                If changed AndAlso Not _initializing Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property MinValue As Double
            Get
                Return _min
            End Get
            Set(value As Double)
                _min = value
                If Not _initializing Then Me.Value = _value
            End Set
        End Property

        Public Property MaxValue As Double
            Get
                Return _max
            End Get
            Set(value As Double)
                _max = value
                If Not _initializing Then Me.Value = _value
            End Set
        End Property

        ''' <summary>Format string for Value.ToString; empty shows the general format.</summary>
        Public Property DisplayFormat As String
            Get
                Return _displayFormat
            End Get
            Set(value As String)
                _displayFormat = If(value, "")
                ShowValue()
            End Set
        End Property

        Public Property ShowUpDown As Boolean
            Get
                Return _showUpDown
            End Get
            Set(value As Boolean)
                _showUpDown = value
                _spin.Visible = value
            End Set
        End Property

        ''' <summary>No typing and no stepping; Value is still set by code.</summary>
        Public Property IsInputReadOnly As Boolean
            Get
                Return _box.ReadOnly
            End Get
            Set(value As Boolean)
                _box.ReadOnly = value
                _box.BackColor = SystemColors.Window
                _spin.Enabled = Not value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        ''' <summary>Limits and Value set between BeginInit and here are checked here, in any order.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Value = _value
        End Sub

        Private Sub ShowValue()
            _showing = True
            _box.Text = If(_displayFormat = "", _value.ToString(), _value.ToString(_displayFormat))
            _showing = False
            _edited = False
        End Sub

        ''' <summary>Takes the typed text; text that is no number shows Value again.</summary>
        Private Sub Commit()
            If Not _edited Then Return
            Dim v As Double
            If Double.TryParse(_box.Text, v) Then Value = v Else ShowValue()
        End Sub

        Private Sub StepBy(steps As Integer) Handles _spin.Spin
            If _box.ReadOnly Then Return
            Commit()
            Value = _value + steps * Increment
        End Sub

        Private Sub Box_TextChanged(sender As Object, e As EventArgs) Handles _box.TextChanged
            If _showing Then Return
            _edited = True
            ' Immediate takes a number within the limits as it is typed; the rest waits for Commit.
            Dim v As Double
            If ValueChangedTrigger = eTriggerType.Immediate AndAlso Double.TryParse(_box.Text, v) AndAlso
               v >= _min AndAlso v <= _max AndAlso v <> _value Then
                _value = v
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

        ' Enter takes the text before a form's AcceptButton sees it; Up and Down step.
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            If keyData = Keys.Up OrElse keyData = Keys.Down Then
                StepBy(If(keyData = Keys.Up, 1, -1))
                Return True
            End If
            If keyData = Keys.Enter Then Commit()
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub Box_Validating(sender As Object, e As CancelEventArgs) Handles _box.Validating
            Commit()
        End Sub

        Private Sub CustomButtonClick(sender As Object, e As EventArgs)
            RaiseEvent ButtonCustomClick(Me, e)
        End Sub
    End Class

End Namespace
