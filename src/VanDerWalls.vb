' Implements the van der Waals cubic equation of state on top of CubicEOS, working in SI units.
' Each constructor passes two of pressure, temperature and volume, plus the critical constants, to
' the base. The overrides derive the constants a and b from those critical constants, and solve
' for whichever state variable is missing. SolveForVolume scales its root by MyVc, which here only
' getB sets, so getB must run first.
Imports Velrirel.Numerics.SI
Public NotInheritable Class VanDerWalls

    Inherits CubicEOS

    Sub New(ByVal pressure As Pressure, ByVal temperature As Temperature, _
ByVal critPressure As Pressure, _
ByVal critTemperature As Temperature)

        MyBase.New(pressure, temperature, critPressure, critTemperature, 1R)


    End Sub
    Sub New(ByVal pressure As Pressure, ByVal volume As Volume, _
ByVal critPressure As Pressure, _
ByVal critTemperature As Temperature)
        MyBase.New(pressure, volume, critPressure, critTemperature, 1R)

    End Sub
    Sub New(ByVal temperature As Temperature, ByVal volume As Volume, _
ByVal critPressure As Pressure, _
ByVal critTemperature As Temperature)
        MyBase.New(temperature, volume, critPressure, critTemperature, 1R)

    End Sub

    Public Function BoyleTemperature() As Temperature
        ' The temperature at which the second virial coefficient b − a/(RT) is zero.
        Dim T As Double = A / (R(0) * B)

        ' Since a/(Rb) reduces to 27/8 of Tc, Tc = 200 gives 675.
        Return New Temperature(T)

    End Function

#Region "Implementations"
    Friend Overrides Function getA() As Double
        ' a = 27R²Tc²/(64Pc), with no temperature-dependent alpha.
        Return 27R / 64R * (R(0) * MyTc(0)) ^ 2R / MyPc(0)
    End Function

    Friend Overrides Function getB() As Double


        Dim bValue = R(0) * MyTc(0) / (8R * MyPc(0))
        ' The critical volume is 3b; SolveForVolume needs it to turn a reduced root into a volume.
        MyVc = New Volume(3.0 * bValue)

        Return bValue

    End Function

    Friend Overrides Function getAlpha() As Double
        Return 1R
    End Function
    Friend Overrides Sub SolveForTemperature()
        Dim Vbar As Double = MyVolume(0)(0)
        Dim P As Double = MyPressure(0)

        Dim attraction = A / Vbar ^ 2R
        Dim T = (P + attraction) * (Vbar - B) / R(0)
        MyTemperature = New Temperature(T)

    End Sub
    Friend Overrides Sub SolveForPressure()
        Dim Vbar As Double = MyVolume(0)(0)
        Dim T As Double = MyTemperature(0)


        ' Vbar must exceed B, or this term divides by zero or turns negative.
        Dim repulsion = R(0) * T / (Vbar - B)


        Dim P = repulsion - A / Vbar ^ 2R

        MyPressure = New Pressure(P)

    End Sub


    Friend Overrides Sub SolveForVolume()
        Dim Tr As Double = ReducedTemperature
        Dim Pr As Double = ReducedPressure


        Dim c0 As Double = -1 / Pr
        Dim c1 As Double = 3 / Pr
        ' These are the coefficients of Vr³ − c2·Vr² + c1·Vr + c0 = 0; at Tr = Pr = 1 this is (Vr
        ' − 1)³, so V = Vc.
        Dim c2 As Double = 1 / 3 + 8 / 3 * (Tr / Pr)

        Dim roots() As Double = {0R, 0R, 0R}
        Support.Cubic(-c2, +c1, c0, roots)
        ' The largest real root is the vapour one; Vr is reduced by the critical volume 3b.
        MyVolume(0) = New Volume(roots.Max() * MyVc(0))


    End Sub
#End Region

End Class
