' Stand-in for the Velrirel.Numerics units library, which can't be had here: a heat capacity in J/K, the product of an amount and a molar heat capacity.
Namespace SI
    Public Structure HeatCapacity
        Friend ReadOnly Value As Double

        Public Sub New(ByVal value As Double)
            Me.Value = value
        End Sub

        Public Shared Operator *(ByVal c As HeatCapacity, ByVal t As Temperature) As Energy
            Return New Energy(c.Value * t.Value)
        End Operator
    End Structure
End Namespace
