' Stand-in for the Velrirel.Numerics units library, which can't be had here: a temperature in K.
Namespace SI
    Public Structure Temperature
        Friend ReadOnly Value As Double

        ''' <summary>Absolute zero.</summary>
        Public Shared ReadOnly Zero As New Temperature(0.0)

        Public Sub New(ByVal value As Double)
            Me.Value = value
        End Sub

        ''' <summary>The value in K at index 0, the only unit this stand-in holds.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Double
            Get
                Return Value
            End Get
        End Property

        Public Shared Operator =(ByVal x As Temperature, ByVal y As Temperature) As Boolean
            Return x.Value = y.Value
        End Operator
        Public Shared Operator <>(ByVal x As Temperature, ByVal y As Temperature) As Boolean
            Return x.Value <> y.Value
        End Operator
        Public Shared Operator <=(ByVal x As Temperature, ByVal y As Temperature) As Boolean
            Return x.Value <= y.Value
        End Operator
        Public Shared Operator >=(ByVal x As Temperature, ByVal y As Temperature) As Boolean
            Return x.Value >= y.Value
        End Operator

        ''' <summary>The ratio of two values of the same kind.</summary>
        Public Shared Operator /(ByVal x As Temperature, ByVal y As Temperature) As Double
            Return x.Value / y.Value
        End Operator

        Public Shared Operator +(ByVal x As Temperature, ByVal y As Temperature) As Temperature
            Return New Temperature(x.Value + y.Value)
        End Operator
        Public Shared Operator -(ByVal x As Temperature, ByVal y As Temperature) As Temperature
            Return New Temperature(x.Value - y.Value)
        End Operator
    End Structure
End Namespace
