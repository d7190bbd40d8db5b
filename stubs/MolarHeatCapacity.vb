' Stand-in for the Velrirel.Numerics units library, which can't be had here: a molar heat capacity in J/(mol·K).
Namespace SI
    Public Structure MolarHeatCapacity
        Friend ReadOnly Value As Double

        Public Shared ReadOnly UniversalGasConstant As New MolarHeatCapacity(8.314462618)

        Public Sub New(ByVal value As Double)
            Me.Value = value
        End Sub

        ''' <summary>The value in J/(mol·K) at index 0, the only unit this stand-in holds.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Double
            Get
                Return Value
            End Get
        End Property
    End Structure
End Namespace
