' Stand-in for the Velrirel.Numerics units library, which can't be had here: an amount of substance in mol.
Namespace SI
    Public Structure ChemicalAmount
        Friend ReadOnly Value As Double

        Public Sub New(ByVal value As Double)
            Me.Value = value
        End Sub

        ''' <summary>The value in mol at index 0, the only unit this stand-in holds.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Double
            Get
                Return Value
            End Get
        End Property

        Public Shared Operator *(ByVal n As ChemicalAmount, ByVal factor As Double) As ChemicalAmount
            Return New ChemicalAmount(n.Value * factor)
        End Operator
        Public Shared Operator *(ByVal n As ChemicalAmount, ByVal c As MolarHeatCapacity) As HeatCapacity
            Return New HeatCapacity(n.Value * c.Value)
        End Operator
    End Structure
End Namespace
