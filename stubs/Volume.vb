' Stand-in for the Velrirel.Numerics units library, which can't be had here: a volume in m³.
Namespace SI
    Public Structure Volume
        Friend ReadOnly Value As Double

        Public Shared ReadOnly Zero As New Volume(0.0)

        Public Sub New(ByVal value As Double)
            Me.Value = value
        End Sub

        ''' <summary>The value in m³ at index 0, the only unit this stand-in holds.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Double
            Get
                Return Value
            End Get
        End Property

        Public Shared Operator =(ByVal x As Volume, ByVal y As Volume) As Boolean
            Return x.Value = y.Value
        End Operator
        Public Shared Operator <>(ByVal x As Volume, ByVal y As Volume) As Boolean
            Return x.Value <> y.Value
        End Operator
        Public Shared Operator <=(ByVal x As Volume, ByVal y As Volume) As Boolean
            Return x.Value <= y.Value
        End Operator
        Public Shared Operator >=(ByVal x As Volume, ByVal y As Volume) As Boolean
            Return x.Value >= y.Value
        End Operator

        ''' <summary>The ratio of two values of the same kind.</summary>
        Public Shared Operator /(ByVal x As Volume, ByVal y As Volume) As Double
            Return x.Value / y.Value
        End Operator
    End Structure
End Namespace
