''' <summary>
''' Prints the molar volume that each equation of state gives for one state of one gas.
''' Arguments: pressure (Pa), temperature (K), critical pressure (Pa), critical temperature (K),
''' acentric factor.
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        Dim argument = Function(i As Integer) Double.Parse(args(i), CultureInfo.InvariantCulture)
        Dim p As New Pressure(argument(0)), t As New Temperature(argument(1))
        Dim pc As New Pressure(argument(2)), tc As New Temperature(argument(3))
        Try
            Show("IdealGas", New IdealGas(p, t).Volume()(0))
            Show("VanDerWalls", New VanDerWalls(p, t, pc, tc).Volume(0)(0))
            Show("RedlichKwong", New RedlichKwong(p, t, pc, tc, argument(4)).Volume(0)(0))
            Show("SoaveRedlichKwong", New SoaveRedlichKwong(p, t, pc, tc, argument(4)).Volume(0)(0))
            Show("PengRobinson", New PengRobinson(p, t, pc, tc, argument(4)).Volume(0)(0))
        Catch ex As TelraRenException
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub Show(ByVal name As String, ByVal molarVolume As Double)
        Console.WriteLine(name & ": " & molarVolume.ToString(CultureInfo.InvariantCulture) & " m³/mol")
    End Sub
End Module
