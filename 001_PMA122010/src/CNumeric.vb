''' <summary>
''' Holds one Single kept between a minimum and a maximum, remembers the previous value, and raises
''' ValueChanged when Value is set or when a bound change pulls the value into range.
''' </summary>
Public Class CNumeric

    '--- Raise event for new value 
    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)


    '-- Current value
    Private _val As Single = 0.0
    '-- Minimum value 
    Private _min As Single = -36000.0
    '-- Maximum valu
    Private _max As Single = 36000.0

    '-- Previous value
    Friend PrevVal As Single = _val

    '-- Current value
    Friend Property Value() As Single
        Get
            Value = _val
        End Get
        Set(ByVal Value As Single)

            ' Out-of-range input is clamped rather than rejected: with the default bounds, setting
            ' 40000 stores 36000.
            If Value < _min Then
                Value = _min
            End If

            If Value > _max Then
                Value = _max
            End If

            ' PrevVal and the event are updated on every set, even when the clamped value equals
            ' the current one.
            PrevVal = _val
            _val = Value

            RaiseEvent ValueChanged(Me, New EventArgs)
        End Set
    End Property

    '-- Get-set absolute maximum
    Friend Property Maximum() As Single
        Get
            Maximum = _max
        End Get
        Set(ByVal Value As Single)
            ' A maximum not above the minimum is ignored, so the minimum stays below the maximum.
            If Value <= _min Then Return
            _max = Value
            If _val > _max Then
                _val = _max
                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End Set
    End Property


    '-- Get-set absolute minimum
    Friend Property Minimum() As Single
        Get
            Minimum = _min
        End Get
        Set(ByVal Value As Single)
            If Value >= _max Then Return
            _min = Value
            If _val < _min Then
                _val = _min
                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End Set
    End Property


    '--- New instance
    Public Sub New(ByVal newVal As Single, ByVal newMin As Single, ByVal newMax As Single)
        ' Any invalid argument leaves all defaults in place, so New(5, 10, 0) keeps value 0 within
        ' -36000 to 36000.
        If newMin >= newMax Then Return
        If newVal < newMin Then Return
        If newVal > newMax Then Return
        _max = newMax
        _min = newMin
        _val = newVal
    End Sub
End Class
