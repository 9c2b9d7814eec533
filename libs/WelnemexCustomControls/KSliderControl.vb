Namespace WelnemexCustomControls

    ''' <summary>
    ''' A slider (track bar) with a value range. ControlValueChanged is raised when the user moves
    ''' it; SetCurrentValue sets the value from code (clamped to the range) without raising it, and
    ''' making its window does not raise it either.
    ''' </summary>
    Public Class KSliderControl
        Inherits TrackBar

        Private _settingFromCode As Boolean

        Public Event ControlValueChanged As EventHandler

        ''' <summary>Lowest value (the name keeps the callers' spelling).</summary>
        Public Property MinimimumValue As Integer
            Get
                Return Minimum
            End Get
            Set(value As Integer)
                Minimum = value
            End Set
        End Property

        Public Property MaximumValue As Integer
            Get
                Return Maximum
            End Get
            Set(value As Integer)
                Maximum = value
            End Set
        End Property

        Public ReadOnly Property CurrentValue As Integer
            Get
                Return Value
            End Get
        End Property

        Public Sub SetCurrentValue(newValue As Integer)
            _settingFromCode = True
            Try
                Value = Math.Max(Minimum, Math.Min(Maximum, newValue))
            Finally
                _settingFromCode = False
            End Try
        End Sub

        ' Mono's TrackBar raises ValueChanged when its window is made (the designer's value then
        ' became the reading speed as the options opened); that is not the user moving it.
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            _settingFromCode = True
            Try
                MyBase.OnHandleCreated(e)
            Finally
                _settingFromCode = False
            End Try
        End Sub

        ' A handler, not an OnValueChanged override: Mono's TrackBar raises ValueChanged without it.
        Private Sub Me_ValueChanged(sender As Object, e As EventArgs) Handles Me.ValueChanged
            If Not _settingFromCode Then RaiseEvent ControlValueChanged(Me, e)
        End Sub
    End Class

End Namespace
