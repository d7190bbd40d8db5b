Public Class CubicEOSTests
    ' CO2
    Private Shared ReadOnly Pc As New Pressure(7377300.0)
    Private Shared ReadOnly Tc As New Temperature(304.13)
    Private Const Omega As Double = 0.225
    Private Shared ReadOnly P As New Pressure(5000000.0)
    Private Shared ReadOnly T As New Temperature(350.0)
    Private Shared ReadOnly V As New Volume(0.0005)

    <Fact>
    Public Sub RejectsNonPositiveInputAndConstraintsASetterDoesNotTake()
        Dim badInputs As Func(Of Object)() = {
            Function() New RedlichKwong(New Pressure(-1.0), T, Pc, Tc, Omega),
            Function() New RedlichKwong(New Temperature(0.0), V, Pc, Tc, Omega),
            Function() New RedlichKwong(P, New Volume(0.0), Pc, Tc, Omega),
            Function() New RedlichKwong(T, V, New Pressure(0.0), Tc, Omega),
            Function() New RedlichKwong(T, V, Pc, New Temperature(-1.0), Omega),
            Function() New RedlichKwong(T, V, Pc, Tc, -0.1)}
        For Each make In badInputs
            Assert.Equal("Must be a positive non-zero value.", Assert.Throws(Of TelraRenException)(make).Message)
        Next

        Dim eos As New PengRobinson(T, V, Pc, Tc, Omega)
        Dim badConstraints As Action() = {
            Sub() eos.Temperature(Constraint.Adiabatic) = New Temperature(400.0),
            Sub() eos.Pressure(Constraint.Isobaric) = New Pressure(6000000.0),
            Sub() eos.Volume(Constraint.Isochoric) = New Volume(0.0006)}
        For Each change In badConstraints
            Assert.Equal("Invalid Constraint for ideal gas", Assert.Throws(Of TelraRenException)(change).Message)
        Next
    End Sub
End Class
