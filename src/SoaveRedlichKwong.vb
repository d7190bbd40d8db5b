''' <remarks>
''' References:
''' 1. THERMODYNAMICS by J.M.Smith, H.C. Van Ness, Michael M.Abbott - Equation 3.41a, 3.43a
''' </remarks>
Public NotInheritable Class SoaveRedlichKwong
    Inherits CubicEOS

    ''' <remarks>
    ''' Calculate Volume in the constructor.
    ''' </remarks>
    Public Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal temperature As Numerics.SI.Temperature, _
                   ByVal critPressure As Numerics.SI.Pressure, ByVal critTemperature As Numerics.SI.Temperature, _
                   ByVal acentric As Double)
        ' The base constructor validates the inputs, stores A and B from the overrides here, then
        ' solves the missing state variable.
        MyBase.new(pressure, temperature, critPressure, critTemperature, acentric)
    End Sub

    Public Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal volume As Numerics.SI.Volume, _
                   ByVal critPressure As Numerics.SI.Pressure, ByVal critTemperature As Numerics.SI.Temperature, _
                   ByVal acentric As Double)
        MyBase.new(pressure, volume, critPressure, critTemperature, acentric)
    End Sub

    Public Sub New(ByVal temperature As Numerics.SI.Temperature, ByVal volume As Numerics.SI.Volume, _
                   ByVal critPressure As Numerics.SI.Pressure, ByVal critTemperature As Numerics.SI.Temperature, _
                   ByVal acentric As Double)
        MyBase.new(temperature, volume, critPressure, critTemperature, acentric)
    End Sub

    Friend Overrides Function getAlpha() As Double
        ' α = [1 + m(1 − √Tr)]² with m a quadratic in the acentric factor; at Tr = 1 the bracket
        ' is 1, so α = 1 for any acentric factor.
        getAlpha = 1.0 + (0.48508 + 1.55171 * Acentric - 0.15613 * Math.Pow(Acentric, 2.0)) * (1.0 - Math.Sqrt(ReducedTemperature))
        getAlpha *= getAlpha
    End Function
    Friend Overrides Function getA() As Double
        ' Uses (R·Tc)², unlike Redlich–Kwong, because all temperature dependence is carried by
        ' Alpha.
        getA = 0.42748 * Math.Pow(R(0) * MyTc(0), 2.0) / MyPc(0)
    End Function
    Friend Overrides Function getB() As Double
        getB = 0.08664 * R(0) * MyTc(0) / MyPc(0)
    End Function

    Friend Overrides Sub SolveForTemperature()
        Dim v As Double = MyVolume(0)(0)
        Dim temp As Double
        ' Solves p = RT/(v − b) − aα/(v(v + b)) for T; Alpha comes from the previous temperature,
        ' so the base loop repeats this until T settles.
        temp = v * (v + B)
        temp = (A * Alpha) / temp
        temp += MyPressure(0)
        temp *= (v - B) / R(0)
        MyTemperature = New Numerics.SI.Temperature(temp)
    End Sub

    Friend Overrides Sub SolveForPressure()
        Dim v As Double = MyVolume(0)(0)
        Dim temp As Double
        ' v(v + b) is the attractive-term denominator; the pressure is the repulsive term RT/(v −
        ' b) minus aα over it.
        temp = (v * (v + B))
        temp = A * Alpha / temp

        Dim temp2 As Double
        temp2 = R(0) * MyTemperature(0) / (v - B)
        MyPressure = New Numerics.SI.Pressure(temp2 - temp)
    End Sub

    Friend Overrides Sub SolveForVolume()
        Dim Alp As Double
        ' Alp and bet are a·α·p/(RT)² and b·p/(RT), both dimensionless, so the cubic is solved for
        ' z rather than v.
        Alp = (Alpha * A * MyPressure(0)) / (Math.Pow(R(0), 2.0) * Math.Pow(MyTemperature(0), 2.0))
        Dim bet As Double
        bet = (B * MyPressure(0)) / (R(0) * MyTemperature(0))

        ' These are the constant term −AB and linear term A − B − B² of z³ − z² + (A − B − B²)z −
        ' AB = 0, and a2 = −1 is the z² coefficient.
        Dim a0 As Double = -Alp * bet
        Dim a1 As Double = Alp - bet - Math.Pow(bet, 2.0)

        Dim roots(0 To 2) As Double
        Dim a2 As Double = -1.0
        ' Cubic fills all three slots; with one real root every slot holds it, so Max returns that
        ' root, and with three real roots Max picks the largest.
        Support.Cubic(a2, a1, a0, roots)
        ' The largest real root is the vapour z; v = zRT/p.
        MyVolume(0) = New Numerics.SI.Volume(roots.Max() * R(0) * MyTemperature(0) / MyPressure(0))
    End Sub


End Class
