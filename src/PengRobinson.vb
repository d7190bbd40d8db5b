Public NotInheritable Class PengRobinson
    Inherits CubicEOS


#Region "Constructors"
    ''' <remarks>
    ''' Calculate Volume in the constructor.
    ''' </remarks>
    Public Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal temperature As Numerics.SI.Temperature, _
                   ByVal critPressure As Numerics.SI.Pressure, ByVal critTemperature As Numerics.SI.Temperature, _
                   ByVal acentric As Double)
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
#End Region

#Region "Overrides"
    Friend Overrides Function getAlpha() As Double
        ' Alpha = [1 + κ(1 − √Tr)]² with κ = 0.37464 + 1.54226ω − 0.26992ω². Example: ω = 0 and Tr
        ' = 0.81 give 1.0375² ≈ 1.076.
        getAlpha = 1.0 + (0.37464 + 1.54226 * Acentric - 0.26992 * Math.Pow(Acentric, 2.0)) * (1.0 - Math.Sqrt(ReducedTemperature))
        getAlpha *= getAlpha
    End Function
    Friend Overrides Function getA() As Double
        getA = 0.45724 * Math.Pow(R(0) * MyTc(0), 2.0) / MyPc(0)
    End Function

    Friend Overrides Function getB() As Double
        getB = 0.0778 * R(0) * MyTc(0) / MyPc(0)
    End Function

    Friend Overrides Sub SolveForTemperature()
        Dim v As Double = MyVolume(0)(0)
        Dim temp As Double
        temp = Math.Pow(v, 2.0) + 2.0 * B * v - Math.Pow(B, 2.0)
        temp = A * Alpha / temp
        temp += MyPressure(0)
        ' Rearranged from p = RT/(v − b) − aα/(v² + 2bv − b²) and solved for T.
        temp *= (v - B) / R(0)
        MyTemperature = New Numerics.SI.Temperature(temp)
    End Sub

    Friend Overrides Sub SolveForPressure()
        Dim v As Double = MyVolume(0)(0)
        Dim temp As Double
        temp = Math.Pow(v, 2.0) + 2.0 * B * v - Math.Pow(B, 2.0)
        temp = A * Alpha / temp
        Dim temp2 As Double
        temp2 = R(0) * MyTemperature(0) / (v - B)
        ' Peng-Robinson pressure is the repulsive term RT/(v − b) minus the attractive term aα/(v²
        ' + 2bv − b²).
        MyPressure = New Numerics.SI.Pressure(temp2 - temp)
    End Sub


    ''' <remarks>
    ''' This method has to be called just before the values are setup because the constraintsetProperty() returns current values at each constraint.
    ''' Public methods in base call this method, soon after updating the values for Temperature or Pressure.
    ''' </remarks>
    Friend Overrides Sub SolveForVolume()
        ' Cubic Equation
        '    z³ - (1 - B)z² + (A - 2B - 3B²)z - (AB - B² - B³)   = 0
        Dim Alp As Double
        ' These are dimensionless groups: A = aαp/(RT)² and B = bp/(RT), which give the cubic in z
        ' = pv/RT.
        Alp = A * Alpha * MyPressure(0) / (Math.Pow(R(0), 2.0) * Math.Pow(MyTemperature(0), 2.0))
        Dim bet As Double
        bet = B * MyPressure(0) / (R(0) * MyTemperature(0))

        Dim a1 As Double
        Dim a0 As Double
        a1 = Alp - 2.0 * bet - 3.0 * Math.Pow(bet, 2.0)
        a0 = Alp * bet - Math.Pow(bet, 2.0) - Math.Pow(bet, 3.0)

        Dim roots(0 To 2) As Double
        Dim a2 As Double = -(1.0 - bet)
        Support.Cubic(a2, a1, -a0, roots)
        ' The largest real root is the vapour z; v = zRT/p.
        MyVolume(0) = New Numerics.SI.Volume(roots.Max() * R(0) * MyTemperature(0) / MyPressure(0))

    End Sub
#End Region


End Class
