' Stand-in for the Velrirel.Numerics units library, which can't be had here: an energy in J, the product of pressure and volume or of heat capacity and temperature.
Namespace SI
    Public Structure Energy
        Friend ReadOnly Value As Double

        Public Sub New(ByVal value As Double)
            Me.Value = value
        End Sub

        Public Shared Operator /(ByVal e As Energy, ByVal c As HeatCapacity) As Temperature
            Return New Temperature(e.Value / c.Value)
        End Operator
        Public Shared Operator /(ByVal e As Energy, ByVal v As Volume) As Pressure
            Return New Pressure(e.Value / v.Value)
        End Operator
        Public Shared Operator /(ByVal e As Energy, ByVal p As Pressure) As Volume
            Return New Volume(e.Value / p.Value)
        End Operator
    End Structure
End Namespace
