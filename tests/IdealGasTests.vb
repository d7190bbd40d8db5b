''' <summary>
''' Checks the ideal gas relation: solving any one of pressure, temperature and volume from the
''' other two, and how setting one property under each constraint, or setting the amount, moves the
''' others.
''' </summary>
Public Class IdealGasTests
    Private Shared ReadOnly P As New Pressure(5000000.0)
    Private Shared ReadOnly T As New Temperature(350.0)

    <Fact>
    Public Sub SolvesTheThirdPropertyFromAnyTwo()
        ' V = RT/P = 8.314462618 × 350 / 5e6 ≈ 0.00058201 m³, the value for 1 mol.
        Dim v = New IdealGas(P, T).Volume()
        Assert.Equal(0.00058201, v(0), 0.00000001)
        ' The solved volume is fed back with P and then with T to recover the starting values.
        Assert.Equal(350.0, New IdealGas(P, v).Temperature()(0), 0.000001)
        Assert.Equal(5000000.0, New IdealGas(T, v).Pressure()(0), 0.001)
    End Sub

    <Fact>
    Public Sub ResolvesUnderEachConstraint()
        Dim v0 = New IdealGas(P, T).Volume()(0)
        Dim gas As IdealGas

        ' Doubling T from 350 to 700 K doubles V at constant pressure, and doubles P to 10 MPa at
        ' constant volume.
        gas = New IdealGas(P, T) : gas.Temperature(Constraint.Isobaric) = New Temperature(700.0)
        Assert.Equal(2 * v0, gas.Volume()(0), 0.000000001)
        gas = New IdealGas(P, T) : gas.Temperature(Constraint.Isochoric) = New Temperature(700.0)
        Assert.Equal(10000000.0, gas.Pressure()(0), 0.001)

        ' Doubling P halves V isothermally and, isochorically, doubles T back to 700 K.
        gas = New IdealGas(P, T) : gas.Pressure(Constraint.Isothermal) = New Pressure(10000000.0)
        Assert.Equal(v0 / 2, gas.Volume()(0), 0.000000001)
        gas = New IdealGas(P, T) : gas.Pressure(Constraint.Isochoric) = New Pressure(10000000.0)
        Assert.Equal(700.0, gas.Temperature()(0), 0.000001)

        ' Doubling V halves P isothermally and doubles T isobarically. Under Isochoric, the amount
        ' must double to 2 mol instead.
        gas = New IdealGas(P, T) : gas.Volume(Constraint.Isothermal) = New Volume(2 * v0)
        Assert.Equal(2500000.0, gas.Pressure()(0), 0.001)
        gas = New IdealGas(P, T) : gas.Volume(Constraint.Isobaric) = New Volume(2 * v0)
        Assert.Equal(700.0, gas.Temperature()(0), 0.000001)
        gas = New IdealGas(P, T) : gas.Volume(Constraint.Isochoric) = New Volume(2 * v0)
        Assert.Equal(2.0, gas.Moles(0), 0.000000001)

        ' Setting the amount to 3 mol must triple V.
        gas = New IdealGas(P, T) : gas.Moles = New ChemicalAmount(3.0)
        Assert.Equal(3 * v0, gas.Volume()(0), 0.000000001)
    End Sub
End Class
