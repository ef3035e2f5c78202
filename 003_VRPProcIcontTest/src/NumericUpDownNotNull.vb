Namespace Global.VRPProcIconFactorAnalysis
    ''' <summary>
    ''' A NumericUpDown whose text never stays empty: an emptied box falls back to its value.
    ''' </summary>
    Public Class NumericUpDownNotNull
        Inherits NumericUpDown

        Private _autoChangeIncrement As Boolean
        Private _positiveNumber As Boolean

        ''' <summary>
        ''' With True, the increment follows the decimal places: one unit of the last digit shown.
        ''' </summary>
        Public Property AutoChangeIncrement() As Boolean
            Get
                Return _autoChangeIncrement
            End Get
            Set(ByVal value As Boolean)
                _autoChangeIncrement = value
                If value Then
                    Increment = 1D / CDec(Math.Pow(10, DecimalPlaces))
                End If
            End Set
        End Property

        Public Shadows Property DecimalPlaces() As Integer
            Get
                Return MyBase.DecimalPlaces
            End Get
            Set(ByVal value As Integer)
                MyBase.DecimalPlaces = value
                AutoChangeIncrement = _autoChangeIncrement
            End Set
        End Property

        ''' <summary>
        ''' With True, no value below zero can be set.
        ''' </summary>
        Public Property PositiveNumber() As Boolean
            Get
                Return _positiveNumber
            End Get
            Set(ByVal value As Boolean)
                _positiveNumber = value
                If value AndAlso Minimum < 0 Then
                    Minimum = 0
                End If
            End Set
        End Property

        Protected Overrides Sub ValidateEditText()
            If Text.Trim() = "" Then
                UserEdit = False
                Text = Value.ToString()
            End If
            MyBase.ValidateEditText()
        End Sub
    End Class
End Namespace
