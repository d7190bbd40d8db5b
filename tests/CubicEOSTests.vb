''' <summary>
''' Checks the four cubic equations of state for CO2 against reference values. It covers solving
''' volume from pressure and temperature, solving temperature from pressure and volume, and solving
''' again after one property is set under a named constraint. It also checks the van der Waals Boyle
''' temperature and that non-positive inputs and unsupported constraints are rejected. Every
''' equation object is built through Make, so each test names only the type and the two known state
''' values.
''' </summary>
Public Class CubicEOSTests
    ' CO2
    Private Shared ReadOnly Pc As New Pressure(7377300.0)
    Private Shared ReadOnly Tc As New Temperature(304.13)
    Private Const Omega As Double = 0.225
    Private Shared ReadOnly P As New Pressure(5000000.0)
    Private Shared ReadOnly T As New Temperature(350.0)
    Private Shared ReadOnly V As New Volume(0.0005)

    ''' <summary>Builds an equation of state from two of pressure, temperature and volume, for CO2.</summary>
    Private Shared Function Make(ByVal eos As Type, ByVal x As Object, ByVal y As Object) As CubicEOS
        ' The argument order picks the constructor: Activator.CreateInstance matches overloads by
        ' the runtime types of the arguments, so (Pressure, Temperature) and (Temperature, Volume)
        ' reach different constructors and decide which property gets solved.
        Dim args As New List(Of Object) From {x, y, Pc, Tc}
        ' VanDerWalls is built from the four values alone, as in Program, so the acentric factor
        ' is appended only for the other types.
        If eos IsNot GetType(VanDerWalls) Then args.Add(Omega)
        Return CType(Activator.CreateInstance(eos, args.ToArray()), CubicEOS)
    End Function

    <Theory>
    <InlineData(GetType(VanDerWalls), 0.000488209)>
    <InlineData(GetType(RedlichKwong), 0.00048593)>
    <InlineData(GetType(SoaveRedlichKwong), 0.000494289)>
    <InlineData(GetType(PengRobinson), 0.000482646)>
    Public Sub SolvesTheGasVolumeFromPressureAndTemperature(ByVal eos As Type, ByVal expected As Double)
        Dim volume = Make(eos, P, T).Volume(0)
        ' The tolerance scales with the expected value, a relative error of 1e-5.
        Assert.Equal(expected, volume(0), expected * 0.00001)
        ' Round trip: the solved volume, fed back with T, must give P again within 0.01 %, which
        ' is 500 Pa at 5 MPa.
        Assert.Equal(P(0), Make(eos, T, volume).Pressure()(0), P(0) * 0.0001)
    End Sub

    <Fact>
    Public Sub ResolvesTheVolumeWhenTemperatureOrPressureChanges()
        Dim eos = GetType(SoaveRedlichKwong)
        Dim heated = Make(eos, P, T)
        ' Setting Temperature under Isobaric must leave the object in the same state as one built
        ' fresh at P and 400 K, so the two volumes agree within 1e-12 m³.
        heated.Temperature(Constraint.Isobaric) = New Temperature(400.0)
        Assert.Equal(Make(eos, P, New Temperature(400.0)).Volume(0)(0), heated.Volume(0)(0), 0.000000000001)
        Dim compressed = Make(eos, P, T)
        ' Likewise, an isothermal pressure change must match a fresh build at 6 MPa and T.
        compressed.Pressure(Constraint.Isothermal) = New Pressure(6000000.0)
        Assert.Equal(Make(eos, New Pressure(6000000.0), T).Volume(0)(0), compressed.Volume(0)(0), 0.000000000001)
    End Sub

    <Theory>
    <InlineData(GetType(VanDerWalls), 355.335)>
    <InlineData(GetType(RedlichKwong), 355.966)>
    <InlineData(GetType(SoaveRedlichKwong), 352.294)>
    <InlineData(GetType(PengRobinson), 357.024)>
    Public Sub SolvesTheTemperatureFromPressureAndVolume(ByVal eos As Type, ByVal expected As Double)
        ' The tolerance is 0.001 K on a solved temperature that lies near 352 to 357 K for these
        ' types at 5 MPa and 0.0005 m³.
        Assert.Equal(expected, Make(eos, P, V).Temperature()(0), 0.001)
    End Sub

    <Fact>
    Public Sub ResolvesTheTemperatureWhenPressureOrVolumeChanges()
        Dim eos = GetType(SoaveRedlichKwong)
        Dim pressed = Make(eos, T, V)
        ' Raising pressure at fixed volume changes the temperature. Rebuilding from that
        ' temperature and V must give back 6 MPa within 1 Pa, which checks the new temperature
        ' without a reference value.
        pressed.Pressure(Constraint.Isochoric) = New Pressure(6000000.0)
        Assert.Equal(6000000.0, Make(eos, pressed.Temperature(), V).Pressure()(0), 1.0)
        Dim expanded = Make(eos, P, V)
        ' Expanding at fixed pressure is checked the same way: the new temperature and 0.0006 m³
        ' must return P.
        expanded.Volume(Constraint.Isobaric) = New Volume(0.0006)
        Assert.Equal(P(0), Make(eos, expanded.Temperature(), New Volume(0.0006)).Pressure()(0), 1.0)
    End Sub

    <Fact>
    Public Sub BoyleTemperatureIsAOverRB()
        ' For van der Waals, a = 27R²Tc²/(64Pc) and b = RTc/(8Pc), so a/(Rb) = 27Tc/8. With Tc =
        ' 304.13 K that is 1026.43875 K, whatever P and T are.
        Assert.Equal(27.0 / 8.0 * Tc(0), New VanDerWalls(P, T, Pc, Tc).BoyleTemperature()(0), 0.000001)
    End Sub

    <Fact>
    Public Sub RejectsNonPositiveInputAndConstraintsASetterDoesNotTake()
        ' Each factory sets one input to zero or a negative number, including an acentric factor
        ' of -0.1, and every one must throw with the same message.
        Dim badInputs As Func(Of Object)() = {
            Function() New RedlichKwong(New Pressure(-1.0), T, Pc, Tc, Omega),
            Function() New RedlichKwong(New Temperature(0.0), V, Pc, Tc, Omega),
            Function() New RedlichKwong(P, New Volume(0.0), Pc, Tc, Omega),
            Function() New RedlichKwong(T, V, New Pressure(0.0), Tc, Omega),
            Function() New RedlichKwong(T, V, Pc, New Temperature(-1.0), Omega),
            Function() New RedlichKwong(T, V, Pc, Tc, -0.1)}
        For Each construct In badInputs
            Assert.Equal("Must be a positive non-zero value.", Assert.Throws(Of TelraRenException)(construct).Message)
        Next

        Dim eos As New PengRobinson(T, V, Pc, Tc, Omega)
        ' Each setter is paired with a constraint it rejects, including Pressure under Isobaric
        ' and Volume under Isochoric, which would hold fixed the very property being set.
        Dim badConstraints As Action() = {
            Sub() eos.Temperature(Constraint.Adiabatic) = New Temperature(400.0),
            Sub() eos.Pressure(Constraint.Isobaric) = New Pressure(6000000.0),
            Sub() eos.Volume(Constraint.Isochoric) = New Volume(0.0006)}
        For Each change In badConstraints
            Assert.Equal("Invalid Constraint for ideal gas", Assert.Throws(Of TelraRenException)(change).Message)
        Next
    End Sub
End Class
