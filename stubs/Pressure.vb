' Stand-in for the Velrirel.Numerics units library, which can't be had here: a pressure in Pa.
Namespace SI
    Public Structure Pressure
        Friend ReadOnly Value As Double

        Public Shared ReadOnly Zero As New Pressure(0.0)

        Public Sub New(ByVal value As Double)
            Me.Value = value
        End Sub

        ''' <summary>The value in Pa at index 0, the only unit this stand-in holds.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Double
            Get
                Return Value
            End Get
        End Property

        Public Shared Operator =(ByVal x As Pressure, ByVal y As Pressure) As Boolean
            Return x.Value = y.Value
        End Operator
        Public Shared Operator <>(ByVal x As Pressure, ByVal y As Pressure) As Boolean
            Return x.Value <> y.Value
        End Operator
        Public Shared Operator <=(ByVal x As Pressure, ByVal y As Pressure) As Boolean
            Return x.Value <= y.Value
        End Operator
        Public Shared Operator >=(ByVal x As Pressure, ByVal y As Pressure) As Boolean
            Return x.Value >= y.Value
        End Operator

        ''' <summary>The ratio of two values of the same kind.</summary>
        Public Shared Operator /(ByVal x As Pressure, ByVal y As Pressure) As Double
            Return x.Value / y.Value
        End Operator

        Public Shared Operator *(ByVal p As Pressure, ByVal v As Volume) As Energy
            Return New Energy(p.Value * v.Value)
        End Operator
    End Structure
End Namespace
